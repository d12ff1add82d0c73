' Handles startup of the main window, builds the hover-aware usage bars for this computer and each
' tracked entry, and runs the periodic tick. Form1_Load deals with other running copies and a
' pending update before it loads settings and starts Timer2. If the process runs from a folder
' named Backup, it copies in the new executable, leaves a "New" marker and restarts the main copy,
' which shows a message and deletes the marker. Errors are appended to the shared Doah log, and
' Timer1_Tick calls FileSave while that log is non-empty. FirstRun keeps the tick from updating
' amounts, and NetIntDev names the interface whose statistics and addresses are read.
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Before any message box below lets Timer1 tick: a subnet broadcast needs SO_BROADCAST.
        UDPupSec.EnableBroadcast = True

        Me.Icon = My.Resources.DUMicon16
        NotifyIcon1.Icon = My.Resources.DUMicon16

        Button1.BackgroundImage = My.Resources.Grad_D
        Button3.BackgroundImage = My.Resources.Grad_D
        Button2.BackgroundImage = My.Resources.Grad_D
        Button7.BackgroundImage = My.Resources.Grad_D
        SettingsForm.sF1 = Me
        HistoryForm.hF1 = Me
        ' Once Ldu2 and Ldl2 become children of Label11, they are clipped to its bounds. With its
        ' width set to zero below, they stay out of view until that width grows.
        Ldu2.Parent = Label11
        Ldl2.Parent = Label11
        ' Turns form coordinates into Label11-relative ones after the reparenting, once.
        Ldu2.Top -= Label11.Top
        Ldu2.Left -= Label11.Left
        Ldl2.Top -= Label11.Top
        Ldl2.Left -= Label11.Left
        Label11.Width = 0
        Dim Waits As Integer
        Dim Proc As Process
        Dim proccount As Integer

        ' Any failure while listing processes is swallowed, so startup continues without the
        ' duplicate check.
        Try
