' A dialog for viewing and changing one INI setting, the folder that holds the SQL Server log
' files. On load it reads the INI into an INI_F structure with InI_Get and fills the text box, tab
' order and tooltips from it. The user either types the folder or picks it with a folder browser.
' OK checks the box and writes a fresh INI_F with INI_PUT. End re-reads the INI, copies it into
' the shared GINI_S when the read succeeds, then closes. Button_VB disables the three buttons
' while the OK and folder handlers run and enables them again on their normal exit paths.
Imports FlySwatter.LibMain
Imports FlySwatter.Ini0000
Public Class FlyPC
    ''' <summary>
    ''' Set to 0 on load and to -1 when the folder box gets focus; nothing in this class reads it.
    ''' </summary>
    Dim PDOKO As Integer = 0
    Dim ToolTip1 As ToolTip
    ''' <summary>
    ''' True enables and False disables the folder, End and OK buttons together, so a running
    ''' handler cannot be started a second time.
    ''' </summary>
    Private Sub Button_VB(ByVal mode As Boolean)
        BtnFrd.Enabled = mode
        ENDButton.Enabled = mode
        OKButton.Enabled = mode
    End Sub
    ''' <summary>
    ''' ダイアログ表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Daialog() As Integer

        ' Return codes: 0 when nothing was declined (including closing the browser without OK), 1
        ' when the user answers No to the confirmation, 99 when an exception was caught.
        Dim errsw As Integer = 0
        Dim wstr As String

        Try

            With FolderDialog
                'デスクトップを基点にする
                .RootFolder = System.Environment.SpecialFolder.Desktop

                'フォルダに表示する初期パス
                .SelectedPath = ("C:\Program Files\Microsoft SQL Server")

                'フォルダ作成ボタン
                .ShowNewFolderButton = True

                'ダイアログを表示
                If .ShowDialog(Me) = DialogResult.OK Then
                    '読み込むフォルダが選択された

                    wstr = .SelectedPath       ' フォルダ名（ファイルのフルパス）を取り出す
                    ' FileInfo is used only for its Name, the last segment of the chosen path;
                    ' confirmation is asked only when that name is not blank.
                    Dim fi As New System.IO.FileInfo(wstr)


                    If Len(Trim(fi.Name)) > 0 And errsw = 0 Then

                        If MsgBox("選択されたフォルダは、" & "[" & Trim(.SelectedPath) & "]" & "です。よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "確認") <> MsgBoxResult.Yes Then
                            MsgBox("キャンセルされました。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "メッセージ")
                            errsw = 1

                        Else
                            ' Only a Yes changes the text box; the INI itself is not written until
                            ' OK is pressed.
                            Me.TLOGFRD.Text = Trim(.SelectedPath)

                        End If

                    End If
                End If

                .Dispose()
            End With

        Catch ex As Exception

            MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "メッセージ")
            errsw = 99

        End Try

        Return (errsw)

    End Function
    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <param name="DA"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Inp_Chk(ByRef DA As INI_F) As Integer

        ' ********************************************************************************
        '    入力ﾁｪｯｸ
        '
        ' ********************************************************************************
        '
        Dim wc As Integer
        Dim wsw As Integer = 0

        ' Returns 0 when the input is valid and 1 when it is not; DA is ByRef, so the caller gets
        ' the cleared structure with the field filled in.
        Inp_Chk = 0
        '
        INI_Clear(DA)

        wc = 0
        ' The loop and the Select run once, for wc = 0, and check only the folder field.
        For wc = 0 To 0
            '

            Select Case wc

                Case 0

                    With TLOGFRD
                        If Len(Trim(.Text)) > 0 Then
                            DA.VALMEDEX_LOGFD = Trim(.Text)
                        End If
                        ' A box holding only spaces, e.g. "   ", trims to length 0, so nothing is
                        ' copied and this check decides from what INI_Clear left in the field.
                        If Len(Trim(DA.VALMEDEX_LOGFD)) = 0 Then
                            MsgBox("フォルダ名を確認して下さい。", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "メッセージ")
                            wsw = 1
                            .Focus()
                        End If

                    End With

            End Select

            If wsw <> 0 Then
                Inp_Chk = 1
                Exit Function
            End If
        Next wc


    End Function
    ''' <summary>
    ''' Puts DA's folder into the box and gives tab indexes 0 to 3 to the box, folder button, OK and
    ''' End; only the box is a tab stop. Each call creates a new ToolTip.
    ''' </summary>
    Private Sub Text_clear(ByVal DA As INI_F)

        'ツールチップオブジェクトの作成なのだ
        ToolTip1 = New ToolTip

        'タイトルの設定
        ToolTip1.IsBalloon = True
        ToolTip1.ToolTipTitle = "メッセージ"
        ToolTip1.ToolTipIcon = ToolTipIcon.Info   'ToolTipIcon.WarningやToolTipIcon.Errorもあるのだ

        Dim R_C As Integer
        R_C = 0

        With TLOGFRD
            .Text = Trim(DA.VALMEDEX_LOGFD)
            .TabIndex = R_C
            R_C = R_C + 1
            .TabStop = True

        End With

        ' These If True blocks always run.
        If True Then

            ToolTip1.SetToolTip(TLOGFRD, "SQL Server ログファイルの位置(フォルダ名)を入力します。")
            '

        End If

        With BtnFrd
            .TabIndex = R_C
            R_C = R_C + 1
            .TabStop = False

        End With

        If True Then
            'コントロールに対するヘルプテキスト
            ToolTip1.SetToolTip(BtnFrd, "フォルダのダイアログを表示します。基本[C:\Program Files\Microsoft SQL Server]にしています。")

        End If

        With OKButton
            .TabIndex = R_C
            R_C = R_C + 1
            .TabStop = False
        End With

        If True Then
            'コントロールに対するヘルプテキスト
            ToolTip1.SetToolTip(OKButton, "入力された情報を登録します。")

        End If

        With ENDButton
            .TabIndex = R_C
            R_C = R_C + 1
            .TabStop = False
        End With

    End Sub

    ''' <summary>
    ''' Shown fires after Load, so this replaces the wait cursor that Load set; On Error Resume Next
    ''' ignores a failed Focus call.
    ''' </summary>
    Private Sub FLYPC_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.Cursor = Cursors.Default
        On Error Resume Next
        TLOGFRD.Focus()
    End Sub

    Private Sub FLYPC_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Dim ERR_SW As Integer = 0
        Dim DB_AREA As INI_F
        PDOKO = 0

        Form_Set(Me, 2)

        INI_Clear(DB_AREA)                               'キーのクリア
        ' ERR_SW is not checked here, so the box is filled from DA whether the read succeeded or
        ' not.
        ERR_SW = InI_Get(DB_AREA)                        'Ｆ１（０１）の読込

        Text_clear(DB_AREA)
        'ボタン状態
        Button_VB(True)
        Me.Cursor = Cursors.WaitCursor
        '
        Me.ActiveControl = TLOGFRD
        '
    End Sub

    Private Sub TLOGFRD_Enter(sender As System.Object, e As System.EventArgs) Handles TLOGFRD.Enter

        With TLOGFRD
            .SelectionStart = 0
            ' Starting at 0 and spanning MaxLength selects all of the text, so typing replaces it.
            .SelectionLength = .MaxLength
        End With
        PDOKO = -1

    End Sub

    Private Sub TLOGFRD_PreviewKeyDown(sender As System.Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TLOGFRD.PreviewKeyDown

        Dim R_C As Integer = 0
        ' A non-blank box is trimmed, passed through Moji_Wari and replaced with the result, and
        ' focus moves to OK; a blank box keeps focus. Marking Tab as an input key lets this
        ' handler move the focus instead of normal tab order.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            '
            With TLOGFRD
                If Len(Trim(.Text)) > 0 Then
                    R_C = 0
                    .Text = Moji_Wari(Trim(.Text), 1, .MaxLength, R_C)
                    gsbLogOutput("処理", "[ログフォルダ]", "入力されました。", " Date " & Format(Now(), "yyyyMMddHHmmss"), "処理リスト", 1)
                    If e.KeyData = Keys.Tab Then
                        e.IsInputKey = True
                    End If
                    OKButton.Focus()
                Else
                    .Focus()
                End If
            End With
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' This handles MouseDown, not Click, so it runs as soon as the mouse button is pressed;
    ''' activating OK from the keyboard does not run it.
    ''' </summary>
    Private Sub OKButton_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles OKButton.MouseDown

        Dim DA As INI_F
        Dim ERR_SW As Integer = 0
        '
        '
        Me.Cursor = Cursors.WaitCursor
        Button_VB(False)
        gsbLogOutput("処理", "INI保守 [更新]", "ボタンが押されました。", " Date " & Format(Now(), "yyyyMMddHHmmss"), "処理リスト", 1)
        '
        '
        If Inp_Chk(DA) <> 0 Then
            Me.Cursor = Cursors.Default
            Button_VB(True)
            Exit Sub
        End If
        '
        ERR_SW = INI_PUT(DA)                        'ファイルの書込込
        '
        '
        If ERR_SW = 0 Then
            MessageBox.Show("INIファイル更新しました。", "メッセージ", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        '
        Me.Cursor = Cursors.Default
        Button_VB(True)
        '
    End Sub

    Private Sub ENDButton_Click(sender As System.Object, e As System.EventArgs) Handles ENDButton.Click

        Dim DA As INI_F
        Dim ERR_SW As Integer = 0
        ' The file is re-read instead of the box's value, so GINI_S matches what is on disk,
        ' including anything OK saved; if the read fails GINI_S is left unchanged.
        INI_Clear(DA)                               'キーのクリア
        ERR_SW = InI_Get(DA)                        'Ｆ１（０１）の読込
        If ERR_SW = 0 Then
            INI_Clear(GINI_S)
            GINI_S = DA                                             ' ERRでないならコピー
        End If
        gsbLogOutput("処理", "INI保守 [終了]", "ボタンが押されました。", " Date " & Format(Now(), "yyyyMMddHHmmss"), "処理リスト", 1)
        Me.Close()
    End Sub


    Private Sub BtnFrd_Click(sender As System.Object, e As System.EventArgs) Handles BtnFrd.Click

        Dim R_C As Integer = -1

        Button_VB(False)
        gsbLogOutput("処理", "[フォルダ選択]", "ボタンが押されました。", " Date " & Format(Now(), "yyyyMMddHHmmss"), "処理リスト", 1)
        ' All three result branches are empty, because Daialog has already updated the text box.
        R_C = Daialog()

        '
        If R_C = 0 Then
            '
        ElseIf R_C = 1 Then
            'キャンセル
        Else

        End If
        Button_VB(True)
        '
    End Sub

End Class
