' Stands in for pelnodexKioskRollPrtNew.dll, the maker's module driving the kiosk receipt printer (a device), loaded
' by file name (DllReflection) after a kiosk card cancel. Instead of printing, CardCancelRollSet appends the slip it
' would print to the text file named by suclient.ini [Kiosk] SlipFile (relative to the program folder).
Imports System.IO
Imports pelnodexModCommon.modCommon

Namespace pelnodexKioskRollPrtNew
    Public Class clsKioskRollPrt
        ''' <summary>Writes the card cancel slip: one labelled line per value, then a separator.</summary>
        Public Sub CardCancelRollSet(hospitalName As String, hospitalSaupNo As String, hospitalDaepyo As String, hospitalTel As String,
                                     hospitalAddress As String, cardCompanyName As String, cardNum As String, cancelDate As String,
                                     halbu As String, cancelCash As String, cancelHwang As String, cardGumaekCash As String,
                                     authNum As String, comName As String)
            Dim labels() As String = {"병원명", "사업자번호", "대표자", "전화번호", "주소", "카드사", "카드번호", "취소일자",
                                      "할부", "취소금액", "환급액", "카드금액", "승인번호", "단말"}
            Dim values() As String = {hospitalName, hospitalSaupNo, hospitalDaepyo, hospitalTel, hospitalAddress, cardCompanyName, cardNum,
                                      cancelDate, halbu, cancelCash, cancelHwang, cardGumaekCash, authNum, comName}
            Dim slip As New Text.StringBuilder
            For i As Integer = 0 To labels.Length - 1
                slip.AppendLine(labels(i) & ": " & values(i))
            Next
            slip.AppendLine(New String("-"c, 40))
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, clientSetupRead("Kiosk", "SlipFile")), slip.ToString())
        End Sub
    End Class
End Namespace
