' Stands in for pelnodexAccounting.dll, the maker's accounting module: the kiosk card cancel creates clsBill
' (DllReflection) and uses none of its members.
Namespace pelnodexAccounting
    Public Class clsBill
    End Class
End Namespace
