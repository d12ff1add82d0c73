' Counts this machine's network traffic and handles the main form's buttons, list, dragging and
' gateway MAC lookup. There are two counting paths. BeginRecieve opens a raw IPv4 socket on MyIp,
' and EndRecieve re-posts itself after each packet, adding to TcRAW(0) for inbound and TcRAW(1)
' for outbound. SimpleBytesIO instead reads the cumulative counters of the interface named
' NetIntDev into Tc4In and Tc4Out. DownMethod and UpMethod pick the rule per direction, and
' failures are appended to the shared Doah log text instead of being thrown. RouterMAC runs off
' the UI thread, parses arp output into GMA, and then uses Invoke to run FileMACLoad and PaintThem
' on the form.
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' STANDARD
#Region " Packet Capture Test Section "

    ''' <summary>
    ''' Sets SettingsForm.CheckBox1 from whether a Run value named after the product exists under
    ''' the machine-wide key. The key is opened for writing, which can be refused without admin
    ''' rights; any failure leaves the checkbox as it was.
    ''' </summary>
    Sub CheckShortcut()
        Try
            Dim RK As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            Dim RKValue As Object = RK.GetValue(Application.ProductName)
            If RKValue Is Nothing Then
                SettingsForm.CheckBox1.Checked = False
            Else
                SettingsForm.CheckBox1.Checked = True
            End If
        Catch ex As Exception
        End Try
    End Sub


    Sub BeginRecieve()
        ' With both methods "0", only the interface counters are used, so no socket is created.
        If DownMethod = "0" And UpMethod = "0" Then Exit Sub
        Dim m As String = "Attempting to create the Raw Socket..." & vbCrLf

        ' The loop runs at most twice. Exit Do ends it after one pass, and only the Continue Do in
        ' the first-failure branch starts another.
        Do Until False = True
            Dim Socket As Socket = Nothing
            Try
                Socket = New Socket(AddressFamily.InterNetwork, SocketType.Raw, ProtocolType.IP)
                m &= "Raw Socket Created." & vbCrLf
                Socket.ReceiveBufferSize = 65536 'arbitary amount - I`m lucky to capture 64k traffic at once!
                ' A raw socket must be bound to a local address before ReceiveAll can be set. Port
                ' 0 is used because raw IP has no ports.
                Socket.Bind(New IPEndPoint(Me.MyIp, 0))
                m &= "Raw Socket bound to " & Socket.LocalEndPoint.ToString() & vbCrLf
                ' ReceiveAll makes the socket see every IP packet passing the bound interface, not
                ' just those addressed to it. Its option value comes from InByte, whose first four
                ' bytes are logged as an Int32.
                If First = True Then

                    Socket.IOControl(IOControlCode.ReceiveAll, InByte, OutByte)
                    m &= "IOControl successfully set to " & BitConverter.ToInt32(InByte, 0) & vbCrLf
                Else
                    m &= "Skipping IOControl setting..." & vbCrLf
                End If
                ' The one shared ByteBuffer is reused for every receive. The socket travels as the
                ' async state so EndRecieve can keep reading from it.
                Socket.BeginReceive(ByteBuffer, 0, ByteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf EndRecieve), Socket)
                m &= "Raw Socket now Listening for Traffic...." & vbCrLf
            Catch Ex As Exception
                ' The failed socket is closed, so a retry does not leave it open.
                If Socket IsNot Nothing Then Socket.Close()
                ' On the first failure the retry skips IOControl, because, as the log line says,
                ' the option may already be in force.
                If First = True Then
                    m &= "Socket IO might have been set - retrying the socket..." & vbCrLf
                    First = False
                    Continue Do

                Else
                    ' On the second failure both methods drop to "0" and both combo boxes to index
                    ' 0, so later calls return at the top.
                    Doah = Doah &
        TimeString & " BeginReceive Error: " & m & vbCrLf & Ex.Message & vbCrLf
                    SettingsForm.CBdm.SelectedIndex = 0
                    DownMethod = "0"
                    SettingsForm.CBum.SelectedIndex = 0
                    UpMethod = "0"
                    Doah = Doah &
        TimeString & " Both Download and Upload Methods set to Simple" & vbCrLf
                End If
            End Try
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread for each completed receive. It classifies the packet by address
    ''' and adds its size to the matching TcRAW slot.
    ''' </summary>
    Sub EndRecieve(Ar As IAsyncResult)
        Dim SourIP As String = Nothing
        Dim DestIP As String = Nothing
        Dim Socket As Socket = Nothing
        Dim Bytes As Long
        Try
            Socket = CType(Ar.AsyncState, Socket)
            ' If EndReceive throws, Bytes stays 0 and the buffer is cleared, so no address below
            ' matches and nothing is counted.
            Bytes = Socket.EndReceive(Ar)

        Catch ex As Exception
            Doah = Doah &
        TimeString & " EndReceive take over socket from BeginReceive: " & ex.Message & vbCrLf
            Array.Clear(ByteBuffer, 0, ByteBuffer.Length)
        End Try
        Try
            SourIP = New IPAddress(Convert.ToInt64(BitConverter.ToUInt32(ByteBuffer, 12))).ToString
            DestIP = New IPAddress(Convert.ToInt64(BitConverter.ToUInt32(ByteBuffer, 16))).ToString

            ' Direction is judged only by MyIp. Packets between two other hosts, seen because of
            ' ReceiveAll, are counted in neither slot.
            If DestIP = MyIp.ToString Then
                'Down

                If Me.DownMethod = "1" Then
                    ' 14 matches the length of an Ethernet frame header, which an IP-level receive
                    ' does not include, so each packet is counted a little larger than its IP
                    ' length.
                    TcRAW(0) += (Bytes + 14)
                ElseIf Strings.Left(SourIP, LanIP.Length) <> LanIP Then
                    TcRAW(0) += (Bytes + 14)
                End If

            ElseIf (SourIP = MyIp.ToString) Then
                'Up
                If Me.UpMethod = "1" Then
                    TcRAW(1) += (Bytes + 14)
                ElseIf Strings.Left(DestIP, LanIP.Length) <> LanIP Then
                    TcRAW(1) += (Bytes + 14)
                End If

            End If

            ' Posting the next receive here keeps capture going. If anything above throws, the
            ' catch only logs, no new receive is posted, and capture on this socket ends.
            Socket.BeginReceive(ByteBuffer, 0, ByteBuffer.Length, SocketFlags.None, New AsyncCallback(AddressOf EndRecieve), Socket)

        Catch ex As Exception
            Doah = Doah &
        TimeString & " EndReceive Error: " & ex.Message & vbCrLf
        End Try

    End Sub


#End Region ' :-(
    ''' <summary>
    ''' Interface statistics are running totals, so Tc4In(1) and Tc4Out(1) keep the previous reading
    ''' and each call works on the difference. With method "1" the difference accumulates in element
    ''' 0. Otherwise element 0 becomes only this interval's difference minus TakeOffIn or
    ''' TakeOffOut: readings 5000 then 8000 with TakeOffIn 500 give 2500.
    ''' </summary>
    Private Sub SimpleBytesIO()

        Try
            Dim AllInterfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
            For Each n As NetworkInterface In AllInterfaces
                ' The interface is matched by Name. If none matches, every counter keeps its
                ' value.
                If n.Name = NetIntDev Then
                    If Me.DownMethod = "1" Then
                        Tc4In(0) += (n.GetIPv4Statistics.BytesReceived - Tc4In(1))
                    Else
                        Tc4In(0) = (n.GetIPv4Statistics.BytesReceived - Tc4In(1)) - TakeOffIn
                    End If
                    'Upload
                    If Me.UpMethod = "1" Then
                        Tc4Out(0) += (n.GetIPv4Statistics.BytesSent - Tc4Out(1))
                    Else
                        Tc4Out(0) = (n.GetIPv4Statistics.BytesSent - Tc4Out(1)) - TakeOffOut
                    End If

                    Tc4In(1) = n.GetIPv4Statistics.BytesReceived
                    Tc4Out(1) = n.GetIPv4Statistics.BytesSent
                    ' The TakeOff amounts are cleared after use so each is subtracted from only
                    ' one interval.
                    TakeOffIn = 0
                    TakeOffOut = 0
                End If
            Next
        Catch ex As Exception
            Doah = Doah &
        TimeString & " SimpleBytesIO Error: " & ex.Message & vbCrLf
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds ListBox1 from this client's totals and the DumC table, and does nothing while DumCs
    ''' is 0. Per row, column 0 is the name, 1 and 2 are the total and today's amount, 5 and 6 are
    ''' the last-seen and last-rate times, and 7 and 8 are the down and up rates.
    ''' </summary>
    Sub ListShit()
        Dim SinceLastRate As TimeSpan
        If DumCs > 0 Then
            Dim NowClock As DateTime = DateTime.Now
            Try
                Dim ClientTotal, ClientToday, ClientDownSec, ClientUpSec As Long
                Dim LastSeen As TimeSpan

                ListBox1.BeginUpdate()
                ListBox1.Items.Clear()
                ' Rday(0) holds a day of the month. On that day a reset banner heads the list.
                If DateTime.Now.Day = CLng(Rday(0)) Then
                    ListBox1.Items.Add("-- Reset day. Totals Reset for new month --")
                End If
                ListBox1.Items.Add("This Client: " & StatStuff(DownUsed) & " (" & StatStuff(DownToday) & " Today)")
                ListBox1.Items.Add("-----------------------------------------------------------")
                ListBox1.Items.Add("----- " & DumCs & " Other Known DUMbasic Clients -----")

                For p = 0 To (DumCs - 1)
                    ' The cells are strings converted implicitly. A non-numeric value or an
                    ' unparsable time in columns 5 or 6 throws, and the catch appends the error
                    ' after the rows already drawn.
                    ClientTotal = DumC(p, 1)
                    ClientToday = DumC(p, 2)
                    ClientDownSec = DumC(p, 7)
                    ClientUpSec = DumC(p, 8)
                    ' The rates are cleared once read, so each value is shown for one refresh
                    ' unless new data refills it.
                    DumC(p, 7) = "0"
                    DumC(p, 8) = "0"
                    ListBox1.Items.Add("-----------------------------------------------------------")
                    ListBox1.Items.Add(DumC(p, 0) & ": " & StatStuff(ClientTotal) & "  (" & StatStuff(ClientToday) & " Today)")
                    SinceLastRate = NowClock.Subtract(DateTime.Parse(DumC(p, 6)))
                    ' Rates are shown only if the last rate arrived under 5 seconds ago. Otherwise
                    ' the time since the client was last seen is shown.
                    If SinceLastRate.TotalSeconds < 5 Then
                        ListBox1.Items.Add("Download: " & StatStuff(ClientDownSec) & "/s | Upload: " & StatStuff(ClientUpSec) & "/s")
                    Else
                        LastSeen = NowClock.Subtract(DateTime.Parse(DumC(p, 5)))
                        ListBox1.Items.Add("Last seen: " & LastSeen.Days & "Days, " & LastSeen.Hours & "Hours, " & LastSeen.Minutes & "Mins.")
                    End If

                Next
            Catch ex As Exception
                Doah = Doah & TimeString & " Listing Error: " & ex.Message & vbCrLf
                ListBox1.Items.Add("Listing Error:")
                ListBox1.Items.Add(ex.Message)
                ListBox1.Items.Add("Please let Max know about this Error")
            Finally
                ' EndUpdate sits in Finally so the list starts repainting again even after an
                ' error.
                ListBox1.EndUpdate()
            End Try
        End If
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ShowSettings()
    End Sub
    ''' <summary>
    ''' On the first run the settings form is just shown and restored. Later it is shown at opacity
    ''' 0 so sLoadUp and placement finish before it appears. It is centred over this form with tops
    ''' aligned: main X 500, width 300 and settings width 400 give X 450.
    ''' </summary>
    Public Sub ShowSettings()
        Dim tmpFromPoint As Point
        If FirstRun = True Then
            SettingsForm.Show()
            SettingsForm.WindowState = FormWindowState.Normal
            SettingsForm.BringToFront()
        Else
            SettingsForm.Opacity = 0
            SettingsForm.Show()

            SettingsForm.sLoadUp()
            tmpFromPoint.X = (Me.Location.X + CInt(Me.Width / 2) - CInt(SettingsForm.Width / 2))
            tmpFromPoint.Y = (Me.Location.Y)

            ' The right and bottom checks come before the left and top ones, keeping the form
            ' inside the primary screen's working area, which excludes the taskbar.
            If (tmpFromPoint.X + SettingsForm.Width) > (Screen.PrimaryScreen.WorkingArea.Right) Then
                tmpFromPoint.X = Screen.PrimaryScreen.WorkingArea.Right - SettingsForm.Width
            ElseIf tmpFromPoint.X < 0 Then
                tmpFromPoint.X = 0
            End If
            If (tmpFromPoint.Y + SettingsForm.Height) > (Screen.PrimaryScreen.WorkingArea.Bottom) Then
                tmpFromPoint.y = Screen.PrimaryScreen.WorkingArea.Bottom - SettingsForm.Height
            ElseIf tmpFromPoint.Y < 0 Then
                tmpFromPoint.Y = 0
            End If

            SettingsForm.Location() = tmpFromPoint
            SettingsForm.Opacity = 100
            SettingsForm.Focus()
            SettingsForm.Button2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Places HistoryForm the same way as ShowSettings, hidden at opacity 0 while it is moved, but
    ''' without a load call.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        HistoryForm.Opacity = 0
        HistoryForm.Show()
        Dim tmpFromPoint As Point
        tmpFromPoint.X = (Me.Location.X + CInt(Me.Width / 2) - CInt(HistoryForm.Width / 2))
        tmpFromPoint.Y = (Me.Location.Y)

        If (tmpFromPoint.X + HistoryForm.Width) > (Screen.PrimaryScreen.WorkingArea.Right) Then
            tmpFromPoint.X = Screen.PrimaryScreen.WorkingArea.Right - HistoryForm.Width
        ElseIf tmpFromPoint.X < 0 Then
            tmpFromPoint.X = 0
        End If
        If (tmpFromPoint.Y + HistoryForm.Height) > (Screen.PrimaryScreen.WorkingArea.Bottom) Then
            tmpFromPoint.y = Screen.PrimaryScreen.WorkingArea.Bottom - HistoryForm.Height
        ElseIf tmpFromPoint.Y < 0 Then
            tmpFromPoint.Y = 0
        End If

        HistoryForm.Location() = tmpFromPoint
        HistoryForm.Opacity = 100
        HistoryForm.Focus()
    End Sub

    Public Sub BeginServerUpdate()
        ' Timer3 is stopped and Button4 disabled while a contact is under way, so no second one
        ' can start from either source.
        Ticker = 21
        Me.Timer3.Enabled = False
        Label10.Text = "Broadcasting 0%"
        Button4.Enabled = False
        Button4.Text = "Contacting"
    End Sub

    Public Sub EndServerUpdate()
        FileSave()
        Timer3.Enabled = True
        ' Ticker becomes the timer interval in seconds. The 300000 ms that Button4 sets gives 300,
        ' matching the "5:00" label.
        Ticker = (Timer3.Interval / 1000)
        Label10.Text = "LAN Broadcast in 5:00"
        Button4.Enabled = True
        Button4.Text = "Contact Now"
    End Sub

    Private Sub ExitProgramNotRecommendedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitProgramNotRecommendedToolStripMenuItem.Click
        ExitAllow = True
        Me.Close()
    End Sub

    Private Sub RestartDUMbToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartDUMbToolStripMenuItem.Click
        AppRestart = True
        Me.Close()
    End Sub
    Private Sub ListBox1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDoubleClick
        ' Double-click toggles the list between two fixed heights. Any other height goes to 222.
        If ListBox1.Height = 222 Then
            ListBox1.Height = 302
        Else
            ListBox1.Height = 222
        End If
    End Sub

    Private Sub CML1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CML1.Click
        ' SelectedIndex is -1 when no line is selected, and the clipboard is left untouched then.
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("please select a line to copy first, then right-click>copy line.")
        Else
            Clipboard.Clear()
            Clipboard.SetText(ListBox1.Items(ListBox1.SelectedIndex))
        End If
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' The timer is reset to five minutes on every click, even when the guard below stops a
        ' contact from starting.
        Timer3.Interval = 300000
        ' A broadcast starts only when none is running, the link is up and a gateway MAC is known.
        ' Pinging is set before Start so a quick second click cannot launch another thread.
        If Updating = False And Connected = True And GMA <> Nothing And Pinging = False Then
            BeginServerUpdate()
            UDPpingLAN = New Threading.Thread(AddressOf UDP_Send)
            Pinging = True
            UDPpingLAN.Start()
        End If
    End Sub

    Private Sub Button4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.MouseEnter
        Button4.ForeColor = Color.White
    End Sub

    Private Sub Button4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.MouseLeave
        Button4.ForeColor = TextColour
    End Sub
    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyAllToolStripMenuItem.Click
        Dim AllLines As String = Nothing
        Clipboard.Clear()
        For LineIndex = 0 To ListBox1.Items.Count - 1
            AllLines = AllLines & CStr(ListBox1.Items(LineIndex)) & vbCrLf
        Next
        ' An empty list leaves the clipboard empty: SetText refuses an empty text.
        If AllLines <> Nothing Then Clipboard.SetText(AllLines)
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' With HideIt set, the form is also hidden after minimising, so it leaves the taskbar.
        WindowState = FormWindowState.Minimized
        Showing = False
        If HideIt = True Then
            Me.Visible = False
            Me.Hide()
        End If
    End Sub
    Private Sub Button5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.MouseEnter
        Button5.ForeColor = Color.White
    End Sub

    Private Sub Button5_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.MouseLeave
        Button5.ForeColor = Color.Red
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Button6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.MouseEnter
        Button6.ForeColor = Color.White
    End Sub

    Private Sub Button6_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.MouseLeave
        Button6.ForeColor = Color.FromArgb(255, 100, 127, 255)
    End Sub
    ''' <summary>
    ''' Records the cursor's offset from the form's top-left corner on press, so a drag keeps the
    ''' same grip point. The form and both labels share this handler.
    ''' </summary>
    Private Sub Label8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseDown, Label10.MouseDown, MyBase.MouseDown
        FrmPozi(0) = MousePosition.X - Location.X
        FrmPozi(1) = MousePosition.Y - Location.Y
    End Sub
    Private Sub Label8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove, Label10.MouseMove, MyBase.MouseMove
        Label_ToolTip.Visible = False
        ' Only every third move event repositions the form, which cuts the number of moves during
        ' a drag. DoEvents lets pending painting run.
        Speedup += 1
        If Speedup = 3 Then
            Speedup = 0
            If e.Button = MouseButtons.Left Then
                Dim tmpFromPoint As Point
                tmpFromPoint.X = MousePosition.X - FrmPozi(0)
                tmpFromPoint.Y = MousePosition.Y - FrmPozi(1)
                ' After clamping at an edge, the offset is taken again from the clamped location,
                ' so the drag continues from that edge.
                If (tmpFromPoint.X + Width) > (Screen.PrimaryScreen.WorkingArea.Right) Then
                    tmpFromPoint.X = Screen.PrimaryScreen.WorkingArea.Right - Width
                    FrmPozi(0) = MousePosition.X - tmpFromPoint.X
                ElseIf tmpFromPoint.X < 0 Then
                    tmpFromPoint.X = 0
                    FrmPozi(0) = MousePosition.X - tmpFromPoint.X
                End If
                If (tmpFromPoint.Y + Height) > (Screen.PrimaryScreen.WorkingArea.Bottom) Then
                    tmpFromPoint.y = Screen.PrimaryScreen.WorkingArea.Bottom - Height
                    FrmPozi(1) = MousePosition.Y - tmpFromPoint.Y
                ElseIf tmpFromPoint.Y < 0 Then
                    tmpFromPoint.Y = 0
                    FrmPozi(1) = MousePosition.Y - tmpFromPoint.Y
                End If
                Location() = tmpFromPoint
            End If
            Application.DoEvents()
        End If
    End Sub
