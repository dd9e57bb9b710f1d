''' <summary>
''' Collects a licence selector and five key groups in a dialog, checks them against the stored
''' licence, and reports the outcome through VALMEDEX_KEY before closing. The entry boxes are
''' chained: a filled box moves focus on, Return or Tab moves forward, and Up moves back, with the
''' KEY_GO flag keeping the key release after a backward move from pushing focus straight forward
''' again. OkButton and TstButton each build a fresh FLYF00.FLYREG_F with an expiry date, pass it to
''' KEY_Chk, and then call Reg_Writ or set VALMEDEX_KEY from the result. Load prepares the controls
''' through Text_Act, and focus is placed on TCont only once the form is Shown.
''' </summary>
Public Class FormKey
    Private ToolTip1 As ToolTip
    ''' <summary>
    ''' Set to 1 by an Up arrow in a key box's PreviewKeyDown, which has already moved focus back;
    ''' the KeyUp of that same press then reaches the earlier, full box, whose KeyUp handler would
    ''' jump forward again unless this is nonzero. Every PreviewKeyDown handler resets it to 0
    ''' first, so it lasts for one key press only.
    ''' </summary>
    Dim KEY_GO As Integer = 0
    ''' <summary>
    ''' Checks the selector and the five key groups in order and stops at the first failure. It
    ''' returns 0 if every step passes and the joined key equals the stored licence for the
    ''' selector's last digit. It returns -1 if the user accepts the trial, or when VALMEDEX_OVER is
    ''' nonzero, and 1 if the trial is declined.
    ''' </summary>
    Private Function KEY_Chk(ByRef DA As FLYF00.FLYREG_F, ByVal LMeisai As Integer, ByVal Sno As Integer) As Integer
        Dim i As Integer = 0
        ' Becomes 1 at the first failed step, and the test after the Select then ends the
        ' function, so later steps never run.
        Dim j As Integer = 0
        Dim a As Integer = 0
        Dim wKEYStr As String = ""
        Dim wMsgStr As String = ""
        Dim LDAY As Date = "00:00:00"
        ' The caller sets KEYDAY before the call; it is saved and put back around FLYREG_Clear so
        ' that the trial date shown in the question below is the caller's.
        LDAY = DA.KEYDAY
        FLYF00.FLYREG_Clear(DA)
        DA.KEYDAY = LDAY

        ' Steps 0 to 5 read the boxes in screen order and step 6 compares the assembled key, so a
        ' box is checked only after every earlier one has passed.
        For i = 0 To 6
            Select Case i
                Case 0
                    With TCont
                        ' The trimmed selector must be exactly MaxLength long and numeric, and
                        ' once that holds the zero padding cannot change it; KEYNO is its last
                        ' digit, so 0123 gives KEYNO 3.
                        If Len(Trim(.Text)) = .MaxLength Then
                            If IsNumeric(.Text) Then
                                DA.KEYSEL = Strings.Right("0000" & Trim(.Text), .MaxLength)
                                DA.KEYNO = CInt(Strings.Right(Trim(DA.KEYSEL), 1))
                            Else
                                j = 1
                            End If
                        Else
                            j = 1
                        End If
                    End With
                Case 1
                    With TKey0
                        ' Each key group must also be exactly MaxLength characters after trimming;
                        ' it is stored upper-cased and joined to KEYStr with a hyphen, so five
                        ' valid groups give the form G0-G1-G2-G3-G4.
                        If Len(Trim(.Text)) = .MaxLength Then
                            DA.KEY0 = UCase(Trim(.Text))
                            DA.KEYStr = UCase(Trim(.Text))
                        Else
                            j = 1
                        End If
                    End With
                Case 2
                    With TKey1
                        If Len(Trim(.Text)) = .MaxLength Then
                            DA.KEY1 = UCase(Trim(.Text))
                            DA.KEYStr = DA.KEYStr & "-" & UCase(Trim(.Text))
                        Else
                            j = 1
                        End If
                    End With
                Case 3
                    With TKey2
                        If Len(Trim(.Text)) = .MaxLength Then
                            DA.KEY2 = UCase(Trim(.Text))
                            DA.KEYStr = DA.KEYStr & "-" & UCase(Trim(.Text))
                        Else
                            j = 1
                        End If
                    End With
                Case 4
                    With TKey3
                        If Len(Trim(.Text)) = .MaxLength Then
                            DA.KEY3 = UCase(Trim(.Text))
                            DA.KEYStr = DA.KEYStr & "-" & UCase(Trim(.Text))
                        Else
                            j = 1
                        End If
                    End With
                Case 5
                    With TKey4
                        If Len(Trim(.Text)) = .MaxLength Then
                            DA.KEY4 = UCase(Trim(.Text))
                            DA.KEYStr = DA.KEYStr & "-" & UCase(Trim(.Text))
                        Else
                            j = 1
                        End If
                    End With
                Case 6
                    ' KEYNO picks which stored licence to compare with; GFLYREG_S.KEYNO is set
                    ' even when the comparison fails, but GFLYREG_S.KEYStr is set only on a match.
                    wKEYStr = GLicense_Get(DA.KEYNO)
                    GFLYREG_S.KEYNO = DA.KEYNO
                    If Trim(DA.KEYStr) <> Trim(wKEYStr) Then
                        j = 1
                    Else
                        GFLYREG_S.KEYStr = DA.KEYStr
                    End If
            End Select
            If j = 1 Then
                ' When VALMEDEX_OVER is nonzero no question is asked and the result is always -1.
                If VALMEDEX_OVER = 0 Then
                    Select Case Sno
                        ' Sno 0, passed by the OK button, adds a wrong-key line; Sno 1, passed by
                        ' the trial button, asks only about the trial.
                        Case 0 : wMsgStr = "ライセンスキーが違っています。" & vbLf & "試用として実行しますか。"
                        Case 1 : wMsgStr = "試用として実行しますか。"
                    End Select

                    ' DefaultButton2 makes No the default, so pressing Enter declines the trial
                    ' and yields 1; the question shows KEYDAY and LMeisai as formatted by skanma.
                    a = MsgBox(wMsgStr & vbLf & vbLf & "試用期限は、" & vbLf & "[" & Format(DA.KEYDAY, "yyyy年MM月dd日") & "]" & skanma(LMeisai, 3, 0) & "日後 です。", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "確認")
                    ' The trial date is logged after the question, whichever answer was given.
                    Call gsbLogOutput("処理", "試用期限", "[" & Format(DA.KEYDAY, "yyyy年MM月dd日") & "]", " Date " & Format(Now, "yyyyMMddHHmmss").ToString, "処理リスト", 1)
                Else
                    a = vbYes
                    ' j is always 1 here, so this test only asks whether at least TKey0 passed; if
                    ' the selector alone failed, KEYStr is still empty and -1 is returned with no
                    ' message.
                    If Len(Trim(DA.KEYStr)) > 0 And j <> 0 Then
                        wMsgStr = "ライセンスキーが違っています。"
                        MsgBox(wMsgStr, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "メッセージ")
                        Call gsbLogOutput("処理", "[" & wMsgStr & "]", "", " Date " & Format(Now, "yyyyMMddHHmmss").ToString, "処理リスト", 1)
                    End If
                End If
                If a = vbYes Then
                    KEY_Chk = -1
                Else
                    KEY_Chk = 1
                End If
                ' Leaving at the first failure means step 6 never touches GFLYREG_S after an
                ' earlier failure; when no step fails, the loop ends and the function returns its
                ' default value 0.
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Clears the selector and key boxes and numbers TabIndex in screen order, 0 for TCont up to 8
    ''' for EndButton, while turning TabStop off on each, so Tab never moves focus by itself and the
    ''' PreviewKeyDown handlers decide where focus goes.
    ''' </summary>
    Private Sub Text_Act()
        Dim cseq As Integer = 0

        'ToolTipオブジェクトの作成
        ToolTip1 = New ToolTip()
        'ToolTipを吹き出しにする
        ToolTip1.IsBalloon = True
        'タイトルを"メッセージ"にする
        ToolTip1.ToolTipTitle = "メッセージ"
        'タイトルの横にアイコンを設定
        ToolTip1.ToolTipIcon = ToolTipIcon.Info


        cseq = 0
        With TCont
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With TKey0
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With TKey1
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With TKey2
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With TKey3
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With TKey4
            .Text = ""
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With OkButton
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        ToolTip1.SetToolTip(OkButton, "入力されたライセンス情報を更新します。")
        With TstButton
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
        With EndButton
            .TabIndex = cseq
            .TabStop = False
            cseq += 1
        End With
    End Sub

    Private Sub EndButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndButton.Click
        ' Closing the dialog gives the same VALMEDEX_KEY value, 1, as declining the trial.
        VALMEDEX_KEY = 1
        Me.Close()
    End Sub
    ''' <summary>
    ''' Undoes the wait cursor set in Load and puts focus on TCont; a failure to focus is ignored
    ''' and the dialog stays usable.
    ''' </summary>
    Private Sub FormKey_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Cursor = Cursors.Default
        Try
            TCont.Focus()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        Call Form_Set(Me, 2.0)        'フォームのデザイン
        Call Text_Act()         '　TextBox等の動作をセットする
        ' The trial button is hidden whenever VALMEDEX_GENDODAY is not blank.
        If Len(Trim(VALMEDEX_GENDODAY)) > 0 Then
            TstButton.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on entry lets the next typed characters replace the old value, as happens
    ''' when focus returns by Up or arrives by auto-advance.
    ''' </summary>
    Private Sub TCont_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCont.Enter
        With TCont
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    ''' <summary>
    ''' Runs after each key release; once the trimmed text reaches MaxLength, a numeric value is
    ''' normalised and focus moves to TKey0, while non-numeric text is wiped. With a MaxLength of 4,
    ''' 0123 becomes the integer 123 and is padded back to 0123.
    ''' </summary>
    Private Sub TCont_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TCont.KeyUp
        Dim WI As Integer = 0
        With TCont
            If Len(Trim(.Text)) >= .MaxLength Then
                If IsNumeric(.Text) Then
                    WI = .Text
                    .Text = Strings.Right("0000" & WI, .MaxLength)
                    If KEY_GO = 0 Then
                        TKey0.Focus()
                    End If
                Else
                    .Text = ""
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Return or Tab zero-pads a short number, so 7 becomes 0007 with a MaxLength of 4, and clears
    ''' non-numeric text; focus moves to TKey0 only if something remains. KeyData includes
    ''' modifiers, so Shift+Tab does not match either key.
    ''' </summary>
    Private Sub TCont_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TCont.PreviewKeyDown
        Dim WI As Integer = 0
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TCont
                If Len(Trim(.Text)) > 0 Then
                    If IsNumeric(.Text) Then
                        WI = .Text
                        .Text = Strings.Right("0000" & WI, .MaxLength)
                    Else
                        .Text = ""
                    End If
                End If
                ' Marking the key as an input key lets this handler's own focus change decide
                ' where Return or Tab goes, rather than normal dialog navigation.
                e.IsInputKey = True
                If Len(Trim(.Text)) > 0 Then
                    TKey0.Focus()
                Else
                    .Focus()
                End If

            End With
        End If
        KEY_GO = 0
    End Sub

    Private Sub TKey0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TKey0.Enter
        With TKey0
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    ''' <summary>
    ''' Accepts any text, unlike the selector box: a full box is upper-cased and focus moves on to
    ''' TKey1 unless KEY_GO shows that the press was an Up arrow that brought focus here.
    ''' </summary>
    Private Sub TKey0_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TKey0.KeyUp
        With TKey0
            If Len(Trim(.Text)) >= .MaxLength Then
                .Text = UCase(Trim(.Text))
                If KEY_GO = 0 Then
                    TKey1.Focus()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Return or Tab upper-cases the text and moves forward even when the box is empty or short,
    ''' since KEY_Chk rejects a short group later; Up sets KEY_GO before moving back to TCont.
    ''' </summary>
    Private Sub TKey0_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TKey0.PreviewKeyDown
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TKey0
                If Len(Trim(.Text)) > 0 Then
                    .Text = UCase(Trim(.Text))
                End If
            End With
            e.IsInputKey = True
            TKey1.Focus()
        End If
        KEY_GO = 0
        If e.KeyData = Keys.Up Then
            KEY_GO = 1
            TCont.Focus()
        End If
    End Sub

    Private Sub TKey1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TKey1.Enter
        With TKey1
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    Private Sub TKey1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TKey1.KeyUp
        With TKey1
            If Len(Trim(.Text)) >= .MaxLength Then
                .Text = UCase(Trim(.Text))
                If KEY_GO = 0 Then
                    TKey2.Focus()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as TKey0: Return or Tab go on to TKey2, and Up goes back to TKey0 with KEY_GO
    ''' set.
    ''' </summary>
    Private Sub TKey1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TKey1.PreviewKeyDown
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TKey1
                If Len(Trim(.Text)) > 0 Then
                    .Text = UCase(Trim(.Text))
                End If
            End With
            e.IsInputKey = True
            TKey2.Focus()
        End If
        KEY_GO = 0
        If e.KeyData = Keys.Up Then
            KEY_GO = 1
            TKey0.Focus()
        End If
    End Sub

    Private Sub TKey2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TKey2.Enter
        With TKey2
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    Private Sub TKey2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TKey2.KeyUp
        With TKey2
            If Len(Trim(.Text)) >= .MaxLength Then
                .Text = UCase(Trim(.Text))
                If KEY_GO = 0 Then
                    TKey3.Focus()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Return or Tab go on to TKey3, and Up goes back to TKey1.
    ''' </summary>
    Private Sub TKey2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TKey2.PreviewKeyDown
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TKey2
                If Len(Trim(.Text)) > 0 Then
                    .Text = UCase(Trim(.Text))
                End If
            End With
            e.IsInputKey = True
            TKey3.Focus()
        End If
        KEY_GO = 0
        If e.KeyData = Keys.Up Then
            KEY_GO = 1
            TKey1.Focus()
        End If
    End Sub

    Private Sub TKey3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TKey3.Enter
        With TKey3
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    Private Sub TKey3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TKey3.KeyUp
        With TKey3
            If Len(Trim(.Text)) >= .MaxLength Then
                .Text = UCase(Trim(.Text))
                If KEY_GO = 0 Then
                    TKey4.Focus()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Return or Tab go on to TKey4, and Up goes back to TKey2.
    ''' </summary>
    Private Sub TKey3_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TKey3.PreviewKeyDown
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TKey3
                If Len(Trim(.Text)) > 0 Then
                    .Text = UCase(Trim(.Text))
                End If
            End With
            e.IsInputKey = True
            TKey4.Focus()
        End If
        KEY_GO = 0
        If e.KeyData = Keys.Up Then
            KEY_GO = 1
            TKey2.Focus()
        End If
    End Sub

    Private Sub TKey4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TKey4.Enter
        With TKey4
            .SelectionStart = 0
            .SelectAll()
        End With
    End Sub
    ''' <summary>
    ''' The last group hands focus to OkButton once full, so Enter can then press OK.
    ''' </summary>
    Private Sub TKey4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TKey4.KeyUp
        With TKey4
            If Len(Trim(.Text)) >= .MaxLength Then
                .Text = UCase(Trim(.Text))
                If KEY_GO = 0 Then
                    OkButton.Focus()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Return or Tab also land on OkButton, and Up goes back to TKey3.
    ''' </summary>
    Private Sub TKey4_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TKey4.PreviewKeyDown
        If e.KeyData = Keys.Return Or e.KeyData = Keys.Tab Then
            With TKey4
                If Len(Trim(.Text)) > 0 Then
                    .Text = UCase(Trim(.Text))
                End If
            End With
            e.IsInputKey = True
            OkButton.Focus()
        End If
        KEY_GO = 0
        If e.KeyData = Keys.Up Then
            KEY_GO = 1
            TKey3.Focus()
        End If
    End Sub

    Private Sub TstButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TstButton.Click

        Dim wDA As FLYF00.FLYREG_F
        Dim wSW As Integer
        Dim wLDAY As Date = "00:00:00"
        Dim wDay As String = ""
        Dim wLMeisai As Integer

        wDay = ""
        ' 30 is passed both to Hizuke_ParaSet for the expiry date and to KEY_Chk for the day count
        ' shown in the question.
        wLMeisai = 30
        wLDAY = Hizuke_ParaSet(Now, 0, 0, wLMeisai, 0)
        ' A computed expiry in the year 2000 or earlier does nothing, and the dialog stays open.
        If Val(Format(wLDAY, "yyyy")) > 2000 Then
            wDay = Format(wLDAY, "yyyy/MM/dd").ToString
            FLYF00.FLYREG_Clear(wDA)
            wDA.KEYDAY = wLDAY
            wDA.KEYDAYStr = wDay
            ' Sno 1 asks only about the trial; if every box already holds the correct key, the
            ' result is 0 and the key is registered instead.
            wSW = KEY_Chk(wDA, wLMeisai, 1)
            ' Choosing the trial here writes the registration before setting VALMEDEX_KEY to 0.
            If wSW < 0 Then
                wSW = Reg_Writ(wDA)
                VALMEDEX_KEY = 0
            ElseIf wSW = 0 Then
                wSW = Reg_Writ(wDA)
                ' VALMEDEX_KEY becomes 999 only when Reg_Writ returns 0; otherwise it keeps its
                ' previous value.
                If wSW = 0 Then
                    VALMEDEX_KEY = 999
                End If
            Else
                ' Declining the trial gives the same VALMEDEX_KEY value as closing the dialog.
                VALMEDEX_KEY = 1
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks the typed key with Sno 0, so a mismatch is reported as a wrong key before the trial
    ''' question is asked.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        Dim wDA As FLYF00.FLYREG_F
        Dim wSW As Integer
        Dim wLDAY As Date = "00:00:00"
        Dim wLMeisai As Integer

        wLMeisai = 30

        FLYF00.FLYREG_Clear(wDA)
        wLDAY = Hizuke_ParaSet(Now, 0, 0, wLMeisai, 0)
        ' KEYDAY must be set before the call because KEY_Chk keeps only that field across its own
        ' clear and shows it in the trial question.
        wDA.KEYDAY = wLDAY
        wSW = KEY_Chk(wDA, wLMeisai, 0)
        ' Unlike the trial button, choosing the trial here writes nothing and only sets
        ' VALMEDEX_KEY to 0.
        If wSW < 0 Then
            wLMeisai = 0
            VALMEDEX_KEY = 0
        Else
            ' KEYDAYStr is filled only on this path, from the same date used for KEYDAY, in
            ' yyyy/MM/dd form.
            wDA.KEYDAYStr = Format(wLDAY, "yyyy/MM/dd").ToString
            If wSW = 0 Then
                wSW = Reg_Writ(wDA)
                ' As with the trial button, VALMEDEX_KEY becomes 999 only when Reg_Writ returns 0.
                If wSW = 0 Then
                    VALMEDEX_KEY = 999
                End If
            Else
                VALMEDEX_KEY = 1
            End If

        End If
        ' The dialog closes whichever branch ran, so a wrong key or a declined trial ends this
        ' instance of the dialog.
        Me.Close()
    End Sub
End Class
