' Loads cash receipt records from the MySQL cash table into FarPoint spread sheets on this form,
' filtered by the form's date pickers, radio buttons, business checkbox and chart code box. With
' Flag 1, spr_Cashlist1 sheet 0 gets one row per receipt in date order, and SpreadSumInsert
' inserts a subtotal row at each change of day and a grand-total row at the end. With Flag 3, the
' active sheet of spr_Cashlist3 is cleared and refilled with one of three lists, chosen by that
' sheet's index. isMobileNumber decides which records the second list keeps. Across all branches,
' iRow is the next free row, SpreadSumInsert advances it by reference, and the progress bar Bar is
' reset first and then updated once per fetched record.
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.Win.ComplexBorders
Imports MySql.Data.MySqlClient

Imports pelnodexModCommon.modCommon
Imports talleRio.modComSpread

Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Flag picks the branch: 1 fills the daily receipt list and 3 fills the active sheet of
    ''' spr_Cashlist3. Any other value only resets the progress bar. Every branch builds SQL text
    ''' from the form controls, fetches it with My_SELECT, and turns each DataRow into a CashRecord
    ''' with CashRReadFromDatarow before writing cells.
    ''' </summary>
    Public Sub search_Cash(ByVal Flag As Integer)
        Dim strSQL As String
        Dim dt As DataTable
        Dim iRow As Integer
        Dim i As Integer
        Dim TItem As CashRecord
        ' TItem_Pre holds the record written on the previous pass, so its Ymd can be compared with
        ' the current record's Ymd to detect a change of day.
        Dim TItem_Pre As CashRecord = New CashRecord
        ' ListSumT collects counts and money for the day being listed, and ListSumTotal collects
        ' them for the whole result. DayGoInsert is given both each time a day closes.
        Dim ListSumT As ListSumRecord = New ListSumRecord
        Dim ListSumTotal As ListSumRecord = New ListSumRecord
        Dim TotalCnt As Integer = 0
        Dim getCnt As Integer = 0
        Dim Jumin As String

        '-----------------------------------------------------------------------------------------------
        '   진행바 초기화
        '-----------------------------------------------------------------------------------------------
        Bar.Value = 0 : Bar.Text = ""

        ' Each case rebuilds its query from scratch, so the filters reflect the controls at the
        ' moment of the call.
        Select Case Flag
            '--------------------------------------------------------------------------------------------
            'sheet0 -------------------------------------------------------------------------------------
            Case 1

                strSQL = ""
                ' Selects every cash column plus the expression Decryptsql builds for ca_jumin,
                ' aliased cajumin; only rows with ca_gubun '0' qualify.
                strSQL = strSQL & vbLf & "SELECT *, " & Decryptsql("ca_jumin", "cajumin") & ""
                strSQL = strSQL & vbLf & "FROM cash "
                strSQL = strSQL & vbLf & "WHERE ca_gubun = '0' "
                ' rb_Gubun1 filters on ca_ymd, while rb_Gubun2 filters on the first eight
                ' characters of ca_okymd. Dashes are removed from the picker text so it compares
                ' as a plain digit string. If neither button is checked, or a picker is empty,
                ' that bound is not applied.
                If rb_Gubun1.Checked = True Then
                    If Not dt_pSYmd.Text = "" Then
                        strSQL = strSQL & vbLf & "AND ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    End If
                    If Not dt_pEYmd.Text = "" Then
                        strSQL = strSQL & vbLf & "AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                    End If
                ElseIf rb_Gubun2.Checked = True Then
                    If Not dt_pSYmd.Text = "" Then
                        strSQL = strSQL & vbLf & "AND LEFT(ca_okymd, 8) >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    End If
                    If Not dt_pEYmd.Text = "" Then
                        strSQL = strSQL & vbLf & "AND LEFT(ca_okymd, 8) <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                    End If

                End If
                ' This filter is appended without a leading vbLf, which changes only the layout of
                ' the SQL text.
                If chksaupja.CheckState = CheckState.Checked Then
                    strSQL = strSQL & " AND ca_etc3 ='1' "
                End If
                ' The chart code passes through MySqlHelper.EscapeString, so a quote typed in the
                ' box is escaped inside the literal instead of ending it.
                If txt_code.Text <> "" Then
                    strSQL = strSQL & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(txt_code.Text) & "' "
                End If
                ' Sorting by ca_ymd first keeps each day's receipts contiguous, which the
                ' day-change test below depends on.
                strSQL = strSQL & vbLf & "ORDER BY ca_ymd ASC, ca_okymd, ca_number ASC "

                dt = My_SELECT(myCon, strSQL, WSREC.DBDir)

                ' Clearing to zero rows and then sizing to the fetched count gives one blank row
                ' per record. Subtotal rows are inserted with AddRows, so the sheet grows past
                ' TotalCnt by one row per day plus one.
                spr_Cashlist1.Sheets(0).RowCount = 0
                If dt.Rows.Count > 0 Then
                    TotalCnt = dt.Rows.Count
                    spr_Cashlist1.Sheets(0).RowCount = TotalCnt

                    For i = 0 To dt.Rows.Count - 1
                        getCnt = getCnt + 1
                        ' The UI pumps messages at i = 0, 50, 100 and so on, which keeps the form
                        ' responsive during large loads.
                        If (i Mod 50) = 0 Then System.Windows.Forms.Application.DoEvents()

                        TItem = New CashRecord
                        CashRReadFromDatarow(dt.Rows(i), TItem)


                        ' Once TItem_Pre holds a listed record, any difference in Ymd from the
                        ' current record closes the previous day before the current row is
                        ' written.
                        If Not TItem_Pre.Ymd Is Nothing Then
                            If Not TItem_Pre.Ymd = TItem.Ymd Then
                                ' Inserting the subtotal at iRow also advances iRow, so the
                                ' current receipt lands below the previous day's summary. The day's sums
                                ' go into the total once per finished day, before ListSumT is replaced.
                                SpreadSumInsert(1, spr_Cashlist1, ListSumT, iRow)
                                DayGoInsert(ListSumT, ListSumTotal)
                                ListSumT = New ListSumRecord
                            End If
                        End If

                        If Not IsNothing(TItem) Then
                            spr_Cashlist1.Sheets(0).Cells(iRow, 0).Value = Format(Val(TItem.Ymd), "0000-00-00") '수납일자
                            spr_Cashlist1.Sheets(0).Cells(iRow, 1).Value = TItem.Number '영수증번호
                            ' Only a Weibgu of exactly 1 is labelled as inpatient; every other
                            ' value, including an unset one, is labelled as outpatient.
                            If TItem.Weibgu = 1.0 Then
                                spr_Cashlist1.Sheets(0).Cells(iRow, 2).Value = "입원"
                            Else
                                spr_Cashlist1.Sheets(0).Cells(iRow, 2).Value = "외래"
                            End If
                            spr_Cashlist1.Sheets(0).Cells(iRow, 3).Value = TItem.Chart '차트번호
                            spr_Cashlist1.Sheets(0).Cells(iRow, 4).Value = TItem.Yuhyung '수납유형
                            spr_Cashlist1.Sheets(0).Cells(iRow, 5).Value = TItem.Suname '수진자
                            Jumin = DecryptValue(TItem.Jumin, TItem.EncType)
                            ' Shows all but the last four characters, then "****"; 13 digits keep
                            ' the first 9. A Jumin shorter than four characters shows as "****".
                            spr_Cashlist1.Sheets(0).Cells(iRow, 6).Value = VB.Left(Jumin, Math.Max(Len(Jumin) - 4, 0)) & "****" '주민(사업자)번호

                            ' Cancel "1" shows the cancelled label, and "0" or "2" shows the
                            ' approved label. Any other value leaves column 7 empty.
                            Select Case TItem.Cancel '승인 > 취소 > 상태
                                Case "1"
                                    spr_Cashlist1.Sheets(0).Cells(iRow, 7).Value = "취소"
                                Case "0", "2"
                                    spr_Cashlist1.Sheets(0).Cells(iRow, 7).Value = "승인"
                            End Select

                            spr_Cashlist1.Sheets(0).Cells(iRow, 8).Value = TItem.AuthNum '승인번호
                            spr_Cashlist1.Sheets(0).Cells(iRow, 9).Value = Format(Val(TItem.Okymd), "0000-00-00 00:00:00") '승인일시
                            ' Column 10 is the gross amount. For example, Kumak 10,000 plus Vat
                            ' 1,000 shows 11,000, while columns 11 and 12 keep the two parts.
                            spr_Cashlist1.Sheets(0).Cells(iRow, 10).Value = TItem.Kumak + TItem.Vat '금액 = 결재금액 + 부가세
                            spr_Cashlist1.Sheets(0).Cells(iRow, 11).Value = TItem.Kumak '결제금액
                            spr_Cashlist1.Sheets(0).Cells(iRow, 12).Value = TItem.Vat
                            spr_Cashlist1.Sheets(0).Cells(iRow, 13).Value = TItem.Svckumak
                            spr_Cashlist1.Sheets(0).Cells(iRow, 14).Value = TItem.Saup
                            spr_Cashlist1.Sheets(0).Cells(iRow, 15).Value = TItem.Jinchal
                            spr_Cashlist1.Sheets(0).Cells(iRow, 16).Value = Dtrim(TItem.Ymd)
                            spr_Cashlist1.Sheets(0).Cells(iRow, 17).Value = TItem.Sunapgu
                            spr_Cashlist1.Sheets(0).Cells(iRow, 18).Value = TItem.Etc3
                            spr_Cashlist1.Sheets(0).Cells(iRow, 19).Value = TItem.Etc4
                            spr_Cashlist1.Sheets(0).Cells(iRow, 20).Value = TItem.Cancel
                            ' The row's Tag carries the whole CashRecord, so code reading the row
                            ' gets the full record rather than the cell text.
                            spr_Cashlist1.Sheets(0).Rows(iRow).Tag = TItem

                            iRow += 1
                            TItem_Pre = TItem
                            ListSumT.SumYmd = TItem.Ymd
                            ' Anything other than Cancel "1" is summed as approved, including
                            ' values that left the status cell empty. Each subtotal counts the
                            ' gross amount, Kumak plus Vat.
                            If TItem.Cancel = "1" Then
                                ListSumT.CancelCnt += 1
                                ListSumT.CancelMoney += (TItem.Kumak + TItem.Vat)
                            Else
                                ListSumT.AuthCnt += 1
                                ListSumT.AuthMoney += (TItem.Kumak + TItem.Vat)
                            End If

                        End If


                        '---------------------------------------------------------------------------------
                        '   진행바
                        '---------------------------------------------------------------------------------
                        Bar.Value = (getCnt / TotalCnt) * 100
                        ' Bar.Value is this record's share of TotalCnt as a percentage; for
                        ' example, record 37 of 200 gives 18.5, and the last record gives 100.
                        Bar.Text = Bar.Value & " %"
                    Next

                    ' The last day never meets a date change, so its subtotal is totalled and
                    ' inserted here, before the grand-total row is written.
                    DayGoInsert(ListSumT, ListSumTotal)
                    ' Merging column 0 always joins neighbouring cells with the same date text, so
                    ' each day's date shows once over its receipts.
                    spr_Cashlist1.Sheets(0).SetColumnMerge(0, FarPoint.Win.Spread.Model.MergePolicy.Always)
                    SpreadSumInsert(1, spr_Cashlist1, ListSumT, iRow)
                    ' The last subtotal goes in at iRow, and SpreadSumInsert advances iRow, so the
                    ' grand-total row lands directly below it. Both rows are written through
                    ' spr_Cashlist1.ActiveSheet, so they fall among these rows only while sheet 0
                    ' is the active sheet.
                    SpreadSumInsert(2, spr_Cashlist1, ListSumTotal, iRow)
                Else
                    ' When nothing is found, the sheet stays at zero rows and no summary rows are
                    ' added.
                    Msg("조회내역이 없습니다.!!", MessageBoxButtons.OK, 1, "")
                End If

            '--------------------------------------------------------------------------------------------
            'sheet3 (영수리스트) ------------------------------------------------------------------------
            Case 3
                ' Only the sheet currently shown in spr_Cashlist3 is cleared and refilled. Its
                ' index decides both the query and the column layout used below.
                Dim sheetIdx As Integer = spr_Cashlist3.ActiveSheetIndex
                With spr_Cashlist3.Sheets(sheetIdx)
                    If .RowCount > 0 Then .RemoveRows(0, .RowCount)
                    .RowCount = 0
                End With

                ' Each sheet-index branch ends early with a message when its query returns no
                ' rows, after disposing the DataTable, so the cleared sheet stays empty.
                Select Case sheetIdx
                    '--------------------------------------------------------------------------------------------
                    'sheet0 -------------------------------------------------------------------------------------
                    Case 0
                        strSQL = " SELECT *, " & Decryptsql("ca_jumin", "cajumin") & " "
                        strSQL += vbLf & " FROM cash "
                        strSQL += vbLf & " WHERE ca_gubun = '0' "
                        strSQL += vbLf & " AND ca_weibgu = '1' "
                        ' This list covers inpatient rows (ca_weibgu '1') whose ca_cancel is "1"
                        ' or "2".
                        strSQL += vbLf & " AND ca_cancel IN ( '1', '2' ) "
                        If Not dt_pSYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                        End If
                        If Not dt_pEYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                        End If
                        If chksaupja.CheckState = CheckState.Checked Then
                            strSQL += " AND ca_etc3 = '1' "
                        End If
                        If txt_code.Text <> "" Then
                            strSQL = strSQL & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(txt_code.Text) & "' "
                        End If

                        ' The approval timestamp is compared as a 14-digit string, which orders
                        ' correctly because both sides have the same fixed width, so only receipts
                        ' approved before this fixed point are listed.
                        strSQL += vbLf & " AND ca_okymd < '20210113000000' " '건보코드 도입일
                        ' Sheet 0 excludes ca_allot '1' rows. Sheets 1 and 2 take only those rows.
                        strSQL += vbLf & " AND ca_allot <> '1' " '분할 제외
                        strSQL += vbLf & " ORDER BY ca_ymd ASC, ca_chart ASC, ca_number ASC "

                        dt = My_SELECT(myCon, strSQL, WSREC.DBDir)

                        If dt.Rows.Count < 1 Then
                            dt.Dispose()
                            dt = Nothing
                            Msg("조회내역이 없습니다.!!", MessageBoxButtons.OK, 1, "") : Exit Sub
                        End If

                        With spr_Cashlist3.Sheets(sheetIdx)
                            TotalCnt = dt.Rows.Count
                            ' The sheet is sized for every fetched row, but records rejected by
                            ' isBatchWork write nothing. The unused rows stay at the bottom and
                            ' are trimmed after the loop.
                            .RowCount = TotalCnt

                            For i = 0 To dt.Rows.Count - 1
                                getCnt = getCnt + 1
                                If (i Mod 50) = 0 Then System.Windows.Forms.Application.DoEvents()

                                TItem = New CashRecord
                                CashRReadFromDatarow(dt.Rows(i), TItem)

                                ' Only records for which isBatchWork returns True take a row. The
                                ' others still advance the progress bar.
                                If Not IsNothing(TItem) AndAlso isBatchWork(TItem) Then

                                    ' Every listed row starts with True in column 0, so the list
                                    ' begins fully marked.
                                    .Cells(iRow, 0).Value = True
                                    .Cells(iRow, 1).Value = Format(Val(TItem.Ymd), "0000-00-00") '수납일자
                                    .Cells(iRow, 2).Value = TItem.Number '영수증번호
                                    If TItem.Weibgu = 1.0 Then
                                        .Cells(iRow, 3).Value = "입원"
                                    Else
                                        .Cells(iRow, 3).Value = "외래"
                                    End If
                                    .Cells(iRow, 4).Value = TItem.Chart '차트번호
                                    .Cells(iRow, 5).Value = TItem.Yuhyung '수납유형
                                    .Cells(iRow, 6).Value = TItem.Suname '수진자
                                    Jumin = DecryptValue(TItem.Jumin, TItem.EncType)
                                    .Cells(iRow, 7).Value = VB.Left(Jumin, Len(Jumin) - 4) & "****" '주민(사업자)번호

                                    Select Case TItem.Cancel '승인 > 취소 > 상태
                                        Case "1"
                                            .Cells(iRow, 8).Value = "취소"
                                        Case "0", "2"
                                            .Cells(iRow, 8).Value = "승인"
                                    End Select

                                    .Cells(iRow, 9).Value = TItem.AuthNum '승인번호
                                    .Cells(iRow, 10).Value = Format(Val(TItem.Okymd), "0000-00-00 00:00:00") '승인일시
                                    .Cells(iRow, 11).Value = TItem.Kumak + TItem.Vat '금액 = 결재금액 + 부가세
                                    .Cells(iRow, 12).Value = TItem.Kumak '결제금액
                                    .Cells(iRow, 13).Value = TItem.Vat
                                    .Cells(iRow, 14).Value = TItem.Svckumak
                                    .Cells(iRow, 15).Value = TItem.Saup
                                    .Cells(iRow, 16).Value = TItem.Jinchal
                                    .Cells(iRow, 17).Value = Dtrim(TItem.Ymd)
                                    .Cells(iRow, 18).Value = TItem.Sunapgu
                                    .Cells(iRow, 19).Value = TItem.Etc3
                                    .Cells(iRow, 20).Value = TItem.Etc4
                                    .Cells(iRow, 21).Value = TItem.Cancel
                                    .Rows(iRow).Tag = TItem
                                    iRow += 1
                                End If

                                '---------------------------------------------------------------------------------
                                '   진행바
                                '---------------------------------------------------------------------------------
                                Bar.Value = (getCnt / TotalCnt) * 100
                                Bar.Text = Bar.Value & " %"
                            Next

                            ' This trims the sheet to the rows actually written. For example, 120
                            ' fetched records with 90 accepted fill rows 0 to 89, and RowCount
                            ' becomes 90.
                            .RowCount = .GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1

                        End With

                        dt.Dispose()
                        dt = Nothing

                    Case 1
                        strSQL = " SELECT *, " & Decryptsql("ca_jumin", "cajumin") & " "
                        strSQL += vbLf & " FROM cash "
                        strSQL += vbLf & " WHERE ca_gubun = '0' "
                        strSQL += vbLf & " AND ca_weibgu = '1' "
                        strSQL += vbLf & " AND ca_cancel IN ( '1', '2' ) "
                        If Not dt_pSYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                        End If
                        If Not dt_pEYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                        End If
                        If chksaupja.CheckState = CheckState.Checked Then
                            strSQL += " AND ca_etc3 = '1' "
                        End If
                        If txt_code.Text <> "" Then
                            strSQL = strSQL & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(txt_code.Text) & "' "
                        End If

                        strSQL += vbLf & " AND ca_allot = '1' " '분할
                        ' Grouping by ca_chart and ca_jumin returns one row per chart and ca_jumin
                        ' pair, so a patient with several split receipts appears once.
                        strSQL += vbLf & " GROUP BY ca_chart, ca_jumin "
                        strSQL += vbLf & " ORDER BY ca_chart ASC, ca_jumin ASC "
                        dt = My_SELECT(myCon, strSQL, WSREC.DBDir)

                        If dt.Rows.Count < 1 Then
                            dt.Dispose()
                            dt = Nothing
                            Msg("조회내역이 없습니다.!!", MessageBoxButtons.OK, 1, "") : Exit Sub
                        End If

                        With spr_Cashlist3.Sheets(sheetIdx)
                            TotalCnt = dt.Rows.Count
                            .RowCount = TotalCnt

                            For i = 0 To dt.Rows.Count - 1
                                getCnt = getCnt + 1
                                If (i Mod 50) = 0 Then System.Windows.Forms.Application.DoEvents()

                                TItem = New CashRecord
                                CashRReadFromDatarow(dt.Rows(i), TItem)

                                If Not IsNothing(TItem) Then
                                    Jumin = DecryptValue(TItem.Jumin, TItem.EncType)
                                    ' A row is kept only when the decrypted value looks like a
                                    ' mobile number under isMobileNumber. That value is shown
                                    ' unmasked in column 1, next to the patient name.
                                    If isMobileNumber(Jumin) Then
                                        .Cells(iRow, 0).Value = TItem.Suname '수진자
                                        .Cells(iRow, 1).Value = Jumin
                                        iRow += 1
                                    End If
                                End If

                                '---------------------------------------------------------------------------------
                                '   진행바
                                '---------------------------------------------------------------------------------
                                Bar.Value = (getCnt / TotalCnt) * 100
                                Bar.Text = Bar.Value & " %"
                            Next
                            .RowCount = .GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1

                        End With

                        dt.Dispose()
                        dt = Nothing

                    Case 2
                        ' Joins each cash row to its wj row by chart number. SUM(ca_cash) totals
                        ' the cash amount over each chart and ca_jumin group, returned as
                        ' cashkumak alongside the two phone columns.
                        strSQL = " SELECT *, " & Decryptsql("ca_jumin", "cajumin") & ", SUM(ca_cash) AS cashkumak, wj_tel, wj_hptel  "
                        strSQL += vbLf & " FROM cash, wj "
                        strSQL += vbLf & " WHERE ca_chart = wj_chart "
                        strSQL += vbLf & " AND ca_gubun = '0' "
                        strSQL += vbLf & " AND ca_weibgu = '1' "
                        ' Unlike sheet 1, only ca_cancel "2" rows are summed here, so cancelled
                        ' receipts do not count toward cashkumak.
                        strSQL += vbLf & " AND ca_cancel IN ( '2' ) "
                        If Not dt_pSYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                        End If
                        If Not dt_pEYmd.Text = "" Then
                            strSQL += vbLf & " AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                        End If
                        If chksaupja.CheckState = CheckState.Checked Then
                            strSQL += " AND ca_etc3 = '1' "
                        End If
                        If txt_code.Text <> "" Then
                            strSQL = strSQL & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(txt_code.Text) & "' "
                        End If

                        strSQL += vbLf & " AND ca_allot = '1' " '분할
                        strSQL += vbLf & " GROUP BY ca_chart, ca_jumin "
                        strSQL += vbLf & " ORDER BY ca_chart ASC, ca_jumin ASC "
                        dt = My_SELECT(myCon, strSQL, WSREC.DBDir)

                        If dt.Rows.Count < 1 Then
                            dt.Dispose()
                            dt = Nothing
                            Msg("조회내역이 없습니다.!!", MessageBoxButtons.OK, 1, "") : Exit Sub
                        End If

                        Dim cashkumak As Double = 0
                        Dim tel As String = ""
                        Dim Hptel As String = ""

                        With spr_Cashlist3.Sheets(sheetIdx)
                            TotalCnt = dt.Rows.Count
                            .RowCount = TotalCnt

                            For i = 0 To dt.Rows.Count - 1
                                getCnt = getCnt + 1
                                If (i Mod 50) = 0 Then System.Windows.Forms.Application.DoEvents()

                                TItem = New CashRecord
                                CashRReadFromDatarow(dt.Rows(i), TItem)
                                ' The group's summed cash comes from the DataRow directly, because
                                ' it is not a CashRecord field.
                                cashkumak = dt.Rows(i).Item("cashkumak")

                                If Not IsNothing(TItem) Then
                                    Jumin = DecryptValue(TItem.Jumin, TItem.EncType)
                                    ' A 13-character value keeps characters 1 to 6, a dash,
                                    ' character 7, then six stars. A 16-character value keeps the
                                    ' first four and the last four (characters 13 to 16) with two
                                    ' starred blocks between them. Values of any other length are
                                    ' shown as decrypted.
                                    Select Case Len(Jumin)
                                        Case 13 '옛날방식
                                            Jumin = VB.Left(Jumin, 6) & "-" & Mid(Jumin, 7, 1) & "******"
                                        Case 16 '신방식
                                            Jumin = VB.Left(Jumin, 4) & "-" & "****" & "-" & "****" & Mid(Jumin, 13, 4)
                                    End Select
                                    ' Appending an empty string turns a null phone column into an
                                    ' empty string before Trim.
                                    tel = Trim(dt.Rows(i).Item("wj_tel") & "")
                                    Hptel = Trim(dt.Rows(i).Item("wj_hptel") & "")


                                    .Cells(iRow, 0).Value = TItem.Chart '차트번호
                                    .Cells(iRow, 1).Value = TItem.Suname '수진자
                                    .Cells(iRow, 2).Value = Jumin
                                    .Cells(iRow, 3).Value = tel
                                    .Cells(iRow, 4).Value = Hptel
                                    ' With "#,###", a sum of 1234567 shows as 1,234,567, and a sum
                                    ' of zero shows as an empty cell.
                                    .Cells(iRow, 5).Value = Format(cashkumak, "#,###")
                                    iRow += 1
                                End If

                                '---------------------------------------------------------------------------------
                                '   진행바
                                '---------------------------------------------------------------------------------
                                Bar.Value = (getCnt / TotalCnt) * 100
                                Bar.Text = Bar.Value & " %"
                            Next
                            .RowCount = .GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1

                        End With

                        dt.Dispose()
                        dt = Nothing
                End Select


        End Select

    End Sub

    ''' <summary>
    ''' Returns True only for a numeric string of 10 or 11 characters whose first three characters
    ''' are one of the listed mobile prefixes.
    ''' </summary>
    Private Function isMobileNumber(phoneNumber As String) As Boolean
        If Not IsNumeric(phoneNumber) Then Return False
        ' The length test follows the numeric test. For example, an 11-digit value starting 010
        ' passes both, while a 10-digit value starting 02 fails later at the prefix check.
        If Len(phoneNumber) < 10 Or Len(phoneNumber) > 11 Then Return False

        ' The prefix is taken from the text as given, so a value that IsNumeric accepts but that
        ' does not start with these digits is rejected here.
        Dim type As String = VB.Left(phoneNumber, 3)
        If type = "010" OrElse type = "011" OrElse type = "017" OrElse type = "018" OrElse type = "019" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts one summary row at Row in the spread's active sheet and moves Row past it, so the
    ''' caller's next receipt or summary lands below. Gubun 1 labels the row with sumR.SumYmd as a
    ''' day total, and any other value gives the grand-total label.
    ''' </summary>
    Private Sub SpreadSumInsert(ByVal Gubun As Integer, ByVal Spr As FarPoint.Win.Spread.FpSpread, ByVal sumR As ListSumRecord, ByRef Row As Integer)
        With Spr.ActiveSheet
            ' AddRows pushes the row currently at Row and everything below it down by one, so
            ' earlier cells are never overwritten.
            .AddRows(Row, 1)
            .AddSpanCell(Row, 0, 1, 2)
            ' Val turns SumYmd into a number, and the eight digits fill the zeros of the pattern
            ' in order: year, month, then day.
            .Cells(Row, 0).Value = IIf(Gubun = 1, Format(Val(sumR.SumYmd), "0000년 00월 00일 합계"), "총 합 계 ===>")
            .AddSpanCell(Row, 2, 1, 2)
            .Cells(Row, 2).Value = "건수(승인/취소)"
            .AddSpanCell(Row, 4, 1, 2)
            ' Counts are shown approved first, then cancelled; for example, 1234 approved and 5
            ' cancelled show as 1,234/5. The money pair below follows the same order.
            .Cells(Row, 4).Value = Format(sumR.AuthCnt, "#,##0") & "/" & Format(sumR.CancelCnt, "#,##0")
            .Cells(Row, 6).Value = "금액(승인/취소)"
            .AddSpanCell(Row, 7, 1, 3)
            .Cells(Row, 7).Value = Format(sumR.AuthMoney, "#,##0") & "/" & Format(sumR.CancelMoney, "#,##0")
            ' Colour and bold font span every column of the row, so summary rows stand out from
            ' receipt rows across the full sheet width.
            .Cells(Row, 0, Row, .ColumnCount - 1).ForeColor = System.Drawing.Color.Blue
            .Cells(Row, 0, Row, .ColumnCount - 1).Font = New System.Drawing.Font("돋움", 10.0F, System.Drawing.FontStyle.Bold)
            ' Advancing the ByRef Row is what lets the caller chain a subtotal and the grand total
            ' without recomputing positions.
            Row += 1
        End With
    End Sub

End Class
