' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): the sheet model
' (rows, columns, cells, spans, merged columns, header and grouping settings) that FpSpread shows.
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        Right
    End Enum

    Public Enum NonEmptyItemFlag
        Data
    End Enum

    Friend Class CellData
        Public Value, Tag, CellType As Object
        Public ForeColor As Color
        Public Font As Font
    End Class

    ' One cell or a range of cells: reading gives the first cell's setting, setting changes every cell.
    Public Class Cell
        Private ReadOnly sheet As SheetView
        Private ReadOnly items As List(Of CellData)

        Friend Sub New(sheet As SheetView, items As List(Of CellData))
            Me.sheet = sheet
            Me.items = items
        End Sub

        Private Sub SetAll(change As Action(Of CellData))
            For Each d In items
                change(d)
            Next
            sheet.Changed()
        End Sub

        Public Property Value As Object
            Get
                Return items(0).Value
            End Get
            Set(v As Object)
                SetAll(Sub(d) d.Value = v)
            End Set
        End Property

        Public Property Text As String
            Get
                Return SheetView.TextOf(items(0).Value)
            End Get
            Set(v As String)
                Value = v
            End Set
        End Property

        Public Property Tag As Object
            Get
                Return items(0).Tag
            End Get
            Set(v As Object)
                SetAll(Sub(d) d.Tag = v)
            End Set
        End Property

        Public Property CellType As Object
            Get
                Return items(0).CellType
            End Get
            Set(v As Object)
                SetAll(Sub(d) d.CellType = v)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return items(0).ForeColor
            End Get
            Set(v As Color)
                SetAll(Sub(d) d.ForeColor = v)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return items(0).Font
            End Get
            Set(v As Font)
                SetAll(Sub(d) d.Font = v)
            End Set
        End Property
    End Class

    Public Class Row
        ''' <summary>
        ''' Every row here is a fixed 20 high and cannot be changed. In FarPoint Spread, each Row
        ''' has its own settable Height.
        ''' </summary>
        Friend Const Height As Integer = 20
        Friend ReadOnly Data As New Dictionary(Of Integer, CellData)

        Public Property Tag As Object
    End Class

    Public Class Column
        Private ReadOnly sheet As SheetView
        Private w As Integer = 60, shown As Boolean = True, type As Object
        Friend ReadOnly Header As New CellData
        Friend Merge As MergePolicy

        Friend Sub New(sheet As SheetView, index As Integer)
            Me.sheet = sheet
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer

        ' The column header's text; Columns(label) finds the column by it.
        Public Property Label As String
            Get
                Return SheetView.TextOf(Header.Value)
            End Get
            Set(v As String)
                Header.Value = v : sheet.Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(v As Boolean)
                shown = v : sheet.Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return w
            End Get
            Set(v As Integer)
                w = v : sheet.Changed()
            End Set
        End Property

        ' Used for the column's cells that have no cell type of their own.
        Public Property CellType As Object
            Get
                Return type
            End Get
            Set(v As Object)
                type = v : sheet.Changed()
            End Set
        End Property
    End Class

    Public Class ColumnHeader
        Private ReadOnly sheet As SheetView

        Friend Sub New(sheet As SheetView)
            Me.sheet = sheet
        End Sub

        ' The header cell of a column (one header row): its Value is the column's Label.
        Public ReadOnly Property Cells(row As Integer, column As Integer) As Cell
            Get
                Return New Cell(sheet, New List(Of CellData) From {sheet.Columns(column).Header})
            End Get
        End Property
    End Class

    Public Class GroupBarInfo
        Public Property Visible As Boolean = True
    End Class

    Public Class GroupInfo
        Public Property FooterHorizontalAlignment As CellHorizontalAlignment
    End Class

    Public Class SheetView
        Friend Owner As FpSpread
        Friend TopRow, LeftColumn As Integer
        Private ReadOnly rowList As New List(Of Row)
        Private ReadOnly columnList As New List(Of Column)
        ' Span cells: X = column, Y = row, Width = column count, Height = row count.
        Friend ReadOnly Spans As New List(Of Rectangle)

        Public Sub New()
            ColumnHeader = New ColumnHeader(Me)
        End Sub

        Public Property SheetName As String = ""
        Public ReadOnly Property ColumnHeader As ColumnHeader
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        Public Property Protect As Boolean
        Public Property PrintInfo As PrintInfo = New PrintInfo()
        Public Property AllowGroup As Boolean
        Public Property GroupFooterVisible As Boolean
        Public ReadOnly Property GroupBarInfo As New GroupBarInfo
        Public ReadOnly Property GroupInfos As New List(Of GroupInfo)
        Public ReadOnly Property Models As New DocumentModels

        Public Class DocumentModels
            ' The sheet's data model as seen by the grouping code: a GroupDataModel without groups.
            Public Property Data As Object = New GroupDataModel()
        End Class

        Public Property RowCount As Integer
            Get
                Return rowList.Count
            End Get
            Set(value As Integer)
                If value < rowList.Count Then RemoveRows(value, rowList.Count - value) Else AddRows(rowList.Count, value - rowList.Count)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return columnList.Count
            End Get
            Set(value As Integer)
                While columnList.Count < value
                    columnList.Add(New Column(Me, columnList.Count))
                End While
                columnList.RemoveRange(value, columnList.Count - value)
                Changed()
            End Set
        End Property

        Public ReadOnly Property Cells(row As Integer, column As Integer) As Cell
            Get
                Return Cells(row, column, row, column)
            End Get
        End Property

        Public ReadOnly Property Cells(row As Integer, column As Integer, row2 As Integer, column2 As Integer) As Cell
            Get
                Dim items As New List(Of CellData)
                For r = row To row2
                    For c = column To column2
                        items.Add(Data(r, c, True))
                    Next
                Next
                Return New Cell(Me, items)
            End Get
        End Property

        Public ReadOnly Property Columns(index As Integer) As Column
            Get
                Return columnList(index)
            End Get
        End Property

        ' The column whose header label is label; Nothing when there is none.
        Public ReadOnly Property Columns(label As String) As Column
            Get
                Return columnList.FirstOrDefault(Function(c) c.Label = label)
            End Get
        End Property

        Public ReadOnly Property Rows(index As Integer) As Row
            Get
                Return rowList(index)
            End Get
        End Property

        ' Inserts count empty rows before row; spans below move down with their rows.
        Public Sub AddRows(row As Integer, count As Integer)
            rowList.InsertRange(row, Enumerable.Range(0, count).Select(Function(i) New Row()))
            MoveSpans(row, count)
        End Sub

        Public Sub RemoveRows(row As Integer, count As Integer)
            rowList.RemoveRange(row, count)
            Spans.RemoveAll(Function(s) s.Y >= row AndAlso s.Y < row + count)
            MoveSpans(row + count, -count)
        End Sub

        Private Sub MoveSpans(fromRow As Integer, by As Integer)
            For i = 0 To Spans.Count - 1
                Dim s = Spans(i)
                If s.Y >= fromRow Then s.Offset(0, by) : Spans(i) = s
            Next
            Changed()
        End Sub

        ' Shows the cells from (row, column) over rowCount rows and columnCount columns as one cell.
        Public Sub AddSpanCell(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            Spans.RemoveAll(Function(s) s.X = column AndAlso s.Y = row)
            Spans.Add(New Rectangle(column, row, columnCount, rowCount))
            Changed()
        End Sub

        ' With MergePolicy.Always, runs of equal non-empty texts in the column are shown as one cell.
        Public Sub SetColumnMerge(column As Integer, policy As MergePolicy)
            columnList(column).Merge = policy
            Changed()
        End Sub

        ' The last row holding any value; -1 when the sheet has none.
        Public Function GetLastNonEmptyRow(flag As NonEmptyItemFlag) As Integer
            ' The flag argument is ignored in this stub. The row counts as non-empty when any of
            ' its cells' values converts to a non-empty string. Tags and other cell settings are
            ' not checked.
            For r = rowList.Count - 1 To 0 Step -1
                If rowList(r).Data.Values.Any(Function(d) TextOf(d.Value) <> "") Then Return r
            Next
            Return -1
        End Function

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.ModelChanged(Me)
        End Sub

        Friend Function Data(r As Integer, c As Integer, Optional create As Boolean = False) As CellData
            Dim d As CellData = Nothing
            If Not rowList(r).Data.TryGetValue(c, d) AndAlso create Then d = New CellData : rowList(r).Data(c) = d
            Return d
        End Function

        Friend Function TextAt(r As Integer, c As Integer) As String
            Return TextOf(Data(r, c)?.Value)
        End Function

        Friend Function CellTypeAt(r As Integer, c As Integer) As Object
            Return If(Data(r, c)?.CellType, columnList(c).CellType)
        End Function

        ' The span holding the cell, or Rectangle.Empty.
        Friend Function SpanAt(r As Integer, c As Integer) As Rectangle
            For Each s In Spans
                If s.Contains(c, r) Then Return s
            Next
            Return Rectangle.Empty
        End Function

        Friend Shared Function TextOf(v As Object) As String
            Return Convert.ToString(v)
        End Function

        Friend Shared Function IsNumber(v As Object) As Boolean
            Return v IsNot Nothing AndAlso Type.GetTypeCode(v.GetType()) >= TypeCode.SByte AndAlso Type.GetTypeCode(v.GetType()) <= TypeCode.Decimal
        End Function
    End Class
End Namespace
