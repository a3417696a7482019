' Stand-in for W10MPCL, the older version of the maker's shared library, which cannot be had here.
' Only what frmAppLocker2 and Module_Applocker2 call; where the work is the same it hands on to the
' WMPCL stand-in.
Imports DevComponents.AdvTree
Imports Microsoft.Win32

Namespace W10MPCL

    Public Class OperateRegistry
        Inherits WMPCL.OperateRegistry

        Public Shared Sub REG_DWORD_Boolean_SetValue(root As RegistryKey, keyPath As String, valueName As String,
                                                     value As Boolean, deleteWhenFalse As Boolean, reversed As Boolean)
            WMPCL.SaveTweakSettings.REG_DWORD_Boolean_SetValue_Save(root, keyPath, valueName, value, deleteWhenFalse, reversed)
        End Sub

        ''' <summary>
        ''' Writes the DWORD, or removes it when value equals deleteWhen.
        ''' </summary>
        Public Shared Sub REG_DWORD_SetValue(root As RegistryKey, keyPath As String, valueName As String, value As Integer, deleteWhen As Integer)
            Using key As RegistryKey = root.CreateSubKey(keyPath)
                If value = deleteWhen Then key.DeleteValue(valueName, False) Else key.SetValue(valueName, value, RegistryValueKind.DWord)
            End Using
        End Sub
    End Class

    Public Class MyClsIcon
        Inherits WMPCL.MyClsIcon

        Public Shadows Enum IconSize
            SMALL_Icon = 16
        End Enum

        Public Shared Shadows Function GetFileFolderDefaultImage(path As String, size As IconSize) As Image
            Return WMPCL.MyClsIcon.GetFileFolderDefaultImage(path, CType(size, WMPCL.MyClsIcon.IconSize))
        End Function
    End Class

    Public Class FormSetting
        Inherits WMPCL.FormSetting

        Public Shared Sub SetAdvTreeNodeHeight(node As Node)
            SetAdvTreeNodeHeightFromContext(node)
        End Sub

        ''' <summary>
        ''' The designer's widths are kept as they are.
        ''' </summary>
        Public Shared Sub SetAdvTreeColumnWidth(tree As AdvTree)
        End Sub
    End Class

    Public Class MultiLanguage
        Inherits WMPCL.MultiLanguage

        Public Shadows Enum LanguageType
            English
        End Enum
    End Class

    Public Class SetDotNetBar
        Inherits WMPCL.SetDotNetBar
    End Class

    Public Class RefreshSettings
        Inherits WMPCL.RefreshSettings
    End Class

    Public Class ShowHelpTip
        Inherits WMPCL.ShowHelpTip

        ''' <summary>
        ''' The balloon keeps the look the stand-in gives it.
        ''' </summary>
        Public Shared Sub BalloonTip_BalloonDisplaying(sender As Object, e As EventArgs)
        End Sub
    End Class

End Namespace
