' Stand-in for FarPoint Spread for WinForms (a commercial grid not available here): the model types that
' frmCashList's grouping code reaches. No grouping is done here, so GroupDataModel.Groups stays empty.
Namespace FarPoint.Win.Spread.Model

    Public Enum MergePolicy
        None
        Always
    End Enum

    Public Enum AggregationType
        None
        Sum
    End Enum

    Public Interface IAggregationSupport
        Sub SetCellAggregationType(row As Integer, column As Integer, type As AggregationType)
    End Interface

    Public Class GroupDataModel
        Public Property GroupFooterVisible As Boolean
        Public ReadOnly Property Groups As New List(Of Group)
    End Class

    Public Class Group
        Public ReadOnly Property GroupFooter As New GroupFooter
    End Class

    Public Class GroupFooter
        Public ReadOnly Property DataModel As IAggregationSupport = New FooterModel
    End Class

    ' Keeps the aggregation asked for each footer cell.
    Friend Class FooterModel
        Implements IAggregationSupport
        Friend ReadOnly Types As New Dictionary(Of Point, AggregationType)
        Public Sub SetCellAggregationType(row As Integer, column As Integer, type As AggregationType) Implements IAggregationSupport.SetCellAggregationType
            Types(New Point(column, row)) = type
        End Sub
    End Class
End Namespace
