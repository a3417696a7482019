<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLockByHash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnXRemove = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAdd = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAddHash = New DevComponents.DotNetBar.ButtonX()
        Me.sbHashHelp = New DevComponents.DotNetBar.Controls.SymbolBox()
        Me.OFDExe = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnxSelectAll = New DevComponents.DotNetBar.ButtonX()
        Me.tbDetails = New System.Windows.Forms.TextBox()
        Me.atHashList = New DevComponents.AdvTree.AdvTree()
        Me.chFileName = New DevComponents.AdvTree.ColumnHeader()
        Me.chSHA256 = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.Panel1.SuspendLayout()
        CType(Me.atHashList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnXRemove
        '
        Me.btnXRemove.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXRemove.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnXRemove.Enabled = False
        Me.btnXRemove.Location = New System.Drawing.Point(644, 8)
        Me.btnXRemove.Name = "btnXRemove"
        Me.btnXRemove.Size = New System.Drawing.Size(87, 30)
        Me.btnXRemove.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXRemove.TabIndex = 4
        Me.btnXRemove.Text = "Remove"
        '
        'btnXAdd
        '
        Me.btnXAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAdd.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnXAdd.Location = New System.Drawing.Point(460, 8)
        Me.btnXAdd.Name = "btnXAdd"
        Me.btnXAdd.Size = New System.Drawing.Size(87, 30)
        Me.btnXAdd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXAdd.TabIndex = 2
        Me.btnXAdd.Text = "Add"
        '
        'btnXAddHash
        '
        Me.btnXAddHash.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAddHash.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAddHash.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnXAddHash.Location = New System.Drawing.Point(551, 8)
        Me.btnXAddHash.Name = "btnXAddHash"
        Me.btnXAddHash.Size = New System.Drawing.Size(87, 30)
        Me.btnXAddHash.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXAddHash.TabIndex = 3
        Me.btnXAddHash.Text = "Add Hash"
        '
        'sbHashHelp
        '
        Me.sbHashHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sbHashHelp.BackColor = System.Drawing.Color.Transparent
        Me.sbHashHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.sbHashHelp.Location = New System.Drawing.Point(11, 9)
        Me.sbHashHelp.Name = "sbHashHelp"
        Me.sbHashHelp.Size = New System.Drawing.Size(28, 28)
        Me.sbHashHelp.Symbol = ""
        Me.sbHashHelp.SymbolSet = DevComponents.DotNetBar.eSymbolSet.Material
        Me.sbHashHelp.TabIndex = 0
        '
        'OFDExe
        '
        Me.OFDExe.Filter = "*.exe|*.exe|*.lnk|*.lnk|*.*|*.*"
        Me.OFDExe.Title = "Open"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnxSelectAll)
        Me.Panel1.Controls.Add(Me.btnXAddHash)
        Me.Panel1.Controls.Add(Me.btnXAdd)
        Me.Panel1.Controls.Add(Me.sbHashHelp)
        Me.Panel1.Controls.Add(Me.btnXRemove)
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
        Me.btnxSelectAll.Location = New System.Drawing.Point(367, 8)
        Me.btnxSelectAll.Name = "btnxSelectAll"
        Me.btnxSelectAll.Size = New System.Drawing.Size(87, 30)
        Me.btnxSelectAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnxSelectAll.TabIndex = 1
        Me.btnxSelectAll.Text = "Select All"
        '
        'tbDetails
        '
        Me.tbDetails.BackColor = System.Drawing.SystemColors.Window
        Me.tbDetails.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbDetails.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbDetails.Location = New System.Drawing.Point(0, 468)
        Me.tbDetails.Multiline = True
        Me.tbDetails.Name = "tbDetails"
        Me.tbDetails.ReadOnly = True
        Me.tbDetails.Size = New System.Drawing.Size(740, 60)
        Me.tbDetails.TabIndex = 8
        '
        'atHashList
        '
        Me.atHashList.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atHashList.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.atHashList.BackgroundStyle.Class = "TreeBorderKey"
        Me.atHashList.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.atHashList.Columns.Add(Me.chFileName)
        Me.atHashList.Columns.Add(Me.chSHA256)
        Me.atHashList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.atHashList.DoubleClickTogglesNode = False
        Me.atHashList.DragDropEnabled = False
        Me.atHashList.DragDropNodeCopyEnabled = False
        Me.atHashList.ExpandWidth = 0
        Me.atHashList.GridColumnLines = False
        Me.atHashList.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.atHashList.Location = New System.Drawing.Point(0, 0)
        Me.atHashList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atHashList.Name = "atHashList"
        Me.atHashList.NodesConnector = Me.NodeConnector1
        Me.atHashList.NodeStyle = Me.ElementStyle1
        Me.atHashList.PathSeparator = ";"
        Me.atHashList.Size = New System.Drawing.Size(740, 468)
        Me.atHashList.Styles.Add(Me.ElementStyle1)
        Me.atHashList.Styles.Add(Me.ElementStyle2)
        Me.atHashList.TabIndex = 11
        '
        'chFileName
        '
        Me.chFileName.Name = "chFileName"
        Me.chFileName.Text = "File Name"
        Me.chFileName.Width.Absolute = 200
        '
        'chSHA256
        '
        Me.chSHA256.Name = "chSHA256"
        Me.chSHA256.Text = "SHA256"
        Me.chSHA256.Width.Absolute = 500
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
        Me.ElementStyle2.Description = "Row Selected"
        Me.ElementStyle2.Name = "ElementStyle2"
        Me.ElementStyle2.PaddingBottom = 1
        Me.ElementStyle2.PaddingLeft = 1
        Me.ElementStyle2.PaddingRight = 1
        Me.ElementStyle2.PaddingTop = 1
        Me.ElementStyle2.TextColor = System.Drawing.Color.Black
        '
        'frmLockByHash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(740, 575)
        Me.Controls.Add(Me.atHashList)
        Me.Controls.Add(Me.tbDetails)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft JhengHei UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLockByHash"
        Me.Panel1.ResumeLayout(False)
        CType(Me.atHashList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnXRemove As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAdd As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAddHash As DevComponents.DotNetBar.ButtonX
    Friend WithEvents sbHashHelp As DevComponents.DotNetBar.Controls.SymbolBox
    Friend WithEvents OFDExe As OpenFileDialog
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tbDetails As TextBox
    Friend WithEvents btnxSelectAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents atHashList As DevComponents.AdvTree.AdvTree
    Friend WithEvents chFileName As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chSHA256 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
End Class
