Imports Microsoft.Win32
Imports SecurityLock
Imports WMPCL

''' <summary>
''' Covers the screen that keeps the list of programs allowed to run by file name; each test starts
''' from the cleared registry keys and a fresh temp folder that ScreenTest provides.
''' </summary>
Public Class AllowByNameTests
    Inherits ScreenTest

    ''' <summary>
    ''' The running executable's file name, which the screen keeps in the allow list beside the
    ''' user's entries.
    ''' </summary>
    Private ReadOnly ownExe As String = Path.GetFileName(Application.ExecutablePath)

    Private Function Names(screen As frmAllowByName) As List(Of String)
        Return screen.atProgramRun.Nodes.Select(Function(n) n.Text).ToList()
    End Function

    Private Function SavedNames() As List(Of String)
        ' The constant's name says DisallowRun, but it resolves to Explorer\RestrictRun, the allow
        ' list; ValuesOf gives Nothing when that key is missing.
        Return ValuesOf(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer_DisallowRun)
    End Function

    <Test>
    Public Sub AddedFilesAreSavedAndShownAgain()
        Dim first = NewFile("one.exe"), second = NewFile("two.exe")
        Dim screen = Open(Of frmAllowByName)(Main.biAllowByName)

        ' Answers are queued before the click because the click opens modal dialogs, which the
        ' Dialogs ticker answers in the order they open: first the file dialog gets both quoted
        ' paths, then the next dialog is answered No.
        Dialogs.Answer("Open", """" & first & """ """ & second & """")
        Dialogs.Answer("No")
        screen.btnXAddRunExe.PerformClick()

        ' The own exe comes after the added files; EqualTo checks order on screen, while the
        ' registry checks below use EquivalentTo and ignore order.
        Assert.That(Names(screen), [Is].EqualTo({"one.exe", "two.exe", ownExe}))
        Assert.That(Toasts(screen), Has.Member(MultiLanguage.DefLang.LNC_Added))
        Assert.That(Module_AllowLockByName.DisallowRun)
        Assert.That(SavedNames(), [Is].EquivalentTo({"one.exe", "two.exe", ownExe, ConstantsLangStrPadding.Instance_only_status}))

        ' Reopen closes the main window and builds a new one, so the list shown here can only come
        ' from the registry.
        screen = Reopen(Of frmAllowByName)(Function(m) m.biAllowByName)
        Assert.That(Names(screen), [Is].EquivalentTo(SavedNames()))
        Assert.That(screen.atProgramRun.Nodes.All(Function(n) n.CheckBoxVisible AndAlso n.Image IsNot Nothing))
    End Sub

    <Test>
    Public Sub DroppedShortcutCountsAsItsTargetAndNamesAlreadyListedFoldersAndOtherFilesAreSkipped()
        Dim one = NewFile("one.exe"), target = NewFile(Path.Combine("sub", "three.exe"))
        Dim screen = Open(Of frmAllowByName)(Main.biAllowByName)
        Dialogs.Answer("No")
        ' After this first drop the list is one.exe followed by the own exe.
        Drop(screen.atProgramRun, one)

        Dialogs.Answer("No")
        ' Only three.lnk adds a name: the folder, the .txt file and the missing shortcut target
        ' are skipped, and other\ONE.exe is skipped because its name matches one.exe without
        ' regard to case.
        Drop(screen.atProgramRun, Path.Combine(Folder, "sub"), NewFile("notes.txt"), NewFile(Path.Combine("other", "ONE.exe")),
             NewShortcut("three.lnk", target), NewShortcut("gone.lnk", Path.Combine(Folder, "gone.exe")))

        ' three.exe is appended after the own exe rather than placed before it, so the own exe is
        ' added once and not moved.
        Assert.That(Names(screen), [Is].EqualTo({"one.exe", ownExe, "three.exe"}))
        Assert.That(SavedNames(), Has.Member("three.exe"))
    End Sub

    <Test>
    Public Sub DeleteSavesTheRestWithTheOwnExeAndTheLastDeleteRemovesThePolicy()
        Dim screen = Open(Of frmAllowByName)(Main.biAllowByName)
        Dialogs.Answer("No")
        ' After this call the nodes are one.exe, two.exe and the own exe, so the checks below pick
        ' one.exe and the own exe.
        screen.AddFilesFromPaths({NewFile("one.exe"), NewFile("two.exe")})
        Assert.That(screen.btnXRemoveRunExe.Enabled, [Is].False)

        screen.atProgramRun.Nodes(0).Checked = True
        screen.atProgramRun.Nodes(2).Checked = True
        Assert.That(screen.btnXRemoveRunExe.Enabled)
        ' Yes confirms the removal and No answers the Yes/No dialog that follows it.
        Dialogs.Answer("Yes")
        Dialogs.Answer("No")
        screen.btnXRemoveRunExe.PerformClick()
        Assert.That(Names(screen), [Is].EqualTo({"two.exe"}))
        ' The own exe is gone from the screen but is saved again with the remaining name.
        Assert.That(SavedNames(), [Is].EquivalentTo({"two.exe", ownExe, ConstantsLangStrPadding.Instance_only_status}))

        screen.btnxSelectAll.PerformClick()
        Assert.That(screen.btnxSelectAll.Checked AndAlso screen.atProgramRun.Nodes(0).Checked)
        Dialogs.Answer("Yes")
        Dialogs.Answer("No")
        screen.btnXRemoveRunExe.PerformClick()
        ' Removing the last entry deletes the list key, so ValuesOf returns Nothing.
        Assert.That(SavedNames(), [Is].Null)
        Assert.That(Module_AllowLockByName.DisallowRun, [Is].False)
        Assert.That(screen.btnxSelectAll.Enabled OrElse screen.btnxSelectAll.Checked, [Is].False)

        screen = Reopen(Of frmAllowByName)(Function(m) m.biAllowByName)
        Assert.That(Names(screen), [Is].Empty)
    End Sub

    <Test>
    Public Sub SelectAllChecksEveryEntryAndASecondClickClearsThem()
        Dim screen = Open(Of frmAllowByName)(Main.biAllowByName)
        Dialogs.Answer("No")
        screen.AddFilesFromPaths({NewFile("one.exe")})

        screen.btnxSelectAll.PerformClick()
        ' Two checked nodes: one.exe and the own exe that was added with it.
        Assert.That(screen.atProgramRun.CheckedNodes.Count, [Is].EqualTo(2))
        Assert.That(screen.btnXRemoveRunExe.Enabled)
        screen.btnxSelectAll.PerformClick()
        Assert.That(screen.atProgramRun.CheckedNodes, [Is].Empty)
        Assert.That(screen.btnXRemoveRunExe.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub AChangedColumnWidthIsThereAgainNextTime()
        Dim screen = Open(Of frmAllowByName)(Main.biAllowByName)
        ' The width is changed in code, not by dragging; Reopen closing the window is what makes
        ' it come back.
        screen.chProgramRunName.Width.Absolute = 321

        screen = Reopen(Of frmAllowByName)(Function(m) m.biAllowByName)
        Assert.That(screen.chProgramRunName.Width.Absolute, [Is].EqualTo(321))
    End Sub

    <Test>
    Public Sub TheOlderScreenSavesItsAllowListWhereRestrictRunReadsItAndItsBlockListWhereDisallowRunDoes()
        ' This screen is opened directly as an MDI child, not through a toolbar entry.
        Dim screen As New frmAppLocker2 With {.MdiParent = Main}
        screen.Show()
        Dialogs.Answer("Open", NewFile("allowed.exe"))
        screen.btnXAddRunExe.PerformClick()
        Dialogs.Answer("No")
        screen.btnXSaveRunExe.PerformClick()
        Dialogs.Answer("Open", NewFile("blocked.exe"))
        screen.btnXAddRestrictEXE.PerformClick()
        Dialogs.Answer("No")
        screen.btnXSaveRestrictExe.PerformClick()

        ' Literal key paths are used here, so the check does not depend on the RegistryPath
        ' constants, whose names are swapped.
        Assert.That(ValuesOf(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer & "\RestrictRun"), [Is].EquivalentTo({ownExe, "allowed.exe"}))
        Assert.That(ValuesOf(Registry.CurrentUser, RegistryPath.RegPolicies_Explorer & "\DisallowRun"), [Is].EqualTo({"blocked.exe"}))
    End Sub
End Class
