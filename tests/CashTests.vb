' Tests of the cash-receipt jobs over the payment networks (J3, J5, J19-J23) and the rules they rest on,
' against the VAN stand-in (stubs/VanServer, 127.0.0.1) reached through the native and NP stand-ins.
Imports pelnodexModCommon.modCommon

''' <summary>
''' The module's tests share one clsCashAuth instance and one identity number; each test that reads
''' rows back first deletes the tables it counts, so COUNT(*) and single-row selects see only what
''' that test wrote.
''' </summary>
Public Module CashTests
    ''' <summary>
    ''' The identity number sent with every approval; it is also written through Encryptsql into the
    ''' cash and sn rows, so those rows carry the identity the VAN approved.
    ''' </summary>
    Const Jumin As String = "01012345678"
    ReadOnly Cash As New talleRio.clsCashAuth

    ''' <summary>Approves 10000 + VAT 1000 for Jumin over van ("4" KOCES, "2" ITInT, "5" NP) through the public call.</summary>
    Private Function Approve(ByVal van As String, ByRef authNum As String, ByRef authYmd As String) As Boolean
        ' resCode goes to the first two branches and err and result only to the third; the caller
        ' keeps just the number and date.
        Dim resCode As String = "", err As String = "", result As String = ""
        ' Any code other than "4" and "2" takes the last branch, "" included, which is why
        ' Test_J05 maps "" to "4" before calling.
        Select Case van
            ' The three calls order their arguments differently. Here and in the last branch the
            ' VAT is the second amount. In the "2" branch it is the third (10000, 0, 1000, 0). The
            ' identity comes before the amounts here and after them in the last branch.
            Case "4" : Return Cash.KOCESCashAuthCancel("1", "1", Jumin, 10000, 1000, 0, authNum, authYmd, resCode, "0", "0")
            ' This branch also takes the connection and the setup records; Test_J19 shows that
            ' WSREC's Setup97 and Setup98 hold its IP and port lists.
            Case "2" : Return Cash.ITInTCashAuth(myCon, WSREC, WKSREC, "1", "", Jumin, 10000, 0, 1000, 0, authNum, authYmd, resCode, "0", "0")
            Case Else : Return Cash.NPCashAuthCancel("1", "1", 10000, 1000, 0, Jumin, "0", authNum, authYmd, err, result)
        End Select
    End Function

    ''' <summary>The cash row the host writes for an approved receipt (chart 00000001, a name with an apostrophe, 11000 won).</summary>
    Private Sub Receipt(ByVal ymd As String, ByVal n As Integer, ByVal van As String, ByVal authNum As String, ByVal okymd As String,
                        ByVal weibgu As String, ByVal cancel As String)
        ' ca_cash 11000 is the 10000 supply plus the 1000 VAT that Approve sent. The name literal
        ' doubles its apostrophe to stay valid SQL. The identity goes in as Encryptsql's SQL text,
        ' not as a parameter. @p0 to @p6 bind ymd, n, cancel, weibgu, okymd, authNum and van, in
        ' that order.
        Sql("INSERT INTO cash (ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, " &
            "ca_suname, ca_jumin, ca_cash, ca_okymd, ca_authnum, ca_kumak, ca_vat, ca_etc3, ca_etc4, ca_vangu, ca_enctype) VALUES ('0', @p0, @p1, @p2, " &
            "'1', '1', @p3, '00000001', '11', 'D1', 'O''Neil', " & Encryptsql(Jumin) & ", 11000, @p4, @p5, 10000, 1000, '0', '0', @p6, '1')",
            ymd, n, cancel, weibgu, okymd, authNum, van)
    End Sub

    ''' <summary>Right-clicks row r of the receipt list (the active row stays where it was); returns the context menu.</summary>
    Private Function RightClick(ByVal f As talleRio.frmCashList, ByVal r As Integer) As ContextMenuStrip
        ' Invoking the handler through reflection with the right button leaves ActiveRowIndex
        ' untouched, so a test can make one row active and click another.
        Run(f, "spr_Cashlist1_CellClick", f.spr_Cashlist1, New FarPoint.Win.Spread.CellClickEventArgs(r, 0, MouseButtons.Right, False, False))
        ' The menu is read from MenuBar's private _menu field, because that is where the click
        ' handler puts it.
        Return CType(Field(f.MenuBar, "_menu"), ContextMenuStrip)
    End Function

    Public Sub Test_J03_CancelOneCashReceipt()
        ' The sn table is named by today's year, e.g. 20261201 gives sn2026, because the receipt
        ' written below is dated today.
        Dim ymd = Format(Date.Today, "yyyyMMdd"), sn = "sn" & Left(ymd, 4)
        ' One screen serves all three VANs; each pass refreshes it with a search instead of
        ' reopening it.
        Dim f = OpenList()
        For Each van In {"4", "2", "5"}
            ' All three tables are emptied on each pass, so the counts and the single-row sn
            ' select below see only this VAN's rows.
            Sql("DELETE FROM cash") : Sql("DELETE FROM cashlog") : Sql("DELETE FROM " & sn)
            Dim authNum = "", authYmd = ""
            Check(Approve(van, authNum, authYmd), "approved over " & van)
            Receipt(ymd, 7, van, authNum, authYmd, "2", "0")
            Sql("INSERT INTO " & sn & " (sn_saup, sn_weibgu, sn_ymd, sn_number, sn_chart, sn_yuhyung, sn_sunapgu, sn_jinchal, sn_cash, " &
                "sn_cashyongkumak, sn_cashyongnum, sn_sinbunnum) VALUES ('1', '2', @p0, 7, '00000001', '11', '1', 'D1', 0, 11000, @p1, " & Encryptsql(Jumin) & ")", ymd, authNum)
            f.btn_mSearch.PerformClick()
            ' Row 1 is made active, but row 0 is the one right-clicked, so the menu has to act on
            ' the clicked row rather than the active one.
            f.spr_Cashlist1.Sheets(0).ActiveRowIndex = 1    ' the day's subtotal row, clicked before
            Dim menu = RightClick(f, 0)
            Check(menu.Visible AndAlso menu.Items(0).Text = "취소", "the cash menu opens on an approved row")
            If van = "4" Then
                ' Replies: Yes to confirm, 5 typed as the reason, OK on the error message that
                ' follows.
                Replies.Enqueue("Yes") : Replies.Enqueue("=5") : Replies.Enqueue("OK")
                menu.Items(0).PerformClick()
                ' The refusal must leave the receipt unchanged: exactly one row still has
                ' ca_cancel '0'.
                Check(Seen.Last().Contains("잘 못 입력") AndAlso Scalar("SELECT COUNT(*) FROM cash WHERE ca_cancel = '0'") = 1, "reason 5 refused")
                ' The menu is opened again for the real cancel after the refused attempt.
                menu = RightClick(f, 0)
            End If
            Replies.Enqueue("Yes") : Replies.Enqueue("=2")
            If van <> "5" Then Replies.Enqueue("OK")
            menu.Items(0).PerformClick()
            ' Concatenating "" turns a missing row (Nothing) into an empty string, so the Like
            ' check below fails instead of throwing.
            Dim cancelNum = Scalar("SELECT ca_authnum FROM cash WHERE ca_cancel = '1' AND ca_prevauthnum = @p0", authNum) & ""
            Check(cancelNum Like "#########" AndAlso cancelNum <> authNum, "cancel row written over " & van)
            Check(Scalar("SELECT ca_cancel FROM cash WHERE ca_authnum = @p0", authNum) = "2", "original set to 2")
            Check(Scalar("SELECT COUNT(*) FROM cashlog WHERE ca_van = @p0 AND ca_authnum = @p1", van, cancelNum) = 1, "cashlog row")
            Check(Scalar("SELECT CONCAT(sn_cash, '/', sn_cashyongkumak, '/', sn_cashyongnum) FROM " & sn) = "11000/0/", "cash given back")
            ' Column 20 holds the status code. First throws if no row shows "2", and the index it
            ' finds is right-clicked below.
            Dim sheet = f.spr_Cashlist1.Sheets(0), cancelled = Enumerable.Range(0, sheet.RowCount).First(Function(r) sheet.Cells(r, 20).Text = "2")
            ' A row with "1", the new cancel row, can only appear if the list was reloaded after
            ' the cancel.
            Check(Enumerable.Range(0, sheet.RowCount).Any(Function(r) sheet.Cells(r, 20).Text = "1"), "list reloaded")
            Replies.Enqueue("OK")
            RightClick(f, cancelled)
            Check(Seen.Last() = "승인취소된 리스트 입니다.", "a cancelled row says so")
        Next
    End Sub

    Public Sub Test_J05_BatchCancel()
        ' The receipts below are dated 2020, so their refund log rows go to snlog2020, which is
        ' emptied too.
        Sql("DELETE FROM cash") : Sql("DELETE FROM cashlog") : Sql("DELETE FROM snlog2020")
        Dim f = OpenList()
        ' Tab 2 is the batch tab whose grid is spr_Cashlist3. Pressing cancel before any search
        ' must give exactly the one refusal message.
        f.tab_CashControl.SelectedTabIndex = 2
        Replies.Enqueue("OK")
        f.btn_Cancel.PerformClick()
        Check(Seen.SequenceEqual({"조회후 작업하세요.!!"}), "an empty list refused")
        ' Cancelled inpatient receipts of 2020 with a batch refund log row: a KOCES one from the vendor table (no ca_vangu),
        ' an ITInT one and one left unchecked. Their okymd is blank: the VAN, which approved them today, matches the number.
        Dim nums As New List(Of String)
        ' Pass 0 leaves ca_vangu blank but approves through "4"; pass 1 uses "2"; pass 2 uses "4"
        ' and is unchecked later.
        For Each van In {"", "2", "4"}
            Dim authNum = "", authYmd = ""
            Check(Approve(If(van = "", "4", van), authNum, authYmd), "approved")
            nums.Add(authNum)
            ' The receipt number is nums.Count (1 to 3), stored as already cancelled ("2") and
            ' with weibgu "1".
            Receipt("20201215", nums.Count, van, authNum, "", "1", "2")
            ' @p0 fills both sn_auto and sn_number, so log row i points at receipt number i.
            Sql("INSERT INTO snlog2020 (sn_auto, sn_saup, sn_weibgu, sn_chart, sn_yuhyung, sn_ymd, sn_number, sn_etc6, sn_gubun) VALUES (@p0, '1', '1', " &
                "'00000001', '11', '20201215', @p0, '영수증, 외래 현금영수증 수납후 환불 발생으로 현금영수증 취소, 원 수납건의 금액을 환불후 금액으로 저장', 'D')", nums.Count)
        Next
        f.dt_pSYmd.Text = "2020-12-01" : f.dt_pEYmd.Text = "2020-12-31"
        f.btn_mSearch.PerformClick()
        Check(f.spr_Cashlist3.Sheets(0).RowCount = 3, "three rows listed")
        ' Clearing the column-0 check box on row 2 leaves the third receipt (the "4" pass) out of
        ' the batch.
        f.spr_Cashlist3.Sheets(0).Cells(2, 0).Value = False
        f.btn_Cancel.PerformClick()
        For i = 0 To 1
            ' The expected value is ca_cancel, ca_allot and ca_vangu together. For i = 0 it is
            ' "214", so the vangu blank on that receipt must be written as 4. For i = 1 it is
            ' "212".
            Check(Scalar("SELECT CONCAT(ca_cancel, ca_allot, ca_vangu) FROM cash WHERE ca_authnum = @p0", nums(i)) = "21" & {"4", "2"}(i), "original written back " & i)
            Check(Scalar("SELECT ca_authnum FROM cash WHERE ca_cancel = '1' AND ca_prevauthnum = @p0", nums(i)) Like "#########", "cancel row " & i)
        Next
        ' The unchecked receipt keeps a blank ca_allot, and only two cashlog rows exist, one per
        ' cancelled receipt.
        Check(Scalar("SELECT ca_allot FROM cash WHERE ca_authnum = @p0", nums(2)) = "" AndAlso Scalar("SELECT COUNT(*) FROM cashlog") = 2, "unchecked row left")
        Check(f.Bar.Value = 100 AndAlso f.spr_Cashlist3.Sheets(0).RowCount = 1 AndAlso Seen.Count = 1, "reloaded without messages")
    End Sub

    Public Sub Test_J19_ITInTCashAuth()
        Dim a = "", y = "", r = "", err = ""
        Dim s = WSREC
        s.Setup97 = ""
        ' Two OKs answer the two setup messages raised by the two failing calls below.
        Replies.Enqueue("OK") : Replies.Enqueue("OK")
        Check(Not Cash.ITInTCashAuth(myCon, s, WKSREC, "1", "", Jumin, 10000, 0, 1000, 0, a, y, r, "0", "0"), "no IP")
        ' s is reset to WSREC before each case, so each case changes only the setting it tests.
        s = WSREC : s.Setup98 = " "
        Check(Not Cash.ITInTCashAuth(myCon, s, WKSREC, "1", "", Jumin, 10000, 0, 1000, 0, a, y, r, "0", "0"), "no port")
        Check(Seen.Count = 2 AndAlso Seen(0).Contains("103번") AndAlso Seen(1).Contains("104번"), "setup messages")
        ' A second IP and port are appended to each comma list. The call must succeed on the first
        ' entries, so the appended ones are never needed.
        s = WSREC : s.Setup97 &= ",10.0.0.9" : s.Setup98 &= ",9"
        Check(Cash.ITInTCashAuth(myCon, s, WKSREC, "1", "", Jumin, 10000, 0, 1000, 0, a, y, r, "0", "0"), "approved at the first IP and port")
        ' The date must be "20", today's yyMMdd, four more digits and "00". For 2026-12-01 that is
        ' 14 characters starting 20261201.
        Check(a Like "#########" AndAlso y Like "20" & Format(Date.Today, "yyMMdd") & "####00", "AuthNum and AuthYmd " & a & " " & y)
        ' An empty identity must fail, clear the approval number, and report the reason through
        ' err.
        Check(Not Cash.ITInTCashAuth(myCon, s, WKSREC, "1", "", "", 10000, 0, 1000, 0, a, y, r, "0", "0", False, err) AndAlso a = "" AndAlso
              err.Contains("식별번호 없음"), "a request without identity refused: " & err)
    End Sub

    Public Sub Test_J20_ITInTCashCancel()
        Dim a = "", y = "", ca = "", cy = "", r = "", err = ""
        Check(Approve("2", a, y), "approved")
        Replies.Enqueue("OK")
        Check(Cash.ITInTCashCancel("1", "", Jumin, 10000, 1, 1000, 0, ca, cy, r, "0", "0", a, y, False, "1", err), "cancelled at the fixed address: " & err)
        Check(ca Like "#########" AndAlso ca <> a AndAlso Seen.Single().Contains(ca), "cancel number shown")
        ' Cancelling the same original a second time, with True, must fail and report that the
        ' deal is already cancelled.
        Check(Not Cash.ITInTCashCancel("1", "", Jumin, 10000, 1, 1000, 0, ca, cy, r, "0", "0", a, y, True, "1", err) AndAlso
              err.Contains("이미 취소된 거래"), "a second cancel refused")
    End Sub

    Public Sub Test_J21_KOCESCashAuthCancel()
        Dim a = "", y = "", ca = "", cy = "", r = "", err = ""
        ' The first argument "1" approves; the calls below pass "2" to cancel with the same
        ' method.
        Check(Cash.KOCESCashAuthCancel("1", "1", Jumin, 10000, 1000, 0, a, y, r, "0", "0") AndAlso a Like "#########" AndAlso y Like "20##########00", "approved")
        ' Zero amounts must be refused before anything is cancelled, and the reason comes back in
        ' err.
        Check(Not Cash.KOCESCashAuthCancel("2", "1", Jumin, 0, 0, 0, ca, cy, r, "0", "0", True, a, y, "1", err) AndAlso err.Contains("금액 오류"), "a zero cancel refused")
        Check(Cash.KOCESCashAuthCancel("2", "1", Jumin, 10000, 1000, 0, ca, cy, r, "0", "0", True, a, y, "1", err) AndAlso ca Like "#########" AndAlso ca <> a, "cancelled")
        Replies.Enqueue("OK")
        ' A repeat cancel of the same original must still return True and show the normal success
        ' message, which the queued OK answers.
        Check(Cash.KOCESCashAuthCancel("2", "1", Jumin, 10000, 1000, 0, ca, cy, r, "0", "0", False, a, y, "1", err) AndAlso
              Seen.Single().StartsWith("정상적으로 승인취소"), "이미 취소된 거래 counts as done")
        ' An original number the VAN does not know, 999999999, is also expected to return True.
        Check(Cash.KOCESCashAuthCancel("2", "1", Jumin, 10000, 1000, 0, ca, cy, r, "0", "0", True, "999999999", y, "1", err), "원거래 없음 counts as done")
        ' With the VAN unreachable the library answers -1.
        Dim ini = IO.Path.Combine(Application.StartupPath, "suclient.ini"), text = IO.File.ReadAllText(ini)
        Try
            ' The Replace only has an effect if the ini holds "Port=" followed by exactly
            ' WSREC.Setup98; otherwise the check below fails.
            IO.File.WriteAllText(ini, text.Replace("Port=" & WSREC.Setup98, "Port=1"))
            Check(Not Cash.KOCESCashAuthCancel("1", "1", Jumin, 10000, 1000, 0, ca, cy, r, "0", "0", True, "", "", "", err) AndAlso
                  err.EndsWith("승인 요청 오류"), "unreachable VAN: " & err)
        Finally
            ' Restoring in Finally keeps the ini intact even when the Check above throws.
            IO.File.WriteAllText(ini, text)
        End Try
    End Sub

    Public Sub Test_J22_NPCashAuthCancel()
        Dim a = "", y = "", ca = "", cy = "", err = "", res = ""
        ' res must be "1|", the number and the date, and the number must not be empty.
        Check(Cash.NPCashAuthCancel("1", "1", 10000, 1000, 0, Jumin, "0", a, y, err, res) AndAlso res = "1|" & a & "|" & y AndAlso a <> "", "approved: " & res)
        ' cy carries the approval date into the cancel. It is reset before each cancel because the
        ' call writes into that argument, as it does into y on approval.
        cy = y
        ' Field 1 of the pipe-separated result is the cancel number, which must differ from the
        ' original.
        Check(Cash.NPCashAuthCancel("1", "4", 10000, 1000, 0, Jumin, "0", ca, cy, err, res, a) AndAlso Split(res, "|")(1) = ca AndAlso ca <> a, "cancelled: " & res)
        cy = y
        Check(Not Cash.NPCashAuthCancel("1", "4", 10000, 1000, 0, Jumin, "0", ca, cy, err, res, a) AndAlso err = "이미 취소된 거래", "a second cancel refused: " & res)
    End Sub

    Public Sub Test_J23_VarPtr()
        Dim data As Byte() = {1, 2, 3}
        ' Pinning keeps the array from moving between VarPtr's read and the address read here.
        Dim pin = Runtime.InteropServices.GCHandle.Alloc(data, Runtime.InteropServices.GCHandleType.Pinned)   ' kept in place while read
        ' Comparing with ToInt64 checks all 64 bits of the address, not a truncated part.
        Check(Cash.VarPtr(data) = pin.AddrOfPinnedObject().ToInt64(), "the pinned array's whole address")
        pin.Free()
    End Sub

    Public Sub Test_J03_Rule_EncryptedValuesReadBack()
        Sql("DELETE FROM wj")
        ' One all-digit value and one multibyte Korean value; each serves as its own chart key.
        For Each v In {"8001011234567", "홍길동"}
            Sql("INSERT INTO wj (wj_chart, wj_jumin, wj_enctype) VALUES (@p0, " & Encryptsql(v) & ", '1')", v)
            Dim stored = Scalar("SELECT wj_jumin FROM wj WHERE wj_chart = @p0", v) & ""
            Dim read = Scalar("SELECT " & Decryptsql("wj_jumin", "j") & " FROM wj WHERE wj_chart = @p0", v) & ""
            ' The stored value must differ from the plain text, and DecryptValue must recover it
            ' both from the raw column and from the Decryptsql expression.
            Check(stored <> v AndAlso DecryptValue(stored, "1") = v AndAlso DecryptValue(read, "1") = v, "read back: " & v)
        Next
    End Sub

    Public Sub Test_J19_Rule_HLeftHMidKoreanWidths()
        ' Code page 949 makes each Korean character 2 bytes and each ASCII character 1 byte.
        Dim ansi = Text.Encoding.GetEncoding(949)
        ' A three-character Korean string is 6 bytes. Cut to 5, it keeps two characters (4 bytes)
        ' and pads one space rather than split the third. "ab" pads to 4 bytes.
        Check(HLeft("홍길동", 5, False) = "홍길 " AndAlso HLeft("ab", 4, False) = "ab  ", "HLeft cuts or pads to bytes, never half a character")
        ' The Korean text is 11 bytes (three characters, a space, two characters) padded to 16,
        ' then 9 digits follow, 25 bytes in all.
        Dim message = HLeft("원거래 없음", 16, False) & HLeft("123456789", 9, False)
        ' HMid counts bytes from 1, so bytes 17 to 25 must return exactly the digits.
        Check(ansi.GetByteCount(message) = 25 AndAlso HMid(message, 17, 9, False) = "123456789" AndAlso HMid(message, 1, 16, False).Trim() = "원거래 없음",
              "fields after Korean text keep their place")
    End Sub
End Module