Rescan:
            ' Reset on every pass, because GoTo Rescan restarts the whole count.
            proccount = 0
            ' While another copy runs (as during a restart or update), the processes are listed
            ' again every 500 ms. The warning and exit come once Waits reaches 7.
            For Each Proc In System.Diagnostics.Process.GetProcesses()
                If Proc.ProcessName = "DUMbasic" Then
                    proccount = proccount + 1
                    ' A count above one means another process shares this name. After seven 500 ms
                    ' sleeps, about 3.5 seconds, the next scan that still finds a duplicate shows
                    ' the message.
                    If proccount > 1 Then
                        If Waits = 7 Then
                            MsgBox("DUMbasic is Already running. Please click the Green arrow by the clock to show it.", MsgBoxStyle.Exclamation, "Dumbasic Error")
                            ' Updated is set to True before Application.Exit on each exit path in
                            ' this method.
                            Updated = True
                            System.Windows.Forms.Application.Exit()
                            Exit Sub
                        End If
                        System.Threading.Thread.Sleep(500)
                        Waits += 1
                        GoTo Rescan
                    End If

                End If

            Next
        Catch ex As Exception

        End Try

        Try
            ' Splitting on DS and dropping the last part gives the parent folder. Parts A, B,
            ' Backup make upnew equal to A & DS & B & DS.
            Dim UpStrings() As String = Split(System.Windows.Forms.Application.StartupPath, DS)
            If UpStrings(UpStrings.Length - 1) = "Backup" Then
                Dim upnew As String = ""
                For x As Integer = 0 To UpStrings.Length - 2
                    upnew &= UpStrings(x) & DS
                Next
                ' The True argument lets the copy from TmpUpdate overwrite the existing executable
                ' in the parent folder.
                System.IO.File.Copy(upnew & "TmpUpdate" & DS & "DUMbasic.exe", upnew & "DUMbasic.exe", True)
                ' Waits until the parent executable reports a product version different from the
                ' running one, so the copy is known to be in place. DoEvents keeps the window
                ' responsive during each 250 ms pause.
                Do
                    Application.DoEvents()
                    If Application.ProductVersion <> FileVersionInfo.GetVersionInfo(upnew & "DUMbasic.exe").ProductVersion Then Exit Do
                    System.Threading.Thread.Sleep(250)
                Loop

                IO.Directory.Delete(upnew & "TmpUpdate", True)
                Updated = True
                ' The empty "New" file is the marker that the restarted main copy looks for,
                ' announces and deletes.
                File.Create(upnew & "New").Close()

                Do
                    Application.DoEvents()

                    If File.Exists(upnew & "New") Then Exit Do
                    System.Threading.Thread.Sleep(250)
                Loop
                ' Application.Exit only asks the message loops to close and then returns, so
                ' Process.Start on the next line still launches the updated parent executable.
                System.Windows.Forms.Application.Exit()
                Process.Start(upnew & "DUMbasic.exe")
                Exit Sub
            End If

            FileSettingsLoad()
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & DS & "New") Then
                ' An UpdateNotify of "0" suppresses the message, but the marker is still deleted,
                ' so the notice appears at most once per update.
                If UpdateNotify <> "0" Then
                    MsgBox("Update Successfully Completed!" & vbNewLine & "Now Using Version " & System.Windows.Forms.Application.ProductVersion, MsgBoxStyle.Information, "DUMbasic Updated.")
                End If

                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & DS & "New")
            End If

            ' Converts Timer3's interval from milliseconds to seconds, so 2000 gives 2.
            Ticker = Timer3.Interval / 1000
            CheckShortcut()

            First = True
            Label8.Text = "DUMbasic v" & System.Windows.Forms.Application.ProductVersion
            Me.Text = "DUMbasic"
            Timer2.Enabled = True
            ' With blocking off, sends return at once instead of stalling the UI thread, and a
            ' send that cannot proceed raises an error instead.
            UDPupSec.Client.Blocking = False
            UDPupSec.Client.SendBufferSize = 32768

        Catch ex As Exception
            ' The message goes into Doah, which Timer1_Tick writes out via FileSave.
            Doah &= TimeString & " Form_Load prob: " & ex.Message & vbNewLine
            MsgBox("Form_Load prob: " & ex.Message & vbCrLf & "Please let Sam know about this so he can fix it!", MsgBoxStyle.Exclamation, "Dumb Error")
            Updated = True
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every bar. Names are collected first and controls removed afterwards, because
    ''' removing from Me.Controls while enumerating it in the same loop would break the enumeration.
    ''' </summary>
    Public Sub RefreshProgressbarLables()
        Try
            ' The array has room for 65 names, indexes 0 to 64.
            Dim del(64) As String
            Dim splits() As String = Nothing
            Dim cnt As Integer = 0
            For Each x As Control In Me.Controls
                ' A name without "_" splits into one element holding the whole name, so splits(0)
                ' is always valid.
                splits = Split(x.Name, "_")
                If splits(0) = "PLabel" Then
                    del(cnt) = x.Name
                    cnt += 1
                End If
            Next

            For x As Integer = 0 To cnt - 1
                For Each y As Control In Me.Controls
                    If y.Name = del(x) Then
                        Me.Controls.Remove(y)
                        ' Frees its window handle and those of its child labels.
                        y.Dispose()
                    End If
                Next
            Next
            ' Repaints the cleared area and processes pending messages before new labels are
            ' created.
            Me.Refresh()
            Application.DoEvents()
            CreateProgressBarLabels()
        Catch ex As Exception
            Doah &= TimeString & " Error Deleting ProgressBar Labels: " & ex.Message & vbNewLine
        End Try
    End Sub

    ''' <summary>
    ''' For each index from 0 to DumCs, builds two bars, PLabel_x_0 and PLabel_x_1. The first holds
    ''' two TTLabel children and the second holds three BTLabel children. PLabel_Inside decodes the
    ''' underscore-separated names to pick the tooltip text.
    ''' </summary>
    Private Sub CreateProgressBarLabels()
        Try
            Dim Colourat As Integer
            Dim TheLabel As Label
            For x As Integer = 0 To DumCs
                ' Index 0 always uses UsersColours(0). Other indexes search DumC(0..14, 0) for
                ' HistoryData(x, 0), and a match at DumC(y-1) selects colour y. For example, a
                ' match at DumC(1, 0) gives UsersColours(2), and no match keeps 15.
                Colourat = 15
                For y As Integer = 1 To 15
                    If x = 0 Then
                        Colourat = 0
                        Exit For
                    ElseIf HistoryData(x, 0) = DumC(y - 1, 0) Then
                        Colourat = y
                        Exit For
                    End If
                Next
                TheLabel = New Label
                TheLabel.Location = New Point(179, 66)
                TheLabel.Size = New Size(166, 63)
                TheLabel.Name = "PLabel_" & x & "_" & 0
                TheLabel.AutoEllipsis = True
                TheLabel.AutoSize = False
                TheLabel.BackColor = UsersColours(Colourat)
                TheLabel.BorderStyle = BorderStyle.None
                TheLabel.Visible = True
                AddHandler TheLabel.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf PLabel_Move)
                AddHandler TheLabel.MouseEnter, New EventHandler(AddressOf PLabel_Enter)
                AddHandler TheLabel.MouseLeave, New EventHandler(AddressOf PLabel_Leave)
                Me.Controls.Add(TheLabel)

                For z As Integer = 0 To 1
                    Dim text As New Label
                    text.AutoSize = False
                    text.BackColor = Color.Transparent
                    text.Font = New Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    text.ForeColor = TextColour
                    text.Name = "TTLabel_" & x & "_" & z
                    text.Size = New Size(104, 30)
                    text.Text = "No Data"
                    text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    ' Adding to the form and then setting Parent moves the label into TheLabel's
                    ' collection, so its position becomes relative to the bar and it is disposed
                    ' with it.
                    Me.Controls.Add(text)
                    text.Parent = TheLabel
                    text.BringToFront()
                    ' The child labels get the same handlers, so hovering over a bar's text still
                    ' shows its tooltip. The TTLabel or BTLabel prefix tells PLabel_Inside which
                    ' row is under the cursor.
                    AddHandler text.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf PLabel_Move)
                    AddHandler text.MouseEnter, New EventHandler(AddressOf PLabel_Enter)
                    AddHandler text.MouseLeave, New EventHandler(AddressOf PLabel_Leave)
                Next
            Next

            ' Same colour lookup as the first loop. Location and Size are not set here, so these
            ' bars keep the Label defaults at creation.
            For x As Integer = 0 To DumCs
                Colourat = 15
                For y As Integer = 1 To 15
                    If x = 0 Then
                        Colourat = 0
                        Exit For
                    ElseIf HistoryData(x, 0) = DumC(y - 1, 0) Then
                        Colourat = y
                        Exit For
                    End If
                Next
                TheLabel = New Label
                TheLabel.Name = "PLabel_" & x & "_" & 1
                TheLabel.AutoEllipsis = True
                TheLabel.AutoSize = False
                TheLabel.BackColor = UsersColours(Colourat)
                TheLabel.BorderStyle = BorderStyle.None
                TheLabel.Visible = True
                AddHandler TheLabel.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf PLabel_Move)
                AddHandler TheLabel.MouseEnter, New EventHandler(AddressOf PLabel_Enter)
                AddHandler TheLabel.MouseLeave, New EventHandler(AddressOf PLabel_Leave)
                Me.Controls.Add(TheLabel)

                For z As Integer = 0 To 2
                    Dim text As New Label
                    text.AutoSize = False
                    text.BackColor = Color.Transparent
                    text.Font = New Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    text.ForeColor = TextColour
                    text.Name = "BTLabel_" & x & "_" & z
                    text.Size = New Size(104, 30)
                    text.Text = "No Data"
                    text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    Me.Controls.Add(text)
                    text.Parent = TheLabel
                    TheLabel.Visible = True
                    text.BringToFront()
                    AddHandler text.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf PLabel_Move)
                    AddHandler text.MouseEnter, New EventHandler(AddressOf PLabel_Enter)
                    AddHandler text.MouseLeave, New EventHandler(AddressOf PLabel_Leave)
                Next
            Next
            ' Pushes these existing labels to the back of the z-order, behind the newly added
            ' bars.
            Ltu1.SendToBack()
            Ltt1.SendToBack()
            Ltl1.SendToBack()
            Ladu1.SendToBack()
            Ladl1.SendToBack()
            ' Calander only runs here once FirstRun is False.
            If FirstRun = False Then Calander()
        Catch ex As Exception
            Doah &= TimeString & " Error creating progressbar elements: " & ex.Message & vbNewLine

        End Try

    End Sub
    ''' <summary>
    ''' A name such as "BTLabel_3_2" splits into {"BTLabel", "3", "2"}.
    ''' </summary>
    Private Sub PLabel_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Dim SenderName As String = CType(sender, Control).Name
        Dim Splits() As String = Split(SenderName, "_")
        Call PLabel_Inside(Splits)
    End Sub
    Private Sub PLabel_Move(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub PLabel_Inside(ByVal SenderName() As String)
        Dim TipText As String

        ' Bar 0 and its TTLabel children show DownUsed or column 1 of DumC. The other bar and
        ' BTLabel children show DownToday or column 2. Index "0" means this computer, named by
        ' CompName. Every generated name has three parts, and VB's non-short-circuit And/Or
        ' evaluates SenderName(2) for all of them.
        If (SenderName(0) = "PLabel" And SenderName(2) = "0") Or SenderName(0) = "TTLabel" Then
            If SenderName(1) = "0" Then
                TipText = CompName & ": " & StatStuff(DownUsed)
            Else
                ' The string index is converted implicitly, so "2" selects row 1 of DumC. For
                ' example, "TTLabel_2_1" shows DumC(1, 0) with StatStuff(DumC(1, 1)).
                TipText = DumC(SenderName(1) - 1, 0) & ": " & StatStuff(DumC(SenderName(1) - 1, 1))
            End If
        Else
            If SenderName(1) = "0" Then
                TipText = CompName & ": " & StatStuff(DownToday)
            Else
                TipText = DumC(SenderName(1) - 1, 0) & ": " & StatStuff(DumC(SenderName(1) - 1, 2))
            End If
        End If

        Label_ToolTip.Text = TipText
        MoveLabel_ToolTip()
        Label_ToolTip.Visible = True
    End Sub

    ''' <summary>
    ''' The MouseLeave on a child label fires when the pointer moves onto another child. The
    ''' matching MouseEnter then shows the tooltip again.
    ''' </summary>
    Private Sub PLabel_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Label_ToolTip.Visible = False
    End Sub
    ''' <summary>
    ''' Subtracts Me.Left and Me.Top to turn the screen cursor into form-relative coordinates. In
    ''' the lower half of the form, the tooltip sits its height plus 5 px above the cursor; in the
    ''' upper half, its height minus 5 px below. Horizontally it is centred on the cursor and
    ''' clamped. With a 100 px tip on a 500 px form, a cursor at 30 gives 0 and a cursor at 480
    ''' gives 400.
    ''' </summary>
    Private Sub MoveLabel_ToolTip()
        Dim Points(1) As Integer
        Me.SuspendLayout()
        If Cursor.Position.Y - Me.Top > Me.Height / 2 Then            '                        vertical coords
            Points(1) = Cursor.Position.Y - Me.Top - (Label_ToolTip.Height + 5)
        Else
            Points(1) = Cursor.Position.Y - Me.Top + (Label_ToolTip.Height - 5)
        End If

        If Cursor.Position.X - Me.Left - (Label_ToolTip.Width / 2) <= 0 Then          ' Horizontal Coords
            Points(0) = 0
        ElseIf Cursor.Position.X - Me.Left >= Me.Width - (Label_ToolTip.Width / 2) Then
            Points(0) = Me.Width - Label_ToolTip.Width
        Else
            Points(0) = Cursor.Position.X - Me.Left - CInt(Label_ToolTip.Width / 2)
        End If
        Label_ToolTip.Location = New Point(Points(0), Points(1))
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The "&lt;" text marks the expanded state. Collapsing removes 356 px of width and moves the
    ''' form 180 px right. Expanding adds the same width and moves the form 180 px left, clamped so
    ''' an 840 px window stays inside the primary working area. Buttons 5 and 6 follow the right
    ''' edge.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Button1.Text = "<" Then

            Dim NewLeft As Integer = Me.Left + 180

            Me.Left = NewLeft
            Me.Width -= 356

            Button1.Text = ">"

            Button5.Left -= 356
            Button6.Left -= 356

            Button4.TabStop = False
        Else
            Dim NewLeft As Integer = Me.Left
            ' With Left 1200 and a working-area right edge of 1920, 1200 + 840 = 2040 overflows,
            ' so Left becomes 1080.
            If NewLeft + 840 > Screen.PrimaryScreen.WorkingArea.Right Then
                NewLeft = Screen.PrimaryScreen.WorkingArea.Right - 840
            ElseIf NewLeft - 180 < 0 Then
                NewLeft = 0
            Else
                NewLeft = NewLeft - 180
            End If
            Button5.Left += 356
            Button6.Left += 356
            Me.Width += 356
            Me.Left = NewLeft

            Button1.Text = "<"
            Button4.TabStop = True
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AboutForm.Show()
        AboutForm.Focus()


    End Sub

    ''' <summary>
    ''' Stores the cumulative IPv4 byte counters in slot 1 of Tc4In and Tc4Out. If no interface is
    ''' named NetIntDev, both slots keep their old values.
    ''' </summary>
    Public Sub GetIPv4UpToDate()
        'This is used when closing the program so send exact usage figures to file (saved when closing)

        '============================================Byte received data grabbing
        Try
            For Each Interfacer As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If Interfacer.Name = NetIntDev Then
                    Tc4In(1) = Interfacer.GetIPv4Statistics.BytesReceived()
                    Tc4Out(1) = Interfacer.GetIPv4Statistics.BytesSent()
                End If
            Next
        Catch ex As Exception
            Doah &= TimeString & " Error getting IPV4Statistics: " & ex.Message & vbNewLine
        End Try
    End Sub

    ''' <summary>
    ''' Returns early, changing nothing, while Connected is set and NetIntDev still has MyIp or
    ''' LanIP equals the literal shown. Otherwise it marks the connection lost, drops UDPbr and
    ''' refills the settings card list with non-loopback interfaces that have unicast addresses.
    ''' </summary>
    Public Sub Check_Connectivity()
        Try
            Dim Interfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()

            If Connected = True And Interfaces.Length > 0 Then
                For Each interfacer As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()

                    If interfacer.Name = NetIntDev Then

                        If interfacer.GetIPProperties.UnicastAddresses.Count > 0 Then
                            For Each Address As UnicastIPAddressInformation In interfacer.GetIPProperties.UnicastAddresses
                                ' Equals compares the address values rather than object
                                ' references.
                                If Address.Address.Equals(MyIp) Or LanIP = "007.007.007." Then
                                    If Lts.Text = "Finding Network..." Then Lts.Text = "Session: 0B"
                                    Exit Sub
                                End If

                            Next
                        End If
                    End If
                Next
            End If
            Connected = False
            First = True
            ' Closing is wrapped because UDPbr may already be Nothing, and any error is ignored.
            Try
                UDPbr.Client.Close()
            Catch ex As Exception

            End Try

            UDPbr = Nothing

            SettingsForm.CBnic.Items.Clear()
            If Interfaces.Length > 0 Then
                For Each i As NetworkInterface In Interfaces
                    If i.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback And i.GetIPProperties.UnicastAddresses.Count > 0 Then
                        SettingsForm.CBnic.Items.Add(i.Name)
                    End If
                Next
            Else
                SettingsForm.CBnic.Text = "No connected Network Cards found!"
                SettingsForm.CBip.Text = "No Network Cards Detected"
                Lts.Text = "No Net Detected"
                Exit Sub
            End If

            If FirstRun = False Then
                If SettingsForm.CBnic.Items.Count > 0 Then
                    For x As Integer = 0 To SettingsForm.CBnic.Items.Count - 1
                        If CType(SettingsForm.CBnic.Items.Item(x), String) = NetIntDev Then
                            ' Setting -1 first ensures the change to x raises SelectedIndexChanged
                            ' even when x was already selected.
                            SettingsForm.CBnic.SelectedIndex = -1
                            SettingsForm.CBnic.SelectedIndex = x
                            Exit Sub
                        End If
                    Next
                    SettingsForm.CBnic.Text = "Other Network Card(s) Detected"
                    Lts.Text = "Please Check Settings"
                Else
                    SettingsForm.CBnic.Text = "SNH! No Network Cards found!"
                    SettingsForm.CBip.Text = "SNH! No Network Detected"
                    Lts.Text = "Pleasae Check Network"
                End If
            Else

                ' On the first run with exactly one card, that card is selected automatically.
                ' With several cards, Timer1 stops until one is chosen in the settings form.
                If SettingsForm.CBnic.Items.Count = 1 Then
                    Timer1.Enabled = False
                    SettingsForm.CBnic.SelectedIndex = 0
                ElseIf SettingsForm.CBnic.Items.Count > 1 Then
                    Timer1.Enabled = False
                Else
                    SettingsForm.CBnic.Text = "frSNH! No Network Cards found!"
                    SettingsForm.CBip.Text = "frSNH! No Network Detected"
                    Lts.Text = "No Network Detected"
                End If
                SettingsForm.Focus()
            End If

        Catch ex As Exception

            Doah &= TimeString & " Check_Connectivity Error: " & ex.Message & vbNewLine

        End Try
    End Sub

    ''' <summary>
    ''' Checks Disposing, flushes the Doah log and advances the settings form before the FirstRun
    ''' check, so those steps run even during the first run. Usage figures, the calendar and the
    ''' tray text update only after it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.Disposing Then Exit Sub
        If Doah <> Nothing Then Call FileSave()
        If SettingsForm.BS3 Then SettingsForm.BackNext()

        If FirstRun = True Then Exit Sub
        Call UpdateAmounts()
        Call Calander()

        ' TextBox1's text is parsed as a Long for the session figure. AllTotal(0) supplies the
        ' overall total.
        NotifyIcon1.Text = "This Session = " & Me.StatStuff(Long.Parse(TextBox1.Text)) & vbNewLine & "Total = " & Me.StatStuff(AllTotal(0))

        ListShit()
    End Sub

End Class
