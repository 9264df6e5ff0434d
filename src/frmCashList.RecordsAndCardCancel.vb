' Cancels approved cash and card payments that are shown in spread grids, and writes the results
' to the database. For the cash grid, a CashRecord is read back from a row's Tag and its approval
' is cancelled through clsCashAuth. On success, three statements run in order: the cancel row goes
' into cash, the original row is marked cancelled, and a copy goes into cashlog. For the card
' grid's button, the payment row is loaded from a per-year table, the card approval is cancelled,
' the card amount is moved into cash, and a roll receipt is printed through a reflection-loaded
' class.
Imports pelnodexVarSetup.clsVarSetup
Imports FarPoint.Win.Spread
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModCommon.modCommon
Imports talleRio.modComSpread
Imports MySql.Data.MySqlClient

Partial Public Class frmCashList
	Inherits DevComponents.DotNetBar.OfficeForm


	Private Structure CardRecord
		Dim Ymd As String
		Dim MaeibMyung As String
		Dim Number As Double
		Dim Cancel As String
		Dim Sunapgu As String
		Dim Saup As String
		Dim Weibgu As String
		Dim Chart As String
		Dim Yuhyung As String
		Dim Jinchal As String
		Dim Suname As String
		Dim cardNO As String
		Dim Okymd As String
		Dim AuthNum As String
		Dim Kumak As Double
		Dim Vat As Double
		Dim Svckumak As Double
		Dim Sugi As String
	End Structure

	''' <summary>
	''' oneAuthCancelError stores this in a row's Tag and reads it back; as a structure it is copied
	''' on each assignment.
	''' </summary>
	Private Structure CashRecord
		Dim Gubun As String
		Dim Ymd As String
		Dim Number As Double
		Dim Cancel As String
		Dim Sunapgu As String
		Dim Saup As String
		Dim Weibgu As String
		Dim Chart As String
		Dim Yuhyung As String
		Dim Jinchal As String
		Dim Suname As String
		Dim Jumin As String
		Dim Cash As Double
		Dim Okymd As String
		Dim AuthNum As String
		Dim Kumak As Double
		Dim Vat As Double
		Dim Svckumak As Double
		Dim Cardno As String
		Dim EndTerm As String
		Dim Allot As String
		Dim CardPass As String
		Dim PrevAuthnum As String
		Dim PreOkymd As String
		Dim Ptcardcd As String
		Dim PtCardno As String
		Dim Username As String
		Dim Etc1 As String
		Dim Etc2 As String
		Dim Etc3 As String
		Dim Etc4 As String
		Dim Etc5 As String
		Dim VanGu As String
		Dim EncType As String
	End Structure

	''' <summary>
	''' Holds approval and cancellation counts and amounts, which DayGoInsert accumulates.
	''' </summary>
	Private Structure ListSumRecord
		Dim SumYmd As String
		Dim AuthCnt As Integer
		Dim CancelCnt As Integer
		Dim AuthMoney As Double
		Dim CancelMoney As Double
	End Structure

	''' <summary>
	''' Adds a day's sums into the running total.
	''' </summary>
	Private Sub DayGoInsert(ByVal daySum As ListSumRecord, ByRef total As ListSumRecord)
		' total is ByRef, so the caller's variable grows; SumYmd is left untouched. For example,
		' AuthCnt 3 plus a day's 2 gives 5.
		total.AuthCnt += daySum.AuthCnt
		total.CancelCnt += daySum.CancelCnt
		total.AuthMoney += daySum.AuthMoney
		total.CancelMoney += daySum.CancelMoney
	End Sub


	''' <summary>
	''' Cancels one cash row's approval only when the row's Number is numeric, its Cancel is not "0"
	''' and its decrypted Jumin is not blank; otherwise it does nothing and shows no message.
	''' </summary>
	Private Sub oneAuthCancelError(nSheet As Integer, Row As Integer)
		Dim bSuccess As Boolean

		Dim sjumin As String
		Dim sOkymd As String
		Dim nCancel As Integer
		Dim sPrevAuthNum As String
		Dim sAuthNum As String = "" '승인번호
		Dim sOkDate As String = "" '승인일자
		Dim sResCode As String = "" '응답코드
		Dim sSql As String
		Dim sCancel As String = ""
		Dim cancelR As CashRecord = New CashRecord

		Dim cashR As CashRecord

		Dim oCashAuth As clsCashAuth

		' The row's Tag must hold a CashRecord for this conversion to succeed.
		cashR = CType(spr_Cashlist3.Sheets(nSheet).Rows(Row).Tag, CashRecord)

		If IsNumeric(Trim(cashR.Number)) Then
			If cashR.Cancel <> "0" Then
				cancelR = cashR
				With cancelR
					'취소일 경우
					Select Case Trim(cashR.Cancel)
						' A stored "2" is sent as "1" and a stored "1" as "2"; any other non-zero
						' value sends an empty sCancel.
						Case "2" : sCancel = "1"
						Case "1" : sCancel = "2"
					End Select

					'업체테이블에서 온 데이터의 경우 빈문자열을 미승인으로 변경
					If Trim(.VanGu) = "" Then .VanGu = "4"

					' The stored value is decrypted according to EncType; a blank result skips the
					' whole cancellation.
					sjumin = DecryptValue(.Jumin, .EncType)

					If Trim(sjumin) <> "" Then
						sPrevAuthNum = .AuthNum
						sOkymd = .Okymd
						' nCancel is passed only to the 이노뱅크 cancel.
						nCancel = 1

						oCashAuth = New clsCashAuth


						'####################################################
						'#### 밴사 승인방식에 따른 취소통신 ####
						'####################################################
						Dim sErrMsg As String = Nothing
						' Only "4" (which blank values were turned into above) and "2" call out.
						' Any other VanGu leaves bSuccess False and sErrMsg Nothing, so no message
						' appears and nothing is written.
						Select Case .VanGu
							Case "4" '### 한국사이버결제 ###
								bSuccess = oCashAuth.KOCESCashAuthCancel("2", .Saup, sjumin, .Kumak, .Vat, .Svckumak, sAuthNum, sOkDate, sResCode, .Etc3, .Etc4, True, sPrevAuthNum, sOkymd, sCancel, sErrMsg)
							Case "2" '### 이노뱅크 ###
								bSuccess = oCashAuth.ITInTCashCancel(.Saup, "", sjumin, .Kumak, nCancel, .Vat, .Svckumak, sAuthNum, sOkDate, sResCode, .Etc3, .Etc4, sPrevAuthNum, sOkymd, True, sCancel, sErrMsg)
						End Select
						'####################################################


						If Not bSuccess Then
							' In VB a Nothing string equals String.Empty, so the message appears
							' only when the cancel call filled in a non-empty error.
							If sErrMsg <> String.Empty Then
								MsgBox(" 차트번호 : " & .Chart & " 수진자명 : " & .Suname & " 수납일자 : " & Format(Val(.Ymd), "0000년 00월 00일") & " 승인번호 : " & .PrevAuthnum & vbCrLf & vbCrLf & sErrMsg, MsgBoxStyle.Information, "한 결 정 보 (주)")
							End If
						Else
							'취소가 완료된 현금영수증 업데이트
							.Jumin = sjumin
							' The call's new approval number and date replace the record's own,
							' and the original pair moves to PrevAuthnum and PreOkymd. All three
							' statements below depend on these values.
							.AuthNum = sAuthNum
							.Okymd = sOkDate
							.PrevAuthnum = sPrevAuthNum
							.PreOkymd = sOkymd
							.Allot = "1"

							'취소 성공로그 저장
							sSql = " REPLACE INTO cash "
							' Writes the cancellation as its own row with ca_gubun '0', ca_cancel
							' '1' and the new approval number. Card fields are left blank, and the
							' username comes from cUsrR.ID.
							sSql = sSql & vbNewLine & " ( ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_suname, ca_jumin, ca_cash, "
							sSql = sSql & vbNewLine & " ca_okymd, ca_authnum, ca_kumak, ca_vat, ca_svckumak, ca_cardno, ca_endterm, ca_allot, ca_cardpass, ca_prevauthnum, ca_prevokymd, ca_ptcardcd, "
							sSql = sSql & vbNewLine & " ca_ptcardno, ca_username, ca_etc1, ca_etc2, ca_etc3, ca_etc4, ca_etc5, ca_vangu, ca_enctype ) "
							sSql = sSql & vbNewLine & " VALUES ( "
							sSql = sSql & vbNewLine & " '0', '" & SqlText(.Ymd) & "', " & .Number & ", '1', '" & SqlText(.Sunapgu) & "', '" & SqlText(.Saup) & "', '" & SqlText(.Weibgu) & "', '" & SqlText(.Chart) & "', "
							sSql = sSql & vbNewLine & " '" & SqlText(.Yuhyung) & "', '" & SqlText(.Jinchal) & "', '" & SqlText(.Suname) & "', " & Encryptsql(.Jumin) & ", " & .Cash & ", '" & SqlText(.Okymd) & "', "
							sSql = sSql & vbNewLine & " '" & SqlText(.AuthNum) & "', " & .Kumak & ", " & .Vat & ", " & .Svckumak & ", '', '', '" & SqlText(.Allot) & "', '', '" & SqlText(.PrevAuthnum) & "', '" & SqlText(.PreOkymd) & "', "
							sSql = sSql & vbNewLine & " '', '', '" & SqlText(cUsrR.ID) & "', '" & SqlText(.Etc1) & "', '" & SqlText(.Etc2) & "', '" & SqlText(.Etc3) & "', '" & SqlText(.Etc4) & "', '" & SqlText(.Etc5) & "', "
							sSql = sSql & vbNewLine & " '" & SqlText(.VanGu) & "', '" & SqlText(.EncType) & "'  ) "
							' The return value of My_EXECUTE is not checked, so the UPDATE and log
							' below run regardless.
							My_EXECUTE(myCon, sSql, "")

							'취소로 업데이트
							sSql = " UPDATE cash SET "
							' This tests cashR, not the With copy: cancelR is a separate structure
							' value, so cashR.VanGu still holds the stored blank, and ca_vangu is
							' written only for rows that had none.
							If Trim(cashR.VanGu) = "" Then sSql = sSql & vbNewLine & " ca_vangu = '" & SqlText(.VanGu) & "', "
							sSql = sSql & vbNewLine & " ca_allot = '" & SqlText(.Allot) & "', "
							' The WHERE clause matches on ca_authnum = PrevAuthnum, the original
							' approval number, so it marks the original row with '2' and not the
							' cancel row inserted just above.
							sSql = sSql & vbNewLine & " ca_cancel = '2' "
							sSql = sSql & vbNewLine & " WHERE ca_gubun = '0'"
							sSql = sSql & vbNewLine & " AND ca_number = " & .Number & " "
							sSql = sSql & vbNewLine & " AND ca_saup = '" & SqlText(.Saup) & "' "
							sSql = sSql & vbNewLine & " AND ca_chart = '" & SqlText(.Chart) & "' "
							sSql = sSql & vbNewLine & " AND ca_weibgu = '" & SqlText(.Weibgu) & "' "
							sSql = sSql & vbNewLine & " AND ca_yuhyung = '" & SqlText(.Yuhyung) & "' "
							sSql = sSql & vbNewLine & " AND ca_ymd = '" & SqlText(.Ymd) & "' "
							sSql = sSql & vbNewLine & " AND ca_authnum = '" & SqlText(.PrevAuthnum) & "' "
							My_EXECUTE(myCon, sSql, "")

							'### 수정DB 저장(로그남기기) ###
							sSql = " REPLACE INTO cashlog "
							' The log row also carries the VAN code as ca_van, a yyyyMMddHHmmss
							' timestamp taken from MySQL NOW() and COMNAME.
							sSql = sSql & vbNewLine & " ( ca_van, ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_suname, ca_jumin, "
							sSql = sSql & vbNewLine & " ca_cash, ca_okymd, ca_authnum, ca_kumak, ca_vat, ca_svckumak, ca_cardno, ca_endterm, ca_allot, ca_cardpass, ca_prevauthnum, ca_prevokymd, "
							sSql = sSql & vbNewLine & " ca_ptcardcd, ca_ptcardno, ca_username, ca_etc1, ca_etc2, ca_etc3, ca_etc4, ca_etc5, ca_sysdate, ca_comname, ca_enctype ) "
							sSql = sSql & vbNewLine & " VALUES ( "
							sSql = sSql & vbNewLine & " '" & SqlText(.VanGu) & "', '0', '" & SqlText(.Ymd) & "', " & .Number & ", '1', '" & SqlText(.Sunapgu) & "', '" & SqlText(.Saup) & "', '" & SqlText(.Weibgu) & "', "
							sSql = sSql & vbNewLine & " '" & SqlText(.Chart) & "', '" & SqlText(.Yuhyung) & "', '" & SqlText(.Jinchal) & "', '" & SqlText(.Suname) & "', " & Encryptsql(sjumin) & ", " & .Cash & ", '" & SqlText(.Okymd) & "', "
							sSql = sSql & vbNewLine & " '" & SqlText(.AuthNum) & "', " & .Kumak & ", " & .Vat & ", " & .Svckumak & ", '', '', '" & SqlText(.Allot) & "', '', '" & SqlText(.PrevAuthnum) & "', '" & SqlText(.PreOkymd) & "', '', '', "
							sSql = sSql & vbNewLine & " '" & SqlText(cUsrR.ID) & "', '" & SqlText(.Etc1) & "', '" & SqlText(.Etc2) & "', '" & SqlText(.Etc3) & "', '" & SqlText(.Etc4) & "', '" & SqlText(.Etc5) & "', DATE_FORMAT(NOW(), '%Y%m%d%H%i%S'), '" & SqlText(COMNAME) & "', '" & SqlText(.EncType) & "' ) "
							My_EXECUTE(myCon, sSql, "")
						End If
					End If
				End With
			End If
		End If

	End Sub


	'탭버튼 클릭시 미수납전환
	Private Sub tab_MHcardlist3_Click(sender As Object, e As EventArgs) Handles tab_MHcardlist3.Click

		' Clicking this tab checks rb_Gubun2.
		rb_Gubun2.Checked = True

	End Sub

	Private Sub spr_MHCardlist1_CellClick(sender As Object, e As CellClickEventArgs) Handles spr_MHCardlist1.CellClick
		If Not e.RowHeader And Not e.ColumnHeader Then
			If e.Button = MouseButtons.Right Then
				' A right-click does not move the active row; the menu's handler works on the active row.
				spr_MHCardlist1.ActiveSheet.ActiveRowIndex = e.Row
				MenuBar.SetContextMenuEx(sender, MediCard)
			End If
		End If
	End Sub

	''' <summary>
	''' Works on the active row, whose cells are found by column header text. It refuses rows
	''' already showing "취소" and does nothing when the approval number is blank.
	''' </summary>
	Private Sub mnuMediCardCancel_Click(sender As Object, e As EventArgs) Handles mnuMediCardCancel.Click
		Dim sHan As String

		Dim sAuthNum As String
		Dim sChart As String
		Dim sSuname As String
		Dim sOkymd As String

		Dim ss As SheetView = spr_MHCardlist1.Sheets(0)

		sChart = Trim(ss.Cells(ss.ActiveRowIndex, ss.Columns("차트번호").Index).Text)
		sSuname = Trim(ss.Cells(ss.ActiveRowIndex, ss.Columns("수진자명").Index).Text)

		If Trim(ss.Cells(ss.ActiveRowIndex, ss.Columns("승인여부").Index).Text) = "취소" Then
			Msg("이미 취소된 건입니다", MessageBoxButtons.OK, 1, "")
			Exit Sub
		End If

		sAuthNum = Trim(ss.Cells(ss.ActiveRowIndex, ss.Columns("승인번호").Index).Text)

		If Trim(sAuthNum) <> "" Then
			' Removing dashes leaves digits that Val and the "0000년 00월 00일" mask turn into the
			' date text shown in the prompt.
			sOkymd = Replace(ss.Cells(ss.ActiveRowIndex, ss.Columns("승인일시").Index).Text, "-", "")

			sHan = sSuname & "(" & sChart & ")님의 " & Format(Val(sOkymd), "0000년 00월 00일") & vbCrLf & " 메디홈카드승인내역(승인번호:" & sAuthNum & ")을 취소하시겠습니까?"

			If Msg(sHan, MessageBoxButtons.YesNo, 2, "") = DialogResult.Yes Then
				MediCardCancel(ss.ActiveRowIndex)
				' Running the search again reloads the grid so the cancelled row shows its new
				' state.
				btn_mSearch_Click(btn_mSearch, New EventArgs)
			End If

			ss = Nothing
		End If

	End Sub

	''' <summary>
	''' Cancels the card approval behind a card grid row whose button was clicked; rows already
	''' marked "취소" are ignored.
	''' </summary>
	Private Sub spr_Cardlist1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spr_Cardlist1.ButtonClicked
		Dim ss As SheetView = spr_Cardlist1.Sheets(0)

		Dim snR As snRecord = New snRecord
		Dim snROld As snRecord
		Dim sTable As String
		Dim bCancelled As Boolean = False
		Dim sQuery As String
		Dim recordSet As DataTable
		Dim sChart As String
		Dim sYmd As String
		Dim sNumber As String

		If CellX(ss, e.Row, "승인여부").Value <> "취소" Then

			' The table name is "sn" followed by the first four characters of the row's 수납일자
			' value.
			sTable = "sn" & Strings.Left(CellX(ss, e.Row, "수납일자").Value, 4)
			sChart = CellX(ss, e.Row, "차트번호").Value
			sYmd = CellX(ss, e.Row, "수납일자").Value
			sNumber = CellX(ss, e.Row, "영수번호").Value

			sQuery = String.Format(" SELECT *, {0} FROM {1}
					 WHERE sn_weibgu = '1'
					 AND sn_chart = '{2}' 
					 AND sn_ymd = '{3}' 
					 AND sn_number = '{4}'
					 ORDER BY sn_auto ASC, sn_time ASC ", Decryptsql("sn_sinbunnum", "sn_sinbunnumA"), sTable, SqlText(sChart), SqlText(sYmd), SqlText(sNumber))
			recordSet = My_SELECT(myCon, sQuery, WSREC.DBDir)

			If recordSet.Rows.Count <> 0 Then
				' Each row overwrites snR, so the last row in sn_auto, sn_time order is the one
				' used.
				For Each Rs As DataRow In recordSet.Rows
					snR = snReadFromRs(Rs)
				Next
			Else
				Msg("삭제할 카드수납 데이터가 없습니다.", MessageBoxButtons.OK, 1, "")
				Exit Sub
			End If

			ss = Nothing

			Dim billModule = DllReflection("pelnodexAccounting.dll", "clsBill")

			' The table name is rebuilt from the loaded record's Ymd, and the work continues only
			' if that table exists.
			sTable = "sn" & Mid(snR.Ymd, 1, 4)
			If TableExist(myCon, "sunap", WSREC.DBDir, sTable, False) Then
				' Fills snR.cardR and returns whether a card record was found; both a found record
				' and a non-blank approval number are required to go on.
				snR.cardExist = cardReadFromChart(snR.Ymd, snR.Number, "0", snR.sunapGu, snR.Saup, snR.Weibgu, snR.Chart, snR.Yuhyung, snR.Jinchal, snR.cardR)

				If Trim(snR.cardR.AuthNum) <> "" And snR.cardExist Then
					If Trim(snR.cardManual) = "1" Then
						Msg("카드 수기전표를 삭제할 수 없습니다.", MessageBoxButtons.OK, 1, "")
						Exit Sub
					Else
						' DefaultButton2 makes No the default; any answer other than No goes
						' ahead.
						If MsgBox(" 카드 승인내역을 취소하시겠습니까?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "한 결 정 보 (주)") <> MsgBoxResult.No Then
							bCancelled = cardAuthCancel(snR, sTable, False)

							If bCancelled Then
								snROld = snR
								' The card amount is moved into cash before the update. For
								' example, Cash 10000 and Card 30000 become Cash 40000 and Card 0,
								' and snDuplicateKumakUpdated receives both the new and the old
								' record.
								snR.Cash = snR.Cash + snROld.Card
								snR.Card = 0
								snDuplicateKumakUpdated(snR, snROld, sTable)
								Msg("카드취소가 완료되었습니다. 수납을 전부 취소하시려면, " & vbCrLf &
									"원무과PC에서 입원환자수납을 통해 삭제하시기 바랍니다.", MessageBoxButtons.OK, 1, "")

								' The receipt is printed from the updated record, and
								' search_card(1) then refreshes the grid.
								CardCancelRollprt(snR)
								search_card(1)
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Gathers the receipt text and hands it to clsKioskRollPrt, loaded from its DLL by reflection.
	''' Representative and address come from the record, falling back to the WKSREC entry at index
	''' CInt(Saup); the business number and phone always come from WKSREC.
	''' </summary>
	Private Sub CardCancelRollprt(osnR As snRecord)
		Dim shospitalName As String = osnR.Sangho
		Dim shospitalSaupNo As String = Trim(WKSREC(CInt(osnR.Saup)).SaupNo)
		Dim shospitalDaepyo As String = Trim(osnR.Daepyo)
		If Trim(osnR.Daepyo) = "" Then shospitalDaepyo = Trim(WKSREC(CInt(osnR.Saup)).Daepyo)
		Dim shospitalTel As String = Trim(WKSREC(CInt(osnR.Saup)).TelNo)
		Dim shospitalAddress As String = Trim(osnR.Juso)
		If Trim(osnR.Juso) = "" Then shospitalAddress = Trim(WKSREC(CInt(osnR.Saup)).Address)
		Dim scardcompanyNm As String = Trim(osnR.cardR.cardNm)
		Dim scardnum As String = juminAsterisk(osnR.cardR.cardNO)
		Dim sCancelDate As String = osnR.Pymd
		Dim sHalbu As String = "일시불"
		' An instalment value above zero prints as months (for example, "03" becomes "3개월");
		' otherwise it prints "일시불".
		If Val(Trim(osnR.cardR.Halbu)) > 0 Then
			sHalbu = Val(Trim(osnR.cardR.Halbu)) & "개월"
		End If
		' The "#,###" mask turns a zero amount into an empty string.
		Dim scancelCash As String = Format(osnR.Cash, "#,###")
		Dim scancelHwang As String = "0"
		Dim scardgumaekcash As String = Format(osnR.Cash, "#,###")
		Dim sauthnum As String = Trim(osnR.cardR.AuthNum)

		Dim rollPrt = DllReflection("pelnodexKioskRollPrtNew.dll", "clsKioskRollPrt")

		rollPrt.CardCancelRollSet(shospitalName, shospitalSaupNo, shospitalDaepyo, shospitalTel, shospitalAddress, scardcompanyNm, scardnum, sCancelDate, sHalbu, scancelCash, scancelHwang, scardgumaekcash, sauthnum, COMNAME)

	End Sub

	''' <summary>
	''' Returns the escaped text without quotes, so callers must wrap it in quotes. Nothing becomes
	''' an empty string. Numeric fields are concatenated without passing through this function.
	''' </summary>
	Private Function SqlText(value As String) As String
		If value Is Nothing Then Return ""
		Return MySqlHelper.EscapeString(value)
	End Function

	''' <summary>
	''' Masks by length. With 10 characters it keeps the first 3 and last 4, giving 10; with 11 it
	''' keeps 3 and 4, giving 11. With 13 it keeps the first 7 and adds 7 stars, giving 14. Any
	''' other length keeps up to 8 characters and adds 8 stars, so shorter input stays whole with
	''' the stars appended.
	''' </summary>
	Private Function juminAsterisk(sinbunNum As String) As String
		Select Case Len(sinbunNum)
			Case 10 : juminAsterisk = Strings.Left(sinbunNum, 3) & "***" & Strings.Right(sinbunNum, 4)
			Case 11 : juminAsterisk = Strings.Left(sinbunNum, 3) & "****" & Strings.Right(sinbunNum, 4)
			Case 13 : juminAsterisk = Strings.Left(sinbunNum, 7) & "*******"
			Case Else : juminAsterisk = Strings.Left(sinbunNum, 8) & "********"
		End Select
	End Function

End Class
