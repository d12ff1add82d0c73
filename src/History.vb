' Shows a stacked bar chart of daily usage per user for the year of TheDate, taken from
' hF1.HistoryData. It can show up to 31 day bars for one month, or 12 month bars for the whole
' year. On load, hLoadUp totals each user's months and creates a fixed set of bar panels and
' segment labels whose names encode the user and the bar index; later calls only resize and move
' them. Each view is drawn in two steps: a Calc method scales the totals into pixel heights and
' stack offsets in GraphData and BarHeight, then a Place method finds the controls by name and
' applies those values. Hovering a segment shows a tooltip with the bar total and that user's
' share, and in year view clicking a month bar opens that month.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Media

Public Class History

    ''' <summary>
    ''' Indexed as (user, bar, part): part 0 is the segment's top offset inside its bar, part 1 its
    ''' height in pixels.
    ''' </summary>
    Dim GraphData(0 To 15, 0 To 31, 0 To 1) As Long
    ''' <summary>
    ''' Total stacked pixel height of each bar, indexed by day of month minus one in month view or
    ''' by month minus one in year view.
    ''' </summary>
    Dim BarHeight(0 To 31) As Long
    ''' <summary>
    ''' Per-user totals for each month of TheDate's year, filled once in hLoadUp; row 0 is summed
    ''' like any other user.
    ''' </summary>
    Dim Months(0 To 15, 0 To 11) As Long
    ''' <summary>
    ''' Highest user row in use; every loop runs from 0 to Users, so row 0 is always drawn, and
    ''' unnamed rows below Users are still included.
    ''' </summary>
    Dim Users As Integer = 0
    ''' <summary>
    ''' First day of the month on show; its year is the year every total is taken from.
    ''' </summary>
    Dim TheDate As DateTime
    ''' <summary>
    ''' Unit sizes in bytes that StatStuff compares against.
    ''' </summary>
    Dim KB As Long = 1024
    Dim MB As Long = 1048576
    Dim GB As Long = 1073741824
    Dim TB As Long = 1099511627776
    ''' <summary>
    ''' Result buffer that StatStuff fills and returns.
    ''' </summary>
    Dim Rtn As String
    ''' <summary>
    ''' Cursor offset from the window's top-left corner, X then Y, taken on mouse down and kept
    ''' while dragging.
    ''' </summary>
    Dim FrmPozi(0 To 1) As Integer
    ''' <summary>
    ''' True while the 12-month overview is shown; it changes what a segment click and a hover do.
    ''' </summary>
    Dim ShowYear As Boolean = False
    ''' <summary>
    ''' Main form that supplies HistoryData, UsersColours and TextColour; the Load handler reads it,
    ''' so it must be set before the form first loads.
    ''' </summary>
    Public hF1 As Form1
    ''' <summary>
    ''' Counts mouse-move events so that a drag repositions the window only on every third one.
    ''' </summary>
    Dim Speedup As Integer

    ''' <summary>
    ''' A user close only hides the form, so the built bars and totals are kept for the next Show;
    ''' closes for any other reason go ahead.
    ''' </summary>
    Private Sub History_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.DUMicon16
        Button2.BackgroundImage = My.Resources.Grad_D
        Button1.BackgroundImage = My.Resources.Grad_D
        PictureBox1.BackgroundImage = My.Resources.Grad_D

        ' The graph is built once, on first load; later showings reuse the hidden form as it
        ' stands.
        hLoadUp()

    End Sub

#Region "Graphing"

    ''' <summary>
    ''' Works out Users and each user's month totals from hF1.HistoryData, whose columns are the
    ''' days of the year, then builds the 31 day bars Blanker_1 to Blanker_31, each holding one
    ''' Label_<user>_<n> segment per user, and shows this month.
    ''' </summary>
    Private Sub hLoadUp()
        ' Starting at the first of the month makes DayOfYear the column of day 1 and keeps
        ' AddMonths on day 1.
        TheDate = New Date(Date.Today.Year, Date.Today.Month, 1)
        For x As Integer = 1 To 15
            ' Column 0 holds the user's name; "0" or an empty value marks an unused row, and the
            ' last used row sets Users.
            If hF1.HistoryData(x, 0) <> "0" And hF1.HistoryData(x, 0) <> Nothing Then Users = x
        Next
        For y As Integer = 0 To Users
            For m As Integer = 1 To 12
                ' Walks the day columns of month m, for example 32 to 59 for February in a
                ' non-leap year, so each day's value is added to that month's total.
                For d As Integer = New Date(TheDate.Year, m, 1).DayOfYear To New Date(TheDate.Year, m, Date.DaysInMonth(TheDate.Year, m)).DayOfYear
                    ' CLng converts the stored text, so non-numeric day text throws here.
                    Months(y, m - 1) += CLng(hF1.HistoryData(y, d))
                Next
            Next
        Next
        ' There are always 31 bars so any month fits. The names Blanker_<n> and Label_<user>_<n>
        ' are parsed by the Place methods, ChangeUserColours and the hover and click handlers to
        ' find the bar and the user, so they must keep this form.
        For n As Integer = 1 To 31
            Dim Blanker As New Panel
            Blanker.Name = "Blanker_" & n
            Blanker.BackColor = Color.Transparent
            For y As Integer = 0 To Users
                Dim Segment As New Label
                Segment.Name = "Label_" & y & "_" & n
                Segment.BackColor = hF1.UsersColours(y)
                AddHandler Segment.MouseEnter, AddressOf Label_Hover
                AddHandler Segment.Click, AddressOf Label_Click
                ' Leaving a segment hides the tooltip that Label_Hover shows.
                AddHandler Segment.MouseLeave, Sub() Label1.Visible = False
                Blanker.Controls.Add(Segment)
            Next
            Me.Controls.Add(Blanker)
        Next
        ' The first view is the month view of the current month.
        CalcGraph()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Year view hides the month navigation buttons; Label_Click shows them again when a month
        ' is picked.
        ShowYear = True
        Button4.Visible = False
        Button1.Visible = False
        Button2.Visible = False
        CalcMonths()
    End Sub

    Private Sub CalcMonths()
        Dim BiggestBar As Long, TmpDayStat As Long, BarSection As Long
        ' Both arrays still hold the month view's day data, so they are cleared before the 12
        ' month bars are worked out.
        Array.Clear(GraphData, 0, GraphData.Length)
        Array.Clear(BarHeight, 0, BarHeight.Length)
        L_Title.Text = "History: Year OverView for " & Me.TheDate.Year.ToString
        For x As Integer = 0 To 11
            For y As Integer = 0 To Me.Users
                TmpDayStat += Me.Months(y, x)
            Next
            If TmpDayStat > BiggestBar Then
                BiggestBar = TmpDayStat
            End If
            TmpDayStat = 0
        Next
        ' Turns the tallest total into a units-per-pixel scale so the tallest bar is about 304
        ' pixels (400 * 0.76). For example, a tallest month of 3,040,000 gives 10,000 per pixel.
        ' The floor of 1 avoids dividing by zero when the tallest total is too small to round up
        ' to 1, including an empty year.
        BiggestBar = Round(BiggestBar / (400 * 0.76))
        If BiggestBar = 0 Then
            BiggestBar = 1
        End If
        For x As Integer = 0 To 11
            For y As Integer = 0 To Me.Users
                ' Ceiling gives any non-zero total at least one pixel, and a zero total is also
                ' given one pixel, so every user's segment stays visible and can be hovered.
                BarSection = Ceiling(Me.Months(y, x) / BiggestBar)
                If BarSection = 0 Then
                    Me.BarHeight(x) += 1
                    GraphData(y, x, 1) = 1
                Else
                    Me.BarHeight(x) += BarSection
                    GraphData(y, x, 1) = BarSection
                End If
            Next
        Next
        For x As Integer = 0 To 11
            For y As Integer = 0 To Me.Users
                If y > 0 Then
                    ' User 0 sits at the bottom of the bar and each later user is stacked directly
                    ' above the one before, so the last user's offset comes out at 0. For heights
                    ' 5, 3 and 2 the bar is 10 high and the tops are 5, 2 and 0.
                    GraphData(y, x, 0) = GraphData(y - 1, x, 0) - GraphData(y, x, 1)
                Else
                    GraphData(0, x, 0) = Me.BarHeight(x) - GraphData(0, x, 1)
                End If
            Next
        Next
        Me.PlaceMonths()
    End Sub

    Private Sub PlaceMonths()
        Dim TmpNum As Integer, SplitNames(0 To 2) As String, SplitLabels(0 To 2) As String, TmpInt As Integer

        ' Layout is suspended so that all bars and segments are moved in one pass.
        SuspendLayout()
        For Each TmpControl2 As Control In Me.Controls
            SplitNames = Split(TmpControl2.Name, "_")
            If SplitNames(0) = "Blanker" Then
                ' Only the first 12 bars are used as months; the rest are collapsed to nothing.
                If CInt(SplitNames(1)) <= 12 Then
                    TmpNum = CInt(SplitNames(1)) - 1
                    ' Bars are 59 pixels apart and bottom-aligned on y = 338: a bar of height h
                    ' starts at 30 + 308 - h.
                    TmpControl2.Location = New Point(59 * TmpNum + 7, 30 + (308 - Me.BarHeight(TmpNum)))
                    TmpControl2.Size = New Size(48, Me.BarHeight(TmpNum))
                    For Each TmpControl As Control In TmpControl2.Controls
                        SplitLabels = Split(TmpControl.Name, "_")
                        If SplitLabels(0) = "Label" Then
                            TmpInt = CInt(SplitLabels(1))
                            ' TmpNum is reused for the segment's own bar index, which matches the
                            ' outer bar because each label was created inside its bar.
                            TmpNum = CInt(SplitLabels(2)) - 1
                            TmpControl.Location = New Point(0, Me.GraphData(TmpInt, TmpNum, 0))
                            TmpControl.Size = New Size(48, Me.GraphData(TmpInt, TmpNum, 1))
                            If TmpControl.Size.Height = 0 Then
                                TmpControl.Size = New Size(48, 1)
                                TmpControl.BringToFront()
                            End If
                        End If
                    Next
                Else
                    TmpControl2.Size = New Size(0, 0)
                End If
            End If
        Next
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Month-view counterpart of CalcMonths: it reads the day columns of TheDate's month directly
    ''' from hF1.HistoryData and uses z, the day of month minus one, as the bar index. Callers clear
    ''' GraphData first because only the month's days are rewritten here.
    ''' </summary>
    Private Sub CalcGraph()
        Dim BiggestBar As Long, TmpDayStat As Long, BarSection As Long, z As Integer
        Array.Clear(BarHeight, 0, BarHeight.Length)
        For x As Integer = 0 To Me.Users
            ' Month total shown in the title.
            TmpDayStat += Me.Months(x, TheDate.Month - 1)
        Next
        L_Title.Text = "History for " & MonthName(TheDate.Month) & " " & TheDate.Year.ToString & " = " & StatStuff(TmpDayStat)
        ' The month's columns run from the DayOfYear of its first day for DaysInMonth days; for
        ' April in a non-leap year that is 91 to 120.
        For x As Integer = TheDate.DayOfYear To TheDate.DayOfYear + Date.DaysInMonth(TheDate.Year, Me.TheDate.Month) - 1
            TmpDayStat = 0
            For y As Integer = 0 To Me.Users
                TmpDayStat += CLng(hF1.HistoryData(y, x))
            Next
            If TmpDayStat > BiggestBar Then
                BiggestBar = TmpDayStat
            End If
        Next
        ' Same 304-pixel scaling and floor of 1 as in CalcMonths, applied to the tallest day.
        BiggestBar = Round(BiggestBar / (400 * 0.76))
        If BiggestBar = 0 Then
            BiggestBar = 1
        End If
        For x As Integer = TheDate.DayOfYear To TheDate.DayOfYear + Date.DaysInMonth(TheDate.Year, Me.TheDate.Month) - 1
            For y As Integer = 0 To Me.Users
                z = x - TheDate.DayOfYear
                BarSection = Ceiling(CLng(hF1.HistoryData(y, x)) / BiggestBar)
                If BarSection = 0 Then
                    Me.BarHeight(x - TheDate.DayOfYear) += 1
                    GraphData(y, z, 1) = 1
                Else
                    Me.BarHeight(x - TheDate.DayOfYear) += BarSection
                    GraphData(y, z, 1) = BarSection
                End If
            Next
        Next
        For x As Integer = TheDate.DayOfYear To TheDate.DayOfYear + Date.DaysInMonth(TheDate.Year, Me.TheDate.Month) - 1
            For y As Integer = 0 To Me.Users
                z = x - TheDate.DayOfYear
                If y > 0 Then
                    GraphData(y, z, 0) = GraphData(y - 1, z, 0) - GraphData(y, z, 1)
                Else
                    GraphData(0, z, 0) = Me.BarHeight(z) - GraphData(0, z, 1)
                End If
            Next
        Next
        Me.PlaceGraphs()
    End Sub

    ''' <summary>
    ''' Lays out the day bars 21 pixels apart from x = 32 and 18 wide, bottom-aligned like the month
    ''' bars. Bars for days past the month's end get zero height, because CalcGraph leaves their
    ''' BarHeight cleared.
    ''' </summary>
    Private Sub PlaceGraphs()
        Dim SplitNames(0 To 2) As String, SplitLabels(0 To 2) As String, TmpInt As Integer, TmpNum As Integer
        Dim EndDay As Integer = Date.DaysInMonth(TheDate.Year, TheDate.Month) - 1
        SuspendLayout()
        For Each TmpControl2 As Control In Me.Controls
            SplitNames = Split(TmpControl2.Name, "_")
            If SplitNames(0) = "Blanker" Then
                If TmpInt <= EndDay Then
                    TmpNum = CInt(SplitNames(1)) - 1
                    TmpControl2.Location = New Point(21 * TmpNum + 32, 30 + (308 - Me.BarHeight(TmpNum)))
                    TmpControl2.Size = New Size(18, Me.BarHeight(TmpNum))
                    For Each TmpControl As Control In TmpControl2.Controls
                        SplitLabels = Split(TmpControl.Name, "_")
                        If SplitLabels(0) = "Label" Then
                            TmpInt = CInt(SplitLabels(1))
                            TmpNum = CInt(SplitLabels(2)) - 1
                            TmpControl.Location = New Point(0, Me.GraphData(TmpInt, TmpNum, 0))
                            TmpControl.Size = New Size(18, Me.GraphData(TmpInt, TmpNum, 1))
                            If TmpControl.Size.Height = 0 Then
                                TmpControl.Size = New Size(18, 1)
                                TmpControl.BringToFront()
                            End If
                        End If
                    Next
                Else
                    TmpControl2.Size = New Size(0, 0)
                End If
            End If
        Next
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Re-applies hF1.UsersColours to every segment after the main form changes a colour; the
    ''' second part of each label name is the user row.
    ''' </summary>
    Public Sub ChangeUserColours()
        Dim SplitName() As String
        ' The segment labels sit inside the Blanker bars.
        For Each TmpBar As Control In Me.Controls
            For Each TmpControl As Control In TmpBar.Controls
                SplitName = Split(TmpControl.Name, "_")
                If SplitName(0) = "Label" Then
                    TmpControl.BackColor = hF1.UsersColours(CInt(SplitName(1)))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Acts only in year view, where the third part of the name is the month number. It rebuilds
    ''' TheDate as the first of that month and redraws the month view.
    ''' </summary>
    Private Sub Label_Click(ByVal sender As Object, ByVal e As EventArgs)
        If ShowYear = True Then
            Dim SplitNames() As String = Split(CType(sender, Control).Name, "_")
            ShowYear = False
            Button4.Visible = True
            Button1.Visible = True
            Button2.Visible = True
            Me.TheDate = Date.Parse(Me.TheDate.Year & "/" & SplitNames(2) & "/1")
            Array.Clear(GraphData, 0, GraphData.Length)
            Me.CalcGraph()
        End If
    End Sub

    ''' <summary>
    ''' In month view the third part of the name is the day of the month, so its column is
    ''' TheDate.DayOfYear - 1 + day; for 5 February that is 32 - 1 + 5 = 36. The first line shows
    ''' all users' total for the bar, the second the hovered user's name from column 0 and that
    ''' user's own value.
    ''' </summary>
    Private Sub Label_Hover(ByVal sender As Object, ByVal e As EventArgs)
        Dim SplitNames() As String = Split(CType(sender, Control).Name, "_")
        Dim MonthNum As Long, TmpDayStat As Long, x As Integer
        Dim Ending As String
        If ShowYear = False Then
            For x = 0 To Me.Users
                TmpDayStat += CLng(hF1.HistoryData(x, TheDate.DayOfYear - 1 + CInt(SplitNames(2))))
            Next
            ' Any two-digit day starting with 1 takes "th", which covers 11, 12 and 13. Otherwise
            ' the last digit picks the ending, so 21 gives 21st and 23 gives 23rd.
            If SplitNames(2).Length = 2 And SplitNames(2).StartsWith("1") Then
                Ending = "th"
            ElseIf SplitNames(2).EndsWith("1") = True Then
                Ending = "st"
            ElseIf SplitNames(2).EndsWith("2") = True Then
                Ending = "nd"
            ElseIf SplitNames(2).EndsWith("3") = True Then
                Ending = "rd"
            Else
                Ending = "th"
            End If
            Me.Label1.Text = SplitNames(2) & Ending & " " & MonthName(TheDate.Month) & ": " & StatStuff(TmpDayStat) & vbNewLine & _
                hF1.HistoryData(CInt(SplitNames(1)), 0) & ": " & StatStuff(CLng(hF1.HistoryData(CInt(SplitNames(1)), TheDate.DayOfYear - 1 + CInt(SplitNames(2)))))
        Else
            ' In year view the third part of the name is the month number, so totals come from
            ' Months rather than from day columns.
            For x = 0 To Me.Users
                MonthNum += Me.Months(x, CInt(SplitNames(2)) - 1)
            Next
            Me.Label1.Text = MonthName(CInt(SplitNames(2))) & ": " & StatStuff(MonthNum) & vbNewLine & hF1.HistoryData(CInt(SplitNames(1)), 0) & ": " & StatStuff(Me.Months(CInt(SplitNames(1)), CInt(SplitNames(2)) - 1))
        End If
        Me.MoveLabel1()
        Me.Label1.Visible = True
    End Sub

    Private Sub MoveLabel1()
        Dim LabelPosi(0 To 1) As Integer
        SuspendLayout()
        ' Cursor.Position is in screen coordinates, so subtracting the form's Top and Left makes
        ' it relative to the form. In the lower half of the form the tooltip goes above the
        ' cursor, otherwise 20 pixels below it, so it stays within the form.
        If Cursor.Position.Y - Me.Top > (Me.Height / 2) Then
            LabelPosi(1) = Cursor.Position.Y - Me.Top - (Me.Label1.Height + 36)
        Else
            LabelPosi(1) = Cursor.Position.Y - Me.Top + 20
        End If
        ' Centres the tooltip on the cursor but clamps it to the form's left and right edges.
        If (Cursor.Position.X - Me.Left) - (Me.Label1.Width / 2) <= 0 Then
            LabelPosi(0) = 0
        ElseIf (Cursor.Position.X - Me.Left) >= Me.Width - (Me.Label1.Width / 2) Then
            LabelPosi(0) = Me.Width - Me.Label1.Width
        Else
            LabelPosi(0) = Cursor.Position.X - Me.Left - CInt(Me.Label1.Width / 2)
        End If
        Label1.Location = New Point(LabelPosi(0), LabelPosi(1))
        ResumeLayout()
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        ' If the cursor reaches the tooltip, the tooltip is moved again relative to the cursor.
        Me.MoveLabel1()
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
    End Sub

