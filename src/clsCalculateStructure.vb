' The maker's record structures (pelnodexCalculateStructure.clsCalculateStructure): a payment row of
' sn{yyyy} (snRecord), a card approval row of card (cardRecord) and a medical-home card approval
' (MediCardRecord). Only the fields the plug-in's files use.
Namespace Global.pelnodexCalculateStructure
    ''' <summary>
    ''' The class holds only nested structures and no members of its own. Files that import
    ''' pelnodexCalculateStructure.clsCalculateStructure, as the cancel screen does, can then write
    ''' snRecord, cardRecord and MediCardRecord without qualifying them.
    ''' </summary>
    Public Class clsCalculateStructure
        ''' <summary>One payment (a row of sn{yyyy}, see modCashAuth.snReadFromRs) and its card approval.</summary>
        Public Structure snRecord
            ''' <summary>
            ''' In a new snRecord every String field is Nothing until Initialize runs or a reader
            ''' fills it, because a structure's default value does not set strings to "".
            ''' </summary>
            Public Saup, Weibgu, Ymd, Chart, Yuhyung, sunapGu, magamGu, Jinchal, MisuSayu, DcSayu, Hbymd, hbSayu As String
            Public Fymd, Lymd, Time, memoMent, Username, cashYongGubun, sinbunNum, cashYongNum, Jymd, Chamgo As String
            Public Suname, Gonghyu, Kwamok, kwaMyung, drgCode, bsCode, Jongbl, Pymd, saupNO, Sangho, Daepyo, Juso As String
            Public tongYn, Tongjang, Duty, Etc6, Etc7, Etc8, Etc9, Etc10, Etc12, Etc13, Etc14, cardManual As String
            Public MediSunapBool, Num1, Num2, itGubun As String
            ''' <summary>
            ''' Every amount is a Double, so it starts at 0 even without Initialize. Code that adds
            ''' to these fields can run on a fresh record without any setup.
            ''' </summary>
            Public Number, Cash, Card, misuKumak, dcKumak, hbKumak, wonSunapKumak, MisuTot, ChongKumak, chungKumak As Double
            Public boninKumak, bigupKumak, CashYongKumak, JangKumak, DaebulKumak, sanghanKumak, All100, Chong As Double
            Public BChung, AChong, BChong, Auto, jAuto, prevChong, prevChung, PrevBon, prevBigup, prevJang, prevDaebul As Double
            Public prevSang, prevAll100, prevAllChong, prevBChung, prevAChong, prevBChong, prevCash, prevCashYong As Double
            Public prevCard, prevDc, prevMisu, prevHb, kiCash, kiCashYong, kiCard, kiDc, kiHb, kiMisu, kiTotal As Double
            Public jiwonKumak, pregKumak, gongKumak, vatKumak, drugMargin, Schong, notNapbu, Ilsu, dataIndex As Double
            Public etcKumak1, etcKumak2, etcKumak3, etcKumak4, etcKumak5, notPayKumak, Ending, exemptKumak, snKumak As Double
            ''' <summary>
            ''' Hanbang and cardExist start as False in a fresh record, just as Initialize leaves
            ''' them.
            ''' </summary>
            Public Hanbang, cardExist As Boolean
            ''' <summary>
            ''' cardR is a nested structure, so it is a value and not a reference. Copying an
            ''' snRecord copies its card approval too, and a change made through the copy leaves the
            ''' original's cardR untouched.
            ''' </summary>
            Public cardR As cardRecord

            ''' <summary>Blanks every text field, zeroes every amount and clears the card approval.</summary>
            Public Sub Initialize()
                ' Blanking the strings lets callers use String members such as Length or Substring
                ' on any text field without a NullReferenceException. This matters when a reader
                ' leaves some fields unset.
                Saup = "" : Weibgu = "" : Ymd = "" : Chart = "" : Yuhyung = "" : sunapGu = "" : magamGu = "" : Jinchal = ""
                MisuSayu = "" : DcSayu = "" : Hbymd = "" : hbSayu = "" : Fymd = "" : Lymd = "" : Time = "" : memoMent = ""
                Username = "" : cashYongGubun = "" : sinbunNum = "" : cashYongNum = "" : Jymd = "" : Chamgo = "" : Suname = ""
                Gonghyu = "" : Kwamok = "" : kwaMyung = "" : drgCode = "" : bsCode = "" : Jongbl = "" : Pymd = "" : saupNO = ""
                Sangho = "" : Daepyo = "" : Juso = "" : tongYn = "" : Tongjang = "" : Duty = "" : Etc6 = "" : Etc7 = "" : Etc8 = ""
                Etc9 = "" : Etc10 = "" : Etc12 = "" : Etc13 = "" : Etc14 = "" : cardManual = "" : MediSunapBool = "" : Num1 = ""
                Num2 = "" : itGubun = ""
                ' Resetting the amounts matters when one variable is reused across several rows.
                ' Without it, a field that the next read does not set keeps the previous row's
                ' value.
                Number = 0 : Cash = 0 : Card = 0 : misuKumak = 0 : dcKumak = 0 : hbKumak = 0 : wonSunapKumak = 0 : MisuTot = 0
                ChongKumak = 0 : chungKumak = 0 : boninKumak = 0 : bigupKumak = 0 : CashYongKumak = 0 : JangKumak = 0
                DaebulKumak = 0 : sanghanKumak = 0 : All100 = 0 : Chong = 0 : BChung = 0 : AChong = 0 : BChong = 0 : Auto = 0
                jAuto = 0 : prevChong = 0 : prevChung = 0 : PrevBon = 0 : prevBigup = 0 : prevJang = 0 : prevDaebul = 0
                prevSang = 0 : prevAll100 = 0 : prevAllChong = 0 : prevBChung = 0 : prevAChong = 0 : prevBChong = 0 : prevCash = 0
                prevCashYong = 0 : prevCard = 0 : prevDc = 0 : prevMisu = 0 : prevHb = 0 : kiCash = 0 : kiCashYong = 0 : kiCard = 0
                kiDc = 0 : kiHb = 0 : kiMisu = 0 : kiTotal = 0 : jiwonKumak = 0 : pregKumak = 0 : gongKumak = 0 : vatKumak = 0
                drugMargin = 0 : Schong = 0 : notNapbu = 0 : Ilsu = 0 : dataIndex = 0 : etcKumak1 = 0 : etcKumak2 = 0
                etcKumak3 = 0 : etcKumak4 = 0 : etcKumak5 = 0 : notPayKumak = 0 : Ending = 0 : exemptKumak = 0 : snKumak = 0
                Hanbang = False : cardExist = False
                ' The call runs on this record's own cardR field, so the nested approval is reset
                ' in place. It is not reset on a copy.
                cardR.Initialize()
            End Sub
        End Structure

        ''' <summary>One card approval (a row of card, see modCashAuth.cardReadFromRs / cardLogTableInsert).</summary>
        Public Structure cardRecord
            ''' <summary>
            ''' cardRecord has the same default rule as snRecord: its String fields are Nothing
            ''' until Initialize runs or a reader fills them.
            ''' </summary>
            Public Ymd, Cancel, sunapGu, Saup, Weibgu, Chart, Yuhyung, Jinchal, Suname, AuthDate, AuthNum, cardNO As String
            Public endTerm, Halbu, memberNum, ddCflag, ddcNumber, resMsg, cardNm, Balgub, balgubMyung, Meaib, meaibMyung As String
            Public Notice, ocbResCode, broadMsg, prevAuthNum, prevOkymd, Username, Etc1, Etc2, Etc3, Etc4, Etc5, acctType As String
            Public smCode, custID, Draft, Tax, servFee, track21, track22, cardInfo, Msg1, customName, Msg2, TrackData As String
            Public Gift, Junmun, Sugi, vanGu As String
            ''' <summary>
            ''' Only these four fields are numeric. Every other approval field, including dates and
            ''' flags, is kept as text.
            ''' </summary>
            Public Number, Amount, Vat, svcKumak As Double

            ''' <summary>Blanks every text field and zeroes every amount.</summary>
            Public Sub Initialize()
                ' Initialize is called from snRecord.Initialize through cardR, so resetting a
                ' payment also resets its card approval.
                Ymd = "" : Cancel = "" : sunapGu = "" : Saup = "" : Weibgu = "" : Chart = "" : Yuhyung = "" : Jinchal = ""
                Suname = "" : AuthDate = "" : AuthNum = "" : cardNO = "" : endTerm = "" : Halbu = "" : memberNum = ""
                ddCflag = "" : ddcNumber = "" : resMsg = "" : cardNm = "" : Balgub = "" : balgubMyung = "" : Meaib = ""
                meaibMyung = "" : Notice = "" : ocbResCode = "" : broadMsg = "" : prevAuthNum = "" : prevOkymd = "" : Username = ""
                Etc1 = "" : Etc2 = "" : Etc3 = "" : Etc4 = "" : Etc5 = "" : acctType = "" : smCode = "" : custID = "" : Draft = ""
                Tax = "" : servFee = "" : track21 = "" : track22 = "" : cardInfo = "" : Msg1 = "" : customName = "" : Msg2 = ""
                TrackData = "" : Gift = "" : Junmun = "" : Sugi = "" : vanGu = ""
                ' The four amounts go back to 0, matching the state of a freshly declared record.
                Number = 0 : Amount = 0 : Vat = 0 : svcKumak = 0
            End Sub
        End Structure

        ''' <summary>One medical-home card approval (medisunap joined with its sn{yyyy} row); kept in a grid
        ''' row's Tag and handed to the medical-home module's cancel request.</summary>
        Public Structure MediCardRecord
            ''' <summary>
            ''' Every field is a String, including Number and Kumak. Readers convert Kumak
            ''' themselves, with Val or CDbl, before adding it to totals.
            ''' </summary>
            Public Ymd, Number, Weibgu, Chart, Yuhyung, Suname, AprvNo, AprvYmd, Kumak, Saup, Jinchal As String
            ''' <summary>
            ''' PayID is the key that the medical-home cancel uses to find the medisunap row.
            ''' AprvCancel is compared both as the text "1" and through CDbl.
            ''' </summary>
            Public AcquiredCD, AprvCancel, PayID As String
            ''' <summary>
            ''' snAuto is the only numeric field in MediCardRecord. The structure has no Initialize,
            ''' so any field a reader skips stays Nothing.
            ''' </summary>
            Public snAuto As Double
        End Structure
    End Class
End Namespace
