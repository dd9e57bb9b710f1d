' Watches a log file named ERRORLOG, finds the last client IP address in it, and blocks that
' address by writing and running batch files; it also keeps the blocked addresses in the FLY明細
' table and later releases them. Action_GO runs the steps in a fixed order. It copies the log when
' its timestamp changed, pulls the IP from lines holding "[クライアント", and writes TOMERU.BAT and
' DELETE.BAT. It then runs the block through Bat_GO and stores the record kept in LINI_S.
' ReadButton runs steps 0 to 2, OKButton runs all of them, and Auto_ACT repeats steps 0 to 4,
' calling Fly_OLDDEL to release rows older than the hours in Thun. Form fields tie the handlers
' together: AUTO_CHK and TIMER_CHK mark auto mode, and EVENT_CHK, set by StopButton, is polled
' through Application.DoEvents between steps. Return codes follow one pattern: 0 is success, 99 is
' a soft failure shown in the status bar, and -999 makes the button handlers reopen the settings
' dialog through INI_GREAD.
Imports System.Diagnostics
Imports System.IO
Imports System.Data.OleDb
Imports System
Imports System.Text


Public Class FlyMenu
    ''' <summary>
    ''' Set to 1 when WaitChk is checked or the hour count is 0; Auto_ACT then skips Fly_OLDDEL, so
    ''' blocked addresses stay blocked.
    ''' </summary>
    Dim LBLST As Integer = 0                        '解除無 Flag
    Private ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Settings record of the last address blocked in Action_GO step 3; step 4 hands it to Fly_PUT,
    ''' so it carries data between two iterations of the same step loop.
    ''' </summary>
    Dim LINI_S As INI_F
    ''' <summary>
    ''' License record filled by LBASReg.Reg_Read in mode 0 and mode 1 during Load, and written back
    ''' with Reg_Writ when the key is not confirmed.
    ''' </summary>
    Dim LFLYREG_S As FLYREG_F
    Dim AUTO_CHK As Boolean = False                 'true 自動実行中
    Dim TIMER_CHK As Integer = 0                    '0 通常 1自動実行中
    ''' <summary>
    ''' Only AutoButton resets this to 0, after the user confirms. Any other value aborts the loops
    ''' in Action_GO, Txt_UPD and Auto_ACT at their next poll.
    ''' </summary>
    Dim EVENT_CHK As Integer = 0                    'ボタン押下 停止 Flag
    ''' <summary>
    ''' Folder of the live log, set to G_PATH + LOGDirectry by TXT_EncodingGet and by Txt_UPD before
    ''' either opens ERRORLOG.
    ''' </summary>
    Dim L_FORUDA As String
    Dim L_NAme As String
    ''' <summary>
    ''' Encoding name reported by GetCode; empty means detection failed. Txt_UPD looks for "EUC" in
    ''' it to choose the reader's encoding.
    ''' </summary>
    Dim L_EncName As String
    Dim MFolda As String
    ''' <summary>
    ''' Holds the result of InitApplication and then of InI_Get during Load; 0 means success at each
    ''' stage.
    ''' </summary>
    Dim Mstate As Integer = 0
    'パネル移動座標
    Dim startX As Integer = 0
    ''' <summary>
    ''' Offset of the mouse inside PFBOX when the left button went down; the drag handlers move the
    ''' panel by the difference from this point.
    ''' </summary>
    Dim StartY As Integer = 0
    ''' <summary>
    ''' Default reader encoding, replaced by TXT_EncodingGet whenever detection returns a name;
    ''' otherwise the previous value stays.
    ''' </summary>
    Dim L_enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)

    ''' <summary>
    ''' Win32 CopyFileA: a third argument of 0 lets it overwrite an existing destination, and it
    ''' returns nonzero on success, which FCopy_Set tests.
    ''' </summary>
    Private Declare Ansi Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal SrcFile As String, ByVal DestFile As String, ByVal Exists As Integer) As Integer

    ''' <summary>
    ''' Gathers the full path of each file directly inside the log folder into a newline-separated
    ''' string kept in a local; the returned value is always 0.
    ''' </summary>
    Private Function File_ddList() As Integer
        Dim FolderName As String = ""
        Dim fileList As String = ""
        Dim states As Integer = 0
        FolderName = ""

        FolderName = UCase(G_PATH + TLOGDirectry)
        Dim di As New System.IO.DirectoryInfo(FolderName)

        Dim files As IO.FileInfo() = Nothing

        'カレントディレクトリのファイル・ディレクトリの一覧を取得する
        files = di.GetFiles("*", IO.SearchOption.TopDirectoryOnly)

        ' GetFiles without a pattern lists the same top-level entries, and its array replaces the
        ' one from the previous call.
        files = di.GetFiles()
        For Each f As System.IO.FileInfo In files

            fileList = fileList + f.FullName + Environment.NewLine ' f.FullNameでフルパス

        Next

        Return states
    End Function
    ''' <summary>
    ''' Shows the FlyPC settings dialog and rereads the settings. A result of 99 leaves every action
    ''' control disabled and shows only the end button. Any other result replaces GINI_S and enables
    ''' the buttons again. The button handlers call this after a step returns -999.
    ''' </summary>
    Private Function INI_GREAD() As Integer
        Dim WA_S As INI_F
        Dim WW_S As New FlyPC
        WW_S.ShowDialog(Me)
        WW_S.Dispose()
        ' WA_S is cleared first, so any field InI_Get does not fill keeps its cleared value
        ' instead of leftover data.
        INI_Clear(WA_S)
        Dim state As Integer = InI_Get(WA_S)
        If state = 99 Then
            Button_VB(False)
            Me.Endbutton.Visible = True
            Me.Cursor = Cursors.Default
        Else
            INI_Clear(GINI_S)
            GINI_S = WA_S
            Me.Cursor = Cursors.Default
            Button_VB(True)
        End If
        Return state
    End Function
    ''' <summary>
    ''' Fills FListBox with the names of the non-empty *.Log files found anywhere under the log
    ''' folder, leaving out names that contain 処理. It walks the path array from its end, so the list
    ''' shows the reverse of the order GetFiles returned. PFBOX is shown only when both Try blocks
    ''' succeed. The buttons are disabled here and enabled again by the caller, LGReadButton_Click.
    ''' </summary>
    Private Function File_List() As Integer
        Dim FolderName As String = ""
        Dim state As Integer = 0
        Dim workInt As Integer = 0
        Dim workInt2 As Integer
        Dim workLong As Long = 0

        FolderName = ""
        'カーソルをビジー状態にする
        Me.Cursor = Cursors.WaitCursor
        Button_VB(False)
        FolderName = UCase(G_PATH + TLOGDirectry)
        Dim allFilePath() As String = System.IO.Directory.GetFiles(FolderName _
        , "*.Log" _
        , System.IO.SearchOption.AllDirectories)
        gsbLogOutput("処理", "[ログ確認]フォルダ ", Trim(FolderName), " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)


        ' UBound of an empty array is -1, so the loop below does not run and workInt2 stays 0.
        workInt = UBound(allFilePath, 1)
        ' files starts with one empty slot and grows by one for each kept name through ReDim
        ' Preserve; workInt2 counts the filled slots.
        Dim files(0) As String

        Try


            workInt2 = 0
            For workNo = workInt To 0 Step -1
                Dim fii As IO.FileInfo = New System.IO.FileInfo(allFilePath(workNo))
                Dim cfi As IO.FileInfo = New System.IO.FileInfo(allFilePath(workNo))
                'LogFI.Nameは日本語 
                workLong = cfi.Length
                ' InStr returns 0 when 処理 is absent. Zero-length logs are skipped, so a log with 0
                ' bytes never appears even if its name qualifies.
                If InStr(fii.Name, "処理") = 0 And workLong > 0 Then
                    ReDim Preserve files(workInt2)
                    files(workInt2) = fii.Name
                    workInt2 = workInt2 + 1
                End If
            Next

        Catch ex As Exception
            state = 1

            gsbLogOutput("処理", "[ログ確認]エラー　 ", ex.Message, " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End Try


        Try

            FListBox.Items.Clear()
            workInt = -1

            ' Upper index of the filled entries. With no matches it is -1, the For loop adds
            ' nothing and the listbox keeps the hidden state that Text_Act gave it.
            workInt = workInt2 - 1

            For workCnt = 0 To workInt
                FListBox.Items.Add(files(workCnt))

                gsbLogOutput("処理", "[ログ確認]ファイル ", Trim(files(workCnt)), " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
            Next
            If workInt >= 0 Then
                FListBox.Visible = True
            End If
        Catch ex As Exception
            state = 1

            gsbLogOutput("処理", "[ログ確認]エラー　 ", ex.Message, " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End Try
        If state = 0 Then
            ' The panel appears whenever both stages succeed, even if no file matched and the
            ' listbox inside it stays hidden.
            PFBOX.Visible = True

            gsbLogOutput("処理", "[ログ確認]　　　   ", "ログリスト表示。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End If
        files = Nothing
        Return state

    End Function
    ''' <summary>
    ''' Adds the full path of every *.LOG file in the folder tree to FListBox without clearing it
    ''' first, so repeated calls pile up duplicates. It disables the buttons and sets the wait
    ''' cursor, but leaves both for the caller to restore. state is never assigned, so 0 is
    ''' returned.
    ''' </summary>
    Private Function File_OLDList() As Integer
        Dim FolderName As String = ""
        Dim state As Integer
        'カーソルをビジー状態にする
        Me.Cursor = Cursors.WaitCursor
        Button_VB(False)
        FolderName = UCase(G_PATH + TLOGDirectry)
        Dim allFilePath() As String = System.IO.Directory.GetFiles(FolderName _
        , "*.LOG" _
        , System.IO.SearchOption.AllDirectories)

        FListBox.Items.AddRange(allFilePath)

        Return state
    End Function
    ''' <summary>
    ''' Runs two passes before auto mode starts. Pass 0 yields -99 when WaitChk is checked, which
    ''' ends the loop and is mapped to 0, so the hour field is not checked in no-release mode. Pass
    ''' 1 parses and reformats Thun; a value of 0 shows a message, focuses the box and returns 99,
    ''' which stops AutoButton. For example, "0.0" gives 99, while text that is not a number passes
    ''' with 0.
    ''' </summary>
    Private Function Inp_CHK() As Integer
        Dim WA_S As WAIT_F
        Dim wworks As Integer = 0
        Dim wchk As Integer = 0

        For wchk = 0 To 1

            Select Case wchk
                Case 0

                    If WaitChk.Checked = False Then
                        wworks = 0
                    Else
                        wworks = -99
                    End If


                Case 1
                    With Thun
                        If IsNumeric(.Text) Then
                            WA_S.WAITHUN = kanmanukiSng(.Text)
                            .Text = skanma(WA_S.WAITHUN, .MaxLength, 1)


                            If WA_S.WAITHUN = 0 Then

                                MessageBox.Show("[0.0]です。" + vbLf + "入力して下さい。", "メッセージ")
                                wworks = 99
                                .Focus()

                            End If
                        Else
                        End If
                    End With

            End Select
            If wworks <> 0 Then Exit For

        Next
        ' The negative value only marks the checked box, so it counts as valid input.
        If wworks < 0 Then wworks = 0

        Return wworks

    End Function
    ''' <summary>
    ''' Keeps WaitChk's caption and colour, the Thun box and wait record 登録番号 1 in the database in
    ''' step with the check box. Nothing happens while AUTO_CHK is set. Unchecked means release
    ''' after a wait: Thun is enabled, shows the stored hours and the record is saved with ONOFF 0.
    ''' Checked means no release: Thun shows 0 and is disabled, and the record is saved with ONOFF 1
    ''' while its stored hours are kept.
    ''' </summary>
    Private Sub Chk_Col()
        Dim WA_S As WAIT_F
        Dim WB_S As WAIT_F
        If AUTO_CHK = False Then
            With WaitChk

                If .Checked = False Then

                    LBLST = 0

                    .Text = "解除待時間"
                    .BackColor = Color.FromArgb(&HFF, &HFF, &HC0)
                    WAIT_Clear(WA_S)
                    Dim states As Integer
                    WB_S.登録番号 = 1
                    states = WAIT_Ginput(WB_S)
                    Thun.Enabled = True
                    ' WB_S was just filled by WAIT_Ginput, so the box shows the stored hour count,
                    ' formatted to Thun's maximum length.
                    Thun.Text = skanma(WB_S.WAITHUN, Thun.MaxLength, 1)

                    WA_S.登録番号 = 1
                    ' WAIT_Ginput returning nonzero means record 1 does not exist yet, so it is
                    ' inserted, with the first run's 1 hour, instead of updated.
                    If states <> 0 Then
                        WA_S.WAITHUN = 1
                        WA_S.ONOFF = 0
                        states = FlyDB01.WAIT_GINS(WA_S)
                    Else
                        WA_S.ONOFF = 0
                        WA_S.WAITHUN = WB_S.WAITHUN
                        states = WAIT_GUPD(WA_S)

                    End If
                    Thun.Focus()
                Else

                    LBLST = 1

                    .Text = "解除無し"
                    .BackColor = Color.FromArgb(&HFF, &H80, &HFF)
                    Thun.Text = skanma("0", Thun.MaxLength, 1)
                    Thun.Enabled = False
                    WAIT_Clear(WA_S)
                    Dim states As Integer
                    WB_S.登録番号 = 1
                    states = FlyDB01.WAIT_Ginput(WB_S)


                    WA_S.登録番号 = 1
                    WA_S.ONOFF = 1
                    ' Follows the same rule as the unchecked branch: a nonzero read result means
                    ' the record is missing and gets inserted. Here WAITHUN keeps the value
                    ' WAIT_Clear gave it rather than 1.
                    If states <> 0 Then

                        states = FlyDB01.WAIT_GINS(WA_S)

                    Else
                        ' The stored hours are copied into the update so that unchecking later
                        ' brings back the same wait time.
                        WA_S.WAITHUN = WB_S.WAITHUN

                        states = WAIT_GUPD(WA_S)

                    End If

                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Reports whether the log file at FLM changed since the timestamp last recorded. When Dir
    ''' finds the path, the last write time goes to FlyDB01.TSP_SETChk with BATNO 2, and that
    ''' function's result is returned. FCopy_Set treats a nonzero result as an unchanged log. When
    ''' Dir finds nothing, states becomes -99, passes both later checks and comes back as 0.
    ''' </summary>
    Private Function TSP_Lchk(ByVal FLM As String) As Integer

        Dim WA_S As TSP_F
        Dim wffp As String
        Dim WFName As String
        Dim wffper As String
        Dim states As Integer = 0


        wffper = ""
        wffp = ""
        WFName = ""

        WFName = FLM

        TSP_Clear(WA_S)


        wffp = UCase(WFName)
        ' Dir with the Directory attribute matches ordinary files as well as folders, so an
        ' existing log file returns its name here.
        wffper = Dir(wffp, FileAttribute.Directory)
        If Len(wffper) = 0 Then
            states = -99
        End If
        WA_S.BATNO = 2
        If Len(Trim(WFName)) > 0 And Len(wffper) > 0 Then
            Dim lastWriteTime As DateTime = File.GetLastWriteTime(WFName)

            ' The timestamp text uses a fixed yyyy/MM/dd HH:mm:ss layout, so it matches only
            ' values stored in the same format.
            WA_S.BATSTAMP = Format(lastWriteTime, "yyyy/MM/dd HH:mm:ss")
            states = FlyDB01.TSP_SETChk(WA_S)
            ' The status bar shows the two strings TSP_SETChk left in F_String and E_String.
            With ToolStripStatusLabel2
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = WA_S.F_String
            End With

            With ToolStripStatusLabel3
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = WA_S.E_String
            End With

        Else
            If states = 0 Then
                states = 99
            End If
        End If
        If states = -99 Then
            states = 0
        End If

        Return states
    End Function
    Private Sub Virjyon()

        Dim assembly As System.Reflection.Assembly = _
            System.Reflection.Assembly.GetExecutingAssembly
        Dim version As System.Version = assembly.GetName.Version
        LBVer.Text = "Ver " + Microsoft.VisualBasic.Left(version.ToString, 8)
    End Sub
    ''' <summary>
    ''' Appends a grid row in column order: trimmed date text, trimmed IP, and the count formatted
    ''' to width 3. meidat_Click reads Cells(0) as the date and Cells(1) as the IP, so this order
    ''' must match Grid_Set.
    ''' </summary>
    Private Sub Grid_ADD(ByVal DA As FLY_F)
        With meidat
            .Rows.Add( _
            Trim(DA.日付文字), _
            Trim(DA.IPNO), _
            skanma(DA.GCOUNT, 3, 0) _
            )


        End With
    End Sub
    ''' <summary>
    ''' Removes the columns as well as the rows, so Grid_Set has to rebuild them before Grid_ADD can
    ''' add rows.
    ''' </summary>
    Private Sub Grid_Clear()
        With meidat

            .Columns.Clear()
            .Rows.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds meidat as a read-only grid with three unbound columns. Grid_ADD fills rows by
    ''' position, so the order of the columns created here is what counts; DataPropertyName is only
    ''' used for data binding. A failure shows the full exception text in a message box.
    ''' </summary>
    Private Sub Grid_Set()
        Dim i As Integer
        Dim sno As Integer = 0
        Dim max As Integer = 2
        Grid_Clear()
        Try
            With meidat
                'フォント
                .Font = New Font("ＭＳ ゴシック", 12)
                '選択モードを行全体に
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                '新しい行の追加(true/false)
                .AllowUserToAddRows = False
                '自動的に列を作成する
                .AutoGenerateColumns = False

                '列の幅を自動調整にするモード
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                '列ヘッダーの高さ調整モード
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                '列ヘッダーの高さを調整してください
                .ColumnHeadersHeight = 30
                '行ヘッダーが画面描画される(true/false)
                .RowHeadersVisible = False

                ' In VB the array bound is the upper index, so max = 2 gives slots 0 to 2 for the
                ' three columns.
                Dim TextColumn(max) As DataGridViewTextBoxColumn
                sno = 0

                TextColumn(sno) = New _
                DataGridViewTextBoxColumn()
                'データ元フィールド名
                TextColumn(sno).DataPropertyName = "日付時間"
                '列見出し
                TextColumn(sno).HeaderText = "日付時間"
                '列の幅
                TextColumn(sno).Width = 240

                sno = sno + 1
                TextColumn(sno) = New _
                DataGridViewTextBoxColumn()
                'データ元フィールド名
                TextColumn(sno).DataPropertyName = "IPアドレス"
                '列見出し
                TextColumn(sno).HeaderText = "IPアドレス"
                '列の幅
                TextColumn(sno).Width = 180

                sno = sno + 1
                TextColumn(sno) = New _
                DataGridViewTextBoxColumn()
                'データ元フィールド名
                TextColumn(sno).DataPropertyName = "回数"
                '列見出し
                TextColumn(sno).HeaderText = "回数"
                '列の幅
                TextColumn(sno).Width = 50

                For i = 0 To max
                    .Columns.Add(TextColumn(i))
                    ' ReadOnly applies to the whole grid; setting it in each pass has the same
                    ' effect as setting it once.
                    .ReadOnly = True
                Next

            End With
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Grid_Setで例外発生")
        End Try
    End Sub
    ''' <summary>
    ''' Clears and rebuilds the grid from every FLY明細 row, newest 更新日付 first, then shows the table's
    ''' row count from FLY_GMax. It returns 0 when at least one row was read, 99 for an empty table,
    ''' -1 for a database error (which is logged), and 1 if the outer block fails.
    ''' </summary>
    Private Function Fly_Read() As Integer
        Dim WF_S As FLY_F
        Dim MySelect As String
        Dim selcnt As Long
        Dim sts As Integer = 0
        Dim stor As String = ""

        Fly_Clear(WF_S)

        Grid_Set()
        Try
            MySelect = "SELECT *"
            MySelect = MySelect + " FROM FLY明細"
            MySelect = MySelect + " ORDER BY 更新日付 DESC"


            Try
                Dim dbConn As New OleDbConnection(DB_JETConection)
                Dim dbComm As New OleDbCommand(MySelect, dbConn)
                dbComm.CommandTimeout = 0
                Dim dbReader As OleDb.OleDbDataReader
                dbConn.Open()
                dbReader = dbComm.ExecuteReader
                ' DataReaderで観測したことを示すダミーの戻り値をstsに代入
                sts = &H63
                'データが存在する限り指定した名前の列をすべて取得する
                While dbReader.Read
                    ' Reading any row replaces the 99 placeholder with 0, so only an empty result
                    ' keeps 99.
                    sts = 0
                    FLY_Copy(WF_S, dbReader)
                    Grid_ADD(WF_S)
                End While
                'コマンドを解放します
                With dbComm
                    .Connection = Nothing
                    .Transaction = Nothing
                    .Dispose()
                End With
                'データリーダーとコネクションを終了します
                dbReader.Close()
                dbConn.Close()
                dbConn.Dispose()
                WF_S.ER_String = ""

            Catch ex As Exception

                sts = -1
                WF_S.ER_String = ex.Message

                gsbLogOutput("自動", "[Fly_Read]ERR-1  ", WF_S.ER_String, " Date " + Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)
            End Try
        Catch ex As Exception
            sts = 1
            stor = ex.Message
            gsbLogOutput("自動", "[Fly_Read]ERR1   ", WF_S.ER_String, " Date " + Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)

        End Try
        '件数取得
        selcnt = FlyDB01.FLY_GMax("FLY明細", stor)
        With LBLCount
            .Text = kanma(selcnt, 9, 0)

        End With
        Return sts
    End Function

    ''' <summary>
    ''' Passes every FLY明細 row through FLY_Copy without showing it, so WF_S ends up holding the
    ''' oldest row. It returns 0 if any row exists, 99 for an empty table, and -1 after showing a
    ''' message on a database error.
    ''' </summary>
    Private Function Fly_Aditm() As Integer

        Dim WF_S As FLY_F

        Dim MySelect As String
        Dim tablename As String = "FLY明細"
        Dim stor As String = ""
        Dim sts As Integer = 0
        Fly_Clear(WF_S)


        Try
            MySelect = "SELECT *"
            MySelect = MySelect + " FROM " + tablename
            MySelect = MySelect + " ORDER BY 更新日付 DESC"


            Try
                Dim dbConn As New OleDbConnection(DB_JETConection)
                Dim dbComm As New OleDbCommand(MySelect, dbConn)
                dbComm.CommandTimeout = 0

                Dim dbReader As OleDb.OleDbDataReader


                dbConn.Open()
                dbReader = dbComm.ExecuteReader
                ' DataReaderで観測したことを示すダミーの戻り値をstsに代入
                sts = &H63

                'データが存在する限り指定した名前の列をすべて取得する
                While dbReader.Read

                    sts = 0
                    FLY_Copy(WF_S, dbReader)


                    If sts <> 0 Then
                        Exit While
                    End If
                End While
                'データリーダーとコネクションを終了します
                dbReader.Close()
                'コマンドを解放します
                With dbComm
                    .Connection = Nothing
                    .Transaction = Nothing
                    .Dispose()
                End With

                dbConn.Close()
                dbConn.Dispose()
                WF_S.ER_String = ""

            Catch ex As Exception

                sts = -1
                WF_S.ER_String = ex.Message
                MessageBox.Show(WF_S.ER_String, "メッセージ")

            End Try
        Catch ex As Exception
            sts = 1
            stor = ex.Message

        End Try
        Return sts
    End Function
    ''' <summary>
    ''' Releases blocks older than the wait time. The hours come from Thun, or 1 when Thun is not
    ''' numeric. DayTime_ParaSet turns them into a cutoff, and an empty cutoff skips everything. For
    ''' each row with 更新日付 before the cutoff, Del_GO writes and runs the release batch file; after
    ''' it succeeds, FLY_GPDEL removes the row. The first nonzero result ends the loop and is
    ''' returned, and 99 means no row was old enough.
    ''' </summary>
    Private Function Fly_OLDDEL() As Integer


        Dim WA_S As FLY_F
        Dim sts As Integer = 0
        Dim MySelect As String
        Dim tbname As String = "FLY明細"
        Dim WKIGen As String = ""
        Dim stor As String = ""
        Dim WHTime As Single = 1

        Fly_Clear(WA_S)

        If IsNumeric(Thun.Text) = True Then
            WHTime = kanmanukiSng(Thun.Text)
        End If
        WKIGen = DayTime_ParaSet(WHTime)
        If Len(Trim(WKIGen)) > 0 Then

            Try
                MySelect = "SELECT *"
                MySelect = MySelect + " FROM " + tbname
                ' OleDb binds ? markers by position, not by name, so the "@KIGEN" name given below
                ' is only a label; adding parameters in a different order would shift the values.
                MySelect = MySelect + " WHERE 更新日付 <?"

                Try
                    Dim dbConn As New OleDbConnection(DB_JETConection)
                    Dim dbComm As New OleDbCommand(MySelect, dbConn)
                    dbComm.Parameters.AddWithValue("@KIGEN", WKIGen)
                    dbComm.CommandTimeout = 0
                    Dim dbReader As OleDb.OleDbDataReader
                    dbConn.Open()

                    dbReader = dbComm.ExecuteReader
                    ' DataReaderで観測したことを示すダミーの戻り値をstsに代入
                    sts = &H63
                    'データが存在する限り指定した名前の列をすべて取得する
                    While dbReader.Read
                        sts = 0
                        Fly_Clear(WA_S)
                        If Not IsDBNull(dbReader("IPNO")) Then WA_S.IPNO = dbReader("IPNO")

                        If Not IsDBNull(dbReader("日付文字")) Then WA_S.日付文字 = dbReader("日付文字")

                        sts = Del_GO(WA_S)
                        WA_S.SELECT_NO = 0
                        If sts = 0 Then
                            sts = FLY_GPDEL(WA_S, tbname)


                        End If
                        If sts = 0 Then

                            With ToolStripStatusLabel3
                                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                                .Text = "[" + Trim(WA_S.IPNO) + "] を解放"
                            End With
                            With LBLDELMSG

                                .Text = "[" + Trim(WA_S.IPNO) + "] を解放"
                                ' Update repaints the label at once, because the loop keeps the UI
                                ' thread busy and a normal invalidate would not show until it
                                ' ends.
                                .Update()
                            End With
                        End If
                        If sts <> 0 Then
                            Exit While
                        End If

                    End While
                    'データリーダーを終了します
                    dbReader.Close()
                    'コマンドを解放します
                    With dbComm
                        .Connection = Nothing
                        .Transaction = Nothing
                        .Dispose()
                    End With

                    'コネクションを終了します
                    dbConn.Close()
                    dbConn.Dispose()
                    WA_S.ER_String = ""

                Catch ex As Exception

                    sts = -1
                    WA_S.ER_String = ex.Message
                    MessageBox.Show(WA_S.ER_String, "メッセージ")

                End Try
            Catch ex As Exception
                sts = 1
                stor = ex.Message

            End Try

        End If
        Return sts

    End Function
    ''' <summary>
    ''' Reads fixed-length records from the random-access file TxtRDName in the database folder and
    ''' adds each record with a nonblank IP to the grid. The record length is Len(WA_S), so the
    ''' structure layout must match the file exactly. Integer division drops a partial record at the
    ''' end: a 1000-byte file with 120-byte records gives 8 records, and 40 bytes are ignored.
    ''' Because WA_S is ByRef, the caller gets the last record read.
    ''' </summary>
    Private Function Fly_TRead(ByRef WA_S As FLY_F) As Integer
        Dim wLST As Integer
        Dim sts As Integer = 0
        Dim bnum As Integer = 0
        Dim FN As String
        Dim stor As String = ""


        Fly_Clear(WA_S)

        Try
            bnum = FreeFile()

            FN = UCase(G_PATH + jetDBDirectry) + "\" + TxtRDName
            FileOpen(bnum, FN, OpenMode.Random, , , Len(WA_S))
            wLST = LOF(bnum) \ Len(WA_S)

            For wcnt = 1 To wLST
                FileGet(bnum, WA_S, wcnt)
                If Len(Trim(WA_S.IPNO)) > 0 Then
                    Grid_ADD(WA_S)
                End If
            Next
            stor = WA_S.日付文字
            stor = WA_S.IPNO
            FileClose(bnum)
        Catch ex As Exception


            sts = 1
            stor = ex.Message

        End Try
        Return sts

    End Function
    ''' <summary>
    ''' Resets the status labels and log labels, numbers each control's TabIndex in sequence with
    ''' tab stops off, and sets the balloon tooltips. Sno 0, used at startup, also unchecks WaitChk;
    ''' other values keep the user's choice. WaitChk receives a TabIndex twice, and the later value
    ''' wins.
    ''' </summary>
    Private Sub Text_Act(ByVal Sno As Integer)
        Dim i As Integer = 0
        ' The tooltip is created once and reused, so later calls replace each control's text
        ' instead of adding more tooltips.
        If ToolTip1 Is Nothing Then ToolTip1 = New System.Windows.Forms.ToolTip()

        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipTitle = "メッセージ"
        Me.ToolTip1.ToolTipIcon = ToolTipIcon.Info

        With LBLOG
            .Text = ""
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With

        With LBLOG2
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With

        With LBL_LOG
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        With LBL_IP
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        With LBLBlock
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        With LBLDelete
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        With LBKey
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        With WaitChk
            If Sno = 0 Then
                .Checked = False
            End If

            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        ' Chk_Col runs on every reset, so each call also rewrites the wait record unless auto mode
        ' is on.
        Chk_Col()
        With LBLTimer
            .Text = ""
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With


        With LBLCount
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With


        With ToolStripStatusLabel1
            .Text = Now.ToString("yyyy/MM/dd HH:mm:ss")


        End With
        With ToolStripStatusLabel2
            .Text = ""

        End With
        With ToolStripStatusLabel3
            .Text = ""

        End With
        With LBLMeidat
            .Text = ""

        End With


        With meidat
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With

        With PFBOX
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        With FListBox
            .TabStop = False
            i = i + 1
            .TabIndex = i
            .Visible = False
        End With
        With ReadButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(ReadButton, "SQL Server ログファイル及びブロック(BLOCK)・解除(PASS)の確認。")

        With LGReadButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(LGReadButton, "ボタンの押下で処理を記述したLOGファイルの一覧を表示します。")

        With OKButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(OKButton, "ボタンの押下で一度だけ処理(ブロック OR 解除)を実行します。")

        With DELButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(DELButton, "現在のブロック情報を表示します。")

        With AutoButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(AutoButton, "ボタンの押下でサーバーのログファイルを読込み、" + vbLf + "処理(ブロック OR 解除)を続けます。")

        With StopButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With

        With INIButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(INIButton, "SQL Serverのログファイルの位置(フォルダ)を" + vbLf + "セットする画面を開きます。")

        With KeyButton
            .TabStop = False
            i = i + 1
            .TabIndex = i
        End With
        ToolTip1.SetToolTip(KeyButton, "ライセンスキー入力画面を表示します。20桁の入力となります。")

        With WaitChk

            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        ToolTip1.SetToolTip(WaitChk, "表示が[解除無し]になった場合、ブロックのみで解除しません。" + vbLf + "解除する時は、中央下部の[ブロックリスト]をクリックして解除します。")


        With Thun
            i = i + 1
            .TabIndex = i
            .TabStop = False
        End With
        ToolTip1.SetToolTip(Thun, "IPアドレスをブロックし、解除する迄の時間を入力します。" + vbLf + "[単位は時間(1.5)→1時間30分]です。")
    End Sub

    ''' <summary>
    ''' Colours a step label: sno 0 gives the idle colour and 1 the colour for a step reached. Any
    ''' other value leaves the colour as it is. Action_GO sets 1 as it reaches each step, and
    ''' Auto_ACT sets 0 again in reverse order while it waits. Update repaints at once because the
    ''' callers run long loops on the UI thread.
    ''' </summary>
    Private Sub LABELCOL(ByVal LABE As Label, ByVal sno As Integer)
        With LABE
            Select Case sno
                Case 0
                    .BackColor = System.Drawing.Color.FromArgb( _
                        &HC0, _
                        &HFF, _
                        &HFF)

                Case 1
                    .BackColor = System.Drawing.Color.FromArgb( _
                        &HFF, _
                        &HC0, _
                        &HFF)

            End Select
            .Update()
        End With
    End Sub


    ''' <summary>
    ''' Writes a single command line to a batch file in the log folder: Sno 0 writes
    ''' DA.VALMEDEX_BLOCK to TOMERU.BAT and Sno 1 writes DA.VALMEDEX_DELETE to DELETE.BAT. The
    ''' matching label shows the command and the file name. A write error is logged, shown in status
    ''' label 3, and returns 99. On success the file name appears in status label 2 for a block or
    ''' in label 3 for a release.
    ''' </summary>
    Private Function Txt_BATWrit(ByVal DA As INI_F, ByVal Sno As Integer) As Integer
        Dim wws As String = ""
        Dim WHTstr As String = ""
        Dim Wforuda As String = G_PATH
        Dim sts As Integer = 0
        Dim INFO As String = ""
        Select Case Sno
            Case 0
                wws = "TOMERU.BAT"
                INFO = DA.VALMEDEX_BLOCK
                With LBLBlock
                    .Text = INFO & " [" & wws & "]"
                    .Update()
                End With
                WHTstr = "BLOCK 処理"
            Case 1
                wws = "DELETE.BAT"
                INFO = DA.VALMEDEX_DELETE
                With LBLDelete
                    .Text = INFO & " [" & wws & "]"
                    .Update()
                End With
                WHTstr = "PASS 処理"
        End Select
        Try
            Wforuda = UCase(G_PATH + LOGDirectry) + "\" + wws


            Dim e As System.Text.Encoding = _
                           System.Text.Encoding.GetEncoding("Shift_JIS")
            ' With append set to False, each call replaces the whole file, so a batch file only
            ' ever holds the latest command.
            Dim sw As New StreamWriter(Wforuda, _
            False, _
                e)
            sw.WriteLine(INFO)
            sw.Close()

            sw.Dispose()
        Catch ex As Exception
            WHTstr = ex.Message
            gsbLogOutput("自動", "[Txt_BATWrit]　　", WHTstr, " Date " + Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)

            sts = 99
        End Try
        If sts = 99 Then
            With ToolStripStatusLabel3
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = WHTstr
            End With

        Else
            Select Case Sno
                Case 0
                    With ToolStripStatusLabel2
                        .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                        .Text = wws
                    End With


                Case 1
                    With ToolStripStatusLabel3
                        .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                        .Text = wws
                    End With
            End Select

        End If
        Return sts
    End Function

    ''' <summary>
    ''' Builds the release command VALMEDEX_DELETEA + IP + VALMEDEX_DELETEB for one stored row,
    ''' writes DELETE.BAT and runs it with Bat_GO in mode 1. Only Bat_GO's result is returned; a
    ''' failed write shows up in the status bar only. The row's date text is passed along in
    ''' VALMEDEX_DAYTIME.
    ''' </summary>
    Private Function Del_GO(ByVal DA_S As FLY_F) As Integer
        Dim RA_S As INI_F
        If Len(Trim(DA_S.IPNO)) > 0 Then

            INI_Clear(RA_S)

            RA_S.VALMEDEX_IPNO = Trim(DA_S.IPNO)

            RA_S.VALMEDEX_DELETE = RA_S.VALMEDEX_DELETEA + Trim(RA_S.VALMEDEX_IPNO) + RA_S.VALMEDEX_DELETEB

        End If

        Dim sts As Integer = Txt_BATWrit(RA_S, 1)
        RA_S.VALMEDEX_DAYTIME = Trim(DA_S.日付文字)
        sts = Bat_GO(RA_S, 1)
        Return sts

    End Function
    ''' <summary>
    ''' Runs the block steps from 0 up to Smax. Step 0 shows the row count and copies the log. Step
    ''' 1 takes the IP from it, with 99 when none is found. Step 2 builds both commands, writes both
    ''' batch files and gives 99 if FLY_GPINP finds the IP already stored. Step 3 runs the block.
    ''' Step 4 stores it. After each step DoEvents lets Stop be pressed, and the first nonzero state
    ''' ends the loop. For example, Smax 2 writes the batch files but blocks nothing.
    ''' </summary>
    Private Function Action_GO(ByVal Smax As Integer) As Integer
        Dim RA_S As INI_F
        Dim WF_S As FLY_F
        Dim states As Integer = 0
        Dim WhIP As Integer = 0
        Dim ruhit1 As Integer
        Dim rang As Long = 0
        Dim errorMSG As String = ""

        INI_Clear(RA_S)

        For sno = 0 To Smax


            Select Case sno

                Case 0
                    rang = FLY_GMax("FLY明細", errorMSG)
                    With LBLCount
                        .Text = kanma(rang, 9, 0)
                        .Update()

                    End With
                    LABELCOL(LBL0, 1)

                    ' A -999 from FCopy_Set ends the loop and is returned unchanged unless Stop
                    ' was pressed, so the button handlers reopen the settings.
                    states = FCopy_Set(GINI_S)
                Case 1
                    INI_Clear(RA_S)
                    LABELCOL(LBL1, 1)

                    states = Txt_UPD(RA_S)
                    ' An empty IPNO means Txt_UPD found no client line in the log.
                    If Len(Trim(RA_S.VALMEDEX_IPNO)) = 0 Then
                        errorMSG = "IP情報はありませんでした。"
                        states = 99
                    Else
                        Dim wipa() As String = Split(Trim(RA_S.VALMEDEX_IPNO), ".")
                        ruhit1 = UBound(wipa, 1)
                        ' An IPv4 value splits into four parts, so UBound is 3; a value such as
                        ' "12.34" gives 1 and is rejected with 99.
                        If ruhit1 < 3 Then
                            errorMSG = "IP情報はありませんでした。"
                            states = 99
                        End If
                    End If
                Case 2
                    WhIP = 0
                    LABELCOL(LBL2, 1)
                    Dim wipa() As String = Split(Trim(RA_S.VALMEDEX_IPNO), ".")


                    ' The block command puts the IP in twice, after BLOCKA and after BLOCKB, while
                    ' the release command puts it in once between DELETEA and DELETEB.
                    RA_S.VALMEDEX_BLOCK = RA_S.VALMEDEX_BLOCKA + Trim(RA_S.VALMEDEX_IPNO) + RA_S.VALMEDEX_BLOCKB + Trim(RA_S.VALMEDEX_IPNO)
                    RA_S.VALMEDEX_DELETE = RA_S.VALMEDEX_DELETEA + Trim(RA_S.VALMEDEX_IPNO) + RA_S.VALMEDEX_DELETEB

                    states = Txt_BATWrit(RA_S, 0)
                    If states = 0 Then
                        states = Txt_BATWrit(RA_S, 1)

                    End If
                    If states = 0 Then
                        Fly_Clear(WF_S)
                        WF_S.IPNO = Trim(RA_S.VALMEDEX_IPNO)
                        WF_S.SELECT_NO = 0
                        ' A result of 0 from FLY_GPINP is taken to mean the IP is already
                        ' recorded, so the address is not blocked a second time.
                        If FLY_GPINP(WF_S, "FLY明細") = 0 Then
                            WhIP = 1
                            errorMSG = "同一IP " + RA_S.VALMEDEX_IPNO
                            states = 99

                        End If
                    End If

                Case 3
                    LABELCOL(LBL3, 1)

                    If WhIP = 0 Then

                        states = Bat_GO(RA_S, 0)

                        If states = 0 Then

                            ' LINI_S is replaced only after the block succeeds, and step 4 stores
                            ' whatever it holds.
                            INI_Clear(LINI_S)
                            LINI_S = RA_S

                        Else
                            errorMSG = "バッチ処理は実行出来ませんでした。"
                            states = 99
                        End If
                    End If
                Case 4
                    ' Step 4 reads the form field LINI_S, which step 3 filled during this same
                    ' run; a failed step 3 leaves the loop before this point.
                    If WhIP = 0 And Len(Trim(LINI_S.VALMEDEX_IPNO)) > 0 Then

                        states = FlyDB00.Fly_PUT(LINI_S)

                    End If


            End Select

            Application.DoEvents()

            ' A stop request turns any result into 1, overriding 99 and -999, so no settings
            ' dialog opens after a stop.
            If EVENT_CHK <> 0 Then
                states = 1
            End If
            If states <> 0 Then
                Exit For
            End If
        Next

        If states = 99 Then
            With ToolStripStatusLabel3
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = errorMSG
            End With

            ' In auto mode a 99 (no new IP, a duplicate, an unchanged log) is not an error, so it
            ' becomes 0 and Auto_ACT keeps looping.
            If AUTO_CHK = True Then
                states = 0
            End If
        End If
        ' One more DoEvents lets a Stop click that arrived during the last step still count.
        Application.DoEvents()

        If EVENT_CHK <> 0 Then
            states = 1
        End If

        Return states
    End Function
    ''' <summary>
    ''' Checks ERRORLOG in DA.VALMEDEX_LOGFD and copies it to G_PATH\FLY\LOG\ERRORLOG when TSP_Lchk
    ''' reports a change. A file that cannot be read, an empty file or a failed copy is logged,
    ''' shown in a message box and returns -999. An unchanged file returns 99 without logging. A
    ''' successful copy returns 0 and shows the size of the copy.
    ''' </summary>
    Private Function FCopy_Set(ByVal DA As INI_F) As Integer
        Dim rc As Long
        Dim Wforuda As String = G_PATH + "\FLY\LOG\ERRORLOG"
        Dim WFmeisy As String = ""


        Dim wErrorLog As String = ""
        Dim rsize As Long = 0
        Dim states As Integer = 0
        Try
            wErrorLog = Trim(DA.VALMEDEX_LOGFD) + "\ERRORLOG"
            With LBLOG
                .Text = Trim(wErrorLog)
                .Update()
            End With


            Dim cfi As IO.FileInfo = New System.IO.FileInfo(wErrorLog)
            ' FileInfo.Length throws FileNotFoundException for a missing file, which lands in the
            ' Catch with states 1.
            rsize = cfi.Length

        Catch ex As Exception
            WFmeisy = ex.Message
            states = 1
        End Try
        If states = 0 Then
            If rsize = 0 Then
                WFmeisy = DA.VALMEDEX_LOGFD + " に、[ERRORLOG] は見つかりません。"
            Else
                states = TSP_Lchk(wErrorLog)
                If states <> 0 Then

                    WFmeisy = "[ERRORLOG] は未更新。"
                    states = 99

                Else
                    Wforuda = G_PATH + "\FLY\LOG\ERRORLOG"
                    With LBLOG2
                        .Text = Trim(Wforuda)
                        .Update()
                    End With
                    Try
                        rc = CopyFile(wErrorLog, Wforuda, 0)
                        If rc = 0 Then
                            WFmeisy = G_PATH + "\FLY\LOG にコピー出来ませんでした。"
                        End If
                    Catch ex As Exception
                        WFmeisy = ex.Message
                        states = 1
                    End Try
                End If

            End If
        End If
        ' Every message except the "unchanged" case is logged and shown here, and -999 marks it
        ' for the callers.
        If Len(Trim(WFmeisy)) > 0 And states <> 99 Then

            gsbLogOutput("処理", "[コピー処理]　　　 ", WFmeisy, " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)


            MsgBox(WFmeisy, MsgBoxStyle.Exclamation, "メッセージ")
            states = -999
        End If

        ' rc stays 0 unless CopyFile ran and succeeded, so only a completed copy forces success
        ' here.
        If rc <> 0 Then
            states = 0
        End If

        If states <> 0 Then
            ' The -999 case has already shown its message; this shows the "not updated" 99
            ' message, and only outside auto mode.
            If AUTO_CHK = False And states <> -999 Then
                MsgBox(WFmeisy, MsgBoxStyle.Exclamation, "メッセージ")

            End If
        Else
            Dim wfi As IO.FileInfo = New System.IO.FileInfo(Wforuda)

            rsize = wfi.Length
            WFmeisy = "コピーサイズは、" + CStr(rsize) + "Byte です。"
            With ToolStripStatusLabel2
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = WFmeisy
            End With

        End If

        Return states


    End Function

    ''' <summary>
    ''' True enables every action control and shows Endbutton. False disables them and shows
    ''' StopButton at Endbutton's position, so Stop is the only button available during a run.
    ''' Callers pair False with the wait cursor and True with the default cursor.
    ''' </summary>
    Private Sub Button_VB(ByVal wmode As Boolean)
        Dim bbch As Boolean = False
        If wmode = False Then
            bbch = True
        End If

        With LGReadButton
            .Enabled = wmode
        End With
        With WaitChk
            .Enabled = wmode
        End With
        With Thun
            .Enabled = wmode
        End With

        With ManuButton
            .Enabled = wmode
        End With

        With AutoButton
            .Enabled = wmode
        End With
        With ReadButton
            .Enabled = wmode
        End With
        With INIButton
            .Enabled = wmode
        End With

        With DELButton
            .Enabled = wmode
        End With
        With OKButton
            .Enabled = wmode
        End With

        With Endbutton
            .Visible = wmode
        End With
        With StopButton
            .Visible = bbch
            If bbch = True Then
                .Top = Endbutton.Top
                .Left = Endbutton.Left
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reads the whole ERRORLOG from the live log folder and passes its bytes to GetCode, which
    ''' names the encoding. A nonempty name replaces L_enc and returns 0; otherwise 1 is returned
    ''' and L_enc stays as it was. FileMode.Open throws for a missing file, and nothing here catches
    ''' that exception.
    ''' </summary>
    Private Function TXT_EncodingGet() As Integer

        Dim wffp As String = ""

        Dim enc As Encoding = Nothing
        Dim WFFINS As String = "ERRORLOG"
        Dim wfl As System.IO.FileStream
        Dim sts As Integer
        sts = 1

        L_FORUDA = G_PATH + LOGDirectry

        wffp = UCase(L_FORUDA)

        wfl = New System.IO.FileStream(wffp + "\" + WFFINS, IO.FileMode.Open, IO.FileAccess.Read)
        ' An upper bound of Length - 1 gives exactly Length bytes; an empty file gives a
        ' zero-length array.
        Dim datas(wfl.Length - 1) As Byte
        wfl.Read(datas, 0, datas.Length)
        wfl.Close()
        wfl.Dispose()


        L_EncName = ""
        enc = GetCode(datas, L_EncName)
        If Len(Trim(L_EncName)) > 0 Then
            L_enc = enc
            sts = 0
        End If

        Return sts
    End Function
    'Tail
    Private Function Tail(ByVal path As String, _
            Optional ByVal lines As Integer = 1, _
            Optional ByVal encoding As String = _
        "UTF-8") As String
        Const BufferSize As Integer = 32
        Dim TotalSize As Integer = 0
        Dim Offset As Integer = 0
        Dim LineCount As Integer = 0
        Dim Seek As Integer = 0
        Dim Buffer(BufferSize - 1) As Byte
        Dim Initial As Boolean = True
        Dim [Continue] As Boolean = False
        Dim Found As Integer = 0

        Using fs As New IO.FileStream( _
            path, _
            IO.FileMode.Open, _
            IO.FileAccess.Read, _
            IO.FileShare.ReadWrite _
        )
            Do While (True)

                ' Evaluate how much of the file we need to examin
                TotalSize = Math.Min(CInt(fs.Length), (Seek + 1) * BufferSize)

                Found = 0

                ' Check if we need to read more
                If (fs.Length <= Seek * BufferSize) Then

                    ' Do we have indications we are ready?
                    If LineCount > 0 OrElse fs.Length > 0 Then
                        Exit Do
                    Else
                        Throw New ArgumentOutOfRangeException("NOT FOUND DATA")
                    End If

                End If

                ' Seek to the appropriate location
                ' The seek specifies how far backwards from the end of the file.
                fs.Seek(-TotalSize, IO.SeekOrigin.End)

                ' Load up our data
                Offset = TotalSize - (BufferSize * Seek)

                ' Read Data
                Dim I As Integer = 0
                For I = 0 To Offset - 1
                    I += fs.Read(Buffer, I, Offset - I)
                Next

                ' Parse the data we've read
                For I = Offset - 1 To 0 Step -1
                    ' On the first chunk an LF in the last byte ends the final line instead of
                    ' starting a new one, so it is not counted.
                    If Buffer(I) = 10 AndAlso (Not Initial OrElse I <> Offset - 1) Then
                        LineCount += 1

                        If LineCount = lines Then

                            ' Setup to read only what we need
                            Found = I + 1
                            [Continue] = True

                            ' Break out of the loop
                            Exit For

                        End If

                    End If

                Next

                ' Determine if we have to exit the loop
                Initial = False

                ' Check if we have enough data to stop
                If [Continue] Then
                    Exit Do
                End If

                ' Get ready to read in more data
                Seek += 1

            Loop

            ' Read the data
            fs.Seek(-TotalSize + Found, IO.SeekOrigin.End)

            ' Build you final string
            Using sr As New IO.StreamReader(fs, System.Text.Encoding.GetEncoding(932))

                Return sr.ReadToEnd

            End Using

        End Using

    End Function

    ''' <summary>
    ''' Detects the encoding and shows the last 6 lines of the copied ERRORLOG in a message box;
    ''' Tail decodes with its fixed code page whatever name is passed. The function has no Return,
    ''' so it gives back 0.
    ''' </summary>
    Private Function Txt_UPD2() As Integer
        Dim w続き As String
        Dim state As Integer = 0
        Dim WFname As String = G_PATH + "\FLY\LOG\ERRORLOG"

        L_EncName = ""
        state = TXT_EncodingGet()

        w続き = Tail(WFname, 6, L_EncName)
        MessageBox.Show(w続き)

    End Function
    ''' <summary>
    ''' Scans every line of ERRORLOG in the live log folder. For each line holding "[クライアント", it
    ''' takes the digits and dots just before the first "]" as the IP and the text before "ログオン" as
    ''' the date and time, so the last matching line wins. DA is filled only when an IP was found. A
    ''' stop request ends the scan with state 1.
    ''' </summary>
    Private Function Txt_UPD(ByRef DA As INI_F) As Integer
        Dim state As Integer
        Dim wcno As Integer
        Dim Wforuda As String = ""
        Dim ChkSTR As String = "ERRORLOG"

        Dim W1IPNO As String = ""
        Dim W1DAYTIME As String = ""
        Dim W1STR As String = ""
        Dim sch As IO.StreamReader
        Dim wstr As String = ""
        Dim wIP As String = ""
        Dim ldex As Integer = 0
        L_FORUDA = G_PATH + LOGDirectry
        L_EncName = ""
        ' state is always 0 here, so the encoding check always runs. A nonzero result from
        ' TXT_EncodingGet is carried out as the return value even though the file is still read.
        If state = 0 Then
            state = TXT_EncodingGet()
        End If
        Wforuda = UCase(L_FORUDA)
        ' A detected EUC encoding is replaced by code page 932 for reading; any other name uses
        ' L_enc.
        If InStr(1, Trim(L_EncName), "EUC") = 0 Then
            sch = New StreamReader(Wforuda + "\" + ChkSTR, L_enc)
        Else

            sch = New StreamReader(Wforuda + "\" + ChkSTR, Encoding.GetEncoding(932))
        End If

        With LBL_LOG
            .Text = ""
        End With


        With LBL_IP
            .Text = ""
        End With

        While sch.Peek() > -1
            wstr = sch.ReadLine
            wcno = 0
            If InStr(wstr, "[クライアント") <> 0 Then
                wcno = 1
            End If

            If wcno <> 0 And EVENT_CHK = 0 Then

                ldex = wstr.IndexOf("]")

                ' IndexOf returns -1 when "]" is absent, so such lines keep the IP found on an
                ' earlier line.
                If ldex > 0 Then
                    W1IPNO = ""
                    ' Walks left from "]" and stops at the first character that is neither a digit
                    ' nor a dot, such as the space after a colon.
                    For I As Integer = ldex - 1 To 0 Step -1
                        Dim p As String = wstr.Substring(I, 1)
                        '数字だったら

                        If IsNumeric(p) Or Trim(p) = "." Then

                            W1IPNO = p + W1IPNO

                        Else

                            Exit For

                        End If
                    Next
                    W1STR = wstr

                    wIP = W1IPNO

                End If


                ' Subtracting 1 makes the loop below end at the character just before "ログオン". A
                ' missing word gives -2 and is skipped, as is a word found at index 0 or 1.
                ldex = wstr.IndexOf("ログオン") - 1

                If ldex > 0 Then
                    W1DAYTIME = ""
                    For I As Integer = 0 To ldex
                        Dim p As String = wstr.Substring(I, 1)
                        W1DAYTIME = W1DAYTIME + p
                    Next
                End If
            End If
            Application.DoEvents()

            If EVENT_CHK <> 0 Then
                state = 1
                Exit While
            End If

        End While


        With LBL_LOG
            .Text = W1STR
            .Update()
        End With


        With LBL_IP

            .Text = wIP
            .Update()
        End With

        If Len(Trim(wIP)) > 0 Then

            DA.VALMEDEX_IPNO = Trim(wIP)
            DA.VALMEDEX_DAYTIME = Trim(W1DAYTIME)
        End If

        sch.Close()
        sch.Dispose()
        Return state


    End Function

    ''' <summary>
    ''' Reads a tab-separated file named L_NAme. The first line's tab count sets wland, the expected
    ''' UBound. Blank lines (under 2 characters after trimming) are skipped. WdxC counts data lines
    ''' whose field count differs: with a header "a\tb\tc" (wland 2), a line holding three tabs adds
    ''' 1. The scan stops at a line without tabs, and the counters stay local; the function returns
    ''' the state from TXT_EncodingGet.
    ''' </summary>
    Private Function Txt_UPDbk() As Integer
        Dim state As Integer
        Dim wlcount As Integer = 0
        Dim wland As Integer = 0
        Dim grecno As Long
        Dim readCnt As Long
        Dim messageStr As String
        Dim messageSplit() As String
        Dim WfrontChk As Integer = 0
        Dim Wforuda As String = ""
        Dim wstr As String = ""
        Dim WdxC As Integer = 0
        Dim W3MAX As Integer = 0

        Dim ChkSTR As String = ""

        Dim Wmessage As String = ""


        Dim W分R As String = vbTab
        Dim sch As IO.StreamReader

        L_EncName = ""
        If state = 0 Then
            state = TXT_EncodingGet()
        End If
        grecno = 1
        Wforuda = UCase(L_FORUDA)
        ChkSTR = L_NAme
        If InStr(1, Trim(L_EncName), "EUC") = 0 Then
            sch = New StreamReader(Wforuda + "\" + ChkSTR, L_enc)
        Else

            sch = New StreamReader(Wforuda + "\" + ChkSTR, System.Text.Encoding.GetEncoding(932))
        End If

        wlcount = 0

        'ワークに取り込み


        messageStr = sch.ReadLine
        messageSplit = Split(messageStr, W分R)
        If wland = 0 Then
            wland = UBound(messageSplit, 1)
        End If
        messageStr = sch.ReadLine

        Do While Len(Trim(messageStr)) < 2 And sch.Peek() > -1
            messageStr = sch.ReadLine
        Loop

        wlcount = 0
        While sch.Peek() > -1

            If WfrontChk > 0 Then
                messageStr = sch.ReadLine
                Do While Len(Trim(messageStr)) < 2 And sch.Peek() >= 0
                    messageStr = sch.ReadLine
                    If Len(Trim(messageStr)) < 2 Then
                        Exit While
                    End If
                Loop
            End If
            WfrontChk = 1

            messageSplit = Split(messageStr, W分R)

            wstr = ""

            Wmessage = ""
            W3MAX = UBound(messageSplit, 1)
            wlcount = 0
            If W3MAX = 0 Or messageStr = Nothing Then
                Exit While
            End If

            For wxcnt = 0 To W3MAX

                wstr = wstr + messageSplit(wxcnt)

                Wmessage = messageSplit(wxcnt)
                Select Case wlcount
                    Case 0
                        If W3MAX <> wland Then
                            WdxC = WdxC + 1
                        End If
                    Case 1

                    Case 2

                    Case 3

                    Case 4
                    Case 5
                End Select
                If state <> 0 Then

                    Exit For
                End If
                wlcount = wlcount + 1
            Next

            If state <> 0 Then
                sch.Close()
                sch.Dispose()
                Return state
            End If
            If state <> 0 Then

                GoTo noend
            End If

            readCnt = readCnt + 1
            grecno = grecno + 1
        End While
noend:
        sch.Close()
        sch.Dispose()
        grecno = readCnt
        Return state

    End Function

    ''' <summary>
    ''' Starts a batch file at a fixed path with the "RunAs" verb, which asks Windows to run it
    ''' elevated and can show a consent prompt.
    ''' </summary>
    Private Sub bat1()
        Dim startInfo As New System.Diagnostics.ProcessStartInfo()
        startInfo.Verb = "RunAs"
        startInfo.FileName = "C:\00YOU\00File\Fblock.bat"

        System.Diagnostics.Process.Start(startInfo)
    End Sub
    ''' <summary>
    ''' Same as bat1 for the fixed release batch file.
    ''' </summary>
    Private Sub bat2()
        Dim startInfo As New System.Diagnostics.ProcessStartInfo()
        startInfo.Verb = "RunAs"
        startInfo.FileName = "C:\00YOU\00File\FDelete.bat"

        System.Diagnostics.Process.Start(startInfo)
    End Sub

    ''' <summary>
    ''' Logs a close that did not come from the end button. FormClosing and FormClosed log the same
    ''' case, so one such close can write up to three entries.
    ''' </summary>
    Private Sub FlyMenu_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If VALMEDEX_END = 0 Then

            gsbLogOutput("処理", "[終了]ボタン以外 ", "Disposed 終了。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End If

    End Sub
    ''' <summary>
    ''' Loads wait record 1, inserting it with 1 hour and ONOFF 0 when it is missing, and shows its
    ''' hours in Thun. A stored value of 0 or less checks WaitChk for no-release mode. Setting
    ''' Checked in code does not raise Click, so Chk_Col is called here to apply the state. Load's
    ''' Text_Act(0) unchecked the box earlier, and this handler is what restores the stored state.
    ''' </summary>
    Private Sub FlyMenu_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim WA_S As WAIT_F
        Dim WCHK As Integer
        PFBOX.Visible = False
        LBLCount.Text = kanma("0", 9, 0)
        WAIT_Clear(WA_S)
        WA_S.登録番号 = 1
        WCHK = FlyDB01.WAIT_Ginput(WA_S)
        If WCHK <> 0 Then
            WA_S.WAITHUN = 1
            WA_S.ONOFF = 0
            WCHK = FlyDB01.WAIT_GINS(WA_S)
        End If
        ' After an insert WA_S still holds the 1 hour, so a new installation shows 1.
        If WA_S.WAITHUN > 0 Then

            With Thun
                .Text = skanma(WA_S.WAITHUN, .MaxLength, 1)
                .SelectionLength = .MaxLength
            End With
        Else
            With Thun
                .Text = skanma("0.0", .MaxLength, 1)
            End With
            With WaitChk
                .Checked = True
            End With

        End If
        Chk_Col()
    End Sub


    ''' <summary>
    ''' Sets up the grid, the form and the folders, then reads the license registry. Everything else
    ''' runs only when InitApplication returns 0. After resetting the controls it loads the settings
    ''' and, if they are missing, offers FlyPC to create them. If Reg_Read in mode 1 fails it shows
    ''' FormKey: VALMEDEX_KEY 1 closes the form and 999 hides the key controls. Otherwise the trial
    ''' date decides whether FormKey appears again, and the registry is written back unless the key
    ''' was confirmed.
    ''' </summary>
    Private Sub FlyMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim AGINI_S As INI_F
        Dim WHTstr As String = ""
        Dim WORDS As Integer = 0
        Dim WW_KEY As String = ""
        Dim WW_KEYNO As String = ""
        Grid_Set()
        Form_Set(Me, 2)

        Kihon_Dir()
        'INI保守ー初期値読込み
        INI_Clear(AGINI_S)

        WORDS = 0


        Button_VB(True)

        LABELCOL(LBL0, 0)
        LABELCOL(LBL1, 0)
        LABELCOL(LBL2, 0)
        Virjyon()
        FLYREG_Clear(LFLYREG_S)
        FLYREG_Clear(GFLYREG_S)

        Dim state As Integer = LBASReg.Reg_Read(LFLYREG_S, 0)
        'キー選択
        If Len(Trim(LBLi.Text)) > 0 Then


            If Len(Trim(LFLYREG_S.KEYSEL)) > 0 And IsNumeric(LFLYREG_S.KEYSEL) Then
                LBLi.Text = Trim(LFLYREG_S.KEYSEL)
            End If
            ' KEYNO is the last character of LBLi's text, used to look up the license string.
            GFLYREG_S.KEYNO = Microsoft.VisualBasic.Right(Trim(LBLi.Text), 1)
            GFLYREG_S.KEYStr = GLicense_Get(GFLYREG_S.KEYNO)
        End If

        With LBLDELMSG
            .Text = ""
        End With
        VALMEDEX_END = 0
        '初回インストール設定
        AUTO_CHK = False

        Mstate = InitApplication()
        If Mstate = 0 Then
            Text_Act(0)
            Mstate = InI_Get(AGINI_S)
            If Mstate = 0 Then

                INI_Clear(GINI_S)
                GINI_S = AGINI_S

            Else
                ' WHTstr is still empty here, so the first message about the missing INI file is
                ' the one shown.
                If Len(Trim(WHTstr)) = 0 Then
                    WORDS = MessageBox.Show("「FLY.INI」 ファイルがありません。" + vbLf + "作成しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)


                Else
                    WORDS = MessageBox.Show(WHTstr + " 未登録です。" + vbLf + "作成しますか？。", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                End If


                ' MessageBox.Show returns DialogResult.OK, which is 1, when the user agrees to
                ' create the settings.
                If WORDS = 1 Then
                    Dim FlyPC As New FlyPC
                    FlyPC.ShowDialog(Me)
                    FlyPC.Dispose()
                    INI_Clear(AGINI_S)
                    Mstate = InI_Get(AGINI_S)
                    If Mstate = 0 Then
                        INI_Clear(GINI_S)
                        GINI_S = AGINI_S
                    End If

                End If


            End If

            state = LBASReg.Reg_Read(LFLYREG_S, 1)
            If state <> 0 Then
                VALMEDEX_KEY = 0
                Dim WformKey As New FormKey
                WformKey.ShowDialog(Me)
                WformKey.Dispose()

                If VALMEDEX_KEY = 1 Then
                    Me.Close()
                    Exit Sub
                ElseIf VALMEDEX_KEY = 999 Then
                    MsgBox("有難うございます。" + vbLf + "ライセンスキー入力を確認したしました。", MsgBoxStyle.Exclamation, "メッセージ")

                Else
                    state = LBASReg.Reg_Read(LFLYREG_S, 1)
                End If
            End If
            If VALMEDEX_KEY = 999 Then
                With LBKey
                    .Text = ""
                    .Visible = False
                End With
                With KeyButton

                    .Visible = False
                End With
            Else
                ' WDay starts as a time-only value. If KEYDAY's year is not after 1950, WDay keeps
                ' it, and its yyyyMMdd text sorts before today, so the expiry branch runs.
                Dim WDay As Date = "00:00:00"

                Try
                    If Val(Format(LFLYREG_S.KEYDAY, "yyyy")) > 1950 Then
                        VALMEDEX_GENDODAY = Format(LFLYREG_S.KEYDAY, "yyyy/MM/dd")

                        WDay = DateValue(VALMEDEX_GENDODAY)

                        With LBKey
                            .Text = "[試用限度日] " + Format(WDay, "yyyy/MM/dd")
                        End With
                    Else

                    End If
                    ' Fixed-width yyyyMMdd strings compare in date order; using >= means the trial
                    ' ends on the limit day itself.
                    If Format(Now, "yyyyMMdd") >= Format(WDay, "yyyyMMdd") Then


                        MessageBox.Show("ご使用ありがとうございました。" + vbLf + vbLf + "[試用限度日] " + Format(WDay, "yyyy年MM月dd日") + vbLf + "[本日の日付] " + Format(Now, "yyyy年MM月dd日") + vbLf + vbLf + "期限切れとなりました。", "メッセージ")
                        Dim WformKey As New FormKey
                        WformKey.ShowDialog(Me)
                        WformKey.Dispose()
                        If VALMEDEX_KEY = 1 Then
                            Me.Close()
                            Exit Sub
                        ElseIf VALMEDEX_KEY = 999 Then
                            MsgBox("有難うございます。" + vbLf + "ライセンスキー入力を確認したしました。", MsgBoxStyle.Exclamation, "メッセージ")


                            With LBKey
                                .Text = ""
                                .Visible = False
                            End With
                            With KeyButton

                                .Visible = False
                            End With


                        End If
                    End If

                Catch ex As Exception
                    WHTstr = ex.Message
                    gsbLogOutput("処理", "[起　動]時エラー ", WHTstr, " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

                End Try
            End If
            With LBLCount
                .Text = kanma("0", 9, 0)
            End With

            ' The registry record is written back only when the key was not confirmed during this
            ' load.
            If VALMEDEX_KEY <> 999 Then
                GFLYREG_S = LFLYREG_S
                WW_KEY = VALMEDEX_KEYSTR
                WW_KEYNO = VALMEDEX_KEYNOSTR


                state = LBASReg.Reg_Writ(LFLYREG_S)

            End If
        End If
    End Sub


    ''' <summary>
    ''' VALMEDEX_END = 1 stops the close and dispose handlers from logging a close that did not come
    ''' from the button.
    ''' </summary>
    Private Sub Endbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Endbutton.Click

        gsbLogOutput("処理", "[終　了]　　　 　", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        VALMEDEX_END = 1
        Application.Exit()


    End Sub

    ''' <summary>
    ''' Runs steps 0 to 2: copy the log, extract the IP and write both batch files, without running
    ''' the block. The button and cursor state is touched only outside auto mode. On -999, INI_GREAD
    ''' opens the settings and restores the controls itself.
    ''' </summary>
    Private Sub ReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadButton.Click
        Dim state As Integer = 0
        If TIMER_CHK = 0 Then
            Me.Cursor = Cursors.WaitCursor
            Button_VB(False)
        End If
        gsbLogOutput("処理", "[情報セット実行]　", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

        Text_Act(1)


        state = Action_GO(2)
        If state = -999 Then

            state = INI_GREAD()

        Else
            If TIMER_CHK = 0 Then
                Button_VB(True)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs every step once, including the block and the database record; Action_GO has no step 5,
    ''' so that pass does nothing.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim state As Integer = 0
        If TIMER_CHK = 0 Then
            Me.Cursor = Cursors.WaitCursor
            Button_VB(False)
        End If
        gsbLogOutput("処理", "[実　行]　　　   ", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

        Text_Act(1)


        state = Action_GO(5)

        If state = -999 Then
            state = INI_GREAD()

        Else
            If TIMER_CHK = 0 Then
                Button_VB(True)
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' The running loops execute on the UI thread and call DoEvents, which lets this handler run;
    ''' the new EVENT_CHK value takes effect at their next poll.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        EVENT_CHK = Stop_Chk()
        gsbLogOutput("処理", "[中　止]　　　　　", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

    End Sub

    ''' <summary>
    ''' Reloads the blocked-address grid and the row count from the database.
    ''' </summary>
    Private Sub DELButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELButton.Click
        If TIMER_CHK = 0 Then
            Me.Cursor = Cursors.WaitCursor
            Button_VB(False)
        End If

        gsbLogOutput("処理", "[ブロック削除読込]", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

        Fly_Read()

        If TIMER_CHK = 0 Then
            Button_VB(True)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Opens the settings dialog; GINI_S is replaced only when the settings can be read back.
    ''' </summary>
    Private Sub INIButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INIButton.Click
        Dim WA_S As INI_F
        Dim state As Integer = 0
        gsbLogOutput("処理", "[INI保守]　　　　", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        Dim FlyPC As New FlyPC
        FlyPC.ShowDialog(Me)
        FlyPC.Dispose()
        state = InI_Get(WA_S)

        If state = 0 Then
            INI_Clear(GINI_S)
            GINI_S = WA_S

        End If

    End Sub

    Private Sub meidat_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles meidat.MouseEnter
        With LBLMeidat

            .Text = "表示情報をクリック選択する事により解除対象にできます。"
        End With
    End Sub

    Private Sub meidat_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles meidat.MouseLeave
        With LBLMeidat

            .Text = ""
        End With
    End Sub

    ''' <summary>
    ''' Releases the selected blocked address. It is refused while DELButton is disabled, which
    ''' Button_VB(False) does during any run. After confirmation it writes DELETE.BAT, runs it
    ''' through Bat_GO in mode 1, removes the row with FLY_GPDEL and reloads the grid. A failure
    ''' shows a message.
    ''' </summary>
    Private Sub meidat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles meidat.Click
        Dim WF_S As FLY_F
        Dim wDEL_S As INI_F
        Dim state As Integer = 1
        Dim CNT As Integer
        Dim WFilename As String = "FLY明細"
        CNT = meidat.Rows.GetRowCount(DataGridViewElementStates.Selected)
        Fly_Clear(WF_S)
        If DELButton.Enabled = False Then
            MessageBox.Show("自動実行中は、使用不可です。", "メッセージ")
            Exit Sub
        End If
        With meidat

            If CNT > 0 Then


                ' Trim of an empty cell's Nothing value gives "", so blank cells count as missing.
                If Len(Trim(.CurrentRow.Cells(0).Value)) > 0 Then
                    If Len(Trim(.CurrentRow.Cells(0).Value)) > 0 Then WF_S.日付文字 = Trim(.CurrentRow.Cells(0).Value.ToString)
                    If Len(Trim(.CurrentRow.Cells(1).Value)) > 0 Then WF_S.IPNO = Trim(.CurrentRow.Cells(1).Value.ToString)


                End If
                If Len(Trim(WF_S.IPNO)) > 0 Then


                    If MessageBox.Show("[" + Trim(WF_S.IPNO) + "] 受信規則より削除しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                        INI_Clear(wDEL_S)
                        wDEL_S.VALMEDEX_IPNO = Trim(WF_S.IPNO)
                        wDEL_S.VALMEDEX_DELETE = wDEL_S.VALMEDEX_DELETEA + Trim(wDEL_S.VALMEDEX_IPNO) + wDEL_S.VALMEDEX_DELETEB

                        state = Txt_BATWrit(wDEL_S, 1)

                        wDEL_S.VALMEDEX_DAYTIME = Trim(WF_S.日付文字)
                        ' Bat_GO's result replaces the write result, so only running the release
                        ' decides whether the row is deleted.
                        state = Bat_GO(wDEL_S, 1)
                        If state = 0 Then
                            WF_S.SELECT_NO = 0
                            state = FLY_GPDEL(WF_S, WFilename)
                            If state = 0 Then

                                With ToolStripStatusLabel3
                                    .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                                    .Text = "[" + Trim(WF_S.IPNO) + "] を解放"
                                End With
                                With LBLDELMSG

                                    .Text = "[" + Trim(WF_S.IPNO) + "] を解放"
                                    .Update()
                                End With
                            End If


                            ' This entry is written whenever Bat_GO succeeded, even if FLY_GPDEL
                            ' then failed.
                            gsbLogOutput("処理", "[" + Trim(WF_S.IPNO) + "]", "を解放しました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
                            Fly_Clear(WF_S)

                            If state = 0 Then
                                Fly_Read()
                            End If
                        End If
                        If state <> 0 Then
                            MessageBox.Show("[" + Trim(wDEL_S.VALMEDEX_IPNO) + "] を解放出来ませんでした。", "メッセージ")
                            state = 0
                        End If
                    Else
                        state = 0
                    End If
                End If
            End If

        End With
        ' state stays 1 when no row is selected or the row has no IP. A release, done or not, and
        ' a "No" answer set it to 0, so no message is shown.
        If state <> 0 Then
            MessageBox.Show("情報を選択して下さい。", "メッセージ")
        End If
    End Sub

    ''' <summary>
    ''' Checks the input with Inp_CHK, asks for confirmation, then switches auto mode. Starting auto
    ''' mode runs Auto_ACT synchronously, so this handler returns only after the loop ends. On -999
    ''' the settings dialog opens; otherwise the buttons, cursor and flags are reset.
    ''' </summary>
    Private Sub AutoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoButton.Click
        Dim AutoChk As Boolean = False
        Dim state As Integer = 0

        Dim meMSG As String = ""

        If Inp_CHK() <> 0 Then
            Exit Sub

        Else

        End If

        If AUTO_CHK = False Then
            meMSG = "自動処理を始動しますか？"
            AutoChk = True
        Else
            meMSG = "自動処理を中止しますか？"
            AutoChk = False
        End If
        If MessageBox.Show(meMSG, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then


            gsbLogOutput("処理", "[自動実行]　　　 ", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)


            EVENT_CHK = 0
            AUTO_CHK = AutoChk
            Select Case AutoChk
                Case True
                    TIMER_CHK = 1
                    Me.Cursor = Cursors.WaitCursor
                    Button_VB(False)

                    state = Auto_ACT()
                    If state = -999 Then
                        state = INI_GREAD()
                    Else
                        TIMER_CHK = 0
                        Me.Cursor = Cursors.Default
                        Button_VB(True)
                        AUTO_CHK = False
                    End If
                Case Else
                    TIMER_CHK = 0

                    Me.Cursor = Cursors.Default
                    Button_VB(True)
                    LBLTimer.Text = ""
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Repeats Action_GO(4) until a nonzero state or a stop request; a -999 result ends the loop at
    ''' once. In release mode with hours above 0, Fly_OLDDEL frees old blocks after each pass.
    ''' Between passes the loop waits 7 × 900 ms, about 6.3 seconds, resetting the step labels from
    ''' LBL3 down to LBL0 and refreshing the clock. DoEvents runs after every sleep so Stop can
    ''' interrupt. On exit it clears the auto flags and enables the buttons again.
    ''' </summary>
    Private Function Auto_ACT() As Integer
        Dim state As Integer = 0
        Dim endflg As Integer = 0
        Dim MM As Integer = 0
        Dim WHTime As Single
        Application.DoEvents()

        If MessageBox.Show("[フォームを最小化しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Me.WindowState = FormWindowState.Minimized
        End If


        Do


            state = Action_GO(4)
            If state = -999 Then

                gsbLogOutput("自動", "[AUTO_ACT] 　　　", "state " + CStr(state) + " Exit Do", " Date " + Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)
                Exit Do
            End If
            WHTime = 0
            With WaitChk
                If .Checked = True Then
                    LBLST = 1
                Else
                    LBLST = 0

                End If
            End With
            If LBLST = 0 Then
                With Thun
                    If IsNumeric(.Text) Then
                        WHTime = kanmanukiSng(.Text)
                    End If
                End With
            End If

            ' A blank, non-numeric or zero hour count also means no release.
            If WHTime = 0 Then
                LBLST = 1
            End If
            If LBLST = 0 Then
                endflg = Fly_OLDDEL()
            End If
            If state = 0 Then
                Application.DoEvents()
                If EVENT_CHK = 0 Then
                    ' Sleeping in 900 ms slices with DoEvents keeps the form responsive and lets a
                    ' stop be noticed within about a second.
                    For i As Integer = 0 To 6
                        Threading.Thread.Sleep(900)
                        Application.DoEvents()
                        Select Case i

                            Case 0
                                LABELCOL(LBL3, 0)
                            Case 1
                                LABELCOL(LBL2, 0)
                            Case 2
                                LABELCOL(LBL1, 0)

                            Case 3
                                LABELCOL(LBL0, 0)

                                Text_Act(1)
                        End Select
                        With ToolStripStatusLabel1
                            .Text = Now.ToString("yyyy/MM/dd HH:mm:ss")
                        End With

                        Application.DoEvents()
                        If EVENT_CHK <> 0 Then
                            state = 1
                            Exit For
                        End If
                    Next
                End If
            End If
            ' Any stop request becomes state 1, which ends the Do loop.
            If EVENT_CHK <> 0 Or state <> 0 Then
                state = 1
            End If

        Loop Until state <> 0
        LABELCOL(LBL0, 0)
        LABELCOL(LBL1, 0)
        LABELCOL(LBL2, 0)
        Text_Act(1)
        If state <> 0 Then

            AUTO_CHK = False
            TIMER_CHK = 0
            LBLTimer.Text = ""


            With ToolStripStatusLabel3
                .ForeColor = Color.FromArgb(&HD2, &H0, &H0)
                .Text = "[自動処理]停止しました。"

            End With
            If EVENT_CHK <> 0 Then
                gsbLogOutput("処理", "[自動処理]　　　 ", "停止しました。ユーザーによる停止。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
            Else
                gsbLogOutput("処理", "[自動処理]　　　 ", "停止しました。state =" + CStr(state), " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
            End If

            Me.Cursor = Cursors.Default
            Button_VB(True)

        End If


        Return state
    End Function

    ''' <summary>
    ''' Selecting all the text on click means typing replaces the whole hour value.
    ''' </summary>
    Private Sub Thun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Thun.Click
        With Thun
            .SelectionStart = 0
            .SelectionLength = .MaxLength
        End With
    End Sub

    Private Sub Thun_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Thun.Enter
        With Thun
            .SelectionStart = 0
            .SelectionLength = .MaxLength
        End With
    End Sub

    ''' <summary>
    ''' On Enter or Tab the hour value is parsed and reformatted. Zero shows a warning. Any other
    ''' value is saved as wait record 1 with ONOFF 0, inserted when WAIT_Ginput reports the record
    ''' missing, and logged. Focus then moves to DELButton; text that is not numeric keeps the focus
    ''' in Thun.
    ''' </summary>
    Private Sub Thun_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Thun.PreviewKeyDown
        Dim WA_S As WAIT_F
        Dim states As Integer = 0
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Dim WB_S As WAIT_F
            WAIT_Clear(WA_S)
            With Thun
                If IsNumeric(.Text) Then

                    WA_S.WAITHUN = kanmanukiSng(.Text)
                    .Text = skanma(WA_S.WAITHUN, .MaxLength, 1)

                    If WA_S.WAITHUN = 0 Then


                        MessageBox.Show("[0.0]です。" + vbLf + "入力して下さい。", "メッセージ")


                    Else
                        WB_S.登録番号 = 1
                        states = FlyDB01.WAIT_Ginput(WB_S)
                        WA_S.登録番号 = 1
                        WA_S.ONOFF = 0
                        If states <> 0 Then
                            states = FlyDB01.WAIT_GINS(WA_S)
                        Else
                            states = FlyDB01.WAIT_GUPD(WA_S)

                        End If
                        gsbLogOutput("処理", "[解除時間 " + skanma(WA_S.WAITHUN, Thun.MaxLength, 1) + "]", "入力されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

                    End If
                    e.IsInputKey = True
                    DELButton.Focus()
                Else

                    .Focus()
                End If
            End With


        End If
    End Sub

    ''' <summary>
    ''' Shows the license dialog. A result of 1 exits the application and 999 hides the key
    ''' controls. Any other result shows the trial limit again from VALMEDEX_GENDODAY, and a date
    ''' that cannot be parsed is ignored silently.
    ''' </summary>
    Private Sub KeyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyButton.Click
        Dim WDay As Date = "00:00:00"
        Dim WKEY2 As New FormKey
        VALMEDEX_KEY = 0
        WKEY2.ShowDialog(Me)
        WKEY2.Dispose()
        If VALMEDEX_KEY = 1 Then
            Application.Exit()
            Exit Sub
        ElseIf VALMEDEX_KEY = 999 Then
            MsgBox("有難うございます。" + vbLf + "ライセンスキー入力を確認したしました。", MsgBoxStyle.Exclamation, "メッセージ")
            With LBKey
                .Text = ""
                .Visible = False
            End With
            With KeyButton

                .Visible = False
            End With
        Else
            Try
                WDay = DateValue(VALMEDEX_GENDODAY)
                With LBKey
                    .Text = "[試用限度日] " + Format(WDay, "yyyy/MM/dd")
                End With
            Catch ex As Exception


            End Try

        End If


    End Sub

    ''' <summary>
    ''' Click fires after the CheckBox has toggled, so Checked is already the new state; it is
    ''' logged and then Chk_Col saves it.
    ''' </summary>
    Private Sub WaitChk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitChk.Click
        With WaitChk

            If .Checked = True Then

                gsbLogOutput("処理", "[解除無し]　　　 ", "を選択しました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)


            Else
                gsbLogOutput("処理", "[解除時間]　　　 ", "を選択しました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)

            End If
        End With
        Chk_Col()
    End Sub

    Private Sub ManuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManuButton.Click
        gsbLogOutput("処理", "[ヘルプ]　　　  ", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        HELP_Read(Me)
    End Sub

    Private Sub FlyMenu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If VALMEDEX_END = 0 Then

            gsbLogOutput("処理", "[終了]ボタン以外 ", "Disposed 終了。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End If
    End Sub

    Private Sub FlyMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If VALMEDEX_END = 0 Then

            gsbLogOutput("処理", "[終了]ボタン以外 ", "FormClosing 終了。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
        End If
    End Sub

    ''' <summary>
    ''' Works as a toggle: a visible log panel is hidden, otherwise the log list is built and shown.
    ''' The buttons are enabled again in both cases.
    ''' </summary>
    Private Sub LGReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LGReadButton.Click
        Dim states As Integer = 0

        If PFBOX.Visible = True Then
            states = -1
        End If
        Me.Cursor = Cursors.WaitCursor
        Button_VB(False)

        If states = 0 Then
            gsbLogOutput("処理", "[ログ確認]　　　   ", "ボタンが押されました。", " Date " + Format(Now, "yyyyMMddHHmmss"), "処理リスト", 1)
            states = File_List()

        Else
            If states = -1 Then
                PFBOX.Visible = False
            End If

        End If
        Me.Cursor = Cursors.Default
        Button_VB(True)
    End Sub

    ''' <summary>
    ''' Starts the selected log with the shell's default application. With no selection, CStr of
    ''' Nothing is "", so the folder path itself is started. Errors are shown in a message box.
    ''' </summary>
    Private Sub FListBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FListBox.Click
        Dim L_logn As String = ""
        Dim FilePath As String
        Dim WHTstr As String = ""
        Me.Cursor = Cursors.WaitCursor
        Button_VB(False)

        With FListBox

            L_logn = CStr(.SelectedItem)
        End With


        FilePath = UCase(G_PATH + TLOGDirectry) + "\" + L_logn
        Try
            Process.Start(FilePath)
        Catch ex As Exception
            WHTstr = ex.Message
            MessageBox.Show(WHTstr, "メッセージ", _
                    System.Windows.Forms.MessageBoxButtons.OK, _
                    System.Windows.Forms.MessageBoxIcon.Error, _
                    System.Windows.Forms.MessageBoxDefaultButton.Button1)

        End Try
        Me.Cursor = Cursors.Default
        Button_VB(True)

    End Sub

    Private Sub PFBOX_MouseDown(ByVal sender As System.Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PFBOX.MouseDown
        ' Records where inside the panel the left button went down, which MouseMove uses as the
        ' grab point.
        If e.Button = MouseButtons.Left Then
            'ポインタを変更する 
            Me.Cursor = Cursors.Hand


            '最初のクリック位置を記憶する 
            startX = e.X
            StartY = e.Y
            '再描画する 
            Me.Refresh()
        End If
    End Sub

    Private Sub PFBOX_MouseMove(ByVal sender As System.Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PFBOX.MouseMove
        If e.Button = MouseButtons.Left Then
            'ポインタを変更する 
            Me.Cursor = Cursors.Hand


            'マウスが移動した分移動する 
            Dim ctl As Control = CType(sender, Control)
            ' Mouse coordinates are relative to the panel, which moves with the pointer. Grabbed
            ' at X 10 with the mouse now at X 25, Left grows by 15, and the pointer is back at X
            ' 10 inside the panel.
            ctl.Left += e.X - startX
            ctl.Top += e.Y - StartY
            '再描画する 
            Me.Refresh()
        End If
    End Sub

    Private Sub PFBOX_MouseUp(ByVal sender As System.Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) Handles PFBOX.MouseUp
        If e.Button = MouseButtons.Left Then
            'ポインタをもとに戻す 
            Me.Cursor = Cursors.Default


            'マウスが移動した分移動する 
            Dim ctl As Control = CType(sender, Control)
            ' Applies any last movement since the final MouseMove, so the panel ends exactly under
            ' the pointer.
            ctl.Left += e.X - startX
            ctl.Top += e.Y - StartY
            '再描画する 
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Hides the log list panel; LGReadButton builds it again on the next press.
    ''' </summary>
    Private Sub LGCButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LGCButton.Click
        PFBOX.Visible = False
    End Sub
End Class
