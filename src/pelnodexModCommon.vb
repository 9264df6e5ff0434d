' The maker's common module (pelnodexModCommon.modCommon):
' what the host owns (its open connection and settings records), the SQL helpers, the encryption of
' stored identifiers and the fixed-width text helpers of the payment messages. Only what the files use.
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports pelnodexVarSetup.clsVarSetup

Namespace Global.pelnodexModCommon
    Public Module modCommon
        ''' <summary>The host's open connection.</summary>
        Public myCon As MySqlConnection
        ''' <summary>The host's settings record.</summary>
        Public WSREC As SuRec
        ''' <summary>The per-business settings, indexed by the business code ("01" or 1).</summary>
        Public WKSREC(99) As KwaSuRec
        Public BaseListR As BaseListRecord
        Public USERNAME As String = ""
        Public COMNAME As String = ""
        ''' <summary>The program's folder (the ITInT cancel changes into it).</summary>
        Public BasePath As String = Application.StartupPath

        Private ReadOnly Ansi As Encoding = Encoding.GetEncoding(949)
        Private cryptKey As String

        ' ---- SQL ----

        ''' <summary>Opens con if needed and changes to database db ("" = stay in the current one).</summary>
        Private Sub UseDb(ByVal con As MySqlConnection, ByVal db As String)
            If con.State <> ConnectionState.Open Then con.Open()
            If Trim(db & "") <> "" AndAlso con.Database <> Trim(db) Then con.ChangeDatabase(Trim(db))
        End Sub

        Public Function My_SELECT(ByVal con As MySqlConnection, ByVal sql As String, ByVal db As String) As DataTable
            UseDb(con, db)
            Dim dt As New DataTable
            Using da As New MySqlDataAdapter(sql, con)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>Runs sql, with @p0, @p1 ... as values when they are given (Nothing as "").</summary>
        Public Sub My_EXECUTE(ByVal con As MySqlConnection, ByVal sql As String, ByVal db As String, ParamArray values() As Object)
            UseDb(con, db)
            Using cmd As New MySqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(values(i), ""))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>The first column of the first row of sql (with @p0, @p1 ... as values), trimmed; "" when none.</summary>
        Private Function Scalar(ByVal con As MySqlConnection, ByVal db As String, ByVal sql As String, ParamArray values() As Object) As String
            UseDb(con, db)
            Using cmd As New MySqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return Trim(cmd.ExecuteScalar() & "")
            End Using
        End Function

        ''' <summary>Whether table exists in db; with create a missing yearly table (sn2031, snlog2031) is made
        ''' like its template (sn_template, snlog_template). kind names the table group and is not needed here.</summary>
        Public Function TableExist(ByVal con As MySqlConnection, ByVal kind As String, ByVal db As String, ByVal table As String, ByVal create As Boolean) As Boolean
            If Scalar(con, db, "SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name = @p0", table) <> "0" Then Return True
            If Not create Then Return False
            My_EXECUTE(con, "CREATE TABLE IF NOT EXISTS `" & table & "` LIKE `" & Regex.Replace(table, "\d{4}$", "_template") & "`", db)
            Return True
        End Function

        ''' <summary>The patient's name of chart (wj); x is not needed here.</summary>
        Public Function cSunameSeek(ByVal chart As String, ByVal x As String) As String
            Return Scalar(myCon, WSREC.DBDir, "SELECT wj_suname FROM wj WHERE wj_chart = @p0", chart)
        End Function

        ''' <summary>The department (진료과목) code of doctor jinchal on day ymd (doctor).</summary>
        Public Function KwamokSeek(ByVal con As MySqlConnection, ByVal jinchal As String, ByVal ymd As String) As String
            Return Scalar(con, WSREC.DBDir, "SELECT doctor_kwamok FROM doctor WHERE doctor_code = @p0 AND doctor_ymd <= @p1 ORDER BY doctor_ymd DESC LIMIT 1", jinchal, ymd)
        End Function

        ''' <summary>The name of a code of the code table kt (e.g. "16" + department code).</summary>
        Public Function ktMyungSeek(ByVal code As String) As String
            Return Scalar(myCon, WSREC.DBDir, "SELECT kt_myung FROM kt WHERE kt_code = @p0", code)
        End Function

        ''' <summary>s escaped for a quoted SQL literal, cut to n characters first when n &gt; 0.</summary>
        Public Function SqlStr(ByVal s As String, ByVal n As Integer) As String
            Return MySqlHelper.EscapeString(If(n > 0, Left(s & "", n), s & ""))
        End Function

        ' ---- encryption of stored identifiers (AES_ENCRYPT of MariaDB; key: suclient.ini [Security] Key) ----

        Private Function Key() As String
            If cryptKey Is Nothing Then cryptKey = clientSetupRead("Security", "Key")
            Return cryptKey
        End Function

        ''' <summary>The SQL expression that stores v encrypted (hex of AES-128-ECB).</summary>
        Public Function Encryptsql(ByVal v As String) As String
            Return "HEX(AES_ENCRYPT('" & MySqlHelper.EscapeString(v & "") & "', '" & MySqlHelper.EscapeString(Key()) & "'))"
        End Function

        ''' <summary>The select-list item reading column col back decrypted as alias; a value stored plain comes back as is.</summary>
        Public Function Decryptsql(ByVal col As String, ByVal [alias] As String) As String
            Return "IFNULL(CAST(AES_DECRYPT(UNHEX(" & col & "), '" & MySqlHelper.EscapeString(Key()) & "') AS CHAR), " & col & ") AS " & [alias]
        End Function

        ''' <summary>Finishes the decryption of a value of a row with encryption type encType: a value still in the
        ''' stored form (not read through Decryptsql) is decrypted here; plain values and encType "" pass through.</summary>
        Public Function DecryptValue(ByVal v As String, ByVal encType As String) As String
            v = v & ""
            If Trim(encType & "") = "" OrElse v.Length = 0 OrElse v.Length Mod 32 <> 0 OrElse Not Regex.IsMatch(v, "^[0-9A-Fa-f]+$") Then Return v
            Dim k(15) As Byte, kb() As Byte = Encoding.UTF8.GetBytes(Key()), c(v.Length \ 2 - 1) As Byte
            For i As Integer = 0 To kb.Length - 1 : k(i Mod 16) = k(i Mod 16) Xor kb(i) : Next    ' MariaDB's key folding
            For i As Integer = 0 To c.Length - 1 : c(i) = Convert.ToByte(v.Substring(i * 2, 2), 16) : Next
            Try
                Using alg As Aes = Aes.Create()
                    alg.Mode = CipherMode.ECB : alg.Padding = PaddingMode.PKCS7 : alg.Key = k
                    Return Encoding.UTF8.GetString(alg.CreateDecryptor().TransformFinalBlock(c, 0, c.Length))
                End Using
            Catch ex As CryptographicException
                Return v
            End Try
        End Function

        ' ---- text ----

        ''' <summary>The first n bytes of s in the Korean ANSI code page (949), padded with spaces to exactly n bytes;
        ''' a Korean character that would be cut in half is left out. flag: every caller passes False.</summary>
        Public Function HLeft(ByVal s As String, ByVal n As Integer, ByVal flag As Boolean) As String
            Dim r As String = HMid(s, 1, n, flag)
            Return r & Space(n - Ansi.GetByteCount(r))
        End Function

        ''' <summary>The n bytes of s from byte start (1-based) in code page 949, whole characters only.</summary>
        Public Function HMid(ByVal s As String, ByVal start As Integer, ByVal n As Integer, ByVal flag As Boolean) As String
            Dim sb As New StringBuilder, pos As Integer = 1
            For Each ch As Char In s & ""
                Dim w As Integer = Ansi.GetByteCount(ch.ToString())
                If pos >= start AndAlso pos + w <= start + n Then sb.Append(ch)
                pos += w
                If pos >= start + n Then Exit For
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Shows a message box; kind 2 asks a question, otherwise it informs.</summary>
        Public Function Msg(ByVal text As String, Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal kind As Integer = 1, Optional ByVal title As String = "") As DialogResult
            Return MessageBox.Show(text, title, buttons, If(kind = 2, MessageBoxIcon.Question, MessageBoxIcon.Information))
        End Function

        ''' <summary>The display form of a yyyymmdd date: yyyy-mm-dd (other values as they are).</summary>
        Public Function Dtrim(ByVal ymd As Object) As String
            Dim s As String = Trim(ymd & "")
            Return If(s.Length = 8 AndAlso IsNumeric(s), Left(s, 4) & "-" & Mid(s, 5, 2) & "-" & Mid(s, 7, 2), s)
        End Function

        ''' <summary>The number in s (commas and spaces ignored; 0 when none).</summary>
        Public Function myVal(ByVal s As String) As Double
            Return Val(Replace(Trim(s & ""), ",", ""))
        End Function

        ''' <summary>s up to its first NUL, cut to n characters when n &gt; 0.</summary>
        Public Function GetStr(ByVal s As String, ByVal n As Integer) As String
            s = s & ""
            If s.IndexOf(ChrW(0)) >= 0 Then s = s.Substring(0, s.IndexOf(ChrW(0)))
            Return If(n > 0, Left(s, n), s)
        End Function

        ' ---- program folder ----

        ''' <summary>Creates the class named className from dllFile in the program's folder.</summary>
        Public Function DllReflection(ByVal dllFile As String, ByVal className As String) As Object
            Dim asm As Assembly = Assembly.LoadFrom(Path.Combine(Application.StartupPath, dllFile))
            Return Activator.CreateInstance(asm.GetTypes().First(Function(t) t.Name = className OrElse t.FullName = className))
        End Function

        ''' <summary>The value of key in [section] of suclient.ini in the program's folder ("" when absent).</summary>
        Public Function clientSetupRead(ByVal section As String, ByVal key As String) As String
            Dim iniFile As String = Path.Combine(Application.StartupPath, "suclient.ini"), inSection As Boolean = False
            If Not File.Exists(iniFile) Then Return ""
            For Each line As String In File.ReadAllLines(iniFile)
                line = line.Trim()
                If line.StartsWith("[") Then
                    inSection = String.Equals(line.Trim("["c, "]"c).Trim(), section, StringComparison.OrdinalIgnoreCase)
                ElseIf inSection AndAlso Not line.StartsWith(";") AndAlso line.Contains("=") AndAlso
                       String.Equals(line.Substring(0, line.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(line.IndexOf("="c) + 1).Trim()
                End If
            Next
            Return ""
        End Function
    End Module
End Namespace
