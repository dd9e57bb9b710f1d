''' <summary>
''' Holds the record structures the program fills from database rows, with a Clear and a Copy
''' routine for most of them. Each Copy routine first calls its matching Clear to reset every field,
''' then reads named columns from an open OleDbDataReader row and assigns only the ones that are not
''' DBNull, so missing values keep their cleared defaults. GFLYREG_S is one shared FLYREG_F instance
''' visible across the program.
''' </summary>
Module FLYF00
    Public Structure FLYREG_F
        Public KEYSEL As String     'KEY選択
        Public KEY0 As String       'KEY名称
        Public KEY1 As String
        Public KEY2 As String
        Public KEY3 As String
        Public KEY4 As String
        Public KEYStr As String
        Public KEYDAY As Date    'KEY日付
        Public KEYDAYStr As String    'KEY日付
        Public KEYNO As Integer     'KEY番号
        Public KEYDAYName As String  '日付名
        Public GKEN As String
        Public GKEY As String
        Public GHIDAY As String

    End Structure
    ''' <summary>
    ''' Module-level, so every caller reads and writes the same copy; nothing in this module assigns
    ''' it, so callers must pass it to FLYREG_Clear themselves.
    ''' </summary>
    Public GFLYREG_S As FLYREG_F

    Public Structure FLY_F
        Public 日付文字 As String
        Public 更新日付 As String
        Public IPNO As String
        Public GCOUNT As Integer
        Public JetSourceName As String
        Public MDB_JetDBConection As String
        Public MDB_DBPATH As String
        Public SELECT_NO As Integer
        Public ER_String As String
    End Structure

    '   シリアルの登録内容
    Public Structure FL_Y_F
        ''' <summary>
        ''' VBFixedString makes file I/O through the VisualBasic FilePut/FileGet routines treat each
        ''' field as exactly 20 characters, padding or cutting values to fit.
        ''' </summary>
        <VBFixedString(20)> Public 日付文字 As String
        <VBFixedString(20)> Public IPNO As String
    End Structure

    Public Structure FLYT_F
        Public 日付文字 As String
        Public 更新日付 As String
        Public IPNO As String
        Public 処理 As String
        Public SELECT_NO As Integer
        Public ER_String As String
    End Structure
    Public Structure TSP_F
        Public BATNO As Integer
        Public BATSTAMP As Date
        Public O_YMD As String
        Public ER_String As String
        Public F_String As String
        Public E_String As String
    End Structure
    Public Structure WAIT_F
        Public 登録番号 As Integer
        Public WAITHUN As Single
        Public ONOFF As Integer
        Public SELECT_NO As Integer
        Public ER_String As String
    End Structure

    Public Sub FLYREG_Clear(ByRef DA As FLYF00.FLYREG_F)
        Dim Ado As Date
        ' Only a time is parsed, so the date part stays at the Date default and the result is the
        ' default Date at midnight.
        Ado = CDate("00:00:00")

        DA.KEYSEL = ""
        DA.KEY0 = ""
        DA.KEY1 = ""
        DA.KEY2 = ""
        DA.KEY3 = ""
        DA.KEY4 = ""
        DA.KEYStr = ""
        DA.KEYDAY = Ado
        DA.KEYDAYStr = ""
        DA.KEYDAYName = ""
        ' Unlike the key fields, these three get fixed text equal to their own names rather than
        ' empty strings.
        DA.GKEN = "GKEN"
        DA.GKEY = "GKEY"
        DA.GHIDAY = "GKEYDAY"
        DA.KEYNO = 0 '0は終端
    End Sub
    Public Sub Fly_Clear(ByRef DA As FLY_F)

        DA.日付文字 = ""
        DA.更新日付 = ""
        DA.IPNO = ""
        DA.GCOUNT = 0
        DA.JetSourceName = ""
        DA.MDB_JetDBConection = ""
        DA.MDB_DBPATH = ""
        DA.ER_String = ""
        DA.SELECT_NO = 0

    End Sub
    Public Sub FLY_Copy(ByRef DA As FLY_F, ByVal hT As OleDb.OleDbDataReader)
        ' Clearing first means a DBNull column leaves an empty value, not one left over from an
        ' earlier row; JetSourceName, MDB fields and SELECT_NO are never read here, so they always
        ' stay cleared.
        Fly_Clear(DA)

        If Not IsDBNull(hT("IPNO")) Then DA.IPNO = CStr(hT("IPNO"))
        If Not IsDBNull(hT("日付文字")) Then DA.日付文字 = CStr(hT("日付文字"))
        If Not IsDBNull(hT("更新日付")) Then DA.更新日付 = CStr(hT("更新日付"))
        If Not IsDBNull(hT("GCOUNT")) Then DA.GCOUNT = CInt(hT("GCOUNT"))

    End Sub

    Public Sub FlyT_Clear(ByRef DA As FLYT_F)

        DA.日付文字 = ""
        DA.更新日付 = ""
        DA.IPNO = ""
        DA.処理 = ""
        DA.ER_String = ""
        DA.SELECT_NO = 0
    End Sub
    Public Sub FLYT_Copy(ByRef DA As FLYT_F, ByVal hT As OleDb.OleDbDataReader)
        FlyT_Clear(DA)

        If Not IsDBNull(hT("IPNO")) Then DA.IPNO = CStr(hT("IPNO"))
        If Not IsDBNull(hT("日付文字")) Then DA.日付文字 = CStr(hT("日付文字"))
        If Not IsDBNull(hT("更新日付")) Then DA.更新日付 = CStr(hT("更新日付"))
        If Not IsDBNull(hT("処理")) Then DA.処理 = CStr(hT("処理"))

    End Sub
    Public Sub TSP_Clear(ByRef DA As TSP_F)

        Dim Ado As Date
        Ado = CDate("2000/01/01 01:01:01")


        DA.BATNO = 0
        ' Formatting to whole seconds and parsing back leaves this fixed stamp unchanged, since it
        ' has no fractional seconds.
        DA.BATSTAMP = CDate(Format(Ado, "yyyy/MM/dd HH:mm:ss"))
        DA.ER_String = ""
        DA.F_String = ""
        DA.E_String = ""
        ' TSP_Copy never reads O_YMD, F_String or E_String, so after a copy they still hold these
        ' cleared values.
        DA.O_YMD = "#"

    End Sub
    Public Sub TSP_Copy(ByRef DA As TSP_F, ByVal hT As OleDb.OleDbDataReader)
        TSP_Clear(DA)
        If Not IsDBNull(hT("BATNO")) Then DA.BATNO = CInt(hT("BATNO"))
        If Not IsDBNull(hT("BATSTAMP")) Then DA.BATSTAMP = CDate(hT("BATSTAMP"))
        DA.ER_String = ""
    End Sub
    Public Sub WAIT_Clear(ByRef DA As WAIT_F)

        ' The default is 1, not 0, so a row whose 登録番号 is DBNull yields 1.
        DA.登録番号 = 1
        DA.WAITHUN = 0
        DA.ONOFF = 0
        DA.SELECT_NO = 0
        DA.ER_String = ""

    End Sub
    Public Sub WAIT_Copy(ByRef DA As WAIT_F, ByVal hT As OleDb.OleDbDataReader)
        WAIT_Clear(DA)
        If Not IsDBNull(hT("登録番号")) Then DA.登録番号 = CInt(hT("登録番号"))
        ' CSng narrows the column to Single, so a Double such as 1.23456789 comes back with about
        ' seven significant digits.
        If Not IsDBNull(hT("WAITHUN")) Then DA.WAITHUN = CSng(hT("WAITHUN"))
        If Not IsDBNull(hT("ONOFF")) Then DA.ONOFF = CInt(hT("ONOFF"))

    End Sub

End Module
