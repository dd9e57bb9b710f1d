' Reading the log, blocking once, the block list, releasing by hand and in auto mode.
Public Class BlockTests

    ''' <summary>
    ''' BlockRule is the text after "add rule" as the firewall rules file keeps it, so it serves
    ''' both for the TOMERU.BAT line and for what FirewallRules returns.
    ''' </summary>
    Private Const Address As String = "192.168.10.23"
    Private Const BlockRule As String = "name=192.168.10.23 dir=in action=block remoteip=192.168.10.23"

    <Fact>
    Public Sub ReadingTheLogWritesBatchFilesForTheLastFailedLogon()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' Two failed logons are logged, the blocked address last; every expectation below
                ' is for that last one, so the earlier address must be passed over.
                WriteLog(Text.Encoding.Unicode, "10.0.0.7", Address)
                Press(menu.ReadButton)
                ' Reading copies ERRORLOG into FLY/LOG; the labels then show both paths joined
                ' with a backslash even though LogDir itself uses slashes.
                Assert.True(File.Exists(Root & "/FLY/LOG/ERRORLOG"))
                Assert.Equal({LogDir & "\ERRORLOG", Root & "\FLY\LOG\ERRORLOG"}, {menu.LBLOG.Text, menu.LBLOG2.Text})
                Assert.EndsWith("[クライアント: " & Address & "]", menu.LBL_LOG.Text)
                Assert.Equal(Address, menu.LBL_IP.Text)
                ' Trim drops the line end of the batch file, so only the command itself is
                ' compared.
                Assert.Equal("netsh advfirewall firewall add rule " & BlockRule, File.ReadAllText(Root & "/FLY/LOG/TOMERU.BAT").Trim())
                Assert.Equal("netsh advfirewall firewall delete rule name=" & Address & " dir=in", File.ReadAllText(Root & "/FLY/LOG/DELETE.BAT").Trim())
                Assert.Equal({"TOMERU.BAT", "DELETE.BAT"}, {menu.ToolStripStatusLabel2.Text, menu.ToolStripStatusLabel3.Text})
                ' No WriteLog comes between the two presses, so the file keeps the write time
                ' WriteLog gave it and the program reports it as not updated.
                Press(menu.ReadButton)
                Assert.Contains("[ERRORLOG] は未更新。", Dialogs)
                ' Reading only writes the batch files; nothing is added to the rules file until a
                ' block is run.
                Assert.Equal("", FirewallRules())
            End Sub)
    End Sub

    <Fact>
    Public Sub ShiftJisLogIsReadAndALogWithoutFailedLogonGivesNoAddress()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' The failure line holds Japanese text, so finding the address shows the Shift_JIS
                ' file was decoded; the next write is Unicode again.
                WriteLog(Text.Encoding.GetEncoding("Shift_JIS"), "172.16.0.9")
                Press(menu.ReadButton)
                Assert.Equal("172.16.0.9", menu.LBL_IP.Text)
                ' With no addresses WriteLog writes only the header line; its newer write time
                ' makes the program read it again rather than call it not updated, and the address
                ' label is then emptied.
                WriteLog(Text.Encoding.Unicode)
                Press(menu.ReadButton)
                Assert.Equal("", menu.LBL_IP.Text)
                Assert.Equal("IP情報はありませんでした。", menu.ToolStripStatusLabel3.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingLogShowsItsMessageAndOpensTheIniDialog()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' Clearing after Start drops the licence and trial dialogs of the first start, so
                ' the missing-log message is first and the INI dialog, recorded by its title,
                ' second.
                Dialogs.Clear()
                Press(menu.ReadButton)
                Assert.Contains("ERRORLOG", Dialogs(0))
                Assert.Equal("INIファイル保守", Dialogs(1))
                ' After the error both the read button and the end button must be usable again and
                ' the wait cursor gone.
                Assert.True(menu.ReadButton.Enabled AndAlso menu.Endbutton.Visible, "the window stays locked")
                Assert.Equal(Cursors.Default, menu.Cursor)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExecuteBlocksOnceAndTheSameAddressAgainIsRefused()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                WriteLog(Text.Encoding.Unicode, Address)
                ' OKButton reads the log and blocks its last address; the Harness answers the
                ' confirmation with Yes.
                Press(menu.OKButton)
                ' The rules file holds one line per rule, each ending in a line feed, so exactly
                ' one rule means exactly this text.
                Assert.Equal(BlockRule & vbLf, FirewallRules())
                Assert.Equal({Address & "|BLOCK"}, Rows("SELECT * FROM FLYTRN", "IPNO", "処理"))
                Assert.Equal({Address & "|1"}, Rows("SELECT * FROM FLY明細", "IPNO", "GCOUNT"))
                ' MyLog with an empty kind reads today's log named by the date alone.
                Assert.Contains("処理 BLOCK " & vbTab & "IP " & Address & vbTab, MyLog(""))
                ' The rewrite gets a write time one minute newer, so the program reads the same
                ' address again and must refuse it instead of blocking it twice.
                WriteLog(Text.Encoding.Unicode, Address)
                Press(menu.OKButton)
                Assert.Equal("同一IP " & Address, menu.ToolStripStatusLabel3.Text)
                ' The label's text alone is not enough; it must also be shown on the status bar.
                Assert.True(menu.ToolStripStatusLabel3.Visible, "the label is not on the status bar")
                Assert.Equal(BlockRule & vbLf, FirewallRules())
            End Sub)
    End Sub

    <Fact>
    Public Sub BlockListShowsEachRowNewestFirstWithTheCount()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                For Each row As String() In {New String() {"10.0.0.1", "20261201000000"}, New String() {"10.0.0.2", "20261202000000"}}
                    Dim fly As FLYF00.FLY_F
                    fly.IPNO = row(0)
                    fly.日付文字 = "2026-12-15 10:00:00.00"
                    fly.更新日付 = row(1)
                    fly.GCOUNT = 1
                    FlyDB01.FLY_GPINS(fly, "FLY明細")
                Next
                Press(menu.DELButton)
                ' Each grid row is date text, address and count with the count right-aligned in
                ' three places ("  1"), ordered by update date newest first.
                Assert.Equal({"2026-12-15 10:00:00.00|10.0.0.2|  1", "2026-12-15 10:00:00.00|10.0.0.1|  1"},
                             menu.meidat.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))))
                ' The count label is padded, hence the Trim.
                Assert.Equal("2", menu.LBLCount.Text.Trim())
            End Sub)
    End Sub

    <Fact>
    Public Sub ReleaseByHandDeletesTheRuleAndTheRowAndNeedsASelection()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                WriteLog(Text.Encoding.Unicode, Address)
                Press(menu.OKButton)
                Press(menu.DELButton)
                ' The block list holds the one blocked row; making it the current cell gives the
                ' click a selection to release.
                menu.meidat.CurrentCell = menu.meidat.Rows(0).Cells(0)
                ' Pressing the grid asks for confirmation, which the Harness answers with Yes, and
                ' then deletes the rule and the row.
                Press(menu.meidat)
                Assert.Contains("[" & Address & "] 受信規則より削除しますか？", Dialogs)
                Assert.Equal("", FirewallRules())
                Assert.Empty(Rows("SELECT * FROM FLY明細", "IPNO"))
                ' Contains, as FLYTRN keeps the earlier BLOCK row beside the new PASS row.
                Assert.Contains(Address & "|PASS", Rows("SELECT * FROM FLYTRN", "IPNO", "処理"))
                Assert.Equal(0, menu.meidat.Rows.Count)
                Assert.Equal("[" & Address & "] を解放", menu.LBLDELMSG.Text)
                ' The grid is now empty, so a second press must ask for a selection; Dialogs.Last
                ' is the newest dialog.
                Press(menu.meidat)
                Assert.Equal("情報を選択して下さい。", Dialogs.Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub AutoModeBlocksNewAddressesAndReleasesOldOnesUntilStopped()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' A block two hours old, both as an FLY明細 row and as a rule in the rules file,
                ' which auto mode must release while it blocks the logged address.
                Dim old As FLYF00.FLY_F
                old.IPNO = "10.9.9.9"
                old.更新日付 = Format(Now.AddHours(-2), "yyyyMMddHHmmss")
                FlyDB01.FLY_GPINS(old, "FLY明細")
                File.WriteAllText(Environment.GetEnvironmentVariable("NETSH_RULES"), "name=10.9.9.9 dir=in action=block remoteip=10.9.9.9" & vbLf)
                WriteLog(Text.Encoding.Unicode, Address)
                ' The dialog whose text contains 最小化 is answered No; returning False lets every
                ' other dialog get the Harness's default answer.
                Answer = Function(f, text)
                             If Not text.Contains("最小化") Then Return False
                             f.DialogResult = DialogResult.No
                             Return True
                         End Function
                ' The private ToolTip1 field is read by reflection so that the end of the test can
                ' check auto mode leaves the same ToolTip object.
                Dim tips As Reflection.FieldInfo = GetType(FlyMenu).GetField("ToolTip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim tip As Object = tips.GetValue(menu)
                ' A one-minute bound stops the loop even if the release never shows; Run itself
                ' waits three minutes for the thread.
                Dim deadline As Date = Now.AddMinutes(1)
                OnTick = Sub()
                             ' AndAlso binds tighter than OrElse: stop once the old address is
                             ' reported released and only the new rule is left, or once the
                             ' deadline has passed.
                             If menu.LBLDELMSG.Text.Contains("10.9.9.9") AndAlso FirewallRules() = BlockRule & vbLf OrElse Now > deadline Then
                                 ' Cleared first so that the stop is posted only once.
                                 OnTick = Nothing
                                 ' BeginInvoke lets the stop press run from the message loop after
                                 ' this tick returns, while auto mode is still looping.
                                 menu.BeginInvoke(New Action(Sub() Press(menu.StopButton)))
                             End If
                         End Sub
                ' This press returns only after auto mode has stopped, as the stop's confirmation
                ' is answered Yes by the Harness.
                Press(menu.AutoButton)
                Assert.Contains("自動処理を始動しますか？", Dialogs)
                Assert.Contains("処理を中止しますか？", Dialogs)
                Assert.Equal({Address}, Rows("SELECT * FROM FLY明細", "IPNO"))
                Assert.Equal(BlockRule & vbLf, FirewallRules())
                Assert.Contains("[自動処理]　　　 " & vbTab & "停止しました。ユーザーによる停止。", MyLog("処理"))
                Assert.True(menu.AutoButton.Enabled)
                Assert.Same(tip, tips.GetValue(menu))
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordFileKeepsEachAddressOnceAndTransactionInsertKeepsItsProcessing()
        Run(Sub()
                Start()
                Dim trn As FLYF00.FLYT_F
                trn.IPNO = "10.0.0.3"
                trn.更新日付 = "20261215100000"
                trn.処理 = "BLOCK"
                ' FLY_GTRNPINS gives 0 when the row is written.
                Assert.Equal(0, FlyDB01.FLY_GTRNPINS(trn, "FLYTRN"))
                Assert.Equal({"10.0.0.3|BLOCK"}, Rows("SELECT * FROM FLYTRN", "IPNO", "処理"))
                Dim block As Ini0000.INI_F
                block.VALMEDEX_DAYTIME = "2026-12-15 10:00"
                For Each ip As String In {"10.0.0.1", "10.0.0.2", "10.0.0.1"}
                    block.VALMEDEX_IPNO = ip
                    Assert.Equal(0, FlyDB00.Fly_TPUT(block))
                Next
                Dim records As String = File.ReadAllText(Root & "/FLY/DB/FLY管理.TXT")
                Assert.Equal("2026-12-15 10:00    10.0.0.1            2026-12-15 10:00    10.0.0.2            ", records)
                ' Without the FLY/DB folder the record cannot be written and Fly_TPUT gives 1.
                Directory.Delete(Root & "/FLY/DB", True)
                Assert.Equal(1, FlyDB00.Fly_TPUT(block))
            End Sub)
    End Sub
End Class
