''' <summary>Issue: build and start.</summary>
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
End Class
