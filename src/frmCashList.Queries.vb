' Builds the MySQL query text for the card and medical-aid card lists from the form's current
' control state, and copies result rows into record structures. CardSql and MediCardSql read the
' date pickers, the rb_Gubun1/rb_Gubun2 radio buttons, the card-name combos and the chart box at
' call time, so the controls must be set before they are called. The caller runs the returned
' string and passes each DataRow to the matching ReadFromDatarow routine, whose column names must
' match what that query selects. MediCardSql case 3 also changes the form by checking rb_Gubun2.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports pelnodexCardAuth
Imports pelnodexModCommon

Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    '/// <summary>
    '/// CASH 직렬화
    '/// </summary>

    Private Sub CashRReadFromDatarow(ByVal dR As DataRow, ByRef CashR As CashRecord)
        ' Each text column is joined with "" before Trim, so a DBNull becomes an empty string
        ' instead of raising an InvalidCastException.
        CashR.Gubun = Trim(dR.Item("ca_gubun") & "")
        CashR.Ymd = Trim(dR.Item("ca_ymd") & "")
        CashR.Number = Trim(dR.Item("ca_number") & "")
        CashR.Cancel = Trim(dR.Item("ca_cancel") & "")
        CashR.Sunapgu = Trim(dR.Item("ca_sunapgu") & "")
        CashR.Saup = Trim(dR.Item("ca_saup") & "")
        CashR.Weibgu = Trim(dR.Item("ca_weibgu") & "")
        CashR.Chart = Trim(dR.Item("ca_chart") & "")
        CashR.Yuhyung = Trim(dR.Item("ca_yuhyung") & "")
        CashR.Jinchal = Trim(dR.Item("ca_jinchal") & "")
        CashR.Suname = Trim(dR.Item("ca_suname") & "")
        CashR.Jumin = Trim(dR.Item("cajumin") & "")
        ' Cash, AuthNum, Kumak, Vat and Svckumak are assigned without the "" guard, so these
        ' columns must not be DBNull for this call to succeed.
        CashR.Cash = dR.Item("ca_cash")
        CashR.Okymd = Trim(dR.Item("ca_okymd") & "")
        CashR.AuthNum = dR.Item("ca_authnum")
        CashR.Kumak = dR.Item("ca_kumak")
        CashR.Vat = dR.Item("ca_vat")
        CashR.Svckumak = dR.Item("ca_svckumak")
        CashR.Cardno = Trim(dR.Item("ca_cardno") & "")
        CashR.EndTerm = Trim(dR.Item("ca_endterm") & "")
        CashR.Allot = Trim(dR.Item("ca_allot") & "")
        CashR.CardPass = Trim(dR.Item("ca_cardpass") & "")
        CashR.PrevAuthnum = Trim(dR.Item("ca_prevauthnum") & "")
        CashR.PreOkymd = Trim(dR.Item("ca_prevokymd") & "")
        CashR.Ptcardcd = Trim(dR.Item("ca_ptcardcd") & "")
        CashR.PtCardno = Trim(dR.Item("ca_ptcardno") & "")
        CashR.Username = Trim(dR.Item("ca_username") & "")
        CashR.Etc1 = Trim(dR.Item("ca_etc1") & "")
        CashR.Etc2 = Trim(dR.Item("ca_etc2") & "")
        CashR.Etc3 = Trim(dR.Item("ca_etc3") & "")
        CashR.Etc4 = Trim(dR.Item("ca_etc4") & "")
        CashR.Etc5 = Trim(dR.Item("ca_etc5") & "")
        CashR.VanGu = Trim(dR.Item("ca_vangu") & "")
        CashR.EncType = Trim(dR.Item("ca_enctype") & "")
    End Sub
    '/// <summary>
    '/// 신용카드 SQL문
    '/// </summary>
    Private Function CardSql(ByVal Gubun As Integer) As String
        ' The result starts empty and Select Case has no Case Else, so any Gubun other than 1 or 2
        ' returns an empty string. Cases 1 and 2 build the same filters and differ only in ORDER
        ' BY.
        CardSql = ""
        Select Case Gubun
            Case 1
                ' rb_Gubun1 filters on the transaction date ca_ymd. rb_Gubun2 filters on the first
                ' eight characters of ca_authdate, the approval date part. Hyphens are stripped
                ' from the picker text so it compares as a plain digit string.
                If rb_Gubun1.Checked Then
                    ' CardRReadFromDatarow reads the card number from a CardNo column, not
                    ' ca_cardno, so this extra select expression must supply it.
                    CardSql = CardSql & vbLf & "SELECT  *, " & modCommon.Decryptsql("ca_cardno", "cardno") & ""
                    CardSql = CardSql & vbLf & "FROM card "
                    CardSql = CardSql & vbLf & "WHERE ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    CardSql = CardSql & vbLf & "  AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                ElseIf rb_Gubun2.Checked Then
                    CardSql = CardSql & vbLf & "SELECT *, " & modCommon.Decryptsql("ca_cardno", "cardno") & ""
                    CardSql = CardSql & vbLf & "FROM card "
                    CardSql = CardSql & vbLf & "WHERE LEFT(ca_authdate,8) >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    CardSql = CardSql & vbLf & "  AND LEFT(ca_authdate,8) <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                End If
                ' Free-text filters pass through MySqlHelper.EscapeString before being placed
                ' inside quotes, so a quote typed into the box cannot end the literal.
                If Trim(com_CardName.Text) <> "" Then
                    CardSql = CardSql & vbLf & "AND ca_meaibmyung = '" & MySqlHelper.EscapeString(Trim(com_CardName.Text)) & "' "
                End If
                If Trim(txt_code.Text) <> "" Then
                    CardSql = CardSql & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(Trim(txt_code.Text)) & "' "
                End If
                ' ca_number is the second sort key, so rows on the same date stay in their
                ' numbered order.
                If rb_Gubun1.Checked Then
                    CardSql = CardSql & vbLf & "ORDER BY ca_ymd ASC, ca_number ASC "
                ElseIf rb_Gubun2.Checked Then
                    CardSql = CardSql & vbLf & "ORDER BY ca_authdate ASC, ca_number ASC "
                End If
            Case 2
                If rb_Gubun1.Checked Then
                    CardSql = CardSql & vbLf & "SELECT *, " & modCommon.Decryptsql("ca_cardno", "cardno") & " FROM card "
                    CardSql = CardSql & vbLf & "WHERE ca_ymd >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    CardSql = CardSql & vbLf & "AND ca_ymd <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                ElseIf rb_Gubun2.Checked Then
                    CardSql = CardSql & vbLf & " SELECT *, " & modCommon.Decryptsql("ca_cardno", "cardno") & " FROM card "
                    CardSql = CardSql & vbLf & "WHERE LEFT(ca_authdate,8) >= '" & Replace(dt_pSYmd.Text, "-", "") & "' "
                    CardSql = CardSql & vbLf & "AND LEFT(ca_authdate,8) <= '" & Replace(dt_pEYmd.Text, "-", "") & "' "
                End If
                If Trim(com_CardName.Text) <> "" Then
                    CardSql = CardSql & vbLf & "AND ca_meaibmyung = '" & MySqlHelper.EscapeString(Trim(com_CardName.Text)) & "' "
                End If
                If Trim(txt_code.Text) <> "" Then
                    CardSql = CardSql & vbLf & "AND ca_chart = '" & MySqlHelper.EscapeString(Trim(txt_code.Text)) & "' "
                End If
                If rb_Gubun1.Checked Then
                    ' Case 2 sorts by ca_meaibmyung first, so each card company's rows come
                    ' together, with the date order kept inside each group.
                    CardSql = CardSql & vbLf & "ORDER BY ca_meaibmyung ASC, ca_ymd ASC, ca_number ASC "
                ElseIf rb_Gubun2.Checked Then
                    CardSql = CardSql & vbLf & "ORDER BY ca_meaibmyung ASC, ca_authdate ASC, ca_number ASC "
                End If
        End Select
    End Function
    '/// <summary>
    '/// CardRecord 구조체 값을 할당 하는 함수
    '/// </summary>
    '''	<param name="CardR">직렬화 구조체</param>
    Private Sub CardRReadFromDatarow(ByVal dR As DataRow, ByRef CardR As CardRecord)
        ' Reads the columns produced by CardSql. Number is assigned raw and must not be DBNull.
        CardR.Ymd = Trim(dR.Item("ca_ymd") & "")
        CardR.MaeibMyung = Trim(dR.Item("ca_meaibmyung") & "")
        CardR.Number = dR.Item("ca_number")

        CardR.Cancel = Trim(dR.Item("ca_cancel") & "")
        CardR.Sunapgu = Trim(dR.Item("ca_sunapgu") & "")
        CardR.Saup = Trim(dR.Item("ca_saup") & "")
        CardR.Weibgu = Trim(dR.Item("ca_weibgu") & "")
        CardR.Chart = Trim(dR.Item("ca_chart") & "")
        CardR.Yuhyung = Trim(dR.Item("ca_yuhyung") & "")
        CardR.Jinchal = Trim(dR.Item("ca_jinchal") & "")

        CardR.Suname = Trim(dR.Item("ca_suname") & "")
        CardR.cardNO = Trim(dR.Item("CardNo") & "")

        ' Okymd takes ca_authdate and Kumak takes ca_amount, not ca_okymd or ca_kumak as in the
        ' cash record.
        CardR.Okymd = Trim(dR.Item("ca_authdate") & "")
        CardR.AuthNum = Trim(dR.Item("ca_authnum") & "")
        CardR.Kumak = Trim(dR.Item("ca_amount") & "")
        ' Val keeps only the leading numeric part of the text, so "1500abc" gives 1500.
        CardR.Vat = Val(dR.Item("ca_tax"))
        CardR.Svckumak = Val(dR.Item("ca_svckumak"))
        CardR.Sugi = Trim(dR.Item("ca_sugi") & "")
    End Sub

    '/// <summary>
    '/// 의료보호카드 SQL문
    '/// </summary>
    Private Function MediCardSql(ByVal Gubun As Integer) As String
        MediCardSql = ""
        ' The first four characters of each picker's text are the year, and they choose which
        ' per-year sn table (sn plus the year) is queried.
        Dim SYY As String = Strings.Left(dt_pSYmd.Text, 4)
        Dim EYY As String = Strings.Left(dt_pEYmd.Text, 4)

        Dim YY As Integer
        Dim SYMD As String = Replace(dt_pSYmd.Text, "-", "")
        Dim EYMD As String = Replace(dt_pEYmd.Text, "-", "")

        Select Case Gubun
            Case 1, 2
                ' When both years match, one SELECT joins that year's sn table to medisunap on
                ' sn_auto = mh_snauto.
                If SYY = EYY Then
                    MediCardSql = String.Format("  select a.sn_ymd, a.sn_number, a.sn_weibgu, a.sn_chart, a.sn_yuhyung, a.sn_suname, b.mh_aprvno, b.mh_aprvymd, b.mh_aprvamt,
					  a.sn_saup, a.sn_jinchal, b.mh_acquirecd, b.mh_aprvcancel, b.mh_payid, b.mh_snauto from sn{0} a, medisunap b WHERE sn_auto = mh_snauto ", SYY)
                    If Trim(cmb_MHcardName.Text) <> "" Then
                        ' NumtoMediAcd turns the combo text into the acquirer code stored in
                        ' mh_acquirecd.
                        MediCardSql = MediCardSql & String.Format("AND mh_acquirecd = '{0}' ", NumtoMediAcd(Trim(cmb_MHcardName.Text)))
                    End If
                    If Trim(txt_code.Text) <> "" Then
                        MediCardSql = MediCardSql & String.Format(" AND sn_chart = '{0}' ", MySqlHelper.EscapeString(Trim(txt_code.Text)))
                    End If
                    If rb_Gubun1.Checked Then
                        MediCardSql = MediCardSql & String.Format(" AND sn_ymd >= '{0}' AND sn_ymd <= '{1}' ", SYMD, EYMD)
                    ElseIf rb_Gubun2.Checked Then
                        MediCardSql = MediCardSql & String.Format(" AND mh_aprvymd >= '{0}' AND mh_aprvymd <= '{1}' ", SYMD, EYMD)
                    End If
                Else
                    ' SYY is text, so VB converts it to a number before adding. The loop stops when
                    ' YY reaches or passes EYY, so a start year after the end year ends it too.
                    YY = SYY + 1
                    ' The first year's SELECT is written here, and the loop below adds one UNION
                    ' ALL SELECT per later year, each with the same filters. A range covering
                    ' three calendar years gives tables for start, start+1 and start+2, joined by
                    ' two UNION ALLs.
                    MediCardSql = String.Format(" select a.sn_ymd, a.sn_number, a.sn_weibgu, a.sn_chart, a.sn_yuhyung, a.sn_suname, b.mh_aprvno, b.mh_aprvymd, b.mh_aprvamt,
					  a.sn_saup, a.sn_jinchal, b.mh_acquirecd, b.mh_aprvcancel, b.mh_payid, b.mh_snauto from sn{0} a, medisunap b WHERE sn_auto = mh_snauto ", SYY)
                    If Trim(cmb_MHcardName.Text) <> "" Then
                        MediCardSql = MediCardSql & String.Format("AND mh_acquirecd = '{0}' ", NumtoMediAcd(Trim(cmb_MHcardName.Text)))
                    End If
                    If Trim(txt_code.Text) <> "" Then
                        MediCardSql = MediCardSql & String.Format(" AND sn_chart = '{0}' ", MySqlHelper.EscapeString(Trim(txt_code.Text)))
                    End If
                    If rb_Gubun1.Checked Then
                        MediCardSql = MediCardSql & String.Format(" AND sn_ymd >= '{0}' AND sn_ymd <= '{1}' ", SYMD, EYMD)
                    ElseIf rb_Gubun2.Checked Then
                        MediCardSql = MediCardSql & String.Format(" AND mh_aprvymd >= '{0}' AND mh_aprvymd <= '{1}' ", SYMD, EYMD)
                    End If

                    Do

                        ' The filters are repeated in every branch because each SELECT in a UNION
                        ' needs its own WHERE clause.
                        MediCardSql = MediCardSql & String.Format(" UNION ALL
						  select a.sn_ymd, a.sn_number, a.sn_weibgu, a.sn_chart, a.sn_yuhyung, a.sn_suname, b.mh_aprvno, b.mh_aprvymd, b.mh_aprvamt,
						  a.sn_saup, a.sn_jinchal, b.mh_acquirecd, b.mh_aprvcancel, b.mh_payid, b.mh_snauto from sn{0} a, medisunap b WHERE sn_auto = mh_snauto ", YY)
                        If Trim(cmb_MHcardName.Text) <> "" Then
                            MediCardSql = MediCardSql & String.Format("AND mh_acquirecd = '{0}' ", NumtoMediAcd(Trim(cmb_MHcardName.Text)))
                        End If
                        If Trim(txt_code.Text) <> "" Then
                            MediCardSql = MediCardSql & String.Format(" AND sn_chart = '{0}' ", MySqlHelper.EscapeString(Trim(txt_code.Text)))
                        End If
                        If rb_Gubun1.Checked Then
                            MediCardSql = MediCardSql & String.Format(" AND sn_ymd >= '{0}' AND sn_ymd <= '{1}' ", SYMD, EYMD)
                        ElseIf rb_Gubun2.Checked Then
                            MediCardSql = MediCardSql & String.Format(" AND mh_aprvymd >= '{0}' AND mh_aprvymd <= '{1}' ", SYMD, EYMD)
                        End If

                        ' The check comes after the append, so the end year's table is included
                        ' before the loop stops.
                        If YY >= EYY Then Exit Do
                        YY = YY + 1
                    Loop
                End If
                ' The ORDER BY is added once, after the last SELECT, in both the single-year and
                ' multi-year paths.
                If rb_Gubun1.Checked Then
                    MediCardSql = MediCardSql & "ORDER BY sn_ymd ASC, sn_number ASC "
                ElseIf rb_Gubun2.Checked Then
                    MediCardSql = MediCardSql & "ORDER BY mh_aprvymd ASC, sn_number ASC "
                End If
            Case 3
                '일괄승인 구분으로 체크(2)
                rb_Gubun2.Checked = True
                ' Each CASE has no ELSE, so non-matching rows give NULL and SUM skips them. Take a
                ' group with approvals of 10000 and 5000 (mh_aprvcancel 0) and one cancel of 5000:
                ' apply_count is 2, apply_amount 15000, cancel_count 1, cancel_amount 5000,
                ' tot_count 3 and tot_amount 20000. A group with no cancels returns NULL for
                ' cancel_count, not 0.
                MediCardSql = String.Format(" select mh_acquirecd, mh_aprvymd, mh_chart, mh_snauto,
						 sum(case when mh_aprvcancel = 0 then 1 end) as apply_count,
						 sum(case when mh_aprvcancel = 0 then mh_aprvamt end) as apply_amount,
						 sum(case when mh_aprvcancel = 1 then 1 end) as cancel_count,
						 sum(case when mh_aprvcancel = 1 then mh_aprvamt end) as cancel_amount,
						 count(mh_aprvcancel) as tot_count,
						 sum(mh_aprvamt) as tot_amount from medisunap
						 WHERE mh_aprvymd >= '{0}' and mh_aprvymd <= '{1}' ", SYMD, EYMD)
                If Trim(cmb_MHcardName.Text) <> "" Then
                    MediCardSql = MediCardSql & String.Format(" AND mh_acquirecd = '{0}' ", NumtoMediAcd(Trim(cmb_MHcardName.Text)))
                End If
                If Trim(txt_code.Text) <> "" Then
                    ' This query reads only medisunap, so the chart filter uses mh_chart rather
                    ' than sn_chart.
                    MediCardSql = MediCardSql & String.Format(" AND mh_chart = '{0}' ", MySqlHelper.EscapeString(Trim(txt_code.Text)))
                End If
                ' The query returns one row per acquirer code and approval date, and case 3 adds
                ' no ORDER BY.
                MediCardSql = MediCardSql & " GROUP BY mh_acquirecd, mh_aprvymd "
        End Select
    End Function

    '/// <summary>
    '/// 의료보호 구조체 레코드 함수
    '/// </summary>
    '/// <remarks>
    '/// sn_ymd = 년월일
    '/// sn_number = 순번
    '/// sn_weibgu = 외래구분
    '/// sn_chart = 차트
    '/// sn_yuhyung = 유형
    '/// sn_suname = 수진자명
    '/// sn_saup = 수가액
    '/// sn_jinchal = 진찰료
    '/// ==== 승인테이블 정보 ====
    '/// mh_acquirecd = 매입사코드
    '/// </remarks>
    Private Sub MHCardRReadFromDatarow(ByVal dR As DataRow, ByRef MHCardR As pelnodexCalculateStructure.clsCalculateStructure.MediCardRecord)
        '자체환자 정보
        MHCardR.Ymd = Trim(dR.Item("sn_ymd") & "")
        ' Reads the columns selected by MediCardSql cases 1 and 2. Case 3 rows have no sn_
        ' columns, so they cannot be passed here.
        MHCardR.Number = Trim(dR.Item("sn_number") & "")
        MHCardR.Weibgu = Trim(dR.Item("sn_weibgu") & "")
        MHCardR.Chart = Trim(dR.Item("sn_chart") & "")
        MHCardR.Yuhyung = Trim(dR.Item("sn_yuhyung") & "")
        MHCardR.Suname = Trim(dR.Item("sn_suname") & "")
        '승인정보
        MHCardR.AprvNo = Trim(dR.Item("mh_aprvno") & "")
        MHCardR.AprvYmd = Trim(dR.Item("mh_aprvymd") & "")
        MHCardR.Kumak = Trim(dR.Item("mh_aprvamt") & "")
        '자체환자정보 2
        MHCardR.Saup = Trim(dR.Item("sn_saup") & "")
        MHCardR.Jinchal = Trim(dR.Item("sn_jinchal") & "")
        '추가내역
        MHCardR.AcquiredCD = MediAcquireCD(Trim(dR.Item("mh_acquirecd") & "")) '매입사
        ' AprvCancel, PayID and snAuto are assigned raw, so these columns must be non-null in
        ' every row passed in.
        MHCardR.AprvCancel = dR.Item("mh_aprvcancel")
        MHCardR.PayID = dR.Item("mh_payid")
        MHCardR.snAuto = dR.Item("mh_snauto")
    End Sub
End Class
