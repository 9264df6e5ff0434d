' The maker's settings records (pelnodexVarSetup.clsVarSetup): the host program fills them and the
' plug-in reads them. Only the fields the plug-in's files use.
Namespace Global.pelnodexVarSetup
    Public Class clsVarSetup
        ''' <summary>The signed-in user (written into SQL as ca_username).</summary>
        Public Structure userRecord
            Public ID As String
        End Structure

        ''' <summary>The host's settings (WSREC): Setup97/98 the ITInT address and port lists, Setup153 and
        ''' Setup199 "Y" show the batch tab, Setup234 the card network code, Setup237 the encryption type new
        ''' rows are written with, DBDir the database to use ("" = the connection's own).</summary>
        Public Structure SuRec
            Public Setup97 As String
            Public Setup98 As String
            Public Setup153 As String
            Public Setup199 As String
            Public Setup234 As String
            Public Setup237 As String
            Public DBDir As String
        End Structure

        ''' <summary>One business's settings (WKSREC(code)).</summary>
        Public Structure KwaSuRec
            Public SaupNo As String
            Public Yoyangno As String
            Public TelNo As String
            Public Address As String
            Public Daepyo As String
            Public kSetup10 As String
            Public kSetup28 As String
        End Structure

        ''' <summary>The host's list settings (BaseListR); 실손보험청구.CIcorpName set shows the medical-home tab.</summary>
        Public Structure BaseListRecord
            Public 실손보험청구 As InsuranceClaimRecord
        End Structure

        Public Structure InsuranceClaimRecord
            Public CIcorpName As String
        End Structure
    End Class
End Namespace
