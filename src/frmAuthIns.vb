' Records a manually entered card approval. On load it fills the business list from the distinct
' doctor_saup values, fills the instalment list with 1 to 12 and 36 months, and restores the
' member name from the client setup. Pressing Enter in the chart box pads the chart and looks up
' the patient name in wj. The amount box is reformatted with thousands separators and copied into
' the sum box. Save inserts one card row flagged 'S', and the first two characters of the business
' combo serve as its key both for WKSREC and for ca_saup.
Imports pelnodexModCommon.modCommon

Public Class frmAuthIns
    Private Sub frmAuthIns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        dt_pSnymd.Text = Date.Now
        dt_pDate.Text = Date.Now
        ' The integer 1 becomes the string "1", so P_New also clears the business, patient and
        ' member fields. That is why the member name and the time are set again further down,
        ' after this call.
        Call P_New(1)

        Dim WSSQL As String
        Dim WSRET As DataTable
        Dim No As Integer
        Call com_Saup.Items.Clear()

        WSSQL = ""
        WSSQL = WSSQL & vbLf & "SELECT DISTINCT doctor_saup"
        WSSQL = WSSQL & vbLf & "FROM doctor "
        WSSQL = WSSQL & vbLf & "ORDER BY doctor_saup ASC "

        WSRET = pelnodexModCommon.modCommon.My_SELECT(myCon, WSSQL, WSREC.DBDir)

        ' With no doctor rows, the combo is disabled and the method returns here, so the
        ' instalment list, member name and time stay as P_New cleared them.
        If WSRET.Rows.Count = 0 Then
            com_Saup.Enabled = False
            Exit Sub
        End If

        For No = 0 To WSRET.Rows.Count - 1
            ' Each item is the business code followed by " 사업자". Later code reads the code back as
            ' the first two characters of the combo text.
            com_Saup.Items.Add(WSRET.Rows(No)("doctor_saup") & " 사업자")
        Next

        WSRET = Nothing

        com_Halbu.Items.Clear()
        For No = 1 To 12
            com_Halbu.Items.Add(No & "개월")
        Next
        com_Halbu.Items.Add("36개월")

        ' This restores the value that P_New just blanked, and Save writes it back.
        txt_MemberNM.Text = clientSetupRead("KOCES Setup", "MemberNM")


        ' Produces four digits, e.g. 14:05 gives "1405", which Save later puts into the approval
        ' date.
        txt_Time.Text = Format(Date.Now, "HHmm")

    End Sub
    Private Sub btn_mSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_mSave.Click
        Call Save()

    End Sub

    Private Sub btn_mExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_mExit.Click
        Call Me.Close()

    End Sub

    ''' <summary>
    ''' "1" also clears the business, chart, patient and member fields. Any other value clears only
    ''' the card and payment fields. The instalment box is reset to "00".
    ''' </summary>
    Public Sub P_New(ByVal gubun As String)
        If gubun = "1" Then
            lblSaup.Text = ""
            txt_Chart.Text = ""
            lblSuname.Text = ""
            txt_MemberNM.Text = ""
            lblTel.Text = ""
            lbljuso.Text = ""
        End If

        txt_Card1.Text = ""
        txt_Card2.Text = ""
        txt_Card3.Text = ""
        txt_Card4.Text = ""
        txt_CardKind.Text = ""
        com_Halbu.Text = "00"
        txt_Time.Text = ""
        txt_Kumak.Text = ""
        txt_Sum.Text = ""
        txt_Meaib.Text = ""
        txt_AuthNum.Text = ""
        txt_MemberNo.Text = ""

    End Sub
    Sub Save()
        Dim WSSQL As String
        Dim WSRET As DataTable
        Dim WSNum As String = ""
        Dim INIPath As String

        INIPath = Application.StartupPath & "\suclient.ini"

        ' Writes to suclient.ini only when the box differs from what clientSetupRead returns for
        ' the same section and key.
        If clientSetupRead("KOCES Setup", "MemberNM") <> txt_MemberNM.Text Then
            WritePrivateProfileString("KOCES Setup", "MemberNM", txt_MemberNM.Text, INIPath)
        End If

        WSSQL = ""
        ' The next number is taken from manual ('S') rows only. With no such rows ifnull yields 0,
        ' so the first number is 1; after a max of 57 the next is 58.
        WSSQL = WSSQL & vbLf & "SELECT ifnull(Max(ca_number),0) +1 as num"
        WSSQL = WSSQL & vbLf & "FROM card"
        WSSQL = WSSQL & vbLf & "WHERE ca_sugi ='S' "

        WSRET = pelnodexModCommon.modCommon.My_SELECT(myCon, WSSQL, WSREC.DBDir)

        ' If no row comes back, WSNum stays empty and is inserted as ''.
        If WSRET.Rows.Count > 0 Then
            WSNum = Trim(WSRET.Rows(0)("Num") & "")
        End If
        WSRET = Nothing

        WSSQL = ""
        WSSQL = WSSQL & vbLf & "INSERT INTO card"
        WSSQL = WSSQL & vbLf & "(ca_ymd, ca_number, ca_cancel, ca_saup, ca_chart, ca_suname, ca_amount, ca_authdate,"
        WSSQL = WSSQL & vbLf & "ca_authnum, ca_vat, ca_svckumak, ca_cardno, ca_halbu, ca_membernum, ca_meaibmyung, ca_username, ca_sugi, ca_enctype) "
        WSSQL = WSSQL & vbLf & "VALUES"
        WSSQL = WSSQL & vbLf & "( "
        WSSQL = WSSQL & vbLf & "  '" & Replace(dt_pSnymd.Text, "-", "") & "' "
        WSSQL = WSSQL & vbLf & ", '" & WSNum & "'"
        WSSQL = WSSQL & vbLf & ", '0'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(Mid(com_Saup.Text, 1, 2)) & "'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(txt_Chart.Text) & "'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(lblSuname.Text) & "'"
        ' Commas from the formatted amount are stripped, so "12,000" is stored as "12000".
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(Replace(txt_Kumak.Text, ",", "")) & "'"
        ' The approval date is the date digits followed by the time digits and seconds "00" (14 digits, as the
        ' card list reads it). "09:30" in the mask becomes "093000".
        WSSQL = WSSQL & vbLf & ", '" & Replace(dt_pDate.Text, "-", "") & "" & ChkNumeric(txt_Time.Text) & "00'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(txt_AuthNum.Text) & "'"
        ' VAT and the service amount are always stored as '0'.
        WSSQL = WSSQL & vbLf & ", '0'"
        WSSQL = WSSQL & vbLf & ", '0'"
        ' The four card parts are joined and the result of Encryptsql is placed unquoted, so that
        ' call must return a complete SQL value.
        WSSQL = WSSQL & vbLf & ", " & Encryptsql(txt_Card1.Text & txt_Card2.Text & txt_Card3.Text & txt_Card4.Text & "") & ""
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(com_Halbu.Text) & "'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(txt_MemberNo.Text) & "'"
        WSSQL = WSSQL & vbLf & ", '" & SqlEsc(txt_Meaib.Text) & "'"
        WSSQL = WSSQL & vbLf & ", '" & USERNAME & "'"
        WSSQL = WSSQL & vbLf & ", 'S'"
        ' Unlike the typed fields, ca_enctype comes straight from WSREC.Setup237 without SqlEsc.
        WSSQL = WSSQL & vbLf & ", '" & WSREC.Setup237 & "' ) "

        pelnodexModCommon.modCommon.My_EXECUTE(myCon, WSSQL, WSREC.DBDir)

    End Sub
    Private Function SqlEsc(ByVal Value As String) As String
        ' Doubles backslashes and single quotes, so O'Neil\ becomes O''Neil\\. The added "" turns
        ' Nothing into an empty string.
        Return Replace(Replace(Value & "", "\", "\\"), "'", "''")
    End Function
    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts one at a time, e.g. "09:30" gives "0930".
    ''' </summary>
    Private Function ChkNumeric(ByVal No As String) As String
        Dim WSRET As String
        Dim i As Integer

        WSRET = ""

        For i = 1 To Len(No)
            If IsNumeric(Mid(No, i, 1)) Then
                WSRET = WSRET & Mid(No, i, 1)
            End If
        Next i

        Return WSRET

    End Function

    Private Sub com_Saup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles com_Saup.SelectedIndexChanged
        Dim No As String

        ' The first two characters must convert with CInt, e.g. "03 사업자" selects WKSREC(3).
        No = Mid(com_Saup.Text, 1, 2)

        lblSaup.Text = WKSREC(CInt(No)).SaupNo
        lblTel.Text = "Tel : " & WKSREC(CInt(No)).TelNo
        lbljuso.Text = "주소 : " & WKSREC(CInt(No)).Address

    End Sub

    Private Sub txt_Chart_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Chart.KeyDown
        If e.KeyCode = Keys.Enter Then

            If Trim(txt_Chart.Text) <> "" Then
                ' A numeric chart is padded to 8 digits, so "123" becomes "00000123", before the lookup so
                ' it matches the stored form. Other input is kept as typed, as in the list's chart box.
                txt_Chart.Text = If(IsNumeric(txt_Chart.Text), Format(Val(txt_Chart.Text), "00000000"), txt_Chart.Text)
                Call SuNameQuery(txt_Chart.Text)
                txt_Card1.Focus()
            Else
                txt_Chart.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Applies the same padding as Enter but does not look up the patient name.
    ''' </summary>
    Private Sub txt_Chart_LostFocus(sender As Object, e As EventArgs) Handles txt_Chart.LostFocus

        If Trim(txt_Chart.Text) <> "" Then
            txt_Chart.Text = If(IsNumeric(txt_Chart.Text), Format(Val(txt_Chart.Text), "00000000"), txt_Chart.Text)
        End If

    End Sub

    Private Sub SuNameQuery(ByVal Chart As String)

        Dim WSSQL As String
        Dim WSRET As DataTable

        WSSQL = ""
        WSSQL = WSSQL & vbLf & "SELECT wj_suname FROM wj WHERE wj_chart = '" & SqlEsc(Chart) & "'  "

        WSRET = pelnodexModCommon.modCommon.My_SELECT(myCon, WSSQL, WSREC.DBDir)

        If WSRET.Rows.Count > 0 Then
            ' With no matching chart, lblSuname keeps whatever it showed before.
            lblSuname.Text = Trim(WSRET.Rows(0)("wj_suname"))
        End If

        WSRET = Nothing
    End Sub

    Private Sub txt_Kumak_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Kumak.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Val ignores trailing text, e.g. "1234567" becomes "1,234,567". An empty box gives 0,
            ' which "#,###" formats as an empty string.
            txt_Kumak.Text = Format(Val(Replace(txt_Kumak.Text, ",", "")), "#,###")
            txt_Sum.Text = txt_Kumak.Text

        End If
    End Sub

    Private Sub txt_Kumak_LostFocus(sender As Object, e As EventArgs) Handles txt_Kumak.LostFocus
        If txt_Kumak.Text <> "" Then
            txt_Kumak.Text = Format(Val(Replace(txt_Kumak.Text, ",", "")), "#,###")
            txt_Sum.Text = txt_Kumak.Text

        End If

    End Sub

    Private Sub txt_Card1_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Card1.KeyDown
        ' KeyDown runs before the pressed key changes the text, so focus moves on the key pressed
        ' after the third character.
        If Len(txt_Card1.Text) = 3 Then
            txt_Card2.Focus()
        End If
    End Sub

    Private Sub txt_Card2_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Card2.KeyDown
        If Len(txt_Card2.Text) = 3 Then
            txt_Card3.Focus()
        End If
    End Sub

    Private Sub txt_Card3_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Card3.KeyDown
        If Len(txt_Card3.Text) = 3 Then
            txt_Card4.Focus()
        End If
    End Sub

    Private Sub txt_Card4_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Card4.KeyDown
        If Len(txt_Card4.Text) = 3 Then
            txt_CardKind.Focus()
        End If
    End Sub
End Class
