' The program's own logs, the operation manual, the processing log lines.
Public Class LogTests

    ''' <summary>
    ''' Polls the process list for up to WaitFor's 15 seconds; gives Nothing if no such process
    ''' appears.
    ''' </summary>
    Private Shared Function Viewer(ByVal name As String) As Process
        Dim found As Process = Nothing
        WaitFor(Function()
                    found = Process.GetProcesses().FirstOrDefault(Function(p) Named(p, name))
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    ' Mono names a child it started by its path; a process that ended meanwhile has no name.
    Private Shared Function Named(ByVal p As Process, ByVal name As String) As Boolean
        Try
            Return p.ProcessName.EndsWith(name)
        Catch ex As InvalidOperationException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub LogPanelListsOpensClosesAndFollowsTheDrag()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                Dim today As String = Format(Now, "yyyyMMdd")
                ' Writes a line to today's log with an empty kind, the file the list is expected
                ' to show.
                gsbLogOutput("", "処理 BLOCK ", "IP 10.0.0.7", " Date x", "LOGリスト", 1)
                ' An empty log with another prefix is written beside it; the list must still hold
                ' only today's plain log.
                File.WriteAllText(Root & "/FLY/MYLOG/空" & today & ".Log", "")
                Press(menu.LGReadButton)
                Assert.True(menu.PFBOX.Visible)
                Assert.Equal({today & ".Log"}, menu.FListBox.Items.Cast(Of String)())
                menu.FListBox.SelectedIndex = 0
                ' Pressing the list with an item selected opens that log in a zenity viewer.
                Press(menu.FListBox)
                Dim text As Process = Viewer("zenity")
                Assert.NotNull(text)
                ' Killed so that the viewer does not outlive the test.
                text.Kill()
                Dim panel As Drawing.Point = menu.PFBOX.Location
                ' Mouse down at (10, 10) and a move with the left button held to (30, 25) must
                ' move the panel by (20, 15).
                Raise(menu.PFBOX, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                Raise(menu.PFBOX, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
                Assert.Equal(New Drawing.Point(panel.X + 20, panel.Y + 15), menu.PFBOX.Location)
                Press(menu.LGCButton)
                Assert.False(menu.PFBOX.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ManualOpensOnceInTheHelpViewerAndAMissingOneIsNamed()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' Cleared so that only the dialogs of the manual presses are counted.
                Dialogs.Clear()
                Press(menu.ManuButton)
                Dim help As Process = Viewer("xchm")
                Assert.NotNull(help)
                ' A second press while the viewer runs gives only the already-running message and
                ' no second viewer.
                Press(menu.ManuButton)
                Pump(300)
                Assert.Equal({"操作マニュアルは、実行中です。"}, Dialogs)
                help.Kill()
                ' HELP_END goes back to 0 once the viewer has ended, which a new press needs.
                Assert.True(WaitFor(Function() HELP_END = 0))
                Dim manual As String = Root & "/FLY/HELP/ハエたたき.chm"
                ' Reset does not recreate FLY/HELP, so the manual is moved back in Finally for the
                ' tests that follow.
                File.Move(manual, manual & ".off")
                Try
                    Press(menu.ManuButton)
                    Pump(300)
                    Assert.Contains("操作マニュアル 'ハエたたき.chm", Dialogs.Last())
                Finally
                    File.Move(manual & ".off", manual)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub EachPressAppendsATabSeparatedShiftJisLine()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                Dim file As String = Root & "/FLY/MYLOG/処理" & Format(Now, "yyyyMMdd") & ".Log"
                ' Start has already written lines to this log, so the count is taken first.
                Dim before As Integer = IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("Shift_JIS")).Length
                Press(menu.DELButton)
                Press(menu.DELButton)
                Dim lines As String() = IO.File.ReadAllLines(file, Text.Encoding.GetEncoding("Shift_JIS"))
                Assert.Equal(before + 2, lines.Length)
                ' vbTab(0) gives the tab as a Char for Split.
                Dim fields As String() = lines.Last().Split(vbTab(0))
                Assert.Equal({"[ブロック削除読込]", "ボタンが押されました。", "処理リスト"}, {fields(1), fields(2), fields(4)})
                ' The first field is the time in yyyy/MM/dd HH:mm:ss.
                Assert.True(Date.TryParseExact(fields(0), "yyyy/MM/dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, Nothing))
                Assert.StartsWith(" Date ", fields(3))
            End Sub)
    End Sub
End Class
