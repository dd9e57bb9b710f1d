' One copy only, the first run's set-up, the end.
Public Class StartTests

    <Fact>
    Public Sub SecondCopyWarnsAndEnds()
        Dim first As Process = Program()
        Dim second As Process = Nothing
        Try
            ' The pause lets the first copy come up fully before the second one starts and finds
            ' it.
            Threading.Thread.Sleep(1000)
            second = Program()
            ' Shown lists the windows with the given title; Return is sent to the first one to
            ' acknowledge the second copy's error.
            Process.Start("xdotool", "key --window " & Shown("エラー")(0) & " Return").WaitForExit()
            ' The second copy must end within 10 seconds of the acknowledgement, while the first
            ' keeps running.
            Assert.True(second.WaitForExit(10000))
            Assert.False(first.HasExited)
        Finally
            ' A copy left running would be taken for the first copy by every later start.
            For Each copy As Process In {first, second}
                If copy IsNot Nothing AndAlso Not copy.HasExited Then copy.Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub FirstStartMakesFoldersDatabaseAndWaitRecordOnce()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                For Each folder As String In {"FLY", "FLY/DB", "FLY/LOG", "FLY/MYLOG", "FLY/HELP"}
                    Assert.True(Directory.Exists(Path.Combine(Root, folder)), folder)
                Next
                ' One index row must come back for each of these four tables, in name order.
                Assert.Equal({"BATTIME", "FLYTRN", "FLY明細", "WAITTBL"}, Rows("SELECT tbl_name FROM sqlite_master WHERE type = 'index' ORDER BY tbl_name", "tbl_name"))
                Dim wait As FLYF00.WAIT_F
                ' The wait record from the first run holds 1.0 hours with ONOFF 0.
                Assert.Equal(0, FlyDB01.WAIT_Ginput(wait))
                Assert.Equal(1.0!, wait.WAITHUN)
                Assert.Equal(0, wait.ONOFF)
                menu.Close()
                ' After a second start, the message beginning "FLYSWAT.mdb がありません。" must appear
                ' exactly once among the recorded dialogs.
                Start()
                Assert.Single(Dialogs, Function(d) d.StartsWith("FLYSWAT.mdb がありません。"))
            End Sub)
    End Sub

    <Fact>
    Public Sub EndButtonLogsAndEndsAndOtherClosingIsLoggedAsSuch()
        Run(Sub()
                ' Closing the menu without its button is logged as "[終了]ボタン以外".
                Start().Close()
                Assert.Contains("[終了]ボタン以外 " & vbTab & "FormClosing 終了。", MyLog("処理"))
                ' Splitting on "ボタン以外" gives one piece more than the number of such entries; the
                ' count must not grow when Endbutton is used below.
                Dim others As Integer = MyLog("処理").Split({"ボタン以外"}, StringSplitOptions.None).Length
                Dim menu As FlyMenu = Start()
                Press(menu.Endbutton)
                ' Pumping messages lets the form finish closing so it is disposed before the
                ' check.
                Pump(300)
                Assert.True(menu.IsDisposed)
                Assert.Contains("[終　了]　　　 　" & vbTab & "ボタンが押されました。", MyLog("処理"))
                Assert.Equal(others, MyLog("処理").Split({"ボタン以外"}, StringSplitOptions.None).Length)
            End Sub)
        ' Once the licence dialog was shown and closed, 終了 still ends the program with status 0.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\WinFLY")
        ' The licence form and the menu run inside EndsWithStatusZero, so the process must end
        ' with status 0 after the steps below.
        EndsWithStatusZero(Sub()
                               Using key As New FormKey, menu As New FlyMenu
                                   Click("ライセンスキー", key, key.TstButton)
                                   ' The trial question's default is No; Tab moves to Yes.
                                   Dim question As String = Shown("確認")(0)
                                   Process.Start("xdotool", "key --window " & question & " Tab").WaitForExit()
                                   Process.Start("xdotool", "key --window " & question & " Return").WaitForExit()
                                   ' The licence window gets up to 20 seconds to go away before
                                   ' the menu's 終了 is clicked.
                                   Assert.True(Threading.SpinWait.SpinUntil(Function() Window("ライセンスキー") Is Nothing, 20000))
                                   Click("[●はえタタキ●]", menu, menu.Endbutton)
                               End Using
                           End Sub)
    End Sub
End Class
