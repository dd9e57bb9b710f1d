''' <summary>
''' Opens the help manual file under G_PATH &amp; HelpDirectry as a separate process, refusing to
''' open it twice. HELP_Read checks the shared HELP_END flag and PRO_Chk's scan for a running "hh"
''' process, sets HELP_END before starting, and p_Exited clears it when the viewer closes, raised on
''' the form's thread via SynchronizingObject.
''' </summary>
Module HelpBas

    ''' <summary>
    ''' Returns 1 at the first process whose name equals "hh" exactly (case-sensitive), else 0,
    ''' logging each name scanned to the console.
    ''' </summary>
    Private Function PRO_Chk() As Integer
        Dim PROCH As String = "hh"
        Dim ps As System.Diagnostics.Process()

        Dim chkc As Integer = 0

        ' ==============================
        '   起動しているプロセス一覧を取得
        ' ==============================
        ps = System.Diagnostics.Process.GetProcesses()

        For Each p As System.Diagnostics.Process In ps
            ' プロセスのIDとプロセス名を出力
            Console.WriteLine("ID: {0}/プロセス名: {1}", p.Id, p.ProcessName)
            If PROCH = p.ProcessName Then
                chkc = 1
                Exit For
            End If

        Next
        Return (chkc)
    End Function
    Private Sub p_Exited(ByVal sender As Object, ByVal e As System.EventArgs)
        HELP_END = 0
    End Sub
    Public Sub HELP_Read(ByVal FM As Form)
        Dim chk As Integer = 0
        Dim PNM As String = ""
        Dim Fnam As String = "ハエたたき.chm"
        Dim Dname As String = UCase$(G_PATH & HelpDirectry)
        Dim FullNam As String = UCase$(G_PATH & HelpDirectry) & "\" & Fnam
        Dim ErrMsg As String = ""
        If PRO_Chk() <> 0 Then chk = 1
        ' HELP_END covers a viewer this module started; chk covers one already running from
        ' elsewhere.
        If HELP_END <> 0 Or chk <> 0 Then                 '連続起動防止
            MessageBox.Show("操作マニュアルは、実行中です。")
            Exit Sub
        End If
        ' Set before Start; only p_Exited or the Catch clears it.
        HELP_END = 1

        Try
            Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
            p.StartInfo.FileName = FullNam

            '起動しているプロセスを終了されたときに発生するイベントを処理するメソッドを登録
            p.SynchronizingObject = FM
            AddHandler p.Exited, AddressOf p_Exited         '終了イベントのハンドル
            ' Without this Exited never fires, HELP_END stays 1 and the manual can't be reopened.
            p.EnableRaisingEvents = True
            p.Start()
            PNM = p.ProcessName
        Catch ex As Exception
            ErrMsg = ex.Message
            ' A missing manual, whatever the wording of the system's message, adds the folder to the error.
            If InStr(ErrMsg, "見つかりません") <> 0 Or InStr(ErrMsg, "Could not find file") <> 0 Or Not System.IO.File.Exists(FullNam) Then
                MessageBox.Show(ErrMsg & ControlChars.Lf & " 操作マニュアル '" & Fnam &
                ControlChars.Lf & " 指定場所 " & Dname,
                  "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ErrMsg & ControlChars.Lf & " 操作マニュアル '" & Fnam,
                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Start failed, so no Exited event will clear the flag; clearing it here lets the user
            ' retry.
            HELP_END = 0
        End Try
    End Sub
End Module
