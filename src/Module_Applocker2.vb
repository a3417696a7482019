''' <summary>
''' Reads, edits and writes two per-user Explorer policy lists under HKEY_CURRENT_USER: the
''' DisallowRun list of blocked programs and the RestrictRun list of the only programs allowed to
''' run. Both lists work the same way. A Get method loads the registry values into a DevComponents
''' AdvTree, an Add method appends one row from user input, and a Save method deletes the whole
''' subkey and rewrites it from the tree's rows, so at save time the tree is the complete list.
''' Methods that open a key share the module-level rk handle and close it within the same call.
''' Every method except RestoreRestrictExe and the property catches and ignores exceptions.
''' </summary>
Module Module_Applocker2

    ''' <summary>
    ''' Shared key handle; it carries nothing between calls because each method that uses it reopens
    ''' it and closes it after a successful run.
    ''' </summary>
    Dim rk As Microsoft.Win32.RegistryKey

#Region "Disable certain apps"

#Region "Local-Machine"
    ''' <summary>
    ''' limit some program can not run!
    ''' HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\
    ''' Value Name: DisallowRun
    ''' Data Type: REG_DWORD
    ''' Value data:1/0(Enable/disable)
    ''' </summary>
    Public Property DisallowRun() As Boolean
        Get
            ' Reads or writes the DisallowRun DWORD that turns the blocked list on or off; the
            ' list itself lives in a subkey of the same name.
            Return W10MPCL.OperateRegistry.REG_DWORD_Boolean_GetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", "DisallowRun", False, False)
        End Get
        Set(ByVal value As Boolean)
            W10MPCL.OperateRegistry.REG_DWORD_Boolean_SetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", "DisallowRun", value, True, False)
        End Set
    End Property
    '-------Get----------------->
    Public Sub GetRestrictExe(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            ' Opened read-only; if the key is missing, OpenSubKey returns Nothing and the tree is
            ' left unchanged.
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\DisallowRun")
            If rk IsNot Nothing Then
                With AdvTreeName
                    ' As SaveRestrictExe writes them, each value name is a blocked file's full
                    ' path and its data is the file name; the node shows the name, and the second
                    ' cell keeps the path.
                    Dim rkvs() As String = rk.GetValueNames
                    Dim rkv As String
                    For Each rkv In rkvs
                        Dim ReadValue As String = rk.GetValue(rkv, "")
                        ' Skips values with empty data and the empty-named default value, so no
                        ' blank rows appear.
                        If ReadValue <> "" Then
                            If rkv <> "" Then
                                Dim ni As New DevComponents.AdvTree.Node(ReadValue)
                                ni.Cells.Add(New DevComponents.AdvTree.Cell(rkv))
                                ' The icon is looked up from the stored path, with a 16-pixel
                                ' placeholder when none is found.
                                Dim icon As Image = W10MPCL.MyClsIcon.GetFileFolderDefaultImage(rkv, W10MPCL.MyClsIcon.IconSize.SMALL_Icon)
                                If icon Is Nothing Then icon = W10MPCL.MyClsIcon.GetSystemNullImageByDPI(16)
                                ni.Image = icon
                                W10MPCL.FormSetting.SetAdvTreeNodeHeight(ni)
                                .Nodes.Add(ni)
                            End If
                        End If
                    Next
                End With
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AddRestrictExeLivItems(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree, ByVal OFDName As OpenFileDialog)
        Try
            OFDName.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            Dim filterName As String = "ALL_Files"
            Dim filterPattern As String = "*.*"
            ' The filter label goes through the language helper only when the current language is
            ' not English.
            If W10MPCL.MultiLanguage.CurrentLanguage <> W10MPCL.MultiLanguage.LanguageType.English.ToString Then
                W10MPCL.MultiLanguage.StringUpdateLangText(filterName, 1508)
                W10MPCL.MultiLanguage.StringUpdateLangText(filterName, 13)
            End If
            OFDName.Filter = filterName & "|" & filterPattern
            If OFDName.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fileName As String = IO.Path.GetFileName(OFDName.FileName)
                Dim filePath As String = OFDName.FileName
                ' Compares only file names, ignoring case, so a file with this program's name is
                ' refused from any folder, not just this program's own location.
                If fileName.ToLower = IO.Path.GetFileName(Application.ExecutablePath).ToLower Then
                    Dim lang As String = "Can_not_disable_self_program!"
                    W10MPCL.MultiLanguage.StringUpdateLangText(lang, 2800)
                    MessageBox.Show(lang, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    If fileName <> "" Then
                        If filePath <> "" Then
                            With AdvTreeName
                                ' Uses the same layout as GetRestrictExe: file name as the node
                                ' text and full path in the second cell, which SaveRestrictExe
                                ' uses as the registry value name.
                                Dim ni As New DevComponents.AdvTree.Node(fileName)
                                ni.Cells.Add(New DevComponents.AdvTree.Cell(filePath))
                                Dim icon As Image = W10MPCL.MyClsIcon.GetFileFolderDefaultImage(filePath, W10MPCL.MyClsIcon.IconSize.SMALL_Icon)
                                If icon Is Nothing Then icon = W10MPCL.MyClsIcon.GetSystemNullImageByDPI(16)
                                ni.Image = icon
                                W10MPCL.FormSetting.SetAdvTreeNodeHeight(ni)
                                .Nodes.Add(ni)
                            End With
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    '----------------Save---------->
    Public Sub SaveRestrictExe(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            Dim rktmp As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\DisallowRun"
            ' Removes the whole subkey first so rows deleted from the tree do not survive the
            ' save; False means a missing key raises no error, and an empty tree leaves an empty
            ' key.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(rktmp, False)
            Application.DoEvents()
            rk = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(rktmp)
            If rk IsNot Nothing Then
                With AdvTreeName
                    For Each nd As DevComponents.AdvTree.Node In .Nodes
                        ' The value name comes from the second cell (the path) and the data from
                        ' the node text; two rows with the same path collapse into one value
                        ' because SetValue overwrites.
                        rk.SetValue(nd.Cells(1).Text, nd.Text)
                    Next
                End With
                rk.Close()
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "both"
    ''' <summary>
    ''' Has no Try block, so registry errors reach the caller; it deletes the list and then clears
    ''' the on/off switch through the DisallowRun property.
    ''' </summary>
    Public Sub RestoreRestrictExe()
        Dim rktmp As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\DisallowRun"
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(rktmp, False)
        DisallowRun = False
    End Sub
#End Region


    ''' <summary>
    ''' remove the run restriction value and key!
    ''' </summary>
    Public Sub RestoreAll()
        Try
            ' Opened writable because a value and a subkey are deleted under it.
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)
            If rk IsNot Nothing Then
                ' Removes both the RestrictRun value and the RestrictRun subkey written by
                ' SaveRunExe.
                rk.DeleteValue("RestrictRun", False)
                rk.DeleteSubKeyTree("RestrictRun", False)
                rk.Close()
            End If

        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Just enable 1 program, and disallowed other programs."

#Region "Local-Machine:HKEY_CURRENT_USER"

    Public Sub GetRunExe(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            ' Here value names are sequence numbers and the data are exe names, the reverse of the
            ' DisallowRun layout; the node shows the number, the second cell shows the exe name,
            ' and no icon is added.
            rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\RestrictRun")
            If rk IsNot Nothing Then
                With AdvTreeName
                    Dim rkvs() As String = rk.GetValueNames
                    Dim rkv As String
                    For Each rkv In rkvs
                        Dim ReadValue As String = rk.GetValue(rkv, "")
                        If rkv <> "" Then
                            If ReadValue <> "" Then
                                Dim ni As New DevComponents.AdvTree.Node(rkv)
                                ni.Cells.Add(New DevComponents.AdvTree.Cell(ReadValue))
                                W10MPCL.FormSetting.SetAdvTreeNodeHeight(ni)
                                .Nodes.Add(ni)
                            End If
                        End If
                    Next
                End With
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    '------------Save And Session--------------->

    Public Sub AddCanRunLivItem(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree, ByVal FileName As String)
        Try
            ' The row number is only for display; SaveRunExe renumbers by tree position, so stale
            ' numbers left after a row is removed never reach the registry.
            Dim number As String = (AdvTreeName.Nodes.Count + 1).ToString
            ' Keeps only the file name and drops the folder, matching how RestrictRun entries are
            ' stored.
            Dim exeName As String = IO.Path.GetFileName(FileName)
            If number <> "" Then
                If exeName <> "" Then
                    Dim ni As New DevComponents.AdvTree.Node(number)
                    ni.Cells.Add(New DevComponents.AdvTree.Cell(exeName))
                    W10MPCL.FormSetting.SetAdvTreeNodeHeight(ni)
                    AdvTreeName.Nodes.Add(ni)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveRunExe(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            Dim selfListed As Boolean = False
            Dim rktmp As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer\RestrictRun"
            ' The subkey is rebuilt from scratch, as in SaveRestrictExe, so the saved list matches
            ' the tree exactly.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(rktmp, False)
            Application.DoEvents()
            rk = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(rktmp)
            If rk IsNot Nothing Then
                With AdvTreeName
                    For Each nd As DevComponents.AdvTree.Node In .Nodes
                        ' Looks for this program's own file name, ignoring case, before any value
                        ' is written.
                        If nd.Cells(1).Text.ToLower = IO.Path.GetFileName(Application.ExecutablePath).ToLower Then
                            selfListed = True
                        End If
                    Next
                    ' If this program is missing from the list, it is written as "1" and every row
                    ' moves up by one, so the program can still run once the list is active. For
                    ' example, rows notepad.exe and calc.exe save as 1 = this program, 2 =
                    ' notepad.exe, 3 = calc.exe. Otherwise rows map to 1..n in tree order.
                    If selfListed = False Then
                        rk.SetValue(1.ToString, IO.Path.GetFileName(Application.ExecutablePath))
                        For i As Integer = 0 To .Nodes.Count - 1
                            rk.SetValue((i + 2).ToString, .Nodes(i).Cells(1).Text)
                            Application.DoEvents()
                        Next
                    Else
                        For i As Integer = 0 To .Nodes.Count - 1
                            rk.SetValue((i + 1).ToString, .Nodes(i).Cells(1).Text)
                            Application.DoEvents()
                        Next
                    End If
                    ' This turns the allow list on by setting the RestrictRun value beside the
                    ' RestrictRun key. RestoreAll deletes this value again.
                    W10MPCL.OperateRegistry.REG_DWORD_SetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer", "RestrictRun", 1, -2)
                End With
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

End Module
