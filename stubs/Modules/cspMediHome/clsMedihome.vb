' Stands in for cspMediHome.dll, the maker's client of the medical-home card service (an outside service), loaded by
' file name (DllReflection) by MediCardCancel. It sends nothing anywhere: it cancels against its ledger of cancelled
' payments (medihome_ledger.txt beside it, one PayID a line), so a payment is cancelled once.
Imports System.IO

Namespace cspMediHome
    Public Class clsMedihome
        ''' <summary>record: a MediCardRecord (fields read late-bound). "" when it has no approval number or its PayID is
        ''' already cancelled; otherwise "cancel date (today, yyyyMMdd)/approval number/sn auto/pay id part 1/part 2/part 3"
        ''' (PayID is "a/b/c"), and the PayID goes into the ledger.</summary>
        Public Function MediCardCancelRequest(record As Object) As String
            Dim ledger As String = Path.Combine(Path.GetDirectoryName(GetType(clsMedihome).Assembly.Location), "medihome_ledger.txt")
            Dim payID As String = record.PayID & ""
            If Trim(record.AprvNo & "") = "" OrElse (File.Exists(ledger) AndAlso File.ReadAllLines(ledger).Contains(payID)) Then Return ""
            File.AppendAllText(ledger, payID & vbLf)
            Dim pay As New List(Of String)(Split(payID, "/"))
            Do While pay.Count < 3 : pay.Add("") : Loop
            Return Join({Format(Now, "yyyyMMdd"), Trim(record.AprvNo & ""), CStr(record.snAuto), pay(0), pay(1), pay(2)}, "/")
        End Function
    End Class
End Namespace
