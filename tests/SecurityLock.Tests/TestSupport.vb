Imports System.Reflection
Imports Microsoft.Win32
Imports SecurityLock

''' <summary>
''' Opens the main window as the program does, and cleans the registry keys the tests write.
''' </summary>
Public MustInherit Class ScreenTest
    Protected Main As frmMain
    Protected Folder As String

    <SetUp>
    Public Sub OpenMain()
        ClearRegistry()
        Folder = Path.Combine(Path.GetTempPath(), "SecurityLockTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        ' Mono's file dialog opens on the Desktop when the folder it showed last (an earlier test's) is gone.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Main = New frmMain()
        Main.Show()
    End Sub

    <TearDown>
    Public Sub CloseMain()
        CloseWindow()
        Dim unanswered As Integer = Dialogs.Unanswered
        Dialogs.Reset()
        ClearRegistry()
        Directory.Delete(Folder, True)
        Assert.That(unanswered, [Is].Zero, "a dialog that was to be answered did not show")
    End Sub

    ''' <summary>
    ''' Closes the main window with its screens, as the user does before starting the program again.
    ''' </summary>
    Protected Sub CloseWindow()
        Main.Close()
        Main.Dispose()
        ' Screens register with the shared drop manager when they load; closed ones are let go here.
        GetType(WMPCL.ElevatedDragDropManager).GetField("ElevatedDragDropEvent", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(WMPCL.ElevatedDragDropManager.Instance, Nothing)
    End Sub

    Protected Function Reopen(Of T As Form)(entry As Func(Of frmMain, ToolStripButton)) As T
        CloseWindow()
        Main = New frmMain()
        Main.Show()
        Return Open(Of T)(entry(Main))
    End Function

    Protected Function Open(Of T As Form)(entry As ToolStripButton) As T
        entry.PerformClick()
        Application.DoEvents()
        Return Main.MdiChildren.OfType(Of T)().Single()
    End Function

    Protected Function NewFile(name As String, Optional content As String = "MZ") As String
        Dim file As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, content & " " & name)
        Return file
    End Function

    ''' <summary>
    ''' A shortcut in the Shell Link format whose link information names target as its local path.
    ''' </summary>
    Protected Function NewShortcut(name As String, target As String) As String
        Dim file As String = Path.Combine(Folder, name)
        Dim targetBytes As Byte() = Text.Encoding.Default.GetBytes(target & vbNullChar)
        Dim infoSize As Integer = &H1C + targetBytes.Length + 1
        Using writer As New BinaryWriter(IO.File.Create(file))
            writer.Write(&H4C)
            writer.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            writer.Write(&H2)
            writer.Write(New Byte(&H4C - 25) {})
            For Each field As Integer In {infoSize, &H1C, 1, 0, &H1C, 0, infoSize - 1}
                writer.Write(field)
            Next
            writer.Write(targetBytes)
            writer.Write(CByte(0))
            writer.Write(0)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Drops the files on the control as the user does with the mouse.
    ''' </summary>
    Protected Shared Sub Drop(target As Control, ParamArray files As String())
        Dim data As New DataObject(DataFormats.FileDrop, files)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(target, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    Protected Shared Function Toasts(screen As Form) As List(Of String)
        Return screen.Controls.OfType(Of Label)().Select(Function(l) l.Text).ToList()
    End Function

    Protected Shared Sub ClearRegistry()
        Registry.CurrentUser.DeleteSubKeyTree(Module_Main.configKeyName, False)
        Using explorer As RegistryKey = Registry.CurrentUser.OpenSubKey(WMPCL.RegistryPath.RegPolicies_Explorer, True)
            explorer?.DeleteValue(WMPCL.RegistryPath.RGV_Explorer_Rk, False)
            explorer?.DeleteSubKeyTree(WMPCL.RegistryPath.RGV_Explorer_Rk, False)
            explorer?.DeleteValue("DisallowRun", False)
            explorer?.DeleteSubKeyTree("DisallowRun", False)
        End Using
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Policies\Microsoft\Windows\Safer", False)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Policies\Microsoft\SystemCertificates\Disallowed", False)
    End Sub

    Protected Shared Function ValuesOf(root As RegistryKey, keyPath As String) As List(Of String)
        Using key As RegistryKey = root.OpenSubKey(keyPath)
            If key Is Nothing Then Return Nothing
            Return key.GetValueNames().Select(Function(name) key.GetValue(name).ToString()).ToList()
        End Using
    End Function

    Protected Shared Function SubKeysOf(root As RegistryKey, keyPath As String) As String()
        Using key As RegistryKey = root.OpenSubKey(keyPath)
            Return If(key Is Nothing, New String() {}, key.GetSubKeyNames())
        End Using
    End Function
End Class

''' <summary>
''' Answers the program's modal dialogs as the user does: text typed into the dialog's box, then a
''' button pressed. Answers are taken in turn by the dialogs as they open.
''' </summary>
Friend Module Dialogs
    Private ReadOnly answers As New Queue(Of Tuple(Of String, String))
    Private WithEvents Ticker As New Timer With {.Interval = 100}
    Private lastDialog As Form

    Friend Sub Answer(button As String, Optional typed As String = Nothing)
        answers.Enqueue(Tuple.Create(button, typed))
        Ticker.Start()
    End Sub

    Friend ReadOnly Property Unanswered As Integer
        Get
            Return answers.Count
        End Get
    End Property

    Friend Sub Reset()
        answers.Clear()
        Ticker.Stop()
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing OrElse dialog Is lastDialog OrElse answers.Count = 0 Then Return
        lastDialog = dialog
        Dim answer = answers.Dequeue()
        Dim controls As List(Of Control) = AllControls(dialog)
        If answer.Item2 IsNot Nothing Then
            controls.First(Function(c) TypeOf c Is TextBox OrElse
                               (TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = answer.Item2
        End If
        controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer.Item1).PerformClick()
    End Sub

    Private Function AllControls(parent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In parent.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function
End Module
