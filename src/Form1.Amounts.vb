#Region " Imports "

Imports System.Text
Imports System.Net.Sockets
Imports System.Threading

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'UpdateAmounts is called by tick, it manages
    'all the realtime calculations that the networks
    'current performance, plus the things you have
    'uploaded/downloaded.
    'the code is ugly because there's so many conditions
    'for each statistic, but it does work, mostly ;) -EDIT: I've spent time cleaning this up, but it's really hard...
    Private Sub UpdateAmounts()
        Dim errdoingwhat As String = "Doing LAN check-in duration: "
        Try
            'make sure there's a network to calculate
            'then calculate all those wacky numbers
            Ticker -= 1
            ' Ticker counts down one per call. For example, 65 gives 1 minute 5 seconds, which the
            ' next lines show as "1:05".
            Dim Countdown As New TimeSpan(0, 0, Ticker)
            If Timer3.Enabled = True Then
                If Countdown.Seconds < 10 Then
                    Label10.Text = "LAN Broadcast in " & Countdown.Minutes & ":0" & Countdown.Seconds
                Else
                    Label10.Text = "LAN Broadcast in " & Countdown.Minutes & ":" & Countdown.Seconds
                End If
            End If
            ' The connectivity check waits while the NIC or IP combo box in Settings has focus,
            ' and while ConnCheck is set.
            If Not SettingsForm.CBnic.ContainsFocus And Not SettingsForm.CBip.ContainsFocus And Not ConnCheck Then
                Check_Connectivity()
            End If
            If Connected = True Then
                ' Until Router is true, a RouterMAC thread is started and the tick returns before
                ' anything is counted or displayed.
                If Router = False Then
                    tRouterMAC = New Thread(AddressOf RouterMAC)
                    tRouterMAC.Start()
                    Return
                Else

                    'Check for a new "day" and set the used today to "0"
                    errdoingwhat = "Checking DateToday For UsedToday: "
                    HistoryUpdate()
                    'Get amounts of data transfered & calculate
                    errdoingwhat = "Getting latest total bytes for the monitored network device: "
                    SimpleBytesIO()

                    '============ Filtration stuff =================
                    errdoingwhat = "Checking Filter Methods: "
                    ' Method "1" moves away once Tc4In passes 512. If the raw count has passed
                    ' 128, it goes to "2". Otherwise both directions go to "3" and receiving is
                    ' restarted with the Tc4 counters zeroed. Method "3" later goes to "0" once
                    ' both counts pass their thresholds.
                    If DownMethod = "1" And Tc4In(0) > 512 Then
                        If TcRAW(0) > 128 Then
                            SettingsForm.CBdm.SelectedIndex = 2
                            DownMethod = "2"
                        Else
                            SettingsForm.CBdm.SelectedIndex = 3
                            DownMethod = "3"
                            SettingsForm.CBum.SelectedIndex = 3
                            UpMethod = "3"
                            InByte = BitConverter.GetBytes(1)
                            First = True
                            BeginRecieve()
                            Tc4In(0) = 0
                            Tc4Out(0) = 0
                        End If
                    ElseIf DownMethod = "3" And Tc4In(0) > 512 And TcRAW(0) > 128 Then
                        SettingsForm.CBdm.SelectedIndex = 0
                        DownMethod = "0"
                    End If

                    If (UpMethod = "1" Or UpMethod = "3") And Tc4Out(0) > 512 Then
                        If TcRAW(1) > 128 Then
                            SettingsForm.CBum.SelectedIndex = 2
                            UpMethod = "2"
                        Else
                            SettingsForm.CBum.SelectedIndex = 0
                            UpMethod = "0"
                        End If
                    End If
                    'here we get this Seconds Up and Down amounts
                    errdoingwhat = "Working out this Second's Download/Upload: "
                    ' Methods "0" and "1" read the Tc4 counters, and "2" and "3" read TcRAW. A
                    ' non-numeric method string throws here and is logged with the step text.
                    If CInt(DownMethod) <= 1 Then
                        Dsec = Tc4In(0)
                    ElseIf CInt(DownMethod) > 1 Then
                        Dsec = TcRAW(0)
                    End If

                    If CInt(UpMethod) <= 1 Then
                        Usec = Tc4Out(0)
                    ElseIf CInt(UpMethod) > 1 Then
                        Usec = TcRAW(1)
                    End If

                    errdoingwhat = "Starting UDPpSec: "
                    If UpsecT Then
                        Dim tUDPpSec As New Thread(AddressOf UDP_UpSec)
                        tUDPpSec.Start()
                    End If
                    'display the realtime down/up amounts
                    LD.Text = "Download" & vbNewLine & StatStuff(Dsec) & "/s"
                    LU.Text = "Upload" & vbNewLine & StatStuff(Usec) & "/s"

                    'And now this Seconds Up/Down amounts so that
                    'downloading/uploading can be paused for your part
                    'during certain time limit periods
                    Dim LanDownSec As Long
                    Dim LanUpSec As Long

                    'speaking of LimitWindow, here's where it's calculated
                    'if the current time is not within the time-based limit
                    'window, then your connection will be
                    'paused/disconnected till the allowed time
                    errdoingwhat = "Checking Time-Based Limit Window: "
                    ' TimeLimit holds clock times such as "22:00". With 22:00 to 06:00 the end is
                    ' earlier than the start, so the window wraps past midnight and 12:00 falls
                    ' outside it. Both bounds are exclusive in the same-day case, so exactly
                    ' StartTime is outside. "00:00" to "00:00" means no window.
                    Dim StartTime As Date = Date.Parse(Date.Now.Date & " " & TimeLimit(0))
                    Dim EndTime As Date = Date.Parse(Date.Now.Date & " " & TimeLimit(1))
                    If TimeLimit(0) = "00:00" And TimeLimit(1) = "00:00" Then
                        'empty on purpose lol
                    ElseIf EndTime < StartTime Then
                        'it's overnight and we need those buggers lol
                        If Date.Now < StartTime And Date.Now > EndTime Then
                            'Current time is NOT within the overnight range
                            GoTo AddTotals
                        End If
                    Else
                        'if it's an hour range in a day
                        If Date.Now > StartTime And Date.Now < EndTime Then
                            'good
                        Else
                            'Current time is NOT within the selected hour range
                            'e.g. your LimitWindow is 1AM to 9AM, now it's 11AM that's not within the range
                            GoTo AddTotals
                        End If
                    End If

                    '================================Down/Up Limites==========================================

                    ' Only a second inside the time window counts in the rates and the alerts below.
                    LanDownSec = Dsec
                    LanUpSec = Usec
                    errdoingwhat = "Adding this second's RAW Down/Up amounts: "
                    ' The session totals live as text in TextBox1 and TextBox2. If that text is
                    ' not a number, Long.Parse throws and the tick is logged as an error.
                    TextBox1.Text = Long.Parse(TextBox1.Text) + Dsec
                    TextBox2.Text = Long.Parse(TextBox2.Text) + Usec
                    If Dsec <> 0 Then Lts.Text = "Session: " & StatStuff(Long.Parse(TextBox1.Text))

                    errdoingwhat = "Adding this second's Down/Up amounts: "

                    'you want a personal limit for download
                    If CInt(WIL) <= 2 And Allowance(0) <> "0" Then
                        DownUsed += Dsec
                        DownToday += Dsec
                    End If

                    'you want a personal limit for upload
                    If CInt(WIL) = 1 And Allowance(1) <> "0" Then
                        DownUsed += Usec
                        DownToday += Usec
                    End If

                    'So why check for upload again when they selected either the ISP limit for upload, OR your own upload limit, not both
                    If CInt(WIL) > 1 And Allowance(1) <> "0" Then
                        UpUsed += Usec
                        UpToday += Usec
                    End If

