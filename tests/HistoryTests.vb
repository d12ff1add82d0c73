''' <summary>The History window.</summary>
Public Class HistoryTests

    <Fact>
    Public Sub MonthAndYearFiguresFromHistoryData()
        Clean()
        Seed()
        Dim F = Start()
        Try
            Dim MB As Long = 1048576
            Dim Year As Integer = Date.Today.Year
            Dim Jan5 As Integer = 5, Today As Integer = Date.Today.DayOfYear
            F.HistoryData(1, 0) = "other-1"
            F.HistoryData(2, 0) = "other-2"
            F.HistoryData(0, Jan5) = CStr(100 * MB)
            F.HistoryData(1, Jan5) = CStr(50 * MB)
            F.HistoryData(2, Today) = CStr(30 * MB)
            F.HistoryData(0, Today) = CStr(10 * MB)
            CallM(F, "Button7_Click", F, EventArgs.Empty)
            Dim H As DUMbasic.History = GetF(F, "HistoryForm")
            Assert.Equal(2, GetF(H, "Users"))
            Dim Months(,) As Long = GetF(H, "Months")
            Assert.Equal(100 * MB, Months(0, 0))
            Assert.Equal(50 * MB, Months(1, 0))
            Assert.Equal(30 * MB, Months(2, Date.Today.Month - 1))
            Assert.Equal("History for " & MonthName(Date.Today.Month) & " " & Year & " = 40MB", H.L_Title.Text)
            Dim Bars = H.Controls.Cast(Of Control).Where(Function(C) C.Name.StartsWith("Blanker_")).ToList
            Assert.Equal(31, Bars.Count)
            Assert.Equal(3, Bars(0).Controls.Count)
            ' A new bar colour, as the Settings window's Bar Colour gives it, recolours the segments.
            F.UsersColours(1) = System.Drawing.Color.FromArgb(127, System.Drawing.Color.Red)
            F.ChangeUserColours()
            Assert.Equal(F.UsersColours(1), Bars(0).Controls("Label_1_1").BackColor)
            H.Button4.PerformClick()
            Assert.Equal("History: Year OverView for " & Year, H.L_Title.Text)
            ' A month's bar opens that month.
            CallM(H, "Label_Click", H.Controls.Find("Label_1_1", True)(0), EventArgs.Empty)
            Assert.Equal("History for January " & Year & " = 150MB", H.L_Title.Text)
            H.Button1.PerformClick()
            Assert.StartsWith("History for February", H.L_Title.Text)
        Finally
            [Stop](F)
        End Try
    End Sub
End Class
