' Tests of the card jobs (J7 manual slip, J8 deleting it, J9 kiosk card cancel, J11 medical-home card cancel) and of
' frmCashARS (J24), through the screens as the host opens them.
Imports System.IO
Imports FarPoint.Win.Spread
Imports pelnodexModCommon.modCommon
Imports talleRio

Public Module CardTests
    ''' <summary>
    ''' Fixed once when the module loads, as yyyyMMdd; every date check below compares against it,
    ''' so a run that crosses midnight can fail its date checks.
    ''' </summary>
    Private ReadOnly Today As String = Format(Now, "yyyyMMdd")
    ''' <summary>
    ''' The yearly payment table, "sn" plus the first four characters of Today, so "20260315" gives
    ''' "sn2026"; the snlog table used below is named the same way.
    ''' </summary>
    Private ReadOnly SnTable As String = "sn" & Left(Today, 4)

    ''' <summary>Right-clicks row of grid (the grid raises CellClick to the form's handler; the active row stays where it
    ''' was); returns the entries of the context menu that opened.</summary>
    Private Function RightClick(f As frmCashList, handler As String, grid As FpSpread, row As Integer) As ToolStripItemCollection
        ' Empties the form's context menu first, so the returned collection holds only the entries
        ' the CellClick handler adds for this row.
        Dim menu = CType(Field(f.MenuBar, "_menu"), ContextMenuStrip)
        menu.Items.Clear()
        ' Column 0 and a right button are passed; the row index alone picks the record the handler
        ' looks at.
        Run(f, handler, grid, New CellClickEventArgs(row, 0, MouseButtons.Right, False, False))
        Return menu.Items
    End Function

    Private Function RowOf(sheet As SheetView, chart As String) As Integer
        ' First throws InvalidOperationException when no row shows that chart, which fails the
        ' test rather than returning -1.
        Return Enumerable.Range(0, sheet.RowCount).First(Function(r) sheet.Cells(r, sheet.Columns("차트번호").Index).Text = chart)
    End Function

    Public Sub Test_J07_ManualCardSlip()
        Sql("DELETE FROM card") : Sql("DELETE FROM doctor") : Sql("DELETE FROM wj")
        Sql("INSERT INTO doctor (doctor_saup, doctor_code) VALUES ('01', 'D1'), ('02', 'D2')")
        Sql("INSERT INTO wj (wj_chart, wj_suname) VALUES ('00000123', '홍길동')")
        ' Manual slips ('S') exist up to number 7, and a non-manual row has 30; the check at the
        ' end expects the new slip to get 8, so numbering follows the 'S' rows only.
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_sugi) VALUES ('20260101', 7, 'S'), ('20260101', 30, '')")
        WKSREC(1).SaupNo = "123-45-67890"
        ' The file is read as bytes and written back in Finally, because the test rewrites
        ' MemberNM and the form saves another value into it.
        Dim ini = Path.Combine(Application.StartupPath, "suclient.ini"), saved = File.ReadAllBytes(ini)
        Dim got As New List(Of String)
        Try
            File.WriteAllText(ini, Text.RegularExpressions.Regex.Replace(File.ReadAllText(ini), "MemberNM=.*", "MemberNM=이전가맹점"))
            ' The queued handler gets the modal form once it opens and drives it field by field;
            ' got collects one entry per step, 8 in all, checked after the dialog closes.
            Replies.Enqueue(New Action(Of Form)(
                Sub(form)
                    Dim a = CType(form, frmAuthIns)
                    ' Items.Count and Items(12) are joined without a separator, so 13 instalment
                    ' choices whose last is "36개월" read "1336개월".
                    got.Add(String.Join(",", a.com_Saup.Items.Cast(Of Object)) & "|" & a.txt_MemberNM.Text & "|" & a.com_Halbu.Items.Count & a.com_Halbu.Items(12))
                    a.com_Saup.SelectedIndex = 0
                    ' A chart with a letter goes through Enter and LostFocus and must stay "12a";
                    ' the digit-only "123" below is expected back as "00000123".
                    a.txt_Chart.Text = "12a"
                    Run(a, "txt_Chart_KeyDown", a.txt_Chart, New KeyEventArgs(Keys.Enter))
                    Run(a, "txt_Chart_LostFocus", a.txt_Chart, EventArgs.Empty)
                    got.Add(a.txt_Chart.Text)
                    a.txt_Chart.Text = "123"
                    Run(a, "txt_Chart_KeyDown", a.txt_Chart, New KeyEventArgs(Keys.Enter))
                    got.Add(a.txt_Chart.Text & "|" & a.lblSuname.Text & "|" & a.lblSaup.Text)
                    Dim boxes = {a.txt_Card1, a.txt_Card2, a.txt_Card3, a.txt_Card4, a.txt_CardKind}
                    For i As Integer = 0 To 3
                        ' Each box first holds three digits when the key arrives, then four, e.g.
                        ' "941" then "9410" for the first box; the check expects focus on the next
                        ' box, and for the fourth box that is txt_CardKind.
                        boxes(i).Text = Mid("9410123456781234", i * 4 + 1, 3)
                        Run(a, "txt_Card" & (i + 1) & "_KeyDown", boxes(i), New KeyEventArgs(Keys.D4))
                        boxes(i).Text = Mid("9410123456781234", i * 4 + 1, 4)
                        got.Add(CStr(a.ActiveControl Is boxes(i + 1)))
                    Next
                    a.txt_Kumak.Text = "15000"
                    Run(a, "txt_Kumak_KeyDown", a.txt_Kumak, New KeyEventArgs(Keys.Enter))
                    ' Enter twice, then LostFocus, on an already formatted amount must still give
                    ' "15,000", not a value reformatted from "15,000".
                    Run(a, "txt_Kumak_KeyDown", a.txt_Kumak, New KeyEventArgs(Keys.Enter))    ' a second Enter, then leaving the box
                    Run(a, "txt_Kumak_LostFocus", a.txt_Kumak, EventArgs.Empty)
                    got.Add(a.txt_Kumak.Text & "|" & a.txt_Sum.Text)
                    a.com_Halbu.SelectedIndex = 2
                    a.txt_MemberNM.Text = "한결가맹점" : a.txt_AuthNum.Text = "30001234" : a.txt_Meaib.Text = "신한카드" : a.txt_Time.Text = "0930"
                    a.btn_mSave.PerformClick()
                    a.btn_mExit.PerformClick()
                End Sub))
            ' The manual button opens frmAuthIns modally, so this call returns only after
            ' btn_mExit in the queued handler closes it.
            OpenList().btnManualAuth.PerformClick()
            Check(got.Count = 8, "the manual slip form opened modally: " & String.Join(" / ", got))
            Check(got(0) = "01 사업자,02 사업자|이전가맹점|1336개월", "businesses from doctor, member name from suclient.ini, 13 instalments: " & got(0))
            Check(got(1) = "12a", "a chart with a letter kept as typed: " & got(1))
            Check(got(2) = "00000123|홍길동|123-45-67890", "chart padded to 8 digits, patient's name and business shown: " & got(2))
            Check(got.Skip(3).Take(4).All(Function(s) s = "True"), "each card-number box advances to the next after four digits")
            Check(got(7) = "15,000|15,000", "amount formatted: " & got(7))
            ' Read before Finally restores the file, so it sees what btn_mSave wrote.
            Check(clientSetupRead("KOCES Setup", "MemberNM") = "한결가맹점", "member name kept in suclient.ini")
        Finally
            File.WriteAllBytes(ini, saved)
        End Try
        ' ca_authdate joins Today with txt_Time "0930" and "00" seconds, and halbu index 2 is
        ' stored as "3개월"; the card number is compared after Decryptsql, so it is stored
        ' encrypted.
        Check(Scalar("SELECT CONCAT_WS('|', ca_ymd, ca_cancel, ca_saup, ca_chart, ca_suname, ca_amount, ca_authdate, ca_authnum, ca_halbu, ca_meaibmyung, ca_username)" &
                     " FROM card WHERE ca_sugi = 'S' AND ca_number = 8") = Today & "|0|01|00000123|홍길동|15000|" & Today & "093000|30001234|3개월|신한카드|" & USERNAME AndAlso
              Scalar("SELECT " & Decryptsql("ca_cardno", "c") & " FROM card WHERE ca_number = 8") = "9410123456781234", "slip saved with the next manual number")
    End Sub

    Public Sub Test_J08_DeleteManualSlip()
        Sql("DELETE FROM card")
        ' Row 1 is an approved payment (ca_sugi ''), row 2 a manual slip ('S'); only the slip
        ' should get a menu.
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_chart, ca_sugi) VALUES (@p0, 1, '0', '00000001', ''), (@p0, 2, '0', '00000002', 'S')", Today)
        Dim f = OpenList()
        f.tab_List.SelectedTabIndex = 1 : f.btn_mSearch.PerformClick()
        ' The handler name for the cash grid is passed with the card grid as the sender.
        Check(RightClick(f, "spr_Cashlist1_CellClick", f.spr_Cardlist1, 0).Count = 0, "no menu on an approved row")
        Dim menu = RightClick(f, "spr_Cashlist1_CellClick", f.spr_Cardlist1, 1)
        Check(menu.Count = 1 AndAlso menu(0).Text = f.mnuNonAutoDelete.Text, "the manual slip menu on an 'S' row")
        ' "Yes" answers the delete confirmation whose text Seen must then contain.
        Replies.Enqueue("Yes")
        menu(0).PerformClick()
        Check(Seen.Contains("수기등록 전표를 삭제하시겠습니까?"), "delete confirmed")
        Check(Scalar("SELECT GROUP_CONCAT(ca_number) FROM card") = "1", "only the slip deleted")
        Check(f.spr_Cardlist1.Sheets(0).Cells(0, 1).Text = "1" AndAlso f.spr_Cardlist1.Sheets(0).Cells(1, 19).Text = "", "list reloaded without it")
    End Sub

    ' A card payment of chart: its approval in card and its row in sn{year} (sn_etc14 "1" marks a manual slip); the name
    ' and the memo hold an apostrophe.
    Private Sub CardPayment(chart As String, authNum As String, authDate As String, Optional manual As String = "")
        ' Each card payment is number 1 of Today with ca_cancel '0'; the doubled apostrophe stores
        ' O'Neil, so the cancel paths must cope with quotes in the name and memo.
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_suname, ca_amount, ca_authdate, ca_authnum, ca_cardno, ca_cardnm, ca_halbu)" &
            " VALUES (@p0, 1, '0', '1', '01', '1', @p1, '00', 'O''Neil', 20000, @p2, @p3, '9410123456781234', '신한', '00')", Today, chart, authDate, authNum)
        Sql("INSERT INTO " & SnTable & " (sn_saup, sn_weibgu, sn_ymd, sn_number, sn_chart, sn_yuhyung, sn_sunapgu, sn_card, sn_boninkumak, sn_num1, sn_num2, sn_etc14, sn_suname, sn_memoment)" &
            " VALUES ('01', '1', @p0, 1, @p1, '00', '1', 20000, 20000, 'R1', '1', @p2, 'O''Neil', '보호자''s 카드')", Today, chart, manual)
    End Sub

    Private Sub CleanCardTables()
        ' Clears the card approvals, their log, and this year's payment and payment-log tables, so
        ' counts and GROUP_CONCAT results below see only this test's rows.
        For Each t In {"card", "cardlog", SnTable, "snlog" & Left(Today, 4)}
            Sql("DELETE FROM " & t)
        Next
    End Sub

    Public Sub Test_J09_KioskCardCancel()
        CleanCardTables()
        Dim err = "", authNum = "", authYmd = "", result = ""
        Call New pelnodexCardAuth.clsCardAuth().NP_CardSet("01", "1", 20000, 0, 0, "9410123456781234", "00", err, authNum, authYmd, result, "")
        Check(result.StartsWith("1|"), "card approved over the VAN stand-in: " & result)
        CardPayment("00000001", authNum, authYmd)
        ' A later payment of the same receipt (R1, sn_num2 '2') paid by kiosk card; the cancel is
        ' expected to move its 20000 from sn_kicard to sn_kicash.
        Sql("INSERT INTO " & SnTable & " (sn_ymd, sn_number, sn_chart, sn_num1, sn_num2, sn_kicard) VALUES (@p0, 2, '00000001', 'R1', '2', 20000)", Today)
        ' The slip module appends, so the file is deleted first and the text read later holds only
        ' this cancel's slip.
        Dim slip = Path.Combine(Application.StartupPath, clientSetupRead("Kiosk", "SlipFile"))
        File.Delete(slip)
        Dim f = OpenList(kiosk:=True)
        f.btn_mSearch.PerformClick()
        Dim ss = f.spr_Cardlist1.Sheets(0)
        Check(TypeOf ss.Cells(0, ss.Columns("취소").Index).CellType Is CellType.ButtonCellType, "the approved row has the 취소 button")
        Replies.Enqueue("Yes") : Replies.Enqueue("OK")
        ' "Yes" answers the cancel confirmation and "OK" closes the completion message, which the
        ' check reads as Seen(1).
        Run(f, "spr_Cardlist1_ButtonClicked", f.spr_Cardlist1, New EditorNotifyEventArgs(0, ss.Columns("취소").Index))
        Check(Seen.Count = 2 AndAlso Seen(1).StartsWith("카드취소가 완료되었습니다."), "confirmed and told: " & String.Join(" / ", Seen))
        ' Rows come out ordered by ca_cancel: the cancel row gives "1", authNum as ca_prevauthnum
        ' and 1 for a new number; the original gives "2", an empty prevauthnum and 0, its number
        ' being authNum.
        Check(Scalar("SELECT GROUP_CONCAT(ca_cancel, ca_prevauthnum, ca_authnum <> @p0 ORDER BY ca_cancel) FROM card", authNum) = "1" & authNum & "1,20", "cancel row beside the original, now '2'")
        Check(Scalar("SELECT COUNT(*) FROM card WHERE ca_cancel = '1' AND ca_username = @p0", USERNAME) = 1 AndAlso
              Scalar("SELECT COUNT(*) FROM cardlog WHERE ca_cancel = '1' AND ca_prevauthnum = @p0 AND ca_username = @p1", authNum, USERNAME) = 1, "cancel row and card log row by the user who cancels")
        Check(Scalar("SELECT CONCAT(sn_cash, '|', sn_card) FROM " & SnTable & " WHERE sn_number = 1") = "20000|0", "card amount moved to cash")
        Check(Scalar("SELECT sn_etc6 FROM snlog" & Left(Today, 4)) = "카드환불", "sn log row, job 15")
        Check(Scalar("SELECT CONCAT(sn_kicash, '|', sn_kicard) FROM " & SnTable & " WHERE sn_number = 2") = "20000|0", "later payment updated")
        Dim text = File.ReadAllText(slip)
        ' The slip lines are "label: value"; the card number keeps its first 8 digits and masks
        ' the other 8.
        Check(text.Contains("취소금액: 20,000") AndAlso text.Contains("카드번호: 94101234********") AndAlso text.Contains("승인번호: " & authNum), "cancel slip printed: " & text)
        Check(Enumerable.Range(0, 2).All(Function(r) ss.Cells(r, 7).Text = "취소" AndAlso ss.Cells(r, 10).Text.StartsWith(Format(Now, "yyyy-MM-dd")) AndAlso
                  Not TypeOf ss.Cells(r, ss.Columns("취소").Index).CellType Is CellType.ButtonCellType), "list reloaded: both rows cancelled, approval dates shown")
    End Sub

    Public Sub Test_J09_KioskCardCancelRefused()
        CleanCardTables()
        CardPayment("00000001", "999999999", Today & "090000")
        ' manual "1" goes into sn_etc14, marking chart 2's payment as a manual slip, which the
        ' cancel must refuse.
        CardPayment("00000002", "888888888", Today & "090000", manual:="1")
        Dim f = OpenList(kiosk:=True)
        f.btn_mSearch.PerformClick()
        Dim ss = f.spr_Cardlist1.Sheets(0)
        Replies.Enqueue("Yes") : Replies.Enqueue("OK")
        ' Column 8 is passed directly here, where the first kiosk test looks up the "취소" column by
        ' name.
        Run(f, "spr_Cardlist1_ButtonClicked", f.spr_Cardlist1, New EditorNotifyEventArgs(RowOf(ss, "00000001"), 8))
        Check(Seen.Count = 2 AndAlso Seen(1).Contains("원거래 없음"), "the network's refusal shown: " & String.Join(" / ", Seen))
        ' Only one reply is queued: the manual slip is refused with a message and no confirmation.
        Replies.Enqueue("OK")
        Run(f, "spr_Cardlist1_ButtonClicked", f.spr_Cardlist1, New EditorNotifyEventArgs(RowOf(ss, "00000002"), 8))
        Check(Seen.Count = 3 AndAlso Seen(2) = "카드 수기전표를 삭제할 수 없습니다.", "manual slip refused")
        ' "02" is the single distinct ca_cancel '0' followed by the count of 2, so neither payment
        ' was cancelled; both 20000 card amounts remain and no log rows were written.
        Check(Scalar("SELECT CONCAT(GROUP_CONCAT(DISTINCT ca_cancel), COUNT(*)) FROM card") = "02" AndAlso Scalar("SELECT COUNT(*) FROM cardlog") = 0 AndAlso
              Scalar("SELECT SUM(sn_card) FROM " & SnTable) = 40000 AndAlso Scalar("SELECT COUNT(*) FROM snlog" & Left(Today, 4)) = 0, "nothing changed")
    End Sub

    Public Sub Test_J11_MediHomeCardCancel()
        Sql("DELETE FROM medisunap") : Sql("DELETE FROM " & SnTable)
        File.Delete(Path.Combine(Application.StartupPath, "medihome_ledger.txt"))
        ' LAST_INSERT_ID() ties each medisunap row to the sn row inserted just before it, so the
        ' two inserts must stay in this order.
        For Each c In {"1", "2"}    ' chart 2's approval is already cancelled
            Sql("INSERT INTO " & SnTable & " (sn_saup, sn_weibgu, sn_ymd, sn_number, sn_chart, sn_suname) VALUES ('01', '2', @p0, @p1, @p2, '환자')", Today, c, "0000000" & c)
            ' mh_aprvcancel is 1 only for chart 2, whose approval counts as cancelled already.
            Sql("INSERT INTO medisunap (mh_payid, mh_snauto, mh_chart, mh_acquirecd, mh_aprvno, mh_aprvymd, mh_aprvamt, mh_aprvcancel) VALUES (@p0, LAST_INSERT_ID(), @p1, '02', @p2, @p3, 10000, @p4)",
                "P/" & c & "/X", "0000000" & c, "5000" & c, Today, If(c = "2", 1, 0))
        Next
        Dim f = OpenList()
        f.tab_List.SelectedTabIndex = 2 : f.btn_mSearch.PerformClick()
        ' The active row points at chart 2 while row 0 (chart 1) is right-clicked; the checks
        ' below expect chart 1 cancelled, so the menu acts on the clicked row.
        f.spr_MHCardlist1.Sheets(0).ActiveRowIndex = 1    ' chart 2's row, clicked before
        Dim menu = RightClick(f, "spr_MHCardlist1_CellClick", f.spr_MHCardlist1, 0)
        Check(menu.Count = 1 AndAlso menu(0).Text = f.mnuMediCardCancel.Text, "the medical-home card menu")
        Replies.Enqueue("Yes") : Replies.Enqueue("OK")
        menu(0).PerformClick()
        Check(Seen.Count = 2 AndAlso Seen(1) = "결제취소가 완료되었습니다.", "confirmed and told: " & String.Join(" / ", Seen))
        Check(Scalar("SELECT CONCAT(mh_aprvcancel, mh_aprvccymd) FROM medisunap WHERE mh_payid = 'P/1/X'") = "1" & Today, "medisunap marked cancelled")
        Check(Scalar("SELECT GROUP_CONCAT(sn_chart) FROM " & SnTable) = "00000002", "payment removed by the accounting module")
        Dim ss = f.spr_MHCardlist1.Sheets(0)
        Check(ss.Cells(0, ss.Columns("차트번호").Index).Text = "00000002" AndAlso ss.Cells(0, ss.Columns("승인여부").Index).Text = "취소", "list reloaded")
        Replies.Enqueue("OK")
        ' Row 0 now shows chart 2, already cancelled, so the menu's action ends with a message and
        ' no confirmation.
        RightClick(f, "spr_MHCardlist1_CellClick", f.spr_MHCardlist1, 0)(0).PerformClick()
        Check(Seen.Count = 3 AndAlso Seen(2) = "이미 취소된 건입니다" AndAlso Scalar("SELECT COUNT(*) FROM " & SnTable) = 1, "a cancelled row refused")
        ' chart 1's payment back as not cancelled here: the service has cancelled it already and refuses
        Sql("INSERT INTO " & SnTable & " (sn_auto, sn_ymd, sn_number, sn_chart) SELECT mh_snauto, @p0, 1, mh_chart FROM medisunap WHERE mh_payid = 'P/1/X'", Today)
        ' Chart 1's payment row and flag are restored here only; the service has it cancelled
        ' already and refuses.
        Sql("UPDATE medisunap SET mh_aprvcancel = 0 WHERE mh_payid = 'P/1/X'")
        f.btn_mSearch.PerformClick()
        Replies.Enqueue("Yes") : Replies.Enqueue("OK")
        RightClick(f, "spr_MHCardlist1_CellClick", f.spr_MHCardlist1, RowOf(ss, "00000001"))(0).PerformClick()
        ' The refusal must leave both sn rows in place: count 2.
        Check(Seen.Count = 5 AndAlso Seen(4) = "결제취소를 실패하였습니다." AndAlso Scalar("SELECT COUNT(*) FROM " & SnTable) = 2, "the service's refusal shown, nothing removed")
    End Sub

    Public Sub Test_J24_CashARS()
        Sql("DELETE FROM cash")
        ' The existing cash row has number 41, so the saved ARS receipt is expected as number 42.
        Sql("INSERT INTO cash (ca_gubun, ca_ymd, ca_number, ca_chart) VALUES ('0', '20260101', 41, '00000009')")
        Dim authYmd As String = ""
        Replies.Enqueue(New Action(Of Form)(
            Sub(form)
                Dim a = CType(form, frmCashARS)
                authYmd = a.txt_AuthYmd.Text
                a.txt_Cash.Text = "5000" : a.txt_AuthNum.Text = "ARS12345"
                a.btn_mSave.PerformClick()
            End Sub))
        Call New frmCashARS().ShowDialog()
        Check(IsDate(authYmd) AndAlso Format(CDate(authYmd), "yyyyMMdd") = Today, "Load fills the approval date: " & authYmd)
        ' ca_kumak equals the 5000 entered, and ca_okymd starts with the approval date Load filled
        ' in.
        Check(Scalar("SELECT CONCAT_WS('|', ca_gubun, ca_cancel, ca_ymd, ca_number, ca_cash, ca_kumak, ca_authnum, LEFT(ca_okymd, 8), ca_username, ca_enctype) FROM cash WHERE ca_number = 42") =
              "0|0|" & Today & "|42|5000|5000|ARS12345|" & Today & "|" & USERNAME & "|" & WSREC.Setup237, "Save writes the cash row, next number")
        Replies.Enqueue(New Action(Of Form)(
            Sub(form)
                Dim a = CType(form, frmCashARS)
                a.txt_Cash.Text = "7000" : a.txt_AuthNum.Text = "ARS999"
                ' Values are entered before Cancel so that the count below shows Cancel discards
                ' them rather than saving.
                a.btn_mCancel.PerformClick()
            End Sub))
        Call New frmCashARS().ShowDialog()
        Check(Scalar("SELECT COUNT(*) FROM cash") = 2, "Cancel writes nothing")
        Dim f = OpenList(), s = f.spr_Cashlist1.Sheets(0)
        f.dt_pSYmd.Text = Format(Now, "yyyy-MM-dd") : f.dt_pEYmd.Text = f.dt_pSYmd.Text
        f.btn_mSearch.PerformClick()
        ' The list is limited to today, so row 0 is expected to be the ARS receipt saved above,
        ' with its approval number and amount.
        Check(s.Cells(0, 2).Text = "외래" AndAlso s.Cells(0, 6).Text = "****" AndAlso s.Cells(0, 8).Text = "ARS12345" AndAlso s.Cells(0, 10).Text = "5000", "the ARS receipt listed")
    End Sub
End Module