AddTotals:
                    'this is for limiting what you have access to 
                    'depending on how much your downloaded
                    AllTotal(0) = DownUsed
                    AllTotal(1) = DownToday
                    AllTotal(2) = UpUsed
                    AllTotal(3) = UpToday

                    errdoingwhat = "Adding other Client's Down/Up amounts to Total up/down amounts: "
                    ' Columns 1 to 4 of DumC are the other clients' totals, in the same order as
                    ' AllTotal. Columns 7 and 8 are their per-second rates.
                    If DumCs > 0 Then
                        For C As Integer = 0 To DumCs - 1
                            AllTotal(0) += CLng(DumC(C, 1))
                            AllTotal(1) += CLng(DumC(C, 2))
                            AllTotal(2) += CLng(DumC(C, 3))
                            AllTotal(3) += CLng(DumC(C, 4))
                            LanDownSec += CLng(DumC(C, 7))
                            LanUpSec += CLng(DumC(C, 8))
                        Next
                    End If
                    'these are supposed to show the Up/Down amounts
                    'only during the times when the Up/Down is allowed
                    Label12.Text = StatStuff(LanDownSec) & "/s"
                    Label13.Text = StatStuff(LanUpSec) & "/s"
                    'at the Up/Down amounts to the Total up/down
                    'amounts to find out how close you are to any WIL for them

                    '=========================== WARNING BOXES AND THAT SUCH WORDS =========================
                    '=========================== CONSULT THE DICTIONARY =========================
                    'MessageBOX
                    If CLng(Allowance(0)) > 0 Then 'i need to check if allowance is set first
                        errdoingwhat = "Checking if the Download Alert amount has been reached: "
                        ' The alert fires only on the tick where the total crosses the limit: the
                        ' total is now over it, and the total minus this tick's rate is still
                        ' under it. Later ticks fail the second test, so the box is not shown
                        ' again every second.
                        If AllTotal(0) > (CLng(Allowance(0)) * GB) And AllTotal(0) - LanDownSec < (CLng(Allowance(0)) * GB) Then
                            Me.Visible = True
                            Me.Show()
                            Me.Focus()
                            MsgBox("your ISP's Download limit has just been reached!", MsgBoxStyle.Exclamation, "Limit Reached")
                        End If
                        If CInt(AlertType) = 0 Then
                            ' The division by 100 is floating point, so an AlertAmount of 80 gives
                            ' 0.8 times the allowance and the result is rounded to a whole Long.
                            Dim BAlertAmount As Long = ((CLng(Allowance(0)) * GB) * (CLng(AlertAmount) / 100))
                            If AllTotal(0) >= BAlertAmount And AllTotal(0) - LanDownSec <= BAlertAmount Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "% of your " & Allowance(0) & "GB Download limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        ElseIf CInt(AlertType) = 1 Then
                            ' AlertType 1 treats AlertAmount as a count multiplied by GB, and
                            ' AlertType 2 as a count multiplied by MB.
                            If AllTotal(0) >= CLng(AlertAmount) * GB And AllTotal(0) - LanDownSec <= CLng(AlertAmount) * GB Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "GB of your " & Allowance(0) & "GB Download limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        ElseIf CInt(AlertType) = 2 Then
                            If AllTotal(0) >= CLng(AlertAmount) * MB And AllTotal(0) - LanDownSec <= CLng(AlertAmount) * MB Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "MB of your " & Allowance(0) & "GB Download limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        End If
                    End If
                    If CLng(Allowance(1)) > 0 Then 'i need to check if allowance is set first
                        errdoingwhat = "Checking if the Upload Alert amount has been reached: "
                        If AllTotal(2) > (CLng(Allowance(1)) * GB) And AllTotal(2) - LanUpSec < (CLng(Allowance(1)) * GB) Then
                            Me.Visible = True
                            Me.Show()
                            Me.Focus()
                            MsgBox("your ISP's Upload limit has just been reached!", MsgBoxStyle.Exclamation, "Limit Reached")
                        End If
                        If CInt(AlertType) = 0 Then
                            Dim BAlertAmount As Long = ((CLng(Allowance(1)) * GB) * (CLng(AlertAmount) / 100))
                            If AllTotal(2) >= BAlertAmount And AllTotal(2) - LanUpSec <= BAlertAmount Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "% of your " & Allowance(1) & "GB Upload limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        ElseIf CInt(AlertType) = 1 Then
                            If AllTotal(2) >= CLng(AlertAmount) * GB And AllTotal(2) - LanUpSec <= CLng(AlertAmount) * GB Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "GB of your " & Allowance(1) & "GB Upload limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        ElseIf CInt(AlertType) = 2 Then
                            If AllTotal(2) >= CLng(AlertAmount) * MB And AllTotal(2) - LanUpSec <= CLng(AlertAmount) * MB Then
                                Me.Visible = True
                                Me.Show()
                                Me.Focus()
                                MsgBox(AlertAmount & "MB of your " & Allowance(1) & "GB Upload limit has been reached.", MsgBoxStyle.Exclamation, "Limit Reached")
                            End If
                        End If
                    End If

                    'Download Stats
                    Ltt1.Text = StatStuff(AllTotal(1))
                    Ltt1.SendToBack()

                    Ltu1.Text = StatStuff(AllTotal(0))
                    Ltu1.SendToBack()
                End If
            End If
        Catch ex As Exception
            ' Errors are appended to Doah with the last step label set, so errdoingwhat must be
            ' set before each risky step.
            Doah &= TimeString & " Timer1_Tick Error " & errdoingwhat & "  -  " & ex.Message & vbNewLine
        Finally
            ' The Finally block clears TcRAW on every tick, even after an error, unless the method
            ' is "1". Under method "1" the raw counts keep adding up, so the TcRAW > 128 test in
            ' the method switch sees a running total rather than one second's worth.
            If DownMethod <> "1" Then TcRAW(0) = 0
            If UpMethod <> "1" Then TcRAW(1) = 0
        End Try
    End Sub
    'Actually calculate how close you are to reaching any WIL for you
    'update the calender every second so it looks
    'as though we're looking at a REAL drawn calender ;)
    '===================================== CALENDAR STUFF ===================================

    Public Sub Calander()
        ' Nothing is drawn until the allowance has been loaded.
        If Allowance(0) = Nothing Then Exit Sub
        Dim MonthDays As Integer 'days in the month of the current period
        Dim LeftPerDay As Long
        Dim DailyAllowance As Long
        Dim TodayScale As Long
        Try
            'limits greater or equall to allowance, not just greater, I typed greater because I was thinking tomorrow is when it resets, not more than resets LMAO
            'if they've downloaded over their allowance, or their downloaded their allowane for their period of days
            '***************************** Normal ONLY Week client limits ****************************************
            If AllTotal(0) >= (CLng(Allowance(0)) * GB) Then
                Ltl1.Text = "None"
                GraphData(0, 0, 0) = 9
                ' Make a temp GraphData(0) that will allow everyone a space on the Download Allowance bar
                Dim TmpData As Long = DownUsed
                For C As Integer = 1 To DumCs
                    TmpData += CLng(DumC(C - 1, 1))
                Next
                ' Over the allowance, every user is scaled against the combined total. With 880 in
                ' total, TmpData is 2 per pixel, so a user with 300 gets a width of 150.
                TmpData /= 440
                If TmpData < 1 Then TmpData = 1
                GraphData(0, 0, 0) = 9
                GraphData(0, 0, 1) = CInt(Math.Ceiling(DownUsed / TmpData))
                For C As Integer = 1 To DumCs
                    GraphData(0, C, 1) = CInt(Math.Ceiling(CLng(DumC(C - 1, 1)) / TmpData))
                    ' A slot with zero width still pushes the next slot one pixel to the right.
                    If GraphData(0, C - 1, 1) = 0 Then
                        GraphData(0, C, 0) = GraphData(0, C - 1, 0) + 1
                    Else
                        GraphData(0, C, 0) = GraphData(0, C - 1, 0) + GraphData(0, C - 1, 1)
                    End If
                Next
            Else
                'There's still more to use. Allowance minus used
                'you have more available to use
                'display the amount you have available to download
                Dim availableLeft As Long = ((CLng(Allowance(0)) * GB) - AllTotal(0))
                Ltl1.Text = StatStuff(availableLeft)

                'draw the x-axis on the graph
                'and the y-axis on the graph detailing each Client
                'and their Total Usage
                GraphData(0, 0, 0) = 9
                ' Under the allowance, width is the share of the allowance used, so a quarter
                ' gives 110 of 440. The "* 100 / 100" cancels out.
                GraphData(0, 0, 1) = 440 * (DownUsed / (CLng(Allowance(0)) * GB) * 100 / 100)
                For C As Integer = 1 To DumCs
                    GraphData(0, C, 1) = 440 * (CLng(DumC(C - 1, 1)) / (CLng(Allowance(0)) * GB) * 100 / 100)
                    If GraphData(0, C - 1, 1) = 0 Then
                        GraphData(0, C, 0) = GraphData(0, C - 1, 0) + 1
                    Else
                        GraphData(0, C, 0) = GraphData(0, C - 1, 0) + GraphData(0, C - 1, 1)
                    End If
                Next
            End If
            'display amount left of their allowance for Download
            Ltl1.SendToBack()

            ToGo = 0
            Used = 0
            ' Days used count from reset day Rday(0). With reset day 15 and today 3 March in a
            ' 28-day February, Used is 3 + (28 - 15) = 16. January borrows December of the
            ' previous year.
            If Date.Now.Day >= CLng(Rday(0)) Then
                Used = Date.Now.Day - CLng(Rday(0)) 'how many days so far
                MonthDays = DateTime.DaysInMonth(Date.Now.Year, Date.Now.Month)
            ElseIf Date.Now.Month = 1 Then
                'handles those Dec/Jan rollovers
                Used = Date.Now.Day + (DateTime.DaysInMonth(Date.Now.Year - 1, 12) - CLng(Rday(0)))
                MonthDays = DateTime.DaysInMonth(Date.Now.Year - 1, 12)
            Else
                Used = Date.Now.Day + (DateTime.DaysInMonth(Date.Now.Year, Date.Now.Month - 1) - CLng(Rday(0)))
                MonthDays = DateTime.DaysInMonth(Date.Now.Year, Date.Now.Month - 1)
            End If
            Ldu1.Text = Used.ToString
            Ldu2.Text = Ldu1.Text
            ' Used is raised by one to include today before sizing Label11. For example, 11 of 30
            ' days gives 440 * 11 / 30, about 161.
            Used += 1
            If Used = MonthDays Then
                Label11.Size = New Size(440, 30)
            Else
                Label11.Size = New Size(440 * (Used / MonthDays * 100) / 100, 30)
            End If

            'how many days left
            Dim TimeLeft As TimeSpan = Date.Parse(ResetDate).Date.Subtract(Date.Now.Date)
            ' Both dates have no time part, so TotalDays is whole. The labels show ToGo before it
            ' is clamped to at least 1, so they can read 0 or less while the divisions below never
            ' divide by zero.
            ToGo = TimeLeft.TotalDays
            Ldl1.Text = ToGo.ToString
            Ldl2.Text = Ldl1.Text

            'no 0 division possible
            If ToGo < 1 Then ToGo = 1

            'Get Daily allowance for DOWNLOAD *I don't know what to say about this anymore :(
            If Used > 0 Then 'Don't want to do % of nothing hahahahahahahaha
                Ladu1.Text = StatStuff(AllTotal(0) / Used)
            End If
            Ladu1.SendToBack()
            ' DailyAllowance is the remaining allowance spread over the days left. For example, 30 left
            ' over 10 days gives 10 days of 3 each, so 3 per day.
            DailyAllowance = Math.Round(((CLng(Allowance(0)) * GB) - AllTotal(0)) / ToGo, 0)
            '***************************** BATTLE ********************************************************
            If AllTotal(1) >= DailyAllowance Then
                TodayScale = DownToday
                For C As Integer = 1 To DumCs
                    TodayScale += CLng(DumC(C - 1, 2))
                Next
                TodayScale /= 440
                ' Under 220 bytes in all the scale rounds to 0, so it is kept at 1 byte per pixel.
                If TodayScale < 1 Then TodayScale = 1
                GraphData(1, 0, 0) = 9
                GraphData(1, 0, 1) = CInt(Math.Ceiling(DownToday / TodayScale))
                For C As Integer = 1 To DumCs
                    GraphData(1, C, 1) = CInt(Math.Ceiling(CLng(DumC(C - 1, 2)) / TodayScale))
                    If GraphData(1, C - 1, 1) = 0 Then
                        GraphData(1, C, 0) = GraphData(1, C - 1, 0) + 1
                    Else
                        GraphData(1, C, 0) = GraphData(1, C - 1, 0) + GraphData(1, C - 1, 1)
                    End If
                Next
            Else
                GraphData(1, 0, 0) = 9
                GraphData(1, 0, 1) = CInt(440 * (DownToday / DailyAllowance * 100) / 100)
                For C As Integer = 1 To DumCs
                    GraphData(1, C, 1) = CInt(440 * (CLng(DumC(C - 1, 2)) / DailyAllowance * 100) / 100)
                    If GraphData(1, C - 1, 1) = 0 Then
                        GraphData(1, C, 0) = GraphData(1, C - 1, 0) + 1
                    Else
                        GraphData(1, C, 0) = GraphData(1, C - 1, 0) + GraphData(1, C - 1, 1)
                    End If
                Next
            End If

            If ToGo > 0 Then
                If AllTotal(0) >= (CLng(Allowance(0)) * GB) Then
                    Ladl1.Text = "None."
                Else
                    'there's more available, show how much more
                    'this method gets the daily limit left,
                    'it's calculated and displayed up top too
                    LeftPerDay = ((CLng(Allowance(0)) * GB) - AllTotal(0)) / ToGo ' Amount left per day to download
                    Ladl1.Text = StatStuff(LeftPerDay)
                End If
            End If
            'display amount left of their allowance for Download
            Ladl1.SendToBack()

            ' Graphs are not placed while the form is being disposed.
            If Not Me.Disposing Then PlaceGraphs()

        Catch ex As Exception
            Doah &= TimeString & " Calender Error: " & ex.Message & vbNewLine
        End Try

    End Sub
    Public Sub ChangeUserColours()
        For Each C As Control In Me.Controls
            ' Only controls named like "PLabel_<index>" are coloured, using UsersColours at that
            ' index.
            Dim NameParts() As String = Split(C.Name, "_")
            If NameParts(0) = "PLabel" Then C.BackColor = UsersColours(NameParts(1))
        Next
        ' The days-used bar takes colour 0, the same colour as this machine's slot.
        Label11.BackColor = UsersColours(0)
        HistoryForm.ChangeUserColours()
    End Sub


End Class
