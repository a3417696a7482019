<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.tsEntries = New System.Windows.Forms.ToolStrip()
        Me.biAllowByName = New System.Windows.Forms.ToolStripButton()
        Me.biLockerByHash = New System.Windows.Forms.ToolStripButton()
        Me.biLockerBySignature = New System.Windows.Forms.ToolStripButton()
        Me.tsEntries.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsEntries
        '
        Me.tsEntries.Dock = System.Windows.Forms.DockStyle.Left
        Me.tsEntries.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsEntries.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.biAllowByName, Me.biLockerByHash, Me.biLockerBySignature})
        Me.tsEntries.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsEntries.Location = New System.Drawing.Point(0, 0)
        Me.tsEntries.Name = "tsEntries"
        Me.tsEntries.ShowItemToolTips = False
        Me.tsEntries.Size = New System.Drawing.Size(140, 575)
        Me.tsEntries.TabIndex = 0
        '
        'biAllowByName
        '
        Me.biAllowByName.Name = "biAllowByName"
        Me.biAllowByName.Text = "Allow by Name"
        '
        'biLockerByHash
        '
        Me.biLockerByHash.Name = "biLockerByHash"
        Me.biLockerByHash.Text = "Lock by Hash"
        '
        'biLockerBySignature
        '
        Me.biLockerBySignature.Name = "biLockerBySignature"
        Me.biLockerBySignature.Text = "Lock by Signature"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(884, 579)
        Me.Controls.Add(Me.tsEntries)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Security Lock"
        Me.tsEntries.ResumeLayout(False)
        Me.tsEntries.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsEntries As System.Windows.Forms.ToolStrip
    Friend WithEvents biAllowByName As System.Windows.Forms.ToolStripButton
    Friend WithEvents biLockerByHash As System.Windows.Forms.ToolStripButton
    Friend WithEvents biLockerBySignature As System.Windows.Forms.ToolStripButton
End Class
