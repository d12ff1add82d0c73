''' <summary>Issue: the Settings window.</summary>
Public Class SettingsTests

    <Fact>
    Public Sub FirstRunSetupWritesSettingsAndAccountFiles()
        Clean()
        Dim F = Start()
        Try
            Dim S = Settings(F)
            Assert.True(WaitFor(Function() S.Visible, 5))
            S.ComboBox3.Text = "40"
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
            ' The reset day 1 falls next month.
            Assert.Equal(Date.Today.AddDays(1 - Date.Today.Day).AddMonths(1), Date.Parse(Account(1)))
            Assert.True(File.Exists(Here & "/" & GMA & "_H-" & Date.Today.Year))
        Finally
            [Stop](F)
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
