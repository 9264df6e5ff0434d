' Stands in for cspSeek.dll, the maker's patient search module, loaded by file name (DllReflection) from the chart
' box's search button: clsSeek.InjukSearch shows a patient picker over wj (wj_chart, wj_suname) with a text filter.
Namespace cspSeek
    Public Class clsSeek
        ''' <summary>Lets the user pick a patient of wj through con (the host's connection; rec.DBDir is the database).
        ''' CodeRet: the chart in characters 1-8, two spaces, the name from character 11; "" when cancelled.</summary>
        Public Sub InjukSearch(rec As Object, con As Object, title As String, ByRef CodeRet As String, filter As String)
            Dim db As IDbConnection = con, picked As String = ""
            If db.State <> ConnectionState.Open Then db.Open()
            If Trim(rec.DBDir & "") <> "" AndAlso db.Database <> Trim(rec.DBDir) Then db.ChangeDatabase(Trim(rec.DBDir))
            Using frm As New Form With {.Text = title, .Width = 360, .Height = 420, .KeyPreview = True, .StartPosition = FormStartPosition.CenterParent}
                Dim box As New TextBox With {.Dock = DockStyle.Top, .Text = filter & ""}
                Dim list As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
                list.Columns.Add("차트번호", 100) : list.Columns.Add("수진자명", 200)
                frm.Controls.Add(list) : frm.Controls.Add(box)
                Dim fill = Sub()
                               list.Items.Clear()
                               Using cmd As IDbCommand = db.CreateCommand()
                                   cmd.CommandText = "SELECT wj_chart, wj_suname FROM wj WHERE wj_chart LIKE @f OR wj_suname LIKE @f ORDER BY wj_chart LIMIT 500"
                                   Dim p As IDbDataParameter = cmd.CreateParameter()
                                   p.ParameterName = "@f" : p.Value = "%" & Trim(box.Text) & "%" : cmd.Parameters.Add(p)
                                   Using r As IDataReader = cmd.ExecuteReader()
                                       While r.Read()
                                           list.Items.Add(New ListViewItem({Trim(r(0) & ""), Trim(r(1) & "")}))
                                       End While
                                   End Using
                               End Using
                           End Sub
                Dim pick = Sub()
                               Dim it As ListViewItem = If(list.SelectedItems.Count > 0, list.SelectedItems(0), If(list.Items.Count > 0, list.Items(0), Nothing))
                               If it Is Nothing Then Exit Sub
                               picked = Left(it.SubItems(0).Text & Space(8), 8) & "  " & it.SubItems(1).Text
                               frm.Close()
                           End Sub
                AddHandler box.TextChanged, Sub() fill()
                AddHandler list.ItemActivate, Sub() pick()
                AddHandler frm.KeyDown, Sub(s As Object, e As KeyEventArgs)
                                            If e.KeyCode = Keys.Enter Then pick() : e.SuppressKeyPress = True
                                            If e.KeyCode = Keys.Escape Then frm.Close()
                                        End Sub
                fill()
                frm.ShowDialog()
            End Using
            CodeRet = picked
        End Sub
    End Class
End Namespace
