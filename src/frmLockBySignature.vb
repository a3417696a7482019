' Maintains the publisher-signature block list shown in the tree. Certificates come from signed
' executables, shortcuts or certificate files, either picked in a file dialog or dropped through
' the elevated drag-and-drop manager, and each accepted signer becomes a node via
' AddSignatureListItem. Every add path resolves the file, refuses this program's own file name,
' extracts signers and skips subjects containing the excluded publisher marker, then saves the
' list and refreshes the buttons. Removal deletes checked nodes and saves the rest, or restores
' the list when none remain. SetControlStatus runs after each change to keep the buttons and
' details box in step with the tree.
Option Compare Text

Imports System.IO
Imports WMPCL


Public Class frmLockBySignature

    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its biLockerBySignature text as
    ''' the tooltip title.
    ''' </summary>
    Public Shared o_frmMain As frmMain

    ''' <summary>
    ''' Defaults are Traditional Chinese; MultiLanguage overwrites them with translated strings when
    ''' another language is active, so they are only final after Load has run it.
    ''' </summary>
    Dim strSignatureDescription As String = "新增數位簽章，可以防止程式被修改"
    Dim strExecutableFile As String = "執行檔"
    Dim strShortcut As String = "程式捷徑"
    Dim strAllFiles As String = "所有檔案"
    Dim strOFDTitle As String = "新增簽章"
    Dim strMsgCantAddSelf As String = "無法自我新增數位簽章，因為這個程式修改之後，" + vbCrLf + "數位簽章會破"
    Dim strMsgNotSigned As String = "無法新增這個檔案的數位簽章"
    Dim strCertificateFile As String = "憑證檔案"
    Dim strMsgInvalidCert As String = "無效的憑證檔案"
    Dim strMsgAddSuccess As String = "檔案數位簽章已成功新增，ATG 之後將只允許原本的發行者的程式通過" + vbCrLf + "如果你未以系統管理員身分執行這個程式，請以系統管理員身分執行，以確定檔案大小可以被記錄"
    Dim strMsgRunAsAdminHint As String = "如果你未以系統管理員身分執行這個程式，請以系統管理員身分執行，以確定檔案大小可以被記錄"
    Dim strMsgConfirmDelete As String = "確定要刪除所選項目嗎？" + vbCrLf + "選項將從自動戒護名單中移除"

    ''' <summary>
    ''' Stays False until Load finishes, so ColumnResized events raised while saved widths are
    ''' applied during setup do not write widths back to the configuration.
    ''' </summary>
    Private isInitialized As Boolean
    ''' <summary>
    ''' True only while the select-all loop runs; it mutes the per-node AfterCheck handler so
    ''' SetControlStatus runs once after all nodes change instead of once per node.
    ''' </summary>
    Private checkingAll As Boolean

    ''' <summary>
    ''' Order matters: texts are translated before the tooltip reads strSignatureDescription, the
    ''' saved list is loaded before drag-and-drop is enabled, and isInitialized is set last.
    ''' </summary>
    Private Sub frmLockBySignature_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call MultiLanguage()
        Call SetControlProperty()
        GetSignatureBlockList(atSignatureList)
        ShowHelpTip.SetSuperTooltipText(sbSignatureHelp, strSignatureDescription, o_frmMain.biLockerBySignature.Text)
        Call ElevatedDragDropManager.Instance.EnableDragDrop(atSignatureList)
        AddHandler ElevatedDragDropManager.Instance.ElevatedDragDrop, AddressOf ElevatedDragDrop

        isInitialized = True
    End Sub

    Private Sub MultiLanguage()
        ' Returns early for Traditional Chinese, since the field defaults are already in that
        ' language; otherwise each control and string is looked up by its resource key.
        If WMPCL.MultiLanguage.CurrentLanguage = WMPCL.MultiLanguage.LanguageType.繁體中文.ToString Then Exit Sub
        WMPCL.MultiLanguage.ComponentUpdateLangText(chPublisher, "ccName")
        WMPCL.MultiLanguage.ComponentUpdateLangText(chThumbprint, "ccThumbprint")
        WMPCL.MultiLanguage.ComponentUpdateLangText(btnXAddSignature, "ciAdd")
        WMPCL.MultiLanguage.ComponentUpdateLangText(btnXRemoveSignature, "ciRemove")
        WMPCL.MultiLanguage.ComponentUpdateLangText(btnxSelectAll, "ciSelectAll")
        WMPCL.MultiLanguage.ComponentUpdateLangText(btnxExportCertificate, "ciExportCertificate")
        WMPCL.MultiLanguage.StringUpdateLangText(strCertificateFile, "strCertificateFile")
        WMPCL.MultiLanguage.StringUpdateLangText(strMsgInvalidCert, "msgInvalidCert")
        WMPCL.MultiLanguage.StringUpdateLangText(strSignatureDescription, "strSignatureDescription")
        WMPCL.MultiLanguage.StringUpdateLangText(strExecutableFile, "strExecutableFile")
        WMPCL.MultiLanguage.StringUpdateLangText(strShortcut, "ActionShortcut")
        WMPCL.MultiLanguage.StringUpdateLangText(strAllFiles, "strAllFiles")
        WMPCL.MultiLanguage.StringUpdateLangText(strOFDTitle, "strOFDTitle")
        WMPCL.MultiLanguage.StringUpdateLangText(strMsgCantAddSelf, "msgCantAddSelf")
        WMPCL.MultiLanguage.StringUpdateLangText(strMsgNotSigned, "msgNoSignature")
        WMPCL.MultiLanguage.StringUpdateLangText(strMsgAddSuccess, "msgAddSigFinished")
        WMPCL.MultiLanguage.StringUpdateLangText(strMsgConfirmDelete, "msgConfirmDelete")
    End Sub

    Private Sub SetControlProperty()
        FormSetting.SetFormAllControlsFontSize(Me)
        ' Applies saved column widths under configKeyName; the ColumnResized handler writes them
        ' back under the same key.
        FormSetting.SetAdvTreeColumnWidths(atSignatureList, configKeyName, True)
        FormSetting.SetAdvTreeNodeSpacing(atSignatureList)
        FormSetting.PrepareAdvTreeNodeHeightContext()
        FormSetting.SetAdvTreeCheckboxImages(atSignatureList)
        SetDotNetBar.SetSymbolIconColor(Me)
    End Sub

    Private Sub atSignatureList_ColumnResized(sender As Object, e As EventArgs) Handles atSignatureList.ColumnResized
        If isInitialized Then
            FormSetting.WriteAdvTreeColumnWidths(atSignatureList, configKeyName)
        End If
    End Sub

    Private Sub btnXAddSignature_Click(sender As Object, e As EventArgs) Handles btnXAddSignature.Click
        ' 設定檔案對話框初始路徑為 Program Files 目錄
        OFDExe.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        ' OFDExe is shared with the export button, which does not reset Multiselect, so this
        ' setting carries over there.
        OFDExe.Multiselect = True
        OFDExe.Filter = strExecutableFile + "(*.exe)|*.exe|" + strShortcut + "(*.lnk)|*.lnk|" + strCertificateFile + "(*.cer;*.crt;*.der;*.p7b)|*.cer;*.crt;*.der;*.p7b|" + strAllFiles + "(*.*)|*.*"
        OFDExe.Title = strOFDTitle
        If OFDExe.ShowDialog = DialogResult.OK Then
            Dim nAddedCount As Integer = 0
            For Each filePath In OFDExe.FileNames
                ' Blank or vanished paths are skipped silently, with no message and no count.
                If String.IsNullOrWhiteSpace(filePath) Then Continue For
                If Not File.Exists(filePath) Then Continue For
                ' Only .cer, .crt, .der and .p7b take the certificate path; every other choice,
                ' shortcuts and all-files picks included, is read as a signed program.
                Select Case Path.GetExtension(filePath).ToLowerInvariant()
                    Case ".cer", ".crt", ".der", ".p7b"
                        ' Each helper returns how many certificates it added, so a signed program
                        ' with two accepted signers adds 2 to the total.
                        nAddedCount += AddFromCertificateFile(filePath)
                    Case Else
                        ' 若是捷徑或執行檔，存取所有簽署者
                        nAddedCount += AddFromExecutableFile(filePath)
                End Select
            Next

            ' Failures have already shown their own message boxes; saving and the success toast
            ' happen only when at least one certificate was added across all picked files.
            If nAddedCount > 0 Then
                Dim bIsAdmin As Boolean = False
                ' bIsAdmin is read after the save to decide whether the run-as-administrator hint
                ' appears as a second toast.
                Call SaveSignatureBlockList(atSignatureList, bIsAdmin)
                Call SetControlStatus()
                '提示新增簽章完成
                ShowHelpTip.ToastNotification(Me, strMsgAddSuccess, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
                If Not bIsAdmin Then
                    ShowHelpTip.ToastNotification(Me, strMsgRunAsAdminHint, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
                End If
            End If
        End If
    End Sub

    ' 回傳加入的憑證數量（成功取得並加入的憑證，失敗回傳 0）
    Private Function AddFromExecutableFile(ByVal filePath As String) As Integer
        ' An empty result and a path that no longer exists both end in the same not-signed message
        ' and a return of zero.
        Dim exePath As String = ResolveToExePath(filePath)
        If String.IsNullOrEmpty(exePath) Then
            MessageBox.Show(strMsgNotSigned, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        If Not File.Exists(exePath) Then
            MessageBox.Show(strMsgNotSigned, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        ' 如果選到 Diamond 自己的執行檔就拒絕，因為之後資訊匯入會改變檔案內容，導致數位簽章失效
        Dim selfFileName As String = Path.GetFileName(Application.ExecutablePath)
        ' Compared by file name only, ignoring case and folder, so any file named like this
        ' program, or a shortcut to it, is refused, wherever it lives.
        If String.Equals(Path.GetFileName(exePath), selfFileName, StringComparison.OrdinalIgnoreCase) Then
            MessageBox.Show(strMsgCantAddSelf, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        ' Each tuple feeds AddSignatureListItem in order: Item1 in the thumbprint position, Item2
        ' as the subject text that is also checked for the excluded publisher, and Item3 as the
        ' certificate bytes.
        Dim certs = GetAllSignerCertsFromSignedFile(exePath)
        If certs Is Nothing OrElse certs.Count = 0 Then
            MessageBox.Show(strMsgNotSigned, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        Dim nAddedCertificate As Integer = 0
        For Each cert In certs
            ' 如果與 Diamond 簽章是同一家（例如同一間發行公司），就不加入，以免變成自動戒護名單（導致 Diamond 不能正常使用）
            If cert.Item2.IndexOf("RenveVo", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For
            ' The picked path, not the resolved exePath, is stored as the source, so an entry
            ' added from a shortcut keeps the shortcut's path.
            AddSignatureListItem(atSignatureList, cert.Item1, cert.Item2, filePath, cert.Item3)
            nAddedCertificate += 1
        Next
        ' Can be 0 with no message shown when every signer's subject contains the excluded marker;
        ' for example, two signers with one excluded returns 1.
        Return nAddedCertificate
    End Function

    ' 回傳加入的憑證數量（成功取得並加入的憑證，失敗回傳 0）
    Private Function AddFromCertificateFile(ByVal filePath As String) As Integer
        Try
            Dim cert As Security.Cryptography.X509Certificates.X509Certificate2
            ' Option Compare Text makes this = comparison case-insensitive, so a file ending in
            ' .P7B also takes the bundle branch.
            If Path.GetExtension(filePath) = ".p7b" Then
                ' A .p7b file is a PKCS #7 bundle of certificates; its first certificate is the one added.
                Dim bundle As New Security.Cryptography.Pkcs.SignedCms()
                bundle.Decode(File.ReadAllBytes(filePath))
                ' An empty bundle makes this index throw, and the Catch below reports that as an
                ' invalid certificate file.
                cert = bundle.Certificates(0)
            Else
                ' Any read or parse failure here is caught below and reported as an invalid
                ' certificate file.
                cert = New Security.Cryptography.X509Certificates.X509Certificate2(filePath)
            End If
            Dim thumbprint As String = cert.Thumbprint?.Trim()     ' 指紋（Thumbprint）
            Dim subject As String = cert.Subject?.Trim()     ' 包含 CN、O 等資訊
            If String.IsNullOrEmpty(thumbprint) Then
                ' 不是有效的憑證檔案
                MessageBox.Show(strMsgInvalidCert, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return 0
            End If
            ' 如果與 Diamond 簽章是同一家（例如同一間發行公司），就不加入，以免變成自動戒護名單（導致 Diamond 不能正常使用）
            If subject IsNot Nothing AndAlso subject.IndexOf("RenveVo", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return 0
            End If

            ' 將憑證完整內容匯出為 byte 陣列
            Dim certData() As Byte = cert.Export(Security.Cryptography.X509Certificates.X509ContentType.Cert)

            ' 加入清單項目，並附上憑證資料
            AddSignatureListItem(atSignatureList, thumbprint, If(String.IsNullOrEmpty(subject), "(未知憑證)", subject), filePath, certData)
            ' Exactly one certificate is added per certificate file, even when a bundle holds
            ' several.
            Return 1
        Catch ex As Exception
            ' 不是有效的憑證檔案
            MessageBox.Show(strMsgInvalidCert, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End Try
    End Function

    ' 匯出憑證
    Private Sub btnxExportCertificate_Click(sender As Object, e As EventArgs) Handles btnxExportCertificate.Click
        ' 設定檔案對話框初始路徑為 Program Files 目錄
        OFDExe.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        ' No certificate-file choice is offered here, because export needs a signed program to
        ' read the signer from.
        OFDExe.Filter = strExecutableFile + "(*.exe)|*.exe|" + strShortcut + "(*.lnk)|*.lnk|" + strAllFiles + "(*.*)|*.*"
        OFDExe.Title = strOFDTitle
        If OFDExe.ShowDialog = DialogResult.OK Then
            ' Only FileName, the first selection, is used, even if Multiselect is still True from
            ' an earlier add.
            Dim filePath As String = OFDExe.FileName
            If String.IsNullOrWhiteSpace(filePath) Then Exit Sub
            If Not File.Exists(filePath) Then Exit Sub

            Dim exePath As String = ResolveToExePath(filePath)
            If String.IsNullOrEmpty(exePath) OrElse Not File.Exists(exePath) Then
                MessageBox.Show(strMsgNotSigned, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim signerCert As Security.Cryptography.X509Certificates.X509Certificate = Nothing
            ' CreateFromSignedFile throws for an unsigned or unreadable file; the empty Catch
            ' turns that into Nothing, which the check below handles.
            Try
                signerCert = Security.Cryptography.X509Certificates.X509Certificate.CreateFromSignedFile(exePath)
            Catch
            End Try

            If signerCert Is Nothing Then
                MessageBox.Show(strMsgNotSigned, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' 使用 X509Certificate2
            Dim certificate2 As New Security.Cryptography.X509Certificates.X509Certificate2(signerCert)
            Dim certData As Byte() = certificate2.Export(Security.Cryptography.X509Certificates.X509ContentType.Cert)

            ' For a program named tool.exe, the save dialog suggests tool.cer on the desktop.
            Dim suggestedName = Path.GetFileNameWithoutExtension(exePath)
            Using sfd As New SaveFileDialog()
                sfd.Title = "匯出憑證(&E)"
                sfd.Filter = "憑證檔案 (*.cer)|*.cer"
                sfd.FileName = suggestedName & ".cer"
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                If sfd.ShowDialog() <> DialogResult.OK Then Exit Sub

                File.WriteAllBytes(sfd.FileName, certData)
            End Using
        End If
    End Sub

    Private Sub btnxSelectAll_Click(sender As Object, e As EventArgs) Handles btnxSelectAll.Click
        ' The button acts as a toggle: each press flips its checked state and copies it to every
        ' node, so pressing it when all nodes are checked unchecks them all.
        btnxSelectAll.Checked = Not btnxSelectAll.Checked   '反向選擇

        checkingAll = True
        For Each node As DevComponents.AdvTree.Node In atSignatureList.Nodes
            node.Checked = btnxSelectAll.Checked
        Next
        Call SetControlStatus()
        checkingAll = False
    End Sub

    Private Sub btnXRemoveSignature_Click(sender As Object, e As EventArgs) Handles btnXRemoveSignature.Click
        ' With nothing checked, the method returns before the confirmation is shown.
        If Not atSignatureList.CheckedNodes.Count > 0 Then Exit Sub

        If MessageBox.Show(strMsgConfirmDelete, My.Application.Info.Title, MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' Remove checked nodes
        For i = atSignatureList.Nodes.Count - 1 To 0 Step -1
            If atSignatureList.Nodes(i).Checked = True Then atSignatureList.Nodes(i).Remove()
        Next

        '全部被刪除，將是一個新的檔案，而非空白檔案
        If atSignatureList.Nodes.Count > 0 Then
            Dim bIsAdmin As Boolean = False
            Call SaveSignatureBlockList(atSignatureList, bIsAdmin)
        Else
            ' Called instead of saving when every node was removed, so an empty list is never
            ' written.
            RestoreSignatureBlockList()
        End If

        Call SetControlStatus()
    End Sub

    ' 自畫拖曳檔案提升權限後處理
    Private Sub ElevatedDragDrop(sender As Object, e As ElevatedDragDropArgs)
        ' The manager is a shared instance that raises one event for every registered window, so
        ' drops aimed at other windows are filtered out by comparing handles.
        If e.HWnd <> atSignatureList.Handle Then Return
        If e.Files Is Nothing OrElse e.Files.Count = 0 Then Return

        AddFilesFromPaths(e.Files)
    End Sub

    ''' <summary>將檔案加入簽章清單（自畫拖曳）</summary>
    Public Sub AddFilesFromPaths(paths As IEnumerable(Of String))
        If paths Is Nothing Then Return

        Dim selfExeName As String = Path.GetFileName(Application.ExecutablePath)
        Dim totalAdded As Integer = 0

        For Each p In paths
            If String.IsNullOrWhiteSpace(p) Then Continue For
            If Directory.Exists(p) Then Continue For
            If Not File.Exists(p) Then Continue For

            Dim ext As String = Path.GetExtension(p)
            If Not (String.Equals(ext, ".exe", StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(ext, ".lnk", StringComparison.OrdinalIgnoreCase)) Then Continue For

            Dim exePath = ResolveToExePath(p)
            If String.IsNullOrEmpty(exePath) OrElse Not File.Exists(exePath) Then Continue For
            ' Same file-name-only self check as the add button, applied silently.
            If String.Equals(Path.GetFileName(exePath), selfExeName, StringComparison.OrdinalIgnoreCase) Then Continue For

            Dim certs = GetAllSignerCertsFromSignedFile(exePath)
            ' An empty collection simply adds nothing here.
            If certs Is Nothing Then Continue For

            For Each cert In certs
                If cert.Item2.IndexOf("RenveVo", StringComparison.OrdinalIgnoreCase) >= 0 Then Continue For
                AddSignatureListItem(atSignatureList, cert.Item1, cert.Item2, p, cert.Item3)
                totalAdded += 1
            Next
        Next

        ' Same save-and-notify sequence as the add button, run once for the whole drop.
        If totalAdded > 0 Then
            Dim isAdmin As Boolean = False
            SaveSignatureBlockList(atSignatureList, isAdmin)
            SetControlStatus()
            ShowHelpTip.ToastNotification(Me, strMsgAddSuccess, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
            If Not isAdmin Then
                ShowHelpTip.ToastNotification(Me, strMsgRunAsAdminHint, 5000, DevComponents.DotNetBar.eToastPosition.MiddleCenter)
            End If
        End If
    End Sub

    Private Sub atSignatureList_AfterCheck(sender As Object, e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles atSignatureList.AfterCheck
        If checkingAll Then Exit Sub
        SetControlStatus()
    End Sub

    ' 當所選項目改變時
    Private Sub atSignatureList_AfterNodeSelect(sender As Object, e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles atSignatureList.AfterNodeSelect
        ' Selection drives the details box, so a new selection refreshes it as well.
        SetControlStatus()
    End Sub

    ''' <summary>
    ''' Recomputes the button states and the details box from the tree alone, so it can be called
    ''' after any kind of change.
    ''' </summary>
    Private Sub SetControlStatus()
        Dim nCountAll As Integer = atSignatureList.Nodes.Count
        Dim nCountChecked As Integer = atSignatureList.CheckedNodes.Count
        Dim nCountSelected As Integer = atSignatureList.SelectedNodes.Count

        btnXRemoveSignature.Enabled = nCountChecked > 0
        If nCountAll > 0 Then
            btnxSelectAll.Enabled = True
            ' Select-all follows the tree only at the extremes: with 3 nodes, 3 checked sets it, 0
            ' checked clears it, and 1 or 2 leaves it as it was.
            Select Case True
                Case nCountChecked = nCountAll
                    btnxSelectAll.Checked = True
                Case nCountChecked = 0
                    btnxSelectAll.Checked = False
            End Select
        Else
            ' An empty tree both disables and clears select-all.
            btnxSelectAll.Enabled = False

            btnxSelectAll.Checked = False
        End If

        '設定憑證內容
        If nCountSelected = 0 Then
            tbSignerDetails.Text = ""
            Exit Sub
        End If

        ' When several nodes are selected, only SelectedNode is described.
        Dim targetNode = atSignatureList.SelectedNode
        Dim strSignerDetails As String = ""
        ' Nodes tagged with a SignatureEntry show its Subject; any other node falls back to its
        ' own text.
        Dim entry = TryCast(targetNode.Tag, SignatureEntry)
        If entry IsNot Nothing Then
            strSignerDetails = entry.Subject
        Else
            strSignerDetails = targetNode.Text
        End If
        tbSignerDetails.Text = strSignerDetails
    End Sub

End Class
