' Stands in for cspAccounting.dll, the maker's accounting module, loaded by file name (DllReflection) by MediCardCancel:
' clsMediCancel.snDeleteRequest removes a medical-home card payment from sn{yyyy} through the host's connection.
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon

Namespace cspAccounting
    Public Class clsMediCancel
        ''' <summary>Deletes the payment row sn_auto = snAuto of sn{yyyy of ymd}; True when a row was removed.</summary>
        Public Function snDeleteRequest(snAuto As String, ymd As String) As Boolean
            Dim table As String = "sn" & Left(Trim(ymd & ""), 4)
            If Not TableExist(myCon, "sunap", WSREC.DBDir, table, False) Then Return False
            Using cmd As New MySqlCommand("DELETE FROM `" & table & "` WHERE sn_auto = @auto", myCon)
                cmd.Parameters.AddWithValue("@auto", snAuto)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Function
    End Class
End Namespace
