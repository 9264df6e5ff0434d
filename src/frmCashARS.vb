''' <summary>
''' Records a manually entered cash receipt. The approval date box is prefilled on load and parsed
''' back on save. Save inserts one cash row through the shared connection and then closes the form.
''' Cancel closes without writing anything.
''' </summary>
Public Class frmCashARS
    Private Sub Form_Load() Handles MyBase.Load
        Me.txt_AuthYmd.Text = Date.Now
    End Sub

    Private Sub btn_mSave_Click(sender As Object, e As EventArgs) Handles btn_mSave.Click
        ' The receipt is recorded like frmAuthIns.Save records a manual card slip: dated the approval day and
        ' numbered after the highest receipt number, as an outpatient ('2') receipt.
        Dim authYmd As Date = CDate(txt_AuthYmd.Text)
        ' The same @amount fills both ca_cash and ca_kumak. On an empty table, IFNULL turns MAX's
        ' NULL into 0, so the first receipt is number 1; a highest number of 41 gives 42.
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand("INSERT INTO cash (ca_gubun, ca_ymd, ca_number, ca_cancel, ca_weibgu, ca_cash, ca_kumak, ca_okymd, ca_authnum, ca_username, ca_enctype)" &
                " SELECT '0', @ymd, IFNULL(MAX(ca_number), 0) + 1, '0', '2', @amount, @amount, @okymd, @authnum, @user, @enctype FROM cash", pelnodexModCommon.modCommon.myCon)
            cmd.Parameters.AddWithValue("@ymd", Format(authYmd, "yyyyMMdd"))
            cmd.Parameters.AddWithValue("@amount", pelnodexModCommon.modCommon.myVal(txt_Cash.Text))
            ' ca_ymd keeps only the day, while this value adds the time; a time of 09:05:07 ends
            ' in 090507.
            cmd.Parameters.AddWithValue("@okymd", Format(authYmd, "yyyyMMddHHmmss"))
            cmd.Parameters.AddWithValue("@authnum", Trim(txt_AuthNum.Text))
            cmd.Parameters.AddWithValue("@user", pelnodexModCommon.modCommon.USERNAME)
            cmd.Parameters.AddWithValue("@enctype", pelnodexModCommon.modCommon.WSREC.Setup237)
            ' If this throws, Close is never reached and the form stays open.
            cmd.ExecuteNonQuery()
        End Using
        Me.Close()
    End Sub

    Private Sub btn_mCancel_Click(sender As Object, e As EventArgs) Handles btn_mCancel.Click
        Me.Close()
    End Sub
End Class
