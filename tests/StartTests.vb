''' <summary>Build and start.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartWithNoSettingsFileEndsInFirstRunSetup()
        Clean()
        Dim F = Start()
        Try
            Assert.True(F.FirstRun)
            Assert.StartsWith("Welcome to DUMbasic!", Settings(F).TextBox4.Text)
            ' Timer2's start-up tick opens the Settings window, with the only card picked.
            Assert.True(WaitFor(Function() Settings(F).Visible, 5))
            Assert.Equal("lan0", F.NetIntDev)
            Assert.True(F.Connected)
            Assert.False(File.Exists(Here & "/Settings"))
        Finally
            [Stop](F)
        End Try
    End Sub

    ''' <summary>
    ''' The runner is not named DUMbasic, so two processes named so stand for this copy and another.
    ''' </summary>
    <Fact>
    Public Sub AnotherCopyIsWaitedForThenEndsTheStart()
        Clean()
        Seed()
        Dim Dir As String = Directory.CreateDirectory(Path.GetTempFileName & ".d").FullName
        File.Copy("/bin/sleep", Dir & "/DUMbasic")
        ' A copy that ends within the wait, as on a restart, lets the start go on.
        Dim Copies As New List(Of Process) From {Process.Start(Dir & "/DUMbasic", "1"), Process.Start(Dir & "/DUMbasic", "1")}
        AnswerBoxes()
        Dim F = Start()
        [Stop](F)
        Assert.Empty(Boxes)
        Copies.AddRange({Process.Start(Dir & "/DUMbasic", "30"), Process.Start(Dir & "/DUMbasic", "30")})
        Try
            AnswerBoxes()
            F = Start()
            Assert.True(WaitFor(Function() F.Updated, 10))
            Assert.StartsWith("DUMbasic is Already running.", Boxes.Single)
        Finally
            Copies.ForEach(Sub(P) If Not P.HasExited Then P.Kill())
            [Stop](F)
        End Try
    End Sub
End Class
