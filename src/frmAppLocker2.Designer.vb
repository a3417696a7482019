Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAppLocker2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
        Me.sbAppCanRunHelp = New DevComponents.DotNetBar.Controls.SymbolBox()
        Me.sbRestrictAppHelp = New DevComponents.DotNetBar.Controls.SymbolBox()
        Me.gbRestrictEXE = New System.Windows.Forms.GroupBox()
        Me.atRestrictedProgram = New DevComponents.AdvTree.AdvTree()
        Me.chRestricedProgramName = New DevComponents.AdvTree.ColumnHeader()
        Me.chRestrictedProgramPath = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector3 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle4 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle5 = New DevComponents.DotNetBar.ElementStyle()
        Me.btnXSaveRestrictExe = New DevComponents.DotNetBar.ButtonX()
        Me.btnXRemoveRestrictExe = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAddRestrictEXE = New DevComponents.DotNetBar.ButtonX()
        Me.gbRunEXE = New System.Windows.Forms.GroupBox()
        Me.atProgramRun = New DevComponents.AdvTree.AdvTree()
        Me.chProgramRunSN = New DevComponents.AdvTree.ColumnHeader()
        Me.chProgramRunName = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector4 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle6 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle7 = New DevComponents.DotNetBar.ElementStyle()
        Me.btnXSaveRunExe = New DevComponents.DotNetBar.ButtonX()
        Me.btnXRemoveRunExe = New DevComponents.DotNetBar.ButtonX()
        Me.btnXAddRunExe = New DevComponents.DotNetBar.ButtonX()
        Me.BalloonTip1 = New DevComponents.DotNetBar.BalloonTip()
        Me.OFDExe = New System.Windows.Forms.OpenFileDialog()
        Me.gbRestrictEXE.SuspendLayout()
        CType(Me.atRestrictedProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRunEXE.SuspendLayout()
        CType(Me.atProgramRun, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbAppCanRunHelp
        '
        Me.sbAppCanRunHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbAppCanRunHelp.BackColor = System.Drawing.Color.Transparent
        Me.sbAppCanRunHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.sbAppCanRunHelp.Location = New System.Drawing.Point(686, 285)
        Me.sbAppCanRunHelp.Name = "sbAppCanRunHelp"
        Me.sbAppCanRunHelp.Size = New System.Drawing.Size(28, 33)
        Me.sbAppCanRunHelp.Symbol = ""
        Me.sbAppCanRunHelp.TabIndex = 127
        '
        'sbRestrictAppHelp
        '
        Me.sbRestrictAppHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbRestrictAppHelp.BackColor = System.Drawing.Color.Transparent
        Me.sbRestrictAppHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.sbRestrictAppHelp.Location = New System.Drawing.Point(686, 5)
        Me.sbRestrictAppHelp.Name = "sbRestrictAppHelp"
        Me.sbRestrictAppHelp.Size = New System.Drawing.Size(28, 28)
        Me.sbRestrictAppHelp.Symbol = ""
        Me.sbRestrictAppHelp.TabIndex = 126
        '
        'gbRestrictEXE
        '
        Me.gbRestrictEXE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRestrictEXE.BackColor = System.Drawing.Color.Transparent
        Me.gbRestrictEXE.Controls.Add(Me.atRestrictedProgram)
        Me.gbRestrictEXE.Controls.Add(Me.btnXSaveRestrictExe)
        Me.gbRestrictEXE.Controls.Add(Me.btnXRemoveRestrictExe)
        Me.gbRestrictEXE.Controls.Add(Me.btnXAddRestrictEXE)
        Me.gbRestrictEXE.Location = New System.Drawing.Point(12, 10)
        Me.gbRestrictEXE.Name = "gbRestrictEXE"
        Me.gbRestrictEXE.Size = New System.Drawing.Size(716, 268)
        Me.gbRestrictEXE.TabIndex = 124
        Me.gbRestrictEXE.TabStop = False
        Me.gbRestrictEXE.Text = "Restrict App"
        '
        'atRestrictedProgram
        '
        Me.atRestrictedProgram.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atRestrictedProgram.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.atRestrictedProgram.BackColor = System.Drawing.SystemColors.Window
        Me.atRestrictedProgram.BackgroundStyle.Class = "TreeBorderKey"
        Me.atRestrictedProgram.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.atRestrictedProgram.Columns.Add(Me.chRestricedProgramName)
        Me.atRestrictedProgram.Columns.Add(Me.chRestrictedProgramPath)
        Me.atRestrictedProgram.DoubleClickTogglesNode = False
        Me.atRestrictedProgram.DragDropEnabled = False
        Me.atRestrictedProgram.DragDropNodeCopyEnabled = False
        Me.atRestrictedProgram.ExpandWidth = 0
        Me.atRestrictedProgram.GridColumnLines = False
        Me.atRestrictedProgram.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.atRestrictedProgram.Location = New System.Drawing.Point(3, 19)
        Me.atRestrictedProgram.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atRestrictedProgram.Name = "atRestrictedProgram"
        Me.atRestrictedProgram.NodesConnector = Me.NodeConnector3
        Me.atRestrictedProgram.NodeStyle = Me.ElementStyle4
        Me.atRestrictedProgram.PathSeparator = ";"
        Me.atRestrictedProgram.Size = New System.Drawing.Size(594, 246)
        Me.atRestrictedProgram.Styles.Add(Me.ElementStyle4)
        Me.atRestrictedProgram.Styles.Add(Me.ElementStyle5)
        Me.atRestrictedProgram.TabIndex = 216
        '
        'chRestricedProgramName
        '
        Me.chRestricedProgramName.Name = "chRestricedProgramName"
        Me.chRestricedProgramName.Text = "Product name"
        Me.chRestricedProgramName.Width.Absolute = 140
        '
        'chRestrictedProgramPath
        '
        Me.chRestrictedProgramPath.Name = "chRestrictedProgramPath"
        Me.chRestrictedProgramPath.Text = "Path"
        Me.chRestrictedProgramPath.Width.Absolute = 420
        '
        'NodeConnector3
        '
        Me.NodeConnector3.LineColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle4
        '
        Me.ElementStyle4.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle4.Name = "ElementStyle4"
        Me.ElementStyle4.TextColor = System.Drawing.SystemColors.WindowText
        '
        'ElementStyle5
        '
        Me.ElementStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementStyle5.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.ElementStyle5.BackColorGradientAngle = 90
        Me.ElementStyle5.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle5.BorderBottomWidth = 1
        Me.ElementStyle5.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle5.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle5.BorderLeftWidth = 1
        Me.ElementStyle5.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle5.BorderRightWidth = 1
        Me.ElementStyle5.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle5.BorderTopWidth = 1
        Me.ElementStyle5.CornerDiameter = 4
        Me.ElementStyle5.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle5.Description = "Black"
        Me.ElementStyle5.Name = "ElementStyle5"
        Me.ElementStyle5.PaddingBottom = 1
        Me.ElementStyle5.PaddingLeft = 1
        Me.ElementStyle5.PaddingRight = 1
        Me.ElementStyle5.PaddingTop = 1
        Me.ElementStyle5.TextColor = System.Drawing.Color.Black
        '
        'btnXSaveRestrictExe
        '
        Me.btnXSaveRestrictExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXSaveRestrictExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXSaveRestrictExe.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXSaveRestrictExe.Location = New System.Drawing.Point(613, 230)
        Me.btnXSaveRestrictExe.Name = "btnXSaveRestrictExe"
        Me.btnXSaveRestrictExe.Size = New System.Drawing.Size(87, 28)
        Me.btnXSaveRestrictExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXSaveRestrictExe.TabIndex = 3
        Me.btnXSaveRestrictExe.Text = "Save"
        '
        'btnXRemoveRestrictExe
        '
        Me.btnXRemoveRestrictExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXRemoveRestrictExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXRemoveRestrictExe.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXRemoveRestrictExe.Enabled = False
        Me.btnXRemoveRestrictExe.Location = New System.Drawing.Point(613, 195)
        Me.btnXRemoveRestrictExe.Name = "btnXRemoveRestrictExe"
        Me.btnXRemoveRestrictExe.Size = New System.Drawing.Size(87, 28)
        Me.btnXRemoveRestrictExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXRemoveRestrictExe.TabIndex = 2
        Me.btnXRemoveRestrictExe.Text = "Remove"
        '
        'btnXAddRestrictEXE
        '
        Me.btnXAddRestrictEXE.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAddRestrictEXE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAddRestrictEXE.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXAddRestrictEXE.Location = New System.Drawing.Point(613, 161)
        Me.btnXAddRestrictEXE.Name = "btnXAddRestrictEXE"
        Me.btnXAddRestrictEXE.Size = New System.Drawing.Size(87, 28)
        Me.btnXAddRestrictEXE.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXAddRestrictEXE.TabIndex = 1
        Me.btnXAddRestrictEXE.Text = "Add"
        '
        'gbRunEXE
        '
        Me.gbRunEXE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbRunEXE.BackColor = System.Drawing.Color.Transparent
        Me.gbRunEXE.Controls.Add(Me.atProgramRun)
        Me.gbRunEXE.Controls.Add(Me.btnXSaveRunExe)
        Me.gbRunEXE.Controls.Add(Me.btnXRemoveRunExe)
        Me.gbRunEXE.Controls.Add(Me.btnXAddRunExe)
        Me.gbRunEXE.Location = New System.Drawing.Point(11, 292)
        Me.gbRunEXE.Name = "gbRunEXE"
        Me.gbRunEXE.Size = New System.Drawing.Size(716, 268)
        Me.gbRunEXE.TabIndex = 125
        Me.gbRunEXE.TabStop = False
        Me.gbRunEXE.Text = "Run App Only"
        '
        'atProgramRun
        '
        Me.atProgramRun.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.atProgramRun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.atProgramRun.BackColor = System.Drawing.SystemColors.Window
        Me.atProgramRun.BackgroundStyle.Class = "TreeBorderKey"
        Me.atProgramRun.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.atProgramRun.Columns.Add(Me.chProgramRunSN)
        Me.atProgramRun.Columns.Add(Me.chProgramRunName)
        Me.atProgramRun.DoubleClickTogglesNode = False
        Me.atProgramRun.DragDropEnabled = False
        Me.atProgramRun.DragDropNodeCopyEnabled = False
        Me.atProgramRun.ExpandWidth = 0
        Me.atProgramRun.GridColumnLines = False
        Me.atProgramRun.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.atProgramRun.Location = New System.Drawing.Point(3, 19)
        Me.atProgramRun.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.atProgramRun.Name = "atProgramRun"
        Me.atProgramRun.NodesConnector = Me.NodeConnector4
        Me.atProgramRun.NodeStyle = Me.ElementStyle6
        Me.atProgramRun.PathSeparator = ";"
        Me.atProgramRun.Size = New System.Drawing.Size(594, 246)
        Me.atProgramRun.Styles.Add(Me.ElementStyle6)
        Me.atProgramRun.Styles.Add(Me.ElementStyle7)
        Me.atProgramRun.TabIndex = 217
        '
        'chProgramRunSN
        '
        Me.chProgramRunSN.Name = "chProgramRunSN"
        Me.chProgramRunSN.Text = "Serial name"
        Me.chProgramRunSN.Width.Absolute = 140
        '
        'chProgramRunName
        '
        Me.chProgramRunName.Name = "chProgramRunName"
        Me.chProgramRunName.Text = "Procuct"
        Me.chProgramRunName.Width.Absolute = 420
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
        Me.ElementStyle7.Description = "Black"
        Me.ElementStyle7.Name = "ElementStyle7"
        Me.ElementStyle7.PaddingBottom = 1
        Me.ElementStyle7.PaddingLeft = 1
        Me.ElementStyle7.PaddingRight = 1
        Me.ElementStyle7.PaddingTop = 1
        Me.ElementStyle7.TextColor = System.Drawing.Color.Black
        '
        'btnXSaveRunExe
        '
        Me.btnXSaveRunExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXSaveRunExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXSaveRunExe.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXSaveRunExe.Location = New System.Drawing.Point(613, 231)
        Me.btnXSaveRunExe.Name = "btnXSaveRunExe"
        Me.btnXSaveRunExe.Size = New System.Drawing.Size(87, 28)
        Me.btnXSaveRunExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXSaveRunExe.TabIndex = 3
        Me.btnXSaveRunExe.Text = "Save"
        '
        'btnXRemoveRunExe
        '
        Me.btnXRemoveRunExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXRemoveRunExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXRemoveRunExe.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXRemoveRunExe.Enabled = False
        Me.btnXRemoveRunExe.Location = New System.Drawing.Point(613, 196)
        Me.btnXRemoveRunExe.Name = "btnXRemoveRunExe"
        Me.btnXRemoveRunExe.Size = New System.Drawing.Size(87, 28)
        Me.btnXRemoveRunExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXRemoveRunExe.TabIndex = 2
        Me.btnXRemoveRunExe.Text = "Remove"
        '
        'btnXAddRunExe
        '
        Me.btnXAddRunExe.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnXAddRunExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnXAddRunExe.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnXAddRunExe.Location = New System.Drawing.Point(613, 161)
        Me.btnXAddRunExe.Name = "btnXAddRunExe"
        Me.btnXAddRunExe.Size = New System.Drawing.Size(87, 28)
        Me.btnXAddRunExe.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnXAddRunExe.TabIndex = 1
        Me.btnXAddRunExe.Text = "Add"
        '
        'OFDExe
        '
        Me.OFDExe.Title = "Add program execute file *.exe"
        '
        'frmAppLocker2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(740, 575)
        Me.Controls.Add(Me.sbAppCanRunHelp)
        Me.Controls.Add(Me.sbRestrictAppHelp)
        Me.Controls.Add(Me.gbRestrictEXE)
        Me.Controls.Add(Me.gbRunEXE)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmAppLocker2"
        Me.gbRestrictEXE.ResumeLayout(False)
        CType(Me.atRestrictedProgram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRunEXE.ResumeLayout(False)
        CType(Me.atProgramRun, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sbAppCanRunHelp As DevComponents.DotNetBar.Controls.SymbolBox
    Friend WithEvents sbRestrictAppHelp As DevComponents.DotNetBar.Controls.SymbolBox
    Friend WithEvents gbRestrictEXE As System.Windows.Forms.GroupBox
    Friend WithEvents atRestrictedProgram As DevComponents.AdvTree.AdvTree
    Friend WithEvents chRestricedProgramName As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chRestrictedProgramPath As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector3 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle4 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle5 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents btnXSaveRestrictExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXRemoveRestrictExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAddRestrictEXE As DevComponents.DotNetBar.ButtonX
    Friend WithEvents gbRunEXE As System.Windows.Forms.GroupBox
    Friend WithEvents atProgramRun As DevComponents.AdvTree.AdvTree
    Friend WithEvents chProgramRunSN As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents chProgramRunName As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector4 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle6 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ElementStyle7 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents btnXSaveRunExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXRemoveRunExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnXAddRunExe As DevComponents.DotNetBar.ButtonX
    Friend WithEvents BalloonTip1 As DevComponents.DotNetBar.BalloonTip
    Friend WithEvents OFDExe As OpenFileDialog
End Class
