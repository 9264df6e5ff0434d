Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModCommon.modCommon
Imports talleRio.modComSpread
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.IO
Imports System.Drawing.Printing
Imports System.Text
Imports System.Runtime.CompilerServices
Imports FarPoint.Excel
Imports System.Runtime.InteropServices


''' <summary>
''' Supports cash-receipt and card approval work for payment records: it declares fixed message
''' layouts, a 451-byte native response block and entry points into approval libraries, then reads
''' and writes the MySQL payment (sn…) and card tables. snReadFromRs and cardReadFromRs turn rows
''' into records, filling derived totals and looked-up codes from the helper queries below. Writes
''' go through cardLogTableInsert and snLogSave, which stamp rows with the shared USERNAME, COMNAME
''' and WSREC settings, so ComNameSeek must have run before them for the machine name to be filled.
''' cardAuthCancel strings these together: it calls the card library, rewrites card and payment rows
''' in one SQL batch, then writes both log rows. All queries share the module-level myCon connection
''' and WSREC.DBDir.
''' </summary>
Module modCashAuth
    ''' <summary>
    ''' Request field set carried as plain strings; a new instance holds Nothing in every field
    ''' until Initialize runs.
    ''' </summary>
    Public Structure ITInTAuthLayout
        Public Gubun As String
        Public Site As String
        Public SiteInfo As String
        Public Junmun As String
        Public inType As String
        Public inMode As String
        Public inNumber As String
        Public inFS As String
        Public inKumak As String
        Public vatKumak As String
        Public svcKumak As String
        Public toKumak As String
        Public rnTrader As String
        Public poMode As String
        Public poTrack As String
        Public poFS As String
        Public smCode As String
        Public siteID As String
        Public siteMemo As String
        Public Filler As String

        ''' <summary>
        ''' Sets each of the 20 fields to "" so later string concatenation and trimming never meet
        ''' Nothing.
        ''' </summary>
        Public Sub Initialize()
            Gubun = ""
            Site = ""
            SiteInfo = ""
            Junmun = ""
            inType = ""
            inMode = ""
            inNumber = ""
            inFS = ""
            inKumak = ""
            vatKumak = ""
            svcKumak = ""
            toKumak = ""
            rnTrader = ""
            poMode = ""
            poTrack = ""
            poFS = ""
            smCode = ""
            siteID = ""
            siteMemo = ""
            Filler = ""
            Filler = ""
        End Sub
    End Structure


    ''' <summary>
    ''' Reply field set, matching the request's leading fields and adding status, messages, approval
    ''' number and point fields.
    ''' </summary>
    Public Structure ITInTRecieveLayout
        Public Gubun As String
        Public Site As String
        Public SiteInfo As String
        Public Junmun As String
        Public Status As String
        Public authDate As String
        Public Message1 As String
        Public Message2 As String
        Public rnTrader As String
        Public AuthNumber As String
        Public Notice1 As String
        Public Notice2 As String
        Public poPoint As String
        Public rePoint As String
        Public toPoint As String
        Public poAuthNumber As String
        Public poCardName As String
        Public poSiteno As String
        Public poNotice1 As String
        Public poNotice2 As String
        Public poNotice3 As String
        Public poNotice4 As String
        Public siteID As String
        Public siteMemo As String
        Public Filler As String

        ''' <summary>
        ''' Clears all 25 reply fields to "" so a reused instance carries nothing from an earlier
        ''' reply.
        ''' </summary>
        Public Sub Initialize()
            Gubun = ""
            Site = ""
            SiteInfo = ""
            Junmun = ""
            Status = ""
            authDate = ""
            Message1 = ""
            Message2 = ""
            rnTrader = ""
            AuthNumber = ""
            Notice1 = ""
            Notice2 = ""
            poPoint = ""
            rePoint = ""
            toPoint = ""
            poAuthNumber = ""
            poCardName = ""
            poSiteno = ""
            poNotice1 = ""
            poNotice2 = ""
            poNotice3 = ""
            poNotice4 = ""
            siteID = ""
            siteMemo = ""
            Filler = ""

        End Sub
    End Structure


    ''' <summary>
    ''' Cancel field set: the request fields plus the old approval number, old point approval
    ''' number, old approval date and the extra cancel-only fields at the end.
    ''' </summary>
    Public Structure ITInTCancelLayout
        Public Gubun As String
        Public Site As String
        Public SiteInfo As String
        Public Junmun As String
        Public inType As String
        Public inMode As String
        Public inNumber As String
        Public inFS As String
        Public inKumak As String
        Public vatKumak As String
        Public svcKumak As String
        Public toKumak As String
        Public rnTrader As String
        Public oldAuthNumber As String
        Public oldpoAuthNumber As String
        Public oldAuthDate As String
        Public poMode As String
        Public poTrack As String
        Public poFS As String
        Public smCode As String
        Public siteID As String
        Public siteMemo As String
        Public Filler As String
        Public cancelSayu As String
        Public inNumber2 As String
        Public KAuthFiller As String
        Public KCancelFiller As String

        ''' <summary>
        ''' Clears all 27 cancel fields to "", including the cancel-only fields after Filler.
        ''' </summary>
        Public Sub Initialize()
            Gubun = ""
            Site = ""
            SiteInfo = ""
            Junmun = ""
            inType = ""
            inMode = ""
            inNumber = ""
            inFS = ""
            inKumak = ""
            vatKumak = ""
            svcKumak = ""
            toKumak = ""
            rnTrader = ""
            oldAuthNumber = ""
            oldpoAuthNumber = ""
            oldAuthDate = ""
            poMode = ""
            poTrack = ""
            poFS = ""
            smCode = ""
            siteID = ""
            siteMemo = ""
            Filler = ""
            cancelSayu = ""
            inNumber2 = ""
            KAuthFiller = ""
            KCancelFiller = ""
        End Sub

    End Structure


    ''' <summary>
    ''' Native response block filled by the cash approval entry points; each ByValArray is laid
    ''' inline in declared order, so the whole block is
    ''' 1+2+10+8+6+1+10+16+16+1+9+20+20+9+9+9+13+16+15+40+40+40+40+2+30+66+1+1 = 451 bytes, and
    ''' reordering or resizing any field shifts every later one.
    ''' </summary>
    Public Structure KSNETCashRes

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public stx As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
        Public TrdGubun As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)>
        Public TermID As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public MchInfo As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)>
        Public MsgNum As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public Status As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)>
        Public TrdDate As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        Public Message1 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        Public Message2 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public gubun As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9)>
        Public AuNo As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)>
        Public Notice1 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)>
        Public Notice2 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9)>
        Public TrdPt As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9)>
        Public UsePt As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9)>
        Public SavePt As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13)>
        Public PtAuNo As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        Public PtCard As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)>
        Public PtMch As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)>
        Public PtNotice1 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)>
        Public PtNotice2 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)>
        Public PtNotice3 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)>
        Public PtNotice4 As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
        Public MchId As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30)>
        Public MchField As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=66)>
        Public Filler As Byte() '/* 예비 FILLER */

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public etx As Byte()

        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        Public cr As Byte()

    End Structure


    ''' <summary>
    ''' Returns the decrypted wj_jumin for a chart, or "" when no wj row has that chart.
    ''' </summary>
    Public Function wjJuminSeek(Chart As String) As String
        Dim Ret As String = ""
        Dim sSql As String = ""
        Dim dt As DataTable

        sSql = ""
        ' Decryptsql builds the column expression, read back below under the name wj_jumin;
        ' wj_enctype is fetched so DecryptValue can use the row's own encryption type.
        sSql = sSql & vbLf & "SELECT " & Decryptsql("wj_jumin", "wj_jumin") & ", wj_enctype"
        sSql = sSql & vbLf & "FROM wj "
        sSql = sSql & vbLf & "WHERE wj_chart = '" & Chart & "' "
        dt = My_SELECT(myCon, sSql, WSREC.DBDir)

        If dt.Rows.Count = 0 Then
            Ret = ""
        Else
            ' Only the first row is used; the & "" turns a DBNull column into "" before Trim.
            Ret = DecryptValue(Trim(dt.Rows(0)("wj_jumin") & ""), Trim(dt.Rows(0)("wj_enctype") & ""))
        End If

        dt = Nothing
        wjJuminSeek = Ret
    End Function

    ''' <summary>
    ''' The reply is written into sRecvMsg, so the caller must give the StringBuilder enough
    ''' capacity for the longest reply it expects.
    ''' </summary>
    Public Declare Function ReqAppr Lib "KSNet_ADSL.dll" Alias "RequestApproval" (ByVal ipAddr As String, ByVal sPort As Integer, ByVal sMedia As Integer, ByVal RequestMsg As String, ByVal RequestLen As Integer, ByVal sRecvMsg As System.Text.StringBuilder, ByVal timeout As Integer, ByVal options As Integer) As Integer
    ''' <summary>
    ''' ANSI form: the name is copied into the fixed-length lpBuffer string, followed by a NUL,
    ''' which is why ComNameSeek filters it through GetStr.
    ''' </summary>
    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    ''' <summary>
    ''' The request text is passed as an ANSI string and the reply is marshalled back into the
    ''' 451-byte KSNETCashRes block through the ByRef argument.
    ''' </summary>
    <DllImport("Koces_POS.dll", CharSet:=CharSet.Ansi, EntryPoint:="KSNET_cash_authA", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function KSNETCashAuthRequest(cash As String, ByRef KSNETCash As KSNETCashRes) As Integer
    End Function

    <DllImport("Koces_POS.dll", CharSet:=CharSet.Ansi, EntryPoint:="KSNET_cash_cancelA", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function KSNETCashCancelRequest(cash As String, ByRef KSNETCash As KSNETCashRes) As Integer
    End Function

    ''' <summary>
    ''' Same entry points loaded from the _TEST library; nothing in this module calls these two.
    ''' </summary>
    <DllImport("Koces_POS_TEST.dll", CharSet:=CharSet.Ansi, EntryPoint:="KSNET_cash_authA", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function KSNETCashAuthRequest_TEST(cash As String, ByRef KSNETCash As KSNETCashRes) As Integer
    End Function

    <DllImport("Koces_POS_TEST.dll", CharSet:=CharSet.Ansi, EntryPoint:="KSNET_cash_cancelA", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function KSNETCashCancelRequest_TEST(cash As String, ByRef KSNETCash As KSNETCashRes) As Integer
    End Function

    ''' <summary>
    ''' Copies characters 1 through StrSize-1 of Myung, dropping NULs, apostrophes and commas and
    ''' turning "|" into "/", so "A,B|C" followed by NULs becomes "AB/C".
    ''' </summary>
    Public Function GetStr(ByVal Myung As String, ByVal StrSize As Long) As String
        Dim strT(StrSize - 1) As String
        Dim Ret As String = ""
        Dim i As Integer
        ' Myung must be at least StrSize-1 characters long: past its end Mid returns "" and Asc
        ' raises on an empty string.
        For i = 1 To StrSize - 1
            strT(i) = Mid(Myung, i, 1)

            ' Apostrophes and commas are removed outright rather than escaped, so the result can
            ' be placed in quoted SQL or comma-separated text.
            If Asc(strT(i)) = 0 Or strT(i) = "'" Or strT(i) = "," Then
                strT(i) = ""
            ElseIf strT(i) = "|" Then
                strT(i) = "/"
            End If

            Ret = Ret & strT(i)
        Next
        GetStr = Ret
    End Function

    ''' <summary>
    ''' Fills the shared COMNAME, later written to cardlog.ca_comname and to snlog sn_etc7.
    ''' </summary>
    Public Sub ComNameSeek()
        Dim NameBuffer As String = Space(255)

        ' The 255-space buffer holds the name, a NUL and spaces; GetStr removes the NUL and Trim
        ' removes the padding, so "PC01" + NUL + spaces becomes "PC01".
        GetComputerName(NameBuffer, 255)
        COMNAME = Trim(GetStr(NameBuffer, 255))
    End Sub


    ''' <summary>
    ''' Sends the request through the production library's cash approval entry point and returns its
    ''' integer result unchanged.
    ''' </summary>
    Public Function Koces_CashAuth(strKSNET As String, ByRef KSNETCash As KSNETCashRes) As Integer
        Return KSNETCashAuthRequest(strKSNET, KSNETCash)
    End Function

    Public Function Koces_CashCancelAuth(strKSNET As String, ByRef KSNETCash As KSNETCashRes) As Integer
        Return KSNETCashCancelRequest(strKSNET, KSNETCash)
    End Function

    ''' <summary>
    ''' Opens LogPath\LogFile for appending under a file number picked by FreeFile, creating LogPath
    ''' first when Dir finds no directory there.
    ''' </summary>
    Public Sub SetCashLogFile(LogPath As String, LogFile As String, FileNo As Integer)
        Dim tmp As String

        ' MkDir creates one level only, so LogPath's parent must already exist.
        If Dir(LogPath, FileAttribute.Directory) = "" Then
            MkDir(LogPath)
        End If

        tmp = LogPath & "\" & LogFile

        FileNo = FreeFile()

        FileOpen(FileNo, tmp, OpenMode.Append)
    End Sub

    ''' <summary>
    ''' Appends one line "[HH:mm:ss] Title Neyong" to an already open file, e.g. "[14:05:09] REQ
    ''' 0100" for Title "REQ" and Neyong "0100".
    ''' </summary>
    Public Sub WCashLogFile(FileNo As Integer, Title As String, Neyong As String)
        Dim Tmp As String

        Tmp = "[" & Format(Now, "HH:mm:ss") & "] " & Title & " " & Neyong
        Print(FileNo, Tmp)
    End Sub

    Public Sub CloseCashLogFile(FileNo As Integer)
        FileClose(FileNo)
    End Sub


    ''' <summary>
    ''' Builds an snRecord from one payment row and then derives the fields the table does not hold
    ''' directly: kiTotal, Ilsu, Kwamok, Hanbang, snKumak, notNapbu, Jongbl, Suname and itGubun.
    ''' </summary>
    Public Function snReadFromRs(dR As DataRow) As snRecord
        Dim ssnR As snRecord

        ssnR.Initialize()

        ssnR.Saup = Trim(dR("sn_saup") & "")
        ssnR.Weibgu = Trim(dR("sn_weibgu") & "")
        ssnR.Ymd = Trim(dR("sn_ymd") & "")
        ' Numeric columns are assigned without the & "" guard used for text, so each must be
        ' non-null in the row for the conversion to succeed.
        ssnR.Number = dR("sn_number")
        ssnR.Chart = Trim(dR("sn_chart") & "")
        ssnR.Yuhyung = Trim(dR("sn_yuhyung") & "")
        ssnR.sunapGu = Trim(dR("sn_sunapgu") & "")
        ssnR.magamGu = Trim(dR("sn_magamgu") & "")
        ssnR.Jinchal = Trim(dR("sn_jinchal") & "")
        ssnR.Cash = dR("sn_cash")
        ssnR.Card = dR("sn_card")
        ssnR.misuKumak = dR("sn_misukumak")
        ssnR.MisuSayu = Trim(dR("sn_misusayu") & "")
        ssnR.dcKumak = dR("sn_dckumak")
        ssnR.DcSayu = Trim(dR("sn_dcsayu") & "")
        ssnR.Hbymd = Trim(dR("sn_hbymd") & "")
        ssnR.hbKumak = dR("sn_hbkumak")
        ssnR.hbSayu = Trim(dR("sn_hbsayu") & "")
        ssnR.Fymd = Trim(dR("sn_fymd") & "")
        ssnR.Lymd = Trim(dR("sn_lymd") & "")
        ssnR.wonSunapKumak = dR("sn_wonsunapkumak")
        ssnR.MisuTot = dR("sn_misutot")
        ssnR.Time = Trim(dR("sn_time") & "")
        ssnR.ChongKumak = dR("sn_chongkumak")
        ssnR.chungKumak = dR("sn_chungkumak")
        ssnR.boninKumak = dR("sn_boninkumak")
        ssnR.bigupKumak = dR("sn_bigupkumak")
        ssnR.memoMent = Trim(dR("sn_memoment") & "")
        ssnR.Username = Trim(dR("sn_username") & "")
        ssnR.CashYongKumak = dR("sn_cashyongkumak")
        ssnR.cashYongGubun = Trim(dR("sn_cashyonggubun") & "")
        ' The row must carry a column named sn_sinbunnumA; it is decrypted with an empty
        ' encryption type.
        ssnR.sinbunNum = DecryptValue(Trim(dR("sn_sinbunnumA") & ""), "")
        ssnR.cashYongNum = Trim(dR("sn_cashyongnum") & "")
        ssnR.JangKumak = dR("sn_jangkumak")
        ssnR.DaebulKumak = dR("sn_daebulkumak")
        ssnR.sanghanKumak = dR("sn_sanghankumak")
        ssnR.All100 = dR("sn_all100")
        ssnR.Chong = dR("sn_chong")
        ssnR.BChung = dR("sn_bchung")
        ssnR.AChong = dR("sn_achong")
        ssnR.BChong = dR("sn_bchong")
        ssnR.Auto = dR("sn_auto")
        ssnR.Jymd = Trim(dR("sn_jymd") & "")
        ssnR.jAuto = dR("sn_jauto")
        ssnR.Chamgo = Trim(dR("sn_chamgo") & "")
        ssnR.prevChong = dR("sn_prevchong")
        ssnR.prevChung = dR("sn_prevchung")
        ssnR.PrevBon = dR("sn_prevbon")
        ssnR.prevBigup = dR("sn_prevbigup")
        ssnR.prevJang = dR("sn_prevjang")
        ssnR.prevDaebul = dR("sn_prevdaebul")
        ssnR.prevSang = dR("sn_prevsang")
        ssnR.prevAll100 = dR("sn_prevall100")
        ssnR.prevAllChong = dR("sn_prevallchong")
        ssnR.prevBChung = dR("sn_prevbchung")
        ssnR.prevAChong = dR("sn_prevachong")
        ssnR.prevBChong = dR("sn_prevbchong")
        ssnR.prevCash = dR("sn_prevcash")
        ssnR.prevCashYong = dR("sn_prevcashyong")
        ssnR.prevCard = dR("sn_prevcard")
        ssnR.prevDc = dR("sn_prevdc")
        ssnR.prevMisu = dR("sn_prevmisu")
        ssnR.prevHb = dR("sn_prevhb")
        ssnR.Suname = Trim(dR("sn_suname") & "")
        ssnR.Gonghyu = Trim(dR("sn_gonghyu") & "")
        ssnR.kwaMyung = Trim(dR("sn_kwamok") & "")
        ssnR.drgCode = Trim(dR("sn_drgcode") & "")
        ssnR.bsCode = Trim(dR("sn_bscode") & "")
        ssnR.Jongbl = Trim(dR("sn_jongbl") & "")
        ssnR.Pymd = Trim(dR("sn_pymd") & "")
        ssnR.saupNO = Trim(dR("sn_saupno") & "")
        ssnR.Sangho = Trim(dR("sn_sangho") & "")
        ssnR.Daepyo = Trim(dR("sn_daepyo") & "")
        ssnR.Juso = Trim(dR("sn_juso") & "")
        ssnR.tongYn = Trim(dR("sn_tongyn") & "")
        ' Anything other than "Y" in any case, including blank, becomes "N".
        If UCase(ssnR.tongYn) <> "Y" Then
            ssnR.tongYn = "N"
        End If
        ssnR.Tongjang = Trim(dR("sn_tongjang") & "")
        ssnR.kiCash = dR("sn_kicash")
        ssnR.kiCashYong = dR("sn_kicashyong")
        ssnR.kiCard = dR("sn_kicard")
        ssnR.kiDc = dR("sn_kidc")
        ssnR.kiHb = dR("sn_kihb")
        ssnR.kiMisu = dR("sn_kimisu")
        ' kiTotal adds the earlier payments and subtracts kiHb: card 1000 + cash-receipt 0 + cash
        ' 2000 + dc 500 + misu 0 - hb 300 gives 3200.
        ssnR.kiTotal = ssnR.kiCard + ssnR.kiCashYong + ssnR.kiCash + ssnR.kiDc + ssnR.kiMisu - ssnR.kiHb
        ' Text columns sn_etc1, sn_etc2, sn_etc4 and sn_etc5 hold amounts; Val reads their leading
        ' number and gives 0 for blank.
        ssnR.jiwonKumak = Val(Trim(dR("sn_etc1") & ""))
        ssnR.pregKumak = Val(Trim(dR("sn_etc2") & ""))
        ssnR.Duty = Trim(dR("sn_etc3") & "")
        ssnR.gongKumak = Val(Trim(dR("sn_etc4") & ""))
        ssnR.vatKumak = Val(Trim(dR("sn_etc5") & ""))
        ssnR.drugMargin = dR("sn_drugmargin")
        ssnR.Schong = dR("sn_schong")
        ssnR.notNapbu = dR("sn_notnapbu")
        ssnR.Etc6 = Trim(dR("sn_etc6") & "")
        ssnR.Etc7 = Trim(dR("sn_etc7") & "")
        ssnR.Etc8 = Trim(dR("sn_etc8") & "")
        ssnR.Etc9 = Trim(dR("sn_etc9") & "")
        ssnR.Etc10 = Trim(dR("sn_etc10") & "")
        ssnR.Ilsu = Val(Trim(dR("sn_etc11") & ""))
        ssnR.Etc12 = Trim(dR("sn_etc12") & "")
        ssnR.Etc13 = Trim(dR("sn_etc13") & "")
        ' dataIndex, cardManual, notPayKumak, Ending and exemptKumak are copies of the generic
        ' Etc13, Etc14 and etcKumak1-3 values under working names.
        ssnR.dataIndex = Val(ssnR.Etc13)
        ssnR.Etc14 = Trim(dR("sn_etc14") & "")
        ssnR.cardManual = ssnR.Etc14
        ssnR.MediSunapBool = Trim(dR("sn_etc15") & "")
        ssnR.etcKumak1 = dR("sn_kumak1")
        ssnR.notPayKumak = ssnR.etcKumak1
        ssnR.etcKumak2 = dR("sn_kumak2")
        ssnR.Ending = ssnR.etcKumak2
        ssnR.etcKumak3 = dR("sn_kumak3")
        ssnR.exemptKumak = ssnR.etcKumak3
        ssnR.etcKumak4 = dR("sn_kumak4")
        ssnR.etcKumak5 = dR("sn_kumak5")
        ssnR.Num1 = Trim(dR("sn_num1") & "")
        ssnR.Num2 = Trim(dR("sn_num2") & "")

        ' Days are derived only when sn_etc11 gave 0 and both Fymd and Lymd format into valid
        ' dates; the span counts both ends, so dates two days apart give 3.
        If ssnR.Ilsu = 0 And IsDate(Format(myVal(ssnR.Fymd), "0000-00-00")) And IsDate(Format(myVal(ssnR.Lymd), "0000-00-00")) Then
            ssnR.Ilsu = DateDiff("d", Format(myVal(ssnR.Fymd), "0000-00-00"), Format(myVal(ssnR.Lymd), "0000-00-00")) + 1
        End If

        ' Kwamok is looked up again from Jinchal and Ymd rather than taken from the row, and
        ' kwaMyung is then replaced by the name found under "16" plus that code.
        ssnR.Kwamok = KwamokSeek(myCon, ssnR.Jinchal, ssnR.Ymd)
        ssnR.kwaMyung = ktMyungSeek("16" & ssnR.Kwamok)

        ' Compared as strings, so "80" and "92" set Hanbang while "79" leaves it False.
        If Trim(ssnR.Kwamok) >= "80" Then
            ssnR.Hanbang = True
        End If

        ' A blank Pymd falls back to the payment date.
        If Trim(ssnR.Pymd) = "" Then
            ssnR.Pymd = ssnR.Ymd
        End If

        ' snKumak is today's paid amount: cash + card + cash-receipt amount.
        ssnR.snKumak = ssnR.Cash + ssnR.Card + ssnR.CashYongKumak

        ' For sunapGu other than "5" and "6", the stored sn_notnapbu is replaced by what remains:
        ' boninKumak 10000 - snKumak 5000 - dc 1000 - misu 0 - kiTotal 2000 = 2000.
        If Trim(ssnR.sunapGu) <> "5" And Trim(ssnR.sunapGu) <> "6" Then
            ssnR.notNapbu = ssnR.boninKumak - ssnR.snKumak - ssnR.dcKumak - ssnR.misuKumak - ssnR.kiTotal
        Else
            ssnR.notNapbu = 0
        End If

        ' A negative remainder (overpayment) is clamped to 0.
        If ssnR.notNapbu < 0 Then
            ssnR.notNapbu = 0
        End If

        ' For Yuhyung "05", a Jongbl outside 1, 2, 4, 7 and 9 is replaced by the latest bh entry
        ' on or before Fymd.
        If Trim(ssnR.Yuhyung) = "05" Then
            Select Case Trim(ssnR.Jongbl)
                Case "1", "2", "4", "7", "9"
                Case Else
                    ssnR.Jongbl = jongblSeek(ssnR.Chart, ssnR.Yuhyung, ssnR.Fymd)
            End Select
        End If

        ' A blank Suname falls back to the patient's wj_suname, which is "" when the chart has no
        ' wj row.
        If Trim(ssnR.Suname) = "" Then
            ssnR.Suname = sunameSeek(ssnR.Chart)
        End If

        ' itGubun stays "0" unless Weibgu is "1".
        ssnR.itGubun = "0"

        ' With Weibgu "1", sunapGu "2" maps to "2", "3" maps to "1", and every other sunapGu takes
        ' the it_gubun active on Fymd.
        If Trim(ssnR.Weibgu) = "1" Then
            Select Case Trim(ssnR.sunapGu)
                Case "2", "3"
                    If Trim(ssnR.sunapGu) = "2" Then
                        ssnR.itGubun = "2"
                    Else
                        ssnR.itGubun = "1"
                    End If
                Case Else
                    ssnR.itGubun = itGubunSeek(ssnR.Chart, ssnR.Fymd)
            End Select
        End If

        snReadFromRs = ssnR
    End Function

    ''' <summary>
    ''' Loads the card row for a payment key into ocardR and returns True, or returns False with
    ''' ocardR just initialized when nothing matches.
    ''' </summary>
    Public Function cardReadFromChart(Ymd As String, yNumber As Double, Cancel As String, sunapGu As String,
                                    Saup As String, Weibgu As String, Chart As String, Yuhyung As String,
                                    Jinchal As String,
                                    ByRef ocardR As cardRecord) As Boolean
        Dim dt As DataTable
        Dim dR As DataRow
        Dim sSql As String = ""
        ocardR.Initialize()

        sSql = ""
        ' The three decrypted expressions get the alias names cacardno, caendterm and catrackdata
        ' that cardReadFromRs reads.
        sSql = sSql & " SELECT *, " & Decryptsql("ca_cardno", "cacardno") & ", " & Decryptsql("ca_endterm", "caendterm") & ", " & Decryptsql("ca_trackdata", "catrackdata") & ""
        sSql = sSql & " FROM card "
        sSql = sSql & " WHERE ca_ymd = '" & Ymd & "' "
        sSql = sSql & "  AND ca_cancel = '" & Cancel & "' "
        sSql = sSql & "  AND ca_sunapgu = '" & sunapGu & "' "
        sSql = sSql & "  AND ca_saup = '" & Saup & "' "
        sSql = sSql & "  AND ca_weibgu = '" & Weibgu & "' "
        sSql = sSql & "  AND ca_chart = '" & Chart & "' "
        sSql = sSql & "  AND ca_yuhyung = '" & Yuhyung & "' "

        ' Jinchal narrows the match only for Weibgu "2" when the site's kSetup10 is "M" or
        ' kSetup28 is "Y"; otherwise rows from different Jinchal values can match the same key.
        If (UCase(WKSREC(Saup).kSetup10) = "M" Or UCase(WKSREC(Saup).kSetup28) = "Y") And Trim(Weibgu) = "2" Then
            sSql = sSql & " AND ca_jinchal = '" & Jinchal & "' "
        End If

        ' yNumber is numeric, so it is appended without quotes.
        sSql = sSql & " AND ca_number = " & yNumber & " "

        dt = My_SELECT(myCon, sSql, WSREC.DBDir)
        ' Only the first of several matching rows is used, with no ORDER BY to fix which one.
        If dt.Rows.Count = 0 Then
            dt = Nothing
            cardReadFromChart = False
            Exit Function
        End If

        dR = dt.Rows(0)
        ocardR = cardReadFromRs(dR)

        dt = Nothing
        cardReadFromChart = True
    End Function

    ''' <summary>
    ''' Copies one card row into a cardRecord, expecting the alias columns cacardno, caendterm and
    ''' catrackdata next to the ca_ columns.
    ''' </summary>
    Public Function cardReadFromRs(dR As DataRow) As cardRecord
        Dim scardR As cardRecord

        scardR.Initialize()

        scardR.Ymd = Trim(dR("ca_ymd") & "")
        scardR.Number = dR("ca_number")
        scardR.Cancel = Trim(dR("ca_cancel") & "")
        scardR.sunapGu = Trim(dR("ca_sunapgu") & "")
        scardR.Saup = Trim(dR("ca_saup") & "")
        scardR.Weibgu = Trim(dR("ca_weibgu") & "")
        scardR.Chart = Trim(dR("ca_chart") & "")
        scardR.Yuhyung = Trim(dR("ca_yuhyung") & "")
        scardR.Jinchal = Trim(dR("ca_jinchal") & "")
        scardR.Suname = Trim(dR("ca_suname") & "")
        scardR.Amount = dR("ca_amount")
        scardR.AuthDate = Trim(dR("ca_authdate") & "")
        scardR.AuthNum = Trim(dR("ca_authnum") & "")
        scardR.Vat = Val(Trim(dR("ca_vat") & ""))
        scardR.svcKumak = Val(Trim(dR("ca_svckumak") & ""))
        ' Card number, expiry and track data are each decrypted with the same row-level
        ' ca_enctype.
        scardR.cardNO = DecryptValue(Trim(dR("cacardno") & ""), Trim(dR("ca_enctype") & ""))
        scardR.endTerm = DecryptValue(Trim(dR("caendterm") & ""), Trim(dR("ca_enctype") & ""))
        scardR.Halbu = Trim(dR("ca_halbu") & "")
        scardR.memberNum = Trim(dR("ca_membernum") & "")
        scardR.ddCflag = Trim(dR("ca_ddcflag") & "")
        scardR.ddcNumber = Trim(dR("ca_ddcnumber") & "")
        scardR.resMsg = Trim(dR("ca_resmsg") & "")
        scardR.cardNm = Trim(dR("ca_cardnm") & "")
        scardR.Balgub = Trim(dR("ca_balgub") & "")
        scardR.balgubMyung = Trim(dR("ca_balgubmyung") & "")
        scardR.Meaib = Trim(dR("ca_meaib") & "")
        scardR.meaibMyung = Trim(dR("ca_meaibmyung") & "")
        scardR.Notice = Trim(dR("ca_notice") & "")
        scardR.ocbResCode = Trim(dR("ca_ocbrescode") & "")
        scardR.broadMsg = Trim(dR("ca_boradmsg") & "")   'db오타임!!
        scardR.prevAuthNum = Trim(dR("ca_prevauthnum") & "")
        scardR.prevOkymd = Trim(dR("ca_prevokymd") & "")
        scardR.Username = Trim(dR("ca_username") & "")
        scardR.Etc1 = Trim(dR("ca_etc1") & "")
        scardR.Etc2 = Trim(dR("ca_etc2") & "")
        scardR.Etc3 = Trim(dR("ca_etc3") & "")
        scardR.Etc4 = Trim(dR("ca_etc4") & "")
        scardR.Etc5 = Trim(dR("ca_etc5") & "")
        scardR.acctType = Trim(dR("ca_accttype") & "")
        scardR.smCode = Trim(dR("ca_smcode") & "")
        scardR.custID = Trim(dR("ca_custid") & "")
        scardR.Draft = Trim(dR("ca_draft") & "")
        scardR.Tax = Trim(dR("ca_tax") & "")
        scardR.servFee = Trim(dR("ca_servfee") & "")
        scardR.track21 = Trim(dR("ca_track21") & "")
        scardR.track22 = Trim(dR("ca_track22") & "")
        scardR.cardInfo = Trim(dR("ca_cardinfo") & "")
        scardR.Msg1 = Trim(dR("ca_msg1") & "")
        scardR.customName = Trim(dR("ca_customname") & "")
        scardR.Msg2 = Trim(dR("ca_msg2") & "")
        scardR.TrackData = DecryptValue(Trim(dR("catrackdata") & ""), Trim(dR("ca_enctype") & ""))
        scardR.Gift = Trim(dR("ca_gift") & "")
        scardR.Junmun = Trim(dR("ca_junmun") & "")
        scardR.Sugi = Trim(dR("ca_sugi") & "")

        cardReadFromRs = scardR
    End Function

    ''' <summary>
    ''' Returns it_gubun of the it row covering Ymd for the chart, or "0" when none covers it.
    ''' </summary>
    Public Function itGubunSeek(Chart As String, Ymd As String) As String
        Dim Ret As String = ""
        Dim sSql As String = ""
        Dim dt As DataTable

        sSql = ""
        sSql = sSql & " SELECT it_gubun"
        sSql = sSql & " FROM it "
        sSql = sSql & " WHERE it_chart = '" & Chart & "' "
        ' A row covers Ymd when it_ibymd is on or before it and it_teymd is blank or on or after
        ' it; the dates are compared as strings.
        sSql = sSql & "   AND it_ibymd <= '" & Ymd & "' "
        sSql = sSql & "   AND ( it_teymd = '' OR ( it_teymd <> '' AND it_teymd >= '" & Ymd & "' ))      "

        dt = My_SELECT(myCon, sSql, WSREC.DBDir)
        ' With several covering rows the first returned is used, as the query has no ORDER BY.
        If dt.Rows.Count = 0 Then
            Ret = "0"
        Else
            Ret = Trim(dt.Rows(0)("it_gubun") & "")
        End If

        dt = Nothing
        itGubunSeek = Ret
    End Function

    ''' <summary>
    ''' Returns the chart's wj_suname, or "" when the chart has no wj row.
    ''' </summary>
    Private Function sunameSeek(Chart As String) As String
        Dim Ret As String = ""
        Dim sSql As String = ""
        Dim dt As DataTable

        sSql = ""
        sSql = sSql & " SELECT wj_suname"
        sSql = sSql & " FROM wj "
        sSql = sSql & " WHERE wj_chart = '" & Chart & "' "

        dt = My_SELECT(myCon, sSql, WSREC.DBDir)
        If dt.Rows.Count = 0 Then
            Ret = ""
        Else
            Ret = Trim(dt.Rows(0)("wj_suname") & "")
        End If

        dt = Nothing
        sunameSeek = Ret
    End Function

    ''' <summary>
    ''' Returns the bh_jongbl of the latest bh row dated on or before Ymd for the chart and Yuhyung,
    ''' or "" when none exists.
    ''' </summary>
    Private Function jongblSeek(Chart As String, Yuhyung As String, Ymd As String) As String
        Dim Ret As String = ""
        Dim sSql As String = ""
        Dim dt As DataTable

        sSql = ""
        sSql = sSql & " SELECT bh_jongbl"
        sSql = sSql & " FROM bh "
        sSql = sSql & " WHERE bh_chart = '" & Chart & "' "
        sSql = sSql & "   AND bh_yuhyung = '" & Yuhyung & "' "
        sSql = sSql & "   AND bh_chymd <= '" & Ymd & "' "
        ' Descending date order puts the latest qualifying row first.
        sSql = sSql & " ORDER BY bh_chymd DESC "

        dt = My_SELECT(myCon, sSql, WSREC.DBDir)
        If dt.Rows.Count = 0 Then
            Ret = ""
        Else
            ' Val strips leading zeros, so a stored "02" comes back as "2" and a blank column as
            ' "0".
            Ret = Val(Trim(dt.Rows(0)("bh_jongbl") & ""))
        End If

        dt = Nothing
        jongblSeek = Ret
    End Function

    ''' <summary>
    ''' Copies one payment row from its year's sn table into the same year's snlog table with a job
    ''' label, the user, the machine name and the encryption type; writes nothing when the payment
    ''' row is missing.
    ''' </summary>
    Public Sub snLogSave(JobGu As String, Saup As String, Weibgu As String, Chart As String, Yuhyung As String, Jinchal As String, snYmd As String, snNo As String, Optional Del As String = "")

        Dim t1 As DataTable
        Dim dr2 As DataRow
        Dim t2 As DataTable
        Dim sSql As String
        Dim Gubun As String = ""
        Dim TableName As String
        Dim TableName2 As String
        Dim Neyong As String = ""
        Dim sinbunNum As String

        ' Both table names take the first four characters of snYmd, so a yyyymmdd date reads from
        ' snyyyy and logs to snlogyyyy.
        TableName = "sn" & Left(snYmd, 4)
        TableName2 = "snlog" & Left(snYmd, 4)

        ' The log table is passed to TableExist with True before it is written.
        Call TableExist(myCon, "", WSREC.DBDir, TableName2, True)

        Select Case Trim(JobGu)
            Case "1"
                Neyong = "미수수납"
            Case "2"
                Neyong = "수납처리"
            Case "3"
                Neyong = "영수증"
            Case "4"
                Neyong = "입원수납"
            Case "5"
                Neyong = "수납내역변경"
            Case "6"
                Neyong = "수납처리,현금영수증승인중오류"
            Case "7"
                Neyong = "미수수납,현금영수증승인중오류"
            Case "8"
                Neyong = "영수증,현금영수증승인중오류"
            Case "9"
                Neyong = "수납처리, 카드승인 오류"
            Case "10"
                Neyong = "미수수납, 카드승인 오류"
            Case "11"
                Neyong = "영수증, 카드승인 오류"
            Case "12"
                Neyong = "입원일괄수납"
            Case "15"
                Neyong = "카드환불"
            ' Unlisted job codes leave Neyong empty, so the log row's sn_etc6 is stored blank.
            Case Else

        End Select

        sSql = ""
        sSql = sSql & " SELECT sn_saup, sn_weibgu, sn_ymd, sn_number, sn_chart, sn_yuhyung, sn_sunapgu, sn_magamgu, sn_jinchal, sn_cash, sn_card, "
        sSql = sSql & "        sn_misukumak, sn_misusayu, sn_dckumak, sn_dcsayu, sn_hbymd, sn_hbkumak, sn_hbsayu, sn_fymd, sn_lymd, sn_wonsunapkumak, "
        sSql = sSql & "        sn_misutot, sn_time, sn_chongkumak, sn_chungkumak, sn_boninkumak, sn_bigupkumak, sn_memoment, sn_username, "
        sSql = sSql & "        sn_cashyongkumak, sn_cashyonggubun, " & Decryptsql("sn_sinbunnum", "sn_sinbunnum") & ", sn_cashyongnum, sn_jangkumak, sn_daebulkumak, sn_sanghankumak, "
        sSql = sSql & "        sn_all100, sn_chong, sn_bchung, sn_achong, sn_bchong, sn_tongYN, sn_tongjang, sn_jymd, sn_jauto, sn_chamgo, sn_auto, "
        sSql = sSql & "        sn_suname, sn_kwamok, sn_gonghyu, sn_bscode, sn_kicash, sn_kicashyong, sn_kicard, sn_kidc, sn_kihb, sn_etc1, sn_etc2, "
        sSql = sSql & "        sn_drugmargin, sn_schong, sn_etc3, sn_etc4, sn_etc5, sn_enctype "
        sSql = sSql & " FROM " & TableName
        sSql = sSql & " WHERE sn_saup = '" & Saup & "' "
        sSql = sSql & "   AND sn_chart = '" & Chart & "' "
        sSql = sSql & "   AND sn_ymd = '" & snYmd & "' "
        sSql = sSql & "   AND sn_weibgu = '" & Weibgu & "' "
        sSql = sSql & "   AND sn_yuhyung = '" & Yuhyung & "' "
        sSql = sSql & "   AND sn_number = " & snNo & " "

        t1 = My_SELECT(myCon, sSql, WSREC.DBDir)
        ' No matching payment row means no log row is written.
        If t1.Rows.Count <= 0 Then
            t1 = Nothing
            Exit Sub
        End If
        dr2 = t1.Rows(0)

        sSql = ""
        ' COUNT(*) without GROUP BY returns one row, so Gubun becomes "A" when no log row has this
        ' sn_auto and "U" when one does.
        sSql = sSql & " SELECT COUNT(*)"
        sSql = sSql & " FROM " & TableName2 & " "
        sSql = sSql & " WHERE sn_auto = " & Trim(dr2("sn_auto") & "") & " "

        t2 = My_SELECT(myCon, sSql, WSREC.DBDir)
        If t2.Rows.Count > 0 Then
            Gubun = "A"

            If t2.Rows(0)(0) > 0 Then Gubun = "U"
        End If

        t2 = Nothing

        ' Del "D" in any case overrides both and marks the log row "D".
        If UCase(Del) = "D" Then Gubun = "D"

        ' The resident number is decrypted with the row's enctype and re-encrypted through
        ' Encryptsql before storing; a blank value skips decryption.
        sinbunNum = pelnodexModCommon.modCommon.GetStr(Trim(dr2("sn_sinbunnum") & ""), 0)
        If Trim(sinbunNum) <> "" Then
            sinbunNum = DecryptValue(sinbunNum, Trim(dr2("sn_enctype") & ""))
        End If

        ' Element N of v feeds @pN below; element 0 (table name) and element 33 (encrypted
        ' expression) are instead formatted into the SQL text as {0} and {33}, so the order of v
        ' and the placeholders must stay in step.
        Dim v() As Object = {TableName2, Gubun, dr2("sn_saup"), dr2("sn_weibgu"), dr2("sn_ymd"), dr2("sn_number"), dr2("sn_chart"), dr2("sn_yuhyung"), dr2("sn_sunapgu"), dr2("sn_magamgu"), dr2("sn_jinchal"), dr2("sn_cash"), dr2("sn_card"), dr2("sn_misukumak"), dr2("sn_misusayu"), dr2("sn_dckumak"), dr2("sn_dcsayu"), dr2("sn_hbymd"), dr2("sn_hbkumak"), dr2("sn_hbsayu"), dr2("sn_fymd"), dr2("sn_lymd"), dr2("sn_wonsunapkumak"), dr2("sn_misutot"), dr2("sn_time"), dr2("sn_chongkumak"), dr2("sn_chungkumak"), dr2("sn_boninkumak"), dr2("sn_bigupkumak"), dr2("sn_memoment"), dr2("sn_username"), dr2("sn_cashyongkumak"), dr2("sn_cashyonggubun"), Encryptsql(sinbunNum), dr2("sn_cashyongnum"), dr2("sn_jangkumak"), dr2("sn_daebulkumak"), dr2("sn_sanghankumak"), dr2("sn_all100"), dr2("sn_chong"), dr2("sn_bchung"), dr2("sn_achong"), dr2("sn_bchong"), dr2("sn_tongYN"), dr2("sn_tongjang"), dr2("sn_jymd"), dr2("sn_jauto"), dr2("sn_chamgo"), dr2("sn_auto"), dr2("sn_suname"), dr2("sn_kwamok"), dr2("sn_gonghyu"), dr2("sn_bscode"), dr2("sn_kicash"), dr2("sn_kicashyong"), dr2("sn_kicard"), dr2("sn_kidc"), dr2("sn_kihb"), dr2("sn_etc1"), dr2("sn_etc2"), dr2("sn_drugmargin"), dr2("sn_schong"), dr2("sn_etc3"), dr2("sn_etc4"), dr2("sn_etc5"), USERNAME, Neyong, COMNAME, WSREC.Setup237}
        ' REPLACE sets every listed column; sn_dcdate is stamped from the server clock, and
        ' elements 65-68 land in sn_dcuser, sn_etc6, sn_etc7 and sn_enctype.
        sSql = String.Format(ControlChars.CrLf + "                REPLACE {0} SET" + ControlChars.CrLf + "                  sn_gubun = @p1" + ControlChars.CrLf + "                , sn_saup = @p2" + ControlChars.CrLf + "                , sn_weibgu = @p3" + ControlChars.CrLf + "                , sn_ymd = @p4" + ControlChars.CrLf + "                , sn_number = @p5" + ControlChars.CrLf + "                , sn_chart = @p6" + ControlChars.CrLf + "                , sn_yuhyung = @p7" + ControlChars.CrLf + "                , sn_sunapgu = @p8" + ControlChars.CrLf + "                , sn_magamgu = @p9" + ControlChars.CrLf + "                , sn_jinchal = @p10" + ControlChars.CrLf + "                , sn_cash = @p11" + ControlChars.CrLf + "                , sn_card = @p12" + ControlChars.CrLf + "                , sn_misukumak = @p13" + ControlChars.CrLf + "                , sn_misusayu = @p14" + ControlChars.CrLf + "                , sn_dckumak = @p15" + ControlChars.CrLf + "                , sn_dcsayu = @p16" + ControlChars.CrLf + "                , sn_hbymd = @p17" + ControlChars.CrLf + "                , sn_hbkumak = @p18" + ControlChars.CrLf + "                , sn_hbsayu = @p19" + ControlChars.CrLf + "                , sn_fymd = @p20" + ControlChars.CrLf + "                , sn_lymd = @p21" + ControlChars.CrLf + "                , sn_wonsunapkumak = @p22" + ControlChars.CrLf + "                , sn_misutot = @p23" + ControlChars.CrLf + "                , sn_time = @p24" + ControlChars.CrLf + "                , sn_chongkumak = @p25" + ControlChars.CrLf + "                , sn_chungkumak = @p26" + ControlChars.CrLf + "                , sn_boninkumak = @p27" + ControlChars.CrLf + "                , sn_bigupkumak = @p28" + ControlChars.CrLf + "                , sn_memoment = @p29" + ControlChars.CrLf + "                , sn_username = @p30" + ControlChars.CrLf + "                , sn_cashyongkumak = @p31" + ControlChars.CrLf + "                , sn_cashyonggubun = @p32" + ControlChars.CrLf + "                , sn_sinbunnum = {33}" + ControlChars.CrLf + "                , sn_cashyongnum = @p34" + ControlChars.CrLf + "                , sn_jangkumak = @p35" + ControlChars.CrLf + "                , sn_daebulkumak = @p36" + ControlChars.CrLf + "                , sn_sanghankumak = @p37" + ControlChars.CrLf + "                , sn_all100 = @p38" + ControlChars.CrLf + "                , sn_chong = @p39" + ControlChars.CrLf + "                , sn_bchung = @p40" + ControlChars.CrLf + "                , sn_achong = @p41" + ControlChars.CrLf + "                , sn_bchong = @p42" + ControlChars.CrLf + "                , sn_tongYN = @p43" + ControlChars.CrLf + "                , sn_tongjang = @p44" + ControlChars.CrLf + "                , sn_jymd = @p45" + ControlChars.CrLf + "                , sn_jauto = @p46" + ControlChars.CrLf + "                , sn_chamgo = @p47" + ControlChars.CrLf + "                , sn_auto = @p48" + ControlChars.CrLf + "                , sn_suname = @p49" + ControlChars.CrLf + "                , sn_kwamok = @p50" + ControlChars.CrLf + "                , sn_gonghyu = @p51" + ControlChars.CrLf + "                , sn_bscode = @p52" + ControlChars.CrLf + "                , sn_kicash = @p53" + ControlChars.CrLf + "                , sn_kicashyong = @p54" + ControlChars.CrLf + "                , sn_kicard = @p55" + ControlChars.CrLf + "                , sn_kidc = @p56" + ControlChars.CrLf + "                , sn_kihb = @p57" + ControlChars.CrLf + "                , sn_etc1 = @p58" + ControlChars.CrLf + "                , sn_etc2 = @p59" + ControlChars.CrLf + "                , sn_drugmargin = @p60" + ControlChars.CrLf + "                , sn_schong = @p61" + ControlChars.CrLf + "                , sn_etc3 = @p62" + ControlChars.CrLf + "                , sn_etc4 = @p63" + ControlChars.CrLf + "                , sn_etc5 = @p64" + ControlChars.CrLf + "                , sn_dcdate = DATE_FORMAT(now(),'%Y%m%d%H%i%s')" + ControlChars.CrLf + "                , sn_dcuser = @p65" + ControlChars.CrLf + "                , sn_etc6 = @p66" + ControlChars.CrLf + "                , sn_etc7 = @p67" + ControlChars.CrLf + "                , sn_enctype = @p68", v)
        Call My_EXECUTE(myCon, sSql, WSREC.DBDir, v)

        t1 = Nothing
    End Sub

    ''' <summary>
    ''' Writes cardR to cardlog with the VAN code, machine name and server timestamp; MySQL REPLACE
    ''' deletes any row with the same primary or unique key before inserting.
    ''' </summary>
    Public Sub cardLogTableInsert(ByRef cardR As cardRecord)
        Dim sSql As String = ""

        ' cardR is ByRef, so the VAN code set here stays on the caller's record.
        cardR.vanGu = Trim(WSREC.Setup234)

        sSql = ""
        sSql = sSql & " REPLACE INTO cardlog "
        sSql = sSql & " ( ca_van, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_suname, ca_amount, ca_authdate, ca_authnum, "
        sSql = sSql & " ca_vat, ca_svckumak, ca_cardno, ca_endterm, ca_halbu, ca_membernum, ca_ddcflag, ca_ddcnumber, ca_resmsg, ca_cardnm, ca_balgub, ca_balgubmyung, ca_meaib, "
        sSql = sSql & " ca_meaibmyung, ca_notice, ca_ocbrescode, ca_boradmsg, ca_prevauthnum, ca_prevokymd, ca_username, ca_etc1, ca_etc2, ca_etc3, ca_etc4, ca_etc5, ca_accttype, "
        sSql = sSql & " ca_smcode, ca_custid, ca_draft, ca_tax, ca_servfee, ca_track21, ca_track22, ca_cardinfo, ca_msg1, ca_customname, ca_msg2, ca_junmun, ca_trackdata, ca_gift, "
        sSql = sSql & " ca_sysdate, ca_comname, ca_enctype ) "
        sSql = sSql & " VALUES ( "
        sSql = sSql & " @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, "
        sSql = sSql & " @p9, @p10, @p11, @p12, @p13, @p14, @p15, "
        ' Card number, expiry and track data are placed as Encryptsql expressions in the SQL text,
        ' so the @p numbering skips them.
        sSql = sSql & " " & Encryptsql(cardR.cardNO) & ", " & Encryptsql(cardR.endTerm) & ", @p16, @p17, @p18, @p19, "
        sSql = sSql & " @p20, @p21, @p22, @p23, @p24, @p25, @p26, "
        sSql = sSql & " @p27, @p28, @p29, @p30, @p31, @p32, @p33, "
        sSql = sSql & " @p34, @p35, @p36, @p37, @p38, @p39, @p40, @p41, "
        sSql = sSql & " @p42, @p43, @p44, @p45, @p46, @p47, @p48, "
        ' ca_sysdate comes from the server's NOW, not from the caller.
        sSql = sSql & " @p49, " & Encryptsql(cardR.TrackData) & ", @p50, DATE_FORMAT(NOW(), '%Y%m%d%H%i%S'), @p51, @p52 ) "

        ' The arguments after DBDir bind to @p0..@p52 in order: vanGu is @p0, Junmun @p49, Gift
        ' @p50, COMNAME @p51 and Setup237 @p52.
        Call My_EXECUTE(myCon, sSql, WSREC.DBDir, cardR.vanGu, cardR.Ymd, cardR.Number, cardR.Cancel, cardR.sunapGu, cardR.Saup, cardR.Weibgu, cardR.Chart, cardR.Yuhyung, cardR.Jinchal,
                        cardR.Suname, cardR.Amount, cardR.AuthDate, cardR.AuthNum, cardR.Vat, cardR.svcKumak, cardR.Halbu, cardR.memberNum, cardR.ddCflag,
                        cardR.ddcNumber, cardR.resMsg, cardR.cardNm, cardR.Balgub, cardR.balgubMyung, cardR.Meaib, cardR.meaibMyung, cardR.Notice,
                        cardR.ocbResCode, cardR.broadMsg, cardR.prevAuthNum, cardR.prevOkymd, cardR.Username, cardR.Etc1, cardR.Etc2, cardR.Etc3, cardR.Etc4,
                        cardR.Etc5, cardR.acctType, cardR.smCode, cardR.custID, cardR.Draft, cardR.Tax, cardR.servFee, cardR.track21, cardR.track22,
                        cardR.cardInfo, cardR.Msg1, cardR.customName, cardR.Msg2, cardR.Junmun, cardR.Gift, COMNAME, WSREC.Setup237)
    End Sub

    ''' <summary>
    ''' Pushes a change in one payment's amounts into every later payment of the same day, chart and
    ''' sn_num1; returns False when no later row exists.
    ''' </summary>
    Public Function snDuplicateKumakUpdated(ByRef osnR As snRecord, ByRef dsnR As snRecord, snTbl As String) As Boolean
        Dim t As DataTable
        Dim sSql As String
        Dim saveAuto As Double


        ' 아래 에디팅된(?) 금액은 과거의 금액값에서 현재의 금액값을 뺀것이다.
        Dim saveCash As Double = osnR.Cash - dsnR.Cash
        Dim saveCashyong As Double = osnR.CashYongKumak - dsnR.CashYongKumak
        Dim saveCard As Double = osnR.Card - dsnR.Card
        Dim saveDc As Double = osnR.dcKumak - dsnR.dcKumak
        Dim saveMisu As Double = osnR.misuKumak - dsnR.misuKumak

        ' Unlike the other deltas this uses osnR's full remainder: bonin 10000 - cash 3000 - card
        ' 2000 - cash-receipt 0 - dc 0 - misu 0 - kiTotal 1000 - dsnR.notNapbu 1000 gives 3000.
        Dim saveNotNapbu As Double = osnR.boninKumak - osnR.Cash - osnR.Card - osnR.CashYongKumak - osnR.dcKumak _
         - osnR.misuKumak - osnR.kiTotal - dsnR.notNapbu

        sSql = ""
        sSql = sSql & " SELECT * FROM " & snTbl & " "
        sSql = sSql & " WHERE sn_ymd = '" & osnR.Ymd & "' "
        sSql = sSql & "   AND sn_chart = '" & osnR.Chart & "' "
        sSql = sSql & "   AND sn_num1 = '" & osnR.Num1 & "' "
        ' sn_num2 is rounded to a number so "10" sorts after "9"; only rows strictly after this
        ' payment's Num2 are touched, oldest first.
        sSql = sSql & "   AND ROUND(sn_num2) > " & Val(osnR.Num2) & " "
        sSql = sSql & " ORDER BY ROUND(sn_num2) ASC "

        t = My_SELECT(myCon, sSql, WSREC.DBDir)

        ' Nothing to adjust: no later payment shares this key.
        If t.Rows.Count = 0 Then
            t = Nothing
            snDuplicateKumakUpdated = False
            Exit Function
        End If

        ' Each later row is addressed by its own sn_auto, so every row gets the same deltas added
        ' once.
        For Each row As DataRow In t.Rows
            saveAuto = row("sn_auto")

            sSql = ""
            sSql = sSql & " UPDATE " & snTbl & " SET "
            sSql = sSql & "       sn_kicash = sn_kicash + " & saveCash & ", "
            sSql = sSql & "       sn_kicashyong = sn_kicashyong + " & saveCashyong & ", "
            sSql = sSql & "       sn_kicard = sn_kicard + " & saveCard & ", "
            sSql = sSql & "       sn_kidc = sn_kidc + " & saveDc & ", "
            sSql = sSql & "       sn_kimisu = sn_kimisu + " & saveMisu & ", "
            ' Deltas are appended as numbers, so a negative delta yields "+ -2000", which still
            ' subtracts.
            sSql = sSql & "       sn_notnapbu = sn_notnapbu + " & saveNotNapbu & " "
            sSql = sSql & " WHERE sn_ymd = '" & osnR.Ymd & "' "
            sSql = sSql & "   AND sn_chart = '" & osnR.Chart & "' "
            sSql = sSql & "   AND sn_auto = " & saveAuto & " "

            Call My_EXECUTE(myCon, sSql, WSREC.DBDir)
        Next

        t = Nothing
        snDuplicateKumakUpdated = True
    End Function

    ''' <summary>
    ''' Cancels the card approval of snR.cardR over the card network. On success the cancel row (ca_cancel '1')
    ''' stands beside the original, which is set to '2'; the card log row is written, the payment row's card
    ''' amount is moved to cash in sTable and the sn log row (job "15", 카드환불) is written.
    ''' </summary>
    Public Function cardAuthCancel(ByVal snR As snRecord, sTable As String, noMessage As Boolean) As Boolean
        ' AuthYmd starts as the original approval date and is read after NP_CardSet as the
        ' cancel's approval date.
        Dim cardR As cardRecord = snR.cardR
        Dim ErrMsg As String = "", AuthNum As String = "", ResultStr As String = ""
        Dim AuthYmd As String = cardR.AuthDate
        Dim cardAuth As New pelnodexCardAuth.clsCardAuth

        ' Card cancel request with type "4", the original amounts, card number and instalment, and
        ' the original approval number as the last argument; ErrMsg, AuthNum, AuthYmd and
        ' ResultStr are read afterwards as its outcome.
        cardAuth.NP_CardSet(cardR.Saup, "4", cardR.Amount, cardR.Vat, cardR.svcKumak, cardR.cardNO, cardR.Halbu, ErrMsg, AuthNum, AuthYmd, ResultStr, cardR.AuthNum)
        ' Only a ResultStr starting with "1" counts as success; on any other result no table is
        ' touched and False is returned, with a message unless noMessage is set.
        If Left(ResultStr, 1) <> "1" Then
            If noMessage = False Then Msg("카드 승인취소가 되지 않았습니다.!!" + vbCrLf + "오류내용: " + ErrMsg, MessageBoxButtons.OK, 1, "")
            Return False
        End If

        ' The key selects the live approval (ca_cancel '0') for this exact card record, including
        ' ca_sugi.
        Dim cardKey As String = " WHERE ca_ymd = @ymd AND ca_number = @number AND ca_cancel = '0' AND ca_sunapgu = @sunapgu AND ca_saup = @saup" &
                                " AND ca_weibgu = @weibgu AND ca_chart = @chart AND ca_yuhyung = @yuhyung AND ca_jinchal = @jinchal AND ca_sugi = @sugi"
        ' Steps must run in this order: the copy is taken while the original still has ca_cancel
        ' '0', because after it becomes '2' the key no longer finds it. The temporary table lets
        ' the cancel row inherit every column without listing them; the last statement moves the
        ' card amount to cash, e.g. cash 5000 and card 20000 become 25000 and 0.
        Dim sSql As String = "CREATE TEMPORARY TABLE card_cancel SELECT * FROM card" & cardKey & ";" &
            " UPDATE card_cancel SET ca_cancel = '1', ca_prevauthnum = ca_authnum, ca_prevokymd = ca_authdate, ca_authnum = @authnum, ca_authdate = @authdate, ca_van = @van, ca_username = @user;" &
            " UPDATE card SET ca_cancel = '2'" & cardKey & ";" &
            " INSERT INTO card SELECT * FROM card_cancel; DROP TEMPORARY TABLE card_cancel;" &
            " UPDATE " & sTable & " SET sn_cash = sn_cash + sn_card, sn_card = 0 WHERE sn_auto = @auto"
        ' names(i) is bound to values(i), so both arrays must keep the same order and length of
        ' 14.
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(sSql, myCon)
            Dim names() As String = {"@ymd", "@number", "@sunapgu", "@saup", "@weibgu", "@chart", "@yuhyung", "@jinchal", "@sugi", "@authnum", "@authdate", "@van", "@user", "@auto"}
            Dim values() As Object = {cardR.Ymd, cardR.Number, cardR.sunapGu, cardR.Saup, cardR.Weibgu, cardR.Chart, cardR.Yuhyung, cardR.Jinchal, cardR.Sugi,
                                      AuthNum, AuthYmd, Trim(WSREC.Setup234), USERNAME, snR.Auto}
            For i As Integer = 0 To names.Length - 1
                cmd.Parameters.AddWithValue(names(i), values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using

        ' Mirrors the SQL changes onto the local record so the cardlog row matches the cancel row
        ' just inserted.
        cardR.Cancel = "1"
        cardR.prevAuthNum = cardR.AuthNum
        cardR.prevOkymd = cardR.AuthDate
        cardR.AuthNum = AuthNum
        cardR.AuthDate = AuthYmd
        cardR.Username = USERNAME
        cardLogTableInsert(cardR)
        ' Job "15" logs the payment row from the sn table of snR.Ymd's year after its card amount
        ' has moved to cash.
        snLogSave("15", snR.Saup, snR.Weibgu, snR.Chart, snR.Yuhyung, snR.Jinchal, snR.Ymd, snR.Number)
        Return True
    End Function

End Module
