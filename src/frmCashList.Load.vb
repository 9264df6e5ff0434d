' Prepares the cash list form and its search fields. On load, both date pickers are set to today
' and the card-name combo is filled from the distinct card names in the card table. Extra tabs and
' the cancel column are shown or hidden according to setup flags, the claim corporation name and
' kiosk use. Patient code lookups go through a search class loaded by reflection. isBatchWork
' reports whether a yearly log table holds a matching refund-cancellation record.
Imports FarPoint.Win.Spread
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon
Imports talleRio.modComSpread

Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    Public WithEvents dt_pSYmd As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Public WithEvents dt_pEYmd As DevComponents.Editors.DateTimeAdv.DateTimeInput

    Private Sub frmCashList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SpreadSetCursor(Me)

        DesktopLocation = New Point(50, 50)
        dt_pSYmd.Text = Date.Now
        dt_pEYmd.Text = Date.Now

        Spr_Grouping()

        com_CardName.Items.Clear()
        com_CardName.Items.Add("")

        Dim SqlStr As String
        Dim SqlRtn As DataTable

        SqlStr = ""
        SqlStr = SqlStr & vbLf & "SELECT DISTINCT ca_meaibmyung"
        SqlStr = SqlStr & vbLf & "FROM card "
        SqlRtn = My_SELECT(myCon, SqlStr, WSREC.DBDir)
        With SqlRtn
            If .Rows.Count > 0 Then
                For i As Integer = 0 To .Rows.Count - 1
                    com_CardName.Items.Add(.Rows(i).Item("ca_meaibmyung"))
                Next
            End If
        End With
        SqlRtn = Nothing
        SqlStr = Nothing

        ' Both flags are upper-cased before comparison, so lowercase "y" also turns the tab on.
        If UCase(WSREC.Setup199) = "Y" And UCase(WSREC.Setup153) = "Y" Then    '배치 테이블 사용함
            tab_CashList3.Visible = True
        End If

        ' The MH tab and its combo are filled only when a claim corporation name is configured;
        ' otherwise the tab stays hidden.
        If BaseListR.실손보험청구.CIcorpName <> "" Then
            tab_MH.Visible = True
            cmb_MHcardName.Items.Clear()
            cmb_MHcardName.Items.Add("")
            SqlStr = " SELECT DISTINCT mh_acquirecd FROM medisunap"
            SqlRtn = My_SELECT(myCon, SqlStr, WSREC.DBDir)
            With SqlRtn
                If .Rows.Count <> 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Acquirer codes are passed through MediAcquireCD before they are shown,
                        ' so the combo lists converted values, not raw codes.
                        cmb_MHcardName.Items.Add(MediAcquireCD(CStr(.Rows(i).Item("mh_acquirecd"))))
                    Next
                End If
            End With
        Else
            tab_MH.Visible = False
        End If

        With spr_Cardlist1.Sheets(0)
            ' In kiosk mode the second tab opens first and the cancel column is shown; otherwise
            ' the cancel column is hidden and the grid loses its context menu.
            If KioskUse = True Then
                tab_List.SelectedTabIndex = 1
                .Columns("취소").Visible = True
            Else
                spr_Cardlist1.ContextMenuStrip = Nothing
                .Columns("취소").Visible = False
            End If
        End With
    End Sub

    Private Sub txt_code_ButtonCustomClick(sender As Object, e As EventArgs) Handles txt_code.ButtonCustomClick
        Dim clsSeek As Object
        Dim CodeRet As String

        clsSeek = DllReflection("cspSeek.dll", "clsSeek")
        CodeRet = ""
        clsSeek.InjukSearch(WSREC, myCon, "차트번호", CodeRet, "")

        If Trim(CodeRet) <> "" Then
            ' Reads a fixed-position result: characters 1–8 go to the chart code and characters
            ' 11–18 go to the name.
            txt_code.Text = Mid(CodeRet, 1, 8)
            txt_codeName.Text = Mid(CodeRet, 11, 8)
        End If
    End Sub

    Private Sub txt_code_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_code.KeyDown
        Dim clsSeek As Object
        Dim sChart As String
        Dim sSuname As String

        clsSeek = DllReflection("cspSeek.dll", "clsSeek")
        ' A numeric entry such as "123" is zero-padded to "00000123"; non-numeric text is kept as
        ' typed. The padded value is used only when Enter is pressed.
        sChart = If(IsNumeric(txt_code.Text), Format(Val(txt_code.Text), "00000000"), txt_code.Text)
        If e.KeyCode = Keys.Enter Then
            sSuname = cSunameSeek(sChart, "")
            If Trim(sSuname) <> "" Then
                txt_code.Text = sChart
                txt_codeName.Text = sSuname
            End If
        End If
    End Sub

    Private Sub dt_pEymd_KeyDown(sender As Object, e As KeyEventArgs) Handles dt_pEYmd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The pickers' Text values are compared as strings, so the check depends on both
            ' pickers using the same date format.
            If dt_pSYmd.Text > dt_pEYmd.Text Then
                Msg("시작일자가 종료일자보다 큽니다.!!", MessageBoxButtons.OK, 1, "")
                dt_pEYmd.Focus()
            End If
        End If
    End Sub

    Private Function isBatchWork(ByVal cashR As CashRecord) As Boolean
        Dim myDt As DataTable
        Dim SqlStr As String
        Dim mTable As String

        ' The log table is chosen by year: "snlog" plus the first four characters of Ymd.
        mTable = "snlog" & Strings.Left(cashR.Ymd, 4)
        ' If that year's table is missing, False is returned without running a query.
        If Not TableExist(myCon, "sunap", WSREC.DBDir, mTable, False) Then
            isBatchWork = False
            Exit Function
        End If

        SqlStr = " SELECT * FROM " & mTable & " "
        ' Null text fields become empty strings before escaping. Number is inserted without
        ' quotes.
        SqlStr = SqlStr & " WHERE sn_saup = '" & MySqlHelper.EscapeString(If(cashR.Saup, "")) & "' "
        SqlStr = SqlStr & " AND sn_weibgu = '" & MySqlHelper.EscapeString(If(cashR.Weibgu, "")) & "' "
        SqlStr = SqlStr & " AND sn_chart = '" & MySqlHelper.EscapeString(If(cashR.Chart, "")) & "' "
        SqlStr = SqlStr & " AND sn_yuhyung = '" & MySqlHelper.EscapeString(If(cashR.Yuhyung, "")) & "' "
        SqlStr = SqlStr & " AND sn_ymd = '" & MySqlHelper.EscapeString(If(cashR.Ymd, "")) & "' "
        SqlStr = SqlStr & " AND sn_number = " & cashR.Number & " "
        SqlStr = SqlStr & " AND sn_etc6 = '영수증, 외래 현금영수증 수납후 환불 발생으로 현금영수증 취소, 원 수납건의 금액을 환불후 금액으로 저장' "
        SqlStr = SqlStr & " And sn_gubun = 'D' "

        myDt = My_SELECT(myCon, SqlStr, WSREC.DBDir)
        ' A single matching row is enough to return True.
        If myDt.Rows.Count < 1 Then Return False

        Return True
    End Function
End Class
