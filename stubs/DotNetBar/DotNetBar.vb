' Stand-in for DevComponents DotNetBar's buttons, help mark, balloon tip and styles (a commercial
' library that cannot be had here): WinForms controls with the members the project's files set or call.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ''' <summary>
    ''' A button that also keeps a checked state.
    ''' </summary>
    Public Class ButtonX
        Inherits Button

        Public Property Checked As Boolean
        ''' <summary>
        ''' ColorTable and Style are only stored in this stub, and the button keeps the plain
        ''' WinForms look, while in DotNetBar they choose the button's colours and drawing style.
        ''' </summary>
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class BalloonTip
        Inherits Component

        Public Event BalloonDisplaying As EventHandler

        Private ReadOnly tips As New Dictionary(Of Control, ToolTip)

        Public Sub SetBalloonCaption(control As Control, caption As String)
            TipOf(control).ToolTipTitle = caption
        End Sub

        Public Sub SetBalloonText(control As Control, text As String)
            TipOf(control).SetToolTip(control, text)
        End Sub

        Private Function TipOf(control As Control) As ToolTip
            If Not tips.ContainsKey(control) Then
                tips(control) = New ToolTip With {.IsBalloon = True}
                AddHandler tips(control).Popup, Sub(sender, e) RaiseEvent BalloonDisplaying(Me, EventArgs.Empty)
            End If
            Return tips(control)
        End Function
    End Class

    Public Class ElementStyle
        Public Property [Class] As String
        Public Property Name As String
        Public Property Description As String
        Public Property CornerType As eCornerType
        Public Property CornerDiameter As Integer
        Public Property TextColor As Color
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackColorGradientAngle As Integer
        Public Property BorderColor As Color
        Public Property BorderBottom As eStyleBorderType
        Public Property BorderLeft As eStyleBorderType
        Public Property BorderRight As eStyleBorderType
        Public Property BorderTop As eStyleBorderType
        Public Property BorderBottomWidth As Integer
        Public Property BorderLeftWidth As Integer
        Public Property BorderRightWidth As Integer
        Public Property BorderTopWidth As Integer
        Public Property PaddingBottom As Integer
        Public Property PaddingLeft As Integer
        Public Property PaddingRight As Integer
        Public Property PaddingTop As Integer
    End Class

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eStyleBorderType
        Solid
    End Enum

    Public Enum eButtonColor
        Flat
        OrangeWithBackground
        BlueOrb
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
        Metro
    End Enum

    Public Enum eSymbolSet
        Material
    End Enum

    Public Enum eTooltipColor
        [Default]
    End Enum

    Public Enum eToastPosition
        MiddleCenter
    End Enum

End Namespace

Namespace DevComponents.DotNetBar.Controls

    ''' <summary>
    ''' The help mark. Its symbol font is not here, so it shows a question mark.
    ''' </summary>
    Public Class SymbolBox
        Inherits Label

        Public Sub New()
            Text = "?"
            TextAlign = ContentAlignment.MiddleCenter
            Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Symbol As String
        Public Property SymbolSet As eSymbolSet
    End Class

End Namespace