#End Region

#Region "Control Buttons"

    ''' <summary>
    ''' Picks the largest unit the value is strictly above and rounds to two places, so exactly 1024
    ''' shows as 1024B while 1,572,864 shows as 1.5MB. The value is only read despite ByRef, and any
    ''' exception gives 0B.
    ''' </summary>
    Function StatStuff(ByRef TmpStat As Long) As String
        Try
            If TmpStat > TB Then
                Rtn = Math.Round((TmpStat / TB), 2) & "TB"
            ElseIf TmpStat > GB Then
                Rtn = Math.Round((TmpStat / GB), 2) & "GB"
            ElseIf TmpStat > MB Then
                Rtn = Math.Round((TmpStat / MB), 2) & "MB"
            ElseIf TmpStat > KB Then
                Rtn = Math.Round((TmpStat / KB), 2) & "KB"
            Else
                Rtn = Math.Round(New Decimal(TmpStat), 2) & "B"
            End If
        Catch ex As Exception
            Rtn = "0B"
        End Try
        Return Rtn
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Stops at January, because all totals come from the one year of data and the year never
        ' changes here.
        If TheDate.Month > 1 And TheDate.Month <= 12 Then
            ShowYear = False
            Button4.Visible = True
            Me.TheDate = TheDate.AddMonths(-1)
            Array.Clear(GraphData, 0, GraphData.Length)
            Me.CalcGraph()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stops at December for the same reason; each step clears GraphData before CalcGraph
        ' rewrites the new month.
        If TheDate.Month < 12 And TheDate.Month >= 1 Then
            ShowYear = False
            Button4.Visible = True
            Me.TheDate = TheDate.AddMonths(1)
            Array.Clear(GraphData, 0, GraphData.Length)
            Me.CalcGraph()
        End If
    End Sub
#End Region

#Region "Button Handles"
    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Button_Min_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.MouseEnter
        Button_Min.ForeColor = Color.White
    End Sub

    Private Sub Button_Min_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.MouseLeave
        Button_Min.ForeColor = Color.FromArgb(255, 100, 127, 255)
    End Sub

    Private Sub Button_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub

    Private Sub Button_Exit_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Exit.MouseEnter
        Button_Exit.ForeColor = Color.White
    End Sub

    Private Sub Button_Exit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Exit.MouseLeave
        Button_Exit.ForeColor = Color.Red
    End Sub

    Private Sub Button4_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.MouseEnter
        Button4.ForeColor = Color.White
    End Sub

    Private Sub Button4_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.MouseLeave
        ' Restores the main form's text colour rather than a fixed colour.
        Button4.ForeColor = hF1.TextColour
    End Sub
#End Region

#Region "Window Movement"
    Private Sub Window_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, L_Title.MouseDown
        ' Records where in the window the cursor grabbed it, so the window keeps that offset while
        ' it is dragged.
        FrmPozi(0) = Cursor.Position.X - Me.Location.X
        FrmPozi(1) = Cursor.Position.Y - Me.Location.Y
    End Sub
    Private Sub Window_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, L_Title.MouseMove
        ' Any move over the form or its title hides the segment tooltip.
        Me.Label1.Visible = False
        ' Every move event counts, whether or not a button is down, but only every third one is
        ' acted on, which cuts how often the window is moved.
        Speedup += 1
        If Speedup = 3 Then
            Speedup = 0
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim NewLocation As Point = Nothing
                NewLocation.X = Cursor.Position.X - FrmPozi(0)
                NewLocation.Y = Cursor.Position.Y - FrmPozi(1)
                ' Keeps the window inside the primary screen's working area. Resetting the grab
                ' offset from the clamped location makes the window follow again as soon as the
                ' cursor turns back.
                If NewLocation.X + Me.Width > Screen.PrimaryScreen.WorkingArea.Right Then
                    NewLocation.X = Screen.PrimaryScreen.WorkingArea.Right - Me.Width
                    FrmPozi(0) = Cursor.Position.X - NewLocation.X
                ElseIf NewLocation.X < 0 Then
                    NewLocation.X = 0
                    FrmPozi(0) = Cursor.Position.X - NewLocation.X
                End If
                If NewLocation.Y + Me.Height > Screen.PrimaryScreen.WorkingArea.Bottom Then
                    NewLocation.Y = Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height
                    FrmPozi(1) = Cursor.Position.Y - NewLocation.Y
                ElseIf NewLocation.Y < 0 Then
                    NewLocation.Y = 0
                    FrmPozi(1) = Cursor.Position.Y - NewLocation.Y
                End If
                Me.Location = NewLocation
            End If
            ' Lets pending messages, such as paints, run so the window redraws during the drag.
            Application.DoEvents()
        End If
    End Sub
#End Region

End Class
