' Stands in for pelnodexCardAuth.dll, the maker's payment client: clsCardAuth.NP_CashSet approves or cancels
' a cash receipt over NP (called by clsCashAuth.NPCashAuthCancel). NP is the VAN stand-in (stubs/VanServer) at
' [VAN] Host/Port of suclient.ini in the program folder; the request is the cash-receipt layout that server reads
' (approval "bq"; cancel "bs" with the original approval number and date) and the reply its reply layout.
' NP_CardSet does the same for a card payment (modCashAuth.cardAuthCancel cancels the kiosk card payments through it).
Imports System.Net.Sockets

Namespace pelnodexCardAuth
    Public Class clsCardAuth
        ''' <summary>
        ''' ProcessKind "4" cancels PrevAuthNum (approved on AuthYmd, "20yyMMddHHmm00"); any other kind approves.
        ''' ResultStr is "1|approval number|date" (date as AuthYmd) on success, "0|reason" otherwise.
        ''' </summary>
        Public Sub NP_CashSet(Saup As String, ProcessKind As String, Kumak As Double, Vat As Double, nDuty As Double, sinbunNum As String,
                              CashYongGubun As String, ByRef AuthErrorMsg As String, ByRef AuthNum As String, ByRef AuthYmd As String,
                              ByRef ResultStr As String, PrevAuthNum As String)
            Dim cancel = Trim(ProcessKind) = "4"
            Dim request = ChrW(2) & If(cancel, "bs", "bq") & Field("NP", 10) & Field("NP_CASH", 8) &
                          Format(Int(Now.TimeOfDay.TotalSeconds), "000000") & "0S" & Field(sinbunNum, 37) & ChrW(28) &
                          Format(Kumak, "000000000") & Format(Vat, "000000000") & Format(nDuty, "000000000") &
                          Format(Kumak + Vat + nDuty, "000000000") & Field(CashYongGubun, 1) &
                          If(cancel, Field(Trim(PrevAuthNum), 9) & Field("", 12) & Field(Mid(AuthYmd, 3, 6), 6), "") &
                          Field("S", 38) & ChrW(28) & Field("", 6) & "BZ" & Field(Saup, 30) & Field("", 63) & ChrW(3) & vbCr
            Dim reply As Byte()
            Try
                Using client As New TcpClient(IniValue("VAN", "Host"), CInt(IniValue("VAN", "Port"))), s = client.GetStream()
                    s.ReadTimeout = 10000
                    WriteFrame(s, request)
                    reply = ReadFrame(s)
                End Using
            Catch ex As Exception
                AuthErrorMsg = "VAN 연결 오류: " & ex.Message
                ResultStr = "0|" & AuthErrorMsg
                Return
            End Try
            If reply.Length < 80 OrElse Cp949.GetString(reply, 27, 1) <> "O" Then
                AuthErrorMsg = If(reply.Length < 54, "응답 전문 오류", Cp949.GetString(reply, 38, 16).Trim())
                ResultStr = "0|" & AuthErrorMsg
            Else
                AuthNum = Cp949.GetString(reply, 71, 9).Trim()
                AuthYmd = "20" & Cp949.GetString(reply, 28, 10) & "00"
                AuthErrorMsg = ""
                ResultStr = "1|" & AuthNum & "|" & AuthYmd
            End If
        End Sub

        ''' <summary>
        ''' The card payment counterpart of NP_CashSet: approves, or cancels (ProcessKind "4"), a payment by CardNo.
        ''' </summary>
        Public Sub NP_CardSet(Saup As String, ProcessKind As String, Kumak As Double, Vat As Double, nDuty As Double, CardNo As String,
                              Halbu As String, ByRef AuthErrorMsg As String, ByRef AuthNum As String, ByRef AuthYmd As String,
                              ByRef ResultStr As String, PrevAuthNum As String)
            NP_CashSet(Saup, ProcessKind, Kumak, Vat, nDuty, CardNo, "C", AuthErrorMsg, AuthNum, AuthYmd, ResultStr, PrevAuthNum)
        End Sub
    End Class
End Namespace
