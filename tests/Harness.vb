' Runs the program's forms inside the tests as a user would: each test on its own UI thread from a
' program folder without database, logs, INI or licence, a timer that answers every dialog the
' program opens (message boxes with OK or Yes, the key dialog with its trial, the INI dialog with
' the log folder), and reads of what the program leaves behind; and the program started as the
' README's start does, driven through its windows on the screen.
Imports System.Reflection
Imports System.Threading

Friend Module Harness
    Public ReadOnly Root As String = Application.StartupPath
    Public ReadOnly LogDir As String = Root & "/MSSQL/LOG"
    Public ReadOnly Dialogs As New List(Of String)
    ' A test's own answer to a dialog; True when it answered.
    Public Answer As Func(Of Form, String, Boolean)
    ' Called on every tick, for a test that acts while the program loops.
    Public OnTick As Action
    Private ReadOnly answered As New HashSet(Of Form)
    Private stamp As Integer

    Sub Run(ByVal body As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim ui As New Thread(
            Sub()
                Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                Try
                    Reset()
                    AddHandler timer.Tick, AddressOf Tick
                    timer.Start()
                    body()
                Catch ex As Exception
                    failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                Finally
                    timer.Dispose()
                    ' Disposed here, as Mono's finalizer of a closed dialog fails.
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Concat(answered).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(ui.Join(TimeSpan.FromMinutes(3)), "the program did not come back")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub Reset()
        For Each folder As String In {"FLY/DB", "FLY/LOG", "FLY/MYLOG", "MSSQL"}
            If Directory.Exists(Path.Combine(Root, folder)) Then Directory.Delete(Path.Combine(Root, folder), True)
        Next
        Directory.CreateDirectory(LogDir)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\WinFLY", False)
        File.Delete(Environment.GetEnvironmentVariable("NETSH_RULES"))
        VALMEDEX_GENDODAY = Nothing
        VALMEDEX_KEY = 0
        VALMEDEX_END = 0
        HELP_END = 0
        GINI_S = Nothing
        GFLYREG_S = Nothing
        Dialogs.Clear()
        answered.Clear()
        Answer = Nothing
        OnTick = Nothing
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso answered.Add(f) Then
                Dim message As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim text As String = If(message Is Nothing, f.Text, CStr(message.GetValue(f)))
                Dialogs.Add(text)
                f.BeginInvoke(New Action(Sub() Reply(f, text)))
            End If
        Next
        If OnTick IsNot Nothing Then OnTick()
    End Sub

    Private Sub Reply(ByVal f As Form, ByVal text As String)
        If Answer IsNot Nothing AndAlso Answer(f, text) Then Return
        If TypeOf f Is FormKey Then
            Press(DirectCast(f, FormKey).TstButton)
        ElseIf TypeOf f Is FlyPC Then
            Dim pc As FlyPC = DirectCast(f, FlyPC)
            pc.TLOGFRD.Text = LogDir
            Raise(pc.OKButton, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Press(pc.ENDButton)
        Else
            Dim buttons As FieldInfo = f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
            If buttons Is Nothing Then
                f.Close()
            Else
                f.DialogResult = If(buttons.GetValue(f).ToString().StartsWith("YesNo"), DialogResult.Yes, DialogResult.OK)
            End If
        End If
    End Sub

    ' Starts the program's main window; the first start also makes the database, FLY.INI and the trial.
    Function Start() As FlyMenu
        Dim menu As New FlyMenu
        menu.Show()
        Pump(500)
        Return menu
    End Function

    Sub Press(ByVal c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 15) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Return False
            Pump(20)
        Loop
        Return True
    End Function

    Sub Pump(ByVal milliseconds As Integer)
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now < deadline
    End Sub

    ' SQL Server's ERRORLOG with a failed logon from each address, each write one minute newer.
    Sub WriteLog(ByVal encoding As Text.Encoding, ByVal ParamArray addresses() As String)
        Dim lines As New List(Of String) From {"2026-12-15 09:00:00.00 Server      Microsoft SQL Server 2019"}
        For Each address As String In addresses
            lines.Add("2026-12-15 10:00:00.00 ログオン      ユーザー 'sa' はログインできませんでした。 理由: パスワードが一致しませんでした。 [クライアント: " & address & "]")
        Next
        Dim file As String = LogDir & "/ERRORLOG"
        IO.File.WriteAllLines(file, lines, encoding)
        stamp += 1
        IO.File.SetLastWriteTime(file, Now.AddMinutes(stamp))
    End Sub

    ' Rows of FLYSWAT.mdb, each its columns joined with "|".
    Function Rows(ByVal sql As String, ByVal ParamArray columns() As String) As List(Of String)
        Dim found As New List(Of String)
        Dim connection As New OleDbConnection(DB_JETConection)
        connection.Open()
        Dim reader As OleDbDataReader = New OleDbCommand(sql, connection).ExecuteReader()
        While reader.Read()
            found.Add(String.Join("|", columns.Select(Function(c) Trim(CStr(reader(c))))))
        End While
        reader.Close()
        connection.Close()
        Return found
    End Function

    Function FirewallRules() As String
        Dim file As String = Environment.GetEnvironmentVariable("NETSH_RULES")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    ' The program's own log of one kind for today, "" when there is none.
    Function MyLog(ByVal kind As String) As String
        Dim file As String = Root & "/FLY/MYLOG/" & kind & Format(Now, "yyyyMMdd") & ".Log"
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file, Text.Encoding.GetEncoding("Shift_JIS")), "")
    End Function

    ' The program as the README's start command starts it, from this folder.
    Function Program() As Process
        Return Process.Start(New ProcessStartInfo(Root & "/FlySwatter", "FlySwatter.exe") With {.WorkingDirectory = Root, .UseShellExecute = False})
    End Function

    ' Starts the program as above, drives its windows and checks that it then ends with status 0; a copy
    ' left running is ended, as every later start would take it for the first copy.
    Sub EndsWithStatusZero(ByVal drive As Action)
        Dim started As Process = Program()
        Try
            drive()
            Assert.True(started.WaitForExit(20000))
            Assert.Equal(0, started.ExitCode)
        Finally
            If Not started.HasExited Then started.Kill()
        End Try
    End Sub

    ' The id and place (WxH+X+Y) of a top window with this title, or Nothing.
    Function Window(ByVal title As String) As String()
        Dim tree As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim line As String = tree.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.None).FirstOrDefault(Function(l) l.StartsWith("     0x") AndAlso l.Contains("""" & title & """"))
        tree.WaitForExit()
        If line Is Nothing Then Return Nothing
        Dim parts() As String = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Return {parts(0), parts(parts.Length - 2)}
    End Function

    ' The window with this title, once it is shown.
    Function Shown(ByVal title As String) As String()
        Dim found() As String = Nothing
        Assert.True(Threading.SpinWait.SpinUntil(Function()
                                                     found = Window(title)
                                                     Return found IsNot Nothing
                                                 End Function, 20000), title)
        Threading.Thread.Sleep(1000)
        Return found
    End Function

    ' Clicks a control of the window with this title, at its place in the form's design scaled to
    ' the window as shown.
    Sub Click(ByVal title As String, ByVal design As Form, ByVal c As Control)
        Dim found() As String = Shown(title)
        Dim size() As String = found(1).Split("x"c, "+"c)
        Dim x As Integer = (c.Left + c.Width \ 2) * CInt(size(0)) \ design.ClientSize.Width
        Dim y As Integer = (c.Top + c.Height \ 2) * CInt(size(1)) \ design.ClientSize.Height
        Process.Start("xdotool", "mousemove --window " & found(0) & " " & x & " " & y & " click 1").WaitForExit()
    End Sub
End Module
