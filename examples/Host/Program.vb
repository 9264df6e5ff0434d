' The host's part, and no more: the clinic's payment program (not in this repo) owns the database
' connection and the settings records that the plug-in reads. This example fills them from the
' shipped settings file (suclient.ini beside the program), opens the list screen through
' clsCashAuth.CashList and runs until that screen closes.   Usage: Host.exe [--kiosk]
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon

Public Module Program
    ''' <summary>Opens the connection and fills what the host owns; db overrides the database name.</summary>
    Public Sub Open(Optional ByVal db As String = "")
        If db = "" Then db = clientSetupRead("Database", "Database")
        myCon = New MySqlConnection(String.Format("Server={0};Port={1};Database={2};Uid={3};Pwd={4};CharSet=utf8mb4;SslMode=None",
            clientSetupRead("Database", "Server"), clientSetupRead("Database", "Port"), db,
            clientSetupRead("Database", "User"), clientSetupRead("Database", "Password")))
        myCon.Open()
        BasePath = Application.StartupPath
        WSREC.DBDir = db
        WSREC.Setup97 = clientSetupRead("Host", "Setup97")
        WSREC.Setup98 = clientSetupRead("Host", "Setup98")
        WSREC.Setup153 = clientSetupRead("Host", "Setup153")
        WSREC.Setup199 = clientSetupRead("Host", "Setup199")
        WSREC.Setup234 = clientSetupRead("Host", "Setup234")
        WSREC.Setup237 = clientSetupRead("Host", "Setup237")
        BaseListR.실손보험청구.CIcorpName = clientSetupRead("Host", "CIcorpName")
        USERNAME = clientSetupRead("Host", "UserName")
        COMNAME = clientSetupRead("Host", "ComName")
        ' The per-business records, indexed by the business code, from the doctor table.
        ReDim WKSREC(99)
        For Each r As DataRow In My_SELECT(myCon, "SELECT * FROM doctor", "").Rows
            With WKSREC(CInt(r("doctor_saup")))
                .SaupNo = r("doctor_saupno") & ""
                .Yoyangno = r("doctor_yoyangno") & ""
                .TelNo = r("doctor_tel") & ""
                .Address = r("doctor_address") & ""
                .Daepyo = r("doctor_daepyo") & ""
            End With
        Next
    End Sub

    <STAThread>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Open()
        Dim user As New pelnodexVarSetup.clsVarSetup.userRecord
        user.ID = USERNAME
        Dim cashAuth As New talleRio.clsCashAuth
        cashAuth.CashList(user, args.Contains("--kiosk"))
        Application.Run(Application.OpenForms(0))
        myCon.Close()
    End Sub
End Module
