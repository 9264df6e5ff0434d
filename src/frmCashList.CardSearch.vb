' Loads card payment records from the database into the form's FarPoint grids and sets up
' grouping, group-footer sums and Ctrl+F search on those grids. search_card fills spr_Cardlist1 or
' spr_Cardlist2 from CardSql, one line per record, with SpreadSumInsert and DayGoInsert adding a
' subtotal for each run of equal Ymd and a grand total at the end; its flag 3 builds its own query
' grouped by ca_meaibmyung and ca_ymd. search_MHcard does the same for MediCardRecord rows through
' MediCardSql, but writes one subtotal for the whole result. Spr_Grouping turns grouping on for
' the list grids, and the Grouped handlers then put Sum on the amount columns of each group
' footer.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports FarPoint.Win

Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

#Region " Windows Form 디자이너에서 생성한 코드 "

#End Region
    ''' <summary>
    ''' Flag picks the output: 1 and 2 list single records in spr_Cardlist1 or spr_Cardlist2 and
    ''' differ only in column 0 (formatted Ymd for 1, MaeibMyung for 2); 3 fills spr_Cardlist3 with
    ''' per-group counts and amounts. Any other value writes nothing.
    ''' </summary>
    Public Sub search_card(ByVal Flag As Integer)
        Dim wstr As String = ""
        Dim wtbth As DataTable
        Dim Card As New CardRecord
        ' The subtotal test below depends on a new CardRecord having Ymd Nothing, so no subtotal
        ' is written before the first row.
        Dim oldCard As New CardRecord
        ' CardSum holds the counts and amounts of the day being read; DayGoInsert merges each
        ' finished day into TotalSum, which becomes the grand total row.
        Dim CardSum As New ListSumRecord
        Dim TotalSum As New ListSumRecord
        ' Next grid row to write. It is passed to SpreadSumInsert at each subtotal point, so rows
        ' added there must be reflected in it or later writes land on them.
        Dim wrow As Integer = 0

        Select Case Flag
            Case 1, 2
                ' IIf evaluates both arguments and returns Object; with Option Strict Off the
                ' result converts to FpSpread without a cast.
                Dim _spr As FarPoint.Win.Spread.FpSpread = IIf(Flag = 1, spr_Cardlist1, spr_Cardlist2)
                wstr = CardSql(Flag)

                wtbth = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, wstr, pelnodexModCommon.modCommon.WSREC.DBDir)

                ' Clearing to zero first removes every row of an earlier search, sum rows
                ' included.
                _spr.Sheets(0).RowCount = 0
                If wtbth.Rows.Count > 0 Then
                    ' Sized to the data rows only; subtotal and total rows written by
                    ' SpreadSumInsert come on top of this count.
                    _spr.Sheets(0).RowCount = wtbth.Rows.Count
                    For i As Integer = 0 To wtbth.Rows.Count - 1
                        ' Handles pending window messages on each row, so the form keeps
                        ' repainting while a large result loads.
                        System.Windows.Forms.Application.DoEvents()
                        Card = New CardRecord
                        CardRReadFromDatarow(wtbth.Rows(i), Card)
                        ' Days are split by consecutive rows: a change of Ymd closes the previous
                        ' day, writes its subtotal, merges it into TotalSum and starts a new
                        ' CardSum. For Ymd values A, A, B, a subtotal for A goes in before the B
                        ' row. If rows of one Ymd are not next to each other, that Ymd gets
                        ' several subtotals.
                        If oldCard.Ymd IsNot Nothing AndAlso oldCard.Ymd <> Card.Ymd Then
                            SpreadSumInsert(1, _spr, CardSum, wrow)
                            DayGoInsert(CardSum, TotalSum)
                            CardSum = New ListSumRecord
                        End If
                        ' Val turns Ymd into a number and the digit mask inserts dashes, so the
                        ' eight digits 12345678 show as 1234-56-78.
                        _spr.Sheets(0).Cells(wrow, 0).Value = IIf(Flag = 1, Format(Val(Card.Ymd), "0000-00-00"), (Card.MaeibMyung))
                        _spr.Sheets(0).Cells(wrow, 1).Value = Card.Number
                        ' Only "1" shows as inpatient (입원); any other value, empty included, shows
                        ' as outpatient (외래).
                        If Card.Weibgu = "1" Then
                            _spr.Sheets(0).Cells(wrow, 2).Value = "입원"
                        Else
                            _spr.Sheets(0).Cells(wrow, 2).Value = "외래"
                        End If
                        _spr.Sheets(0).Cells(wrow, 3).Value = Card.Chart
                        _spr.Sheets(0).Cells(wrow, 4).Value = Card.Yuhyung
                        _spr.Sheets(0).Cells(wrow, 5).Value = Card.Suname
                        ' The card number is decrypted with the ca_enctype value read straight
                        ' from this DataTable row. Appending "" before Trim turns Nothing or
                        ' DBNull into an empty string.
                        Dim wvalue As String = pelnodexModCommon.modCommon.DecryptValue(Trim(Card.cardNO & ""), Trim(wtbth.Rows(i)("ca_enctype") & ""))
                        _spr.Sheets(0).Cells(wrow, 6).Value = wvalue

                        ' Cancel "0" marks an approval: column 7 shows 승인 and a 취소 button goes
                        ' into the column CellX finds under "취소". Any other value shows 취소 text
                        ' and gets no button. The totals further down test for "1", so a value
                        ' that is neither "0" nor "1" displays as cancelled but is counted as
                        ' approved.
                        If Card.Cancel = "0" Then
                            Dim mButton As New ButtonCellType
                            _spr.Sheets(0).Cells(wrow, 7).Value = "승인"
                            talleRio.modComSpread.CellX(_spr.Sheets(0), wrow, "취소").CellType = mButton
                            mButton.Text = "취소"
                        Else
                            _spr.Sheets(0).Cells(wrow, 7).Value = "취소"
                        End If
                        _spr.Sheets(0).Cells(wrow, 9).Value = Card.AuthNum    '승인번호
                        ' A fourteen-digit Okymd is shown as date and time by the same digit mask,
                        ' for example 12345678901234 becomes 1234-56-78 90:12:34.
                        _spr.Sheets(0).Cells(wrow, 10).Value = Format(Val(Card.Okymd), "0000-00-00 00:00:00")      '승인일시
                        _spr.Sheets(0).Cells(wrow, 11).Value = Format((Card.Kumak), "#,##0")      '승인금액
                        ' Supply price is the amount less VAT: Kumak 11000 and Vat 1000 give
                        ' "10,000".
                        _spr.Sheets(0).Cells(wrow, 12).Value = Format((Card.Kumak - Card.Vat), "#,##0")      '공급가
                        _spr.Sheets(0).Cells(wrow, 13).Value = Format((Card.Vat), "#,##0")      '부가세
                        _spr.Sheets(0).Cells(wrow, 14).Value = Format((Card.Svckumak), "#,##0")      '봉사료
                        _spr.Sheets(0).Cells(wrow, 15).Value = Card.Saup          '사
                        _spr.Sheets(0).Cells(wrow, 16).Value = Card.Jinchal       '진
                        _spr.Sheets(0).Cells(wrow, 17).Value = Card.Ymd           '영수증일자
                        _spr.Sheets(0).Cells(wrow, 18).Value = Card.Sunapgu       '선납구분
                        _spr.Sheets(0).Cells(wrow, 19).Value = Card.Sugi       '사기 //21.09.24 
                        wrow = wrow + 1
                        ' Keeps this record so the next row can be checked for a change of day.
                        oldCard = Card
                        ' SumYmd is overwritten on every row, so a subtotal carries the Ymd of the
                        ' last row it counted.
                        CardSum.SumYmd = Card.Ymd
                        If Card.Cancel = "1" Then
                            CardSum.CancelCnt += 1
                            CardSum.CancelMoney += Card.Kumak
                        Else
                            CardSum.AuthCnt += 1
                            CardSum.AuthMoney += Card.Kumak
                        End If
                    Next
                    ' The last day is still open in CardSum when the loop ends. It is merged into
                    ' TotalSum first, then its subtotal and the grand total are written. This is
                    ' the reverse of the order inside the loop, where SpreadSumInsert runs before
                    ' DayGoInsert.
                    DayGoInsert(CardSum, TotalSum)
                    ' Merges equal neighbouring cells in column 0, so a repeated date (flag 1) or
                    ' MaeibMyung (flag 2) shows as one tall cell.
                    _spr.Sheets(0).SetColumnMerge(0, FarPoint.Win.Spread.Model.MergePolicy.Always)
                    SpreadSumInsert(1, _spr, CardSum, wrow)
                    SpreadSumInsert(2, _spr, TotalSum, wrow)
                Else
                    ' With no rows the grid stays empty and the user is told nothing was found
                    ' (조회내역이 없습니다).
                    pelnodexModCommon.modCommon.Msg("조회내역이 없습니다.!!", MessageBoxButtons.OK, 1, "")
                End If

            ' The summary query is built here rather than in CardSql. It returns one row for each
            ' ca_meaibmyung and ca_ymd pair, with no ORDER BY, so rows keep the order the server
            ' returns.
            Case 3
                wstr = ""
                wstr &= vbLf & "SELECT ca_meaibmyung, ca_ymd,"
                ' sum(case … then 1 end) with no ELSE gives NULL, not zero, for a group with no
                ' matching rows, and that value is written to the grid as it is.
                wstr &= vbLf & "       sum(case when ca_cancel = 0 then 1 end) as apply_count ,"
                wstr &= vbLf & "       sum(case when ca_cancel = 0 then ca_amount end) as apply_amount,"
                wstr &= vbLf & "       sum(case when ca_cancel = 1 then 1 end) as cancel_count ,"
                wstr &= vbLf & "       sum(case when ca_cancel = 1 then ca_amount end) as cancel_amount,"
                ' tot_count counts every non-null ca_cancel and tot_amount sums every amount, so
                ' each equals approved plus cancelled only when ca_cancel holds 0 or 1.
                wstr &= vbLf & "       count(ca_cancel) as tot_count,"
                wstr &= vbLf & "       sum(ca_amount) as tot_amount"
                wstr &= vbLf & "FROM card "
                ' Picker text is stripped of dashes and compared as a string: rb_Gubun1 filters on
                ' ca_ymd, rb_Gubun2 on the first eight characters of ca_authdate.
                If rb_Gubun1.Checked = True Then '매출일자
                    wstr &= vbLf & "WHERE ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    wstr &= vbLf & "AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                ElseIf rb_Gubun2.Checked = True Then '승인일자
                    wstr &= vbLf & "WHERE LEFT(ca_authdate,8) >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    wstr &= vbLf & "AND LEFT(ca_authdate,8) <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                End If
                ' Optional filters are added only for non-blank text, and MySqlHelper.EscapeString
                ' escapes the value before it goes between quotes.
                If Trim(com_CardName.Text) <> "" Then
                    wstr &= vbLf & "AND ca_meaibmyung = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(Trim(com_CardName.Text)) & "' "
                End If
                If Trim(txt_code.Text) <> "" Then
                    wstr &= vbLf & "AND ca_chart = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(Trim(txt_code.Text)) & "' "
                End If
                wstr &= vbLf & "GROUP BY ca_meaibmyung, ca_ymd "

                wtbth = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, wstr, pelnodexModCommon.modCommon.WSREC.DBDir)

                spr_Cardlist3.Sheets(0).RowCount = 0
                If wtbth.Rows.Count > 0 Then
                    spr_Cardlist3.Sheets(0).RowCount = wtbth.Rows.Count
                    For i As Integer = 0 To wtbth.Rows.Count - 1
                        ' Columns 0–7 follow the SELECT list in order: name, date, approved count
                        ' and amount, cancelled count and amount, total count and amount.
                        spr_Cardlist3.Sheets(0).Cells(i, 0).Value = wtbth.Rows(i).Item("ca_meaibmyung")
                        spr_Cardlist3.Sheets(0).Cells(i, 1).Value = pelnodexModCommon.modCommon.Dtrim(wtbth.Rows(i).Item("ca_ymd"))
                        spr_Cardlist3.Sheets(0).Cells(i, 2).Value = wtbth.Rows(i).Item("apply_count")
                        spr_Cardlist3.Sheets(0).Cells(i, 3).Value = wtbth.Rows(i).Item("apply_amount")
                        spr_Cardlist3.Sheets(0).Cells(i, 4).Value = wtbth.Rows(i).Item("cancel_count")
                        spr_Cardlist3.Sheets(0).Cells(i, 5).Value = wtbth.Rows(i).Item("cancel_amount")
                        spr_Cardlist3.Sheets(0).Cells(i, 6).Value = wtbth.Rows(i).Item("tot_count")
                        spr_Cardlist3.Sheets(0).Cells(i, 7).Value = wtbth.Rows(i).Item("tot_amount")
                    Next
                End If
        End Select

        ' Drops the table reference for every flag, including one that matched no case.
        wtbth = Nothing
    End Sub

    ''' <summary>
    ''' Unlike search_card, this runs MediCardSql(Flag) once for every flag before branching. Flags
    ''' 1 and 2 fill spr_MHCardlist1 or spr_MHCardlist2, and 3 fills spr_MHCardlist3. It splits
    ''' nothing by day: all rows go into one CardSum, written once as a subtotal and once, through
    ''' MHTotal, as the total. An empty result returns without a message.
    ''' </summary>
    Public Sub search_MHcard(ByVal Flag As Integer)
        Dim wstr As String = ""
        Dim CardSum As New ListSumRecord
        Dim wtbth As DataTable
        Dim MH As pelnodexCalculateStructure.clsCalculateStructure.MediCardRecord
        Dim MHTotal As New ListSumRecord

        Dim wrow As Integer = 0

        wstr = MediCardSql(Flag)

        wtbth = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, wstr, pelnodexModCommon.modCommon.WSREC.DBDir)

        Select Case Flag
            Case 1, 2
                ' Same IIf selection as search_card: an Object result converted implicitly.
                Dim _spr As FarPoint.Win.Spread.FpSpread = IIf(Flag = 1, spr_MHCardlist1, spr_MHCardlist2)

                _spr.Sheets(0).RowCount = 0
                ' Returns with the grid already cleared. Unlike search_card, no "no results"
                ' message is shown.
                If wtbth.Rows.Count = 0 Then
                    Exit Sub
                Else
                    _spr.Sheets(0).RowCount = wtbth.Rows.Count
                    With _spr.Sheets(0)
                        For i As Integer = 0 To wtbth.Rows.Count - 1
                            MH = New pelnodexCalculateStructure.clsCalculateStructure.MediCardRecord
                            MHCardRReadFromDatarow(wtbth.Rows(i), MH)

                            ' Column 0 is Ymd with dashes for flag 1 and the raw AcquiredCD for
                            ' flag 2. Every other column is found by the key passed to Columns, so
                            ' the grid's column keys must match these strings.
                            .Cells(wrow, 0).Value = IIf(Flag = 1, Format(Val(MH.Ymd), "0000-00-00"), MH.AcquiredCD)  '발행일자
                            .Cells(wrow, .Columns("영수번호").Index).Value = MH.Number       '영수번호
                            If MH.Weibgu = "1" Then
                                .Cells(wrow, .Columns("외입").Index).Value = "입원" '입원
                            Else
                                .Cells(wrow, .Columns("외입").Index).Value = "외래"
                            End If
                            .Cells(wrow, .Columns("차트번호").Index).Value = MH.Chart
                            .Cells(wrow, .Columns("유형").Index).Value = MH.Yuhyung
                            .Cells(wrow, .Columns("수진자명").Index).Value = MH.Suname
                            ' CDbl throws InvalidCastException on an empty or non-numeric
                            ' AprvCancel. Zero shows 승인, and any other number shows 취소.
                            If CDbl(MH.AprvCancel) = 0 Then
                                .Cells(wrow, .Columns("승인여부").Index).Value = "승인"
                            Else
                                .Cells(wrow, .Columns("승인여부").Index).Value = "취소"
                            End If

                            .Cells(wrow, .Columns("승인번호").Index).Value = MH.AprvNo
                            ' Only the date is shown here, unlike the date and time written for
                            ' Okymd in search_card.
                            .Cells(wrow, .Columns("승인일시").Index).Value = Format(Val(MH.AprvYmd), "0000-00-00")
                            ' The "#,###" mask turns zero into an empty string, where
                            ' search_card's "#,##0" shows 0.
                            .Cells(wrow, .Columns("승인금액").Index).Value = Format(Val(MH.Kumak), "#,###")
                            .Cells(wrow, .Columns("사").Index).Value = MH.Saup
                            .Cells(wrow, .Columns("진").Index).Value = MH.Jinchal
                            ' Keeps the whole MediCardRecord on its grid row, so the record stays
                            ' reachable from that row after the fill.
                            .Rows(wrow).Tag = MH
                            wrow = wrow + 1

                            CardSum.SumYmd = MH.Ymd
                            ' The cancelled branch converts Kumak with CDbl and the approved
                            ' branch with Val: a Kumak of "abc" throws in the first and adds 0 in
                            ' the second.
                            If MH.AprvCancel = "1" Then
                                CardSum.CancelCnt += 1
                                CardSum.CancelMoney += CDbl(MH.Kumak)
                            Else
                                CardSum.AuthCnt += 1
                                CardSum.AuthMoney += Val(MH.Kumak)
                            End If

                        Next

                        ' One DayGoInsert folds the whole result into MHTotal, then a subtotal row
                        ' and a total row are written after the data.
                        DayGoInsert(CardSum, MHTotal)
                        _spr.Sheets(0).SetColumnMerge(0, FarPoint.Win.Spread.Model.MergePolicy.Always)
                        SpreadSumInsert(1, _spr, CardSum, wrow)
                        SpreadSumInsert(2, _spr, MHTotal, wrow)
                    End With

                End If
            Case 3 '카드매출집계

                spr_MHCardlist3.Sheets(0).RowCount = 0
                If wtbth.Rows.Count > 0 Then
                    With spr_MHCardlist3.Sheets(0)
                        .RowCount = wtbth.Rows.Count
                        For i As Integer = 0 To wtbth.Rows.Count - 1
                            ' Column 0 shows MediAcquireCD of the trimmed mh_acquirecd, with
                            ' DBNull read as "". The columns read here (mh_aprvymd, apply_count
                            ' and the rest) must be produced by MediCardSql for flag 3.
                            .Cells(i, 0).Value = MediAcquireCD(Trim(wtbth.Rows(i).Item("mh_acquirecd") & ""))
                            .Cells(i, 1).Value = pelnodexModCommon.modCommon.Dtrim(wtbth.Rows(i).Item("mh_aprvymd"))
                            .Cells(i, 2).Value = wtbth.Rows(i).Item("apply_count")
                            .Cells(i, 3).Value = wtbth.Rows(i).Item("apply_amount")
                            .Cells(i, 4).Value = wtbth.Rows(i).Item("cancel_count")
                            .Cells(i, 5).Value = wtbth.Rows(i).Item("cancel_amount")
                            .Cells(i, 6).Value = wtbth.Rows(i).Item("tot_count")
                            .Cells(i, 7).Value = wtbth.Rows(i).Item("tot_amount")
                        Next
                    End With
                End If


        End Select
    End Sub


    ''' <summary>
    ''' Grouping is enabled with the group bar hidden and group footers shown on the cash, card and
    ''' MH list grids 1 and 2; the summary grids 3 are left as they are. Columns may be moved.
    ''' </summary>
    Public Sub Spr_Grouping()
        spr_Cashlist1.Sheets(0).GroupBarInfo.Visible = False
        spr_Cashlist1.Sheets(0).AllowGroup = True
        spr_Cashlist1.AllowColumnMove = True
        spr_Cashlist1.Sheets(0).GroupFooterVisible = True
        spr_Cashlist2.Sheets(0).GroupBarInfo.Visible = False
        spr_Cashlist2.Sheets(0).AllowGroup = True
        spr_Cashlist2.AllowColumnMove = True
        spr_Cashlist2.Sheets(0).GroupFooterVisible = True

        spr_Cardlist1.Sheets(0).GroupBarInfo.Visible = False
        spr_Cardlist1.Sheets(0).AllowGroup = True
        spr_Cardlist1.AllowColumnMove = True
        spr_Cardlist1.Sheets(0).GroupFooterVisible = True
        spr_Cardlist2.Sheets(0).GroupBarInfo.Visible = False
        spr_Cardlist2.Sheets(0).AllowGroup = True
        spr_Cardlist2.AllowColumnMove = True
        spr_Cardlist2.Sheets(0).GroupFooterVisible = True

        spr_MHCardlist1.Sheets(0).GroupBarInfo.Visible = False
        spr_MHCardlist1.Sheets(0).AllowGroup = True
        spr_MHCardlist1.AllowColumnMove = True
        spr_MHCardlist1.Sheets(0).GroupFooterVisible = True

        spr_MHCardlist2.Sheets(0).GroupBarInfo.Visible = False
        spr_MHCardlist2.Sheets(0).AllowGroup = True
        spr_MHCardlist2.AllowColumnMove = True
        spr_MHCardlist2.Sheets(0).GroupFooterVisible = True
    End Sub

    ''' <summary>
    ''' On each grouping, the sheet's data model is cast to GroupDataModel, which works only while
    ''' the sheet is grouped. Footers are turned on, footer row 0 of every group sums columns 10–12,
    ''' and the model is assigned back. A new right-aligned GroupInfo is added each time, so
    ''' GroupInfos grows with every grouping.
    ''' </summary>
    Private Sub spr_Cashlist1_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_Cashlist1.Grouped
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_Cashlist1.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_Cashlist1.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)

            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 10, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 11, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 12, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_Cashlist1.Sheets(0).Models.Data = dm
    End Sub
    ''' <summary>
    ''' Same footer setup as spr_Cashlist1: Sum on columns 10–12 of each group's footer.
    ''' </summary>
    Private Sub spr_Cashlist2_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_Cashlist2.Grouped
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_Cashlist2.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_Cashlist2.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)
            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 10, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 11, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 12, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_Cashlist2.Sheets(0).Models.Data = dm
    End Sub
    '21.09.24
    Private Sub spr_Cardlist1_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_Cardlist1.Grouped
        ' The card grids sum columns 11–13, the approval amount, supply price and VAT columns that
        ' search_card writes.
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_Cardlist1.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_Cardlist1.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)

            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 11, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 12, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 13, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_Cardlist1.Sheets(0).Models.Data = dm
    End Sub
    ''' <summary>
    ''' Same footer setup as spr_Cardlist1: Sum on columns 11–13.
    ''' </summary>
    Private Sub spr_Cardlist2_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_Cardlist2.Grouped
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_Cardlist2.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_Cardlist2.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)
            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 11, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 12, FarPoint.Win.Spread.Model.AggregationType.Sum)
            aggModel.SetCellAggregationType(0, 13, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_Cardlist2.Sheets(0).Models.Data = dm
    End Sub

    Private Sub spr_MHCardlist1_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_MHCardlist1.Grouped
        ' The MH grids sum column 9 only, in each group's footer row 0.
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_MHCardlist1.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_MHCardlist1.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)
            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 9, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_MHCardlist1.Sheets(0).Models.Data = dm
    End Sub
    ''' <summary>
    ''' Same footer setup as spr_MHCardlist1: Sum on column 9.
    ''' </summary>
    Private Sub spr_MHCardlist2_Grouped(ByVal sender As Object, ByVal e As System.EventArgs) Handles spr_MHCardlist2.Grouped
        Dim grp As FarPoint.Win.Spread.GroupInfo
        Dim g As FarPoint.Win.Spread.Model.Group
        Dim dm As FarPoint.Win.Spread.Model.GroupDataModel

        grp = New FarPoint.Win.Spread.GroupInfo()
        dm = DirectCast(spr_MHCardlist2.Sheets(0).Models.Data, FarPoint.Win.Spread.Model.GroupDataModel)
        dm.GroupFooterVisible = True
        grp.FooterHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

        spr_MHCardlist2.Sheets(0).GroupInfos.Add(grp)

        For i As Integer = 0 To dm.Groups.Count - 1
            g = DirectCast(dm.Groups(i), FarPoint.Win.Spread.Model.Group)
            Dim aggModel As IAggregationSupport = g.GroupFooter.DataModel
            aggModel.SetCellAggregationType(0, 9, FarPoint.Win.Spread.Model.AggregationType.Sum)
        Next
        spr_MHCardlist2.Sheets(0).Models.Data = dm
    End Sub

    ''' <summary>
    ''' On key release, Ctrl+F opens the spread's built-in search dialog with empty search text. The
    ''' handlers below do the same for each cash and card grid, the summary grids included.
    ''' </summary>
    Private Sub spr_Cashlist1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cashlist1.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cashlist1.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_Cashlist2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cashlist2.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cashlist2.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_Cashlist3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cashlist3.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cashlist3.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_Cardlist1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cardlist1.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cardlist1.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_Cardlist2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cardlist2.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cardlist2.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_Cardlist3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_Cardlist3.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_Cardlist3.SearchWithDialog("")
        End If
    End Sub

    ''' <summary>
    ''' The MH grids get the same Ctrl+F search, spr_MHCardlist3 included, though Spr_Grouping
    ''' leaves that grid out.
    ''' </summary>
    Private Sub spr_MHCardlist1_KeyUP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_MHCardlist1.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_MHCardlist1.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_MHCardlist2_KeyUP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_MHCardlist2.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_MHCardlist2.SearchWithDialog("")
        End If
    End Sub
    Private Sub spr_MHCardlist3_KeyUP(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spr_MHCardlist3.KeyUp
        If e.Control AndAlso e.KeyCode = Keys.F Then
            spr_MHCardlist3.SearchWithDialog("")
        End If
    End Sub
End Class
