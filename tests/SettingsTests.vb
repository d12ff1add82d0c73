''' <summary>The Settings window.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub FirstRunSetupWritesSettingsAndAccountFiles()
        Clean()
        ' arp as Windows prints it, with a header naming this card's address, which the gateway's
        ' address 10.9.0.1 begins.
        Dim Bin As String = Directory.CreateDirectory(Path.GetTempFileName & ".d").FullName
        File.WriteAllText(Bin & "/arp", "#!/bin/sh" & vbLf & "printf 'Interface: 10.9.0.11 --- 0x2\n  Internet Address      Physical Address      Type\n  %s              " & GMA & "     dynamic\n' ""$2""" & vbLf)
        Process.Start("chmod", "+x " & Bin & "/arp").WaitForExit()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & OldPath)
        ' A culture that puts the month first.
        Dim OldCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim F = Start()
        Try
            Dim S = Settings(F)
            Assert.True(WaitFor(Function() S.Visible, 5))
            S.ComboBox3.Text = "40"
            S.ComboBox2.Text = "20"
            S.Button8.PerformClick()
            Assert.True(S.BS3)
            ' RouterMAC finds the gateway's MAC, the LAN ping goes unanswered, Finish is offered.
            Assert.True(WaitFor(Function() S.Button8.Text = "Finish", 20))
            Assert.Equal(GMA, F.GMA)
            S.Button8.PerformClick()
            Assert.False(F.FirstRun)
            Assert.False(S.Visible)
            Assert.Equal("lan0", File.ReadAllLines(Here & "/Settings")(1))
            Dim Account() As String = File.ReadAllLines(Here & "/" & GMA)
            Assert.Equal("40", Account(2))
            ' The reset day 20 falls this month while it is still ahead, else next month.
            Dim Reset As Date = Date.Today.AddDays(20 - Date.Today.Day)
            Assert.Equal(If(Date.Today.Day < 20, Reset, Reset.AddMonths(1)), Date.Parse(Account(1)))
            Assert.True(File.Exists(Here & "/" & GMA & "_H-" & Date.Today.Year))
            ' The next start takes the reset day from the saved date.
            [Stop](F)
            F = Running(Fresh:=False)
            Assert.Equal("20", F.Rday(0))
        Finally
            [Stop](F)
            Threading.Thread.CurrentThread.CurrentCulture = OldCulture
            Environment.SetEnvironmentVariable("PATH", OldPath)
        End Try
    End Sub

    <Fact>
    Public Sub NextWithoutConnectionOnlySaysSo()
        Clean()
        Dim F = Start()
        Try
            Dim S = Settings(F)
            Assert.True(WaitFor(Function() S.Visible, 5))
            F.Connected = False
            S.Button8.PerformClick()
            Assert.StartsWith("Not connected", S.TextBox4.Text)
            Assert.False(S.BS3)
            Assert.Equal("Next", S.Button8.Text)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub SaveOnALoneClientAppliesAtOnce()
        Clean()
        Seed()
        Dim F = Start()
        Try
            Assert.True(WaitFor(Function() F.Router And F.GMA = GMA))
            F.ShowSettings()
            Dim S = Settings(F)
            S.ComboBox3.Text = "80"
            S.CBdm.SelectedIndex = 1
            ' An emptied offset is taken as 0, as at load.
            S.TextBox1.Text = ""
            S.Button2.PerformClick()
            Assert.StartsWith("0#", File.ReadAllLines(Here & "/Settings")(6))
            Assert.Equal("80", F.Allowance(0))
            Assert.Equal("80", File.ReadAllLines(Here & "/" & GMA)(2))
            Assert.False(S.BS3)
            ' Raw capture is refused here, so BeginRecieve falls back to the simple counters.
            Assert.Equal("0", F.DownMethod)
            Tick(F)
            Assert.Contains("Both Download and Upload Methods set to Simple", Log())
        Finally
            [Stop](F)
        End Try
    End Sub
End Class
