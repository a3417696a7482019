' Stand-in for the shortcut reader of WMPCL, the maker's shared library, which cannot be had here.
' It reads a .lnk file itself, in the Shell Link binary format.
Imports System.IO
Imports System.Text

Namespace WMPCL

    Public Class ShortcutProperties
        ''' <summary>
        ''' The target's path; it may hold variables such as %ProgramFiles%.
        ''' </summary>
        Public Property Path As String
    End Class

    Public Class Shortcut
        ''' <summary>
        ''' The shortcut's target, from its link information or else its environment variable block;
        ''' Nothing when the file is no shortcut or names no target.
        ''' </summary>
        Public Shared Function GetAllProperties(lnkPath As String) As ShortcutProperties
            Dim data As Byte() = File.ReadAllBytes(lnkPath)
            If data.Length < &H4C OrElse BitConverter.ToInt32(data, 0) <> &H4C Then Return Nothing
            Dim flags As Integer = BitConverter.ToInt32(data, &H14)
            Dim pos As Integer = &H4C
            ' The target's ID list, skipped.
            If (flags And &H1) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos)
            Dim target As String = Nothing
            If (flags And &H2) <> 0 Then
                target = LocalPath(data, pos)
                pos += BitConverter.ToInt32(data, pos)
            End If
            ' Name, relative path, working folder, arguments and icon location, each counted in characters.
            For Each present As Integer In {&H4, &H8, &H10, &H20, &H40}
                If (flags And present) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos) * If((flags And &H80) <> 0, 2, 1)
            Next
            ' Extra data blocks; the environment variable block holds the target in Unicode after 268 bytes.
            While String.IsNullOrEmpty(target) AndAlso pos + 8 <= data.Length
                Dim size As Integer = BitConverter.ToInt32(data, pos)
                If size < 8 Then Exit While
                If BitConverter.ToUInt32(data, pos + 4) = &HA0000001UI Then target = ZeroTerminated(data, pos + 268, True)
                pos += size
            End While
            If String.IsNullOrEmpty(target) Then Return Nothing
            Return New ShortcutProperties With {.Path = target}
        End Function

        ''' <summary>
        ''' The local base path and common path suffix of the link information at info, in Unicode when
        ''' its header is long enough to hold those offsets.
        ''' </summary>
        Private Shared Function LocalPath(data As Byte(), info As Integer) As String
            If (BitConverter.ToInt32(data, info + 8) And &H1) = 0 Then Return Nothing
            If BitConverter.ToInt32(data, info + 4) >= &H24 Then
                Return ZeroTerminated(data, info + BitConverter.ToInt32(data, info + 28), True) &
                       ZeroTerminated(data, info + BitConverter.ToInt32(data, info + 32), True)
            End If
            Return ZeroTerminated(data, info + BitConverter.ToInt32(data, info + 16), False) &
                   ZeroTerminated(data, info + BitConverter.ToInt32(data, info + 24), False)
        End Function

        Private Shared Function ZeroTerminated(data As Byte(), start As Integer, unicode As Boolean) As String
            Dim width As Integer = If(unicode, 2, 1)
            Dim finish As Integer = start
            While finish + width <= data.Length AndAlso (data(finish) <> 0 OrElse (unicode AndAlso data(finish + 1) <> 0))
                finish += width
            End While
            Return If(unicode, Encoding.Unicode, Encoding.Default).GetString(data, start, finish - start)
        End Function
    End Class

End Namespace
