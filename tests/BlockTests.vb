' Jobs 5 to 9: reading the log, blocking, the block list, releasing by hand and in auto mode.
Public Class BlockTests

    <Fact>
    Public Sub ReadingTheLogWritesBatchFilesForTheLastFailedLogon()
        Run(Sub()
                Dim menu As FlyMenu = Start()
                WriteLog(Text.Encoding.Unicode, "10.0.0.7", "192.168.10.23")
                Press(menu.ReadButton)
                Assert.True(File.Exists(Root & "/FLY/LOG/ERRORLOG"))
                Assert.Equal(LogDir & "\ERRORLOG", menu.LBLOG.Text)
                Assert.Equal(Root & "\FLY\LOG\ERRORLOG", menu.LBLOG2.Text)
                Assert.EndsWith("[クライアント: 192.168.10.23]", menu.LBL_LOG.Text)
                Assert.Equal("192.168.10.23", menu.LBL_IP.Text)
                Assert.Equal("netsh advfirewall firewall add rule name=192.168.10.23 dir=in action=block remoteip=192.168.10.23", File.ReadAllText(Root & "/FLY/LOG/TOMERU.BAT").Trim())
                Assert.Equal("netsh advfirewall firewall delete rule name=192.168.10.23 dir=in", File.ReadAllText(Root & "/FLY/LOG/DELETE.BAT").Trim())
                Assert.Equal("TOMERU.BAT", menu.ToolStripStatusLabel2.Text)
                Assert.Equal("DELETE.BAT", menu.ToolStripStatusLabel3.Text)
                Press(menu.ReadButton)
                Assert.Contains("[ERRORLOG] は未更新。", Dialogs)
                Assert.Equal("", FirewallRules())
            End Sub)
    End Sub
End Class
