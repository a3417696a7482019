<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLockBySignature
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnXRemoveSignature = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAddSignature = New DevComponents.DotNetBar.ButtonX()
        Me.sbSignatureHelp = New DevComponents.DotNetBar.Controls.SymbolBox()
        Me.OFDExe = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnxSelectAll = New DevComponents.DotNetBar.ButtonX()
        Me.btnxExportCertificate = New DevComponents.DotNetBar.ButtonX()
        Me.tbSignerDetails = New System.Windows.Forms.TextBox()
        Me.atSignatureList = New DevComponents.AdvTree.AdvTree()
        Me.chPublisher = New DevComponents.AdvTree.ColumnHeader()
        Me.chThumbprint = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.Panel1.SuspendLayout()
        CType(Me.atSignatureList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnXRemoveSignature
        '
        Me.btnXRemoveSignature.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXRemoveSignature.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXRemoveSignature.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnXRemoveSignature.Enabled = False
        Me.btnXRemoveSignature.Location = New System.Drawing.Point(644, 8)
        Me.btnXRemoveSignature.Name = "btnXRemoveSignature"
        Me.btnXRemoveSignature.Size = New System.Drawing.Size(87, 30)
        Me.btnXRemoveSignature.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXRemoveSignature.TabIndex = 2
        Me.btnXRemoveSignature.Text = "移除(&X)"
        '
        'btnXAddSignature
        '
        Me.btnXAddSignature.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAddSignature.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAddSignature.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnXAddSignature.Location = New System.Drawing.Point(551, 8)
        Me.btnXAddSignature.Name = "btnXAddSignature"
        Me.btnXAddSignature.Size = New System.Drawing.Size(87, 30)
        Me.btnXAddSignature.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXAddSignature.TabIndex = 1
        Me.btnXAddSignature.Text = "新增(&A)"
        '
        'sbSignatureHelp
        '
        Me.sbSignatureHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sbSignatureHelp.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.sbSignatureHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.sbSignatureHelp.Location = New System.Drawing.Point(13, 10)
        Me.sbSignatureHelp.Name = "sbSignatureHelp"
        Me.sbSignatureHelp.Size = New System.Drawing.Size(28, 28)
        Me.sbSignatureHelp.Symbol = ""
        Me.sbSignatureHelp.SymbolSet = DevComponents.DotNetBar.eSymbolSet.Material
        Me.sbSignatureHelp.TabIndex = 1
        '
        'OFDExe
        '
        Me.OFDExe.Filter = "執行檔(*.exe)|*.exe|捷徑(*.lnk)|*.lnk|憑證檔(*.cer;*.crt;*.der;*.p7b)|*.cer;*.crt;" & _
    "*.der;*.p7b|所有檔案(*.*)|*.*"
        Me.OFDExe.Title = "新增簽署"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnxSelectAll)
        Me.Panel1.Controls.Add(Me.btnxExportCertificate)
        Me.Panel1.Controls.Add(Me.btnXAddSignature)
        Me.Panel1.Controls.Add(Me.sbSignatureHelp)
        Me.Panel1.Controls.Add(Me.btnXRemoveSignature)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 528)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 47)
        Me.Panel1.TabIndex = 4
        '
        'btnxSelectAll
        '
        Me.btnxSelectAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnxSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnxSelectAll.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnxSelectAll.Location = New System.Drawing.Point(458, 8)
        Me.btnxSelectAll.Name = "btnxSelectAll"
        Me.btnxSelectAll.Size = New System.Drawing.Size(87, 30)
        Me.btnxSelectAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnxSelectAll.TabIndex = 4
        Me.btnxSelectAll.Text = "全選(&S)"
        '
        'btnxExportCertificate
        '
        Me.btnxExportCertificate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnxExportCertificate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnxExportCertificate.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnxExportCertificate.Location = New System.Drawing.Point(58, 9)
        Me.btnxExportCertificate.Name = "btnxExportCertificate"
        Me.btnxExportCertificate.Size = New System.Drawing.Size(121, 30)
        Me.btnxExportCertificate.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnxExportCertificate.TabIndex = 3
        Me.btnxExportCertificate.Text = "匯出憑證(&E)"
        '
        'tbSignerDetails
        '
        Me.tbSignerDetails.BackColor = System.Drawing.SystemColors.Window
        Me.tbSignerDetails.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSignerDetails.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbSignerDetails.Location = New System.Drawing.Point(0, 462)
        Me.tbSignerDetails.Multiline = True
        Me.tbSignerDetails.Name = "tbSignerDetails"
        Me.tbSignerDetails.ReadOnly = True
        Me.tbSignerDetails.Size = New System.Drawing.Size(740, 66)
        Me.tbSignerDetails.TabIndex = 8
        '
        'atSignatureList
        '
        Me.atSignatureList.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atSignatureList.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.atSignatureList.BackgroundStyle.Class = "TreeBorderKey"
        Me.atSignatureList.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.atSignatureList.Columns.Add(Me.chPublisher)
        Me.atSignatureList.Columns.Add(Me.chThumbprint)
        Me.atSignatureList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.atSignatureList.DoubleClickTogglesNode = False
        Me.atSignatureList.DragDropEnabled = False
        Me.atSignatureList.DragDropNodeCopyEnabled = False
        Me.atSignatureList.ExpandWidth = 0
        Me.atSignatureList.GridColumnLines = False
        Me.atSignatureList.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAA39CC7FA01"
        Me.atSignatureList.Location = New System.Drawing.Point(0, 0)
        Me.atSignatureList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atSignatureList.Name = "atSignatureList"
        Me.atSignatureList.NodesConnector = Me.NodeConnector1
        Me.atSignatureList.NodeStyle = Me.ElementStyle1
        Me.atSignatureList.PathSeparator = "&&&互動式戒護服務"
        Me.atSignatureList.Size = New System.Drawing.Size(740, 462)
        Me.atSignatureList.Styles.Add(Me.ElementStyle1)
        Me.atSignatureList.Styles.Add(Me.ElementStyle2)
        Me.atSignatureList.TabIndex = 10
        '
        'chPublisher
        '
        Me.chPublisher.Name = "chPublisher"
        Me.chPublisher.Text = "發行者"
        Me.chPublisher.Width.Absolute = 400
        '
        'chThumbprint
        '
        Me.chThumbprint.Name = "chThumbprint"
        Me.chThumbprint.Text = "指紋"
        Me.chThumbprint.Width.Absolute = 300
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle2
        '
        Me.ElementStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementStyle2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.ElementStyle2.BackColorGradientAngle = 90
        Me.ElementStyle2.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderBottomWidth = 1
        Me.ElementStyle2.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle2.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderLeftWidth = 1
        Me.ElementStyle2.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderRightWidth = 1
        Me.ElementStyle2.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderTopWidth = 1
        Me.ElementStyle2.CornerDiameter = 4
        Me.ElementStyle2.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle2.Description = "Blue-Blend"
        Me.ElementStyle2.Name = "ElementStyle2"
        Me.ElementStyle2.PaddingBottom = 1
        Me.ElementStyle2.PaddingLeft = 1
        Me.ElementStyle2.PaddingRight = 1
        Me.ElementStyle2.PaddingTop = 1
        Me.ElementStyle2.TextColor = System.Drawing.Color.Black
        '
        'frmLockBySignature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(740, 575)
        Me.Controls.Add(Me.atSignatureList)
        Me.Controls.Add(Me.tbSignerDetails)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft JhengHei UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLockBySignature"
        Me.Panel1.ResumeLayout(False)
        CType(Me.atSignatureList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnXRemoveSignature As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAddSignature As DevComponents.DotNetBar.ButtonX
    Friend WithEvents sbSignatureHelp As DevComponents.DotNetBar.Controls.SymbolBox
    Friend WithEvents OFDExe As OpenFileDialog
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tbSignerDetails As TextBox
    Friend WithEvents btnxExportCertificate As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnxSelectAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents atSignatureList As DevComponents.AdvTree.AdvTree
    Friend WithEvents chPublisher As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chThumbprint As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
End Class
