' Stands in for cspMediHome.dll, the maker's client of the medical-home card service (an outside service), loaded by
' file name (DllReflection) by MediCardCancel. It sends nothing anywhere: it answers the cancel request from the record.
Namespace cspMediHome
    Public Class clsMedihome
        ''' <summary>record: a MediCardRecord (fields read late-bound). "" when it has no approval number; otherwise
        ''' "cancel date (today, yyyyMMdd)/approval number/sn auto/pay id part 1/part 2/part 3" (PayID is "a/b/c").</summary>
        Public Function MediCardCancelRequest(record As Object) As String
            If Trim(record.AprvNo & "") = "" Then Return ""
            Dim pay As New List(Of String)(Split(record.PayID & "", "/"))
            Do While pay.Count < 3 : pay.Add("") : Loop
            Return Join({Format(Now, "yyyyMMdd"), Trim(record.AprvNo & ""), CStr(record.snAuto), pay(0), pay(1), pay(2)}, "/")
        End Function
    End Class
End Namespace
