Option Strict Off
Option Explicit On

Module FlyDB00

    ''' <summary>
    ''' Returns 0 and writes nothing when the trimmed IP text is empty. Otherwise it builds a record
    ''' holding the IP, the date text (a single space when the trimmed day-time text is empty) and
    ''' the current time as yyyyMMddHHmmss. It passes that record with SELECT_NO 0 to FLY_GPINP
    ''' under the key "FLY明細".
    ''' </summary>
    Public Function Fly_PUT(ByVal DA As Ini0000.INI_F) As Integer
        Dim RET As Integer
        Dim ER_String As String
        Dim BB_FLY As FLYF00.FLY_F
        Dim BA_FLY As FLYF00.FLY_F
        RET = 0
        ER_String = ""

        Dim kcd As String = "FLY明細"

        FLYF00.Fly_Clear(BA_FLY)
        FLYF00.Fly_Clear(BB_FLY)

        If Len(Trim(DA.VALMEDEX_IPNO)) > 0 Then
            Try

                BA_FLY.IPNO = DA.VALMEDEX_IPNO
                BA_FLY.日付文字 = IIf(Len(Trim(DA.VALMEDEX_DAYTIME)) > 0, Trim(DA.VALMEDEX_DAYTIME), " ")
                BA_FLY.更新日付 = Format(Now, "yyyyMMddHHmmss")

                BB_FLY = BA_FLY
                BB_FLY.SELECT_NO = 0

                ' Only a nonzero FLY_GPINP result leads to an insert, with GCOUNT 1, and the
                ' insert's result becomes the return value. A zero result inserts nothing and
                ' returns 0.
                If FlyDB01.FLY_GPINP(BB_FLY, kcd) <> 0 Then
                    BA_FLY.GCOUNT = 1
                    RET = FlyDB01.FLY_GPINS(BA_FLY, kcd)
                Else
                End If
            Catch ex As Exception
                ' Any exception in the lookup or insert returns 1 and writes the message, with a
                ' timestamp, to the automatic log list.
                RET = 1
                ER_String = ex.Message
                gsbLogOutput("自動", "[Fly_PUT]　 　　 ", ER_String, " Date " & Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)
            End Try

        End If

        Return RET
    End Function
    ''' <summary>
    ''' Appends one fixed-length record for the IP to the text file in the DB folder, but only when
    ''' Fly_TGet finds no record with the same trimmed IP. Fly_TGet's 999 (already present) is
    ''' turned into 0, so a duplicate counts as success and is not written twice. A lookup
    ''' exception's 1 is returned unchanged.
    ''' </summary>
    Public Function Fly_TPUT(ByVal DA As Ini0000.INI_F) As Integer
        Dim RET As Integer = 0
        Dim Myopen As Integer
        Dim ER_String As String = ""
        Dim FPATH As String
        Dim RecV As Integer = 0
        ' A record of fixed length: FL_Y_F's strings are written at their VBFixedString widths.
        Dim FLYW As FLYF00.FL_Y_F
        ER_String = ""
        Try
            FLYW.IPNO = DA.VALMEDEX_IPNO

            RET = Fly_TGet(FLYW)
            If RET = 0 Then
                Myopen = FreeFile()

                FPATH = UCase(G_PATH & jetDBDirectry) & "\" & TxtRDName
                FileOpen(Myopen, FPATH, OpenMode.Random, , , Len(FLYW))
                FLYW.日付文字 = IIf(Len(Trim(DA.VALMEDEX_DAYTIME)) > 0, Trim(DA.VALMEDEX_DAYTIME), " ")
                ' Whole-record count plus one gives the slot after the last record. For example,
                ' 300 bytes with a 100-byte record gives 3 records, so the write goes to record 4.
                RecV = LOF(Myopen) \ Len(FLYW) + 1
                FilePut(Myopen, FLYW, RecV)
                FileClose(Myopen)
            ElseIf RET = 999 Then
                RET = 0
            End If
        Catch ex As Exception
            RET = 1
            ER_String = ex.Message
            FileClose(Myopen)
        End Try
        Return RET
    End Function
    ''' <summary>
    ''' Reads records 1 through the whole-record count in order and compares trimmed IPs. Only
    ''' WA_S.IPNO is used. Returns 999 at the first match, 0 when nothing matches (including an
    ''' empty file) and 1 on an exception.
    ''' </summary>
    Public Function Fly_TGet(ByVal WA_S As FLYF00.FL_Y_F) As Integer
        Dim RET As Integer = 0
        Dim Myopen As Integer
        Dim ER_String As String = ""
        Dim FPATH As String
        Dim GenSu As Integer = 0
        Dim wno As Integer
        Dim FLYW As FLYF00.FL_Y_F
        ER_String = ""
        Try
            Myopen = FreeFile()
            FPATH = UCase(G_PATH & jetDBDirectry) & "\" & TxtRDName
            FileOpen(Myopen, FPATH, OpenMode.Random, , , Len(FLYW))
            ' Integer division ignores any trailing bytes shorter than one record.
            GenSu = LOF(Myopen) \ Len(FLYW)
            For wno = 1 To GenSu
                FileGet(Myopen, FLYW, wno)
                If Trim(WA_S.IPNO) = Trim(FLYW.IPNO) Then
                    RET = 999
                    Exit For
                End If

            Next
            FileClose(Myopen)
        Catch ex As Exception
            RET = 1
            ER_String = ex.Message
            FileClose(Myopen)
        End Try

        Return RET
    End Function

    ''' <summary>
    ''' Writes the command text into the batch file in the LOG folder: Sno 0 writes the block text
    ''' to TOMERU.BAT, and Sno 1 writes the delete text to DELETE.BAT. The file is overwritten
    ''' rather than appended. Exceptions are not caught here, so they reach the caller, and the
    ''' return value is 0 whenever it returns.
    ''' </summary>
    Public Function Txt_GBATWrit(ByVal DA As Ini0000.INI_F, ByVal Sno As Integer) As Integer
        Dim RET As Integer = 0
        Dim FilePath As String = ""
        Dim logDP As String = G_PATH
        Dim MBat As String = ""

        Select Case Sno
            Case 0
                FilePath = "TOMERU.BAT"
                MBat = DA.VALMEDEX_BLOCK
            Case 1
                FilePath = "DELETE.BAT"
                MBat = DA.VALMEDEX_DELETE
        End Select

        logDP = UCase(G_PATH & LOGDirectry) & "\" & FilePath

        Dim Onc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        Dim sw As New System.IO.StreamWriter(logDP, False, Onc)

        sw.WriteLine(MBat)

        sw.Close()

        sw.Dispose()

        Return RET
    End Function
    ''' <summary>
    ''' Runs the batch file that Txt_GBATWrit wrote for the same Sno, so Txt_GBATWrit must be called
    ''' first. On success it logs the action and inserts a history record marked BLOCK or PASS. If
    ''' that insert succeeds, it deletes records by an update date taken from LibMain.Hizuke_PastM.
    ''' </summary>
    Public Function Bat_GO(ByVal DA As Ini0000.INI_F, ByVal Sno As Integer) As Integer
        Dim RET As Integer = 0
        Dim ER_String As String = ""
        Dim FilePath As String = ""
        Dim logDP As String = G_PATH
        Dim BLCK_PS As String = ""
        Dim WT_T As FLYF00.FLYT_F
        Dim BALU As FLYF00.FLYT_F

        FLYF00.FlyT_Clear(BALU)

        Select Case Sno
            Case 0
                FilePath = "TOMERU.BAT"
                BLCK_PS = "BLOCK "
                BALU.処理 = "BLOCK"
                ER_String = "BLOCK 処理"
            Case 1
                FilePath = "DELETE.BAT"
                BLCK_PS = "PASS "
                BALU.処理 = "PASS"
                ER_String = "PASS 処理"
        End Select

        Try
            logDP = UCase(G_PATH & LOGDirectry) & "\" & FilePath

            '実行
            Dim info As New System.Diagnostics.ProcessStartInfo
            ' 管理者として実行する
            info.Verb = "RunAs"
            ' 実行ファイル
            info.FileName = logDP
            ' プロセス開始

            System.Diagnostics.Process.Start(info)

            ' Process.Start does not wait for the batch to finish. This fixed two-second pause is
            ' the only delay before the log and the history record are written.
            System.Threading.Thread.Sleep(2000)

        Catch ex As Exception
            ' A start failure, such as a declined elevation prompt or a missing batch file, shows
            ' a message and logs it. RET 1 then skips the log line and both record steps.
            ER_String = ex.Message
            MsgBox("[" & FilePath & "]" & Space(1) & ER_String, MsgBoxStyle.Exclamation, "メッセージ")
            gsbLogOutput("自動", "[Bat_GO]　　　　 ", ER_String, " Date " & Format(Now, "yyyyMMddHHmmss"), "自動リスト", 1)
            RET = 1
        End Try


        If RET = 0 Then
            gsbLogOutput("", "処理 " & BLCK_PS, "IP " & Trim(DA.VALMEDEX_IPNO), " Date " & DA.VALMEDEX_DAYTIME, "LOGリスト", 1)
        End If


        ' BATの実行が終了したら処理
        ' 副処理
        If RET = 0 Then
            BALU.IPNO = DA.VALMEDEX_IPNO
            BALU.日付文字 = DA.VALMEDEX_DAYTIME

            BALU.更新日付 = Format(Now, "yyyyMMddHHmmss")
            ' The delete runs only after a successful insert, and the delete's result becomes the
            ' return value.
            RET = FlyDB01.FLYT_GPINS(BALU)
            If RET = 0 Then
                FLYF00.FlyT_Clear(WT_T)
                WT_T.更新日付 = LibMain.Hizuke_PastM
                RET = FlyDB01.FLYT_GPDELM(WT_T)
            End If
        End If

        Return RET
    End Function

End Module
