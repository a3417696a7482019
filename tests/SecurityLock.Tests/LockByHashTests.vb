Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports SecurityLock

Public Class LockByHashTests
    Inherits ScreenTest

    ''' <summary>
    ''' Per-machine hash rules, one subkey per rule; the test clears the parent Safer key before and
    ''' after.
    ''' </summary>
    Private Const HashesPath As String = "SOFTWARE\Policies\Microsoft\Windows\Safer\CodeIdentifiers\0\Hashes"
    Private Const ListPath As String = Module_Main.configKeyName & "\DisallowRunByHash"

    Private Shared Function Hex(data As Byte()) As String
        ' BitConverter gives upper-case pairs joined by hyphens, so this yields upper-case hex
        ' with no separators.
        Return BitConverter.ToString(data).Replace("-", "")
    End Function

    Private Shared Function Rows(screen As frmLockByHash) As List(Of String)
        Return screen.atHashList.Nodes.Select(Function(n) n.Text & " " & n.Cells(1).Text).ToList()
    End Function

    <Test>
    Public Sub AddedFilesAreHashedSavedAsMachineRulesAndShownAgain()
        Dim first = NewFile("one.exe"), second = NewFile("two.exe")
        ' NewFile writes the file name into the content, so each file has its own hashes.
        Dim sha = Hex(SHA256.Create().ComputeHash(IO.File.ReadAllBytes(first)))
        Dim md5Hash = MD5.Create().ComputeHash(IO.File.ReadAllBytes(first))
        Dim screen = Open(Of frmLockByHash)(Main.biLockerByHash)

        Dialogs.Answer("Open", """" & first & """ """ & second & """")
        screen.btnXAdd.PerformClick()

        Assert.That(Rows(screen)(0), [Is].EqualTo("one.exe " & sha))
        ' Fields are separated by |: SHA-256, MD5, name, size in bytes, full path, then a last
        ' field this check does not cover.
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath), Has.Some.StartsWith(sha & "|" & Hex(md5Hash) & "|one.exe|" & New FileInfo(first).Length & "|" & first & "|"))
        Dim rules = SubKeysOf(Registry.LocalMachine, HashesPath)
        Assert.That(rules.Length, [Is].EqualTo(2))
        ' Each rule keeps the raw SHA-256 bytes as ItemData in its sha256 subkey.
        Dim ruleData = rules.Select(Function(r) Registry.LocalMachine.OpenSubKey(HashesPath & "\" & r & "\sha256").GetValue("ItemData")).ToList()
        Assert.That(ruleData, Has.Some.EqualTo(SHA256.Create().ComputeHash(IO.File.ReadAllBytes(first))))
        Assert.That(rules.Select(Function(r) Registry.LocalMachine.OpenSubKey(HashesPath & "\" & r).GetValue("FriendlyName")), [Is].EquivalentTo({"one.exe", "two.exe"}))

        screen = Reopen(Of frmLockByHash)(Function(m) m.biLockerByHash)
        Assert.That(screen.atHashList.Nodes.Count, [Is].EqualTo(2))
        Assert.That(Rows(screen), Has.Member("one.exe " & sha))
    End Sub

    <Test>
    Public Sub TheProgramsOwnExeAndAShortcutToItAreRefusedWithAMessage()
        Dim screen = Open(Of frmLockByHash)(Main.biLockerByHash)
        Dim ownExe = NewFile(Path.GetFileName(Application.ExecutablePath))
        ' A copy carrying the program's file name, plus a shortcut to it; each is refused with a
        ' message, so one OK is queued for each.
        Dialogs.Answer("Open", $"""{ownExe}"" ""{NewShortcut("own.lnk", ownExe)}""")
        Dialogs.Answer("OK")
        Dialogs.Answer("OK")
        screen.btnXAdd.PerformClick()

        Assert.That(screen.atHashList.Nodes, [Is].Empty)
        ' With nothing accepted, the list key is never created.
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath), [Is].Null)
    End Sub

    <Test>
    Public Sub ATypedHashLosesItsPrefixAndHyphensAndAnInvalidOneIsRefused()
        ' Sixty a's plus 0b1c make the 64 hex digits of a SHA-256 value.
        Dim sha = New String("a"c, 60) & "0b1c"
        Dim screen = Open(Of frmLockByHash)(Main.biLockerByHash)

        Dialogs.Answer("OK", "SHA256:" & sha.Substring(0, 32) & "-" & sha.Substring(32))
        screen.btnXAddHash.PerformClick()
        ' Sixty-four g's are not hex; the first OK submits the input and the second dismisses the
        ' refusal.
        Dialogs.Answer("OK", New String("g"c, 64))
        Dialogs.Answer("OK")
        screen.btnXAddHash.PerformClick()

        Assert.That(Rows(screen), [Is].EqualTo({"- " & sha.ToUpperInvariant()}))
        ' A typed hash has no MD5, - as its name, size 0 and no path, and its last field equals
        ' the only rule's subkey name.
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath), [Is].EqualTo({sha.ToUpperInvariant() & "||-|0||" &
            SubKeysOf(Registry.LocalMachine, HashesPath).Single()}).IgnoreCase)
        screen.atHashList.Nodes(0).Selected = True
        ' A typed hash has no path, so there is nothing to show in the details box.
        Assert.That(screen.tbDetails.Text, [Is].Empty)
    End Sub

    <Test>
    Public Sub EachSaveReplacesTheRulesOfTheLastAndRemovingTheLastEntryRestores()
        Dim one = NewFile("one.exe"), two = NewFile("two.exe")
        Dim screen = Open(Of frmLockByHash)(Main.biLockerByHash)
        ' No answers are queued, so none of these drops may open a dialog: notes.txt, the folder
        ' and the shortcut to the own exe copy are skipped without one.
        Drop(screen.atHashList, one, NewFile("notes.txt"), Folder, NewShortcut("own.lnk", NewFile(Path.GetFileName(Application.ExecutablePath))))
        ' two.lnk adds two.exe through its target, and one.exe is not added a second time.
        Drop(screen.atHashList, NewShortcut("two.lnk", two), one)
        Assert.That(Rows(screen).Select(Function(r) r.Split(" "c)(0)), [Is].EqualTo({"one.exe", "two.exe"}))
        ' Two rules after two saves means the second save replaced the first save's rule rather
        ' than adding to it.
        Assert.That(SubKeysOf(Registry.LocalMachine, HashesPath).Length, [Is].EqualTo(2))

        screen.atHashList.Nodes(1).Selected = True
        ' The details box shows the full path of the file behind the selected entry.
        Assert.That(screen.tbDetails.Text, [Is].EqualTo(two))
        screen.atHashList.Nodes(0).Checked = True
        Dialogs.Answer("Yes")
        screen.btnXRemove.PerformClick()
        Assert.That(SubKeysOf(Registry.LocalMachine, HashesPath).Length, [Is].EqualTo(1))
        ' The one remaining list value is two.exe's.
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath).Single(), Does.Contain("|two.exe|"))

        screen.btnxSelectAll.PerformClick()
        Dialogs.Answer("Yes")
        screen.btnXRemove.PerformClick()
        Assert.That(SubKeysOf(Registry.LocalMachine, HashesPath), [Is].Empty)
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath), [Is].Null)
    End Sub
End Class
