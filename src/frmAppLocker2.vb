' Edits two program lists, each shown in an AdvTree: executables that are barred from running and
' the only executables allowed to run. On load the form translates its texts, styles the controls,
' fills both trees through Module_Applocker2, wires balloon help, and finally sets initFinished.
' Add and Remove buttons change only the tree on screen. Save hands the whole tree to
' Module_Applocker2, or restores when the tree is empty, and then asks to restart Explorer.
Imports W10MPCL

Public Class frmAppLocker2


    Public Shared o_frmMain As frmMain
    ''' <summary>
    ''' Set only as the last step of Load, so Resize ignores events raised while the form is still
    ''' being built and its trees are not yet filled.
    ''' </summary>
    Private initFinished As Boolean
    Private strRestrictAppHelp As String = "Restrict App"
    Private strAppCanRunHelp As String = "Only restricted apps will be allowed to run on your PC"
    ''' <summary>
    ''' Display text for the file dialog filter; MultiLanguage may replace it, and
    ''' btnXAddRunExe_Click appends the rest of the filter pattern to it.
    ''' </summary>
    Private strExeFilter As String = "Program|Program.exe"

    Private Sub frmAppLocker2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Translation must come first, because the balloon captions below copy the group box
        ' titles and the help strings it may replace.
        MultiLanguage()

        SetControlProperty()

        initRestrictExe()

        initCanRun()

        BalloonTip1.SetBalloonCaption(sbRestrictAppHelp, gbRestrictEXE.Text)

        BalloonTip1.SetBalloonText(sbRestrictAppHelp, strRestrictAppHelp)

        BalloonTip1.SetBalloonCaption(sbAppCanRunHelp, gbRunEXE.Text)

        BalloonTip1.SetBalloonText(sbAppCanRunHelp, strAppCanRunHelp)

        AddHandler Me.BalloonTip1.BalloonDisplaying, AddressOf ShowHelpTip.BalloonTip_BalloonDisplaying

        initFinished = True

    End Sub

    Private Sub MultiLanguage()


        ' For English the method returns at once, leaving the designer texts and the field
        ' defaults in place.
        If W10MPCL.MultiLanguage.CurrentLanguage = W10MPCL.MultiLanguage.LanguageType.English.ToString Then
            Return

        End If

        ' load titles
        W10MPCL.MultiLanguage.ComponentUpdateLangText(gbRestrictEXE, 2295)

        '拒绝选择

        W10MPCL.MultiLanguage.ComponentUpdateLangText(chRestricedProgramName, 6)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(chRestrictedProgramPath, 7)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXAddRestrictEXE, 87)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXRemoveRestrictExe, 45)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXSaveRestrictExe, 47)

        ' 允许选择
        W10MPCL.MultiLanguage.ComponentUpdateLangText(gbRunEXE, 2296)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(chProgramRunSN, 1079)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(chProgramRunName, 798)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXAddRunExe, 87)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXRemoveRunExe, 45)

        W10MPCL.MultiLanguage.ComponentUpdateLangText(btnXSaveRunExe, 47)

        ' These strings are updated here so that Load and the add dialog read the translated
        ' values.
        W10MPCL.MultiLanguage.StringUpdateLangText(strRestrictAppHelp, 2303)

        W10MPCL.MultiLanguage.StringUpdateLangText(strAppCanRunHelp, 2304)

        W10MPCL.MultiLanguage.StringUpdateLangText(strExeFilter, 1508)

    End Sub

    Private Sub SetControlProperty()

        FormSetting.SetFormAllControlsFontSize(Me)

        FormSetting.SetAdvTreeColumnWidth(atRestrictedProgram)

        FormSetting.SetAdvTreeNodeSpacing(atRestrictedProgram)

        FormSetting.SetAdvTreeColumnWidth(atProgramRun)

        FormSetting.SetAdvTreeNodeSpacing(atProgramRun)

        SetDotNetBar.SetSymbolIconColor(Me)

    End Sub

    Private Sub frmAppLocker2_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If Not initFinished Then Exit Sub

        ' Columns are autosized only while the MDI parent window is maximized; at any other size
        ' they keep their current widths.
        If Not Me.MdiParent.WindowState = FormWindowState.Maximized Then Exit Sub


        ' An empty tree is skipped, and only visible columns are autosized.
        If atProgramRun.Nodes.Count > 0 Then

            For Each Column As DevComponents.AdvTree.ColumnHeader In atProgramRun.Columns

                If Column.Visible Then Column.AutoSize()

            Next

        End If

        If atRestrictedProgram.Nodes.Count > 0 Then


            For Each Column As DevComponents.AdvTree.ColumnHeader In atRestrictedProgram.Columns

                If Column.Visible Then Column.AutoSize()

            Next

        End If

    End Sub

    Private Sub initRestrictExe()


        Module_Applocker2.GetRestrictExe(atRestrictedProgram)

    End Sub


    Private Sub btnXAddRestrictEXE_Click(sender As Object, e As EventArgs) Handles btnXAddRestrictEXE.Click
        Module_Applocker2.AddRestrictExeLivItems(atRestrictedProgram, OFDExe)
    End Sub

    Private Sub btnXRemoveRestrictExe_Click(sender As Object, e As EventArgs) Handles btnXRemoveRestrictExe.Click
        ' The Remove button is enabled only when SetControlStatusRP found a selection; checking
        ' again after removal updates the button for whatever selection remains.
        atRestrictedProgram.SelectedNode.Remove()

        SetControlStatusRP()
    End Sub


    Private Sub btnXSaveRestrictExe_Click(sender As Object, e As EventArgs) Handles btnXSaveRestrictExe.Click

        ' A non-empty list sets DisallowRun before it is saved, while an empty list restores the
        ' setting instead of saving nothing.
        If atRestrictedProgram.Nodes.Count > 0 Then

            Module_Applocker2.DisallowRun = True

            Module_Applocker2.SaveRestrictExe(atRestrictedProgram)
        Else
            Module_Applocker2.RestoreRestrictExe()

        End If

        ' The restart prompt follows either branch, so it appears whether the list was saved or
        ' restored.
        RefreshSettings.AskToRestartExplorer()

    End Sub

    Private Sub atRestrictedProgram_SelectionChanged(sender As Object, e As EventArgs) Handles atRestrictedProgram.SelectedIndexChanged
        SetControlStatusRP()

    End Sub

    Private Sub SetControlStatusRP()

        If atRestrictedProgram.SelectedNode IsNot Nothing Then
            btnXRemoveRestrictExe.Enabled = True
        Else
            btnXRemoveRestrictExe.Enabled = False
        End If

    End Sub

    Private Sub initCanRun()

        Module_Applocker2.GetRunExe(atProgramRun)

    End Sub

    Private Sub btnXAddRunExe_Click(sender As Object, e As EventArgs) Handles btnXAddRunExe.Click

        OFDExe.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)

        ' With the English default text, the filter becomes
        ' "Program|Program.exe|Program.exe|*.exe|All files|*.*".
        OFDExe.Filter = strExeFilter + "|Program.exe|*.exe|All files|*.*"

        ' Only a confirmed choice adds the chosen path, so cancelling leaves the tree unchanged.
        If OFDExe.ShowDialog = Windows.Forms.DialogResult.OK Then

            Module_Applocker2.AddCanRunLivItem(atProgramRun, OFDExe.FileName)

        End If

    End Sub

    Private Sub btnXRemoveRunExe_Click(sender As Object, e As EventArgs) Handles btnXRemoveRunExe.Click

        Me.atProgramRun.SelectedNode.Remove()

        SetControlStatusPCR()

    End Sub

    Private Sub btnXSaveRunExe_Click(sender As Object, e As EventArgs) Handles btnXSaveRunExe.Click

        ' An empty allowed list calls RestoreAll rather than saving an empty list.
        If atProgramRun.Nodes.Count > 0 Then

            Module_Applocker2.SaveRunExe(atProgramRun)

        Else

            Module_Applocker2.RestoreAll()

        End If

        RefreshSettings.AskToRestartExplorer()

    End Sub

    Private Sub atProgramRun_SelectionChanged(sender As Object, e As EventArgs) Handles atProgramRun.SelectedIndexChanged

        SetControlStatusPCR()

    End Sub

    ''' <summary>
    ''' Works like SetControlStatusRP, but for the allowed-program tree and its Remove button.
    ''' </summary>
    Private Sub SetControlStatusPCR()
        If atProgramRun.SelectedNode IsNot Nothing Then
            btnXRemoveRunExe.Enabled = True
        Else
            btnXRemoveRunExe.Enabled = False
        End If

    End Sub
End Class
