Public Class frmCashARS
    Private Sub Form_Load() Handles MyBase.Load
        ' The date becomes text in the current culture's format.
        Me.txt_AuthYmd.Text = Date.Now
    End Sub

    Private Sub btn_mSave_Click(sender As Object, e As EventArgs) Handles btn_mSave.Click
    End Sub

    Private Sub btn_mCancel_Click(sender As Object, e As EventArgs) Handles btn_mCancel.Click

    End Sub
End Class
