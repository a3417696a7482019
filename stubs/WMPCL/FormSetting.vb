' Stand-in for the form and list helpers of WMPCL, the maker's shared library, which cannot be had here.
' Column widths are really kept in the registry; fonts, node heights, spacing and symbol colours are
' looks only, and the designer's look is left as it is.
Imports DevComponents.AdvTree
Imports Microsoft.Win32

Namespace WMPCL

    Public Class FormSetting
        ''' <summary>
        ''' Gives each column the width kept under keyName (when restoreSaved), value name tree.column.
        ''' </summary>
        Public Shared Sub SetAdvTreeColumnWidths(tree As AdvTree, keyName As String, restoreSaved As Boolean)
            If Not restoreSaved Then Return
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(keyName)
                If key Is Nothing Then Return
                For Each column As ColumnHeader In tree.Columns
                    Dim width As Object = key.GetValue(tree.Name & "." & column.Name)
                    If width IsNot Nothing Then column.Width.Absolute = CInt(width)
                Next
            End Using
        End Sub

        Public Shared Sub WriteAdvTreeColumnWidths(tree As AdvTree, keyName As String)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(keyName)
                For Each column As ColumnHeader In tree.Columns
                    key.SetValue(tree.Name & "." & column.Name, column.Width.Absolute, RegistryValueKind.DWord)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' The list's check boxes.
        ''' </summary>
        Public Shared Sub SetAdvTreeCheckboxImages(tree As AdvTree)
            tree.CheckBoxes = True
        End Sub

        Public Shared Sub SetFormAllControlsFontSize(form As Form)
        End Sub

        Public Shared Sub SetAdvTreeNodeSpacing(tree As AdvTree)
        End Sub

        Public Shared Sub PrepareAdvTreeNodeHeightContext()
        End Sub

        ''' <summary>
        ''' All rows of the list share one height, so a node has none of its own.
        ''' </summary>
        Public Shared Sub SetAdvTreeNodeHeightFromContext(node As Node)
        End Sub
    End Class

    Public Class SetDotNetBar
        Public Shared Sub SetSymbolIconColor(form As Form)
        End Sub
    End Class

    Public Class MyClsIcon
        Public Enum IconSize
            DipSmallIcon16 = 16
            Large = 32
        End Enum

        ''' <summary>
        ''' The file's own icon at the given size; Nothing when the file is not there or has none.
        ''' </summary>
        Public Shared Function GetFileFolderDefaultImage(path As String, size As IconSize) As Image
            If Not IO.File.Exists(path) Then Return Nothing
            Try
                Using fileIcon As Icon = Icon.ExtractAssociatedIcon(path)
                    Return New Bitmap(fileIcon.ToBitmap(), size, size)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' A blank (transparent) square, the placeholder for a file without an icon.
        ''' </summary>
        Public Shared Function GetSystemNullImageByDPI(size As Integer) As Image
            Return New Bitmap(size, size)
        End Function
    End Class

End Namespace
