' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): FpSpread, an owner-drawn
' control that shows its active sheet, a tab strip for several sheets, click events and a find dialog.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    ''' <summary>
    ''' Unlike the library's CellClickEventArgs, these give no View, no mouse X and Y, and no Cancel
    ''' to stop the click's default handling.
    ''' </summary>
    Public Class CellClickEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, column As Integer, button As MouseButtons, columnHeader As Boolean, rowHeader As Boolean)
            Me.Row = row : Me.Column = column : Me.Button = button : Me.ColumnHeader = columnHeader : Me.RowHeader = rowHeader
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Button As MouseButtons
        Public ReadOnly Property ColumnHeader As Boolean
        Public ReadOnly Property RowHeader As Boolean
    End Class

    ''' <summary>
    ''' Only the row and the column are given; the library's args also give the View and the
    ''' EditingControl.
    ''' </summary>
    Public Class EditorNotifyEventArgs
        Inherits EventArgs

        Public Sub New(row As Integer, column As Integer)
            Me.Row = row : Me.Column = column
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
    End Class

    Public Class SheetViewCollection
        Inherits Collection(Of SheetView)
        Private ReadOnly owner As FpSpread

        Friend Sub New(owner As FpSpread)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As SheetView)
            MyBase.InsertItem(index, item)
            item.Owner = owner
            owner.PerformLayout() : owner.Invalidate()
        End Sub

        Public Sub AddRange(sheets As SheetView())
            For Each s In sheets
                Add(s)
            Next
        End Sub
    End Class

    Partial Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Private Const TabHeight As Integer = 22
        Private ReadOnly vBar As New VScrollBar, hBar As New HScrollBar
        Private ReadOnly shownRows As New List(Of Integer), shownColumns As New List(Of Integer), tabs As New List(Of Rectangle)
        Private headerHeight, rowHeaderWidth, sheetIndex As Integer
        Private pending, updating As Boolean

        ' Left and right clicks on cells and on the column and row headers.
        Public Event CellClick(sender As Object, e As CellClickEventArgs)
        ' A left click on a cell whose cell type is a ButtonCellType.
        Public Event ButtonClicked(sender As Object, e As EditorNotifyEventArgs)
        ' Raised after the rows are grouped; nothing here groups rows, so it is never raised.
        Public Event Grouped(sender As Object, e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            Sheets = New SheetViewCollection(Me)
            Controls.Add(vBar) : Controls.Add(hBar)
            AddHandler vBar.ValueChanged, AddressOf Scrolled
            AddHandler hBar.ValueChanged, AddressOf Scrolled
        End Sub

        Public ReadOnly Property Sheets As SheetViewCollection
        ''' <summary>
        ''' Kept and never read: column headers can't be dragged here whatever the value, while the
        ''' library lets the user move columns when it is True.
        ''' </summary>
        Public Property AllowColumnMove As Boolean

        Public Property ActiveSheetIndex As Integer
            Get
                Return sheetIndex
            End Get
            Set(value As Integer)
                ' Unlike the library, no ActiveSheetChanging or ActiveSheetChanged event is
                ' raised, whether the index is set in code or by a click on a sheet tab.
                sheetIndex = value : Invalidate()
            End Set
        End Property

        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return If(sheetIndex >= 0 AndAlso sheetIndex < Sheets.Count, Sheets(sheetIndex), Nothing)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout() : Invalidate()
        End Sub

        ' A change in a sheet's model: the view is painted again once, at the next paint.
        Friend Sub ModelChanged(sheet As SheetView)
            If sheet Is ActiveSheet AndAlso Not pending Then pending = True : Invalidate()
        End Sub

        Private Sub Scrolled(sender As Object, e As EventArgs)
            If updating OrElse ActiveSheet Is Nothing Then Return
            ActiveSheet.TopRow = vBar.Value : ActiveSheet.LeftColumn = hBar.Value : Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If Sheets Is Nothing Then Return
            Dim bar = SystemInformation.VerticalScrollBarWidth, tabH = If(Sheets.Count > 1, TabHeight, 0)
            vBar.SetBounds(ClientSize.Width - bar, 0, bar, Math.Max(0, ClientSize.Height - bar - tabH))
            hBar.SetBounds(0, ClientSize.Height - bar - tabH, Math.Max(0, ClientSize.Width - bar), bar)
        End Sub

        ' Finds the rows and columns that fit, from the sheet's first shown row and column.
        Private Sub Measure(sheet As SheetView)
            shownRows.Clear() : shownColumns.Clear()
            ' Header height and row-header width are fixed here, while the library takes them from
            ' the sheet's header rows and columns, which can be resized or hidden.
            headerHeight = 22 : rowHeaderWidth = 40
            sheet.TopRow = Math.Max(0, Math.Min(sheet.TopRow, sheet.RowCount - 1))
            sheet.LeftColumn = Math.Max(0, Math.Min(sheet.LeftColumn, sheet.ColumnCount - 1))
            Dim y = headerHeight, x = rowHeaderWidth
            For r = sheet.TopRow To sheet.RowCount - 1
                If y >= hBar.Top Then Exit For
                ' Every row has the one shared Row.Height, while in the library each row has its
                ' own height.
                shownRows.Add(r) : y += Row.Height
            Next
            For c = sheet.LeftColumn To sheet.ColumnCount - 1
                If x >= vBar.Left Then Exit For
                If sheet.Columns(c).Visible Then shownColumns.Add(c) : x += sheet.Columns(c).Width
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            pending = False
            Dim g = e.Graphics, sheet = ActiveSheet
            g.Clear(SystemColors.AppWorkspace)
            DrawTabs(g)
            If sheet Is Nothing Then Return
            Measure(sheet)
            updating = True
            vBar.Maximum = Math.Max(0, sheet.RowCount - 1) : vBar.LargeChange = Math.Max(1, shownRows.Count - 1) : vBar.Value = sheet.TopRow
            hBar.Maximum = Math.Max(0, sheet.ColumnCount - 1) : hBar.LargeChange = Math.Max(1, shownColumns.Count - 1) : hBar.Value = sheet.LeftColumn
            updating = False
            g.SetClip(New Rectangle(0, 0, vBar.Left, hBar.Top))
            DrawGrid(g, sheet, shownRows, shownColumns, headerHeight, rowHeaderWidth, True, Font, ForeColor,
                     New Point(sheet.ActiveColumnIndex, sheet.ActiveRowIndex))
        End Sub

        Private Sub DrawTabs(g As Graphics)
            tabs.Clear()
            If Sheets.Count < 2 Then Return
            Dim x = 0
            For i = 0 To Sheets.Count - 1
                Dim name = If(Sheets(i).SheetName = "", "Sheet" & (i + 1), Sheets(i).SheetName)
                Dim r As New Rectangle(x, ClientSize.Height - TabHeight, CInt(g.MeasureString(name, Font).Width) + 16, TabHeight - 1)
                g.FillRectangle(If(i = sheetIndex, Brushes.White, SystemBrushes.Control), r)
                g.DrawRectangle(SystemPens.ControlDark, r)
                g.DrawString(name, Font, SystemBrushes.ControlText, r, Centered())
                tabs.Add(r) : x = r.Right
            Next
        End Sub

        Private Shared Function Centered() As StringFormat
            Return New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center,
                                          .FormatFlags = StringFormatFlags.NoWrap, .Trimming = StringTrimming.EllipsisCharacter}
        End Function

        Friend Shared Function Edges(start As Integer, sizes As IEnumerable(Of Integer)) As List(Of Integer)
            Dim l As New List(Of Integer) From {start}
            For Each s In sizes
                l.Add(l(l.Count - 1) + s)
            Next
            Return l
        End Function

        ' Draws the column header, the row header and the cells of the given rows and columns from (0, 0):
        ' span cells and runs of equal texts in merged columns as one cell, and a frame round the active cell.
        Friend Shared Sub DrawGrid(g As Graphics, sheet As SheetView, rows As List(Of Integer), columns As List(Of Integer),
                                   headerH As Integer, rowHeaderW As Integer, grid As Boolean, font As Font, fore As Color, active As Point)
            Dim xs = Edges(rowHeaderW, columns.Select(Function(c) sheet.Columns(c).Width))
            Dim ys = Edges(headerH, rows.Select(Function(r) Row.Height))
            If headerH > 0 Then
                For i = 0 To columns.Count - 1
                    HeaderBox(g, New Rectangle(xs(i), 0, xs(i + 1) - xs(i), headerH), sheet.Columns(columns(i)).Label, font)
                Next
            End If
            If rowHeaderW > 0 Then
                If headerH > 0 Then HeaderBox(g, New Rectangle(0, 0, rowHeaderW, headerH), "", font)
                For i = 0 To rows.Count - 1
                    HeaderBox(g, New Rectangle(0, ys(i), rowHeaderW, ys(i + 1) - ys(i)), CStr(rows(i) + 1), font)
                Next
            End If
            For ri = 0 To rows.Count - 1
                For ci = 0 To columns.Count - 1
                    Dim r = rows(ri), c = columns(ci), lastR = ri, lastC = ci, fromR = r, fromC = c
                    Dim span = sheet.SpanAt(r, c)
                    If Not span.IsEmpty Then
                        If (ri > 0 AndAlso span.Contains(c, rows(ri - 1))) OrElse (ci > 0 AndAlso span.Contains(columns(ci - 1), r)) Then Continue For
                        fromR = span.Y : fromC = span.X
                        While lastR + 1 < rows.Count AndAlso rows(lastR + 1) < span.Bottom
                            lastR += 1
                        End While
                        While lastC + 1 < columns.Count AndAlso columns(lastC + 1) < span.Right
                            lastC += 1
                        End While
                    ElseIf sheet.Columns(c).Merge = MergePolicy.Always Then
                        Dim t = sheet.TextAt(r, c)
                        If t <> "" AndAlso ri > 0 AndAlso Merges(sheet, rows(ri - 1), c, t) Then Continue For
                        While t <> "" AndAlso lastR + 1 < rows.Count AndAlso Merges(sheet, rows(lastR + 1), c, t)
                            lastR += 1
                        End While
                    End If
                    Dim box As New Rectangle(xs(ci), ys(ri), xs(lastC + 1) - xs(ci), ys(lastR + 1) - ys(ri))
                    DrawCell(g, sheet, fromR, fromC, box, font, fore)
                    If grid Then g.DrawRectangle(Pens.LightGray, box)
                Next
            Next
            Dim ar = rows.IndexOf(active.Y), ac = columns.IndexOf(active.X)
            If ar >= 0 AndAlso ac >= 0 Then
                Using p As New Pen(Color.Black, 2)
                    g.DrawRectangle(p, xs(ac) + 1, ys(ar) + 1, xs(ac + 1) - xs(ac) - 2, ys(ar + 1) - ys(ar) - 2)
                End Using
            End If
        End Sub

        Private Shared Function Merges(sheet As SheetView, r As Integer, c As Integer, text As String) As Boolean
            Return sheet.SpanAt(r, c).IsEmpty AndAlso sheet.TextAt(r, c) = text
        End Function

        Private Shared Sub HeaderBox(g As Graphics, box As Rectangle, text As String, font As Font)
            g.FillRectangle(SystemBrushes.Control, box)
            g.DrawRectangle(SystemPens.ControlDark, box)
            g.DrawString(text, font, SystemBrushes.ControlText, box, Centered())
        End Sub

        Private Shared Sub DrawCell(g As Graphics, sheet As SheetView, r As Integer, c As Integer, box As Rectangle, font As Font, fore As Color)
            g.FillRectangle(Brushes.White, box)
            Dim d = sheet.Data(r, c), type = sheet.CellTypeAt(r, c), v = d?.Value
            Dim sf = Centered(), f = If(d?.Font, font)
            If TypeOf type Is ButtonCellType Then
                Dim b = Rectangle.Inflate(box, -1, -1), caption = DirectCast(type, ButtonCellType).Text
                ControlPaint.DrawButton(g, b, ButtonState.Normal)
                g.DrawString(If(caption = "", SheetView.TextOf(v), caption), f, SystemBrushes.ControlText, b, sf)
            ElseIf TypeOf type Is CheckBoxCellType Then
                Dim check As Boolean, x = box.X + (box.Width - 12) \ 2, y = box.Y + (box.Height - 12) \ 2
                Try
                    check = v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CBool(v)
                Catch ex As InvalidCastException
                End Try
                g.DrawRectangle(Pens.DimGray, x, y, 12, 12)
                If check Then
                    Using p As New Pen(Color.Black, 2)
                        g.DrawLines(p, {New Point(x + 3, y + 6), New Point(x + 5, y + 9), New Point(x + 10, y + 3)})
                    End Using
                End If
            Else
                sf.Alignment = If(SheetView.IsNumber(v), StringAlignment.Far, StringAlignment.Near)
                Using b As New SolidBrush(If(d Is Nothing OrElse d.ForeColor.IsEmpty, fore, d.ForeColor))
                    g.DrawString(SheetView.TextOf(v), f, b, Rectangle.Inflate(box, -2, 0), sf)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Mouse input only: unlike the library, arrow keys, Tab and typing neither move the active
        ''' cell nor start editing, and no cell editor ever opens.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim t = tabs.FindIndex(Function(r) r.Contains(e.Location))
            If t >= 0 Then ActiveSheetIndex = t : Return
            Dim sheet = ActiveSheet
            If sheet Is Nothing OrElse e.X >= vBar.Left OrElse e.Y >= hBar.Top Then Return
            Measure(sheet)
            Dim xs = Edges(rowHeaderWidth, shownColumns.Select(Function(c) sheet.Columns(c).Width))
            Dim ys = Edges(headerHeight, shownRows.Select(Function(r) FarPoint.Win.Spread.Row.Height))
            Dim ci = xs.FindLastIndex(Function(x) x <= e.X), ri = ys.FindLastIndex(Function(y) y <= e.Y)
            Dim columnHeader = e.Y < headerHeight, rowHeader = e.X < rowHeaderWidth
            Dim onColumn = ci >= 0 AndAlso ci < shownColumns.Count, onRow = ri >= 0 AndAlso ri < shownRows.Count
            If Not (columnHeader OrElse onRow) OrElse Not (rowHeader OrElse onColumn) Then Return
            Dim row = If(onRow, shownRows(ri), 0), column = If(onColumn, shownColumns(ci), 0)
            Dim onCell = Not columnHeader AndAlso Not rowHeader
            ' As in the grid it stands in for, only the left button moves the active cell.
            If onCell AndAlso e.Button = MouseButtons.Left Then sheet.ActiveRowIndex = row : sheet.ActiveColumnIndex = column : Invalidate()
            RaiseEvent CellClick(Me, New CellClickEventArgs(row, column, e.Button, columnHeader, rowHeader))
            If onCell AndAlso e.Button = MouseButtons.Left AndAlso TypeOf sheet.CellTypeAt(row, column) Is ButtonCellType Then
                RaiseEvent ButtonClicked(Me, New EditorNotifyEventArgs(row, column))
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If ActiveSheet IsNot Nothing Then ActiveSheet.TopRow = Math.Max(0, ActiveSheet.TopRow - Math.Sign(e.Delta) * 3) : Invalidate()
        End Sub

        ' A small find dialog over the active sheet; each find moves the active cell to the next cell containing the text.
        Public Sub SearchWithDialog(text As String)
            Dim f As New Form With {.Text = "찾기", .FormBorderStyle = FormBorderStyle.FixedToolWindow, .ClientSize = New Size(300, 70),
                                    .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False}
            Dim box As New TextBox With {.Text = text, .Bounds = New Rectangle(8, 8, 200, 22)}
            Dim find As New Button With {.Text = "다음 찾기", .Bounds = New Rectangle(214, 7, 78, 24)}
            Dim close As New Button With {.Text = "닫기", .Bounds = New Rectangle(214, 38, 78, 24)}
            Dim note As New Label With {.Bounds = New Rectangle(8, 40, 200, 22)}
            AddHandler find.Click, Sub() note.Text = If(Search(box.Text), "", "찾을 수 없습니다.")
            AddHandler close.Click, Sub() f.Close()
            f.Controls.AddRange(New Control() {box, find, close, note})
            f.AcceptButton = find : f.CancelButton = close
            f.Show(FindForm())
        End Sub

        Private Function Search(text As String) As Boolean
            Dim sheet = ActiveSheet
            If sheet Is Nothing OrElse text = "" OrElse sheet.RowCount * sheet.ColumnCount = 0 Then Return False
            Dim n = sheet.RowCount * sheet.ColumnCount, start = sheet.ActiveRowIndex * sheet.ColumnCount + sheet.ActiveColumnIndex
            For k = 1 To n
                Dim p = ((start + k) Mod n + n) Mod n, r = p \ sheet.ColumnCount, c = p Mod sheet.ColumnCount
                If sheet.Columns(c).Visible AndAlso
                   sheet.TextAt(r, c).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    sheet.ActiveRowIndex = r : sheet.ActiveColumnIndex = c
                    If Not shownRows.Contains(r) Then sheet.TopRow = r
                    If Not shownColumns.Contains(c) Then sheet.LeftColumn = c
                    Invalidate()
                    Return True
                End If
            Next
            Return False
        End Function
    End Class
End Namespace
