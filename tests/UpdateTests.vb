''' <summary>The update check against the update server stand-in.</summary>
Public Class UpdateTests

    ''' <summary>Runs the check on a thread of its own, as Timer3 and the start do.</summary>
    Sub Check(F As DUMbasic.Form1)
        Dim T As New Threading.Thread(AddressOf F.WebUpdateCheck)
        T.Start()
        Assert.True(WaitFor(Function() Not T.IsAlive, 30))
    End Sub

    <Fact>
    Public Sub SameVersionStaysRefusedStaysNewerIsFetched()
        Dim F = Running()
        Try
            File.WriteAllText(Www & "/DUMbasic_Version", F.VersionNo)
            File.Copy(Here & "/DUMbasic.exe", Www & "/DUMbasic.exe", True)
            Check(F)
            Assert.False(F.Updating)
            Assert.False(Directory.Exists(Here & "/TmpUpdate"))
            ' Timer3 may start the next check.
            Assert.False(F.WebUpdating)
            File.WriteAllText(Www & "/DUMbasic_Version", "9.0.0.0")
            F.UpdateNotify = "1"
            AnswerBoxes(DialogResult.No)
            Check(F)
            Assert.False(F.Updating)
            ' After the No, Timer3's next check runs and asks about a later version.
            File.WriteAllText(Www & "/DUMbasic_Version", "9.0.0.1")
            CallM(F, "Timer3_Tick", F, EventArgs.Empty)
            Assert.True(WaitFor(Function() Not F.WebUpdating And Not F.Pinging, 30))
            Assert.Equal(2, Boxes.Where(Function(B) B.StartsWith("There is a new version of DUMbasic Available.")).Count)
            ' Without the question the newer build is fetched, then the program exits to finish it
            ' (here the Backup copy it starts is the test runner, which stops at once).
            F.VersionNo = "1.0.0.0"
            F.UpdateNotify = "0"
            Check(F)
            Assert.True(F.Updating)
            Assert.Equal(New FileInfo(Here & "/DUMbasic.exe").Length, New FileInfo(Here & "/TmpUpdate/DUMbasic.exe").Length)
            Assert.True(File.Exists(Here & "/Backup/DUMbasic.exe"))
        Finally
            [Stop](F)
        End Try
    End Sub
End Class
