''' <summary>LAN sharing. Datagrams from host b reach the form's own receive path.</summary>
Public Class LanTests

    Function Ping(Kind As String, Version As String, Name As String, Stamp As Date) As String
        Return Kind & "," & Version & "," & GMA & "," & Name & ",5000,100,300,30," & Stamp & ","
    End Function

    <Fact>
    Public Sub PingsAddRenameAndRefuseClients()
        Dim F = Running()
        Dim Heard As String = Path.GetTempFileName
        Dim Listener As Process = Nothing
        Try
            Listener = ListenOnB(Heard)
            ' Contact Now broadcasts a ping, showing its state until the send is done.
            CallM(F, "Button4_Click", F.Button4, EventArgs.Empty)
            Assert.Equal("Contacting", F.Button4.Text)
            Assert.True(WaitFor(Function() F.Button4.Text = "Contact Now" And F.Label10.Text = "LAN Broadcast in 5:00"))
            Assert.DoesNotContain("UDP_Send Error", F.Doah & Log())
            Dim DumC(,) As String = GetF(F, "DumC")
            SendFromB(Ping("Waazuuup!", F.VersionNo, "host-x", Date.Now))
            Assert.True(WaitFor(Function() F.DumCs = 1))
            Assert.Equal("host-x", DumC(0, 0))
            Assert.Equal("5000", DumC(0, 1))
            Assert.Equal("host-x", F.HistoryData(1, 0))
            Assert.Contains("(Server) New Client: host-x", F.Doah & Log())
            ' HostChange keeps the totals with the renamed computer, and the answer leaves it out.
            File.WriteAllText(Heard, "")
            SendFromB("HostChange," & F.VersionNo & "," & GMA & ",host-x,6000,100,300,30,host-y," & Date.Now & ",")
            Assert.True(WaitFor(Function() File.ReadAllText(Heard).StartsWith("Waaaaazuuuuuuuup!!!,")))
            Assert.DoesNotContain(",host-y,", File.ReadAllText(Heard))
            Assert.Equal("host-y", DumC(0, 0))
            Assert.Equal("6000", DumC(0, 1))
            Assert.Equal("host-y", F.HistoryData(1, 0))
            ' A clock more than 5 minutes out, or an older version, is answered and not added.
            SendFromB(Ping("Waazuuup!", F.VersionNo, "host-z", Date.Now.AddMinutes(10)))
            Assert.True(WaitFor(Function() (F.Doah & Log()).Contains("Wrong Time: " & GMA & " / host-z")))
            SendFromB(Ping("Waazuuup!", "0.9.0.0", "host-z", Date.Now))
            Pump(1000)
            Assert.Equal(1, F.DumCs)
            ' With 15 other clients the figures and bars still update; a 16th client is refused.
            For C As Integer = 1 To 14
                SendFromB(Ping("Waazuuup!", F.VersionNo, "c" & C, Date.Now))
            Next
            Assert.True(WaitFor(Function() F.DumCs = 15))
            Tick(F)
            Assert.DoesNotContain("Calender Error", F.Doah & Log())
            SendFromB(Ping("Waazuuup!", F.VersionNo, "host-w", Date.Now))
            Pump(1000)
            Assert.Equal(15, F.DumCs)
            Assert.DoesNotContain("New Client: host-w", F.Doah & Log())
        Finally
            If Listener IsNot Nothing Then StopListening(Listener)
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub AnswerGivesAccountDetailsClientsAndRates()
        Dim F = Running()
        Try
            Dim Reset As String = CStr(Date.Today.AddDays(20))
            SendFromB("Waaaaazuuuuuuuup!!!,1," & Reset & ",70,5,01:00,02:00,host-x,5000,100,300,30," & Date.Now & ",host-z,1,2,3,4," & Date.Now & ",")
            Assert.True(WaitFor(Function() F.DumCs = 2))
            Assert.Equal("1", F.WIL)
            Assert.Equal(Reset, F.ResetDate)
            Assert.Equal({"70", "5"}, F.Allowance)
            Assert.Equal({"01:00", "02:00"}, F.TimeLimit)
            Assert.True(WaitFor(Function() Settings(F).ComboBox3.Text = "70"))
            ' Timer1 waits, or its listing could clear the rate before it is read.
            F.Timer1.Enabled = False
            SendFromB("UpSec,host-x,2048,3072,")
            Dim DumC(,) As String = GetF(F, "DumC")
            Assert.True(WaitFor(Function() DumC(0, 7) = "2048"))
            Tick(F)
            Assert.Contains("host-x: 6.88KB  (2.1KB Today)", F.ListBox1.Items.Cast(Of String))
            Assert.Contains("Download: 2KB/s | Upload: 3KB/s", F.ListBox1.Items.Cast(Of String))
            ' The bars were built again for the new clients; the days readout stays in its bar.
            Assert.Equal(0, F.Ldu2.Top)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub OverRideIsAppliedConfirmedOrPutBack()
        Dim F = Running()
        Try
            SendFromB("OverRide," & F.VersionNo & "," & GMA & ",host-x,2," & CStr(Date.Today.AddDays(3)) & ",80,8,03:00,04:00," & Date.Now & ",")
            Assert.True(WaitFor(Function() F.Allowance(0) = "80"))
            Assert.Equal("2", F.WIL)
            Assert.Equal({"03:00", "04:00"}, F.TimeLimit)
            Assert.True(WaitFor(Function() Settings(F).ComboBox6.Text = "03:00"))
            ' Saved here with another client known, the details wait for OverRideC,OK.
            SendFromB(Ping("Waazuuup!", F.VersionNo, "host-x", Date.Now))
            Assert.True(WaitFor(Function() F.DumCs = 1))
            F.ShowSettings()
            Dim S = Settings(F)
            S.ComboBox7.Text = "05:00"
            S.Button2.PerformClick()
            Assert.StartsWith("OverRide,", F.MessageBuffer)
            Assert.Equal("04:00", F.TimeLimit(1))
            SendFromB("OverRideC,OK,")
            Assert.True(WaitFor(Function() F.TimeLimit(1) = "05:00"))
            Tick(F)
            Assert.False(S.BS3)
            ' Unanswered, the window is put back.
            Assert.True(WaitFor(Function() Not F.Pinging))
            S.ComboBox6.Text = "07:00"
            S.Button2.PerformClick()
            Assert.True(S.BS3)
            AnswerBoxes()
            For T As Integer = 0 To 10
                S.BackNext()
            Next
            Assert.False(S.BS3)
            Assert.Equal("03:00", S.ComboBox6.Text)
            Assert.Equal("03:00", F.TimeLimit(0))
            Assert.StartsWith("Apologies", Boxes.Single)
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub HistoryIsStoredAndAnswered()
        Dim F = Running()
        Try
            Dim Days As String = "host-x"
            For D As Integer = 1 To 366
                Days &= "," & If(D = 5, "777", "0")
            Next
            SendFromB("History," & F.VersionNo & "," & GMA & ",host-x,5000,100,300,30," & Days & "," & Date.Now & ",")
            Assert.True(WaitFor(Function() F.HistoryData(1, 5) = "777"))
            Assert.Equal("host-x", F.HistoryData(1, 0))
            Assert.Equal(1, F.DumCs)
            Dim Lines As New List(Of String) From {"host-z"}
            For D As Integer = 1 To 366
                Lines.Add(If(D = 6, "888", "0"))
            Next
            SendFromB("HistoryReply,host-z," & String.Join(vbCrLf, Lines))
            Assert.True(WaitFor(Function() F.HistoryData(2, 6) = "888"))
            Assert.Equal("host-z", F.HistoryData(2, 0))
        Finally
            [Stop](F)
        End Try
    End Sub

    <Fact>
    Public Sub TimeUpdateAndTooManyUsersAreLogged()
        Dim F = Running()
        Try
            File.WriteAllText(Www & "/DUMbasic_Version", F.VersionNo)
            AnswerBoxes()
            SendFromB("Time," & Date.Now & ",")
            Assert.True(WaitFor(Function() (F.Doah & Log()).Contains("Another DUMbasic's Time/Date was given as")))
            SendFromB("Update," & F.VersionNo & ",")
            Assert.True(WaitFor(Function() (F.Doah & Log()).Contains("Update notify Recieved")))
            Assert.False(F.Updating)
            SendFromB("TMU!,")
            Assert.True(WaitFor(Function() (F.Doah & Log()).Contains("Too Many Users! Recieved")))
            Assert.StartsWith("You can currently only have 16 Clients", Boxes.Single)
        Finally
            [Stop](F)
        End Try
    End Sub
End Class
