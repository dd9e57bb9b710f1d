' The licence key dialog and its trial; no key is made or used.
Public Class LicenceTests

    ''' <summary>
    ''' Nothing when the webhws key is absent; Run's Reset deletes Software\WinFLY before each test,
    ''' so nothing is left from an earlier one.
    ''' </summary>
    Private Shared Function Registered(ByVal name As String) As String
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WinFLY\webhws")
        Return If(key Is Nothing, Nothing, CStr(key.GetValue(name)))
    End Function

    <Fact>
    Public Sub TrialWritesItsLimitAndTheMenuShowsIt()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                ' The Harness's default answer presses TstButton in the key dialog, so the first
                ' start begins a 30-day trial ending on this date.
                Dim limit As String = Format(Today.AddDays(30), "yyyy/MM/dd")
                ' The key dialog has no message text, so it is recorded by its title.
                Assert.Contains("ライセンスキー", Dialogs)
                Assert.Contains(Dialogs, Function(d) d.StartsWith("試用として実行しますか。"))
                Assert.Equal(limit, Registered("GKEYDAY"))
                Assert.Equal("[試用限度日] " & limit, menu.LBKey.Text)
                Assert.True(menu.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub WrongKeyIsRefusedAndClosingTheDialogEndsTheProgram()
        Run(Sub()
                ' The first key dialog gets a wrong key; the one that follows is closed with
                ' EndButton.
                Dim keyDialogs As Integer = 0
                Answer = Function(f, text)
                             Dim key As FormKey = TryCast(f, FormKey)
                             If key Is Nothing Then Return False
                             keyDialogs += 1
                             If keyDialogs > 1 Then
                                 Press(key.EndButton)
                                 Return True
                             End If
                             key.TCont.Text = "0001"
                             For Each box As TextBox In {key.TKey0, key.TKey1, key.TKey2, key.TKey3, key.TKey4}
                                 box.Text = "ABCD"
                             Next
                             Press(key.OkButton)
                             Return True
                         End Function
                Dim menu As FlyMenu = Start()
                Assert.Contains(Dialogs, Function(d) d.StartsWith("ライセンスキーが違っています。"))
                Assert.Contains(Dialogs, Function(d) d.Contains("期限切れとなりました。"))
                Assert.Equal(2, keyDialogs)
                ' Closing the key dialog after the wrong key leaves the main window disposed and
                ' no trial limit in the registry.
                Assert.True(menu.IsDisposed)
                Assert.Null(Registered("GKEYDAY"))
            End Sub)
        ' Started as the README's start does, 閉じる in the licence dialog ends the program with status 0.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\WinFLY", False)
        ' Outside Run nothing resets the registry, hence the deletion before the real program is
        ' started here.
        EndsWithStatusZero(Sub()
                               ' This FormKey is only made for its design size, from which Click
                               ' scales the button's place to the shown window.
                               Using key As New FormKey
                                   Click("ライセンスキー", key, key.EndButton)
                               End Using
                           End Sub)
    End Sub

    <Fact>
    Public Sub PastLimitShowsExpiryAndTheDialogWithoutTrial()
        Run(Sub()
                ' The first start makes the database, FLY.INI and the trial; the limit is then
                ' moved to yesterday.
                Start().Close()
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\WinFLY\webhws").SetValue("GKEYDAY", Format(Today.AddDays(-1), "yyyy/MM/dd"))
                ' Reset so the next Start reads the limit from the registry again.
                VALMEDEX_GENDODAY = Nothing
                ' Starts True so the check fails if the key dialog never appears.
                Dim trialOffered As Boolean = True
                Answer = Function(f, text)
                             Dim key As FormKey = TryCast(f, FormKey)
                             If key Is Nothing Then Return False
                             trialOffered = key.TstButton.Visible
                             Press(key.EndButton)
                             Return True
                         End Function
                ' Drops the dialogs of the first start, so only those of the expired start are
                ' checked.
                Dialogs.Clear()
                Dim menu As FlyMenu = Start()
                ' The expiry message shows the limit as yyyy年MM月dd日, unlike the registry's
                ' yyyy/MM/dd.
                Assert.Contains(Dialogs, Function(d) d.Contains("[試用限度日] " & Format(Today.AddDays(-1), "yyyy年MM月dd日")) AndAlso d.Contains("期限切れとなりました。"))
                Assert.Contains("ライセンスキー", Dialogs)
                Assert.False(trialOffered)
                Assert.True(menu.IsDisposed)
            End Sub)
    End Sub
End Class
