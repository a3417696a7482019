' Manages the list of applications blocked by SHA256 hash: the stored list is loaded into the
' atHashList tree when the form loads, and the user can add entries by file dialog, by dropping
' files, or by typing a hash. Each add path resolves shortcuts, refuses the running executable,
' hashes the target and appends a node, then saves the whole tree once. Removal deletes the
' checked nodes and either saves the remaining list or calls RestoreHashBlockList when none
' remain. After each change SetControlStatus recomputes the button states and the details box. The
' checkingAll flag suppresses that refresh during bulk checking, and isInitialized blocks saving
' column widths until loading has finished.
Option Compare Text

Imports DevComponents.AdvTree
Imports System.IO
Imports WMPCL

Public Class frmLockByHash
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads biLockerByHash.Text from it for
    ''' the tooltip title.
    ''' </summary>
    Public Shared o_frmMain As frmMain

    ''' <summary>
    ''' Set only at the end of Load, so any ColumnResized raised while SetControlProperty applies
    ''' the stored widths is not written back to the config.
    ''' </summary>
    Private isInitialized As Boolean
    ''' <summary>
    ''' True only while btnxSelectAll_Click checks or unchecks every node, so AfterCheck skips a
    ''' per-node refresh and SetControlStatus runs once at the end.
    ''' </summary>
    Private checkingAll As Boolean

    ''' <summary>
    ''' These texts stay as written when the current language is zh_Hant; for every other language
    ''' MultiLanguage replaces each one from its LNKey before it is first used.
    ''' </summary>
    Private strHashDescription As String = "Applications in this list are blocked by their SHA256 hash, even if they are renamed or moved."
    Private strExecutableFile As String = "Executable File"
    Private strShortcut As String = "Shortcut"
    Private strAllFiles As String = "All Files"
    Private strOFDTitle As String = "Choose Application"

    Private strMsgCantAddSelf As String = "This application cannot be added to the list."
    Private strMsgAddSuccess As String = "Added successfully."
    Private strMsgConfirmDelete As String = "Are you sure you want to delete the checked items?"
    Private strMsgInvalidHash As String = "The SHA256 hash is not valid."
    Private strEnterHash As String = "Enter the SHA256 hash:"

    ''' <summary>
    ''' The order matters: strings are translated before the tooltip uses strHashDescription, and
    ''' the tree is set up before GetHashBlockList fills it. isInitialized is set last so that width
    ''' persistence starts only afterwards.
    ''' </summary>
    Private Sub frmLockByHash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MultiLanguage()
        SetControlProperty()

        Module_HashLocker.GetHashBlockList(atHashList)

        ShowHelpTip.SetSuperTooltipText(sbHashHelp, strHashDescription, o_frmMain.biLockerByHash.Text, "", Nothing, Nothing, Nothing, 500, Nothing, CType(18, DevComponents.DotNetBar.eTooltipColor), 2, 180, Nothing)

        ' The drag-drop manager is a shared instance, so its event can report drops for other
        ' windows too; ElevatedDragDrop filters them by handle.
        ElevatedDragDropManager.Instance.EnableDragDrop(atHashList)
        AddHandler ElevatedDragDropManager.Instance.ElevatedDragDrop, AddressOf ElevatedDragDrop

        isInitialized = True
    End Sub

    Private Sub MultiLanguage()
        ' Because of Option Compare Text, this comparison ignores case.
        If WMPCL.MultiLanguage.CurrentLanguage <> WMPCL.MultiLanguage.LanguageType.zh_Hant.ToString Then

            ' Form & Controls
            WMPCL.MultiLanguage.ComponentUpdateLangText(chFileName, LNKey.ColumnHeader_FileName)
            WMPCL.MultiLanguage.ComponentUpdateLangText(chSHA256, LNKey.ColumnHeader_SHA256)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnXAdd, LNKey.Btn_Add)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnXAddHash, LNKey.BtnAddHash)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnXRemove, LNKey.Btn_Remove)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnxSelectAll, LNKey.SelectAll)

            ' Constant Strings
            WMPCL.MultiLanguage.StringUpdateLangText(strHashDescription, LNKey.LabelDesc_Hash)
            WMPCL.MultiLanguage.StringUpdateLangText(strExecutableFile, LNKey.ExecutableFile)
            WMPCL.MultiLanguage.StringUpdateLangText(strShortcut, LNKey.Shortcut)
            WMPCL.MultiLanguage.StringUpdateLangText(strAllFiles, LNKey.AllFiles)
            WMPCL.MultiLanguage.StringUpdateLangText(strOFDTitle, LNKey.OFDTitle_ChooseApplication)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgCantAddSelf, LNKey.MsgCantAddSelf)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgAddSuccess, LNKey.MsgAddSuccess)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgConfirmDelete, LNKey.Msg_ConfirmDelete)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgInvalidHash, LNKey.MsgInvalidHash)
            WMPCL.MultiLanguage.StringUpdateLangText(strEnterHash, LNKey.EnterHash)
        End If
    End Sub

    Private Sub SetControlProperty()
        FormSetting.SetFormAllControlsFontSize(Me)

        ' The widths are read under configKeyName here, and atHashList_ColumnResized writes them
        ' back under the same key.
        FormSetting.SetAdvTreeColumnWidths(atHashList, configKeyName, True)

        FormSetting.SetAdvTreeNodeSpacing(atHashList)

        FormSetting.PrepareAdvTreeNodeHeightContext()

        ' Checkbox column
        FormSetting.SetAdvTreeCheckboxImages(atHashList)

        SetDotNetBar.SetSymbolIconColor(Me)
    End Sub

    Private Sub atHashList_ColumnResized(sender As Object, e As EventArgs) Handles atHashList.ColumnResized
        If isInitialized Then
            FormSetting.WriteAdvTreeColumnWidths(atHashList, configKeyName)
        End If
    End Sub

    Private Sub btnXAdd_Click(sender As Object, e As EventArgs) Handles btnXAdd.Click
        OFDExe.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        OFDExe.Multiselect = True
        ' This builds three filter pairs, for example "Executable File|*.exe|Shortcut|*.lnk|All
        ' Files|*.*". The first pair is the default, and All Files lets non-executables through to
        ' the checks below.
        OFDExe.Filter = strExecutableFile & "|*.exe|" & strShortcut & "|*.lnk|" & strAllFiles & "|*.*"
        OFDExe.Title = strOFDTitle

        If OFDExe.ShowDialog() = DialogResult.OK Then
            Dim addedCount As Integer = 0
            ' Only the file name is compared, so any executable with the same name as this
            ' application is refused, whatever folder it is in.
            Dim selfExe As String = Path.GetFileName(Application.ExecutablePath)

            For Each inputPath As String In OFDExe.FileNames
                If String.IsNullOrWhiteSpace(inputPath) Then Continue For
                If Not File.Exists(inputPath) Then Continue For

                ' Resolve .lnk to .exe path
                Dim exePath As String = Module_HashLocker.ResolveToExePath(inputPath)
                If String.IsNullOrEmpty(exePath) OrElse Not File.Exists(exePath) Then Continue For

                ' Prevent adding the current application to the list, a shortcut to it included
                If String.Equals(Path.GetFileName(exePath), selfExe, StringComparison.OrdinalIgnoreCase) Then
                    MessageBox.Show(strMsgCantAddSelf, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Continue For
                End If

                ' Compute hashes and size (on the resolved .exe path)
                Dim sha256 As String = Module_HashLocker.ComputeFileSHA256(exePath)
                If String.IsNullOrEmpty(sha256) Then Continue For

                Dim md5 As String = Module_HashLocker.ComputeFileMD5(exePath)
                If String.IsNullOrEmpty(md5) Then Continue For

                Dim fileName As String = Path.GetFileName(exePath)
                Dim fileSize As Long = Module_HashLocker.GetFileSize(exePath)
                ' No check for a hash that is already listed is made here before appending.
                Module_HashLocker.AddHashListItem(atHashList, sha256, md5, fileName, fileSize, exePath)
                addedCount += 1
            Next

            ' Save to config file
            If addedCount > 0 Then
                Dim success As Boolean = Module_HashLocker.SaveHashBlockList(atHashList)
                SetControlStatus()
                If success Then ShowHelpTip.ToastNotification(Me, strMsgAddSuccess, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
            End If
        End If
    End Sub

    Private Sub btnXAddHash_Click(sender As Object, e As EventArgs) Handles btnXAddHash.Click
        ' Open InputBox for SHA256 hash input
        Dim inputHash As String = InputBox(strEnterHash, My.Application.Info.Title).Trim()

        If Not String.IsNullOrWhiteSpace(inputHash) Then
            ' Normalize: strip optional "SHA256:" prefix and hyphens, convert to uppercase
            inputHash = inputHash.Replace("SHA256:", "").Replace("-", "").ToUpperInvariant()

            ' Validate SHA256 format
            If Not Module_HashLocker.IsValidSHA256(inputHash) Then
                MessageBox.Show(strMsgInvalidHash, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' A hash entered by hand has no MD5, "-" as its name, size 0 and no path, so selecting
            ' it leaves the details box empty.
            Module_HashLocker.AddHashListItem(atHashList, inputHash, String.Empty, "-", 0, String.Empty)

            ' Save to config file
            Dim success As Boolean = Module_HashLocker.SaveHashBlockList(atHashList)

            SetControlStatus()
            If success Then ShowHelpTip.ToastNotification(Me, strMsgAddSuccess, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
        End If
    End Sub

    Private Sub btnxSelectAll_Click(sender As Object, e As EventArgs) Handles btnxSelectAll.Click
        ' Toggle the state on click
        btnxSelectAll.Checked = Not btnxSelectAll.Checked

        checkingAll = True

        For Each n As Node In atHashList.Nodes
            n.Checked = btnxSelectAll.Checked
        Next

        SetControlStatus()

        checkingAll = False
    End Sub

    Private Sub btnXRemove_Click(sender As Object, e As EventArgs) Handles btnXRemove.Click
        ' Returns before any prompt when nothing is checked.
        If atHashList.CheckedNodes.Count = 0 Then Exit Sub

        If MessageBox.Show(strMsgConfirmDelete, My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Iterate in reverse to avoid index shift while removing during a forward loop
            For i As Integer = atHashList.Nodes.Count - 1 To 0 Step -1
                If atHashList.Nodes(i).Checked Then atHashList.Nodes(i).Remove()
            Next

            ' Save to config file
            If atHashList.Nodes.Count > 0 Then
                Module_HashLocker.SaveHashBlockList(atHashList)
            Else
                Module_HashLocker.RestoreHashBlockList()
            End If

            SetControlStatus()
        End If
    End Sub

    Private Sub ElevatedDragDrop(sender As Object, e As ElevatedDragDropArgs)
        ' Drops aimed at any window other than the hash list are ignored.
        If e.HWnd <> atHashList.Handle Then Exit Sub
        If e.Files Is Nothing Then Exit Sub
        If e.Files.Count = 0 Then Exit Sub

        AddFilesFromPaths(e.Files)
    End Sub

    ' Process file paths - same logic as btnXAdd_Click
    Public Sub AddFilesFromPaths(paths As IEnumerable(Of String))
        If paths Is Nothing Then Exit Sub

        Dim addedCount As Integer = 0
        Dim selfExe As String = Path.GetFileName(Application.ExecutablePath)

        For Each inputPath As String In paths
            If String.IsNullOrWhiteSpace(inputPath) Then Continue For
            If Directory.Exists(inputPath) Then Continue For
            If Not File.Exists(inputPath) Then Continue For

            Dim ext As String = Path.GetExtension(inputPath)
            If Not (String.Equals(ext, ".exe", StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(ext, ".lnk", StringComparison.OrdinalIgnoreCase)) Then Continue For

            ' Resolve .lnk to .exe path
            Dim exePath As String = Module_HashLocker.ResolveToExePath(inputPath)
            If String.IsNullOrEmpty(exePath) OrElse Not File.Exists(exePath) Then Continue For

            ' Prevent adding the current application to the list, a shortcut to it included
            If String.Equals(Path.GetFileName(exePath), selfExe, StringComparison.OrdinalIgnoreCase) Then Continue For

            ' Compute hashes and size (on the resolved .exe path)
            Dim sha256 As String = Module_HashLocker.ComputeFileSHA256(exePath)
            If String.IsNullOrEmpty(sha256) Then Continue For

            Dim md5 As String = Module_HashLocker.ComputeFileMD5(exePath)
            If String.IsNullOrEmpty(md5) Then Continue For

            Dim fileName As String = Path.GetFileName(exePath)
            Dim fileSize As Long = Module_HashLocker.GetFileSize(exePath)
            Module_HashLocker.AddHashListItem(atHashList, sha256, md5, fileName, fileSize, exePath)
            addedCount += 1
        Next

        ' Save to config file
        If addedCount > 0 Then
            Dim success As Boolean = Module_HashLocker.SaveHashBlockList(atHashList)
            SetControlStatus()
            If success Then ShowHelpTip.ToastNotification(Me, strMsgAddSuccess, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
        End If
    End Sub

    Private Sub atHashList_AfterCheck(sender As Object, e As AdvTreeCellEventArgs) Handles atHashList.AfterCheck
        ' Skipped during select-all, because btnxSelectAll_Click calls SetControlStatus itself
        ' once its loop is done.
        If checkingAll Then Exit Sub

        SetControlStatus()
    End Sub

    Private Sub atHashList_AfterNodeSelect(sender As Object, e As AdvTreeNodeEventArgs) Handles atHashList.AfterNodeSelect
        SetControlStatus()
    End Sub

    ''' <summary>
    ''' This is called after every list change, check or selection, so it must rely only on the
    ''' tree's current state.
    ''' </summary>
    Private Sub SetControlStatus()
        Dim nodeCount As Integer = atHashList.Nodes.Count
        Dim checkedCount As Integer = atHashList.CheckedNodes.Count
        Dim selectCount As Integer = atHashList.SelectedNodes.Count

        btnXRemove.Enabled = checkedCount > 0

        If nodeCount > 0 Then
            btnxSelectAll.Enabled = True

            ' Select-all is forced only at the extremes. For example, with 3 nodes and 2 checked,
            ' the button keeps whatever state it already had.
            If checkedCount = nodeCount Then
                btnxSelectAll.Checked = True
            ElseIf checkedCount = 0 Then
                btnxSelectAll.Checked = False
            End If
        Else
            btnxSelectAll.Enabled = False
            btnxSelectAll.Checked = False
        End If

        ' Show the full path of the selected app in the details text box
        If selectCount = 0 Then
            tbDetails.Text = String.Empty
        Else
            ' TryCast yields Nothing when the Tag is unset or of another type, and the details box
            ' is then cleared rather than throwing.
            Dim entry As Module_HashLocker.HashEntry = TryCast(atHashList.SelectedNode.Tag, Module_HashLocker.HashEntry)

            If entry IsNot Nothing AndAlso Not String.IsNullOrEmpty(entry.FullPath) Then
                tbDetails.Text = entry.FullPath
            Else
                tbDetails.Text = String.Empty
            End If
        End If
    End Sub

End Class
