' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): PrintInfo and
' FpSpread.PrintSheet, which prints a sheet through System.Drawing.Printing to the default printer.
Imports System.Drawing.Printing
Imports System.Text

Namespace FarPoint.Win.Spread

    Public Enum PrintOrientation
        Auto
        Portrait
        Landscape
    End Enum

    Public Enum PrintType
        All
    End Enum

    Public Enum PrintHeader
        Inherit
        Show
        Hide
    End Enum

    ' Page margins in hundredths of an inch.
    Public Class PrintMargin
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Class

    Public Class PrintInfo
        ' Header codes: /l /c /r start the left, centre, right part; /n a new line; /p the page; /pc the page count;
        ' // a slash; /fn"name" /fz"size" /fb0|1 the font; /fi /fu /fs /f<digit> are read and ignored.
        Public Property Header As String = ""
        ' The least height of the header, in hundredths of an inch.
        Public Property HeaderHeight As Integer
        Public Property Margin As PrintMargin
        Public Property Orientation As PrintOrientation
        Public Property PrintType As PrintType
        Public Property ShowGrid As Boolean = True
        Public Property ShowRowHeader As PrintHeader
        Public Property ShowShadows As Boolean
        Public Property UseSmartPrint As Boolean
    End Class

    Partial Public Class FpSpread

        ' Prints the sheet's shown rows and columns, the header on every page and as many rows as fit on each;
        ' a sheet wider than the page is scaled down to its width.
        Public Sub PrintSheet(sheetIndex As Integer)
            Dim sheet = Sheets(sheetIndex), info = If(sheet.PrintInfo, New PrintInfo())
            Dim rows = Enumerable.Range(0, sheet.RowCount).ToList()
            Dim columns = Enumerable.Range(0, sheet.ColumnCount).Where(Function(c) sheet.Columns(c).Visible).ToList()
            Dim headerH = 22
            Dim rowHeaderW = If(info.ShowRowHeader = PrintHeader.Hide, 0, 40)
            Dim width = rowHeaderW + columns.Sum(Function(c) sheet.Columns(c).Width)
            Dim pages As New List(Of List(Of Integer)), page = 0
            Using doc As New PrintDocument()
                doc.DocumentName = If(sheet.SheetName = "", Name, sheet.SheetName)
                doc.PrintController = New StandardPrintController()
                If info.Orientation <> PrintOrientation.Auto Then
                    Dim paper = doc.DefaultPageSettings.PaperSize, wide = info.Orientation = PrintOrientation.Landscape
                    If Type.GetType("Mono.Runtime") Is Nothing Then
                        doc.DefaultPageSettings.Landscape = wide
                    ElseIf wide <> (paper.Width > paper.Height) Then
                        ' Mono would also ask CUPS to turn the pages, which turns every page after the first once more.
                        doc.DefaultPageSettings.PaperSize = New PaperSize(paper.PaperName, paper.Height, paper.Width)
                    End If
                End If
                If info.Margin IsNot Nothing Then doc.DefaultPageSettings.Margins = New Margins(info.Margin.Left, info.Margin.Right, info.Margin.Top, info.Margin.Bottom)
                AddHandler doc.PrintPage,
                    Sub(sender, e)
                        Dim g = e.Graphics, b = e.MarginBounds
                        ' Works in hundredths of an inch through points: Mono's print graphics misplaces text in Display units.
                        g.ResetTransform() : g.PageUnit = GraphicsUnit.Point : g.ScaleTransform(0.72F, 0.72F)
                        Dim scale = CSng(Math.Min(1, b.Width / Math.Max(1, width)))
                        Dim top = Math.Max(info.HeaderHeight, CInt(PageHeader(g, info.Header, 1, 1, b, False)))
                        If pages.Count = 0 Then
                            Dim room = (b.Height - top) / scale - headerH, used = 0, current As New List(Of Integer)
                            pages.Add(current)
                            For Each r In rows
                                If current.Count > 0 AndAlso used + Row.Height > room Then current = New List(Of Integer) : pages.Add(current) : used = 0
                                current.Add(r) : used += Row.Height
                            Next
                        End If
                        PageHeader(g, info.Header, page + 1, pages.Count, b, True)
                        g.TranslateTransform(b.Left, b.Top + top)
                        g.ScaleTransform(scale, scale)
                        DrawGrid(g, sheet, pages(page), columns, headerH, rowHeaderW, info.ShowGrid, Font, ForeColor, New Point(-1, -1))
                        page += 1
                        e.HasMorePages = page < pages.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        ' Lays out the header spec line by line in the bounds (drawing it when draw is True); returns its height.
        Private Function PageHeader(g As Graphics, spec As String, page As Integer, pages As Integer, bounds As Rectangle, draw As Boolean) As Single
            Dim fontName = Font.Name, size = 10.0F, bold = False, part = 0, y As Single = bounds.Top, i = 0
            Dim text As New StringBuilder, runs As New List(Of Tuple(Of Integer, String, Font))
            Dim tf As New StringFormat(StringFormat.GenericTypographic)
            tf.FormatFlags = tf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Dim current = Function() New Font(fontName, size, If(bold, FontStyle.Bold, FontStyle.Regular))
            Dim flush = Sub()
                            If text.Length > 0 Then runs.Add(Tuple.Create(part, text.ToString(), current())) : text.Clear()
                        End Sub
            Dim endLine = Sub()
                              flush()
                              Dim h = g.MeasureString("A", current()).Height
                              For Each run In runs
                                  h = Math.Max(h, g.MeasureString("A", run.Item3).Height)
                              Next
                              For p = 0 To 2
                                  Dim side = p
                                  Dim these = runs.Where(Function(run) run.Item1 = side).ToList()
                                  Dim w = these.Sum(Function(run) g.MeasureString(run.Item2, run.Item3, PointF.Empty, tf).Width)
                                  Dim x = If(p = 0, bounds.Left, If(p = 1, bounds.Left + (bounds.Width - w) / 2, bounds.Right - w))
                                  For Each run In these
                                      If draw Then g.DrawString(run.Item2, run.Item3, Brushes.Black, x, y, tf)
                                      x += g.MeasureString(run.Item2, run.Item3, PointF.Empty, tf).Width
                                  Next
                              Next
                              y += h : runs.Clear()
                          End Sub
            While i < spec.Length
                Dim code = spec.Substring(i, Math.Min(3, spec.Length - i))
                If spec(i) <> "/"c OrElse code.Length = 1 Then
                    text.Append(spec(i)) : i += 1
                ElseIf code.StartsWith("//") Then
                    text.Append("/"c) : i += 2
                ElseIf code = "/pc" Then
                    text.Append(pages) : i += 3
                ElseIf code.StartsWith("/p") Then
                    text.Append(page) : i += 2
                ElseIf code.StartsWith("/n") Then
                    endLine() : i += 2
                ElseIf "lcr".IndexOf(code(1)) >= 0 Then
                    flush() : part = "lcr".IndexOf(code(1)) : i += 2
                ElseIf code = "/fn" OrElse code = "/fz" Then
                    flush()
                    Dim close = spec.IndexOf(""""c, i + 4)
                    Dim value = spec.Substring(i + 4, close - i - 4)
                    If code = "/fn" Then fontName = value Else size = CSng(Val(value))
                    i = close + 1
                ElseIf code = "/fb" Then
                    flush() : bold = spec.Length > i + 3 AndAlso spec(i + 3) = "1"c : i += 4
                ElseIf code.StartsWith("/f") Then
                    i += If(code.Length = 3 AndAlso Char.IsLetter(code(2)), 4, 3)
                Else
                    text.Append("/"c) : i += 1
                End If
            End While
            If text.Length > 0 OrElse runs.Count > 0 Then endLine()
            Return y - bounds.Top
        End Function
    End Class
End Namespace
