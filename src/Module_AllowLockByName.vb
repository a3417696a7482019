' Reads, edits and writes two per-user Explorer policy lists in the registry and shows each one in
' a DevComponents AdvTree. GetRestrictExe, AddRestrictExeLivItems and SaveRestrictExe handle the
' RestrictRun list. GetRunExe, AddCanRunLivItem and SaveRunExe handle the DisallowRun list, whose
' value names are numbers. Both Save methods delete their subkey and rebuild it from the tree, so
' the tree must hold the complete list when saving. All registry work goes through the shared
' module-level key rk, every method silently swallows exceptions, and Option Compare Text makes
' the = and <> string tests ignore case.
Option Compare Text

Imports DevComponents.AdvTree
Imports Microsoft.Win32
Imports WMPCL

Module Module_AllowLockByName
    ''' <summary>
    ''' Shared by every method below: each one opens or creates a key into it and closes it on its
    ''' normal path.
    ''' </summary>
    Dim rk As RegistryKey

    ''' <summary>
    ''' The getter reads the RGV_Explorer_RestrictRun DWORD under the Explorer policy key as a
    ''' Boolean, defaulting to False; the setter writes it through SaveTweakSettings.
    ''' </summary>
    Public Property DisallowRun() As Boolean
        Get
            Return OperateRegistry.REG_DWORD_Boolean_GetValue(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer,
                                                              RegistryPath.RGV_Explorer_RestrictRun, False, False)
        End Get
        Set(ByVal value As Boolean)
            Call SaveTweakSettings.REG_DWORD_Boolean_SetValue_Save(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer,
                                                              RegistryPath.RGV_Explorer_RestrictRun, value, True, False)
        End Set
    End Property

    ''' <summary>
    ''' Appends one node per value under the RestrictRun key without clearing existing nodes. The
    ''' node text is the value data and the second cell is the value name, which
    ''' AddRestrictExeLivItems and SaveRestrictExe make the full path, so it also serves for the
    ''' icon lookup.
    ''' </summary>
    Public Sub GetRestrictExe(ByVal AdvTreeName As AdvTree)
        Try
            rk = Registry.CurrentUser.OpenSubKey(RegistryPath.RegPolicies_Explorer_RestrictRun)
            If rk IsNot Nothing Then
                For Each valueName As String In rk.GetValueNames()
                    Dim subKeyValue As String = rk.GetValue(valueName, "")

                    ' 確認registry有資料
                    If subKeyValue <> "" AndAlso valueName <> "" Then
                        Dim iNode As New Node(subKeyValue)
                        iNode.Cells.Add(New Cell(valueName))

                        ' set icon 
                        Dim icon As Image = MyClsIcon.GetFileFolderDefaultImage(valueName, MyClsIcon.IconSize.Large)
                        ' Falls back to a blank 16-pixel system image when no icon is found for
                        ' the path.
                        If icon Is Nothing Then icon = MyClsIcon.GetSystemNullImageByDPI(16)
                        iNode.Image = icon

                        FormSetting.SetAdvTreeNodeHeightFromContext(iNode)
                        AdvTreeName.Nodes.Add(iNode)
                    End If
                Next valueName
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a file and appends a node with the file name as text and the full path as
    ''' second cell, the same layout SaveRestrictExe writes back as value name = path and data =
    ''' name.
    ''' </summary>
    Public Sub AddRestrictExeLivItems(ByVal AdvTreeName As AdvTree, ByVal OFDName As OpenFileDialog)
        Try
            ' set default path when use open dialog

            OFDName.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

            Dim FileFilter1Info As String = LangStrPadding.Title_Exe_Files
            Dim FileFilter2Info As String = ConstantsLangStrPadding.FP_All_files
            ' Filter labels are translated only when the current language is not English;
            ' otherwise the padded defaults are used as they are.
            If MultiLanguage.CurrentLanguage <> MultiLanguage.LanguageType.EN.ToString Then
                MultiLanguage.StringUpdateLangText(FileFilter1Info, 1508)
                MultiLanguage.StringUpdateLangText(FileFilter2Info, 13)
            End If

            ' The executables entry comes first, so with the default filter index the dialog opens
            ' showing *.exe files.
            OFDName.Filter = FileFilter1Info & " (*.EXE)|*.exe|" &
                FileFilter2Info & "(*.*)|*.*"

            If OFDName.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim fileName As String = IO.Path.GetFileName(OFDName.FileName)
                Dim filePath As String = OFDName.FileName
                ' The tool's own executable is refused by a case-insensitive file-name match, so a
                ' file with that name in any folder is refused, not only the running copy.
                If fileName.ToLower = IO.Path.GetFileName(Application.ExecutablePath).ToLower Then
                    Dim InfoString As String = LangStrPadding.SC_Not_block_yourself
                    MultiLanguage.StringUpdateLangText(InfoString, 2800)
                    MessageBox.Show(InfoString, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else

                    If fileName <> "" AndAlso filePath <> "" Then
                        Dim iNode As New Node(fileName)
                        iNode.Cells.Add(New Cell(filePath))

                        ' set icon 
                        Dim icon As Image = MyClsIcon.GetFileFolderDefaultImage(filePath, MyClsIcon.IconSize.Large)
                        If icon Is Nothing Then icon = MyClsIcon.GetSystemNullImageByDPI(16)
                        iNode.Image = icon

                        FormSetting.SetAdvTreeNodeHeightFromContext(iNode)
                        AdvTreeName.Nodes.Add(iNode)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the RestrictRun subkey wholesale: deleting it first is what removes entries whose
    ''' nodes were taken out of the tree.
    ''' </summary>
    Public Sub SaveRestrictExe(ByVal AdvTreeName As AdvTree)
        Try
            Dim rkPath As String = RegistryPath.RegPolicies_Explorer_RestrictRun
            Call OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, rkPath)


            Application.DoEvents()

            rk = Registry.CurrentUser.CreateSubKey(rkPath)
            If rk IsNot Nothing Then
                Dim selfFileName As String = IO.Path.GetFileName(Application.ExecutablePath)
                Dim alwaysAllowedName As String = ConstantsLangStrPadding.Instance_only_status

                For Each node As Node In AdvTreeName.Nodes
                    Dim fileName As String = node.Text
                    ' Index 1 is the cell added after the node's own text when the node was built,
                    ' holding the path used as the value name.
                    Dim keyName As String = node.Cells(1).Text
                    ' Under Option Compare Text these checks ignore case, so the tool itself and
                    ' alwaysAllowedName are never written here whatever their casing.
                    If fileName <> selfFileName Then
                        If fileName <> alwaysAllowedName Then
                            ' Two nodes with the same path end up as one value, and the later
                            ' node's file name wins.
                            rk.SetValue(keyName, fileName)
                        End If
                    End If
                Next
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the whole RestrictRun list and turns the flag off, with the setter saving the change
    ''' through SaveTweakSettings.
    ''' </summary>
    Public Sub RestoreRestrictExe()
        Call OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer_RestrictRun)
        DisallowRun = False
    End Sub

    Public Sub RestoreAll()
        Try
            ' Opens the key writable; DeleteValue and DeleteSubKeyTree are called with False, so a
            ' missing name is ignored and running this twice does no harm.
            rk = Registry.CurrentUser.OpenSubKey(RegistryPath.RegPolicies_Explorer, True)
            If rk IsNot Nothing Then
                rk.DeleteValue(RegistryPath.RGV_Explorer_Rk, False)
                rk.DeleteSubKeyTree(RegistryPath.RGV_Explorer_Rk, False)
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub GetRunExe(ByVal AdvTreeName As AdvTree)
        Try
            ' The node text is the value data (an executable name) and the second cell is the
            ' value name, which SaveRunExe makes a 1-based number.
            rk = Registry.CurrentUser.OpenSubKey(RegistryPath.RegPolicies_Explorer_DisallowRun)
            If rk IsNot Nothing Then
                For Each valueName As String In rk.GetValueNames()
                    Dim subKeyValue As String = rk.GetValue(valueName, "")

                    ' 確認registry有資料
                    If valueName <> "" Then
                        If subKeyValue <> "" Then
                            Dim iNode As New Node(subKeyValue)
                            iNode.Cells.Add(New Cell(valueName))

                            FormSetting.SetAdvTreeNodeHeightFromContext(iNode)
                            AdvTreeName.Nodes.Add(iNode)
                        End If
                    End If
                Next valueName
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The second cell gets Count+1, so with three nodes the new one shows "4"; the number is only
    ''' for display, since SaveRunExe renumbers from node order.
    ''' </summary>
    Public Sub AddCanRunLivItem(ByVal AdvTreeName As AdvTree, ByVal FileName As String)
        Try
            Dim number As String = (AdvTreeName.Nodes.Count + 1).ToString
            Dim exeName As String = IO.Path.GetFileName(FileName)

            If number <> "" Then
                If exeName <> "" Then
                    Dim iNode As New Node(exeName)
                    iNode.Cells.Add(New Cell(number))

                    FormSetting.SetAdvTreeNodeHeightFromContext(iNode)
                    AdvTreeName.Nodes.Add(iNode)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets RGV_Explorer_Rk to 1 under the Explorer policy key, then rebuilds the DisallowRun
    ''' subkey from the tree's node texts.
    ''' </summary>
    Public Sub SaveRunExe(ByVal AdvTreeName As AdvTree)
        Try
            Dim rkPath As String = RegistryPath.RegPolicies_Explorer
            rk = Registry.CurrentUser.CreateSubKey(rkPath)
            rk.SetValue(RegistryPath.RGV_Explorer_Rk, 1)
            rk.Close()
            Application.DoEvents()

            ' String.Format puts rkPath in place of any {0} in the path constant; a path without
            ' placeholders passes through unchanged.
            Dim rkPath2 As String = String.Format(RegistryPath.RegPolicies_Explorer_DisallowRun, rkPath)
            Call OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, rkPath2)

            Application.DoEvents()

            rk = Registry.CurrentUser.CreateSubKey(rkPath2)
            If rk IsNot Nothing Then
                'Delete duplicates
                Dim keyNames As List(Of String)

                ' 取得所有項目
                keyNames = AdvTreeName.Nodes.Cast(Of Node) _
                                .Select(Function(node)
                                            Return node.Text
                                        End Function).ToList()

                ' 移除重複項目
                keyNames = keyNames.Distinct().ToList()

                ' Distinct above and Contains below use case-sensitive equality, unaffected by
                ' Option Compare Text, so "App.exe" and "app.exe" both survive and a differently
                ' cased own name is added again.
                Dim selfFileName As String = IO.Path.GetFileName(Application.ExecutablePath)
                Dim alwaysAllowedName As String = ConstantsLangStrPadding.Instance_only_status

                ' 確認自己的程式名在項目中
                If keyNames.Contains(selfFileName) = False Then
                    ' Appending both names after de-duplication keeps them in the allowed
                    ' list even when the tree lacks them.
                    keyNames.Add(selfFileName)
                End If

                If keyNames.Contains(alwaysAllowedName) = False Then
                    keyNames.Add(alwaysAllowedName)
                End If

                ' 寫入 registry
                For i As Int16 = 0 To keyNames.Count - 1
                    ' Value names are 1-based positions: a tree holding a.exe and b.exe writes
                    ' 1=a.exe, 2=b.exe, then 3 and 4 for the two appended names.
                    rk.SetValue((i + 1).ToString, keyNames(i))
                Next
                rk.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Module
