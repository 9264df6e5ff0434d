Option Explicit On

Imports pelnodexModCommon.modCommon
Imports talleRio.modComSpread
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports FarPoint.Win.Spread
Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

	''' <summary>
	''' The method cancels one cash-receipt approval for the given row of spr_Cashlist1. It asks for
	''' a reason, decrypts the stored ID, sends the cancel through the method chosen by VanGu and,
	''' on success, writes the cancel rows and returns the amount to the payment row.
	''' </summary>
	Private Sub oneAuthCancel(Row As Integer)
		
		Dim Orgjumin As String
        Dim cCancel As Integer
		Dim Okymd As String
        Dim prevAuthNum As String
        Dim Ret As Boolean
        Dim authNum As String = ""
        Dim authYmd As String = ""
        Dim resCode As String = ""
		
		Dim Sqlstr As String
		Dim sSQL As String
        Dim CancelRsn As String

		Dim cashR As CashRecord

        ' The row's Tag must hold a CashRecord. If the Tag holds any other type, CType throws
        ' InvalidCastException.
        cashR = CType(spr_Cashlist1.Sheets(0).Rows(Row).Tag, CashRecord)

        ' Work goes on only for a row with a numeric Number and Cancel "0". Any other row returns
        ' with no message.
        If (IsNumeric(Trim(cashR.Number))) Then
            If cashR.Cancel = "0" Then				
                ' InputBox returns "" when the user presses Cancel. Val("") is 0, so that case
                ' fails the range check below and the method exits.
                CancelRsn = InputBox("현금영수증 취소사유를 입력하세요.!!" + vbCrLf + vbCrLf +
                                                vbTab + "1. 거래취소" + vbCrLf +
                                                vbTab + "2. 오류발급" + vbCrLf +
                                                vbTab + "3. 기타",  "현금영수증 취소사유 입력", "1")
                ' Val reads only leading digits. So "2" and "2abc" both pass as 2, and "4" or "0"
                ' fail. CancelRsn itself is passed on unchanged.
                If Val(CancelRsn) < 1 Or Val(CancelRsn) > 3 Then
					MsgBox("현금영수증 취소사유를 잘 못 입력하셨습니다.!!" + vbCrLf +
                           "    1. 거래취소" + vbCrLf +
                           "    2. 오류발급" + vbCrLf +
                           "    3. 기타", MsgBoxStyle.Information, "예 시 회 사")
					Exit Sub
				End If

				' The ID is decrypted with the row's own Enctype. When the result is blank,
				' nothing is sent and no message is shown.
				Orgjumin = DecryptValue(cashR.Jumin, cashR.Enctype)
				
				If Trim(Orgjumin) <> "" Then						
                    ' prevAuthNum and Okymd keep the original approval's number and time. The
                    ' cancel request and the new rows point back to the original through them, and
                    ' the WHERE clauses use prevAuthNum to find the original row.
                    prevAuthNum = cashR.AuthNum
                    Okymd = cashR.Okymd
					
                    ' The value 1 is passed to the ITInT cancel and is also written as ca_cancel
                    ' in cashlog.
                    cCancel = 1
                    Dim ErrMsg As String = Nothing
                    Dim cashAuth As New clsCashAuth

                    ' A VanGu other than "4", "2" or "5" leaves Ret False and ErrMsg Nothing. Then
                    ' nothing is written and no message is shown.
                    Select Case cashR.VanGu
                        Case "4"
                            Ret = cashAuth.KOCESCashAuthCancel("2", cashR.Saup, Orgjumin, cashR.Kumak, cashR.Vat, cashR.Svckumak, authNum, authYmd, resCode, cashR.Etc3, cashR.Etc4, False,
                                                              prevAuthNum, Okymd, CancelRsn, ErrMsg)

                        Case "2"
                            Ret = cashAuth.ITInTCashCancel(cashR.Saup, "", Orgjumin, cashR.Kumak, cCancel, cashR.Vat, cashR.Svckumak, authNum, authYmd, resCode, cashR.Etc3, cashR.Etc4, prevAuthNum, Okymd, False, CancelRsn, ErrMsg)
                        Case "5"
                            Dim processKind As String = "4"

                            ' 홈택스
                            Dim sendCodeData As String = ""

                            ' This branch returns its result as '|'-separated text. Part 1 becomes
                            ' the new approval number and part 2 the new approval date, so "a|B|C"
                            ' gives authNum "B" and authYmd "C". A reply with fewer than three
                            ' parts throws.
                            Ret = cashAuth.NPCashAuthCancel(cashR.Saup, processKind, cashR.Kumak, cashR.Vat, 0, Orgjumin, cashR.Etc3, cashR.AuthNum, cashR.Okymd, ErrMsg, sendCodeData, prevAuthNum)
                            If Ret = True Then
                                Dim tmpData As String() = Split(sendCodeData, "|")
                                authNum = tmpData(1)
                                authYmd = tmpData(2)
                            End If

                    End Select


                    If (Ret = True) Then
						
                        ' This check finds the original approval row, still with ca_cancel '0'.
                        ' Only when that row exists are the cash and cashlog rows written. The sn
                        ' update below runs whenever Ret is True.
                        Sqlstr = " SELECT  ca_number, ca_etc1, ca_etc2  FROM  cash "
                        Sqlstr = Sqlstr + vbCrLf + " WHERE ca_gubun =  '0'  "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_number = " & cashR.Number & " "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_chart = '" & cashR.Chart & "' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_jinchal = '" & cashR.Jinchal & "' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_saup = '" & cashR.Saup & "' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_yuhyung = '" & cashR.Yuhyung & "' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_weibgu = '" & cashR.Weibgu & "' "
                        Sqlstr = Sqlstr + vbCrLf + " AND ca_cancel = '0' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_sunapgu = '" & cashR.Sunapgu & "' "
                        Sqlstr = Sqlstr & vbCrLf & " AND ca_authnum = '" & prevAuthNum & "' "
                        If My_SELECT(myCon, Sqlstr, "").Rows.Count > 0 Then


                            ' REPLACE INTO adds the cancel row with ca_cancel '1' and the new
                            ' authYmd and authNum. MySQL first deletes any row that has the same
                            ' primary or unique key.
                            sSQL = " REPLACE INTO cash "
                            sSQL = sSQL + vbCrLf + " ( ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_suname, ca_jumin, ca_cash, ca_okymd, ca_authnum, ca_kumak, ca_vat, "
                            sSQL = sSQL + vbCrLf + " ca_svckumak, ca_cardno, ca_endterm, ca_allot, ca_cardpass, ca_prevauthnum, ca_prevokymd, ca_ptcardcd, ca_ptcardno, ca_username, ca_etc1, ca_etc2, ca_etc3, ca_etc4, ca_etc5, ca_vangu, ca_enctype ) "
                            sSQL = sSQL + vbCrLf + " VALUES ( "
                            sSQL = sSQL & vbCrLf & " '0', '" & cashR.Ymd & "', " & cashR.Number & ", '1', '" & cashR.Sunapgu & "', '" & cashR.Saup & "', "
                            sSQL = sSQL & "'" & cashR.Weibgu & "', '" & cashR.Chart & "', '" & cashR.Yuhyung & "', '" & cashR.Jinchal & "', @p0, "
                            sSQL = sSQL & vbCrLf & " " & Encryptsql(Orgjumin) & ", " & cashR.Cash & ", '" & authYmd & "', '" & authNum & "', " & cashR.Kumak & ", " & cashR.Vat & ", " & cashR.Svckumak & ", '', '', '', '', "
                            sSQL = sSQL & "'" & prevAuthNum & "', "
                            sSQL = sSQL & vbCrLf & " '" & Okymd & "', '', '', '" & cUsrR.ID & "', '" & cashR.Etc1 & "', '" & cashR.Etc2 & "', " _
                                        & " '" & cashR.Etc3 & "' , '" & cashR.Etc4 & "', '" & cashR.Etc5 & "', '" & cashR.VanGu & "', '" & cashR.Enctype & "'  ) "
                            My_EXECUTE(myCon, sSQL, "", cashR.Suname)

                            ' The original row is marked '2' after the cancel row has been
                            ' written. Its WHERE requires ca_cancel '0', so the '1' row just added
                            ' is never matched.
                            sSQL = " UPDATE cash SET "
                            sSQL = sSQL + vbCrLf + " ca_cancel = '2' "
                            sSQL = sSQL + vbCrLf + " WHERE ca_gubun = '0'"
                            sSQL = sSQL & vbCrLf & " AND ca_number = " & cashR.Number & " "
                            sSQL = sSQL + vbCrLf + " AND ca_cancel = '0' "
                            sSQL = sSQL & vbCrLf & " AND ca_Saup = '" & cashR.Saup & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_Chart = '" & cashR.Chart & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_Weibgu = '" & cashR.Weibgu & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_Yuhyung = '" & cashR.Yuhyung & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_authnum = '" & prevAuthNum & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_etc1 = '" & cashR.Etc1 & "' "
                            sSQL = sSQL & vbCrLf & " AND ca_etc2 = '" & cashR.Etc2 & "' "
                            My_EXECUTE(myCon, sSQL, "")

                            ' The log row repeats the cancel data. It adds the VAN code, the
                            ' current time as yyyymmddhhmmss from NOW(), and COMNAME.
                            sSQL = " REPLACE INTO cashlog "
                            sSQL = sSQL + vbCrLf + " ( ca_van, ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_suname, ca_jumin, ca_cash, ca_okymd, ca_authnum, "
                            sSQL = sSQL + vbCrLf + " ca_kumak, ca_vat, ca_svckumak, ca_cardno, ca_endterm, ca_allot, ca_cardpass, ca_prevauthnum, ca_prevokymd, ca_ptcardcd, ca_ptcardno, ca_username, ca_etc1, ca_etc2, ca_etc3, "
                            sSQL = sSQL + vbCrLf + " ca_etc4, ca_etc5, ca_sysdate, ca_comname, ca_enctype ) "
                            sSQL = sSQL + vbCrLf + " VALUES ( "
                            sSQL = sSQL & vbCrLf & " '" & cashR.VanGu & "', '0', '" & cashR.Ymd & "', " & cashR.Number & ", '" & cCancel & "', '" & cashR.Sunapgu & "', '" & cashR.Saup & "', "
                            sSQL = sSQL & "'" & cashR.Weibgu & "', '" & cashR.Chart & "', '" & cashR.Yuhyung & "', "
                            sSQL = sSQL & vbCrLf & " '" & cashR.Jinchal & "', @p0, " & Encryptsql(Orgjumin) & ", " & cashR.Cash & ", '" & authYmd & "', '" & authNum & "', " & cashR.Kumak & ", " & cashR.Vat & ", " & cashR.Svckumak & ", '', '', '', '', "
                            sSQL = sSQL & vbCrLf & " '" & prevAuthNum & "', "
                            sSQL = sSQL & "'" & Okymd & "', '', '', '" & cUsrR.ID & "', '" & cashR.Etc1 & "', '" & cashR.Etc2 & "', '" & cashR.Etc3 & "', '"
                            sSQL = sSQL & cashR.Etc4 & "', '" & cashR.Etc5 & "', DATE_FORMAT(NOW(), '%Y%m%d%H%i%S'), '" & COMNAME & "', '" & cashR.Enctype & "' ) "
                            My_EXECUTE(myCon, sSQL, "", cashR.Suname)
                        End If

                        ' The table name comes from the first four characters of Ymd, so a Ymd
                        ' beginning with yyyy targets sn{yyyy}. The update adds Cash back into
                        ' sn_cash and clears the cash-receipt amount, number and encrypted ID.
                        sSQL = " UPDATE sn" & Strings.Left(cashR.Ymd, 4) & " SET "
                        sSQL = sSQL & vbCrLf & " sn_cash = sn_cash + " & cashR.Cash & ", "
                        sSQL += vbCrLf + " sn_cashyongkumak = 0, "
                        sSQL += vbCrLf + " sn_cashyongnum = '', "
                        sSQL = sSQL & vbCrLf & " sn_sinbunnum = " & Encryptsql("") & "  "
                        sSQL = sSQL & vbCrLf & " WHERE sn_saup = '" & cashR.Saup & "' "
                        sSQL = sSQL & vbCrLf & " AND sn_weibgu = '" & cashR.Weibgu & "' "
                        sSQL = sSQL & vbCrLf & " AND sn_chart = '" & cashR.Chart & "' "
                        sSQL = sSQL & vbCrLf & " AND sn_yuhyung = '" & cashR.Yuhyung & "' "
                        ' sn_jinchal narrows the match only when Weibgu is "2" and the business's
                        ' kSetup10 is "M" or its kSetup28 is "Y", both trimmed and
                        ' case-insensitive. For example, Saup "3" with kSetup10 "m" and Weibgu "2"
                        ' adds the filter.
                        If (UCase(Trim(WKSREC(cashR.Saup).kSetup10)) = "M" Or UCase(Trim(WKSREC(cashR.Saup).kSetup28)) = "Y") And Trim(cashR.Weibgu) = "2" Then
                            sSQL = sSQL & vbCrLf & " AND sn_jinchal = '" & cashR.Jinchal & "' "
                        End If
                        sSQL = sSQL & vbCrLf & " AND sn_sunapgu =  '" & cashR.Sunapgu & "'  "
                        sSQL = sSQL & vbCrLf & " AND sn_number = " & cashR.Number & " "

                        My_EXECUTE(myCon, sSQL, "")
                    Else
                        ' VB compares Nothing as equal to "", so a method that leaves ErrMsg unset
                        ' shows no box.
                        If ErrMsg <> "" Then
                            MsgBox(ErrMsg)
                        End If
                    End If
				End If					
			End If
		End If
		
	End Sub

    ''' <summary>
    ''' The method sends the row's MediCardRecord to the medical-home module and reads back a
    ''' '/'-separated reply. Part 0 is the cancel date, part 2 goes to the sn delete, and parts 3 to
    ''' 5 are joined with "/" to rebuild the payid.
    ''' </summary>
    Private Sub MediCardCancel(row As Integer)
        Dim MediRes As String
        Dim MediResData() As String

        Dim updateSql As String

        Dim mediCardR As MediCardRecord
        mediCardR = CType(spr_MHCardlist1.Sheets(0).Rows(row).Tag, MediCardRecord)

        ' The module is loaded through DllReflection and called late-bound through Object. A
        ' renamed or missing method therefore fails only at run time.
        Dim mediHome As Object = DllReflection("cspMediHome.dll", "clsMedihome")

        MediRes = mediHome.MediCardCancelRequest(mediCardR)
        ' Parts 3 to 5 are joined back with "/", so the payid itself holds two slashes.
        ' "A/B/C/P1/P2/P3" gives the date "A", the sn key "C" and the payid "P1/P2/P3". A reply
        ' with a non-blank part 0 and fewer than six parts throws.
        MediResData = Split(MediRes, "/")

        If (MediResData(0) <> "") Then
            ' 이쪽 프로세서가 아닌 accounting/medicancel 로 가지게 된다. 2007-11-07
            updateSql = String.Format(" UPDATE medisunap " & vbCrLf &
                                      vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " SET mh_aprvcancel = 1, mh_aprvccymd = '{0}' " & vbCrLf &
                                      vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE mh_payid = '{1}' ", MediResData(0), MediResData(3) & "/" & MediResData(4) & "/" & MediResData(5))
            ' medisunap is marked cancelled before the sn delete is requested. If that delete
            ' fails, the approval still stays marked as cancelled.
            My_EXECUTE(myCon, updateSql, WSREC.DBDir)

            Dim cancelSn As Object = DllReflection("cspAccounting.dll", "clsMediCancel")

            ' MediCard결재정보를 삭제해줘야 한다.
            If cancelSn.snDeleteRequest(MediResData(2), mediCardR.Ymd) = True Then
                Msg("결제취소가 완료되었습니다.")
            Else
                Msg("결제취소를 실패하였습니다.")
            End If

        Else
            Msg("결제취소를 실패하였습니다.")
        End If

    End Sub

    ''' <summary>
    ''' The manual-entry dialog opens modally. No list is refreshed after it closes.
    ''' </summary>
    Private Sub btnManualAuth_Click(sender As Object, e As EventArgs) Handles btnManualAuth.Click
		
		Dim manualAuth As New frmAuthIns
		manualAuth.ShowDialog()
	End Sub

	''' <summary>
	''' Clicks act only on sheet 0. A click on the column-0 header checks or unchecks every row, and
	''' a click on a body cell in column 0 flips that row's check.
	''' </summary>
	Private Sub spr_Cashlist3_CellClick(sender As Object, e As CellClickEventArgs) Handles spr_Cashlist3.CellClick
		
		Dim nChecked As Boolean = False
		Select Case spr_Cashlist3.ActiveSheetIndex
			Case 0

				With spr_Cashlist3.Sheets(spr_Cashlist3.ActiveSheetIndex)
					
					If e.ColumnHeader = True Then
						Select Case e.Column
							Case 0
								' The header cell's Tag records the last bulk action. "C" means
								' every row was checked, so this click unchecks them all, and any
								' other value checks them all.
								If UCase(.ColumnHeader.Cells(0, 0).Tag) = "C" Then
									nChecked = False
								Else
									nChecked = True
								End If
								Call allChecked(nChecked)
								' The Tag is stored after the change, so the next header click
								' does the opposite.
								.ColumnHeader.Cells(0, 0).Tag = If(nChecked = True, "C", "")
						End Select
					Else
						Select Case e.Column
							Case 0
								.Cells(e.Row, 0).Value = Not CBool(.Cells(e.Row, 0).Value)


						End Select
					End If
				End With
		End Select
	End Sub


	Private Sub allChecked(ByVal nChecked As Boolean)

		Dim i As Integer

		With spr_Cashlist3.ActiveSheet
			' GetLastNonEmptyRow gives -1 on an empty sheet, so the loop does not run.
			For i = 0 To .GetLastNonEmptyRow(NonEmptyItemFlag.Data)
				.Cells(i, 0).Value = nChecked
			Next
		End With
	End Sub


	''' <summary>
	''' The cancel button is shown only while the third tab, index 2, is selected.
	''' </summary>
	Private Sub tab_cashcontrol_SelectedTabChanged(sender As Object, e As DevComponents.DotNetBar.SuperTabStripSelectedTabChangedEventArgs) Handles tab_CashControl.SelectedTabChanged
		Select Case tab_CashControl.SelectedTabIndex
			Case 2
				btn_Cancel.Visible = True
			Case Else
				btn_Cancel.Visible = False
		End Select
	End Sub

	''' <summary>
	''' The handler cancels every checked row on sheet 0 of spr_Cashlist3 one by one, moving the
	''' progress bar as it goes. It then reloads the list with search_Cash(3).
	''' </summary>
	Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Cancel.Click
		Dim nRow As Integer
		Dim nCount As Integer = 0
		Dim nTotal As Integer = 0
		Dim nPrev As Integer = 0
		Dim nCurr As Integer = 0

		Dim nSelect As Integer = 0

		nSelect = spr_Cashlist3.ActiveSheetIndex
		If nSelect <> 0 Then
			MsgBox("대상명단인 경우만 취소할 수 있습니다.", MsgBoxStyle.Information, "예 시 회 사")
			Exit Sub
		End If

		Bar.Value = 0
		Bar.Text = 0

		' The last data row plus one gives the row count. An empty sheet gives -1 + 1 = 0 and
		' stops at the message below.
		nTotal = spr_Cashlist3.ActiveSheet.GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1

		If nTotal < 1 Then
			MsgBox("조회후 작업하세요.!!", MsgBoxStyle.Information, "예 시 회 사")
			Exit Sub
		End If


		With spr_Cashlist3.Sheets(nSelect)
			For nRow = 0 To nTotal - 1
				nCount = nCount + 1

				' Assigning the Double to an Integer rounds it. With 3 rows the values are 33, 67
				' and 100, and DoEvents runs only when the percentage changes.
				nCurr = ((nCount) / (nTotal)) * 100

				If (nPrev <> nCurr) Then
					Application.DoEvents()
					nPrev = nCurr
				End If


				' Only checked rows are sent to oneAuthCancelError. Unchecked rows only move the
				' bar.
				If .Cells(nRow, 0).Value = False Then
				Else
					Call oneAuthCancelError(nSelect, nRow)
				End If
				Bar.Value = ((nCount) / (nTotal)) * 100
				Bar.Text = Bar.Value & " %"
			Next
		End With

		' The list is reloaded once after all rows are processed, so cancelled rows drop out or
		' change together.
		Call search_Cash(3)

	End Sub
End Class
