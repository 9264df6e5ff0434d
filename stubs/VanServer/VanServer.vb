' Stands in for the payment networks (VANs) behind KSNet_ADSL.dll (ITInT), Koces_POS.dll (KOCES) and the NP
' client pelnodexCardAuth: a server on 127.0.0.1, port [VAN] Port of suclient.ini beside the exe, that approves
' and cancels cash receipts against its ledger (van_ledger.txt beside the exe: "A|no|yyMMddHHmm|total"
' per approval, "C|no|cancel no" per cancel). Stops on a "STOP" line on standard input, or when killed.
'
' Wire: one request and one reply per connection, each framed as 4 ASCII digits = byte length of the payload,
' then the payload in code page 949. The native stand-ins convert Mono's UTF-8 strings to and from it.
' Request: the cash-receipt message clsCashAuth builds (ITInTCashAuth, ITInTCashCancel, KOCESCashAuthCancel;
' the NP client builds the same): STX, Gubun(2) "bq" or "bs", Site(10), SiteInfo(8), Junmun(6), inType(1),
' inMode(1), the identity number up to the first FS (37 wide for ITInT, unpadded for KOCES), FS, four 9-digit
' amounts (amount, VAT, service, total = their sum), rnTrader(1), then
'   approval: poMode(1) poTrack(37) FS ...  (the second FS 76 bytes after the first; Gubun "bq")
'   cancel: original approval number(9) point number(12) original date yyMMdd(6) poMode(1) poTrack(37) FS ...
'           (the second FS 103 bytes after the first)
' ... ETX CR.
' Reply (the ITInT reply layout, 1-based byte positions): 1 STX, 2 Gubun, 4 Site, 14 SiteInfo, 22 Junmun (echoed),
' 28 Status "O" done / "X" refused, 29 date yyMMddHHmm(10), 39 Message1(16) = the reason of a refusal,
' 55 Message2(16), 71 rnTrader(1), 72 approval number(9) (of the approval, or of the cancel), 81 Notice1(20),
' 101 Notice2(20), 121-448 blank, ETX, CR. Koces_POS lays these bytes into KSNETCashRes, whose fields sit at the
' same positions up to Notice2. Korean text only in Message1 (refusals) and Notice1 (done).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module VanServer
    ReadOnly LedgerFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "van_ledger.txt")
    ' approval number -> {date yyMMddHHmm, total, number of its cancel or ""}
    ReadOnly Ledger As New Dictionary(Of String, String())
    Dim LastNumber As Long = 100000000

    Sub Main()
        If File.Exists(LedgerFile) Then
            For Each line In File.ReadAllLines(LedgerFile)
                Dim f = line.Split("|"c)
                If f(0) = "A" Then Ledger(f(1)) = {f(2), f(3), ""} Else Ledger(f(1))(2) = f(2)
                LastNumber += 1
            Next
        End If
        Dim port = CInt(IniValue("VAN", "Port"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Thread(Sub() Serve(listener)) With {.IsBackground = True}
        worker.Start()
        Console.WriteLine("VanServer on 127.0.0.1:" & port)
        Do
            Dim line = Console.ReadLine()
            If line Is Nothing Then Thread.Sleep(Timeout.Infinite)
            If line.Trim().ToUpper() = "STOP" Then Exit Do
        Loop
    End Sub

    Sub Serve(listener As TcpListener)
        Do
            Try
                Using client = listener.AcceptTcpClient(), s = client.GetStream()
                    s.ReadTimeout = 5000
                    WriteFrame(s, Answer(Cp949.GetString(ReadFrame(s))))
                End Using
            Catch ex As Exception When Not TypeOf ex Is ThreadAbortException
                Console.WriteLine("dropped: " & ex.Message)
            End Try
        Loop
    End Sub

    Function Answer(q As String) As String
        Dim gubun = Mid(q, 2, 2)
        Dim fs1 = If(q.Length > 29, q.IndexOf(ChrW(28), 29), -1)
        Dim fs2 = If(fs1 < 0, -1, q.IndexOf(ChrW(28), fs1 + 1))
        Dim cancel = fs2 - fs1 = 103
        Dim identity = If(fs1 < 0, "", Mid(q, 30, fs1 - 29).Trim())
        Dim amounts = If(fs1 < 0, "", Mid(q, fs1 + 2, 36))
        Dim reason = ""
        If Left(q, 1) <> ChrW(2) OrElse Not q.EndsWith(ChrW(3) & vbCr) OrElse (gubun <> "bq" AndAlso gubun <> "bs") Then
            reason = "전문 형식 오류"
        ElseIf fs1 < 0 OrElse Not (cancel OrElse (fs2 - fs1 = 76 AndAlso gubun = "bq")) Then
            reason = "전문 길이 오류"
        ElseIf identity = "" Then
            reason = "식별번호 없음"
        ElseIf Not amounts Like New String("#"c, 36) Then
            reason = "금액 형식 오류"
        ElseIf CLng(Mid(amounts, 28, 9)) = 0 OrElse
               CLng(Mid(amounts, 1, 9)) + CLng(Mid(amounts, 10, 9)) + CLng(Mid(amounts, 19, 9)) <> CLng(Mid(amounts, 28, 9)) Then
            reason = "금액 오류"
        End If
        Dim stamp = Date.Now.ToString("yyMMddHHmm"), number = ""
        If reason = "" AndAlso cancel Then
            Dim original = Mid(q, fs1 + 39, 9).Trim(), originalDate = Mid(q, fs1 + 60, 6).Trim()
            Dim entry As String() = Nothing
            If Not Ledger.TryGetValue(original, entry) OrElse (originalDate <> "" AndAlso Left(entry(0), 6) <> originalDate) Then
                reason = "원거래 없음"
            ElseIf entry(2) <> "" Then
                reason = "이미 취소된 거래"
            Else
                number = NextNumber()
                entry(2) = number
                File.AppendAllText(LedgerFile, "C|" & original & "|" & number & vbLf)
            End If
        ElseIf reason = "" Then
            number = NextNumber()
            Ledger(number) = {stamp, CLng(Mid(amounts, 28, 9)).ToString(), ""}
            File.AppendAllText(LedgerFile, "A|" & number & "|" & stamp & "|" & Ledger(number)(1) & vbLf)
        End If
        Dim done = number <> ""
        Console.WriteLine(gubun & " " & If(done, If(cancel, "cancelled ", "approved ") & number, "refused: " & reason))
        Return ChrW(2) & Field(gubun, 2) & Field(Mid(q, 4, 10), 10) & Field(Mid(q, 14, 8), 8) & Field(Mid(q, 22, 6), 6) &
               If(done, "O", "X") & stamp & Field(reason, 16) & Field("", 16) & Field(If(done, Mid(q, fs1 + 38, 1), ""), 1) &
               Field(number, 9) & Field(If(done, If(cancel, "정상취소", "정상승인"), ""), 20) & Field("", 20) & Field("", 328) & ChrW(3) & vbCr
    End Function

    Function NextNumber() As String
        LastNumber += 1
        Return LastNumber.ToString()
    End Function
End Module
