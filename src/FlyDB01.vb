''' <summary>
''' Creates and maintains the tables FLY明細, FLYTRN, WAITTBL and BATTIME in a Jet database, and reads
''' and writes their rows. The four table-setup routines use DAO: each opens the database with
''' DAODB_OPen, checks for its table by opening a dynaset, then either drops it or creates it with a
''' primary index through DAOexSQL, and closes the database before returning. Row work uses OleDb
''' instead. Each call opens its own connection from DB_JETConection, runs one statement built from
''' a record passed ByRef, and closes the connection, so no connection is kept between calls. Status
''' comes back as an Integer, with the error text in the record's ER_String. The FLY routines use -1
''' for an error and 1 for no match, while the TSP and WAIT routines mostly use 1 for both.
''' TSP_SETChk combines the BATTIME routines: it reads the stored stamp for BATNO 2, then updates
''' it, inserts it or skips.
''' </summary>
Module FlyDB01
    ''========================================================================
    ''       機能      : ＤＢデータベースOPEN
    ''       返り値    : In/Out  DAO ADODB
    ''                 : -1:エラー
    ''                 : 0:正常
    ''========================================================================
    Public Function DAODB_OPen(ByRef DAODB As DAO.Database) As Integer
        ' The path comes from the shared OGATA_DBName, and a new DBEngine is created on every
        ' call. Each caller therefore gets its own Database object and must Close it itself, as
        ' the table-setup routines do on every return path.
        Dim GFLNM As String = OGATA_DBName
        Dim DBEND As New DAO.DBEngine
        Dim typString As String = ""
        Dim WS1 As DAO.Database
        ' StatusFlg starts at 1, but both the Try and the Catch overwrite it, so only 0 or -1 is
        ' ever returned.
        Dim StatusFlg As Integer = 1
        '****************************************************
        '   DATABASE OPEN
        '****************************************************
        DAODB = Nothing
        '************************
        Try
            ' If OpenDatabase throws, WS1 is never assigned and the ByRef DAODB stays Nothing.
            ' Callers can test it for Nothing before calling Close.
            WS1 = DBEND.OpenDatabase(GFLNM)
            StatusFlg = 0
            '************************
        Catch ex As Exception
            StatusFlg = -1
            ' The exception text goes into typString but is neither returned nor shown; the
            ' message box below names only the file.
            typString = ex.Message
        End Try
        '****************************************************
        If StatusFlg = 0 Then
            DAODB = WS1
        Else
            ' The user sees the failure here, so callers such as FLY001_Open just pass the -1 on
            ' without a message of their own.
            MsgBox("データベースファイル '" & GFLNM & " ' OPEN エラー", MsgBoxStyle.Information)
        End If
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : ＤＢデータベースへＳＱＬを発行する
    ''       返り値    :  I/F  DAO ADODB
    '''        戻り値   : 0:正常終了
    '''                  : -1:エラー
    ''========================================================================
    Public Function DAOexSQL(ByVal HDB As DAO.Database, ByVal SQL As String, _
        ByRef ER_String As String) As Integer
        '*****************************************
        Dim StatusFlg As Integer = 0
        '*****************************************
        '*     DB非同時処理 --> EXCLUSIVE access *
        '*     DBOpen ADODB --> DBインスタンス確認 (DATAOPenで設定済み)
        '*****************************************
        '************************
        StatusFlg = 0
        ' ER_String is cleared before the statement runs, so a caller that reuses one string
        ' variable never sees an old message after a success.
        ER_String = ""
        '************************
        Try
            ' The text goes straight to DAO Execute, which suits the DROP TABLE, CREATE TABLE and
            ' CREATE INDEX statements the setup routines build. Nothing is shown to the user here;
            ' the caller decides what to do with -1 and the message.
            HDB.Execute(SQL)
            '************
            StatusFlg = 0
            ER_String = ""
            '************************
        Catch ex As Exception
            '************
            StatusFlg = -1
            ER_String = ex.Message
        End Try
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : テーブルの件数
    ''       返り値    : long カウント数
    ''========================================================================
    Public Function FLY_GMax(ByVal sFName As String, ByRef E_String As String) As Long
        '***********************************
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myReader As System.Data.OleDb.OleDbDataReader
        Dim sFname2 As String = ""

        Dim sSQL As String

        ' The function name doubles as the result variable. Starting at 0 means a failure before
        ' the row is read returns 0, so only a non-empty E_String tells a failed count apart from
        ' an empty table.
        FLY_GMax = 0
        sFname2 = ""
        E_String = ""

        ' A blank or all-space table name never reaches the database. Counts are never negative,
        ' so the -99 returned in that case cannot be mistaken for one.
        If Len(Trim(sFName)) > 0 Then
            sFname2 = sFName
            '
            ' ＣＯＭＭＡＮＤの生成
            '
            FLY_GMax = 0
            ' The alias 件数 must match the column name read back from the reader below. The table
            ' name is pasted into the text exactly as passed.
            sSQL = "SELECT COUNT(*) AS 件数"
            sSQL &= " FROM " & sFname2
            '*****************************************************************************
            '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
            '       ＣＯＭＭＡＮＤの生成
            '   ＯＵＴＰＵＴ  OK
            '       件数取得
            '   ＩＮＰＵＴ  ERROR
            '       異常終了
            '*****************************************************************************
            Try
                ' A separate OleDb connection is opened just for this count and closed before
                ' returning; it has nothing to do with the DAO handle the setup routines use.
                myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
                myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
                myConnection.Open()
                myReader = myCommand.ExecuteReader()
                ' COUNT(*) gives a single row. An empty table yields 0 with E_String empty, the
                ' same number a failure returns, which is why the message must be checked.
                If myReader.Read = True Then
                    If IsDBNull(myReader("件数")) = False Then
                        FLY_GMax = myReader("件数")
                    End If
                End If
                With myCommand
                    .Connection = Nothing
                    .Transaction = Nothing
                    .Dispose()
                End With
                myReader.Close()
                myConnection.Close()
                myConnection.Dispose()
                E_String = ""
            Catch ex As Exception
                ' If the message contains 見つかりません the result is forced to 0. Other failures keep
                ' what FLY_GMax already held, which is 0 unless the count was read before the
                ' error.
                E_String = ex.Message
                ' 見つかりませんでした 等をチェック
                If InStr(E_String, "見つかりません") <> 0 Then
                    FLY_GMax = 0
                End If
            End Try
            '******************************************************************************************
        Else
            ' -99 marks a missing argument. E_String is filled so the caller can show why no count
            ' was taken.
            FLY_GMax = -99
            E_String = "テーブル名がありません。"
        End If
        '
    End Function
    ''========================================================================
    ''       機能      : FLY001 DBCREAT
    ''                 : FLY明細 作成
    ''========================================================================
    Public Function FLY001_Open(ByVal act As Integer) As Integer
        Dim StatusFlg As Integer
        Dim tblName As String = ""
        Dim TYPStr As String = ""
        Dim WS As DAO.Database = Nothing
        Dim WS1 As DAO.Recordset = Nothing
        Dim SQL As String = ""
        Dim Opencou As Long = 0

        '****************************************************
        '   FLY001Wファイル
        '****************************************************
        StatusFlg = 0
        ' The database is opened once here and closed on every return path below. act decides only
        ' what happens to an existing table: 0 keeps it, any other value drops it.
        StatusFlg = DAODB_OPen(WS)
        If StatusFlg <> 0 Then
            ' When the open fails, DAODB_OPen has already shown its message and left WS Nothing,
            ' so this Close is skipped and the -1 is returned as is.
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            Return (StatusFlg)
        End If
        '
        '****************************************************
        '   OPEN
        '****************************************************
        StatusFlg = 0
        tblName = "FLY明細"
        '
        Opencou = 1                           ' Openカウント
        '
        '          'テーブルが存在すればオープン
        '
        Try
            ' The table's existence is tested by opening it as a dynaset. Success means it exists;
            ' any exception, whatever its cause, counts as absence and leads to CREATE TABLE
            ' below.
            WS1 = WS.OpenRecordset(tblName, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Catch ex As Exception
            '    存在しない
            Opencou = 0
        End Try
        ' The probe recordset is closed at once; it only tests existence and no rows are read from
        ' it.
        If Not WS1 Is Nothing Then
            WS1.Close()
            WS1 = Nothing
        End If

        If Opencou <> 0 Then
            '
            '            'テーブルが存在したら  act<>0     削除して元に戻る
            '                                  act=0      何もしないで元に戻る
            StatusFlg = 0
            ' A non-zero act drops the table and returns without creating it again. Rebuilding an
            ' empty FLY明細 therefore takes two calls, for example act=1 to drop and then any act to
            ' create. With act=0 an existing table is left untouched and 0 is returned.
            If Not act = 0 Then
                SQL = "DROP TABLE " & tblName & ";"
                StatusFlg = DAOexSQL(WS, SQL, TYPStr)
            End If
            '
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            '
            Return (StatusFlg)
        End If
        '
        '          'テーブルが無い場合 ->  作成
        '
        SQL = "CREATE TABLE " & tblName & " ("
        ' These widths are the sizes FLY_GPINS gives its Char parameters: IPNO 20, 日付文字 and 更新日付
        ' 30. IPNO is the only NOT NULL column because it becomes the primary key.
        SQL &= " IPNO char(20) not null"
        SQL &= ",日付文字 char(30) null"
        SQL &= ",更新日付 char(30) null"
        SQL &= ",GCOUNT Smallint null"
        SQL &= ")"
        ' The table and its index are created by two statements run in order. If CREATE TABLE
        ' fails, the index is not attempted and StatusFlg keeps the -1.
        StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        If StatusFlg = 0 Then
            '  '************************************************
            '  '** テーブル作成が成功ならＩＮＤＥＸ作成 ********
            '  '************************************************
            SQL = "CREATE UNIQUE INDEX theIndex ON " & tblName & " " _
                             & "(IPNO) WITH PRIMARY"
            ' The unique primary index on IPNO makes the database reject a second row with the
            ' same trimmed IPNO, which FLY_GPINS reports as -1. If only this step fails, the table
            ' remains without its key and the message below is still shown.
            StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        End If
        '**[ repair ]*******************
        If StatusFlg <> 0 Then
            ' Both kinds of failure show the same message naming the table; the DAO error text
            ' left in TYPStr is not displayed.
            MsgBox("テーブル '" & tblName & "' を作成できませんでした。", MsgBoxStyle.Information)
        End If
        '****************************************************
        '<   CLOSE  >
        '****************************************************
        If Not WS Is Nothing Then
            WS.Close()
            WS = Nothing
        End If
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : FLY002 DBCREAT
    ''                 : FLYTRN 作成
    ''========================================================================
    Public Function FLY002_Open(ByVal act As Integer) As Integer
        Dim StatusFlg As Integer
        Dim tblName As String = ""
        Dim TYPStr As String = ""
        Dim WS As DAO.Database = Nothing
        Dim WS1 As DAO.Recordset = Nothing
        Dim SQL As String = ""
        Dim Opencou As Long = 0

        '****************************************************
        '   FLY002Wファイル
        '****************************************************
        StatusFlg = 0
        ' Runs the same open, probe, drop-or-create and close sequence as FLY001_Open, here for
        ' FLYTRN, the table used by FLY_GTRNPINS and the FLYT_ routines.
        StatusFlg = DAODB_OPen(WS)
        If StatusFlg <> 0 Then
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            Return (StatusFlg)
        End If
        '
        '****************************************************
        '   OPEN
        '****************************************************
        StatusFlg = 0
        tblName = "FLYTRN"
        '
        Opencou = 1                           ' Openカウント
        '
        '          'テーブルが存在すればオープン
        '
        Try
            WS1 = WS.OpenRecordset(tblName, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Catch ex As Exception
            '    存在しない
            Opencou = 0
        End Try
        If Not WS1 Is Nothing Then
            WS1.Close()
            WS1 = Nothing
        End If

        If Opencou <> 0 Then
            '            'テーブルが存在したら  act<>0     削除して元に戻る
            '                                  act=0      何もしないで元に戻る
            StatusFlg = 0
            If Not act = 0 Then
                SQL = "DROP TABLE " & tblName & ";"
                StatusFlg = DAOexSQL(WS, SQL, TYPStr)
            End If
            '
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            '
            Return (StatusFlg)
        End If
        '
        '             'テーブルが無い場合 ->  作成
        '
        SQL = "CREATE TABLE " & tblName & " ("
        SQL &= " IPNO char(20) not null"
        SQL &= ",日付文字 char(30) null"
        ' 更新日付 is NOT NULL here, unlike in FLY明細, because it is part of the two-column primary key
        ' created below.
        SQL &= ",更新日付 char(30) not null"
        ' 処理 is 10 characters wide, the size FLY_GTRNPINS and FLYT_GPINS give its Char parameter.
        SQL &= ",処理 char(10) null"
        SQL &= ")"
        StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        If StatusFlg = 0 Then
            '  '************************************************
            '  '** テーブル作成が成功ならＩＮＤＥＸ作成 ********
            '  '************************************************
            SQL = "CREATE UNIQUE INDEX theIndex ON " & tblName & " " _
                                & "(IPNO,更新日付) WITH PRIMARY"
            ' The key is the pair (IPNO, 更新日付), so one IPNO may have many FLYTRN rows as long as
            ' each has a different 更新日付. With SELECT_NO 0, FLYT_GPDEL and FLYT_GPINP address
            ' exactly one such row by giving both values.
            StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        End If
        '**[ repair ]*******************
        If StatusFlg <> 0 Then
            MsgBox("テーブル '" & tblName & "' を作成できませんでした。", MsgBoxStyle.Information)
        End If
        '****************************************************
        '<   CLOSE  >
        '****************************************************
        If Not WS Is Nothing Then
            WS.Close()
            WS = Nothing
        End If
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : FLY003 DBCREAT
    ''                 : WAITTBL 作成
    ''========================================================================
    Public Function FLY003_Open(ByVal act As Integer) As Integer
        Dim StatusFlg As Integer
        Dim tblName As String = ""
        Dim TYPStr As String = ""
        Dim WS As DAO.Database = Nothing
        Dim WS1 As DAO.Recordset = Nothing
        Dim SQL As String = ""
        Dim Opencou As Long = 0

        '****************************************************
        '   FLY003Wファイル
        '****************************************************
        StatusFlg = 0
        ' Same sequence as FLY001_Open, for WAITTBL, which WAIT_GINS, WAIT_GUPD and WAIT_Ginput
        ' read and write.
        StatusFlg = DAODB_OPen(WS)
        If StatusFlg <> 0 Then
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            Return (StatusFlg)
        End If
        '
        '****************************************************
        '   OPEN
        '****************************************************
        StatusFlg = 0
        tblName = "WAITTBL"
        '
        Opencou = 1                           ' Openカウント
        '
        '          'テーブルが存在すればオープン
        '
        Try
            WS1 = WS.OpenRecordset(tblName, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Catch ex As Exception
            '    存在しない
            Opencou = 0
        End Try
        If Not WS1 Is Nothing Then
            WS1.Close()
            WS1 = Nothing
        End If

        If Opencou <> 0 Then
            '            'テーブルが存在したら  act<>0     削除して元に戻る
            '                                  act=0      何もしないで元に戻る
            StatusFlg = 0
            If Not act = 0 Then
                SQL = "DROP TABLE " & tblName & ";"
                StatusFlg = DAOexSQL(WS, SQL, TYPStr)
            End If
            '
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            '
            Return (StatusFlg)
        End If
        '
        '             'テーブルが無い場合 ->  作成
        '
        SQL = "CREATE TABLE " & tblName & " ("
        ' 登録番号 is the SmallInt key. WAIT_Ginput turns 0 into 1 before querying, so a row stored
        ' with 登録番号 0 cannot be read back through it.
        SQL &= " 登録番号 SmallInt not null"
        ' WAITHUN is Single, matching the OleDbType.Single parameter WAIT_GINS binds.
        SQL &= ",WAITHUN Single null"
        SQL &= ",ONOFF SmallInt null"
        SQL &= ")"
        StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        If StatusFlg = 0 Then
            '  '************************************************
            '  '** テーブル作成が成功ならＩＮＤＥＸ作成 ********
            '  '************************************************
            SQL = "CREATE UNIQUE INDEX theIndex ON " & tblName & " " _
                                & "(登録番号) WITH PRIMARY"
            ' With 登録番号 as unique primary key, WAITTBL holds at most one row per number. Inserting
            ' a number a second time makes WAIT_GINS return 1.
            StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        End If
        '**[ repair ]*******************
        If StatusFlg <> 0 Then
            MsgBox("テーブル '" & tblName & "' を作成できませんでした。", MsgBoxStyle.Information)
        End If
        '****************************************************
        '<   CLOSE  >
        '****************************************************
        If Not WS Is Nothing Then
            WS.Close()
            WS = Nothing
        End If
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : DBよりの新規追加
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLY_GPINS(ByRef DA As FLY_F, ByVal TblName As String) As Integer
        Dim sTname As String
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        ' TblName is a parameter, so this insert serves any table with the FLY明細 columns. The name
        ' is pasted into the SQL text, while the values go through parameters.
        sTname = TblName
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "INSERT INTO " & sTname & " ("
        sSQL &= " IPNO"
        sSQL &= ",日付文字"
        sSQL &= ",更新日付"
        sSQL &= ",GCOUNT"
        sSQL &= ") VALUES ("
        ' OleDb binds these placeholders by position, not by name. The Parameters.Add calls below
        ' must therefore stay in the same order as the column list.
        sSQL &= " @IPNO"
        sSQL &= ",@日付文字"
        sSQL &= ",@更新日付"
        sSQL &= ",@GCOUNT"
        sSQL &= ")"
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            '
            '      ＰＡＲＡＭＥＴＥＲの設定
            '          境界：トリム Char の最大値
            '------------------------------------------------------
            myCommand.Parameters.Add("@IPNO", System.Data.OleDb.OleDbType.Char, 20).Value = Trim(DA.IPNO)
            ' Each text value is trimmed before binding. The IIf gives the same result as Trim
            ' alone, since a blank value trims to an empty string either way, so blanks are bound
            ' as empty strings rather than DBNull.
            myCommand.Parameters.Add("@日付文字", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.日付文字)) > 0, Trim(DA.日付文字), "")
            myCommand.Parameters.Add("@更新日付", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.更新日付)) > 0, Trim(DA.更新日付), "")
            ' GCOUNT is bound as SmallInt to match the column type created by FLY001_Open.
            myCommand.Parameters.Add("@GCOUNT", System.Data.OleDb.OleDbType.SmallInt).Value = DA.GCOUNT

            myConnection.Open()
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = -1
            DA.ER_String = ex.Message
            ' A failure is shown to the user and also logged through gsbLogOutput under DBERR with
            ' the table, message, IPNO and 更新日付. The log text tags it FLY_GINS, and ER_String
            ' keeps the message for the caller.
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]更新エラー", "エラー", MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
            gsbLogOutput("DBERR", "処理 FLY_GINS " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    '
    '**(TRN)**************************************************************************************
    ''========================================================================
    ''       機能      : DBよりの新規追加
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLY_GTRNPINS(ByRef DA As FLYT_F, ByVal TblName As String) As Integer
        Dim sTname As String
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        ' Same insert pattern as FLY_GPINS, but with the FLYTRN column set, where 処理 replaces
        ' GCOUNT. FLYT_GPINS does the same with the table fixed to FLYTRN.
        sTname = TblName
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "INSERT INTO " & sTname & " ("
        sSQL &= " IPNO"
        sSQL &= ",日付文字"
        sSQL &= ",更新日付"
        sSQL &= ",処理"
        sSQL &= ") VALUES ("
        sSQL &= " @IPNO"
        sSQL &= ",@日付文字"
        sSQL &= ",@更新日付"
        sSQL &= ",@処理"
        sSQL &= ")"
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            '
            '      ＰＡＲＡＭＥＴＥＲの設定
            '          境界：トリム Char の最大値
            '------------------------------------------------------
            myCommand.Parameters.Add("@IPNO", System.Data.OleDb.OleDbType.Char, 20).Value = Trim(DA.IPNO)
            myCommand.Parameters.Add("@日付文字", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.日付文字)) > 0, Trim(DA.日付文字), "")
            myCommand.Parameters.Add("@更新日付", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.更新日付)) > 0, Trim(DA.更新日付), "")
            ' 処理 is bound as Char 10, the column width FLY002_Open creates; like the other text
            ' fields, it is trimmed first.
            myCommand.Parameters.Add("@処理", System.Data.OleDb.OleDbType.Char, 10).Value = IIf(Len(Trim(DA.処理)) > 0, Trim(DA.処理), "")

            myConnection.Open()
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = -1
            DA.ER_String = ex.Message
            ' In FLYTRN, repeating the same trimmed IPNO and 更新日付 breaks the two-column key and
            ' lands here. The call then returns -1 after the message box and a log line tagged
            ' FLY_GTRNPINS.
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]挿入エラー", "エラー", MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
            gsbLogOutput("DBERR", "処理 FLY_GTRNPINS " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : DBＦＬＹの更新
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLY_GPUPD(ByRef DA As FLY_F, ByVal TblName As String) As Integer
        Dim sTname As String
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        sTname = TblName
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "UPDATE " & sTname
        sSQL &= " SET "
        '
        '----- select no ------
        '
        Select Case DA.SELECT_NO
            ' SELECT_NO chooses the key. 0 updates rows whose IPNO matches and rewrites 日付文字; 1
            ' matches on 日付文字 and rewrites IPNO. Only 0 and 1 add a WHERE clause and parameters;
            ' any other value leaves the text ending at SET.
            Case 0   '  日付なし
                sSQL &= " 日付文字 = @日付文字"
                sSQL &= ",更新日付 = @更新日付"
                ' GCOUNT is written into the SQL text as a number rather than a parameter, so it
                ' takes no part in the positional binding below.
                sSQL &= ",GCOUNT =" & DA.GCOUNT
                sSQL &= " WHERE IPNO = @IPNO"
                '
            Case 1     '   日付あり
                sSQL &= " IPNO = @IPNO"
                sSQL &= ",更新日付 = @更新日付"
                sSQL &= ",GCOUNT =" & DA.GCOUNT
                ' In FLY明細, 日付文字 has no unique index. With SELECT_NO 1, every row sharing that
                ' 日付文字 is given the same IPNO, and two such rows would collide on the IPNO primary
                ' key.
                sSQL &= " WHERE 日付文字 = @日付文字"
                '
        End Select
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            ' Parameters are added in the order their placeholders appear in each branch, because
            ' OleDb binds by position. Case 0 adds 日付文字, 更新日付, IPNO; case 1 adds IPNO, 更新日付, 日付文字.
            Select Case DA.SELECT_NO
                Case 0
                    myCommand.Parameters.AddWithValue("@日付文字", Trim(DA.日付文字))
                    myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                Case 1
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                    myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
                    myCommand.Parameters.AddWithValue("@日付文字", Trim(DA.日付文字))
            End Select
            ' A CommandTimeout of 0 lets the statement wait with no time limit.
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            '------------------------------------------------------
            myCommand.CommandText = sSQL
            '
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = -1
            DA.ER_String = ex.Message
            ' Like the inserts, and unlike FLY_GPDEL, an update failure shows a message box before
            ' it is logged, with the log text tagged FLY_GPUD. A WHERE that matches no row is not
            ' an error: the affected-row count is not checked, so 0 is returned.
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]更新エラー", "エラー", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
            gsbLogOutput("DBERR", "処理 FLY_GPUD " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function

    ''========================================================================
    ''       機能      : DBＦＬＹの削除
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLY_GPDEL(ByRef DA As FLY_F, ByVal TblName As String) As Integer
        Dim sTname As String = TblName
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        ' Unlike the insert and update routines, no message box is shown on failure. The error
        ' reaches the caller only through ER_String, -1 and the DBERR log line tagged FLY_GDEL.
        DA.ER_String = ""

        sSQL = "DELETE "
        sSQL &= " FROM " & sTname
        ' SELECT_NO 0 deletes by IPNO, which removes at most one row in FLY明細 since IPNO is its
        ' key; 1 deletes every row with that 日付文字. Any other value adds no WHERE and no parameter,
        ' so the DELETE covers the whole table.
        Select Case DA.SELECT_NO
            Case 0
                sSQL &= " WHERE IPNO = @IPNO"
            Case 1
                sSQL &= " WHERE 日付文字 = @日付文字"
        End Select
        '
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            ' Exactly one parameter is added, matching the single placeholder chosen above.
            Select Case DA.SELECT_NO
                Case 0
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                Case 1
                    myCommand.Parameters.AddWithValue("@日付文字", Trim(DA.日付文字))
            End Select
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            myCommand.CommandText = sSQL
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            DA.ER_String = ex.Message
            StatusFlg = -1
            gsbLogOutput("DBERR", "処理 FLY_GDEL " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : データーベース読込
    ''       返り値    : 0:正常 1:該当無し -1:エラー
    ''========================================================================
    Public Function FLY_GPINP(ByRef DA As FLY_F, ByVal TblName As String) As Integer
        '********************************************
        Dim sTname As String
        ' DA1 is a scratch record: FLY_Clear resets it, and FLY_Copy fills it from the current
        ' reader row.
        Dim DA1 As New FLY_F()
        '********************************************
        ' DB接続関係変数
        '********************************************
        Dim myConnection As OleDb.OleDbConnection
        Dim myCommand As OleDb.OleDbCommand
        Dim myReader As OleDb.OleDbDataReader
        '********************************************
        ' SQL文関係変数
        '********************************************
        Dim sSQL As String = ""
        Dim sWork As String = ""
        Dim StatusFlg As Integer = 0

        '***********************
        sTname = TblName
        sWork = ""
        ' 1 is the "no match" result. DA is replaced only when a row is read, so on 1 or -1 the
        ' caller's record is left as it was passed in, but for ER_String on -1.
        StatusFlg = 1
        FLY_Clear(DA1)
        '***********************
        sSQL = "SELECT *"
        sSQL &= " FROM " & sTname
        ' The key choice mirrors FLY_GPDEL: 0 filters by IPNO, 1 by 日付文字, and any other value
        ' reads the table with no filter.
        Select Case DA.SELECT_NO
            Case 0
                sSQL &= " WHERE IPNO = @IPNO"
            Case 1
                sSQL &= " WHERE 日付文字 = @日付文字"
        End Select
        '
        '********************************************
        '
        '    ＯＰＥＮ　ＣＯＭＭＡＮＤ
        '
        '********************************************
        Try
            myConnection = New OleDb.OleDbConnection(DB_JETConection)
            myCommand = New OleDb.OleDbCommand(sSQL, myConnection)
            Select Case DA.SELECT_NO
                Case 0
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                Case 1
                    myCommand.Parameters.AddWithValue("@日付文字", Trim(DA.日付文字))
            End Select
            myConnection.Open()
            myReader = myCommand.ExecuteReader()
            ' Only the first row is taken. With SELECT_NO 1 several rows may share 日付文字, and this
            ' SQL has no ORDER BY to fix which one comes first.
            If myReader.Read Then
                FLY_Copy(DA1, myReader)
                DA = DA1
                StatusFlg = 0
                '********************************************
            End If
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            '
            myReader.Close()
            myConnection.Close()
            myConnection.Dispose()
            sWork = ""
            '********************************************
        Catch ex As Exception
            ' Errors are only logged here, tagged FLY_GINP, not shown. The -1 tells them apart
            ' from 1, which means the query ran but found nothing.
            StatusFlg = -1
            sWork = ex.Message
            DA.ER_String = sWork
            gsbLogOutput("DBERR", "処理 FLY_GINP " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    '**(TRN)**************************************************************************************
    ''========================================================================
    ''       機能      : DBよりの新規追加
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLYT_GPINS(ByRef DA As FLYT_F) As Integer
        Dim sTname As String
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        ' The table is fixed to FLYTRN. Apart from that, this matches FLY_GTRNPINS, including
        ' parameter order and sizes, and its log lines are tagged FLYT_GPINS.
        sTname = "FLYTRN"
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "INSERT INTO " & sTname & " ("
        sSQL &= " IPNO"
        sSQL &= ",日付文字"
        sSQL &= ",更新日付"
        sSQL &= ",処理"
        sSQL &= ") VALUES ("
        sSQL &= " @IPNO"
        sSQL &= ",@日付文字"
        sSQL &= ",@更新日付"
        sSQL &= ",@処理"
        sSQL &= ")"
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            '
            '      ＰＡＲＡＭＥＴＥＲの設定
            '          境界：トリム Char の最大値
            '------------------------------------------------------
            myCommand.Parameters.Add("@IPNO", System.Data.OleDb.OleDbType.Char, 20).Value = Trim(DA.IPNO)
            myCommand.Parameters.Add("@日付文字", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.日付文字)) > 0, Trim(DA.日付文字), "")
            myCommand.Parameters.Add("@更新日付", System.Data.OleDb.OleDbType.Char, 30).Value = IIf(Len(Trim(DA.更新日付)) > 0, Trim(DA.更新日付), "")
            myCommand.Parameters.Add("@処理", System.Data.OleDb.OleDbType.Char, 10).Value = IIf(Len(Trim(DA.処理)) > 0, Trim(DA.処理), "")

            myConnection.Open()
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = -1
            DA.ER_String = ex.Message
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]挿入エラー", "エラー", MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
            gsbLogOutput("DBERR", "処理 FLYT_GPINS " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    '
    ''========================================================================
    ''       機能      : FLYTemp 一致の削除
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLYT_GPDEL(ByRef DA As FLYT_F) As Integer
        Dim sTname As String = "FLYTRN"
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        DA.ER_String = ""

        sSQL = "DELETE "
        sSQL &= " FROM " & sTname
        ' SELECT_NO 0 removes the single FLYTRN row keyed by IPNO and 更新日付; 1 removes every row
        ' with that 更新日付, whatever its IPNO. Any other value adds no WHERE, so every FLYTRN row is
        ' deleted.
        Select Case DA.SELECT_NO
            Case 0
                sSQL &= " WHERE IPNO = @IPNO"
                sSQL &= " AND 更新日付 = @更新日付"
            Case 1
                sSQL &= " WHERE 更新日付 = @更新日付"
        End Select
        '
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            Select Case DA.SELECT_NO
                Case 0
                    ' In case 0, IPNO is added before 更新日付 to follow the placeholder order in the
                    ' WHERE text, since OleDb binds by position.
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                    myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
                Case 1
                    myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
            End Select
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            myCommand.CommandText = sSQL
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            DA.ER_String = ex.Message
            StatusFlg = -1
            gsbLogOutput("DBERR", "処理 FLYT_GPDEL " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : FLYTemp 未満の削除
    ''       返り値    : 0:正常 -1:エラー
    ''========================================================================
    Public Function FLYT_GPDELM(ByRef DA As FLYT_F) As Integer
        Dim sTname As String = "FLYTRN"
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        DA.ER_String = ""

        sSQL = "DELETE "
        sSQL &= " FROM " & sTname
        ' 更新日付 is a char(30) column, so < compares text, not dates. The cutoff follows date order
        ' only when the stored values and DA.更新日付 use the same fixed-width layout with the year
        ' first. With such a layout, giving the current stamp removes every earlier row and keeps
        ' that stamp and later ones.
        sSQL &= " WHERE 更新日付 < @更新日付"
        '
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            myCommand.CommandText = sSQL
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            DA.ER_String = ex.Message
            StatusFlg = -1
            ' The log entry carries the literal text 更新日付 < DA.更新日付 plus the cutoff, since a range
            ' delete has no single IPNO to report. Like the other deletes, nothing is shown to the
            ' user.
            gsbLogOutput("DBERR", "処理 FLYT_GPDELM " & Trim(sTname), _
                        " 更新日付 < DA.更新日付 ", " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function

    ''========================================================================
    ''       機能      : データーベース読込
    ''       返り値    : 0:正常 1:該当無し -1:エラー
    ''========================================================================
    Public Function FLYT_GPINP(ByRef DA As FLYT_F) As Integer
        '********************************************
        Dim sTname As String
        ' DA1 is filled first and handed to DA only on a match, so a failed or empty read leaves
        ' DA as it was, but for ER_String on a failed one.
        Dim DA1 As New FLYT_F()
        '********************************************
        ' DB接続関係変数
        '********************************************
        Dim myConnection As OleDb.OleDbConnection
        Dim myCommand As OleDb.OleDbCommand
        Dim myReader As OleDb.OleDbDataReader
        '********************************************
        ' SQL文関係変数
        '********************************************
        Dim sSQL As String = ""
        Dim sWork As String = ""
        Dim StatusFlg As Integer = 0

        '***********************
        sTname = "FLYTRN"
        sWork = ""
        StatusFlg = 1
        FlyT_Clear(DA1)
        '***********************
        sSQL = "SELECT *"
        sSQL &= " FROM " & sTname
        ' SELECT_NO 0 reads by the full FLYTRN key, so at most one row can match. 1 reads by 日付文字,
        ' which is not part of the key, and takes whichever matching row the reader returns first.
        ' Any other value reads the table with no filter.
        Select Case DA.SELECT_NO
            Case 0
                sSQL &= " WHERE IPNO = @IPNO"
                sSQL &= " AND 更新日付 = @更新日付"
            Case 1
                sSQL &= " WHERE 日付文字 = @日付文字"
        End Select
        '
        '********************************************
        '
        '    ＯＰＥＮ　ＣＯＭＭＡＮＤ
        '
        '********************************************
        Try
            myConnection = New OleDb.OleDbConnection(DB_JETConection)
            myCommand = New OleDb.OleDbCommand(sSQL, myConnection)
            Select Case DA.SELECT_NO
                Case 0
                    myCommand.Parameters.AddWithValue("@IPNO", Trim(DA.IPNO))
                    myCommand.Parameters.AddWithValue("@更新日付", Trim(DA.更新日付))
                Case 1
                    myCommand.Parameters.AddWithValue("@日付文字", Trim(DA.日付文字))
            End Select
            myConnection.Open()
            myReader = myCommand.ExecuteReader()
            If myReader.Read Then
                FLYT_Copy(DA1, myReader)
                DA = DA1
                StatusFlg = 0
                '********************************************
            End If
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            '
            myReader.Close()
            myConnection.Close()
            myConnection.Dispose()
            sWork = ""
            '********************************************
        Catch ex As Exception
            ' -1 is used only for exceptions and 1 for a clean query with no match, so callers can
            ' tell a missing FLYTRN row from a database error. The log line is tagged FLYT_GPINP.
            StatusFlg = -1
            sWork = ex.Message
            DA.ER_String = sWork
            gsbLogOutput("DBERR", "処理 FLYT_GPINP " & Trim(sTname) & " " & DA.ER_String, "IP " & Trim(DA.IPNO), _
                        " Date " & DA.更新日付, "DBLOGリスト", 1)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''' <summary>
    ''' Drops or creates the BATTIME table on the same pattern as FLY001_Open. With act=0 an
    ''' existing table is kept; with any other act it is dropped and the call returns without
    ''' creating it again. A missing table is created with BATNO as primary key. Returns 0 on
    ''' success and -1 on failure, showing a message when the database or the table cannot be set
    ''' up.
    ''' </summary>
    Public Function FLEBAT_Open(ByVal act As Integer) As Integer
        Dim StatusFlg As Integer
        Dim tblName As String = ""
        Dim TYPStr As String = ""
        Dim WS As DAO.Database = Nothing
        Dim WS1 As DAO.Recordset = Nothing
        Dim SQL As String = ""
        Dim Opencou As Long = 0

        '****************************************************
        '   Bファイル
        '****************************************************
        StatusFlg = 0
        StatusFlg = DAODB_OPen(WS)
        If StatusFlg <> 0 Then
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            Return (StatusFlg)
        End If
        '
        '****************************************************
        '   OPEN
        '****************************************************
        StatusFlg = 0
        tblName = "BATTIME"
        '
        '
        Opencou = 1   'テーブル有り
        '
        '          'テーブルが存在すればオープン
        '
        Try
            WS1 = WS.OpenRecordset(tblName, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Catch ex As Exception
            '    存在しない
            Opencou = 0
        End Try
        If Not WS1 Is Nothing Then
            WS1.Close()
            WS1 = Nothing
        End If

        If Opencou <> 0 Then
            '
            '            'テーブルが存在したら  act<>0     削除して元に戻る
            '                                  act=0      何もしないで元に戻る
            StatusFlg = 0
            If Not act = 0 Then
                SQL = "DROP TABLE " & tblName & ";"
                StatusFlg = DAOexSQL(WS, SQL, TYPStr)
            End If
            '
            If Not WS Is Nothing Then
                WS.Close()
                WS = Nothing
            End If
            '
            Return (StatusFlg)
        End If
        '          'テーブルが無い場合 ->  作成
        '
        '
        ' テーブル名
        '
        SQL = "CREATE TABLE " & Trim(tblName) & " ("
        SQL &= " BATNO Smallint not null"
        ' BATSTAMP is a Datetime column. TSP_GINS binds it as OleDbType.Date, while TSP_GUPD
        ' writes it as a #-delimited literal.
        SQL &= ",BATSTAMP Datetime null"
        SQL &= ")"
        StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        If StatusFlg = 0 Then
            '  '************************************************
            '  '** テーブル作成が成功ならＩＮＤＥＸ作成 ********
            '  '************************************************
            SQL = "CREATE UNIQUE INDEX theIndex ON " & tblName & " " _
                             & "(BATNO) WITH PRIMARY"
            ' With BATNO as unique primary key, BATTIME holds at most one stamp per BATNO.
            ' TSP_SETChk relies on this: it reads the BATNO 2 row, then either updates it or
            ' inserts it.
            StatusFlg = DAOexSQL(WS, SQL, TYPStr)
        End If
        If StatusFlg <> 0 Then
            MsgBox("テーブル '" & tblName & "' を作成できませんでした。", MsgBoxStyle.Information)
        End If
        '****************************************************
        '<   CLOSE  >
        '****************************************************
        If Not WS Is Nothing Then
            WS.Close()
            WS = Nothing
        End If
        '****************************************************
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : TSP_F TSP_F 整合性チェック
    ''                :
    ''       返り値    :  0  : 正常終了
    ''                :  1  : テーブルの更新
    ''                : 99  : 前と同じ --> SKIP
    ''========================================================================
    Public Function TSP_SETChk(ByRef DA As TSP_F) As Integer
        Dim DA1 As TSP_F
        Dim DA2 As New TSP_F()
        Dim StatusFlg As Integer = 0

        TSP_Clear(DA1)
        TSP_Clear(DA2)

        ' BATNO is forced to 2 on the caller's record first, so whatever BATNO the caller set is
        ' replaced, and both the read and the write below use row 2.
        DA.BATNO = 2   '% 10分
        DA1 = DA
        DA1.O_YMD = "#"
        ' O_YMD is given "#" on both records; TSP_GUPD sets it to "#" again before building its
        ' date literal.
        DA2.O_YMD = "#"
        DA2.BATNO = 2
        ' TSP_Ginput returns 0 only when a BATNO 2 row was read. It returns 1 both when no such
        ' row exists and when the read failed, and either case goes to the insert branch below.
        StatusFlg = TSP_Ginput(DA2)
        ' The stamps are compared as yyyyMMddHHmmss strings. Fixed-width text with the year first
        ' sorts in time order, so ...115959 sorts below ...120000. Two stamps within the same
        ' second format to equal strings and count as not newer.
        If StatusFlg = 0 Then
            ' BUSIEND 更新ＯＫ
            If Format(DA1.BATSTAMP, "yyyyMMddHHmmss") > Format(DA2.BATSTAMP, "yyyyMMddHHmmss") Then
                '
                '*** BUSIEND GUPD *******************************************
                StatusFlg = TSP_GUPD(DA1)
                If StatusFlg = 0 Then
                    ''********************************************
                End If
                '
            ElseIf Format(DA1.BATSTAMP, "yyyyMMddHHmmss") <= Format(DA2.BATSTAMP, "yyyyMMddHHmmss") Then
                ' 99 means the stored stamp is the same second or later, so nothing is written; an
                ' older stamp from the caller never moves the stored one backwards.
                StatusFlg = 99
            End If
            '
            '*************************
            'BUSIEND INS
            '*************************
        Else
            '*** BUSIEND GINS *******************************************
            StatusFlg = TSP_GINS(DA1)
            ' On the insert path the result is whatever TSP_GINS returns: 0 on success, or 1 after
            ' its own message box on failure.
            If StatusFlg = 0 Then
                StatusFlg = 0
            End If
        End If
        ' Both text fields are set on every path. On the insert path DA2 was never filled from the
        ' table, so the 前回 text shows the stamp TSP_Clear left in DA2.
        DA.F_String = "LOG現在 " & Format(DA1.BATSTAMP, "yyyy/MM/dd HH:mm:ss")
        DA.E_String = "LOG前回 " & Format(DA2.BATSTAMP, "yyyy/MM/dd HH:mm:ss")
        Return StatusFlg
    End Function
    ''========================================================================
    ''       機能      : TSP_F TSP_F データーベース読込
    ''                :
    ''       返り値    :  0  : 正常終了
    ''                :  1  : 該当無し・エラー
    ''========================================================================
    Public Function TSP_Ginput(ByRef DA As TSP_F) As Integer
        '  *****************************************
        Dim DA1 As TSP_F
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myReader As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        '
        ' *****************************************
        StatusFlg = 1
        ' DA1 is cleared and given only the caller's BATNO. DA itself is replaced by DA1 only
        ' after a row has been read.
        TSP_Clear(DA1)
        DA1.BATNO = DA.BATNO
        ' *****************************************
        ' BATNOの決定
        ' *****************************************
        If DA1.BATNO = 0 Then
            ' BATNO 0 is read as 1, so a cleared record with DA.BATNO = 0 produces WHERE BATNO =1.
            DA1.BATNO = 1
        End If
        ' *****************************************
        sSQL = "Select * FROM BATTIME"
        ' BATNO goes into the text as a number, so this query uses no parameter binding.
        sSQL &= " WHERE BATNO =" & DA1.BATNO
        '
        '********************************************
        '
        '    ＯＰＥＮ　ＣＯＭＭＡＮＤ
        '
        '********************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            myConnection.Open()
            myReader = myCommand.ExecuteReader()
            If myReader.Read Then
                '********************************************
                StatusFlg = 0
                TSP_Copy(DA1, myReader)
                DA = DA1
            Else
                StatusFlg = 1
            End If
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myReader.Close()
            myReader = Nothing
            myConnection.Close()
            myConnection.Dispose()
            DA.ER_String = ""
            '********************************************
        Catch ex As Exception
            ' Errors also return 1, like a miss. ER_String is the only difference: it is empty
            ' after a clean miss and holds the exception text after a failure. Nothing is shown or
            ' logged here.
            StatusFlg = 1
            DA.ER_String = ex.Message
        End Try
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : BUSIENDデーターベースへ
    ''                   新規追加
    ''========================================================================
    Public Function TSP_GINS(ByRef DA As TSP_F) As Integer
        Dim sTname As String = ""
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        sTname = ""
        ' Inserts one BATTIME row keyed by DA.BATNO. Since BATNO is the primary key, inserting a
        ' BATNO that already exists fails, shows the message box and returns 1.
        sTname = "BATTIME"
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "INSERT INTO " & sTname & " ("
        sSQL &= "BATNO"
        sSQL &= ",BATSTAMP"
        sSQL &= ") VALUES ("
        sSQL &= "@BATNO"
        sSQL &= ",@BATSTAMP"
        sSQL &= ")"
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            '
            '      ＰＡＲＡＭＥＴＥＲの設定
            '------------------------------------------------------
            myCommand.Parameters.Add("@BATNO", System.Data.OleDb.OleDbType.SmallInt).Value = DA.BATNO
            ' BATSTAMP is bound as OleDbType.Date, so the value reaches Jet without text
            ' formatting, unlike the literal TSP_GUPD builds.
            myCommand.Parameters.Add("@BATSTAMP", System.Data.OleDb.OleDbType.Date).Value = DA.BATSTAMP

            myConnection.Open()
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = 1
            DA.ER_String = ex.Message
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]挿入エラー", "エラー", MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : BUSIENDデーターベースへ
    ''                   更新
    ''========================================================================
    Public Function TSP_GUPD(ByRef DA As TSP_F) As Integer
        Dim sTname As String = ""
        '
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        '         BATNOの登録
        '
        StatusFlg = 0
        sTname = "BATTIME"
        '
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        DA.O_YMD = "#"
        ' Jet SQL marks date literals with #, which is why O_YMD is set to "#" just before the
        ' text is built. Format keeps whole seconds, so the stamp goes in as #yyyy/MM/dd HH:mm:ss#
        ' and any fraction of a second is dropped.
        sSQL = "UPDATE " & sTname
        sSQL &= " SET "
        sSQL &= " BATSTAMP =" & DA.O_YMD & Format(DA.BATSTAMP, "yyyy/MM/dd HH:mm:ss") & DA.O_YMD
        ' Only the row for this BATNO is changed. When no row has that BATNO, the UPDATE affects
        ' nothing and still returns 0, because the count from ExecuteNonQuery is not checked.
        sSQL &= " WHERE BATNO =" & DA.BATNO
        '******
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            myCommand.CommandText = sSQL
            '   ------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = 1
            DA.ER_String = ex.Message
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]更新エラー", "エラー", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
        '
        Return (StatusFlg)
    End Function

    ''' <summary>
    ''' Inserts one WAITTBL row from DA, binding 登録番号, WAITHUN and ONOFF by position in column
    ''' order. A repeated 登録番号 breaks the primary key. Returns 0 on success, or 1 on failure after a
    ''' message box, with the message left in ER_String.
    ''' </summary>
    Public Function WAIT_GINS(ByRef DA As WAIT_F) As Integer
        Dim sTname As String = ""
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        sTname = ""
        sTname = "WAITTBL"
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "INSERT INTO " & sTname & " ("
        sSQL &= "登録番号"
        sSQL &= ",WAITHUN"
        sSQL &= ",ONOFF"
        sSQL &= ") VALUES ("
        sSQL &= "@登録番号"
        sSQL &= ",@WAITHUN"
        sSQL &= ",@ONOFF"
        sSQL &= ")"
        '
        '*****************************************************************************
        '
        '   ＤＢの　ＣＯＮＮＥＣＴ ＯＰＥＮ
        '       ＣＯＭＭＡＮＤの生成
        '           ＰＡＲＡＭＥＴＥＲの設定
        '               更新実行
        '   ＩＮＰＵＴ  ERROR
        '       異常終了
        '*****************************************************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            '
            '      ＰＡＲＡＭＥＴＥＲの設定
            '------------------------------------------------------
            myCommand.Parameters.Add("@登録番号", System.Data.OleDb.OleDbType.SmallInt).Value = DA.登録番号
            ' WAITHUN is bound as Single and ONOFF as SmallInt, matching the column types
            ' FLY003_Open creates.
            myCommand.Parameters.Add("@WAITHUN", System.Data.OleDb.OleDbType.Single).Value = DA.WAITHUN
            myCommand.Parameters.Add("@ONOFF", System.Data.OleDb.OleDbType.SmallInt).Value = DA.ONOFF

            myConnection.Open()
            '------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = 1
            DA.ER_String = ex.Message
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]挿入エラー", "エラー", MessageBoxButtons.OK, _
                              MessageBoxIcon.Error)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : WAITTBLデーターベースへ
    ''                   更新
    ''========================================================================
    Public Function WAIT_GUPD(ByRef DA As WAIT_F) As Integer
        Dim sTname As String = ""
        '
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        '
        StatusFlg = 0
        sTname = "WAITTBL"
        '
        '
        ' ＣＯＭＭＡＮＤの生成
        '
        sSQL = "UPDATE " & sTname
        sSQL &= " SET "
        '
        '----- select no ------
        '
        Select Case DA.SELECT_NO
            ' SELECT_NO 0 sets both WAITHUN and ONOFF; 1 sets only ONOFF. The WHERE on 登録番号 is
            ' added after the Select in every case, so any other SELECT_NO leaves SET followed
            ' directly by WHERE.
            Case 0
                ' These values are pasted into the SQL text with & rather than bound as
                ' parameters, so WAITHUN goes in as the string form VB gives the Single.
                sSQL &= " WAITHUN =" & DA.WAITHUN
                sSQL &= ",ONOFF =" & DA.ONOFF
                '
            Case 1
                sSQL &= " ONOFF =" & DA.ONOFF
                '
        End Select
        ' Unlike WAIT_Ginput, this uses 登録番号 0 as given, so updating with 0 targets row 0 while
        ' reading with 0 returns row 1. A number with no row changes nothing and still returns 0.
        sSQL &= " WHERE 登録番号 =" & DA.登録番号
        '******
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            myCommand.CommandTimeout = 0
            myConnection.Open()
            '
            myCommand.CommandText = sSQL
            '   ------------------------------------------------------
            myCommand.ExecuteNonQuery()
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myConnection.Close()
            myConnection.Dispose()
            '
            StatusFlg = 0
            DA.ER_String = ""
        Catch ex As Exception
            StatusFlg = 1
            DA.ER_String = ex.Message
            MessageBox.Show(DA.ER_String & vbLf & "[" & sTname & "]更新エラー", "エラー", MessageBoxButtons.OK, _
            MessageBoxIcon.Error)
        End Try
        '
        Return (StatusFlg)
    End Function
    ''========================================================================
    ''       機能      : WAIT_F WAIT_F データーベース読込
    ''                :
    ''       返り値    :  0  : 正常終了
    ''                :  1  : 該当無し・エラー
    ''========================================================================
    Public Function WAIT_Ginput(ByRef DA As WAIT_F) As Integer
        '  *****************************************
        Dim DA1 As WAIT_F
        Dim myConnection As System.Data.OleDb.OleDbConnection
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myReader As System.Data.OleDb.OleDbDataReader
        Dim sSQL As String = ""
        Dim StatusFlg As Integer = 0
        '
        ' *****************************************
        StatusFlg = 1
        WAIT_Clear(DA1)
        ' Only the caller's 登録番号 is copied into the cleared scratch record; the query uses no
        ' other field.
        DA1.登録番号 = DA.登録番号

        ' *****************************************
        '
        If DA1.登録番号 = 0 Then
            ' A 登録番号 of 0 is read as 1, so a cleared record queries WHERE 登録番号 =1.
            DA1.登録番号 = 1
        End If
        ' *****************************************
        sSQL = "Select * FROM WAITTBL"
        sSQL &= " WHERE 登録番号 =" & DA1.登録番号
        '
        '********************************************
        '
        '    ＯＰＥＮ　ＣＯＭＭＡＮＤ
        '
        '********************************************
        Try
            myConnection = New System.Data.OleDb.OleDbConnection(DB_JETConection)
            myCommand = New System.Data.OleDb.OleDbCommand(sSQL, myConnection)
            myConnection.Open()
            myReader = myCommand.ExecuteReader()
            If myReader.Read Then
                StatusFlg = 0
                WAIT_Copy(DA1, myReader)
                ' On a match, the caller's record is replaced by DA1. On a miss or an error it
                ' keeps its fields, and 1 is returned in both cases.
                DA = DA1
            Else
                StatusFlg = 1
            End If
            '
            With myCommand
                .Connection = Nothing
                .Transaction = Nothing
                .Dispose()
            End With
            myReader.Close()
            myConnection.Close()
            myConnection.Dispose()
            DA.ER_String = ""
            '********************************************
        Catch ex As Exception
            ' As in TSP_Ginput, ER_String is the only way to tell an error from a miss: it is
            ' empty after a clean query that found nothing and holds the exception text here.
            StatusFlg = 1
            DA.ER_String = ex.Message
        End Try
        Return (StatusFlg)
    End Function
End Module
