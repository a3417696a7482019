' Stand-in for the registry helpers of WMPCL, the maker's shared library, which cannot be had here.
Imports Microsoft.Win32

Namespace WMPCL

    Public Class RegistryPath
        Public Const RegPolicies_Explorer As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
        ''' <summary>
        ''' The DWORD switch that turns the allow list on, and the subkey beside it that holds the list.
        ''' </summary>
        Public Const RGV_Explorer_Rk As String = "RestrictRun"
        Public Const RGV_Explorer_RestrictRun As String = "RestrictRun"
        ''' <summary>
        ''' The allow list: the RestrictRun subkey, numbered values holding file names.
        ''' </summary>
        Public Const RegPolicies_Explorer_DisallowRun As String = RegPolicies_Explorer & "\" & RGV_Explorer_Rk
        ''' <summary>
        ''' The list of programs that may not run, kept apart from the allow list.
        ''' </summary>
        Public Const RegPolicies_Explorer_RestrictRun As String = RegPolicies_Explorer & "\DisallowRun"
    End Class

    Public Class OperateRegistry
        ''' <summary>
        ''' A DWORD read as a Boolean (non-zero is True, turned round when reversed); defaultValue when
        ''' the key or value is missing.
        ''' </summary>
        Public Shared Function REG_DWORD_Boolean_GetValue(root As RegistryKey, keyPath As String, valueName As String,
                                                          defaultValue As Boolean, reversed As Boolean) As Boolean
            Using key As RegistryKey = root.OpenSubKey(keyPath)
                Dim value As Object = key?.GetValue(valueName)
                If value Is Nothing Then Return defaultValue
                Return (CInt(value) <> 0) Xor reversed
            End Using
        End Function

        ''' <summary>
        ''' Removes the key with everything below it; True when it is gone (or was never there).
        ''' </summary>
        Public Shared Function REG_DeleteSubKey(root As RegistryKey, keyPath As String) As Boolean
            Try
                root.DeleteSubKeyTree(keyPath, False)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class SaveTweakSettings
        ''' <summary>
        ''' Writes a Boolean as a DWORD of 1 or 0 (turned round when reversed); False removes the value
        ''' instead when deleteWhenFalse is set.
        ''' </summary>
        Public Shared Sub REG_DWORD_Boolean_SetValue_Save(root As RegistryKey, keyPath As String, valueName As String,
                                                          value As Boolean, deleteWhenFalse As Boolean, reversed As Boolean)
            If Not value AndAlso deleteWhenFalse Then
                Using key As RegistryKey = root.OpenSubKey(keyPath, True)
                    key?.DeleteValue(valueName, False)
                End Using
            Else
                Using key As RegistryKey = root.CreateSubKey(keyPath)
                    key.SetValue(valueName, If(value Xor reversed, 1, 0), RegistryValueKind.DWord)
                End Using
            End If
        End Sub
    End Class

End Namespace
