Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports Microsoft.Win32

Module Module_SignatureLocker

    Private Const SignatureBlockKeyName As String = Module_Main.configKeyName & "\DisallowRunBySignature"

    ' ==================== Machine Policy Paths ====================
    Private Const SaferCodeIdentifiersPath As String = "SOFTWARE\Policies\Microsoft\Windows\Safer\CodeIdentifiers"
    ''' <summary>
    ''' The machine policy's Disallowed certificates: one subkey per thumbprint, whose "Blob" value holds
    ''' the certificate. Programs signed with them are not trusted.
    ''' </summary>
    Private Const DisallowedCertificatesPath As String = "SOFTWARE\Policies\Microsoft\SystemCertificates\Disallowed\Certificates"
    ''' <summary>
    ''' Property id of the encoded certificate inside a Blob.
    ''' </summary>
    Private Const CertPropId As Integer = 32
    ''' <summary>
    ''' A signature nested in another one, as in a file signed twice.
    ''' </summary>
    Private Const NestedSignatureOid As String = "1.3.6.1.4.1.311.2.4.1"

    ' ==================== Classes ====================

    ''' <summary>
    ''' Holds a single signature block entry: the signer's certificate and the file it came from.
    ''' </summary>
    Public Class SignatureEntry
        Public ReadOnly Property Thumbprint As String
        Public ReadOnly Property Subject As String
        Public ReadOnly Property FilePath As String
        Public ReadOnly Property CertData As Byte()

        Public Sub New(thumbprint As String, subject As String, filePath As String, certData As Byte())
            Me.Thumbprint = thumbprint
            Me.Subject = If(subject, "")
            Me.FilePath = If(filePath, "")
            Me.CertData = certData
        End Sub
    End Class

    ''' <summary>
    ''' Shared by the list methods below, which reassign it on each call.
    ''' </summary>
    Dim rk As RegistryKey

    ''' <summary>
    ''' Every signer certificate of a signed program, nested signatures included, as (thumbprint,
    ''' subject, certificate bytes). An unsigned program gives an empty list, a file that cannot be read
    ''' as a program Nothing.
    ''' </summary>
    Public Function GetAllSignerCertsFromSignedFile(ByVal filePath As String) As List(Of Tuple(Of String, String, Byte()))
        Try
            Dim result As New List(Of Tuple(Of String, String, Byte()))
            For Each signature As Byte() In ReadPECertificateTable(File.ReadAllBytes(filePath))
                AddSigners(signature, result)
            Next
            Return result
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The PKCS #7 signatures in the program's certificate table (the fifth data directory, 96 bytes
    ''' into a PE32 optional header or 112 into a PE32+ one). Each WIN_CERTIFICATE entry is its length,
    ''' revision and type (2 for signed data) and then the data, aligned to 8 bytes.
    ''' </summary>
    Private Function ReadPECertificateTable(ByVal data As Byte()) As List(Of Byte())
        Dim signatures As New List(Of Byte())
        Dim pe As Integer = BitConverter.ToInt32(data, &H3C)
        If BitConverter.ToUInt32(data, pe) <> &H4550UI Then Throw New BadImageFormatException()
        Dim optionalHeader As Integer = pe + 24
        Dim directory As Integer = optionalHeader + If(BitConverter.ToUInt16(data, optionalHeader) = &H20B, 112, 96) + 4 * 8
        Dim tableStart As Integer = BitConverter.ToInt32(data, directory)
        Dim tableEnd As Integer = tableStart + BitConverter.ToInt32(data, directory + 4)
        Dim pos As Integer = tableStart
        While pos + 8 <= tableEnd
            Dim length As Integer = BitConverter.ToInt32(data, pos)
            If length <= 8 Then Exit While
            If BitConverter.ToUInt16(data, pos + 6) = 2 Then
                Dim signature(length - 9) As Byte
                Array.Copy(data, pos + 8, signature, 0, length - 8)
                signatures.Add(signature)
            End If
            pos += (length + 7) And Not 7
        End While
        Return signatures
    End Function

    Private Sub AddSigners(ByVal signature As Byte(), ByVal result As List(Of Tuple(Of String, String, Byte())))
        Dim cms As New SignedCms()
        cms.Decode(signature)
        For Each signer As SignerInfo In cms.SignerInfos
            Dim cert = signer.Certificate
            If cert IsNot Nothing AndAlso Not result.Any(Function(c) c.Item1 = cert.Thumbprint) Then
                result.Add(Tuple.Create(cert.Thumbprint, cert.Subject, cert.RawData))
            End If
            For Each attribute As CryptographicAttributeObject In signer.UnsignedAttributes
                If attribute.Oid.Value <> NestedSignatureOid Then Continue For
                For Each nested As AsnEncodedData In attribute.Values
                    AddSigners(nested.RawData, result)
                Next
            Next
        Next
    End Sub

    Public Sub GetSignatureBlockList(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            AdvTreeName.Nodes.Clear()
            rk = Registry.CurrentUser.OpenSubKey(SignatureBlockKeyName, False)
            If rk Is Nothing Then Exit Sub

            For Each key As String In rk.GetValueNames()
                Dim data As String = TryCast(rk.GetValue(key), String)
                If String.IsNullOrEmpty(data) Then Continue For

                ' Stored layout is Thumbprint|FilePath|certificate in Base64|Subject. The subject comes
                ' last, as it may hold "|" itself.
                Dim parts As String() = data.Split(New Char() {"|"c}, 4)
                If parts.Length < 4 Then Continue For
                AddSignatureListItem(AdvTreeName, parts(0), parts(3), parts(1), Convert.FromBase64String(parts(2)))
            Next
            rk.Close()
        Catch
        End Try
    End Sub

    Public Sub AddSignatureListItem(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree, ByVal thumbprint As String, ByVal subject As String, ByVal filePath As String, ByVal certData As Byte())
        If String.IsNullOrWhiteSpace(thumbprint) Then Exit Sub
        thumbprint = thumbprint.Trim().ToUpperInvariant()

        ' A certificate already in the tree is ignored.
        For Each n As DevComponents.AdvTree.Node In AdvTreeName.Nodes
            Dim entry As SignatureEntry = TryCast(n.Tag, SignatureEntry)
            If entry IsNot Nothing AndAlso String.Equals(entry.Thumbprint, thumbprint, StringComparison.OrdinalIgnoreCase) Then
                Exit Sub
            End If
        Next

        Dim NewNode As New DevComponents.AdvTree.Node(subject)
        NewNode.Cells.Add(New DevComponents.AdvTree.Cell(thumbprint))
        NewNode.Tag = New SignatureEntry(thumbprint, subject, filePath, certData)
        NewNode.CheckBoxVisible = True
        Call WMPCL.FormSetting.SetAdvTreeNodeHeightFromContext(NewNode)
        AdvTreeName.Nodes.Add(NewNode)
    End Sub

    ''' <summary>
    ''' Saves the user's list and writes each certificate into the machine policy. isAdmin comes back
    ''' False when the machine part could not be written.
    ''' </summary>
    Public Sub SaveSignatureBlockList(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree, ByRef isAdmin As Boolean)
        Try
            ' Machine entries are removed before the user list, which is their only record.
            RestoreSignatureBlockList()

            rk = Registry.CurrentUser.CreateSubKey(SignatureBlockKeyName)
            isAdmin = True
            Dim index As Integer = 1
            For Each n As DevComponents.AdvTree.Node In AdvTreeName.Nodes
                Dim entry As SignatureEntry = TryCast(n.Tag, SignatureEntry)
                If entry Is Nothing Then Continue For

                isAdmin = AddCertificateToPolicy(entry) AndAlso isAdmin
                rk.SetValue(index.ToString(), entry.Thumbprint & "|" & entry.FilePath & "|" & Convert.ToBase64String(entry.CertData) & "|" & entry.Subject)
                index += 1
            Next
            rk.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writing under LocalMachine needs administrator rights; False when it failed.
    ''' </summary>
    Private Function AddCertificateToPolicy(ByVal entry As SignatureEntry) As Boolean
        Try
            Using safer As RegistryKey = Registry.LocalMachine.CreateSubKey(SaferCodeIdentifiersPath)
                If safer.GetValue("AuthenticodeEnabled") Is Nothing Then
                    safer.SetValue("AuthenticodeEnabled", 1, RegistryValueKind.DWord)
                End If
            End Using
            ' A Blob is a list of properties, each its id, 1, its length and its data; the certificate
            ' itself is the one needed.
            Dim blob As New List(Of Byte)
            blob.AddRange(BitConverter.GetBytes(CertPropId))
            blob.AddRange(BitConverter.GetBytes(1))
            blob.AddRange(BitConverter.GetBytes(entry.CertData.Length))
            blob.AddRange(entry.CertData)
            Using cert As RegistryKey = Registry.LocalMachine.CreateSubKey(DisallowedCertificatesPath & "\" & entry.Thumbprint)
                cert.SetValue("Blob", blob.ToArray(), RegistryValueKind.Binary)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub RemoveOurCertificatesFromPolicy()
        Try
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(SignatureBlockKeyName, False)
                If rk Is Nothing Then Return
                For Each valName As String In rk.GetValueNames()
                    Dim thumbprint As String = TryCast(rk.GetValue(valName), String)?.Split("|"c)(0)
                    If String.IsNullOrEmpty(thumbprint) Then Continue For
                    Try
                        Registry.LocalMachine.DeleteSubKeyTree(DisallowedCertificatesPath & "\" & thumbprint, False)
                    Catch
                    End Try
                Next
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Removes the machine entries and the stored list.
    ''' </summary>
    Public Sub RestoreSignatureBlockList()
        RemoveOurCertificatesFromPolicy()
        WMPCL.OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, SignatureBlockKeyName)
    End Sub
End Module
