' Shared by the NP client (pelnodexCardAuth) and the VAN stand-in (stubs/VanServer, which links this file):
' settings from suclient.ini in the program folder, fixed-width fields counted in code-page-949 bytes, and the
' wire: 4 ASCII digits = byte length of the payload, then the payload in code page 949.
Imports System.IO
Imports System.Text

Friend Module VanWire
    Friend ReadOnly Cp949 As Encoding = Encoding.GetEncoding(949)

    Friend Function IniValue(section As String, key As String) As String
        Dim inSection = False
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "suclient.ini"))
            Dim t = line.Trim()
            If t.StartsWith("[") Then
                inSection = String.Equals(t.Trim("["c, "]"c), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso Not t.StartsWith(";") AndAlso t.Contains("=") AndAlso
                   String.Equals(t.Split("="c)(0).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return t.Substring(t.IndexOf("="c) + 1).Trim()
            End If
        Next
        Return ""
    End Function

    ' v padded with spaces or cut to n bytes
    Friend Function Field(v As String, n As Integer) As String
        Dim b = Cp949.GetBytes(If(v, ""))
        Dim k = Math.Min(b.Length, n)
        Return Cp949.GetString(b, 0, k) & Space(n - k)
    End Function

    Friend Function ReadFrame(s As Stream) As Byte()
        Return ReadBytes(s, CInt(Encoding.ASCII.GetString(ReadBytes(s, 4))))
    End Function

    Private Function ReadBytes(s As Stream, n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k = 0 Then Throw New IOException("connection closed")
            got += k
        End While
        Return b
    End Function

    Friend Sub WriteFrame(s As Stream, payload As String)
        Dim b = Cp949.GetBytes(payload)
        s.Write(Encoding.ASCII.GetBytes(b.Length.ToString("0000")), 0, 4)
        s.Write(b, 0, b.Length)
    End Sub
End Module
