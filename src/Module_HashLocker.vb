' Keeps a per-user list of files blocked by hash and copies each entry into the machine-wide
' Software Restriction Policy hash rules. Entries reach a tree control through AddHashListItem or
' GetHashBlockList, and each node's Tag holds a HashEntry. SaveHashBlockList first deletes the
' machine rule keys named in the previous list, then recreates the list and writes one rule and
' one pipe-delimited value per entry. The sixth stored field is what links the per-user list to
' the machine rules. RestoreHashBlockList runs the same removal and then drops the list.
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32

Module Module_HashLocker

    ''' <summary>
    ''' The per-user list lives under Module_Main.configKeyName with this subkey name appended.
    ''' </summary>
    Private Const HashBlockSubKey As String = "DisallowRunByHash"

    ' ==================== SRP Registry Paths ====================
    Private Const SrpBasePath As String = "SOFTWARE\Policies\Microsoft\Windows\Safer\CodeIdentifiers"
    ''' <summary>
    ''' Rules are written under level "0" of CodeIdentifiers, and each rule gets its own subkey
    ''' below Hashes.
    ''' </summary>
    Private Const SrpHashesPath As String = SrpBasePath & "\0\Hashes"
    Private Const HashAlgMD5 As Integer = &H8003    ' MD5
    Private Const HashAlgSHA256 As Integer = &H800C  ' SHA-256

    ' ==================== Classes ====================

    ''' <summary>
    ''' Holds a single hash block entry with its SHA-256 and MD5 hashes.
    ''' </summary>
    Public Class HashEntry
        Public ReadOnly Property SHA256 As String
        Public ReadOnly Property MD5 As String
        Public ReadOnly Property FileName As String
        Public ReadOnly Property FileSize As Long
        Public ReadOnly Property FullPath As String

        ''' <summary>
        ''' A null md5 or fullPath becomes an empty string, while sha256 and fileName are kept as
        ''' given, so FileName can be Nothing.
        ''' </summary>
        Public Sub New(sha256 As String, md5 As String, fileName As String, Optional fileSize As Long = 0, Optional fullPath As String = "")
            Me.SHA256 = sha256
            Me.MD5 = If(md5 Is Nothing, "", md5)
            Me.FileName = fileName
            Me.FileSize = fileSize
            Me.FullPath = If(fullPath, "")
        End Sub
    End Class

    ''' <summary>
    ''' Key handle shared by GetHashBlockList and SaveHashBlockList; each method assigns it before
    ''' using it.
    ''' </summary>
    Dim rk As RegistryKey
    ''' <summary>
    ''' Returns the 32-character upper-case hex MD5 of the file contents. It returns Nothing for a
    ''' blank path, a missing file or any read or hash failure. FileShare.Read lets the file be
    ''' hashed while other processes are reading it.
    ''' </summary>
    Public Function ComputeFileMD5(ByVal filePath As String) As String
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Return Nothing
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using hasher As MD5 = MD5.Create()
                    Dim hash As Byte() = hasher.ComputeHash(fs)
                    ' BitConverter yields "AB-01" style text, so the hyphens are removed; for
                    ' example, bytes 0xAB and 0x01 become "AB01".
                    Return BitConverter.ToString(hash).Replace("-", "").ToUpperInvariant()
                End Using
            End Using
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as ComputeFileMD5 but yields 64 hex characters; Nothing means the
    ''' file could not be hashed.
    ''' </summary>
    Public Function ComputeFileSHA256(ByVal filePath As String) As String
        If String.IsNullOrWhiteSpace(filePath) OrElse Not File.Exists(filePath) Then Return Nothing
        Try
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using sha As SHA256 = SHA256.Create()
                    Dim hash As Byte() = sha.ComputeHash(fs)
                    Return BitConverter.ToString(hash).Replace("-", "").ToUpperInvariant()
                End Using
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 both for a missing file and on error, so a size of 0 does not tell an empty file
    ''' from a failure.
    ''' </summary>
    Public Function GetFileSize(ByVal filePath As String) As Long
        Try
            If File.Exists(filePath) Then Return New FileInfo(filePath).Length
        Catch
        End Try
        Return 0L
    End Function
    ''' <summary>
    ''' Checks only the shape of the text: after trimming, exactly 64 characters of 0-9, a-f or A-F.
    ''' Letter case is not checked.
    ''' </summary>
    Public Function IsValidSHA256(ByVal hash As String) As Boolean
        If String.IsNullOrWhiteSpace(hash) Then Return False
        hash = hash.Trim()
        If hash.Length <> 64 Then Return False
        For Each c As Char In hash
            If Not Uri.IsHexDigit(c) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Turns each pair of characters into one byte; for example, "0AFF" gives {10, 255}. An odd
    ''' trailing character is dropped by the integer division, and a non-hex pair throws.
    ''' </summary>
    Private Function HexStringToBytes(ByVal hex As String) As Byte()
        Dim bytes(hex.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        Return bytes
    End Function
    ''' <summary>
    ''' Paths that are not shortcuts come back unchanged. A .lnk file is resolved through WMPCL to
    ''' its target, with environment variables expanded. Any failure or empty target returns "", not
    ''' the shortcut path.
    ''' </summary>
    Public Function ResolveToExePath(ByVal filePath As String) As String
        If String.IsNullOrWhiteSpace(filePath) Then Return ""
        If Not filePath.Trim().EndsWith(".lnk", StringComparison.OrdinalIgnoreCase) Then Return filePath

        Try
            Dim props As WMPCL.ShortcutProperties = WMPCL.Shortcut.GetAllProperties(filePath)
            If props Is Nothing OrElse String.IsNullOrWhiteSpace(props.Path) Then Return ""
            Return Environment.ExpandEnvironmentVariables(props.Path.Trim())
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the tree from the stored values and clears it first, so a missing key leaves the
    ''' tree empty. Each value is "sha|md5|name|size|path|ruleKey". Missing trailing fields take
    ''' defaults, a size that cannot be parsed stays 0, and values with no SHA are skipped. Errors
    ''' are swallowed, keeping any nodes already added.
    ''' </summary>
    Public Sub GetHashBlockList(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Try
            AdvTreeName.Nodes.Clear()
            Dim DisallowRunByHashKeyName As String = Module_Main.configKeyName & "\" & HashBlockSubKey
            rk = Registry.CurrentUser.OpenSubKey(DisallowRunByHashKeyName, False)
            If rk Is Nothing Then Exit Sub

            For Each key As String In rk.GetValueNames()
                Dim data As String = TryCast(rk.GetValue(key), String)
                If String.IsNullOrEmpty(data) Then Continue For

                Dim parts As String() = data.Split("|"c)
                Dim shaValue As String = If(parts.Length > 0, parts(0).Trim(), "")
                Dim md5Value As String = If(parts.Length > 1, parts(1).Trim(), "")
                ' Without a name field, both the node text and FileName are Nothing.
                Dim fileName As String = If(parts.Length > 2, parts(2).Trim(), vbNullString)
                Dim fileSize As Long = 0
                If parts.Length > 3 Then Long.TryParse(parts(3).Trim(), fileSize)
                Dim fullPath As String = If(parts.Length > 4, parts(4).Trim(), "")

                If String.IsNullOrEmpty(shaValue) Then Continue For

                Dim NewNode As New DevComponents.AdvTree.Node(fileName)
                NewNode.Cells.Add(New DevComponents.AdvTree.Cell(shaValue))
                NewNode.Tag = New HashEntry(shaValue, md5Value, fileName, fileSize, fullPath)
                NewNode.CheckBoxVisible = True
                Call WMPCL.FormSetting.SetAdvTreeNodeHeightFromContext(NewNode)
                AdvTreeName.Nodes.Add(NewNode)
            Next
            rk.Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Adds a node unless one with the same SHA-256 already exists. The input is trimmed and
    ''' upper-cased, and the comparison ignores case. Blank file names are stored as Nothing.
    ''' </summary>
    Public Sub AddHashListItem(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree, ByVal sha256 As String, ByVal md5Hash As String, ByVal fileName As String, ByVal fileSize As Long, ByVal fullPath As String)
        If String.IsNullOrWhiteSpace(sha256) Then Exit Sub
        sha256 = sha256.Trim().ToUpperInvariant()

        For Each n As DevComponents.AdvTree.Node In AdvTreeName.Nodes
            Dim entry As HashEntry = TryCast(n.Tag, HashEntry)
            If entry IsNot Nothing AndAlso String.Equals(entry.SHA256, sha256, StringComparison.OrdinalIgnoreCase) Then
                Exit Sub
            End If
        Next

        Dim NewNode As New DevComponents.AdvTree.Node(If(String.IsNullOrWhiteSpace(fileName), vbNullString, fileName))
        NewNode.Cells.Add(New DevComponents.AdvTree.Cell(sha256))
        NewNode.Tag = New HashEntry(sha256, If(md5Hash, ""), If(String.IsNullOrWhiteSpace(fileName), vbNullString, fileName), fileSize, If(fullPath, ""))
        NewNode.CheckBoxVisible = True
        Call WMPCL.FormSetting.SetAdvTreeNodeHeightFromContext(NewNode)
        AdvTreeName.Nodes.Add(NewNode)
    End Sub

    ''' <summary>
    ''' Rewrites everything from the tree. The order matters: the old list is the only record of the
    ''' rule subkey names, so its rules must be removed before the list is deleted. Values are
    ''' numbered from 1 in tree order. Returns False only when an exception escapes; if the list key
    ''' cannot be created, it still returns True.
    ''' </summary>
    Public Function SaveHashBlockList(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree) As Boolean
        Try
            Dim DisallowRunByHashKeyName As String = Module_Main.configKeyName & "\" & HashBlockSubKey

            RemoveOurHashesFromSRP(DisallowRunByHashKeyName)

            WMPCL.OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, DisallowRunByHashKeyName)
            Application.DoEvents()

            rk = Registry.CurrentUser.CreateSubKey(DisallowRunByHashKeyName)
            If rk Is Nothing Then Return True

            ' Runs after the list key exists and before any rule is written.
            EnsureSRPEnabled()

            Dim index As Integer = 1
            For Each n As DevComponents.AdvTree.Node In AdvTreeName.Nodes
                Dim entry As HashEntry = TryCast(n.Tag, HashEntry)
                If entry Is Nothing OrElse String.IsNullOrEmpty(entry.SHA256) Then Continue For

                ' Each entry gets a fresh GUID-based name on every save. The name is stored as the
                ' sixth field so a later removal can find this rule.
                Dim sysmonSubKey As String = "sysmon" & Guid.NewGuid().ToString().ToUpperInvariant() & "e"

                AddHashToSRP(entry.MD5, entry.SHA256, entry.FileSize, entry.FileName, sysmonSubKey)

                ' The field order must match the parser in GetHashBlockList and the index-5 read
                ' in RemoveOurHashesFromSRP. Names and paths are joined with "|" unescaped.
                Dim data As String = entry.SHA256 & "|" & entry.MD5 & "|" & entry.FileName & "|" & entry.FileSize.ToString() & "|" & entry.FullPath & "|" & sysmonSubKey

                rk.SetValue(index.ToString(), data)
                index += 1
            Next
            rk.Close()
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the three Safer settings only when they are absent, leaving existing values alone,
    ''' then makes sure the level "0" key exists. It needs write access to HKLM, and errors are
    ''' ignored.
    ''' </summary>
    Private Sub EnsureSRPEnabled()
        Try
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Policies\Microsoft\Windows\Safer")
                If rk Is Nothing Then Return
                If rk.GetValue("CodeIdentifiersEnabled") Is Nothing Then
                    rk.SetValue("CodeIdentifiersEnabled", 262144, RegistryValueKind.DWord)
                End If
                If rk.GetValue("CheckDlls") Is Nothing Then
                    rk.SetValue("CheckDlls", 1, RegistryValueKind.DWord)
                End If
                If rk.GetValue("CheckExes") Is Nothing Then
                    rk.SetValue("CheckExes", 0, RegistryValueKind.DWord)
                End If
            End Using
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(SrpBasePath & "\0")?.Close()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' The rule key holds the MD5 bytes in ItemData together with the MD5 algorithm id, the file
    ''' size, the name and a UTC FILETIME stamp. A 64-character SHA-256 adds a "sha256" child with
    ''' ItemData and HashAlg. Any exception, including a non-hex hash, silently stops the remaining
    ''' writes.
    ''' </summary>
    Private Sub AddHashToSRP(ByVal md5Hash As String, ByVal sha256Hash As String, ByVal fileSize As Long, ByVal friendlyName As String, ByVal guidKey As String)
        Try
            Dim hashPath As String = SrpHashesPath & "\" & guidKey
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(hashPath)
                If rk Is Nothing Then Return
                If Not String.IsNullOrEmpty(md5Hash) AndAlso md5Hash.Length = 32 Then
                    rk.SetValue("ItemData", HexStringToBytes(md5Hash), RegistryValueKind.Binary)
                Else
                    'MD5 unavailable: write empty data
                    rk.SetValue("ItemData", New Byte(15) {}, RegistryValueKind.Binary)
                End If
                rk.SetValue("HashAlg", HashAlgMD5, RegistryValueKind.DWord)
                rk.SetValue("ItemSize", fileSize, RegistryValueKind.QWord)
                rk.SetValue("FriendlyName", If(String.IsNullOrWhiteSpace(friendlyName), "", friendlyName), RegistryValueKind.String)
                rk.SetValue("SaferFlags", 0, RegistryValueKind.DWord)
                rk.SetValue("Description", "", RegistryValueKind.String)
                rk.SetValue("LastModified", DateTime.UtcNow.ToFileTimeUtc(), RegistryValueKind.QWord)
            End Using

            If Not String.IsNullOrEmpty(sha256Hash) Then
                If sha256Hash.Length = 64 Then
                    Dim sha256Path As String = hashPath & "\sha256"
                    Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(sha256Path)
                        If rk Is Nothing Then Return
                        rk.SetValue("ItemData", HexStringToBytes(sha256Hash), RegistryValueKind.Binary)
                        rk.SetValue("HashAlg", HashAlgSHA256, RegistryValueKind.DWord)
                    End Using
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Reads the per-user list at keyPath and deletes each HKLM rule subkey named in the sixth
    ''' field, together with its children. Entries without that field are skipped. Each delete runs
    ''' in its own Try, so one failure does not stop the rest, and passing False means an already
    ''' missing key does not throw.
    ''' </summary>
    Private Sub RemoveOurHashesFromSRP(ByVal keyPath As String)
        Try
            Using rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, False)
                If rk Is Nothing Then Return
                For Each valName As String In rk.GetValueNames()
                    Dim data As String = TryCast(rk.GetValue(valName), String)
                    If String.IsNullOrEmpty(data) Then Continue For
                    Dim parts As String() = data.Split("|"c)
                    Dim sysmonSubKey As String = If(parts.Length > 5, parts(5).Trim(), "")
                    If String.IsNullOrEmpty(sysmonSubKey) Then Continue For
                    Try
                        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(SrpHashesPath & "\" & sysmonSubKey, False)
                    Catch
                    End Try
                Next
            End Using
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Undoes a save by removing the rules named in the per-user list and then the list itself. The
    ''' tree contents are not touched.
    ''' </summary>
    Public Function RestoreHashBlockList() As Boolean
        Try
            Dim DisallowRunByHashKeyName As String = Module_Main.configKeyName & "\" & HashBlockSubKey
            RemoveOurHashesFromSRP(DisallowRunByHashKeyName)
            WMPCL.OperateRegistry.REG_DeleteSubKey(Registry.CurrentUser, DisallowRunByHashKeyName)
            Return True
        Catch
            Return False
        End Try
    End Function
End Module
