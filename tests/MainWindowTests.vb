''' <summary>The main window, through Form1 as the program runs it.</summary>
Public Class MainWindowTests

    ReadOnly Client As String = "host-x,5000,100,300,30," & Date.Now.AddMinutes(-1)

    Function Account(Optional Reset As String = Nothing) As String
        Return Line("0", If(Reset, CStr(Date.Today.AddDays(10))), "50", "0", "00:00", "00:00", "1000", "200", "0", "0", CStr(Date.Today), "Spare Data Slot", "95", "0", "", Client)
    End Function

    <Fact>
    Public Sub SavedFilesAreRestoredAndTheWindowGoesToTheTray()
        Dim F = Running(Account)
        Try
            Assert.False(F.FirstRun)
            Assert.Equal(1000, F.DownUsed)
            Assert.Equal("50", Settings(F).ComboBox3.Text)
            Assert.Equal(1, F.DumCs)
            Assert.Equal(System.Net.Dns.GetHostName, F.HistoryData(0, 0))
            Assert.False(F.Visible)
            Assert.True(F.NotifyIcon1.Visible)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub StartAsksAboutUpdateAndHostnameOnce()
        Clean()
        Seed()
        Dim Saved As String = File.ReadAllText(Here & "/Settings")
        File.WriteAllText(Here & "/Settings", "old-name" & Saved.Substring(Saved.IndexOf(vbCrLf)))
        File.WriteAllText(Here & "/New", "")
        Dim Heard As String = Path.GetTempFileName
        Dim Listener = ListenOnB(Heard)
        Dim F As DUMbasic.Form1 = Nothing
        Try
            AnswerBoxes(DialogResult.No)
            F = Running(Fresh:=False)
            Assert.StartsWith("This Computer's Hostname has changed.", Boxes(0))
            Assert.StartsWith("Update Successfully Completed!", Boxes(1))
            Assert.False(File.Exists(Here & "/New"))
            ' The first ping with the account loaded renames old-name, with its totals, once.
            Dim Pings = Function() File.ReadAllLines(Heard).Where(Function(L) Not L.StartsWith("UpSec,")).ToList
            Dim Sent() As String = Pings().Single.Split(","c)
            Assert.Equal({"HostChange", F.VersionNo, GMA, "old-name", "1000", "200", "0", "0", F.CompName}, Sent.Take(9))
            SendFromB("Waaaaazuuuuuuuup!!!,0," & F.ResetDate & ",50,0,00:00,00:00,host-b,0,0,0,0," & Date.Now & ",")
            Assert.True(WaitFor(Function() F.MessageBuffer Is Nothing))
            CallM(F, "Button4_Click", F.Button4, EventArgs.Empty)
            Assert.True(WaitFor(Function() Pings().Count = 2))
            Assert.StartsWith("Waazuuup!,", Pings()(1))
        Finally
            StopListening(Listener)
            If F IsNot Nothing Then [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub CorruptSettingsFallBackToFirstRun()
        Clean()
        File.WriteAllText(Here & "/Settings", "x")
        Dim F = Start()
        Try
            Assert.True(F.FirstRun)
            Assert.StartsWith("It appears that your Settings File is corrupt!", Settings(F).TextBox4.Text)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub TrafficShowsEverySecond()
        Dim F = Running()
        Try
            CallM(F, "NotifyIcon1_MouseDown", F.NotifyIcon1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Traffic()
            Assert.True(F.DownUsed > 300000)
            Assert.True(F.DownToday > 300000)
            Assert.StartsWith("Session: ", F.Lts.Text)
            Assert.Equal(F.StatStuff(F.DownUsed), F.Ltu1.Text)
            Assert.Equal(F.StatStuff(50 * 1073741824L - F.DownUsed), F.Ltl1.Text)
            Assert.Equal(CStr(F.Used - 1), F.Ldu1.Text)
            Assert.Equal("10", F.Ldl1.Text)
            Assert.StartsWith("This Session = ", F.NotifyIcon1.Text)
            ' This computer's bar carries the figures and a hover tooltip.
            Dim Bar As Control = F.Controls("PLabel_0_0")
            Assert.Equal(F.Ltu1.Text, Bar.Controls("TTLabel_0_0").Text)
            CallM(F, "PLabel_Enter", Bar, EventArgs.Empty)
            Assert.True(F.Label_ToolTip.Visible)
            Assert.Equal(F.CompName & ": " & F.StatStuff(F.DownUsed), F.Label_ToolTip.Text)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub AlertsShowOnceWhenCrossed()
        Dim F = Running()
        Try
            Dim GB As Long = 1073741824
            AnswerBoxes()
            F.Allowance(0) = "2"
            F.AlertType = "2"
            F.AlertAmount = "100"
            F.DownUsed = 100 * 1048576 - 1000
            Traffic()
            Traffic()
            F.AlertType = "1"
            F.AlertAmount = "1"
            F.DownUsed = GB - 1000
            Traffic()
            F.AlertType = "0"
            F.AlertAmount = "75"
            F.DownUsed = GB * 3 \ 2 - 1000
            Traffic()
            F.DownUsed = 2 * GB - 1000
            Traffic()
            Assert.Equal({"100MB of your 2GB Download limit has been reached.", "1GB of your 2GB Download limit has been reached.",
                          "75% of your 2GB Download limit has been reached.", "your ISP's Download limit has just been reached!"}, Boxes)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub UsageOutsideTheTimeWindowIsNotCounted()
        Dim F = Running()
        Try
            F.TimeLimit(0) = Date.Now.AddHours(2).ToString("HH:mm")
            F.TimeLimit(1) = Date.Now.AddHours(3).ToString("HH:mm")
            ' Already past the 1MB alert, an uncounted second raises no alert either.
            F.AlertType = "2"
            F.AlertAmount = "1"
            F.DownUsed = 1048576 + 1000
            AnswerBoxes()
            Traffic()
            Assert.Equal(1048576 + 1000, F.DownUsed)
            Assert.DoesNotContain(Boxes, Function(B) B.Contains("Download limit"))
            F.TimeLimit(0) = "00:00"
            F.TimeLimit(1) = "00:00"
            Traffic()
            Assert.True(F.DownUsed > 300000)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub DayRolloverAndMonthlyReset()
        Dim F = Running(Account)
        Try
            F.Timer1.Enabled = False
            Dim Yesterday As Date = Date.Today.AddDays(-1)
            F.DateToday = CStr(Yesterday)
            F.DownToday = 12345
            Tick(F)
            Assert.Equal("12345", F.HistoryData(0, Yesterday.DayOfYear))
            Assert.True(F.DownToday < 12345)
            Assert.True(File.Exists(Here & "/Backup/" & GMA & "_H-" & Yesterday.Year))
            Assert.True(File.Exists(Here & "/Backup/Settings"))
            ' At the reset date the totals are zeroed and the next reset day is set.
            F.DateToday = CStr(Yesterday)
            F.ResetDate = CStr(Date.Today)
            F.Rday(0) = CStr(Date.Today.Day)
            F.DownUsed = 1073741824
            Tick(F)
            Assert.True(F.DownUsed < 1048576)
            Assert.Equal(0, F.DumCs)
            Assert.Equal(CStr(Date.Today.AddMonths(1)), F.ResetDate)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub CorruptHistoryComesFromBackupAndNoHistoryStartsEmpty()
        Clean()
        Seed()
        Dim History As String = Here & "/" & GMA & "_H-" & Date.Today.Year
        Directory.CreateDirectory(Here & "/Backup")
        File.WriteAllText(Here & "/Backup/" & GMA & "_H-" & Date.Today.Year, File.ReadAllText(History).Replace(vbCrLf & "0" & vbCrLf, vbCrLf & "555" & vbCrLf))
        File.WriteAllText(History, "garbage")
        Dim F = Running(Fresh:=False)
        Try
            Assert.Equal("555", F.HistoryData(0, 1))
            Assert.True(File.Exists(Here & "/Backup/Corrupted-" & GMA & "_H-" & Date.Today.Year))
            Tick(F)
            Assert.Contains("History seems corrupted!", Log())
        Finally
            [Stop](F)
        End Try
        File.Delete(History)
        F = Running(Fresh:=False)
        Try
            Assert.Equal(System.Net.Dns.GetHostName, F.HistoryData(0, 0))
            Assert.Equal("0", F.HistoryData(0, 1))
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub ClientListCopiesAndChangesHeight()
        Dim F = Running(Account)
        Try
            F.Timer1.Enabled = False
            ' An empty list copies nothing.
            F.ListBox1.Items.Clear()
            F.CopyAllToolStripMenuItem.PerformClick()
            Assert.False(Clipboard.ContainsText)
            Tick(F)
            Dim Items = F.ListBox1.Items.Cast(Of String).ToList
            Assert.Contains("host-x: 4.88KB  (100B Today)", Items)
            Assert.StartsWith("Last seen: 0Days, 0Hours, ", Items.Last)
            AnswerBoxes()
            F.CML1.PerformClick()
            Assert.StartsWith("please select a line to copy first", Boxes.Single)
            F.ListBox1.SelectedIndex = 0
            F.CML1.PerformClick()
            Assert.Equal(Items(0), Clipboard.GetText)
            F.CopyAllToolStripMenuItem.PerformClick()
            Assert.Equal(String.Join(vbCrLf, Items) & vbCrLf, Clipboard.GetText)
            CallM(F, "ListBox1_MouseDoubleClick", F.ListBox1, Nothing)
            Assert.Equal(302, F.ListBox1.Height)
            CallM(F, "ListBox1_MouseDoubleClick", F.ListBox1, Nothing)
            Assert.Equal(222, F.ListBox1.Height)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub WindowFoldsHidesShowsAndAsksBeforeExit()
        Dim F = Running()
        Try
            CallM(F, "NotifyIcon1_MouseDown", F.NotifyIcon1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(F.Visible)
            F.Button1.PerformClick()
            Assert.Equal(">", F.Button1.Text)
            Assert.Equal(484, F.Width)
            F.Button1.PerformClick()
            Assert.Equal(840, F.Width)
            F.Button2.PerformClick()
            Assert.True(CType(GetF(F, "AboutForm"), Form).Visible)
            F.Button5.PerformClick()
            Assert.False(F.Visible)
            AnswerBoxes(DialogResult.No)
            F.ExitProgramNotRecommendedToolStripMenuItem.PerformClick()
            Assert.StartsWith("Exiting DUMbasic may result in inaccurate totals", Boxes.Single)
            Assert.False(F.IsDisposed)
            Assert.False(F.ExitAllow)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub StartWithWindowsIsWrittenAndReadBack()
        Dim F = Running()
        Dim RunKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        Try
            F.ShowSettings()
            Settings(F).CheckBox1.Checked = True
            Settings(F).Button2.PerformClick()
            Assert.NotNull(My.Computer.Registry.LocalMachine.OpenSubKey(RunKey).GetValue(Application.ProductName))
        Finally
            [Stop](F)
        End Try
        F = Running(Fresh:=False)
        Try
            Assert.True(Settings(F).CheckBox1.Checked)
            F.ShowSettings()
            Settings(F).CheckBox1.Checked = False
            Settings(F).Button2.PerformClick()
            Assert.Null(My.Computer.Registry.LocalMachine.OpenSubKey(RunKey).GetValue(Application.ProductName))
        Finally
            [Stop](F)
        End Try
    End Sub
End Class
