Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.Win32
Imports SecurityLock

Public Class LockBySignatureTests
    Inherits ScreenTest

    ''' <summary>
    ''' Per-machine disallowed certificates, one subkey named by thumbprint each.
    ''' </summary>
    Private Const CertificatesPath As String = "SOFTWARE\Policies\Microsoft\SystemCertificates\Disallowed\Certificates"
    Private Const ListPath As String = Module_Main.configKeyName & "\DisallowRunBySignature"

    Private Shared Sub Run(program As String, arguments As String)
        ' Standard error is read to the end before waiting; a non-zero exit fails the test, naming
        ' the command line.
        Using process As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            process.StandardError.ReadToEnd()
            process.WaitForExit()
            Assert.That(process.ExitCode, [Is].Zero, program & " " & arguments)
        End Using
    End Sub

    ''' <summary>
    ''' A new self-signed certificate (DER) with its key (PEM), for the subject CN=name.
    ''' </summary>
    Private Function NewCertificate(name As String) As String
        Dim cert As String = Path.Combine(Folder, name & ".cer")
        ' -nodes leaves the key unencrypted in cert.key beside the certificate, which SignedExe
        ' relies on to sign with it.
        Run("openssl", $"req -x509 -newkey rsa:2048 -nodes -days 2 -subj ""/CN={name}"" -keyout ""{cert}.key"" -outform DER -out ""{cert}""")
        Return cert
    End Function

    ''' <summary>
    ''' A copy of the program's exe signed by a new certificate for each signer, the later ones nested.
    ''' </summary>
    Private Function SignedExe(name As String, ParamArray signers As String()) As String
        Dim exe As String = Path.Combine(Folder, name)
        ' The program's own binary is copied so that the signing tool gets a real executable to
        ' sign.
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SecurityLock.exe"), exe)
        For i As Integer = 0 To signers.Length - 1
            Dim cert As String = NewCertificate(signers(i))
            ' The DER certificate is converted to PEM for osslsigncode.
            Run("openssl", $"x509 -inform DER -in ""{cert}"" -out ""{cert}.pem""")
            ' The first signer makes the primary signature, and each later one is added as a
            ' nested signature.
            Run("osslsigncode", $"sign -certs ""{cert}.pem"" -key ""{cert}.key"" {If(i > 0, "-nest", "")} -in ""{exe}"" -out ""{exe}.signed""")
            IO.File.Delete(exe)
            ' The signed output replaces the input, so the next signer works on the already signed
            ' file.
            IO.File.Move(exe & ".signed", exe)
        Next
        Return exe
    End Function

    Private Shared Function Publishers(screen As frmLockBySignature) As List(Of String)
        Return screen.atSignatureList.Nodes.Select(Function(n) n.Text).ToList()
    End Function

    <Test>
    Public Sub EverySignerOfAnAddedProgramIsSavedInTheMachinePolicyAndShownAgain()
        ' The certificate files land in Folder as <name>.cer, which is how the first publisher's
        ' certificate is loaded below.
        Dim exe = SignedExe("signed.exe", "First Publisher", "Second Publisher")
        Dim first As New X509Certificate2(Path.Combine(Folder, "First Publisher.cer"))
        Dim screen = Open(Of frmLockBySignature)(Main.biLockerBySignature)

        Dialogs.Answer("Open", exe)
        screen.btnXAddSignature.PerformClick()

        ' The primary signer is listed before the nested one, each under its subject.
        Assert.That(Publishers(screen), [Is].EqualTo({"CN=First Publisher", "CN=Second Publisher"}))
        Assert.That(screen.atSignatureList.Nodes(0).Cells(1).Text, [Is].EqualTo(first.Thumbprint))
        ' Adding both signers shows only one toast.
        Assert.That(Toasts(screen), [Is].EqualTo({"The signature was added to the list."}))
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath).Count, [Is].EqualTo(2))
        ' The policy subkeys are the thumbprints shown in the second column, compared without
        ' regard to case.
        Assert.That(SubKeysOf(Registry.LocalMachine, CertificatesPath), [Is].EquivalentTo(
            screen.atSignatureList.Nodes.Select(Function(n) n.Cells(1).Text)).IgnoreCase)
        Dim blob = DirectCast(Registry.LocalMachine.OpenSubKey(CertificatesPath & "\" & first.Thumbprint).GetValue("Blob"), Byte())
        ' The first 12 bytes of Blob are skipped, and the rest must equal the certificate's DER
        ' encoding.
        Assert.That(blob.Skip(12), [Is].EqualTo(first.RawData))

        screen = Reopen(Of frmLockBySignature)(Function(m) m.biLockerBySignature)
        Assert.That(Publishers(screen), [Is].EquivalentTo({"CN=First Publisher", "CN=Second Publisher"}))
        screen.atSignatureList.Nodes(0).Selected = True
        Assert.That(screen.tbSignerDetails.Text, [Is].EqualTo(screen.atSignatureList.Nodes(0).Text))
    End Sub

    <Test>
    Public Sub AnUnsignedProgramAndAnInvalidCertificateAreRefusedAndCertificateAndBundleFilesAreAdded()
        Dim bundled = NewCertificate("Bundled Publisher"), bundle = Path.Combine(Folder, "bundle.p7b")
        Run("openssl", $"x509 -inform DER -in ""{bundled}"" -out ""{bundled}.pem""")
        ' A PKCS#7 bundle holding only the bundled certificate, with no revocation lists.
        Run("openssl", $"crl2pkcs7 -nocrl -certfile ""{bundled}.pem"" -outform DER -out ""{bundle}""")
        Dim screen = Open(Of frmLockBySignature)(Main.biLockerBySignature)
        ' The unsigned exe and the file that is not a certificate are each refused with a message,
        ' hence the two OKs; the .cer and the .p7b are each added.
        Dialogs.Answer("Open", $"""{NewFile("plain.exe")}"" ""{NewFile("bad.cer", "not a certificate")}"" ""{NewCertificate("Filed Publisher")}"" ""{bundle}""")
        Dialogs.Answer("OK")
        Dialogs.Answer("OK")
        screen.btnXAddSignature.PerformClick()

        Assert.That(Publishers(screen), [Is].EqualTo({"CN=Filed Publisher", "CN=Bundled Publisher"}))
        Assert.That(SubKeysOf(Registry.LocalMachine, CertificatesPath).Length, [Is].EqualTo(2))
    End Sub

    <Test>
    Public Sub ADroppedShortcutAddsItsTargetsSignerAndTheProgramsOwnPublisherIsSkipped()
        Dim screen = Open(Of frmLockBySignature)(Main.biLockerBySignature)
        ' The list ends with only Other Publisher: own.exe's signer is the program's own
        ' publisher, plain.exe is unsigned, and self.lnk targets a file carrying the program's
        ' name.
        Drop(screen.atSignatureList, SignedExe("own.exe", "RenveVo Software"), NewFile("plain.exe"),
             NewShortcut("other.lnk", SignedExe("other.exe", "Other Publisher")),
             NewShortcut("self.lnk", SignedExe(Path.GetFileName(Application.ExecutablePath), "Own Copy")))

        Assert.That(Publishers(screen), [Is].EqualTo({"CN=Other Publisher"}))
        ' The saved entry keeps the shortcut's path, not the target's.
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath).Single(), Does.Contain("|" & Path.Combine(Folder, "other.lnk") & "|"))
    End Sub

    <Test>
    Public Sub RemovingEntriesTakesTheirCertificatesOutOfThePolicyAndTheLastRestores()
        Dim screen = Open(Of frmLockBySignature)(Main.biLockerBySignature)
        screen.AddFilesFromPaths({SignedExe("signed.exe", "First Publisher", "Second Publisher")})

        screen.atSignatureList.Nodes(0).Checked = True
        Dialogs.Answer("Yes")
        screen.btnXRemoveSignature.PerformClick()
        ' Node 0 now holds the second signer, whose certificate is the only one left in the
        ' policy.
        Assert.That(SubKeysOf(Registry.LocalMachine, CertificatesPath), [Is].EqualTo({screen.atSignatureList.Nodes(0).Cells(1).Text}).IgnoreCase)

        screen.btnxSelectAll.PerformClick()
        Dialogs.Answer("Yes")
        screen.btnXRemoveSignature.PerformClick()
        Assert.That(SubKeysOf(Registry.LocalMachine, CertificatesPath), [Is].Empty)
        Assert.That(ValuesOf(Registry.CurrentUser, ListPath), [Is].Null)
    End Sub

    <Test>
    Public Sub ExportWritesTheSignersCertificate()
        Dim exe = SignedExe("signed.exe", "First Publisher")
        Dim exported = Path.Combine(Folder, "exported.cer")
        Dim screen = Open(Of frmLockBySignature)(Main.biLockerBySignature)

        ' The Open dialog picks the signed exe, and the Save dialog names the file the certificate
        ' is written to.
        Dialogs.Answer("Open", exe)
        Dialogs.Answer("Save", exported)
        screen.btnxExportCertificate.PerformClick()

        ' The export equals the DER bytes of the certificate the exe was signed with.
        Assert.That(IO.File.ReadAllBytes(exported), [Is].EqualTo(New X509Certificate2(Path.Combine(Folder, "First Publisher.cer")).RawData))
    End Sub
End Class
