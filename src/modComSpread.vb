' The maker's grid helpers (talleRio.modComSpread).
Public Module modComSpread
    ''' <summary>The cell of row in the column whose header label is label.</summary>
    Public Function CellX(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal row As Integer, ByVal label As String) As FarPoint.Win.Spread.Cell
        Return sheet.Cells(row, sheet.Columns(label).Index)
    End Function

    ''' <summary>Gives every grid on the form (at any depth) the arrow cursor.</summary>
    Public Sub SpreadSetCursor(ByVal form As Control)
        For Each c As Control In form.Controls
            If TypeOf c Is FarPoint.Win.Spread.FpSpread Then c.Cursor = Cursors.Default Else SpreadSetCursor(c)
        Next
    End Sub
End Module
