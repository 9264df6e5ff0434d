' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): FpSpread.SaveExcel, which
' writes the active sheet to a real .xls file through NPOI's HSSF.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.Util

Namespace FarPoint.Excel
    ' The callers pass a number; no flag changes what is written.
    <Flags>
    Public Enum ExcelSaveFlags
        NoFlagsSet = 0
    End Enum
End Namespace

Namespace FarPoint.Win.Spread
    Partial Public Class FpSpread

        Public Function SaveExcel(fileName As String) As Boolean
            Return SaveExcel(fileName, FarPoint.Excel.ExcelSaveFlags.NoFlagsSet)
        End Function

        ' Writes the column labels in the first row, then the cells (numbers and Booleans as such, the rest as text),
        ' span cells as merged regions and hidden columns hidden. False when the file cannot be written.
        Public Function SaveExcel(fileName As String, flags As FarPoint.Excel.ExcelSaveFlags) As Boolean
            Dim sheet = ActiveSheet, book As New HSSFWorkbook()
            Dim ws = book.CreateSheet(If(sheet.SheetName = "", "Sheet1", sheet.SheetName))
            Dim header = ws.CreateRow(0)
            For c = 0 To sheet.ColumnCount - 1
                header.CreateCell(c).SetCellValue(sheet.Columns(c).Label)
                ws.SetColumnWidth(c, Math.Min(sheet.Columns(c).Width * 37, 255 * 256))
                ws.SetColumnHidden(c, Not sheet.Columns(c).Visible)
            Next
            For r = 0 To sheet.RowCount - 1
                Dim row = ws.CreateRow(r + 1)
                For c = 0 To sheet.ColumnCount - 1
                    Dim v = sheet.Data(r, c)?.Value
                    If SheetView.TextOf(v) = "" Then Continue For
                    If TypeOf v Is Boolean Then
                        row.CreateCell(c).SetCellValue(CBool(v))
                    ElseIf SheetView.IsNumber(v) Then
                        row.CreateCell(c).SetCellValue(CDbl(v))
                    Else
                        row.CreateCell(c).SetCellValue(SheetView.TextOf(v))
                    End If
                Next
            Next
            For Each s In sheet.Spans
                If s.Width * s.Height > 1 Then ws.AddMergedRegion(New CellRangeAddress(s.Y + 1, s.Bottom, s.X, s.Right - 1))
            Next
            Try
                Using file As New FileStream(fileName, FileMode.Create)
                    book.Write(file)
                End Using
                Return True
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return False
            End Try
        End Function
    End Class
End Namespace
