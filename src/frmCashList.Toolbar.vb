' Toolbar and context-menu handlers for the cash and card list form: search, print, Excel export,
' print setup, close, and right-click actions on the grid rows. Each toolbar action first reads
' tab_List to pick a group (cash, card or MH card). It then reads that group's inner tab control
' to pick one of its three spreads. Search, print and export therefore always act on the grid the
' user is looking at. The right-click handler makes the clicked row active, and the two menu
' handlers read that active row. Both menu handlers end by calling btn_mSearch_Click so the
' current grid is reloaded.
Option Explicit On
Imports pelnodexModCommon.modCommon
Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Prints one sheet of a spread on paper. sprObj is late-bound, so any control with Sheets and
    ''' PrintSheet members works here. nSheet defaults to 0 and picks both the sheet whose PrintInfo
    ''' is set and the sheet that is printed.
    ''' </summary>
    Private Sub SpreadToPaper(ByVal sprObj As Object, ByVal pTitle As String, ByVal pGigan As String, Optional ByVal nSheet As Integer = 0)
        Dim PrintInfo As New FarPoint.Win.Spread.PrintInfo
        Dim myMargin As New FarPoint.Win.Spread.PrintMargin
        Dim myHeader_L As String
        Dim myHeader_C As String
        Dim myDate As String
        ' The slash sequences are Spread print header codes that set font, size and style. /c, /l
        ' and /r switch alignment, /p and /pc insert the page number and page count, and /n breaks
        ' the line.
        Dim font_Body As String = "/c/fn""돋움""/fz""16""/fb1/fs1/fu1/f1"
        myDate = Format(Date.Now, "yyyy년 MM월 dd일")
        ' Builds the centred title line in the large font. The two /n codes leave blank lines
        ' before the detail line.
        myHeader_C = font_Body & "/f1/c" & pTitle & "/n /n "
        ' Builds the detail line in the smaller font: print date on the left, period in the
        ' centre, and page x of y on the right.
        myHeader_L = "/l/fn""돋움""/fz""10""/fb1/fu0/fs2/f2 출력일자 : " & _
                myDate & "/c기간 : " & _
                pGigan & "/rPage: /p///pc /n"
        myMargin.Left = 50
        myMargin.Right = 0
        myMargin.Top = 50
        myMargin.Bottom = 10
        PrintInfo.PrintType = FarPoint.Win.Spread.PrintType.All
        PrintInfo.Orientation = FarPoint.Win.Spread.PrintOrientation.Landscape
        PrintInfo.ShowRowHeader = FarPoint.Win.Spread.PrintHeader.Hide
        PrintInfo.UseSmartPrint = True
        PrintInfo.ShowGrid = True
        PrintInfo.ShowShadows = False
        PrintInfo.Margin = myMargin
        ' The title block comes first, so it prints above the date/period/page line. HeaderHeight
        ' reserves room for both lines.
        PrintInfo.Header = myHeader_C & myHeader_L
        PrintInfo.HeaderHeight = 70
        ' PrintInfo has to be assigned to the sheet before PrintSheet is called, otherwise the
        ' sheet prints with whatever settings it already had.
        sprObj.Sheets(nSheet).PrintInfo = PrintInfo
        sprObj.PrintSheet(nSheet)
    End Sub

    ''' <summary>
    ''' Runs the query for the grid on the visible tab. Each inner tab index is passed on one higher
    ''' (tab 0 becomes 1, and so on). Unlisted tab indexes do nothing. The menu handlers below also
    ''' call this method directly to refresh the grid after a change.
    ''' </summary>
    Private Sub btn_mSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_mSearch.Click
        Dim tabIdx As Integer
        tabIdx = tab_List.SelectedTabIndex
        Select Case tabIdx
            Case 0
                Select Case tab_CashControl.SelectedTabIndex
                    Case 0 : search_Cash(1)

                    Case 1 : search_Cash(2)

                    Case 2 : search_Cash(3)

                    Case Else
                End Select
            Case 1
                Select Case tab_CardControl.SelectedTabIndex
                    Case 0 : search_card(1)
                    Case 1 : search_card(2)
                    Case 2 : search_card(3)
                End Select
            Case 2
                Select Case tab_MHCardControl.SelectedTabIndex
                    Case 0 : search_MHcard(1)
                    Case 1 : search_MHcard(2)
                    Case 2 : search_MHcard(3)
                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Checks the date range, builds the period text, then picks the spread and title from the
    ''' visible tabs. It refuses to print an empty grid before handing the rest to SpreadToPaper.
    ''' </summary>
    Private Sub btn_mPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_mPrint.Click
        Dim tmpGigan As String                  ' 달력
        Dim myTitle As String                   ' 제목
        Dim tabIdx As Integer                   ' 탭번호
        ' The two date texts are compared as strings. This gives chronological order only while
        ' both keep the same zero-padded dashed form. After the check, each date has its dashes
        ' removed and is turned into an integer. The eight digits are then split 4/2/2 into year,
        ' month and day text for the period string.
        If dt_pSYmd.Text > dt_pEYmd.Text Then
            Msg("시작일자가 종료일자보다 큽니다.!!", MessageBoxButtons.OK, 1, "")
            Exit Sub
        End If
        ' 달력 타이틀에 출력
        tmpGigan = Format(CInt(Replace(dt_pSYmd.Text, "-", "")), "0000년 00월 00일") & " ~ " & Format(CInt(Replace(dt_pEYmd.Text, "-", "")), "0000년 00월 00일")
        tabIdx = tab_List.SelectedTabIndex
        Select Case tabIdx
            Case 0
                Select Case tab_CashControl.SelectedTabIndex
                    Case 0
                        ' 타이틀 고정
                        myTitle = "현금영수증 승인리스트"
                        ' GetLastNonEmptyRow gives the index of the last row holding data. With
                        ' data only in row 0 the result is 0, and 0 < 1 shows the no-data message.
                        ' Printing therefore needs data to reach at least row 1.
                        If spr_Cashlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_Cashlist1, myTitle, tmpGigan)
                    Case 1
                        ' 타이틀 고정
                        myTitle = "현금영수증 미송신리스트"
                        If spr_Cashlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_Cashlist2, myTitle, tmpGigan)
                    Case 2
                        ' 타이틀 고정
                        Select Case spr_Cashlist3.ActiveSheetIndex
                            Case 1
                                myTitle = "현금영수증취소환자리스트"
                            Case 2
                                myTitle = "환자별금액리스트"
                            Case Else
                                myTitle = "현금영수증오류리스트"
                        End Select
                        ' Here 1 is added before comparing, so a last data row of 0 gives 1, which
                        ' is not below 1, and printing goes on. Only a negative result stops it,
                        ' which is stricter on emptiness than the plain < 1 checks above.
                        If spr_Cashlist3.Sheets(spr_Cashlist3.ActiveSheetIndex).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        ' The active sheet index is passed through, so the sheet that was checked
                        ' is the sheet that gets printed.
                        SpreadToPaper(spr_Cashlist3, myTitle, tmpGigan, spr_Cashlist3.ActiveSheetIndex)
                    Case Else
                End Select
            Case 1
                Select Case tab_CardControl.SelectedTabIndex
                    Case 0
                        myTitle = "카드 승인리스트"
                        If spr_Cardlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_Cardlist1, myTitle, tmpGigan)
                    Case 1
                        myTitle = "카드사별 승인리스트"
                        If spr_Cardlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_Cardlist2, myTitle, tmpGigan)
                    Case 2
                        myTitle = "카드사별 집계"
                        ' Same +1 form as the multi-sheet cash grid: a single data row at index 0
                        ' is enough to print.
                        If spr_Cardlist3.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")

                            Exit Sub
                        End If
                        SpreadToPaper(spr_Cardlist3, myTitle, tmpGigan)

                End Select
            Case 2
                Select Case tab_MHCardControl.SelectedTabIndex
                    Case 0
                        ' The MH card group mirrors the card group, with the same titles and the
                        ' same emptiness checks, each applied to its own spread.
                        myTitle = "카드 승인리스트"
                        If spr_MHCardlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_MHCardlist1, myTitle, tmpGigan)
                    Case 1
                        myTitle = "카드사별 승인리스트"
                        If spr_MHCardlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_MHCardlist2, myTitle, tmpGigan)
                    Case 2
                        myTitle = "카드사별 집계"
                        If spr_MHCardlist3.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("출력할 자료가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                        SpreadToPaper(spr_MHCardlist3, myTitle, tmpGigan)

                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Works in two passes over the same tab selection. The first pass checks for data and picks a
    ''' default file name. The second pass runs only after the save dialog returns OK and writes the
    ''' chosen spread.
    ''' </summary>
    Private Sub btn_mExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_mExcel.Click
        Dim saveFileName As String

        Dim sheetNum As Integer = 0
        Dim FilePath As String = ""

        Select Case tab_List.SelectedTabIndex
            Case 0
                Select Case tab_CashControl.SelectedTabIndex
                    Case 0
                        FilePath = "현금영수증승인리스트"
                        If spr_Cashlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 1
                        FilePath = "현금영수증미송신리스트"
                        If spr_Cashlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 2
                        ' sheetNum is kept from the first pass so the second pass unprotects the
                        ' same sheet of the third cash grid that was checked here.
                        sheetNum = spr_Cashlist3.ActiveSheetIndex
                        Select Case sheetNum
                            Case 1
                                FilePath = "현금영수증취소환자리스트"
                            Case 2
                                FilePath = "환자별금액리스트"
                            Case Else
                                FilePath = "현금영수증오류리스트"
                        End Select
                        ' Adding 1 lets a grid whose only data is in row 0 be exported, unlike the
                        ' < 1 checks in the other cases.
                        If spr_Cashlist3.Sheets(sheetNum).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                End Select
            Case 1

                Select Case tab_CardControl.SelectedTabIndex

                    Case 0
                        FilePath = "카드승인리스트"
                        If spr_Cardlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 1
                        FilePath = "카드사별승인리스트"
                        If spr_Cardlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 2
                        FilePath = "카드사별집계"
                        If spr_Cardlist3.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If
                End Select

            Case 2

                Select Case tab_MHCardControl.SelectedTabIndex

                    Case 0
                        FilePath = "카드승인리스트"
                        If spr_MHCardlist1.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 1
                        FilePath = "카드사별승인리스트"
                        If spr_MHCardlist2.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                    Case 2
                        FilePath = "카드사별집계"
                        If spr_MHCardlist3.Sheets(0).GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1 < 1 Then
                            Msg("저장할 자료가 없습니다.", MessageBoxButtons.OK, 1, "")
                            Exit Sub
                        End If

                End Select
            Case Else
        End Select


        ' If no tab case matched, FilePath is still empty and the suggested name is just the
        ' extension. The second pass then matches no case, so nothing is written.
        SaveFileDialog1.Filter = "xls files (*.xls)|*.xls|All files (*.*)|*.*"
        SaveFileDialog1.FileName = FilePath & ".xls"

        ' Cancelling the dialog leaves every grid untouched and writes no file.
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            saveFileName = SaveFileDialog1.FileName
            Select Case tab_List.SelectedTabIndex
                Case 0
                    Select Case tab_CashControl.SelectedTabIndex
                        Case 0
                            ' Sheet protection is turned off on the exported sheet before
                            ' SaveExcel is called. The same numeric save-flags value is passed in
                            ' every case except one.
                            spr_Cashlist1.Sheets(0).Protect = False
                            spr_Cashlist1.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))

                        Case 1
                            spr_Cashlist2.Sheets(0).Protect = False
                            spr_Cashlist2.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))

                        Case 2
                            spr_Cashlist3.Sheets(sheetNum).Protect = False
                            ' The multi-sheet cash grid uses the SaveExcel overload without save
                            ' flags, and only sheetNum has its protection cleared.
                            spr_Cashlist3.SaveExcel(saveFileName)

                    End Select
                Case 1

                    Select Case tab_CardControl.SelectedTabIndex

                        Case 0
                            spr_Cardlist1.Sheets(0).Protect = False
                            spr_Cardlist1.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))

                        Case 1
                            spr_Cardlist2.Sheets(0).Protect = False
                            spr_Cardlist2.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))

                        Case 2
                            spr_Cardlist3.Sheets(0).Protect = False
                            spr_Cardlist3.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))
                    End Select

                Case 2

                    Select Case tab_MHCardControl.SelectedTabIndex

                        Case 0
                            spr_MHCardlist1.Sheets(0).Protect = False
                            spr_MHCardlist1.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))
                        Case 1
                            spr_MHCardlist2.Sheets(0).Protect = False
                            spr_MHCardlist2.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))
                        Case 2
                            spr_MHCardlist3.Sheets(0).Protect = False
                            spr_MHCardlist3.SaveExcel(saveFileName, CType(8346, FarPoint.Excel.ExcelSaveFlags))
                    End Select
                Case Else
            End Select
        End If
    End Sub

    Private Sub btn_mSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_mSetting.Click
        PrintDialog1.ShowDialog()
    End Sub

    Private Sub btn_mExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_mExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Handles right-clicks on the first cash grid and the first card grid. It decides from the
    ''' clicked row's status column whether to attach a context menu.
    ''' </summary>
    Private Sub spr_Cashlist1_CellClick(ByVal sender As Object, _
            ByVal e As FarPoint.Win.Spread.CellClickEventArgs) _
            Handles spr_Cashlist1.CellClick, spr_Cardlist1.CellClick

        ' Clicks on row or column headers have no data row behind them, so they are ignored.
        If e.RowHeader = True Or e.ColumnHeader = True Then Exit Sub

        If e.Button = MouseButtons.Right Then
            ' A right-click does not move the active row, so the clicked row is made active here: the menu's
            ' handlers work on the active row.
            sender.ActiveSheet.ActiveRowIndex = e.Row
            ' sender is late-bound, so its name is upper-cased and compared with upper-cased
            ' constants. The match therefore does not depend on letter case.
            Select Case sender.name.toUpper
                Case "spr_CashList1".ToUpper  ' CashList
                    ' Column 20 drives the cash grid's menu. "0" attaches the cash menu, "1" does
                    ' nothing, and "2" only shows a message. Any other value also does nothing.
                    Select Case spr_Cashlist1.Sheets(0).Cells(e.Row, 20).Text
                        Case "0" : MenuBar.SetContextMenuEx(sender, MenuBarCash)
                        Case "1"
                        Case "2" : Msg("승인취소된 리스트 입니다.", MessageBoxButtons.OK, 1, "")
                    End Select
                Case "spr_CardList1".ToUpper
                    ' On the card grid, the non-auto menu is attached only when column 19 reads S,
                    ' case-insensitively.
                    If spr_Cardlist1.Sheets(0).Cells(e.Row, 19).Text.ToUpper = "S" Then
                        MenuBar.SetContextMenuEx(sender, MenuBarNonAuto)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Deletes the card row behind the active row of the first card grid after a Yes confirmation.
    ''' The grid is then reloaded.
    ''' </summary>
    Private Sub mnuNonAutoDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNonAutoDelete.Click
        Dim fstr As String
        Dim pNumber As String
        Dim pChart As String
        Dim strYmd As String

        With spr_Cardlist1.Sheets(0)
            ' The active row is the right-clicked one (spr_Cashlist1_CellClick); it is checked again here, so a row
            ' is deleted only if it still shows S in column 19.
            If UCase(Trim(.Cells(.ActiveRowIndex, 19).Text)) = "S" Then
                If Msg("수기등록 전표를 삭제하시겠습니까?", MessageBoxButtons.YesNo, 1, "") = System.Windows.Forms.DialogResult.Yes Then
                    ' The row's key comes from column 0 (date with dashes removed), column 1
                    ' (number) and column 3 (chart).
                    strYmd = Replace(.Cells(.ActiveRowIndex, 0).Text, "-", "")
                    pNumber = .Cells(.ActiveRowIndex, 1).Text
                    pChart = .Cells(.ActiveRowIndex, 3).Text

                    ' The statement is built as text. In each value, backslashes are doubled and
                    ' single quotes doubled before it is placed inside quotes. The ca_sugi = 'S'
                    ' condition limits the delete to S-marked rows even if the three key values
                    ' match others.
                    fstr = " DELETE FROM card "
                    fstr = fstr & " WHERE ca_sugi ='S' "
                    fstr = fstr & " AND ca_chart = '" & Replace(Replace(pChart, "\", "\\"), "'", "''") & "' "
                    fstr = fstr & " AND ca_ymd = '" & Replace(Replace(strYmd, "\", "\\"), "'", "''") & "' "
                    fstr = fstr & " AND ca_number = '" & Replace(Replace(pNumber, "\", "\\"), "'", "''") & "' "
                    My_EXECUTE(myCon, fstr, "")

                    ' Re-runs the search for the visible tab so the deleted row disappears from
                    ' the grid.
                    btn_mSearch_Click(btn_mSearch, New System.EventArgs)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Cancels the cash receipt approval on the active row of the first cash grid after the user
    ''' confirms it.
    ''' </summary>
    Private Sub mnuCashOneCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCashOneCancel.Click
        Dim strAuth As String                   '승인번호
        Dim strName As String
        Dim strChart As String
        Dim strYmd As String                    '전표일자
        With spr_Cashlist1.Sheets(0)
            strChart = Trim(.Cells(.ActiveRowIndex, 3).Text)
            strName = Trim(.Cells(.ActiveRowIndex, 5).Text)
            ' A row whose column 7 already shows the cancelled text stops here with a message,
            ' before any approval number is read.
            If Trim(.Cells(.ActiveRowIndex, 7).Text) = "취소" Then
                Msg("이미 취소된 건입니다", MessageBoxButtons.OK, 1, "")
                Exit Sub

            End If
            strAuth = Trim(.Cells(.ActiveRowIndex, 8).Text)
            ' A blank approval number in column 8 ends the handler silently, with no message.
            If Trim(strAuth) = "" Then Exit Sub
            strYmd = Replace(.Cells(.ActiveRowIndex, 16).Text, "-", "")

            ' The question shows name, chart, date and approval number. The date is the column 16
            ' text with dashes removed, turned into a number by Val and split 4/2/2 for display.
            ' Only a Yes answer goes on.
            If Msg(strName & "(" & strChart & ")" & "님의 " & Format(Val(strYmd), "0000년 00월 00일") & " 현금영수증승인내역(승인번호:" & _
                   strAuth & ")을 취소하시겠습니까?", MessageBoxButtons.YesNo, 2, "") = System.Windows.Forms.DialogResult.Yes Then

                ' The row index, not the cell values, is what goes to oneAuthCancel. The search is
                ' then re-run to show the row's new state.
                oneAuthCancel(.ActiveRowIndex)
                btn_mSearch_Click(btn_mSearch, New System.EventArgs)
            End If
        End With
    End Sub

End Class
