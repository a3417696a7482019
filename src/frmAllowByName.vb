' Edits the list of programs allowed to run, shown as checkable nodes in atProgramRun. On load it
' localizes strings, styles the tree, fills it through Module_AllowLockByName.GetRunExe and
' registers for elevated drag-and-drop. Files from the open dialog and from drops both pass
' through AddOneAllowItem, which resolves shortcuts and skips names already listed. After any add
' or removal, ApplyAllowList saves the list, or restores everything when the list is empty, then
' asks to restart Explorer. SetControlStatusPCR keeps the Remove and Select All buttons in step
' with the check state, and checkingAll silences it during bulk toggles.
Option Compare Text

Imports System.IO
Imports WMPCL
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar

Public Class frmAllowByName

    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads o_frmMain.biAllowByName.Text for
    ''' the tooltip title.
    ''' </summary>
    Public Shared o_frmMain As frmMain
    ''' <summary>
    ''' Stays False until Load finishes, so the column resizes made while restoring widths are not
    ''' written back to the configuration.
    ''' </summary>
    Dim isInitialized As Boolean
    ''' <summary>
    ''' These hold English defaults and are replaced in MultiLanguage when the current language is
    ''' not en_US.
    ''' </summary>
    Dim strAllowDescription As String = WMPCL.MultiLanguage.DefLang.LNC_AllowDescription
    Dim strExecutableFile As String = WMPCL.MultiLanguage.DefLang.LNC_ExecutableFile
    Dim strShortcut As String = WMPCL.MultiLanguage.DefLang.LNC_Shortcut
    Dim strAllFiles As String = WMPCL.MultiLanguage.DefLang.LNC_AllFiles
    Dim strOFDTitle As String = WMPCL.MultiLanguage.DefLang.LNC_OFDTitle
    Dim strMsgConfirmDelete As String = WMPCL.MultiLanguage.DefLang.LNC_ConfirmDelete
    Dim strMsgAdded As String = WMPCL.MultiLanguage.DefLang.LNC_Added

    ''' <summary>
    ''' MultiLanguage runs first so that strAllowDescription is already localized when the tooltip
    ''' is built.
    ''' </summary>
    Private Sub frmAllowByName_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        MultiLanguage()
        SetControlProperty()
        initCanRun()

        ShowHelpTip.SetSuperTooltipText(sbAppCanRunHelp, strAllowDescription, o_frmMain.biAllowByName.Text, "", Nothing, Nothing, Nothing, 500, Nothing, CType(18, eTooltipColor), 2, 180, Nothing)

        ' The drop event comes from a shared manager instance, so ElevatedDragDrop checks which
        ' window handle received the drop.
        ElevatedDragDropManager.Instance.EnableDragDrop(atProgramRun)
        AddHandler ElevatedDragDropManager.Instance.ElevatedDragDrop, AddressOf ElevatedDragDrop

        isInitialized = True
    End Sub

    Private Sub MultiLanguage()
        If Not WMPCL.MultiLanguage.CurrentLanguage = WMPCL.MultiLanguage.LanguageType.en_US.ToString Then

            '---------------For Language
            WMPCL.MultiLanguage.ComponentUpdateLangText(chProgramRunSN, WMPCL.MultiLanguage.DefLang.Comm_Category)
            WMPCL.MultiLanguage.ComponentUpdateLangText(chProgramRunName, WMPCL.MultiLanguage.DefLang.LNC_RunAllowProgram)

            WMPCL.MultiLanguage.ComponentUpdateLangText(btnXAddRunExe, WMPCL.MultiLanguage.DefLang.Comm_ButtonAdd)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnXRemoveRunExe, WMPCL.MultiLanguage.DefLang.Comm_ButtonRemove)
            WMPCL.MultiLanguage.ComponentUpdateLangText(btnxSelectAll, WMPCL.MultiLanguage.DefLang.Comm_ButtonSlectAll)

            WMPCL.MultiLanguage.StringUpdateLangText(strAllowDescription, WMPCL.MultiLanguage.DefLang.LNC_AllowDescription)
            WMPCL.MultiLanguage.StringUpdateLangText(strExecutableFile, WMPCL.MultiLanguage.DefLang.LNC_ExecutableFile)
            WMPCL.MultiLanguage.StringUpdateLangText(strShortcut, WMPCL.MultiLanguage.DefLang.LNC_Shortcut)
            WMPCL.MultiLanguage.StringUpdateLangText(strAllFiles, WMPCL.MultiLanguage.DefLang.LNC_AllFiles)
            WMPCL.MultiLanguage.StringUpdateLangText(strOFDTitle, WMPCL.MultiLanguage.DefLang.LNC_OFDTitle)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgConfirmDelete, WMPCL.MultiLanguage.DefLang.LNC_ConfirmDelete)
            WMPCL.MultiLanguage.StringUpdateLangText(strMsgAdded, WMPCL.MultiLanguage.DefLang.LNC_Added)
        End If
    End Sub

    Private Sub SetControlProperty()
        FormSetting.SetFormAllControlsFontSize(Me)
        FormSetting.SetAdvTreeColumnWidths(atProgramRun, configKeyName, True)
        FormSetting.SetAdvTreeNodeSpacing(atProgramRun)
        FormSetting.PrepareAdvTreeNodeHeightContext()   '給 Text 第一次計算
        FormSetting.SetAdvTreeCheckboxImages(atProgramRun)  '要在 Dropdown Menu Scheme 之前設定
        SetDotNetBar.SetSymbolIconColor(Me)

        ' The category column is kept in the tree but hidden from the user.
        chProgramRunSN.Visible = False

    End Sub

    Private Sub atProgramRun_ColumnResized(sender As Object, e As EventArgs) Handles atProgramRun.ColumnResized
        If isInitialized Then FormSetting.WriteAdvTreeColumnWidths(atProgramRun, configKeyName)
    End Sub

    Private Sub initCanRun()
        '----------------------------------------------

        Module_AllowLockByName.GetRunExe(atProgramRun)
        ' Nodes loaded from storage get checkboxes here, and nodes added later get them in
        ' AddOneAllowItem.
        For Each Node As Node In atProgramRun.Nodes
            Node.CheckBoxVisible = True
        Next
        SetNodeImagesFromNames()

        SetControlStatusPCR()
        '----------------------------------------------

    End Sub

    ''' <summary>
    ''' Only nodes that have no image and more than one cell get an icon, looked up from the node
    ''' text. A blank 16-pixel image is used when no icon is found.
    ''' </summary>
    Private Sub SetNodeImagesFromNames()
        For Each treeNode As Node In atProgramRun.Nodes
            If treeNode.Image Is Nothing AndAlso treeNode.Cells.Count > 1 Then
                Dim nodeText = treeNode.Text
                If Not String.IsNullOrWhiteSpace(nodeText) Then
                    treeNode.Image = MyClsIcon.GetFileFolderDefaultImage(nodeText, MyClsIcon.IconSize.DipSmallIcon16)
                    If treeNode.Image Is Nothing Then
                        treeNode.Image = MyClsIcon.GetSystemNullImageByDPI(16)
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub btnXAddRunExe_Click(sender As Object, e As EventArgs) Handles btnXAddRunExe.Click
        OFDExe.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        OFDExe.Filter = $"{strExecutableFile}|*.exe|{strShortcut}|*.lnk|{strAllFiles}|*.*"
        OFDExe.Title = strOFDTitle
        OFDExe.Multiselect = True

        If OFDExe.ShowDialog = DialogResult.OK Then
            Dim addCount As Integer = 0
            For Each selectedFile In OFDExe.FileNames
                ' AddOneAllowItem returns False for duplicates and unresolvable shortcuts, so
                ' addCount counts only nodes that were actually appended.
                If Not String.IsNullOrWhiteSpace(selectedFile) AndAlso File.Exists(selectedFile) AndAlso AddOneAllowItem(selectedFile) Then
                    addCount += 1
                End If
            Next
            ' This program's own executable is also added after the selection. It counts only the
            ' first time, because later calls find its name already listed. For example, picking
            ' two new exes into an empty list gives an addCount of 3.
            If AddOneAllowItem(Application.ExecutablePath) Then addCount += 1

            ' When every file was a duplicate, nothing is saved and Explorer is not prompted.
            If addCount > 0 Then
                ApplyAllowList()
                SetControlStatusPCR()
                ShowHelpTip.ToastNotification(Me, strMsgAdded, 5000, eToastPosition.MiddleCenter)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a node was appended. A .lnk is replaced by its target and rejected if
    ''' the target is blank or missing. Duplicates are matched on file name alone, ignoring case, so
    ''' C:\A\tool.exe and D:\B\TOOL.EXE count as the same entry.
    ''' </summary>
    Private Function AddOneAllowItem(filePath As String) As Boolean
        Dim resolvedPath = filePath
        If filePath.Trim().EndsWith(".lnk", StringComparison.OrdinalIgnoreCase) Then
            resolvedPath = ResolveToExePath(filePath)
            If String.IsNullOrWhiteSpace(resolvedPath) OrElse Not File.Exists(resolvedPath) Then
                Return False
            End If
        End If

        Dim fileName = Path.GetFileName(resolvedPath)
        If String.IsNullOrWhiteSpace(fileName) Then Return False
        For Each treeNode As Node In atProgramRun.Nodes
            If String.Equals(treeNode.Text, fileName, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Module_AllowLockByName.AddCanRunLivItem(atProgramRun, resolvedPath)
        ' Relies on AddCanRunLivItem appending the new node at the end of the collection.
        Dim addedNode = atProgramRun.Nodes(atProgramRun.Nodes.Count - 1)
        addedNode.CheckBoxVisible = True
        addedNode.Image = MyClsIcon.GetFileFolderDefaultImage(resolvedPath, MyClsIcon.IconSize.DipSmallIcon16)
        If addedNode.Image Is Nothing Then
            addedNode.Image = MyClsIcon.GetSystemNullImageByDPI(16)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Toggles the button's own checked state and pushes it to every node. checkingAll suppresses
    ''' the per-node AfterCheck updates so the status is recalculated once at the end.
    ''' </summary>
    Private Sub btnxSelectAll_Click(sender As Object, e As EventArgs) Handles btnxSelectAll.Click
        btnxSelectAll.Checked = Not btnxSelectAll.Checked
        checkingAll = True

        For Each Node As Node In atProgramRun.Nodes
            Node.Checked = btnxSelectAll.Checked
        Next

        SetControlStatusPCR()
        checkingAll = False
    End Sub

    Private Sub btnXRemoveRunExe_Click(sender As Object, e As EventArgs) Handles btnXRemoveRunExe.Click
        If atProgramRun.CheckedNodes.Count = 0 Then Return
        If MessageBox.Show(strMsgConfirmDelete, My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Walking backwards keeps the indices of nodes not yet visited valid after each
            ' removal.
            For i = atProgramRun.Nodes.Count - 1 To 0 Step -1
                If atProgramRun.Nodes(i).Checked Then
                    atProgramRun.Nodes(i).Remove()
                End If
            Next
            ApplyAllowList()
            SetControlStatusPCR()
        End If
    End Sub

    ''' <summary>
    ''' An empty list is never saved. RestoreAll runs instead, and the Explorer restart prompt
    ''' follows in both cases.
    ''' </summary>
    Private Sub ApplyAllowList()
        If atProgramRun.Nodes.Count > 0 Then
            Module_AllowLockByName.SaveRunExe(atProgramRun)
        Else
            Module_AllowLockByName.RestoreAll()
        End If
        RefreshSettings.AskToRestartExplorer()
    End Sub

    Private Sub ElevatedDragDrop(sender As Object, e As ElevatedDragDropArgs)
        ' Drops aimed at any other window sharing the manager are ignored.
        If e.HWnd <> atProgramRun.Handle Then
            Return
        End If
        If e.Files Is Nothing OrElse e.Files.Count = 0 Then
            Return
        End If
        AddFilesFromPaths(e.Files)
    End Sub

    ''' <summary>
    ''' Public, so callers outside the form can feed paths too. Only existing files ending in .exe
    ''' or .lnk are considered, and directories are skipped. As with the Add button, the program's
    ''' own executable is appended afterwards.
    ''' </summary>
    Public Sub AddFilesFromPaths(paths As IEnumerable(Of String))
        If paths Is Nothing Then Return
        Dim addCount As Integer = 0
        For Each droppedPath In paths
            If Not String.IsNullOrWhiteSpace(droppedPath) AndAlso Not Directory.Exists(droppedPath) AndAlso File.Exists(droppedPath) Then
                Dim ext = Path.GetExtension(droppedPath)
                If String.Equals(ext, ".exe", StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(ext, ".lnk", StringComparison.OrdinalIgnoreCase) Then
                    If AddOneAllowItem(droppedPath) Then addCount += 1
                End If
            End If
        Next
        If AddOneAllowItem(Application.ExecutablePath) Then addCount += 1
        If addCount > 0 Then
            ApplyAllowList()
            SetControlStatusPCR()
            ShowHelpTip.ToastNotification(Me, strMsgAdded, 5000, eToastPosition.MiddleCenter)
        End If
    End Sub

    ''' <summary>
    ''' True while Select All is setting every node, so AfterCheck does not react once per node.
    ''' </summary>
    Private checkingAll As Boolean

    Private Sub atProgramRun_AfterCheck(sender As Object, e As AdvTreeCellEventArgs) Handles atProgramRun.AfterCheck
        If checkingAll Then Return
        SetControlStatusPCR()
    End Sub

    Private Sub atProgramRun_AfterNodeSelect(sender As Object, e As AdvTreeNodeEventArgs) Handles atProgramRun.AfterNodeSelect
        SetControlStatusPCR()
    End Sub

    ''' <summary>
    ''' Remove is enabled when at least one node is checked. Select All becomes checked when every
    ''' node is checked and unchecked when none are. A partial state, such as 1 of 3 nodes checked,
    ''' leaves it as it was. An empty tree disables and unchecks it.
    ''' </summary>
    Private Sub SetControlStatusPCR()
        Dim totalCount = atProgramRun.Nodes.Count
        Dim checkedCount = atProgramRun.CheckedNodes.Count

        btnXRemoveRunExe.Enabled = (checkedCount > 0)

        If totalCount > 0 Then
            btnxSelectAll.Enabled = True
            If checkedCount = totalCount Then
                btnxSelectAll.Checked = True
            ElseIf checkedCount = 0 Then
                btnxSelectAll.Checked = False
            End If
        Else
            btnxSelectAll.Enabled = False
            btnxSelectAll.Checked = False
        End If
    End Sub
End Class
