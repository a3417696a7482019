' Stand-in for the tooltip and toast helpers of WMPCL, the maker's shared library, which cannot be had here.
Imports DevComponents.DotNetBar

Namespace WMPCL

    Public Class ShowHelpTip
        Private Shared ReadOnly tips As New Dictionary(Of Control, ToolTip)
        Private Shared ReadOnly toastTag As New Object

        ''' <summary>
        ''' Shows bodyText under the title headerText while the mouse rests on the control.
        ''' </summary>
        Public Shared Sub SetSuperTooltipText(control As Control, bodyText As String, headerText As String,
                                              Optional footerText As String = "", Optional bodyImage As Image = Nothing,
                                              Optional headerImage As Image = Nothing, Optional footerImage As Image = Nothing,
                                              Optional initialDelay As Integer = 500, Optional font As Font = Nothing,
                                              Optional color As eTooltipColor = eTooltipColor.Default, Optional margin As Integer = 2,
                                              Optional maxWidth As Integer = 180, Optional tag As Object = Nothing)
            If Not tips.ContainsKey(control) Then tips(control) = New ToolTip With {.ShowAlways = True}
            tips(control).InitialDelay = initialDelay
            tips(control).ToolTipTitle = headerText
            tips(control).SetToolTip(control, bodyText)
        End Sub

        ''' <summary>
        ''' A short message over the middle of owner that goes away by itself after duration milliseconds;
        ''' one shown while another is still there comes below it.
        ''' </summary>
        Public Shared Sub ToastNotification(owner As Control, text As String, duration As Integer, position As eToastPosition)
            Dim below As Integer = owner.Controls.OfType(Of Label)().Where(Function(l) l.Tag Is toastTag).Sum(Function(l) l.Height + 4)
            Dim toast As New Label With {.Text = text, .AutoSize = True, .Padding = New Padding(12), .Tag = toastTag,
                                         .BackColor = Color.FromArgb(64, 64, 64), .ForeColor = Color.White}
            owner.Controls.Add(toast)
            toast.Location = New Point((owner.ClientSize.Width - toast.Width) \ 2, (owner.ClientSize.Height - toast.Height) \ 2 + below)
            toast.BringToFront()
            Dim timer As New Timer With {.Interval = duration}
            AddHandler timer.Tick, Sub()
                                       timer.Dispose()
                                       toast.Dispose()
                                   End Sub
            timer.Start()
        End Sub
    End Class

End Namespace
