' Gathers shared definitions for a point-of-sale link: protocol control bytes, printer control
' bytes, native entry points in kftcpos.dll, and ANSI INI-file read and write calls from kernel32.
' ErrMsg turns a numeric result code into display text. GetBytAry2Str turns a UTF-16 byte buffer
' into a string with its NUL padding dropped. Nothing here keeps state, so callers pass codes and
' buffers in and read the results back.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modKFTC
    Public Const COM_SOH As Integer = &H1 ' SOH
    Public Const COM_STX As Integer = &H2 ' STX
    Public Const COM_ETX As Integer = &H3 ' ETX
    Public Const COM_EOT As Integer = &H4 ' EOT
    Public Const COM_ENQ As Integer = &H5 ' ENQ
    Public Const COM_ACK As Integer = &H6 ' ACK
    Public Const COM_DLE As Integer = &H10 ' DLE
    Public Const COM_CR As Integer = &HD 'Carriage Return
    Public Const COM_NAK As Integer = &H15 'Negative Acknowledge
    Public Const COM_FS As Integer = &H1C
    Public Const COM_FF As Integer = &HFF
    Public Const COM_20 As Integer = &H20
    Public Const COM_APPLRC As Integer = &HAD
    Public Const COM_CANLRC As Integer = &HB5

    ''' <summary>
    ''' These are printer control bytes; &amp;HA and &amp;HC are the ASCII line feed and form feed.
    ''' </summary>
    Public Const PRT_NL As Integer = &HA
    Public Const PRT_WI As Integer = &HE
    Public Const PRT_NA As Integer = &HF
    Public Const PRT_FF As Integer = &HC

    ' KFTC API Entry Point
    Declare Function KFTC_POS_TRANS Lib "kftcpos.dll" (ByVal FC As Long, ByVal lpPOSInData As Long, ByVal lpPOSOutData As Long) As Long
    Declare Sub CallPosSetPath Lib "kftcpos.dll" (ByVal caPath As String)
    Declare Sub CallPosSetKey Lib "kftcpos.dll" (ByVal a As Integer, ByVal b As Integer, ByVal c As Integer)

    ' The value and the path are passed as LPStr (only read): Mono copies a VB Declare string back by its length in
    ' characters, which fails on Korean text.
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationname As String, ByVal lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lsString As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lplFilename As String) As Long
    ''' <summary>
    ''' The text read comes back in lpReturnedString, so the caller must pass a string already at
    ''' least nSize characters long. The return value is the count of characters copied.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationname As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Code is a string matched against numeric cases, so under Option Strict Off it is converted
    ''' to a number first: "10" or "&amp;HA" both select the device data error. Non-numeric text
    ''' raises a conversion error instead of reaching Case Else. The incoming Message is always
    ''' overwritten, and only the return value carries the text.
    ''' </summary>
    Public Function ErrMsg(ByVal Code As String, ByVal Message As String)
        Select Case Code
            Case 1
                Message = "Transaction Time out"
            Case 2
                Message = "전용선 연결 안됨"
            Case 3
                Message = "통신 에러(데이터 오류)"
            Case 4
                Message = "회선 장애(TCP/IP)"
            Case 5
                Message = "EOT 미수신(일반적으로 발생하지 않음)"
            Case 6
                Message = "부가 장비 사용 여부 확인"
            Case 7
                Message = "Pinpad 입력 및 수표 조회기 Reading Time out"
            Case 8
                Message = "회선 장애(PORT Open Error)"
            Case 9
                Message = "장치 연결 안됨"
            Case &HA
                Message = "장치 데이터 오류"
            Case &HB
                Message = "데이터 포맷 에러"
            Case &HC
                Message = "응답전문 수신 Error(DLE수신)"
            Case &HD
                Message = "서명패드에서 종료버튼을 누름"
            Case &HF
                Message = "일반 가맹점에서 캐쉬백 요청시 에러"
            Case &H13
                Message = "싸인데이터 Error"
            Case &H14
                Message = "싸인패드 com port open 실패"
            Case &H15
                Message = "핀패드 초기화 성공"
            ' Zero and the unlisted codes 14, 16, 17 and 18 land here and give an empty string.
            Case Else
                Message = ""
        End Select
        ErrMsg = Message
    End Function

    Function GetBytAry2Str(ByVal bytValue() As Byte) As String
        ' ===================================================
        ' Function Name : GetBytAry2Str
        ' Purpose       : Unicode Byte Array를 String으로 변환
        ' Parameter     : bytValue() - Unicode Byte Array
        ' Calls         : NONE
        ' ===================================================
        GetBytAry2Str = Replace(System.Text.Encoding.Unicode.GetString(bytValue), Chr(0), "")
    End Function
End Module
