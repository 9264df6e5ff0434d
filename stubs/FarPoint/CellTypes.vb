' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): cell types, which only
' tell FpSpread how to show a cell.
Namespace FarPoint.Win.Spread.CellType

    ' Shown as a push button with Text; a click on it raises FpSpread.ButtonClicked.
    Public Class ButtonCellType
        Public Property Text As String = ""
    End Class

    ' Shown as a check box, checked when the value reads as True; a click does not toggle it.
    Public Class CheckBoxCellType
    End Class
End Namespace
