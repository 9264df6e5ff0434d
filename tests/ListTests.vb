' Tests of the list screen's jobs (J1, J2, ...), through the screen as clsCashAuth.CashList opens it.
Imports System.IO
Imports FarPoint.Win.Spread

''' <summary>
''' Each test clears the tables it reads, writes its own rows and opens a fresh screen with
''' OpenList; the harness disposes every open form after each test.
''' </summary>
Public Module ListTests
    Public Sub Test_J01_OpensListScreen()
        Sql("DELETE FROM card")
        ' A single card row is enough for its company to appear in the company combo.
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_chart, ca_meaibmyung) VALUES ('20261201', 1, '0', '00000001', '신한카드')")
        Dim f = OpenList()
        Check(f.com_CardName.Items.Contains("신한카드"), "card companies loaded from card")
        ' These two checks depend on the setup values of the test database named in their
        ' messages.
        Check(f.tab_CashList3.Visible, "batch subtab shown with Setup199/Setup153 = Y")
        Check(f.tab_MH.Visible, "medical-home tab shown with CIcorpName set")
        ' Outside kiosk mode the card grid's cancel column is hidden and the grid has no context
        ' menu.
        Check(Not f.spr_Cardlist1.Sheets(0).Columns("취소").Visible AndAlso f.spr_Cardlist1.ContextMenuStrip Is Nothing, "취소 column hidden outside kiosk mode")
        f.Close()
        Dim k = OpenList(kiosk:=True)
        Check(k.tab_List.SelectedTabIndex = 1 AndAlso k.spr_Cardlist1.Sheets(0).Columns("취소").Visible, "kiosk mode opens the card tab with its 취소 column")
    End Sub

    ''' <summary>A cash receipt row (business 1, type 11); jumin is stored encrypted as the host stores it.</summary>
    Private Sub AddCash(ymd As String, no As Integer, chart As String, cancel As String, okymd As String, kumak As Double,
                        Optional vat As Double = 0, Optional weibgu As String = "2", Optional allot As String = "",
                        Optional etc3 As String = "", Optional jumin As String = "8001011234567", Optional cash As Double = 0)
        ' Jumin is encrypted with HEX(AES_ENCRYPT) using the client key from the Security section.
        ' The name is "환자" plus the chart's last two digits (00000021 gives 환자21, read back in
        ' Test_J04). The approval number is "A", ymd and no, e.g. A202612011.
        Sql("INSERT INTO cash (ca_gubun, ca_ymd, ca_number, ca_cancel, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_suname, ca_jumin, ca_cash," &
            " ca_okymd, ca_authnum, ca_kumak, ca_vat, ca_allot, ca_etc3, ca_enctype) VALUES ('0', @p0, @p1, @p2, '1', @p3, @p4, '11', @p5," &
            " HEX(AES_ENCRYPT(@p6, @p7)), @p8, @p9, @p10, @p11, @p12, @p13, @p14, '1')", ymd, no, cancel, weibgu, chart, "환자" & Right(chart, 2),
            jumin, pelnodexModCommon.modCommon.clientSetupRead("Security", "Key"), cash, okymd, "A" & ymd & no, kumak, vat, allot, etc3)
    End Sub

    Private Sub Dates(f As talleRio.frmCashList, s As String, e As String)
        f.dt_pSYmd.Text = s : f.dt_pEYmd.Text = e
    End Sub

    Private Function Text(sheet As SheetView, r As Integer, c As Integer) As String
        Return sheet.Cells(r, c).Text
    End Function

    Public Sub Test_J02_CashList()
        Sql("DELETE FROM cash")
        ' VAT 1000 makes this receipt show 11000; etc3 "1" is the only one set.
        AddCash("20261201", 1, "00000001", "0", "20261203100000", 10000, vat:=1000, etc3:="1")
        AddCash("20261201", 2, "00000002", "1", "20261201110000", 5000)
        ' Status "2" is expected to be shown as approved in the list.
        AddCash("20261202", 1, "00000001", "2", "20261202090000", 2000)
        ' Dated in November, so the December searches below must leave it out.
        AddCash("20261110", 1, "00000001", "0", "20261110090000", 700)
        Dim f = OpenList(), s = f.spr_Cashlist1.Sheets(0)
        Dates(f, "2026-12-01", "2026-12-02")
        f.btn_mSearch.PerformClick()
        ' 12-01 has two receipts plus a subtotal, 12-02 one receipt plus a subtotal, then the
        ' grand total: 2 + 1 + 1 + 1 + 1 = 6 rows.
        Check(s.RowCount = 6, "two days of receipts, a subtotal after each day and the grand total")
        ' Within 12-01 the rows sort by approval time, so the 11:00 approval on 12-01 (chart
        ' 00000002) comes before the 10:00 approval on 12-03.
        Check(Text(s, 0, 3) = "00000002" AndAlso Text(s, 0, 7) = "취소" AndAlso Text(s, 1, 7) = "승인" AndAlso Text(s, 3, 7) = "승인", "a day's rows by approval time; status (2 shows as 승인)")
        ' The ID keeps its first 9 digits and masks the last 4 (8001011234567 becomes
        ' 800101123****).
        Check(Text(s, 1, 6) = "800101123****" AndAlso Text(s, 1, 10) = "11000", "masked ID; amount with VAT")
        ' The subtotal shows approved/cancelled counts and amounts: 1 approved for 11,000 and 1
        ' cancelled for 5,000.
        Check(Text(s, 2, 0) = "2026년 12월 01일 합계" AndAlso Text(s, 2, 4) = "1/1" AndAlso Text(s, 2, 7) = "11,000/5,000", "day subtotal of 12-01")
        ' The grand total's approved amount is 11,000 + 2,000 = 13,000, counting the "2" receipt
        ' as approved.
        Check(Text(s, 5, 0) = "총 합 계 ===>" AndAlso Text(s, 5, 4) = "2/1" AndAlso Text(s, 5, 7) = "13,000/5,000", "grand total over both days")
        f.rb_Gubun2.Checked = True : Dates(f, "2026-12-03", "2026-12-03")
        f.btn_mSearch.PerformClick()
        ' In approval-date mode only okymd 20261203 matches, giving one receipt, its subtotal and
        ' the total.
        Check(s.RowCount = 3 AndAlso Text(s, 0, 3) = "00000001" AndAlso Text(s, 0, 1) = "1", "approval-date range")
        f.rb_Gubun1.Checked = True : Dates(f, "2026-12-01", "2026-12-02") : f.txt_code.Text = "00000001"
        f.btn_mSearch.PerformClick()
        ' For chart 00000001: one receipt and a subtotal per day plus the total makes 5, so row 1
        ' is 12-01's subtotal.
        Check(s.RowCount = 5 AndAlso Text(s, 1, 0) = "2026년 12월 01일 합계", "chart filter")
        f.txt_code.Text = "" : f.chksaupja.CheckState = CheckState.Checked
        f.btn_mSearch.PerformClick()
        ' Only one receipt stays under this filter: three rows with its subtotal and total, and
        ' "1" in column 18.
        Check(s.RowCount = 3 AndAlso Text(s, 0, 18) = "1", "사업자 filter")
        Dates(f, "2025-01-01", "2025-01-01")
        f.btn_mSearch.PerformClick()
        Check(s.RowCount = 0 AndAlso Seen.SequenceEqual({"조회내역이 없습니다.!!"}), "no rows: message and an empty list")
    End Sub

    Public Sub Test_J04_BatchSheets()
        Sql("DELETE FROM cash") : Sql("DELETE FROM snlog2020") : Sql("DELETE FROM wj")
        ' The receipts are added as 5, 8, 6 so the list's order is not just insertion order.
        For Each no In {5, 8, 6}
            AddCash("20201210", no, "00000010", "2", "20201210100000", 1000, weibgu:="1")
        Next
        ' Approved on 2021-01-14, after the 2021-01-13 cutoff the check message names, so it must
        ' not be listed despite its log row.
        AddCash("20201211", 7, "00000010", "2", "20210114000000", 1000, weibgu:="1")
        ' Each entry is date and number; the number fills both sn_auto and sn_number, so a log row
        ' matches its receipt. Receipt 6 gets no log row.
        For Each r In {({"20201210", 5}), ({"20201210", 8}), ({"20201211", 7})}
            Sql("INSERT INTO snlog2020 (sn_auto, sn_gubun, sn_saup, sn_weibgu, sn_chart, sn_yuhyung, sn_ymd, sn_number, sn_etc6) VALUES (@p0, 'D', '1', '1', '00000010', '11', @p1, @p2, " &
                "'영수증, 외래 현금영수증 수납후 환불 발생으로 현금영수증 취소, 원 수납건의 금액을 환불후 금액으로 저장')", r(1), r(0), r(1))
        Next
        ' These three are installment (allot "1") receipts with a cash amount; they feed sheets 1
        ' and 2, not sheet 0.
        AddCash("20201212", 1, "00000020", "2", "20201212100000", 3000, weibgu:="1", allot:="1", cash:=3000)
        AddCash("20201213", 1, "00000020", "2", "20201213100000", 4000, weibgu:="1", allot:="1", cash:=4000)
        AddCash("20201214", 1, "00000021", "2", "20201214100000", 500, weibgu:="1", allot:="1", jumin:="01012345678", cash:=500)
        ' Only chart 00000020 has phone numbers; sheet 2 reads them from here.
        Sql("INSERT INTO wj (wj_chart, wj_suname, wj_tel, wj_hptel) VALUES ('00000020', '환자20', '02-123-4567', '010-1111-2222')")
        Dim f = OpenList(), g = f.spr_Cashlist3
        Dates(f, "2020-12-01", "2020-12-31")
        f.tab_CashControl.SelectedTabIndex = 2
        f.btn_mSearch.PerformClick()
        Dim s = g.Sheets(0)
        ' Receipt 6 is missing because it has no log row, and 7 because of its approval date; 5
        ' and 8 remain in that order.
        Check(s.RowCount = 2 AndAlso Text(s, 0, 2) = "5" AndAlso Text(s, 1, 2) = "8" AndAlso Text(s, 0, 4) = "00000010" AndAlso Text(s, 0, 8) = "승인",
              "sheet 0: cancelled inpatient receipts before 2021-01-13 with a batch refund log row")
        Check(CBool(s.Cells(0, 0).Value) AndAlso CBool(s.Cells(1, 0).Value), "listed rows come checked")
        ' The fourth argument True marks this as a header click on column 0.
        Dim header = New CellClickEventArgs(0, 0, MouseButtons.Left, True, False)
        ' Starting with every row checked, two header clicks must end with every row unchecked.
        Run(f, "spr_Cashlist3_CellClick", g, header) : Run(f, "spr_Cashlist3_CellClick", g, header)
        Check(Not CBool(s.Cells(0, 0).Value) AndAlso Not CBool(s.Cells(1, 0).Value), "a second header click unchecks all")
        Run(f, "spr_Cashlist3_CellClick", g, New CellClickEventArgs(1, 0, MouseButtons.Left, False, False))
        Check(Not CBool(s.Cells(0, 0).Value) AndAlso CBool(s.Cells(1, 0).Value), "a cell click toggles its row")
        Run(f, "spr_Cashlist3_CellClick", g, header)
        Check(CBool(s.Cells(0, 0).Value) AndAlso CBool(s.Cells(1, 0).Value), "header click checks all")
        ' The search fills whichever sheet of the batch grid is active.
        g.ActiveSheetIndex = 1 : f.btn_mSearch.PerformClick()
        ' Only the receipt whose jumin is a mobile number is listed; the name comes from AddCash's
        ' naming.
        Check(g.Sheets(1).RowCount = 1 AndAlso Text(g.Sheets(1), 0, 0) = "환자21" AndAlso Text(g.Sheets(1), 0, 1) = "01012345678", "sheet 1: mobile numbers of installment receipts")
        g.ActiveSheetIndex = 2 : f.btn_mSearch.PerformClick()
        s = g.Sheets(2)
        ' Chart 00000020's two receipts sum to 3,000 + 4,000 = 7,000. The ID shows as the birth
        ' part, a dash, one digit and six stars. The phones come from wj.
        Check(s.RowCount = 1 AndAlso Text(s, 0, 0) = "00000020" AndAlso Text(s, 0, 2) = "800101-1******" AndAlso Text(s, 0, 3) = "02-123-4567" AndAlso
              Text(s, 0, 4) = "010-1111-2222" AndAlso Text(s, 0, 5) = "7,000", "sheet 2: per-patient sums with phone numbers")
    End Sub

    Public Sub Test_J06_CardLists()
        Sql("DELETE FROM card")
        For Each r In {({"20261201", 1, "0", "신한카드", 10000}), ({"20261201", 2, "1", "국민카드", 5000}), ({"20261202", 1, "0", "신한카드", 2000})}
            ' @p0 appears twice, so the approval date is the day followed by 100000. The tax is a
            ' tenth of the amount.
            Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_chart, ca_meaibmyung, ca_amount, ca_authdate, ca_authnum, ca_tax) VALUES (@p0, @p1, @p2, '00000001', @p3, @p4, CONCAT(@p0, '100000'), 'C1', @p4 / 10)", r(0), r(1), r(2), r(3), r(4))
        Next
        Dim f = OpenList(kiosk:=True), s = f.spr_Cardlist1.Sheets(0)
        Dates(f, "2026-12-01", "2026-12-02")
        f.btn_mSearch.PerformClick()
        ' Two rows and a subtotal on 12-01, one row and a subtotal on 12-02, and the total: 6
        ' rows.
        Check(s.RowCount = 6 AndAlso Text(s, 0, 0) = "2026-12-01" AndAlso Text(s, 0, 7) = "승인" AndAlso Text(s, 1, 7) = "취소", "card list by date")
        ' Totals: approved 10,000 + 2,000 = 12,000 and cancelled 5,000.
        Check(Text(s, 2, 4) = "1/1" AndAlso Text(s, 2, 7) = "10,000/5,000" AndAlso Text(s, 5, 4) = "2/1" AndAlso Text(s, 5, 7) = "12,000/5,000", "day subtotals and total: the amounts, VAT included")
        f.tab_CardControl.SelectedTabIndex = 1 : f.btn_mSearch.PerformClick()
        s = f.spr_Cardlist2.Sheets(0)
        ' In the by-company list, the company of the cancelled card comes before the other one.
        Check(s.RowCount = 6 AndAlso Text(s, 0, 0) = "국민카드" AndAlso Text(s, 1, 0) = "신한카드", "card list by company")
        f.tab_CardControl.SelectedTabIndex = 2 : f.btn_mSearch.PerformClick()
        s = f.spr_Cardlist3.Sheets(0)
        ' Single requires exactly one row for that company on 12-01. The three rows are the
        ' company-and-day pairs that have data.
        Dim shinhan = Enumerable.Range(0, s.RowCount).Single(Function(r) Text(s, r, 0) = "신한카드" AndAlso Text(s, r, 1) = "2026-12-01")
        Check(s.RowCount = 3 AndAlso Text(s, shinhan, 2) = "1" AndAlso Text(s, shinhan, 3) = "10000", "per company per day summary")
        f.com_CardName.Text = "신한카드" : f.tab_CardControl.SelectedTabIndex = 0 : f.btn_mSearch.PerformClick()
        ' With the company filter: one row and a subtotal per day plus the total gives 5 rows.
        Check(f.spr_Cardlist1.Sheets(0).RowCount = 5, "card company filter")
    End Sub

    Public Sub Test_J10_MedicalHomeLists()
        Sql("DELETE FROM medisunap") : Sql("DELETE FROM sn2026")
        ' mh_snauto links each medisunap row to the sn row with that sn_auto.
        Sql("INSERT INTO sn2026 (sn_auto, sn_ymd, sn_number, sn_weibgu, sn_chart, sn_suname) VALUES (1, '20261201', 1, '2', '00000001', '홍길동'), (2, '20261202', 2, '2', '00000002', '김철수')")
        Sql("INSERT INTO medisunap (mh_payid, mh_snauto, mh_chart, mh_acquirecd, mh_aprvno, mh_aprvymd, mh_aprvamt, mh_aprvcancel) VALUES " &
            "('P1', 1, '00000001', '05', 'M1', '20261201', 10000, 0), ('P2', 2, '00000002', '02', 'M2', '20261203', 3000, 1)")
        Dim f = OpenList(), s = f.spr_MHCardlist1.Sheets(0)
        Dates(f, "2026-12-01", "2026-12-02")
        f.tab_List.SelectedTabIndex = 2 : f.btn_mSearch.PerformClick()
        ' P2 was approved on 12-03 yet is listed in the 12-01 to 12-02 range, so in this mode the
        ' date must come from its sn row dated 12-02.
        Check(s.RowCount = 4 AndAlso Text(s, 0, 0) = "2026-12-01" AndAlso Text(s, 0, 6) = "승인" AndAlso Text(s, 1, 6) = "취소" AndAlso Text(s, 0, 9) = "10,000", "list by date")
        Check(Text(s, 3, 4) = "1/1" AndAlso Text(s, 3, 7) = "10,000/3,000", "total row")
        ' Filtering by acquirer name must keep only chart 00000001's row, plus two more rows.
        f.cmb_MHcardName.Text = "신한" : f.btn_mSearch.PerformClick()
        Check(s.RowCount = 3 AndAlso Text(s, 0, 3) = "00000001", "acquirer filter")
        f.cmb_MHcardName.Text = "" : f.tab_MHCardControl.SelectedTabIndex = 1 : f.btn_mSearch.PerformClick()
        Check(Text(f.spr_MHCardlist2.Sheets(0), 0, 0) = "신한" AndAlso Text(f.spr_MHCardlist2.Sheets(0), 1, 0) = "국민", "list by acquirer")
        ' Clicking the summary tab is expected to switch the radio buttons to approval-date mode.
        f.tab_MHCardControl.SelectedTabIndex = 2 : f.tab_MHcardlist3.PerformClick()
        Check(f.rb_Gubun2.Checked AndAlso Not f.rb_Gubun1.Checked, "the summary tab switches to approval-date mode")
        Dates(f, "2026-12-01", "2026-12-03") : f.btn_mSearch.PerformClick()
        s = f.spr_MHCardlist3.Sheets(0)
        Check(s.RowCount = 2 AndAlso Enumerable.Range(0, 2).Any(Function(r) Text(s, r, 0) = "국민" AndAlso Text(s, r, 4) = "1" AndAlso Text(s, r, 5) = "3000"), "daily per-acquirer summary")
        ' In approval-date mode only P2, approved on 12-03, falls in the range.
        Dates(f, "2026-12-03", "2026-12-03") : f.tab_MHCardControl.SelectedTabIndex = 0 : f.btn_mSearch.PerformClick()
        Check(f.spr_MHCardlist1.Sheets(0).RowCount = 3 AndAlso Text(f.spr_MHCardlist1.Sheets(0), 0, 3) = "00000002", "list 1 by approval date")
        ' A start year after the end year: the query's year loop ends (built apart, so a fault fails instead of hanging).
        Dates(f, "2027-01-01", "2026-11-03")
        ' The query is built through reflection on a background thread, so a loop that never ends
        ' cannot keep the process alive.
        Dim built As New Threading.Thread(Sub() Run(f, "MediCardSql", 1)) With {.IsBackground = True}
        built.Start()
        ' Join returns False if MediCardSql has not finished within 10 seconds, which fails the
        ' check instead of hanging the run.
        Check(built.Join(10000), "the query of a start year after the end year is built")
        f.btn_mSearch.PerformClick()
        Check(f.spr_MHCardlist1.Sheets(0).RowCount = 0, "and the search returns no rows")
    End Sub

    Private Function Pdfs() As Integer
        ' Only folders that exist are counted, so a missing one adds nothing rather than throwing.
        Return {"/root/PDF", "/var/spool/cups-pdf/ANONYMOUS"}.Where(AddressOf Directory.Exists).Sum(Function(d) Directory.GetFiles(d, "*.pdf").Length)
    End Function

    Public Sub Test_J12_Print()
        Sql("DELETE FROM cash")
        AddCash("20261201", 1, "00000001", "0", "20261201100000", 10000)
        Dim f = OpenList()
        ' The first print has start after end; the second has valid dates but no search has been
        ' run, so the list is empty.
        Dates(f, "2026-12-02", "2026-12-01") : f.btn_mPrint.PerformClick()
        Dates(f, "2026-12-01", "2026-12-01") : f.btn_mPrint.PerformClick()
        Check(Seen.SequenceEqual({"시작일자가 종료일자보다 큽니다.!!", "출력할 자료가 없습니다.!!"}), "start > end and an empty list refused")
        f.btn_mSearch.PerformClick()
        ' Files are counted before the print so that only a new PDF satisfies the check.
        Dim before = Pdfs(), t = Date.Now
        f.btn_mPrint.PerformClick()
        ' Polls every half second for up to 60 seconds, pumping messages so the print can proceed.
        While Pdfs() = before AndAlso (Date.Now - t).TotalSeconds < 60
            Threading.Thread.Sleep(500) : Application.DoEvents()
        End While
        Check(Pdfs() > before, "the print ends as a PDF from the cups-pdf printer")
    End Sub

    Public Sub Test_J13_Excel()
        Sql("DELETE FROM cash")
        AddCash("20261201", 1, "00000001", "0", "20261201100000", 10000)
        Dim f = OpenList(), path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "talle_list_test.xls")
        ' The file is deleted first, so File.Exists below reflects only this run.
        File.Delete(path)
        Dates(f, "2026-12-01", "2026-12-01")
        f.btn_mExcel.PerformClick()
        Check(Seen.SequenceEqual({"저장할 자료가 없습니다."}), "an empty list refused")
        f.btn_mSearch.PerformClick()
        ' This reply fills in the file name and then cancels, so the test proves that cancelling
        ' writes nothing even with a path given.
        Replies.Enqueue(New Action(Of Form)(Sub(d)
                                                d.Controls.OfType(Of ComboBox)().ElementAt(1).Text = path
                                                d.DialogResult = DialogResult.Cancel
                                            End Sub))
        f.btn_mExcel.PerformClick()
        Check(Not File.Exists(path), "cancelling the dialog writes nothing")
        ' The harness puts the path in the dialog's second combo box and presses Save.
        Replies.Enqueue("save:" & path)
        f.btn_mExcel.PerformClick()
        Using stream = File.OpenRead(path)
            ' Row 0 is the header, row 1 the receipt and row 3 the total, so row 2 is expected to
            ' be the day's subtotal.
            Dim ws = New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0)
            Check(ws.GetRow(0).GetCell(3).StringCellValue = "차트번호" AndAlso ws.GetRow(1).GetCell(3).StringCellValue = "00000001" AndAlso
                  ws.GetRow(3).GetCell(0).StringCellValue = "총 합 계 ===>", "the saved .xls holds the header, the rows and the total")
        End Using
        File.Delete(path)
        Sql("DELETE FROM card")
        Sql("INSERT INTO card (ca_ymd, ca_number, ca_cancel, ca_chart, ca_meaibmyung, ca_amount) VALUES ('20261201', 1, '0', '00000001', '신한카드', 10000)")
        ' Tab 1 is the card list and its sub-tab 2 the summary, which must also export with a
        ' single row.
        f.tab_List.SelectedTabIndex = 1 : f.tab_CardControl.SelectedTabIndex = 2 : f.btn_mSearch.PerformClick()
        Replies.Enqueue("save:" & path)
        f.btn_mExcel.PerformClick()
        Check(f.spr_Cardlist3.Sheets(0).RowCount = 1 AndAlso File.Exists(path), "a one-row summary saved")
        File.Delete(path)
    End Sub

    Public Sub Test_J14_PrinterSettings()
        Dim f = OpenList()
        f.btn_mSetting.PerformClick()
        ' The settings dialog has no message field, so the harness records its title; the default
        ' reply, Cancel, closes it.
        Check(Seen.SequenceEqual({"Print"}), "the printer settings dialog opened")
    End Sub

    Public Sub Test_J15_ChartFilter()
        Sql("DELETE FROM wj")
        Sql("INSERT INTO wj (wj_chart, wj_suname) VALUES ('00000077', '홍길동'), ('00000078', '김영희')")
        Dim f = OpenList()
        ' A short chart number is expected to be padded to eight digits and its name looked up on
        ' Enter.
        f.txt_code.Text = "77"
        Run(f.txt_code, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Check(f.txt_code.Text = "00000077" AndAlso f.txt_codeName.Text = "홍길동", "chart + Enter pads to 8 and shows the name")
        f.txt_code.Text = "99"
        Run(f.txt_code, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' An unknown chart leaves both boxes as they are, including the name from the previous
        ' lookup.
        Check(f.txt_code.Text = "99" AndAlso f.txt_codeName.Text = "홍길동", "an unknown chart changes nothing")
        ' This reply handles the picker form by typing a name and pressing Enter in it; the
        ' harness records the picker's title.
        Replies.Enqueue(New Action(Of Form)(Sub(p)
                                                p.Controls.OfType(Of TextBox)().First().Text = "김영희"
                                                Run(p, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                            End Sub))
        ' The search button is reached through ButtonCustom's Button field and clicked directly.
        CType(Field(f.txt_code.ButtonCustom, "Button"), Button).PerformClick()
        Check(Seen.SequenceEqual({"차트번호"}) AndAlso f.txt_code.Text = "00000078" AndAlso f.txt_codeName.Text = "김영희", "the search button's picker fills chart and name")
    End Sub

    Public Sub Test_J16_FindDialog()
        Dim f = OpenList()
        For Each g In {f.spr_Cashlist1, f.spr_Cashlist2, f.spr_Cashlist3, f.spr_Cardlist1, f.spr_Cardlist2, f.spr_Cardlist3, f.spr_MHCardlist1, f.spr_MHCardlist2, f.spr_MHCardlist3}
            ' The key goes to each grid through its OnKeyUp. The dialog is closed before the next
            ' grid, so each grid must open exactly one dialog, owned by the screen.
            Run(g, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.F))
            Dim found = Application.OpenForms.Cast(Of Form)().Where(Function(d) d.Text = "찾기").ToList()
            Check(found.Count = 1 AndAlso found(0).Owner Is f, "Ctrl+F on " & g.Name & " opens one find dialog")
            found(0).Close()
        Next
    End Sub

    Public Sub Test_J17_EndDateEnter()
        Dim f = OpenList()
        Dates(f, "2026-12-01", "2026-12-01")
        ' Equal start and end dates must raise no warning; only the reversed pair below may warn.
        Run(f.dt_pEYmd, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dates(f, "2026-12-02", "2026-12-01")
        Run(f.dt_pEYmd, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Check(Seen.SequenceEqual({"시작일자가 종료일자보다 큽니다.!!"}), "warns only when start > end")
    End Sub

    Public Sub Test_J18_Exit()
        Dim f = OpenList()
        f.btn_mExit.PerformClick()
        ' The screen must be disposed and gone from OpenForms, not just hidden.
        Check(f.IsDisposed AndAlso Not Application.OpenForms.Cast(Of Form)().Contains(f), "exit closes the screen")
    End Sub
End Module
