<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAllowByName
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.sbAppCanRunHelp = New DevComponents.DotNetBar.Controls.SymbolBox()
        Me.btnxSelectAll = New DevComponents.DotNetBar.ButtonX()
        Me.btnXRemoveRunExe = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAddRunExe = New DevComponents.DotNetBar.ButtonX()
        Me.OFDExe = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.atProgramRun = New DevComponents.AdvTree.AdvTree()
        Me.chProgramRunSN = New DevComponents.AdvTree.ColumnHeader()
        Me.chProgramRunName = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector4 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle6 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle7 = New DevComponents.DotNetBar.ElementStyle()
        Me.Panel1.SuspendLayout()
        CType(Me.atProgramRun, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbAppCanRunHelp
        '
        Me.sbAppCanRunHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sbAppCanRunHelp.BackColor = System.Drawing.Color.Transparent
        Me.sbAppCanRunHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.sbAppCanRunHelp.Location = New System.Drawing.Point(11, 8)
        Me.sbAppCanRunHelp.Name = "sbAppCanRunHelp"
        Me.sbAppCanRunHelp.Size = New System.Drawing.Size(28, 33)
        Me.sbAppCanRunHelp.Symbol = ""
        Me.sbAppCanRunHelp.TabIndex = 127
        '
        'btnxSelectAll
        '
        Me.btnxSelectAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnxSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnxSelectAll.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnxSelectAll.Location = New System.Drawing.Point(458, 9)
        Me.btnxSelectAll.Name = "btnxSelectAll"
        Me.btnxSelectAll.Size = New System.Drawing.Size(87, 30)
        Me.btnxSelectAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnxSelectAll.TabIndex = 4
        Me.btnxSelectAll.Text = "&Select All"
        '
        'btnXRemoveRunExe
        '
        Me.btnXRemoveRunExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXRemoveRunExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXRemoveRunExe.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnXRemoveRunExe.Enabled = False
        Me.btnXRemoveRunExe.Location = New System.Drawing.Point(644, 9)
        Me.btnXRemoveRunExe.Name = "btnXRemoveRunExe"
        Me.btnXRemoveRunExe.Size = New System.Drawing.Size(87, 30)
        Me.btnXRemoveRunExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXRemoveRunExe.TabIndex = 2
        Me.btnXRemoveRunExe.Text = "&Delete"
        '
        'btnXAddRunExe
        '
        Me.btnXAddRunExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAddRunExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAddRunExe.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnXAddRunExe.Location = New System.Drawing.Point(551, 9)
        Me.btnXAddRunExe.Name = "btnXAddRunExe"
        Me.btnXAddRunExe.Size = New System.Drawing.Size(87, 30)
        Me.btnXAddRunExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnXAddRunExe.TabIndex = 1
        Me.btnXAddRunExe.Text = "+ &Add"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnxSelectAll)
        Me.Panel1.Controls.Add(Me.btnXAddRunExe)
        Me.Panel1.Controls.Add(Me.sbAppCanRunHelp)
        Me.Panel1.Controls.Add(Me.btnXRemoveRunExe)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 528)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 47)
        Me.Panel1.TabIndex = 218
        '
        'atProgramRun
        '
        Me.atProgramRun.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atProgramRun.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.atProgramRun.BackgroundStyle.Class = "TreeBorderKey"
        Me.atProgramRun.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.atProgramRun.Columns.Add(Me.chProgramRunName)
        Me.atProgramRun.Columns.Add(Me.chProgramRunSN)
        Me.atProgramRun.Dock = System.Windows.Forms.DockStyle.Fill
        Me.atProgramRun.DoubleClickTogglesNode = False
        Me.atProgramRun.DragDropEnabled = False
        Me.atProgramRun.DragDropNodeCopyEnabled = False
        Me.atProgramRun.ExpandWidth = 0
        Me.atProgramRun.GridColumnLines = False
        Me.atProgramRun.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.atProgramRun.Location = New System.Drawing.Point(0, 0)
        Me.atProgramRun.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atProgramRun.Name = "atProgramRun"
        Me.atProgramRun.NodesConnector = Me.NodeConnector4
        Me.atProgramRun.NodeStyle = Me.ElementStyle6
        Me.atProgramRun.PathSeparator = ";"
        Me.atProgramRun.Size = New System.Drawing.Size(740, 528)
        Me.atProgramRun.Styles.Add(Me.ElementStyle6)
        Me.atProgramRun.Styles.Add(Me.ElementStyle7)
        Me.atProgramRun.TabIndex = 222
        '
        'chProgramRunSN
        '
        Me.chProgramRunSN.Name = "chProgramRunSN"
        Me.chProgramRunSN.Text = "Cat."
        Me.chProgramRunSN.Width.Absolute = 140
        '
        'chProgramRunName
        '
        Me.chProgramRunName.Name = "chProgramRunName"
        Me.chProgramRunName.Text = "Run Allowed Application"
        Me.chProgramRunName.Width.Absolute = 700
        '
        'NodeConnector4
        '
        Me.NodeConnector4.LineColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle6
        '
        Me.ElementStyle6.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle6.Name = "ElementStyle6"
        Me.ElementStyle6.TextColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle7
        '
        Me.ElementStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementStyle7.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.ElementStyle7.BackColorGradientAngle = 90
        Me.ElementStyle7.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle7.BorderBottomWidth = 1
        Me.ElementStyle7.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle7.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle7.BorderLeftWidth = 1
        Me.ElementStyle7.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle7.BorderRightWidth = 1
        Me.ElementStyle7.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle7.BorderTopWidth = 1
        Me.ElementStyle7.CornerDiameter = 4
        Me.ElementStyle7.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle7.Description = "Blue"
        Me.ElementStyle7.Name = "ElementStyle7"
        Me.ElementStyle7.PaddingBottom = 1
        Me.ElementStyle7.PaddingLeft = 1
        Me.ElementStyle7.PaddingRight = 1
        Me.ElementStyle7.PaddingTop = 1
        Me.ElementStyle7.TextColor = System.Drawing.Color.Black
        '
        'frmAllowByName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(740, 575)
        Me.Controls.Add(Me.atProgramRun)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft YaHei UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmAllowByName"
        Me.Panel1.ResumeLayout(False)
        CType(Me.atProgramRun, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents sbAppCanRunHelp As DevComponents.DotNetBar.Controls.SymbolBox
    Friend WithEvents btnxSelectAll As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXRemoveRunExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAddRunExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents OFDExe As OpenFileDialog
    Friend WithEvents Panel1 As Panel
    Friend WithEvents atProgramRun As DevComponents.AdvTree.AdvTree
    Friend WithEvents chProgramRunSN As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chProgramRunName As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector4 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle6 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle7 As DevComponents.DotNetBar.ElementStyle
End Class
