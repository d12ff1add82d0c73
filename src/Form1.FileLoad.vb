' Loads the saved settings file and the account file named by GMA into form fields and the
' settings dialog. It also lays out the usage bar graphs, formats byte counts, handles showing and
' hiding from the tray icon, and runs the startup and periodic timers. FileSettingsLoad sets
' OldCompName when the hostname has changed and the user says this is not a new computer;
' FileMACLoad then turns it into a HostChange message once the account totals are loaded. Either
' loader sets FirstRun when its file is missing or unreadable, which leads to the first-run
' parsers. Timer3 starts background ping and web-update threads, using the Pinging and WebUpdating
' flags to keep only one of each running.
Imports System.IO
Imports System.Net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out every control named "PLabel_&lt;index&gt;_&lt;row&gt;". Row 0 goes at y=116 and any
    ''' other row at y=297. X comes from GraphData(row, index, 0) and width from GraphData(row,
    ''' index, 1).
    ''' </summary>
    Private Sub PlaceGraphs()
        Try
            Dim TmpArray(), CaptionParts() As String
            Dim BarIndex, BarRow As Integer
            For Each Graph As Control In Controls
                ' A name with no underscore splits to one element, so only TmpArray(0) is safe to
                ' test before the prefix matches.
                TmpArray = Strings.Split(Graph.Name, "_")
                If TmpArray(0) = "PLabel" Then
                    BarIndex = TmpArray(1)
                    BarRow = TmpArray(2)
                    If BarRow = 0 Then
                        Graph.Location = New Point(GraphData(0, BarIndex, 0), 116)
                        Graph.Size = New Size(GraphData(0, BarIndex, 1), 30)
                        ' A zero or negative width is forced to 1 pixel and the bar moves one
                        ' pixel right, so an empty segment is still a valid, visible control.
                        If Graph.Size.Width < 1 Then
                            Graph.Size = New Size(1, 30)
                            Graph.Location = New Point(Graph.Location.X + 1, Graph.Location.Y)
                        End If
                        For Each Caption As Control In Graph.Controls
                            CaptionParts = Strings.Split(Caption.Name, "_")
                            If CaptionParts(0) = "TTLabel" Then
                                If CaptionParts(2) = "0" Then
                                    Caption.Text = Ltu1.Text
                                    ' The caption is placed at minus the bar's X inside the bar,
                                    ' so it lands at the same form-relative spot in every bar. For
                                    ' example, a bar at X=120 puts it at -110, which is form X 10.
                                    ' Each bar then shows only the slice of text it covers.
                                    Caption.Location = New Point(-GraphData(0, BarIndex, 0) + 10, 0)
                                Else
                                    Caption.Text = Ltl1.Text
                                    Caption.Location = New Point(-GraphData(0, BarIndex, 0) + 341, 0)
                                End If
                            End If
                        Next
                    Else
                        Graph.Location = New Point(GraphData(1, BarIndex, 0), 297)
                        Graph.Size = New Size(GraphData(1, BarIndex, 1), 30)

                        If Graph.Size.Width < 1 Then
                            Graph.Size = New Size(1, 30)
                            Graph.Location = New Point(Graph.Location.X + 1, Graph.Location.Y)
                        End If
                        For Each Caption As Control In Graph.Controls
                            CaptionParts = Strings.Split(Caption.Name, "_")
                            ' The lower graph has three captions, at form-relative X 10, 178 and
                            ' 341, chosen by the third name part "0", "1" or anything else.
                            If CaptionParts(0) = "BTLabel" Then
                                If CaptionParts(2) = "0" Then
                                    Caption.Text = Ladu1.Text
                                    Caption.Location = New Point(-GraphData(1, BarIndex, 0) + 10, 0)
                                ElseIf CaptionParts(2) = "1" Then
                                    Caption.Text = Ltt1.Text
                                    Caption.Location = New Point(-GraphData(1, BarIndex, 0) + 178, 0)
                                Else
                                    Caption.Text = Ladl1.Text
                                    Caption.Location = New Point(-GraphData(1, BarIndex, 0) + 341, 0)
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            ' These two labels overlap the graphs, so they are raised above the bars that were
            ' just repositioned.
            Ldu2.BringToFront()
            Ldl2.BringToFront()
        Catch ex As Exception
            ' Any exception stops the layout part-way, and the only sign is this message box.
            MsgBox("heretiss")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the largest unit whose threshold the magnitude strictly exceeds, rounds to two
    ''' decimals and appends the suffix. With KB = 1024, 1536 gives "1.5KB", but exactly 1024 gives
    ''' "1024B". Negative values are scaled the same way. The result goes through the shared field
    ''' Rtn, not a local.
    ''' </summary>
    Public Function StatStuff(ByRef TmpStat As Long) As String
        Try
            If (TmpStat > TB) Or (TmpStat < -TB) Then
                Rtn = Math.Round(TmpStat / TB, 2) & "TB"
            Else
                If (TmpStat > GB) Or (TmpStat < -GB) Then
                    Rtn = Math.Round(TmpStat / GB, 2) & "GB"
                Else
                    If (TmpStat > MB) Or (TmpStat < -MB) Then
                        Rtn = Math.Round(TmpStat / MB, 2) & "MB"
                    Else
                        If (TmpStat > KB) Or (TmpStat < -KB) Then
                            Rtn = Math.Round(TmpStat / KB, 2) & "KB"
                        Else
                            Rtn = Math.Round(CDec(TmpStat), 2) & "B"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' On failure the value and message are appended to the Doah log, and "0B" is returned
            ' so callers still get a displayable string.
            Doah &= TimeString & " StatStuff error: " & TmpStat & " ex.Message: " & ex.Message & vbCrLf
            Rtn = "0B"
        End Try
        Return Rtn
    End Function
    ''' <summary>
    ''' A left click toggles the window. It is restored if minimized or marked hidden, and otherwise
    ''' minimized.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.WindowState = FormWindowState.Minimized Or Showing = False Then

                Showing = True
                Me.Visible = True
                Me.Show()
                Me.WindowState = FormWindowState.Normal
                Me.Focus()

            Else
                Me.WindowState = FormWindowState.Minimized
                Showing = False
                ' When HideIt is set, minimizing also hides the form entirely instead of only
                ' leaving it minimized.
                If HideIt = True Then
                    Me.Visible = False
                    Me.Hide()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs once at startup: it minimizes (or hides) the form, shows the tray icon, then disables
    ''' itself at the end.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Me.WindowState = FormWindowState.Minimized
        Showing = False
        If HideIt = True Then
            Me.Visible = False
            Me.Hide()
        End If
        Me.Opacity = 100
        NotifyIcon1.Visible = True
        If Showing = True Then
            MsgBox("is Showing")
        End If
        If Me.Created = False Then
            Me.Activate()
        End If
        ' On a first run the form is brought back and the settings dialog opened, so the user can
        ' enter the initial configuration.
        If FirstRun = True Then
            Showing = True
            Me.Visible = True
            Me.Show()
            Me.WindowState = FormWindowState.Normal
            Me.Focus()
            ShowSettings()
        End If
        Timer2.Enabled = False
    End Sub
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick

        Backup += 1
        ' Pinging is set before Start, so a later tick will not start a second ping thread while
        ' the flag remains set.
        If Updating = False And Connected = True And Not (GMA = Nothing) And Pinging = False Then
            UDPpingLAN = New System.Threading.Thread(AddressOf UDP_Send)
            Pinging = True
            UDPpingLAN.Start()
        End If
        ' A web-update check is started only when no update is in progress and no check is already
        ' running.
        If Updating = False And WebUpdating = False Then

            WebUpdater = New System.Threading.Thread(AddressOf WebUpdateCheck)
            WebUpdating = True
            WebUpdater.Start()

        End If


        FileSave()
        ' Ticker holds the timer interval converted from milliseconds to seconds.
        Ticker = Timer3.Interval / 1000
    End Sub
    ''' <summary>
    ''' Reads the CRLF-separated settings file by fixed line position: 0 computer name, 1 interface,
    ''' 2 LAN IP, 3 UpsecT, 4 and 5 down and up methods, 6 "#"-separated numbers, 7 update notify, 8
    ''' text colour, 9 to 24 user colours, 25 HideIt, 26 test marker.
    ''' </summary>
    Public Sub FileSettingsLoad()


        If System.IO.File.Exists(Application.StartupPath & DS & "Settings") Then
            Dim Tmp As String
            Dim TmpArray(), NumberFields() As String
            Dim TmpLong As Long
            Try
                Tmp = File.ReadAllText(Application.StartupPath & DS & "Settings")
                TmpArray = Split(Tmp, vbCrLf)

                CompName = TmpArray(0)
                NetIntDev = TmpArray(1)
                LanIP = TmpArray(2)
                ' This exact stored value ticks CheckBox3 in the settings dialog.
                If LanIP = "007.007.007." Then
                    SettingsForm.CheckBox3.Checked = True
                End If
                ' A missing or unparsable flag defaults to True.
                If Boolean.TryParse(TmpArray(3), UpsecT) = False Then
                    UpsecT = True
                End If
                SettingsForm.CheckBox2.Checked = UpsecT
                DownMethod = TmpArray(4)
                UpMethod = TmpArray(5)
                NumberFields = Strings.Split(TmpArray(6), "#")
                Try
                    TmpLong = CLng(NumberFields(0))
                    SettingsForm.TextBox1.Text = NumberFields(0)
                    ' The offset is added to DownOff's current value rather than replacing it.
                    DownOff += TmpLong
                Catch ex As Exception
                    SettingsForm.TextBox1.Text = "0"
                End Try
                Try
                    TmpLong = CLng(NumberFields(1))
                    SettingsForm.TextBox2.Text = NumberFields(1)
                    UpOff += TmpLong
                Catch ex As Exception
                    SettingsForm.TextBox2.Text = "0"
                End Try

                Try
                    ' If the third part is absent or not convertible, UpSecMono and the checkbox
                    ' keep their previous values.
                    UpSecMono = NumberFields(2)
                    SettingsForm.CheckBox4.Checked = UpSecMono
                Catch ex As Exception
                End Try

                UpdateNotify = TmpArray(7)
                If UpdateNotify <> "0" And UpdateNotify <> "1" Then
                    UpdateNotify = "0"
                End If
                Try
                    ' The colour may be stored either as one ARGB integer or as "A,R,G,B". The
                    ' integer form is tried first.
                    TextColour = Color.FromArgb(TmpArray(8))
                Catch ex As Exception
                    Dim TmpArr() As String = Split(TmpArray(8), ",")
                    TextColour = Color.FromArgb(CInt(TmpArr(0)), CInt(TmpArr(1)), CInt(TmpArr(2)), CInt(TmpArr(3)))
                End Try
                TextColorChange()


                If TmpArray.Length > 10 Then
                    For I = 0 To 15
                        UsersColours(I) = Color.FromArgb(TmpArray(I + 9))
                    Next
                Else
                    UsersColours(0) = Color.FromArgb(127, Color.Red.R, Color.Red.G, Color.Red.B)
                    UsersColours(1) = Color.FromArgb(127, Color.Blue.R, Color.Blue.G, Color.Blue.B)
                    UsersColours(2) = Color.FromArgb(127, Color.Green.R, Color.Green.G, Color.Green.B)
                    UsersColours(3) = Color.FromArgb(127, Color.SeaShell.R, Color.SeaShell.G, Color.SeaShell.B)
                    UsersColours(4) = Color.FromArgb(127, Color.Sienna.R, Color.Sienna.G, Color.Sienna.B)
                    UsersColours(5) = Color.FromArgb(127, Color.SpringGreen.R, Color.SpringGreen.G, Color.SpringGreen.B)
                    UsersColours(6) = Color.FromArgb(127, Color.Tomato.R, Color.Tomato.G, Color.Tomato.B)
                    UsersColours(7) = Color.FromArgb(127, Color.HotPink.R, Color.HotPink.G, Color.HotPink.B)
                    UsersColours(8) = Color.FromArgb(127, Color.IndianRed.R, Color.IndianRed.G, Color.IndianRed.B)
                    UsersColours(9) = Color.FromArgb(127, Color.LightSteelBlue.R, Color.LightSteelBlue.G, Color.LightSteelBlue.B)
                    UsersColours(10) = Color.FromArgb(127, Color.Linen.R, Color.Linen.G, Color.Linen.B)
                    UsersColours(11) = Color.FromArgb(127, Color.Olive.R, Color.Olive.G, Color.Olive.B)
                    UsersColours(12) = Color.FromArgb(127, Color.White.R, Color.White.G, Color.White.B)
                    UsersColours(13) = Color.FromArgb(127, Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
                    UsersColours(14) = Color.FromArgb(127, Color.PeachPuff.R, Color.PeachPuff.G, Color.PeachPuff.B)
                    UsersColours(15) = Color.FromArgb(127, Color.PaleVioletRed.R, Color.PaleVioletRed.G, Color.PaleVioletRed.B)
                End If
                If TmpArray.Length > 26 Then
                    Try
                        HideIt = Boolean.Parse(TmpArray(25))
                        If HideIt = False Then
                            Me.Visible = True
                            Me.Show()
                        End If
                    Catch ex As Exception
                    End Try
                End If

                If TmpArray.Length > 27 Then
                    Try
                        If TmpArray(26) = "Testing" Then
                            SendPort = 54347
                            UpSecPortUDP = 54348
                        End If
                    Catch ex As Exception
                    End Try

                End If

                ' On a hostname mismatch the new name is adopted. If the user says this is not a
                ' new computer, FileMACLoad queues a "HostChange" message from the old name.
                If CompName <> Dns.GetHostName Then
                    Dim OldName As String = CompName
                    CompName = Dns.GetHostName
                    Me.Visible = True
                    Me.Show()
                    Me.Focus()
                    Dim Answer As MsgBoxResult = MsgBox("This Computer's Hostname has changed." & vbCrLf & "Is This a new computer?", MsgBoxStyle.YesNo, "Add new User to Account?")
                    If Answer = MsgBoxResult.No Then
                        OldCompName = OldName
                    End If
                End If
                ' The stored strings convert implicitly to combo box indexes. A value outside a
                ' box's range throws and lands in the corrupt-file handler.
                SettingsForm.CBUpdate.SelectedIndex = CInt(UpdateNotify)
                SettingsForm.CBdm.SelectedIndex = DownMethod
                SettingsForm.CBum.SelectedIndex = UpMethod
                ' Methods "1" or "2" set InByte to the bytes of 3, and method "3" to the bytes of
                ' 1. Any other pair leaves InByte unchanged.
                If DownMethod = "2" Or UpMethod = "2" Or DownMethod = "1" Or UpMethod = "1" Then
                    InByte = BitConverter.GetBytes(3)
                ElseIf DownMethod = "3" Or UpMethod = "3" Then
                    InByte = BitConverter.GetBytes(1)
                End If


            Catch ex As Exception
                ' Any failure while parsing treats the run as a first run and shows the error text
                ' in the settings dialog.
                FirstRun = True
                SettingsForm.TextBox4.Text = "It appears that your Settings File is corrupt!" & vbCrLf & ex.Message & vbCrLf
            End Try

        Else
            FirstRun = True
            SettingsForm.TextBox4.Text = "Welcome to DUMbasic!" & vbCrLf
        End If
        ' Timer1 starts whether or not the settings loaded.
        Timer1.Enabled = True
        If FirstRun = True Then
            FirstRunSettingsParser()
            FirstRunAccountParser()
        End If
        ' UsersColours(0) has been set by now, either from the file or from the defaults.
        Label11.BackColor = UsersColours(0)

    End Sub
    Private Sub FileMACLoad()

        If FirstRun = True Then
            Exit Sub
        End If
        Try

            If System.IO.File.Exists(Application.StartupPath & DS & GMA) Then
                Dim TempDate As Date
                Dim TmpArray(), ClientFields() As String
                Dim Tmp As String

                Tmp = File.ReadAllText(Application.StartupPath & DS & GMA)
                TmpArray = Strings.Split(Tmp, vbCrLf)
                WIL = TmpArray(0)
                ResetDate = TmpArray(1)
                Allowance(0) = TmpArray(2)
                Allowance(1) = TmpArray(3)
                TimeLimit(0) = TmpArray(4)
                TimeLimit(1) = TmpArray(5)
                DownUsed = TmpArray(6)
                DownToday = TmpArray(7)
                UpUsed = TmpArray(8)
                UpToday = TmpArray(9)
                DateToday = TmpArray(10)
                AlertAmount = TmpArray(12)
                AlertType = TmpArray(13)
                MessageBuffer = TmpArray(14)

                ' ResetDate is reduced to a date with no time part before it is copied to the
                ' settings dialog.
                TempDate = Date.Parse(ResetDate)
                ResetDate = TempDate.Date
                ' Rday(0) is the reset date's day of the month, whatever order the culture writes.
                Rday(0) = TempDate.Day


                SettingsForm.sResetDate = ResetDate
                SettingsForm.CBWIL.SelectedIndex = WIL
                SettingsForm.ComboBox2.Text = Rday(0)
                SettingsForm.sRday(0) = Rday(0)
                SettingsForm.ComboBox3.Text = Allowance(0)
                SettingsForm.sAllowance(0) = Allowance(0)
                SettingsForm.ComboBox5.Text = Allowance(1)
                SettingsForm.sAllowance(1) = Allowance(1)
                SettingsForm.ComboBox6.Text = TimeLimit(0)
                SettingsForm.sTimeLimit(0) = TimeLimit(0)
                SettingsForm.ComboBox7.Text = TimeLimit(1)
                SettingsForm.sTimeLimit(1) = TimeLimit(1)
                SettingsForm.TextBox7.Text = AlertAmount
                SettingsForm.ComboBox1.SelectedIndex = AlertType
                ' A stored buffer shorter than two characters is treated as holding no message.
                If MessageBuffer.Length < 2 Then
                    MessageBuffer = vbNullString
                End If
                ' Sent with the account's totals, so queued once they are loaded.
                If OldCompName <> Nothing Then
                    ' Any buffered message is replaced by the HostChange message. OldCompName is
                    ' cleared so the message is built only once.
                    MessageBuffer = "HostChange," & VersionNo & "," & GMA & "," & OldCompName & "," & DownUsed & "," & DownToday & "," & UpUsed & "," & UpToday & "," & CompName & ","
                    OldCompName = Nothing
                End If

                ' AllTotal starts from this computer's own totals, and each client record is added
                ' on top.
                AllTotal(0) = DownUsed
                AllTotal(1) = DownToday
                AllTotal(2) = UpUsed
                AllTotal(3) = UpToday
                DumCs = TmpArray.Length - 16
                If DumCs > 0 Then
                    For I As Integer = 0 To DumCs - 1

                        ClientFields = Strings.Split(TmpArray(I + 15), ",")
                        DumC(I, 0) = ClientFields(0)
                        DumC(I, 1) = ClientFields(1)
                        DumC(I, 2) = ClientFields(2)
                        DumC(I, 3) = ClientFields(3)
                        DumC(I, 4) = ClientFields(4)
                        DumC(I, 5) = ClientFields(5)
                        ' Column 6 starts as a copy of the record's date in column 5.
                        DumC(I, 6) = DumC(I, 5)

                        AllTotal(0) += CLng(DumC(I, 1))
                        AllTotal(2) += CLng(DumC(I, 3))

                        ' A record dated other than today has its today counters zeroed before
                        ' they are added, so stale daily figures do not count toward today's
                        ' totals.
                        If Date.Parse(DumC(I, 5)).Date <> Date.Today.Date Then
                            DumC(I, 2) = "0"
                            DumC(I, 4) = "0"
                        End If
                        AllTotal(1) += CLng(DumC(I, 2))
                        AllTotal(3) += CLng(DumC(I, 4))


                    Next
                End If
                If WebUpdating = False Then

                    ' A web-update check starts once the account has loaded, unless one is already
                    ' running.
                    WebUpdater = New System.Threading.Thread(AddressOf WebUpdateCheck)
                    WebUpdating = True
                    WebUpdater.Start()

                End If


            Else
                ' A missing account file is handled like a corrupt one: it sets a first run and
                ' opens the settings dialog.
                FirstRun = True
                SettingsForm.TextBox4.Text = "No Account file found." & vbCrLf
                ShowSettings()
            End If
        Catch ex As Exception
            FirstRun = True
            SettingsForm.TextBox4.Text = "It appears that your Account file is Corrupt." & vbCrLf
            ShowSettings()
        Finally
            ' History is loaded and refreshed in every case, including a missing or corrupt
            ' account file.
            FileHistoryLoad()
            HistoryUpdate()
        End Try
        ' The account parser runs after the settings dialog has been shown for a missing or
        ' corrupt file, and also when FirstRun was already set.
        If FirstRun = True Then
            FirstRunAccountParser()
        End If

    End Sub
End Class
