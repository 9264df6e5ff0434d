' Builds fixed-width cash-receipt approval and cancellation request strings, sends them to a host,
' and turns the reply into an approval number, a 14-character approval timestamp and a Boolean
' result. The ITInT pair frames each message with STX, ETX and CR, sends it through ReqAppr and
' reads the reply through ITInTRecieveMessage, which cuts it at fixed positions. The KOCES method
' builds a similar frame, hands it to Koces_CashAuth or Koces_CashCancelAuth, and reads a
' KSNETCashRes byte record instead. NPCashAuthCancel forwards everything to
' clsCardAuth.NP_CashSet. An AuthYmd returned here can come back as prevAuthYmd for a cancel,
' where Mid(...,3,6) drops the "20" prefix added on approval.
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon

Public Class clsCashAuth
    ''' <summary>
    ''' Opens the cash-receipt list form modelessly, centred on its parent, so the call returns at
    ''' once while the form stays open; the kiosk flag and user record are set before Show so the
    ''' form has them when it loads.
    ''' </summary>
    Public Sub CashList(ByVal User As pelnodexVarSetup.clsVarSetup.userRecord, Optional ByVal KioskUse As Boolean = False)
        '현금영수증 조회
        Dim CashForm As New frmCashList
        CashForm.KioskUse = KioskUse
        CashForm.cUsrR = User
        CashForm.StartPosition = FormStartPosition.CenterParent
        CashForm.Show()
    End Sub
    ''' <summary>
    ''' Approves a cash receipt over the ITInT host whose IP and port come from sRec.Setup97 and
    ''' Setup98. On status "O" it returns True with AuthNum and AuthYmd filled; otherwise it returns
    ''' False with ErrMsg built from the reply's message and notice fields. AuthNum and AuthYmd are
    ''' cleared before the status is checked, so a rejection never leaves stale values in them.
    ''' </summary>
    Public Function ITInTCashAuth(ByVal Con As MySqlConnection, ByVal sRec As pelnodexVarSetup.clsVarSetup.SuRec, ByVal KSRec() As pelnodexVarSetup.clsVarSetup.KwaSuRec, ByVal saup As String, ByVal Number As String,
                                  ByVal Jumin As String, ByVal Kumak As Double, ByVal cCancel As Integer, ByVal Vat As Double, ByVal svcKumak As Double, ByRef AuthNum As String, ByRef AuthYmd As String,
                                  ByRef ResCode As String, ByVal rnTrader As String, ByVal sPinYn As String, Optional ByVal noMessage As Boolean = False,
                                  Optional ByRef ErrMsg As String = "") As Boolean
        Dim ITInTAuthLayout As New ITInTAuthLayout
        Dim ITInTRecieve As New ITInTRecieveLayout
        Dim authStr As String
        Dim ServerIP As String
        Dim Port As String
        Dim nPos As Int64

        ' Only the text before the first comma in the trimmed setting is used as the IP, so a
        ' setting of "A,B" gives "A"; without a comma the whole trimmed value is used.
        nPos = InStr(1, Trim(sRec.Setup97), ",")
        If nPos = 0 Then
            ServerIP = Trim(sRec.Setup97)
        Else
            ServerIP = Left(Trim(sRec.Setup97), nPos - 1)
        End If
        ' A blank IP or, below, a blank port stops the method with a message box and False before
        ' any message is built or sent, so AuthNum and AuthYmd keep whatever the caller passed in.
        If Trim(ServerIP) = "" Then
            MsgBox("환경설정(Server Setup 103번) 현금영수증 IP를 확인하세요.!!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "예 시 상 사 (주)")
            Return False
        End If

        nPos = InStr(1, Trim(sRec.Setup98), ",")
        If nPos = 0 Then
            Port = Trim(sRec.Setup98)
        Else
            Port = Left(Trim(sRec.Setup98), nPos - 1)
        End If
        If Trim(Port) = "" Then
            MsgBox("환경설정(Server Setup 104번) 현금영수증 PORT를 확인하세요.!!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "예 시 상 사 (주)")
            Return False
        End If

        ' Initialize runs first so that any layout field not assigned below starts from the
        ' layout's own defaults.
        ITInTAuthLayout.Initialize()
        ITInTAuthLayout.Gubun = "bq"
        ITInTAuthLayout.Site = "XXXXXXXXXX"
        ITInTAuthLayout.SiteInfo = ""
        ITInTAuthLayout.Junmun = "000000"
        ITInTAuthLayout.inType = "0"  '수기 0, POS 1, 결제칩 2, 인식번호 3, 바코드 4, 서명 5
        ITInTAuthLayout.inMode = "S"  '수기 S, PIN K

        ' Only a value of exactly "1" after trimming switches to PIN mode; any other value,
        ' including empty, keeps manual entry.
        If Trim(sPinYn) = "1" Then
            ITInTAuthLayout.inMode = "K"
        End If
        ITInTAuthLayout.inNumber = Jumin

        ITInTAuthLayout.inFS = Chr(COM_FS)
        ' Amounts are zero-padded to nine digits with no decimals, so fractions are rounded: Kumak
        ' 10000 gives "000010000".
        ITInTAuthLayout.inKumak = Format(Kumak, "000000000")
        ITInTAuthLayout.vatKumak = Format(Vat, "000000000")
        ITInTAuthLayout.svcKumak = "000000000" '봉사료
        ' The total is the supply amount plus VAT, so Kumak 10000 with Vat 1000 gives inKumak
        ' "000010000", vatKumak "000001000" and toKumak "000011000"; the svcKumak argument is not
        ' used and the service field is always zeros.
        ITInTAuthLayout.toKumak = Format(Kumak + Vat, "000000000")
        ITInTAuthLayout.rnTrader = rnTrader
        ITInTAuthLayout.poMode = ""
        ITInTAuthLayout.poTrack = ""
        ITInTAuthLayout.poFS = Chr(COM_FS)
        ITInTAuthLayout.smCode = ""
        ITInTAuthLayout.siteID = "BZ"
        ' The memo joins the business number and the Yoyangno of the KSRec entry chosen by saup,
        ' each with hyphens removed, and is later cut or padded to 30 characters by HLeft.
        ITInTAuthLayout.siteMemo =
            Replace(KSRec(saup).SaupNo, "-", "") +
            Replace(KSRec(saup).Yoyangno, "-", "")

        ITInTAuthLayout.Filler = ""
        authStr = ""

        ' The message is STX, then fixed-width fields in this order, then ETX and CR. The widths
        ' add to 247 characters between STX and ETX, and changing one shifts every later field for
        ' the receiver. COM_FS is the ASCII field separator.
        authStr = Chr(COM_STX) + HLeft(ITInTAuthLayout.Gubun, 2, False) + HLeft(ITInTAuthLayout.Site, 10, False) +
                  HLeft(ITInTAuthLayout.SiteInfo, 8, False) + HLeft(ITInTAuthLayout.Junmun, 6, False) + HLeft(ITInTAuthLayout.inType, 1, False) +
                  HLeft(ITInTAuthLayout.inMode, 1, False) + HLeft(ITInTAuthLayout.inNumber, 37, False) + HLeft(ITInTAuthLayout.inFS, 1, False) +
                  HLeft(ITInTAuthLayout.inKumak, 9, False) + HLeft(ITInTAuthLayout.vatKumak, 9, False) + HLeft(ITInTAuthLayout.svcKumak, 9, False) +
                  HLeft(ITInTAuthLayout.toKumak, 9, False) + HLeft(ITInTAuthLayout.rnTrader, 1, False) + HLeft(ITInTAuthLayout.poMode, 1, False) +
                  HLeft(ITInTAuthLayout.poTrack, 37, False) + HLeft(ITInTAuthLayout.poFS, 1, False) + HLeft(ITInTAuthLayout.smCode, 6, False) +
                  HLeft(ITInTAuthLayout.siteID, 2, False) + HLeft(ITInTAuthLayout.siteMemo, 30, False) + HLeft(ITInTAuthLayout.Filler, 67, False) +
                  Chr(COM_ETX) + vbCr



        Dim RetData As New Text.StringBuilder(2048)


        ' The request goes out with its full length, and the reply is read from RetData once the
        ' call returns.
        ReqAppr(ServerIP, Port, 1, authStr, Len(authStr), RetData, 10, 0)
        ITInTRecieveMessage(ITInTRecieve, RetData.ToString())
        AuthNum = ""
        AuthYmd = ""

        ' Status is upper-cased before the test, so a reply of "o" counts as approved too; any
        ' other value, including a blank one, falls to the rejection branch.
        Select Case UCase(ITInTRecieve.Status)
            Case "O"
                '정상적으로 처리되었습니다.
                AuthNum = ITInTRecieve.AuthNumber
                ' The 10-character authDate gets "20" in front and "00" behind, giving a
                ' 14-character value whose characters 3 to 8 are the first six of authDate, which
                ' is what the cancel methods read back with Mid(prevAuthYmd, 3, 6).
                AuthYmd = "20" + ITInTRecieve.authDate + "00"

                ITInTCashAuth = True
            Case Else
                '승인되지 않았습니다
                ITInTCashAuth = False
                ' Nothing is shown to the user here; the text is returned through ErrMsg, and the
                ' caller decides whether to display it.
                ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                         "오류내용: " + Trim(ITInTRecieve.Message1) + "(" + Trim(ITInTRecieve.Message2) + ")" + vbCrLf +
                         Trim(ITInTRecieve.Notice1) + " " + Trim(ITInTRecieve.Notice2)
        End Select
    End Function
    ''' <summary>
    ''' Cuts a reply into the receive layout by fixed 1-based position and width; position 1 is STX,
    ''' so the first field starts at 2. The trailing comments give [start][width] for each field,
    ''' and each start equals the previous start plus its width, so moving one field means moving
    ''' every field after it.
    ''' </summary>
    Private Sub ITInTRecieveMessage(ByRef recvL As ITInTRecieveLayout, ByVal retMessage As String)
        recvL.Initialize()
        ' Initialize clears the layout first, so a shorter reply leaves the fields it does not
        ' reach at their initial values rather than carrying any over from an earlier parse.
        recvL.Gubun = HMid(retMessage, 2, 2, False)                  '[ 03][ 02][구분            ][EXT 0002]//bq 응답
        recvL.Site = HMid(retMessage, 4, 10, False)                  '[ 04][ 10][사이트            ][EXT 0010]
        recvL.SiteInfo = HMid(retMessage, 14, 8, False)               '[ 14][ 08][SiteInfo     ][EXT 0008]
        recvL.Junmun = HMid(retMessage, 22, 6, False)                '[ 22][ 06][전문번호         ][EXT 0006]
        recvL.Status = HMid(retMessage, 28, 1, False)                  '[ 28][ 01][상태            ][EXT 0001]
        recvL.authDate = HMid(retMessage, 29, 10, False)             '[ 29][ 10][승인일자         ][EXT 0010]
        recvL.Message1 = HMid(retMessage, 39, 16, False)            '[ 39][ 16][응답메세지(1)    ][EXT 0016]
        recvL.Message2 = HMid(retMessage, 55, 16, False)             '[ 55][ 16][응답메세지(2)    ][EXT 0016]
        recvL.rnTrader = HMid(retMessage, 71, 1, False)              '[ 71][ 01][상인인증거래      ][EXT 0001]
        recvL.AuthNumber = HMid(retMessage, 72, 9, False)           '[ 72][ 09][승인번호         ][EXT 0009]
        recvL.Notice1 = HMid(retMessage, 81, 20, False)              '[ 81][ 20][알림메세지1       ][EXT 0020]
        recvL.Notice2 = HMid(retMessage, 101, 20, False)             '[101][ 20][알림메세지2       ][EXT 0020]
        recvL.poPoint = HMid(retMessage, 121, 9, False)             '[121][ 09][   포인트(S)     ][EXT 0009]
        recvL.rePoint = HMid(retMessage, 130, 9, False)              '[130][ 09][   포인트(R)     ][EXT 0009]
        recvL.toPoint = HMid(retMessage, 139, 9, False)              '[139][ 09][   포인트(T)     ][EXT 0009]
        recvL.poAuthNumber = HMid(retMessage, 148, 12, False)        '[148][ 12][포인트승인번호     ][EXT 0012]
        recvL.poCardName = HMid(retMessage, 160, 16, False)          '[160][ 16][포인트카드사      ][EXT 0016]
        recvL.poSiteno = HMid(retMessage, 176, 15, False)            '[176][ 15][포인트카드번호     ][EXT 0015]
        recvL.poNotice1 = HMid(retMessage, 191, 40, False)           '[191][ 40][포인트알림메세지1  ][EXT 0040]
        recvL.poNotice2 = HMid(retMessage, 231, 40, False)           '[231][ 40][포인트알림메세지2  ][EXT 0040]
        recvL.poNotice3 = HMid(retMessage, 271, 40, False)           '[271][ 40][포인트알림메세지3  ][EXT 0040]
        recvL.poNotice4 = HMid(retMessage, 311, 40, False)           '[311][ 40][포인트알림메세지4  ][EXT 0040]
        recvL.siteID = HMid(retMessage, 351, 2, False)                '[351][ 02][USEID          ][EXT 0002]
        recvL.siteMemo = HMid(retMessage, 353, 30, False)            '[353][ 30][메모            ][EXT 0030]
        recvL.Filler = HMid(retMessage, 383, 66, False)              '[383][ 66][filler        ][EXT 0066]


    End Sub

    ''' <summary>
    ''' Returns the address the object had while pinned. The pin is released before returning, so
    ''' the value describes the object only at that moment, and an object that cannot be pinned
    ''' makes GCHandle.Alloc throw.
    ''' </summary>
    Public Function VarPtr(ByVal e As Object) As Long
        '*** VarPtr: 변수의 메모리위치를 Long 형식으로 돌려줍니다.


        Dim handle As System.Runtime.InteropServices.GCHandle
        handle = System.Runtime.InteropServices.GCHandle.Alloc(e, Runtime.InteropServices.GCHandleType.Pinned)
        VarPtr = handle.AddrOfPinnedObject.ToInt64
        handle.Free()
    End Function
    ''' <summary>
    ''' Cancels an earlier ITInT cash receipt, identified by prevAuthNum and prevAuthYmd, and
    ''' reports success or failure the same way as ITInTCashAuth. Unlike that method, the host is
    ''' fixed here instead of read from setup, and a success message box is shown unless noMessage
    ''' is True.
    ''' </summary>
    Public Function ITInTCashCancel(ByVal Saup As String, ByVal Number As String, ByVal Jumin As String, ByVal Kumak As Double,
                                    ByVal cCancel As Integer, ByVal Vat As Double, ByVal svcKumak As Double, ByRef AuthNum As String, ByRef AuthYmd As String, ByRef ResCode As String,
                                    ByVal rnTrader As String, ByVal sPinYn As String, ByVal prevAuthNum As String, ByVal prevAuthYmd As String,
                                    Optional ByVal noMessage As Boolean = False, Optional ByRef cancelSayu As String = "", Optional ByRef ErrMsg As String = "") As Boolean

        Dim ITInTCancelLayout As New ITInTCancelLayout
        Dim ITInTRecieve As New ITInTRecieveLayout
        Dim cancelStr As String
        Dim ServerIP As String
        Dim Port As String
        ServerIP = "203.0.113.10"
        Port = "9531"

        ITInTCancelLayout.Gubun = "bs"
        ITInTCancelLayout.Site = "XXXXXXXXXX"
        ITInTCancelLayout.SiteInfo = ""
        ITInTCancelLayout.Junmun = "000000"         '[ 22][ 06][전문번호        ][EXT 0006]
        ITInTCancelLayout.inType = "0"  '수기 0, POS 1, 결제칩 2, 인식번호 3, 바코드 4, 서명 5
        ITInTCancelLayout.inMode = "S"  '수기 S, PIN K
        If Trim(sPinYn) = "1" Then
            ITInTCancelLayout.inMode = "K"
        End If
        ITInTCancelLayout.inNumber = Jumin
        ITInTCancelLayout.inFS = Chr(COM_FS)                             '[ 90][ 01][FS            ][EXT 0001]
        ' A cancel sends the gross amount as a single figure: Kumak 10000 with Vat 1000 gives
        ' inKumak and toKumak both "000011000", with VAT and service set to zeros.
        ITInTCancelLayout.inKumak = Format(Kumak + Vat, "000000000")    '[ 91][ 09][금액            ][EXT 0009]
        ITInTCancelLayout.vatKumak = "000000000"
        ITInTCancelLayout.svcKumak = "000000000" '봉사료
        ITInTCancelLayout.toKumak = Format(Kumak + Vat, "000000000")
        ITInTCancelLayout.rnTrader = rnTrader                           '[109][ 01][거래처번호       ][EXT 0001]
        ITInTCancelLayout.oldAuthNumber = Trim(prevAuthNum) '원거래 승인번호 [ 110][ 09][원거래 승인번호  
        ITInTCancelLayout.oldpoAuthNumber = ""
        ' Characters 3 to 8 of the original AuthYmd, i.e. the first six characters of the authDate
        ' returned on approval, once the "20" prefix is skipped.
        ITInTCancelLayout.oldAuthDate = Mid(prevAuthYmd, 3, 6)
        ITInTCancelLayout.poMode = ""
        ITInTCancelLayout.poTrack = ""
        ITInTCancelLayout.poFS = Chr(COM_FS)
        ITInTCancelLayout.smCode = ""
        ITInTCancelLayout.siteID = "BZ"
        ' Unlike the approval memo, "MD" sits between the business number and the Yoyangno here;
        ' both come from the WKSREC entry chosen by Saup.
        ITInTCancelLayout.siteMemo =
            Replace(WKSREC(Saup).SaupNo, "-", "") +
            "MD" +
            Replace(WKSREC(Saup).Yoyangno, "-", "")
        ITInTCancelLayout.Filler = ""
        ' Val turns the reason into a number and "00" pads it to two digits: "3" gives "03", and
        ' an empty or non-numeric reason gives "00".
        ITInTCancelLayout.cancelSayu = Format(Val(cancelSayu), "00")

        cancelStr = ""

        ' The cancel frame adds the original approval number (9), original point approval number
        ' (12) and original date (6), drops the approval layout's filler to 61 and ends with the
        ' 2-character reason, for 270 characters between STX and ETX.
        cancelStr = Chr(COM_STX) + HLeft(ITInTCancelLayout.Gubun, 2, False) + HLeft(ITInTCancelLayout.Site, 10, False) +
                    HLeft(ITInTCancelLayout.SiteInfo, 8, False) + HLeft(ITInTCancelLayout.Junmun, 6, False) + HLeft(ITInTCancelLayout.inType, 1, False) +
                    HLeft(ITInTCancelLayout.inMode, 1, False) + HLeft(ITInTCancelLayout.inNumber, 37, False) + HLeft(ITInTCancelLayout.inFS, 1, False) +
                    HLeft(ITInTCancelLayout.inKumak, 9, False) + HLeft(ITInTCancelLayout.vatKumak, 9, False) + HLeft(ITInTCancelLayout.svcKumak, 9, False) +
                    HLeft(ITInTCancelLayout.toKumak, 9, False) + HLeft(ITInTCancelLayout.rnTrader, 1, False) + HLeft(ITInTCancelLayout.oldAuthNumber, 9, False) +
                    HLeft(ITInTCancelLayout.oldpoAuthNumber, 12, False) + HLeft(ITInTCancelLayout.oldAuthDate, 6, False) + HLeft(ITInTCancelLayout.poMode, 1, False) +
                    HLeft(ITInTCancelLayout.poTrack, 37, False) + HLeft(ITInTCancelLayout.poFS, 1, False) + HLeft(ITInTCancelLayout.smCode, 6, False) +
                    HLeft(ITInTCancelLayout.siteID, 2, False) + HLeft(ITInTCancelLayout.siteMemo, 30, False) + HLeft(ITInTCancelLayout.Filler, 61, False) +
                    HLeft(ITInTCancelLayout.cancelSayu, 2, False) + Chr(COM_ETX) + vbCr

        Dim RetData As New Text.StringBuilder(2048)

        ' This changes the process-wide current directory to BasePath before the request, and it
        ' stays changed after the method returns.
        ChDir(BasePath)

        ReqAppr(ServerIP, Port, 1, cancelStr, Len(cancelStr), RetData, 10, 0)
        ITInTRecieveMessage(ITInTRecieve, RetData.ToString())

        AuthNum = ""
        AuthYmd = ""

        ' Same status handling as the approval, but the error text here also includes the raw
        ' status character.
        Select Case UCase(ITInTRecieve.Status)
            Case "O"
                '정상 승인취소되었습니다.
                AuthNum = ITInTRecieve.AuthNumber
                AuthYmd = "20" + ITInTRecieve.authDate + "00"
                ITInTCashCancel = True
                If noMessage = False Then
                    MsgBox("정상적으로 승인취소되었습니다.!!" + vbCrLf +
                           "취소승인번호: " + ITInTRecieve.AuthNumber, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "예 시 상 사 (주)")
                End If
            Case Else
                '승인되지 않았습니다
                ITInTCashCancel = False
                ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                         "오류번호: " + ITInTRecieve.Status + vbCrLf +
                         "오류내용: " + Trim(ITInTRecieve.Message1) + "(" + Trim(ITInTRecieve.Message2) + ")" + vbCrLf +
                         Trim(ITInTRecieve.Notice1) + " " + Trim(ITInTRecieve.Notice2)
        End Select
    End Function
    ''' <summary>
    ''' Delegates approval or cancellation to NP_CashSet, which fills AuthErrorMsg, AuthNum, AuthYmd
    ''' and ResultStr through its ByRef arguments.
    ''' </summary>
    Public Function NPCashAuthCancel(ByVal Saup As String, ByVal ProcessKind As String, ByVal Kumak As Double, ByVal Vat As Double, ByVal nDuty As Double, ByVal sinbunNum As String, ByVal CashYongGubun As String, ByRef AuthNum As String, ByRef AuthYmd As String,
                                     ByRef AuthErrorMsg As String, ByRef ResultStr As String, Optional ByVal PrevAuthNum As String = "") As Boolean
        Dim cardAuth As New pelnodexCardAuth.clsCardAuth
        cardAuth.NP_CashSet(Saup, ProcessKind, Kumak, Vat, nDuty, sinbunNum, CashYongGubun, AuthErrorMsg, AuthNum, AuthYmd, ResultStr, PrevAuthNum)

        ' Success depends only on ResultStr starting with "1"; an empty ResultStr gives False.
        If Left(ResultStr, 1) = "1" Then
            NPCashAuthCancel = True
        Else
            NPCashAuthCancel = False
        End If
    End Function
    ''' <summary>
    ''' Gubun "1" requests an approval; any other value builds a cancellation that carries the
    ''' original approval number and date. Negative results from the KOCES call map to fixed error
    ''' texts, and any other result is judged by whether the returned approval number is numeric.
    ''' </summary>
    Public Function KOCESCashAuthCancel(ByVal Gubun As String, ByVal Saup As String, ByVal Jumin As String, ByVal Kumak As Double,
                                    ByVal Vat As Double, ByVal svcKumak As Double, ByRef AuthNum As String, ByRef AuthYmd As String, ByRef ResCode As String,
                                    ByVal rnTrader As String, ByVal sPinYn As String, Optional ByVal noMessage As Boolean = False,
                                    Optional ByVal prevAuthNum As String = "", Optional ByVal prevAuthYmd As String = "", Optional ByVal cacelSayu As String = "", Optional ByRef ErrMsg As String = "") As Boolean

        Dim ITInTLayout As New ITInTCancelLayout
        Dim KSRec As New KSNETCashRes

        Dim CashStr As String
        Dim strMsgNum As String
        Dim strAuthYmd As String
        Dim resMsg As String
        Dim Res As Integer

        strAuthYmd = ""
        strMsgNum = ""
        ITInTLayout.Gubun = "bq"
        ITInTLayout.Site = "XXXXXXXXXX"
        ITInTLayout.SiteInfo = "EMR_CASH"
        ' The message number is the whole seconds since midnight, zero-padded to six digits, so
        ' 13:00:05 gives "046805"; two requests within the same second share a number.
        ITInTLayout.Junmun = Format(Int(Now.TimeOfDay.TotalSeconds), "000000")         '[ 22][ 06][전문번호        ][EXT 0006]
        ITInTLayout.inType = "0"  '수기 0, POS 1, 결제칩 2, 인식번호 3, 바코드 4, 서명 5
        ITInTLayout.inMode = "S"  '수기 S, PIN K

        If Trim(sPinYn) = "1" Then
            ITInTLayout.inMode = "K"
        End If
        ITInTLayout.inNumber2 = Jumin
        ITInTLayout.inFS = Chr(COM_FS)                             '[ 90][ 01][FS            ][EXT 0001]
        ' For an approval the Vat argument is placed in the service-charge field and the VAT field
        ' is zero; for a cancel the gross amount goes in one field. In both cases toKumak is Kumak
        ' plus Vat.
        If Gubun = "1" Then
            ITInTLayout.inKumak = Format(Kumak, "000000000")    '[ 91][ 09][금액            ][EXT 0009]
            ITInTLayout.vatKumak = "000000000"
            ITInTLayout.svcKumak = Format(Vat, "000000000")
        Else
            ITInTLayout.inKumak = Format(Kumak + Vat, "000000000")    '[ 91][ 09][금액            ][EXT 0009]
            ITInTLayout.vatKumak = "000000000"
            ITInTLayout.svcKumak = "000000000" '봉사료
        End If
        ITInTLayout.toKumak = Format(Kumak + Vat, "000000000")
        ITInTLayout.rnTrader = rnTrader                           '[109][ 01][거래처번호       ][EXT 0001]

        ' The original approval fields are filled only for a cancel; characters 3 to 8 of
        ' prevAuthYmd form the six-character original date.
        If Trim(Gubun) = "2" Then '취소 승인
            ITInTLayout.oldAuthNumber = Trim(prevAuthNum) '원거래 승인번호 [ 110][ 09][원거래 승인번호  
            ITInTLayout.oldpoAuthNumber = ""
            ITInTLayout.oldAuthDate = Mid(prevAuthYmd, 3, 6)
        End If

        ITInTLayout.poMode = "S"
        If Trim(sPinYn) = "1" Then
            ITInTLayout.poMode = "K"
        End If
        ITInTLayout.poTrack = Space(37)
        ITInTLayout.poFS = Chr(COM_FS)
        ITInTLayout.smCode = Space(6)
        ITInTLayout.siteID = "BZ"
        ' The memo gets 10 spaces for an approval, or the cancel reason plus 9 spaces for a
        ' cancel, before HLeft fixes it at 30 characters.
        ITInTLayout.siteMemo =
            Replace(WKSREC(Saup).SaupNo, "-", "") + "MD" + Replace(WKSREC(Saup).Yoyangno, "-", "")
        ' With a 2-character reason both branches add 11 or 10 characters, so a memo from a
        ' one-character reason is one character shorter before HLeft pads it.
        If Trim(Gubun) = "1" Then
            ITInTLayout.siteMemo = ITInTLayout.siteMemo + Space(10)
        Else
            ITInTLayout.siteMemo = ITInTLayout.siteMemo + cacelSayu + Space(9)
        End If
        If Trim(Gubun) = "1" Then
            ITInTLayout.KAuthFiller = Space(67)
        Else
            ITInTLayout.KCancelFiller = Space(63)
        End If


        CashStr = ""


        ' inNumber2 is appended without HLeft, so its length goes straight into the frame and
        ' shifts every later field. With a 37-character number the approval frame is 247
        ' characters between STX and ETX, and the cancel frame is 270.
        If Trim(Gubun) = "1" Then '승인
            CashStr = Chr(COM_STX) + HLeft(ITInTLayout.Gubun, 2, False) + HLeft(ITInTLayout.Site, 10, False) +
                      HLeft(ITInTLayout.SiteInfo, 8, False) + HLeft(ITInTLayout.Junmun, 6, False) + HLeft(ITInTLayout.inType, 1, False) +
                      HLeft(ITInTLayout.inMode, 1, False) + ITInTLayout.inNumber2 + HLeft(ITInTLayout.inFS, 1, False) +
                      HLeft(ITInTLayout.inKumak, 9, False) + HLeft(ITInTLayout.vatKumak, 9, False) + HLeft(ITInTLayout.svcKumak, 9, False) +
                      HLeft(ITInTLayout.toKumak, 9, False) + HLeft(ITInTLayout.rnTrader, 1, False) + HLeft(ITInTLayout.poMode, 1, False) +
                      HLeft(ITInTLayout.poTrack, 37, False) + HLeft(ITInTLayout.poFS, 1, False) + HLeft(ITInTLayout.smCode, 6, False) +
                      HLeft(ITInTLayout.siteID, 2, False) + HLeft(ITInTLayout.siteMemo, 30, False) + HLeft(ITInTLayout.KAuthFiller, 67, False) +
                      Chr(COM_ETX) + vbCr

        Else '취소 승인
            CashStr = Chr(COM_STX) + HLeft(ITInTLayout.Gubun, 2, False) + HLeft(ITInTLayout.Site, 10, False) +
                      HLeft(ITInTLayout.SiteInfo, 8, False) + HLeft(ITInTLayout.Junmun, 6, False) + HLeft(ITInTLayout.inType, 1, False) +
                      HLeft(ITInTLayout.inMode, 1, False) + ITInTLayout.inNumber2 + HLeft(ITInTLayout.inFS, 1, False) +
                      HLeft(ITInTLayout.inKumak, 9, False) + HLeft(ITInTLayout.vatKumak, 9, False) + HLeft(ITInTLayout.svcKumak, 9, False) +
                      HLeft(ITInTLayout.toKumak, 9, False) + HLeft(ITInTLayout.rnTrader, 1, False) + HLeft(ITInTLayout.oldAuthNumber, 9, False) +
                      HLeft(ITInTLayout.oldpoAuthNumber, 12, False) + HLeft(ITInTLayout.oldAuthDate, 6, False) + HLeft(ITInTLayout.poMode, 1, False) +
                      HLeft(ITInTLayout.poTrack, 37, False) + HLeft(ITInTLayout.poFS, 1, False) + HLeft(ITInTLayout.smCode, 6, False) +
                      HLeft(ITInTLayout.siteID, 2, False) + HLeft(ITInTLayout.siteMemo, 30, False) + HLeft(ITInTLayout.KCancelFiller, 63, False) +
                      Chr(COM_ETX) + vbCr

        End If
        ' The choice of call follows the same trimmed Gubun test used to build the frame, so the
        ' matching layout always goes to the matching function.
        If Trim(Gubun) = "1" Then '승인
            Res = Koces_CashAuth(CashStr, KSRec)
        Else
            Res = Koces_CashCancelAuth(CashStr, KSRec)
        End If

        ' For an approval every listed negative code gives the same generic text; only a cancel
        ' distinguishes timeout, download needed, terminal ID mismatch and cancelled customer
        ' input. AuthNum and AuthYmd are left as passed in on these paths.
        Select Case Res
            Case -1
                KOCESCashAuthCancel = False
                If Gubun = "1" Then
                    ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "승인 요청 오류"
                Else
                    ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                                     "오류내용: " + "승인 요청 오류"
                End If
            Case -2
                KOCESCashAuthCancel = False
                If Gubun = "1" Then
                    ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "승인 요청 오류"
                Else
                    ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                                     "오류내용: " + "승인 요청 Timeout"
                End If
            Case -4
                KOCESCashAuthCancel = False
                If Gubun = "1" Then
                    ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "승인 요청 오류"
                Else
                    ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                              "오류내용: " + "다운로드 후 거래요망"
                End If
            Case -5
                KOCESCashAuthCancel = False
                If Gubun = "1" Then
                    ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "승인 요청 오류"
                Else
                    ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                              "오류내용: " + "단말기ID 불일치"
                End If
            Case -9
                KOCESCashAuthCancel = False
                If Gubun = "1" Then
                    ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "승인 요청 오류"
                Else
                    ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + "고객정보 입력 취소"
                End If
            ' Each reply field is a byte array decoded with the system's default ANSI code page.
            ' AuthYmd is built as in the ITInT methods, and AuthNum is kept untrimmed.
            Case Else
                resMsg = Trim(System.Text.Encoding.Default.GetString(KSRec.Message2))
                strAuthYmd = Trim(System.Text.Encoding.Default.GetString(KSRec.TrdDate))
                AuthYmd = "20" + strAuthYmd + "00"
                AuthNum = System.Text.Encoding.Default.GetString(KSRec.AuNo)
                resMsg = Trim(System.Text.Encoding.Default.GetString(KSRec.Message1))
                strMsgNum = Trim(System.Text.Encoding.Default.GetString(KSRec.MsgNum))

                ' A non-numeric approval number means the host did not approve, and Message1
                ' becomes the error text.
                If IsNumeric(AuthNum) = False Then

                    If Gubun = "1" Then '승인
                        ErrMsg = "승인되지 않았습니다.!!" + vbCrLf +
                             "오류내용: " + resMsg
                        KOCESCashAuthCancel = False
                    Else '취소
                        ' For a cancel, a reply saying the transaction was already cancelled or
                        ' that no original exists is still treated as success, so the caller can
                        ' clear its record.
                        Select Case Trim(resMsg)
                            Case "이미 취소된 거래", "원거래 없음"
                                KOCESCashAuthCancel = True
                                If noMessage = False Then
                                    Msg("정상적으로 승인취소되었습니다.!!" + vbCrLf +
                                    "취소승인번호: " + AuthNum, MessageBoxButtons.OK, 1, "")
                                End If
                            Case Else
                                ErrMsg = "취소승인되지 않았습니다.!!" + vbCrLf +
                                    "오류내용: " + resMsg

                                KOCESCashAuthCancel = False
                        End Select
                    End If
                Else
                    KOCESCashAuthCancel = True
                    If Gubun <> "1" Then
                        If noMessage = False Then
                            Msg("정상적으로 승인취소되었습니다.!!" + vbCrLf +
                            "취소승인번호: " + AuthNum, MessageBoxButtons.OK, 1, "")
                        End If
                    End If
                End If
        End Select

    End Function
    ''' <summary>
    ''' A fixed-position reply record; each trailing comment gives the field's width and its 1-based
    ''' start and end columns, and Msg1 has none.
    ''' </summary>
    Private Structure rAuth
        Dim ResCode As String    '                          2 1~2
        Dim ResMsg As String   '                          30 3~32
        Dim AuthNum As String   '                      10 33~42 승인번호
        Dim authDate As String     '                       8 43~50
        Dim Member As String     '              16 51~66 가맹점 번호
        Dim Notice As String      '               48 67~114
        Dim CustID As String  '              16 115~130
        Dim Tax As String  '                               8  195~202
        Dim ServFee As String    '                        8 203~210
        Dim SEQ As String      '                      4 211~214
        Dim Msg1 As String
    End Structure

End Class
