' The INI dialog and the release-wait setting.
Public Class SettingsTests

    <Fact>
    Public Sub IniUpdateWritesTheFileAndTheNextStartReadsIt()
        ' Run executes the whole body as one lambda, so the two starts, the answer callback and
        ' the file checks below share the same Root and LogDir.
        Run(Sub()
                ' The first start is expected to write FLY.INI and report the update with a
                ' dialog; closing the returned menu at once is enough for that.
                Start().Close()
                Assert.Contains("INIファイル更新しました。", Dialogs)
                Dim ini As String() = File.ReadAllLines(Root & "/FLY/LOG/FLY.INI")
                Assert.Equal(";_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/", ini(0))
                ' From the seventh line on, the file must hold exactly these five lines: the
                ' section header, empty BLKSET and DELSET, and LOGFRD set to LogDir.
                Assert.Equal({";削除セット", "[SYSTEM]", "BLKSET=", "DELSET=", "LOGFRD=" & LogDir}, ini.Skip(6))
                ' Clearing GINI_S makes the next Start fill it again, so the check below shows the
                ' folder was read back from the INI rather than kept from the first start.
                GINI_S = Nothing
                Start()
                Assert.Equal(LogDir, GINI_S.VALMEDEX_LOGFD)
                ' The INI made at a start is taken also when its dialog is closed without 終了.
                Answer = Function(f, text)
                             Dim pc As FlyPC = TryCast(f, FlyPC)
                             If pc Is Nothing Then Return False
                             pc.TLOGFRD.Text = LogDir
                             Raise(pc.OKButton, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                             pc.Close()
                             Return True
                         End Function
                ' With the INI deleted, the next start has to make it again through the FlyPC
                ' dialog handled above.
                File.Delete(Root & "/FLY/LOG/FLY.INI")
                GINI_S = Nothing
                Start()
                Assert.Equal(LogDir, GINI_S.VALMEDEX_LOGFD)
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyFolderIsRefusedAndFolderButtonOpensTheFolderDialog()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                Dim folderDialog As Boolean = False
                ' DialogForm is matched by its type name and cancelled, so the folder dialog
                ' opened from the FlyPC form changes nothing.
                Answer = Function(f, text)
                             Dim pc As FlyPC = TryCast(f, FlyPC)
                             If f.GetType().Name = "DialogForm" Then
                                 folderDialog = True
                                 f.DialogResult = DialogResult.Cancel
                                 Return True
                             End If
                             If pc Is Nothing Then Return False
                             ' An empty folder is expected to be refused on OK with
                             ' "フォルダ名を確認して下さい。", as checked after the press.
                             pc.TLOGFRD.Text = ""
                             Raise(pc.OKButton, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                             ' BtnFrd opens the folder dialog, which the branch above cancels;
                             ' ENDButton then closes the FlyPC form.
                             Press(pc.BtnFrd)
                             Press(pc.ENDButton)
                             Return True
                         End Function
                ' Clearing first lets Take(2) see only the dialogs from this press: the form's
                ' title, then the refusal.
                Dialogs.Clear()
                Press(menu.INIButton)
                Assert.Equal({"INIファイル保守", "フォルダ名を確認して下さい。"}, Dialogs.Take(2))
                Assert.True(folderDialog)
                ' After the refused empty folder and the cancelled folder dialog, the saved LOGFRD
                ' line still holds LogDir.
                Assert.Equal("LOGFRD=" & LogDir, File.ReadAllLines(Root & "/FLY/LOG/FLY.INI").Last())
            End Sub)
    End Sub

    <Fact>
    Public Sub WaitHoursAreSavedAndReleaseOffKeepsThem()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                Dim wait As FLYF00.WAIT_F
                menu.Thun.Text = "2.5"
                ' Enter in the hours box stores the value: the record read back holds 2.5 hours
                ' with ONOFF 0, and the box shows it right-aligned with one decimal, "  2.5".
                Raise(menu.Thun, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Enter))
                FlyDB01.WAIT_Ginput(wait)
                Assert.Equal({2.5!, 0!}, {wait.WAITHUN, wait.ONOFF})
                Assert.Equal("  2.5", menu.Thun.Text)
                ' Ticking WaitChk stores ONOFF 1 but keeps 2.5 in the record, while the box shows
                ' 0.0 and is disabled.
                Press(menu.WaitChk)
                FlyDB01.WAIT_Ginput(wait)
                Assert.Equal({2.5!, 1!}, {wait.WAITHUN, wait.ONOFF})
                Assert.Equal({"解除無し", "  0.0"}, {menu.WaitChk.Text, menu.Thun.Text})
                Assert.False(menu.Thun.Enabled)
                ' Unticking brings back the stored 2.5 and enables the box again.
                Press(menu.WaitChk)
                Assert.Equal("  2.5", menu.Thun.Text)
                Assert.True(menu.Thun.Enabled)
                wait.登録番号 = 2
                wait.WAITHUN = 4
                FlyDB01.WAIT_GINS(wait)
                ' WAITHUN is zeroed before the read, so a 4 afterwards can only come from the row
                ' just written.
                wait.WAITHUN = 0
                Assert.Equal(0, FlyDB01.WAIT_Ginput(wait))
                Assert.Equal({2.0!, 4.0!}, {wait.登録番号, wait.WAITHUN})
            End Sub)
    End Sub

    <Fact>
    Public Sub ZeroHoursAreRefusedBothWhenTypedAndForAutoMode()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                Dim wait As FLYF00.WAIT_F
                Dialogs.Clear()
                ' Zero typed with Enter and zero left in place when AutoButton is pressed must
                ' each give the same refusal, and the stored hours stay at the 1.0 made by the
                ' first start.
                menu.Thun.Text = "0"
                Raise(menu.Thun, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Enter))
                Press(menu.AutoButton)
                Assert.Equal({"[0.0]です。" & vbLf & "入力して下さい。", "[0.0]です。" & vbLf & "入力して下さい。"}, Dialogs)
                FlyDB01.WAIT_Ginput(wait)
                Assert.Equal(1.0!, wait.WAITHUN)
            End Sub)
    End Sub
End Class
