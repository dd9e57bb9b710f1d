Option Strict Off
Option Explicit On

Module Fly_Srv

    ''' <summary>
    ''' Each folder constant is appended to G_PATH, which InitApplication sets to the startup
    ''' folder, and the combined path is upper-cased before use.
    ''' </summary>
    Public Const FLYDirectry As String = "\FLY"
    Public Const LOGDirectry As String = "\FLY\LOG"
    Public Const TLOGDirectry As String = "\FLY\MYLOG"
    Public Const jetDBDirectry As String = "\FLY\DB"
    Public Const HelpDirectry As String = "\FLY\HELP"

    Public Const JetDBName As String = "FLYSWAT"
    Public Const INI_FNAME As String = "FLY.INI"
    ''' <summary>
    ''' Fixed-length record file read and appended by Fly_TGet and Fly_TPUT.
    ''' </summary>
    Public Const TxtRDName As String = "FLY管理.TXT"

    Public VALMEDEX_GENDODAY As String
    Public VALMEDEX_KEYNOSTR As String
    Public VALMEDEX_KEYSTR As String
    Public VALMEDEX_KEY As Integer
    Public VALMEDEX_OVER As Integer
    Public VALMEDEX_END As Integer
    Public GLicenseNO As Integer
    Public GLicenseNOStr As String
    Public GLicense As String

    Public DB_JETConection As String = ""
    ''' <summary>
    ''' InitApplication resets these two markers to the same values at startup.
    ''' </summary>
    Public O_YMD As String = "#"
    Public O_LIKE As String = "*"
    Public OGATA_DBName As String = ""

    Public HELP_END As Integer

    ''' <summary>
    ''' Returns the fixed string listed for an index from 0 to 21. Any other index matches no case
    ''' and returns an empty string.
    ''' </summary>
    Public Function GLicense_Get(ByVal Lno As Integer) As String
        Dim GLC As String = ""
        Select Case Lno
            Case 0
                GLC = "XCSQ-DIUG-REKF-HPXM-FLYA"
            Case 1
                GLC = "XCAQ-DIUG-REKF-HPXM-FLYB"
            Case 2
                GLC = "XCBQ-DIUG-REKF-HPXM-FLYC"
            Case 3
                GLC = "XCCQ-DIUG-REKF-HPXM-FLYD"
            Case 4
                GLC = "XCDQ-DIUG-REKF-HPXM-FLYE"
            Case 5
                GLC = "XCEQ-DIUG-REKF-HPXM-FLYF"
            Case 6
                GLC = "XCFQ-DIUG-REKF-HPXM-FLYG"
            Case 7
                GLC = "XCGQ-DIUG-REKF-HPXM-FLYH"
            Case 8
                GLC = "XCHQ-DIUG-REKF-HPXM-FLYI"
            Case 9
                GLC = "XCIQ-DIUG-REKF-HPXM-FLYJ"
            Case 10
                GLC = "XCJQ-DIUG-REKF-HPXM-FLYK"
            Case 11
                GLC = "XCKQ-DIUG-REKF-HPXM-FLYL"
            Case 12
                GLC = "XCLQ-DIUG-REKF-HPXM-FLYM"
            Case 13
                GLC = "XCMQ-DIUG-REKF-HPXM-FLYN"
            Case 14
                GLC = "XCNQ-DIUG-REKF-HPXM-FLYO"
            Case 15
                GLC = "XCOQ-DIUG-REKF-HPXM-FLYP"
            Case 16
                GLC = "XCPQ-DIUG-REKF-HPXM-FLYQ"
            Case 17
                GLC = "XCQQ-DIUG-REKF-HPXM-FLYR"
            Case 18
                GLC = "XCRQ-DIUG-REKF-HPXM-FLYS"
            Case 19
                GLC = "XCSQ-DIUG-REKF-HPXM-FLYT"
            Case 20
                GLC = "XCTQ-DIUG-REKF-HPXM-FLYU"
            Case 21
                GLC = "XCUQ-DIUG-REKF-HPXM-FLYV"
        End Select
        Return GLC
    End Function
    ''' <summary>
    ''' Also stores the same connection string in the module-level DB_JETConection, which Make_JETDB
    ''' reads. Access_JetSET must therefore run before Make_JETDB.
    ''' </summary>
    Public Sub Access_JetSET(ByRef DA As FLYF00.FLY_F)
        DA.MDB_DBPATH = UCase(G_PATH & jetDBDirectry)
        DA.JetSourceName = "FLYSWAT.mdb"

        DA.MDB_JetDBConection = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Trim(DA.MDB_DBPATH) & "\" & Trim(DA.JetSourceName) & ";"

        DB_JETConection = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Trim(DA.MDB_DBPATH) & "\" & Trim(DA.JetSourceName) & ";"

    End Sub
    ''' <summary>
    ''' Creates the .mdb through a late-bound ADOX.Catalog, using DB_JETConection rather than DA; DA
    ''' only supplies the name shown in the error message. An error whose message contains "存在" or
    ''' "already" is treated as success and returns 0, though ER_String still holds that message.
    ''' Any other error shows a message box and returns 1.
    ''' </summary>
    Public Function Make_JETDB(ByVal DA As FLYF00.FLY_F, ByRef ER_String As String) As Integer
        Dim ObjadoxCat As Object
        Dim RET As Integer = 0
        Dim TMPCONT As String = DB_JETConection
        Try
            ObjadoxCat = CreateObject("ADOX.Catalog")
            ObjadoxCat.Create(TMPCONT)
        Catch ex As Exception
            RET = 1
            ER_String = ex.Message
            If InStr(ER_String, "存在") = 0 And InStr(ER_String, "already") = 0 Then
                MsgBox("[" & DA.JetSourceName & "]" & Space(1) & ER_String, MsgBoxStyle.Exclamation, "メッセージ")
            Else
                RET = 0
            End If
        End Try
        ObjadoxCat = Nothing
        Return RET
    End Function
    ''' <summary>
    ''' Opens the four tables in a fixed order, FLY001, FLY002, FLEBAT and FLY003, each with
    ''' argument 0. It stops at the first nonzero result and returns it, and returns 0 when all four
    ''' succeed.
    ''' </summary>
    Public Function Table_Set() As Integer
        Dim ERR_Flag As Integer
        Dim RET As Integer = 0
        Dim cnt As Integer = 0

        RET = 0
        cnt = 0

        Do
            ERR_Flag = 0
            Select Case cnt
                Case 0
                    RET = FlyDB01.FLY001_Open(0)
                Case 1
                    RET = FlyDB01.FLY002_Open(0)
                Case 2
                    RET = FlyDB01.FLEBAT_Open(0)
                Case 3
                    RET = FlyDB01.FLY003_Open(0)
                Case Else
                    ERR_Flag = 1
            End Select
            If RET <> 0 Then Exit Do
            cnt = cnt + 1
        Loop Until cnt > 3

        Return RET
    End Function
    ''' <summary>
    ''' Tests the database by opening and closing a connection built by Access_JetSET. That call
    ''' also refreshes DB_JETConection. Any failure returns -1 with the message in ER_String.
    ''' </summary>
    Public Function JETDBchk(ByRef ER_String As String) As Integer
        Dim VDA As FLYF00.FLY_F
        Dim RET As Integer = 0
        Dim dbConnect As System.Data.OleDb.OleDbConnection
        Access_JetSET(VDA)
        ER_String = ""
        Try
            dbConnect = New System.Data.OleDb.OleDbConnection(VDA.MDB_JetDBConection)
            dbConnect.Open()
            dbConnect.Close()
            dbConnect.Dispose()
            RET = 0
            ER_String = ""
        Catch ex As Exception
            RET = -1
            ER_String = ex.Message
        End Try
        Return RET
    End Function
    ''' <summary>
    ''' Creates the FLY, MYLOG and HELP folders under the startup path when Dir reports them
    ''' missing.
    ''' </summary>
    Public Sub Kihon_Dir()
        Dim FPATH As String
        For Each FPATH In New String() {FLYDirectry, TLOGDirectry, HelpDirectry}
            FPATH = UCase(G_PATH & FPATH)
            If Len(Dir(FPATH, FileAttribute.Directory)) = 0 Then
                MkDir(FPATH)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets G_PATH and creates the DB and LOG folders. Pass 0 checks the database and creates it if
    ''' it cannot be opened. Pass 1 opens the tables only if pass 0 left KenFlg at 0.
    ''' </summary>
    Public Function InitApplication() As Integer
        Dim VDA As FLYF00.FLY_F
        Dim ER_String As String = ""
        Dim WK_DIR As String
        Dim FPATH As String
        Dim i As Integer
        Dim KenFlg As Integer = 0
        Dim RET As Integer = 0
        O_YMD = "#"
        O_LIKE = "*"
        G_PATH = System.Windows.Forms.Application.StartupPath
        FPATH = UCase(G_PATH & jetDBDirectry)
        WK_DIR = ""

        WK_DIR = Dir(FPATH, FileAttribute.Directory)
        If Len(WK_DIR) = 0 Then
            MkDir(FPATH)
        End If
        FPATH = UCase(G_PATH & LOGDirectry)
        WK_DIR = ""
        WK_DIR = Dir(FPATH, FileAttribute.Directory)
        If Len(WK_DIR) = 0 Then
            MkDir(FPATH)
        End If
        OGATA_DBName = UCase(G_PATH & jetDBDirectry) & "\" & "FLYSWAT.mdb"

        Access_JetSET(VDA)

        For i = 0 To 1
            Select Case i
                Case 0
                    KenFlg = JETDBchk(ER_String)
                    If KenFlg <> 0 Then
                        System.Windows.Forms.MessageBox.Show("FLYSWAT.mdb がありません。" & vbLf & "作成します。", "メッセージ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                        KenFlg = Make_JETDB(VDA, ER_String)
                        If KenFlg <> 0 Then
                            System.Windows.Forms.MessageBox.Show(ER_String & vbLf & "エラー", "エラー", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                        End If
                    End If
            End Select
            If KenFlg = 0 Then
                Select Case i
                    Case 0
                    Case 1
                        RET = Table_Set()
                    Case Else
                End Select
            End If
            ' Leaves the loop after a database step that still fails (KenFlg nonzero) or after a
            ' table-open failure (RET nonzero). Otherwise it continues to the next pass.
            If KenFlg = 0 Or RET <> 0 Then
                If RET <> 0 Then Exit For
            Else
                Exit For
            End If
        Next
        ' Any failure becomes 1. For example, a successful database check followed by a nonzero
        ' Table_Set result returns 1, and full success returns 0.
        If RET <> 0 Or KenFlg <> 0 Then
            KenFlg = 1
        End If
        Return KenFlg
    End Function
End Module