#Region " Get The MAC Address "
    ''' <summary>
    ''' Each call makes one lookup attempt, and MACNum counts the failed calls. Router is cleared
    ''' when a lookup cannot proceed and set once it ends, and GMA receives the dashed MAC. The
    ''' Invoke calls mean this runs on a worker thread.
    ''' </summary>
    Sub RouterMAC()
        If Connected = False Then Exit Sub
        Router = True

        Try
            Dim GWC As New System.Net.WebClient
            ' The downloaded text is not used, and any failure is swallowed.
            GWC.DownloadString("http://www.dumbasic.example/DUMbasic_Version")

        Catch ex As Exception
        End Try

        ' When LanIP holds this fixed value, GMA gets a fixed name instead of a MAC and the arp
        ' lookup is skipped.
        If LanIP = "007.007.007." Then
            GMA = "MobDongle"
            Me.Invoke(New EmptyDelegate(AddressOf FileMACLoad))
            Router = True
            MACNum = 0
            Me.Invoke(New EmptyDelegate(AddressOf PaintThem))
            Exit Sub
        End If
        Dim ARPline As String = Nothing
        ' After 120 counted attempts outside the first run, the interface names are logged, the
        ' user is told, and the count restarts.
        If MACNum = 120 And FirstRun = False Then
            Doah = Doah & TimeString & " RouterMAC ran for more than 2 minutes:" & vbCrLf
            For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                Doah = Doah & n.Name & vbCrLf
            Next
            MsgBox("DUMbasic has run for more than 2 minutes, and not found a MAC Address." & vbCrLf & "Chances are you are using a Mobile BroadBand Dongle." & vbCrLf & "Please check the 'Mobile BB Dongle' Checkbox in Settings>Prefernces.", MsgBoxStyle.OkOnly, "DUMbasic Error")
            MACNum = 0
            Router = True
            Exit Sub
        End If
        MACNum += 1
        Dim arp As String = Nothing


        For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces

            If n.Name = NetIntDev Then
                ' Only an interface with exactly one gateway is used. Zero or several clear Router
                ' and end the attempt, and if no interface matches NetIntDev, GIP keeps its
                ' earlier value.
                If n.GetIPProperties.GatewayAddresses.Count = 1 Then
                    GIP = n.GetIPProperties.GatewayAddresses(0).Address.ToString()
                Else
                    Router = False
                    Exit Sub
                End If
            End If
        Next

        Try
            Dim pInfo As ProcessStartInfo = New ProcessStartInfo()
            ' Runs "arp -a" for the gateway with no window. Output is read to the end before
            ' WaitForExit, so a full output pipe cannot stall both processes.
            pInfo.FileName = "arp"
            pInfo.RedirectStandardInput = False
            pInfo.RedirectStandardOutput = True
            pInfo.Arguments = "-a " & GIP
            pInfo.CreateNoWindow = True
            pInfo.UseShellExecute = False
            Dim p As Process = Process.Start(pInfo)
            arp = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            p.Dispose()
            ' This exact-text check catches only that one message. Any other output goes on to the
            ' line search.
            If arp = "No ARP Entries Found" & vbCrLf Then
                Router = False
                Exit Sub
            End If

            Dim ARPlines() As String = Split(arp, System.Environment.NewLine)
            For Each s As String In ARPlines
                ' The first output line holding the gateway address as a whole address is taken as
                ' its entry, so a header naming a longer local address (.10 for gateway .1) is not.
                If System.Text.RegularExpressions.Regex.IsMatch(s, "\b" & System.Text.RegularExpressions.Regex.Escape(GIP) & "\b") Then
                    ARPline = s
                    GoTo NextBit
                End If

            Next
            Router = False
            Exit Sub
NextBit:
            ' Splitting on single spaces turns runs of spaces into empty words, and those fail the
            ' length test.
            Dim ARPwords As String() = Split(ARPline, " ")

            For Each word As String In ARPwords
                ' A 17-character word with separators at positions 2, 5, 8, 11 and 14 is taken as
                ' the MAC. The dash form is kept as it is, and "aa:bb:cc:dd:ee:ff" becomes
                ' "aa-bb-cc-dd-ee-ff". Any 17-character word ends the search.
                If word.length = 17 Then
                    If word.Contains("-") And word(2) = "-" And word(5) = "-" And word(8) = "-" And word(11) = "-" And word(14) = "-" Then
                        GMA = word
                    ElseIf word.Contains(":") And word(2) = ":" And word(5) = ":" And word(8) = ":" And word(11) = ":" And word(14) = ":" Then
                        Dim MACParts() As String = Split(word, ":")
                        GMA = MACParts(0) & "-" & MACParts(1) & "-" & MACParts(2) & "-" & MACParts(3) & "-" & MACParts(4) & "-" & MACParts(5)
                    End If
                    ' An all-zero entry is treated as no MAC, and the attempt ends as a failure.
                    If GMA = "00-00-00-00-00-00" Then
                        Router = False
                        Exit Sub
                    End If
                    GoTo GotMAC
                End If
            Next
            Doah = Doah & TimeString & " RouterMAC Error Determining MAC Address:" & vbCrLf & "arp Output: " & arp & vbCrLf
            Router = False
            Exit Sub
GotMAC:
            ' FileMACLoad runs only while ResetDate is still unset, and Invoke runs it on the UI
            ' thread.
            If ResetDate = Nothing Then Invoke(New EmptyDelegate(AddressOf FileMACLoad))

            Router = True
            MACNum = 0
            Invoke(New EmptyDelegate(AddressOf PaintThem))
            ' Outside the first run, a found MAC starts a LAN broadcast at once, under the same
            ' guard as Button4.
            If FirstRun = False Then
                If Updating = False And Connected = True And GMA <> Nothing And Pinging = False Then
                    UDPpingLAN = New Threading.Thread(AddressOf UDP_Send)
                    Pinging = True
                    UDPpingLAN.Start()
                End If
            End If

        Catch ex As Exception
            ' Errors during the first run are not logged or shown. Later ones are logged together
            ' with the arp output.
            If FirstRun = False Then
                Doah = Doah & TimeString & " Error Getting MAC Address:" & vbCrLf & "arp Output: " & arp & vbCrLf & "ex.Message: " & ex.Message & vbCrLf
                MsgBox("Error Getting MAC Address , Please let Max know" & vbCrLf & "More Details in today's Log in the DUMbasic Folder.", vbExclamation, "Dumb Error")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Labels are built only outside the first run. RouterMAC calls this through Invoke so the
    ''' controls are created on the UI thread.
    ''' </summary>
    Private Sub PaintThem()
        If FirstRun = False Then CreateProgressBarLabels()
    End Sub

#End Region ' I was Ripping IPScan for this bit!
End Class
