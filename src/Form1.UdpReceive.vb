Option Strict On
Imports System.Threading
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callback for the receive started in UDP_BeginRecieve or below. It reads one datagram, starts
    ''' the next receive, and then acts on the first comma-separated field. Some branches build an
    ''' answer and send it back to the sender through SendAnswer. In every case the Finally block
    ''' clears Replying and asks the UI thread to refresh settings or client labels when this call
    ''' changed them.
    ''' </summary>
    Public Sub UDP_EndReceive(ByVal AsR As System.IAsyncResult)
        ' While this is True, UDP_UpSec sends nothing, so status broadcasts do not go out while a
        ' packet is being handled. Only the Finally block clears it, and only when the form is not
        ' disposing.
        Replying = True
        Dim UDPB As UdpClient = Nothing
        Try
            ' The state object is the client passed to BeginReceive. If the cast fails, UDPB stays
            ' Nothing and the EndReceive call below throws into the outer Catch.
            UDPB = CType(AsR.AsyncState, UdpClient)
        Catch ex As Exception
            Doah += TimeString & " UDP_EndReceive Error while taking over from BeginReceive: " & ex.Message & vbCrLf
        End Try

        Dim StuffDate As Date
        ' Each stage sets ErrMsg before risky work, and the outer Catch writes it to the log. A
        ' failure is therefore logged with the step it happened in.
        Dim ErrMsg As String = "Listening for connection: "
        Dim RemoteAddress As String = "No Address"
        Dim Reply As String = vbNullString
        Dim Answer() As Byte = System.Text.Encoding.UTF8.GetBytes("hmm")
        Dim HistoryAnswer() As Byte
        Dim ReceivedText As String = Nothing
        ' CallSettings is always reached through Invoke with this delegate, so it runs on the UI
        ' thread. It is passed "OverRideOK", "SetupComplete" or "ResetAllow".
        Dim SettingsCall As New StringDelegate(AddressOf CallSettings)
        Dim ParsedRemoteEndpoint As System.Net.IPEndPoint
        Dim remotePoint As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
        Dim ClientAdded As Boolean = False
        Dim AccountChanged As Boolean = False

        Try
            ErrMsg = "Accepting Connection: "
            Dim StuffReceived As Byte() = UDPB.EndReceive(AsR, remotePoint)
            ErrMsg = "Parsing Remote Endpoint: "
            ' Answers go to the sender's address but on SendPort, not on its source port.
            ' UDP_BeginRecieve binds its listener to SendPort, so the peer's listener receives the
            ' reply.
            ParsedRemoteEndpoint = New Net.IPEndPoint(remotePoint.Address, SendPort)
            ' The next receive is started before this datagram is processed, so a packet arriving
            ' meanwhile is not missed. Once the form is disposing, no new receive is started.
            If Me.Disposing = False Then
                Try
                    If UDPbr IsNot Nothing Then UDPbr.BeginReceive(New AsyncCallback(AddressOf UDP_EndReceive), UDPbr)
                Catch ex As Exception
                    ' If the receive cannot be restarted, both sockets are closed and UDPbr is
                    ' cleared. Listening resumes only through WaitToRetryUDPReceive.
                    Doah += TimeString & " (From UDP_EndReceive): UDP_BeginReceive failed, Closing Socket then waiting 5 minutes..." & vbCrLf
                    Try
                        UDPB.Client.Close()
                        UDPbr.Client.Close()
                        UDPbr = Nothing
                    Catch exx As Exception
                    End Try
                    ' At most one retry thread runs at a time. A new one starts only when none
                    ' exists or the previous one has stopped.
                    If Connected = True Then
                        UDPbr = Nothing
                        If Connected = True Then
                            If PauseIt Is Nothing Then
                                PauseIt = New Thread(AddressOf WaitToRetryUDPReceive)
                                PauseIt.Start()
                            ElseIf PauseIt.ThreadState = ThreadState.Stopped Then
                                PauseIt = New Thread(AddressOf WaitToRetryUDPReceive)
                                PauseIt.Start()
                            End If
                        End If
                    End If
                End Try
            End If
            ErrMsg = "Determining Remote Endpoint: "
            If ParsedRemoteEndpoint.Address.ToString = MyIp.ToString Or ParsedRemoteEndpoint.Address.ToString = "0.0.0.0" Then
                If ParsedRemoteEndpoint.Address.ToString = MyIp.ToString And UpSecMono = False Then
                    TakeOffIn += StuffReceived.Length + DownOff
                End If
                Exit Try
            End If
            RemoteAddress = ParsedRemoteEndpoint.Address.ToString
            ' Traffic from other machines is counted unless the settings text box holds "1".
            If SettingsForm.TextBox3.Text <> "1" Then TakeOffIn += StuffReceived.Length + DownOff
            ErrMsg = "Splitting data: "
            ReceivedText = System.Text.Encoding.UTF8.GetString(StuffReceived)
            ' Fields are read by fixed index. A message with fewer fields than an index used below
            ' throws IndexOutOfRangeException, and the outer Catch logs it with the current
            ' ErrMsg.
            Dim Stuff() As String = Split(ReceivedText, ",")
            ErrMsg = "Dimming Reply, Stuff, TimeDiff, Dcheck: "
            Dim AccountReply As String
            Dim Dcheck As Date
            Dim TimeDiff As TimeSpan
            ' The leading comma keeps field positions aligned for the receiver.
            ' "Waaaaazuuuuuuuup!!!" & ",WIL,..." splits so that Stuff(0) is the header and
            ' Stuff(1) is WIL, which is what the receiving branch reads.
            AccountReply = ","
            ErrMsg = "Checking that this is a valid DUM Client: "

            'Handeling Upsecs first
            If Stuff(0) = "UpSec" Then
                ' UpSec fields are name, download amount and upload amount. Columns 1 and 2 both
                ' add the download and columns 3 and 4 both add the upload. For example, "1000"
                ' plus "250" stores "1250". A match exits the whole Sub without a reply, though
                ' Finally still runs. An unknown name changes nothing, and non-numeric text is
                ' logged while the loop carries on.
                For Client As Integer = 0 To DumCs - 1
                    If DumC(Client, 0) = Stuff(1) Then
                        ErrMsg = "UpSeccing " & Stuff(1) & ": "
                        Try
                            ErrMsg = "UpSeccing " & Stuff(1) & "Download amount: "
                            DumC(Client, 1) = CStr(CLng(DumC(Client, 1)) + CLng(Stuff(2)))
                            DumC(Client, 2) = CStr(CLng(DumC(Client, 2)) + CLng(Stuff(2)))
                            ErrMsg = "UpSeccing " & Stuff(1) & "Upload amount: "
                            DumC(Client, 3) = CStr(CLng(DumC(Client, 3)) + CLng(Stuff(3)))
                            DumC(Client, 4) = CStr(CLng(DumC(Client, 4)) + CLng(Stuff(3)))
                            ErrMsg = "UpSeccing " & Stuff(1) & "Other Details: "
                            DumC(Client, 6) = Date.Now.ToString
                            DumC(Client, 7) = Stuff(2)
                            DumC(Client, 8) = Stuff(3)
                            Exit Sub
                        Catch ex As Exception
                            Doah += TimeString & " Upsec Error: " & ex.Message & vbCrLf
                        End Try
                    End If
                Next
                Exit Try
            ElseIf Stuff(0) = "Waazuuup!" Or Stuff(0) = "HostChange" Or Stuff(0) = "History" Then
                ' Until first-time setup finishes, requests from other machines are ignored and
                ' get no reply.
                If FirstRun = True Then Exit Try

                ErrMsg = "Server-Side Code begin: "
                ' Stuff(1) carries the sender's VersionNo, as UDP_Send puts it second. A sender
                ' judged older gets only the update notice and no account data.
                If Stuff(1) < VersionNo Then  ' & "," is to clear last buffer (make sure the number is exactly what it was before) otherwise it adds a buffer "3.0.0.7" becomes "3.0.0.7," and "3.0.0.6"
                    Answer = System.Text.Encoding.UTF8.GetBytes("Update," & VersionNo & ",")
                Else
                    ErrMsg = "Parsing DateTime: "
                    ' Every message ends with a timestamp and a trailing comma, so the last split
                    ' element is empty and the time is second from the end.
                    ' "Waazuuup!,v,g,PC1,1,2,3,4,time," splits into ten parts, with the time at
                    ' index 8.
                    If Date.TryParse(Stuff(Stuff.Length - 2), StuffDate) Then
                    Else
                        Answer = System.Text.Encoding.UTF8.GetBytes("UnmanagedIncommingToServer")
                        Doah += TimeString & "Failed Parsing DateTime of " & Stuff(2) & " / " & Stuff(3) & ": " & Stuff(Stuff.Length - 2) & "   " & RemoteAddress & ": " & vbCrLf
                        Doah += "Blah: " & ReceivedText
                        GoTo SendAnswer
                    End If

                    ErrMsg = "Checking the Time: "
                    TimeDiff = Date.Now.Subtract(StuffDate)
                    ' A clock more than five minutes off in either direction gets "Time,<now>,"
                    ' back, and no account data is touched.
                    If TimeDiff.TotalMinutes > 5 Or TimeDiff.TotalMinutes < -5 Then
                        Answer = System.Text.Encoding.UTF8.GetBytes("Time," & Date.Now & ",")
                        Doah += TimeString & " Wrong Time: " & Stuff(2) & " / " & Stuff(3) & " | ReceiveFrom : " & RemoteAddress & " | Minutes out = " & CStr(TimeDiff.TotalMinutes) & vbCrLf
                        GoTo SendAnswer
                    End If

                    ErrMsg = "(Server)Looking at account: "
                    If DumCs > 0 Then
                        For f As Integer = 0 To DumCs - 1
                            ' Stuff(3) is the sender's CompName. Stuff(4) to Stuff(7) are
                            ' DownUsed, DownToday, UpUsed and UpToday, in UDP_Send's order.
                            If Stuff(3) = DumC(f, 0) Then
                                ' The new name is read from Stuff(8). It replaces the name in DumC
                                ' and in the first matching HistoryData row among rows 1 to 15;
                                ' row 0 is never renamed.
                                If Stuff(0) = "HostChange" Then
                                    DumC(f, 0) = Stuff(8)
                                    For Q As Integer = 1 To 15
                                        If HistoryData(Q, 0) = Stuff(3) Then
                                            Try
                                                HistoryData(Q, 0) = Stuff(8)
                                            Catch ex As Exception
                                                Doah += TimeString & " Hostchange Error: " & ex.Message & vbCrLf
                                            End Try
                                            Exit For
                                        End If
                                    Next
                                    Doah += TimeString & " Changed " & Stuff(3) & "'s Hostname to " & Stuff(8) & vbCrLf
                                    ' The answer leaves the renamed computer out, as it does any pinging one.
                                    Stuff(3) = Stuff(8)
                                End If
                                ErrMsg = "(Server) Checking-in: " & DumC(f, 0) & " + " & ReceivedText & " | " & RemoteAddress & ": "
                                ' Columns 1 to 4 take the four usage figures. Columns 5 and 6 both
                                ' take the local time of this check-in, and the jump skips the
                                ' add-new-client code.
                                DumC(f, 1) = Stuff(4)
                                DumC(f, 2) = Stuff(5)
                                DumC(f, 3) = Stuff(6)
                                DumC(f, 4) = Stuff(7)
                                DumC(f, 5) = Date.Now.ToString
                                DumC(f, 6) = DumC(f, 5)
                                GoTo AccountFound
                            End If
                        Next
                    End If
                    ' This branch keeps at most 15 DumC entries. A sender not found above is added
                    ' only while there is room.
                    If DumCs < 15 Then
                        Dim DataPos As Integer
                        ' DataPos ends as the count of leading HistoryData rows whose name is
                        ' neither "0" nor Nothing. That is the index of the first free row.
                        For Hd As Integer = 0 To 15 'Check Droppouts data
                            If HistoryData(Hd, 0) = "0" Or HistoryData(Hd, 0) = Nothing Then Exit For
                            DataPos += 1
                        Next
                        ' 64 marks a name that has no history row. Any found row index is smaller.
                        Dim v As Integer = 64
                        For h As Integer = 0 To DataPos - 1
                            If Stuff(3) = HistoryData(h, 0) Then
                                v = h
                                Exit For
                            End If
                        Next

                        Dim TempPos As Integer = DumCs
                        ' When the name has history row v and v is not past the end, rows v and
                        ' later move down one and the newcomer takes row v. For example, with
                        ' DumCs=3 and v=1, rows 2 and 1 move to 3 and 2. A found row past DumCs
                        ' matches neither branch, so the entry is appended.
                        If DumCs >= v Then  'If user is Recorded in Droppouts, or is more recent 
                            For Row As Integer = DumCs - 1 To v Step -1
                                For Col As Integer = 0 To 8
                                    DumC(Row + 1, Col) = DumC(Row, Col) 'Shimmy all successors backwards
                                Next
                            Next
                            TempPos = v 'This is to put the user back into their time(lowercase T) slot
                        ElseIf v = 64 Then
                            'This is to start a new Droppout history
                            For R As Integer = 0 To 366
                                ' The first free history row gets all 367 cells set to "0", and
                                ' then the new name goes into column 0.
                                HistoryData(DataPos, R) = "0"
                            Next
                            HistoryData(DataPos, 0) = Stuff(3)
                            Doah += TimeString & " (Server) New Client: " & Stuff(3) & "   " & RemoteAddress & vbCrLf
                        End If
                        DumC(TempPos, 0) = Stuff(3)
                        DumC(TempPos, 1) = Stuff(4)
                        DumC(TempPos, 2) = Stuff(5)
                        DumC(TempPos, 3) = Stuff(6)
                        DumC(TempPos, 4) = Stuff(7)
                        DumC(TempPos, 5) = Date.Now.ToString ' ALWAYS want it to save the Date.
                        DumC(TempPos, 6) = DumC(TempPos, 5)
                        ' ClientAdded makes the Finally block refresh the progress bar labels on
                        ' the UI thread.
                        DumCs += 1
                        ClientAdded = True
                    Else 'ok there was no account and there is no room, UH-OH. You are going to have to turn me down I'm afraid. 
                        ErrMsg = "Too Many Users: " & Stuff(2) & " / " & Stuff(3) & "   " & RemoteAddress & ": "
                        ' The receiver handles "TMU!" in its own branch below.
                        Answer = System.Text.Encoding.UTF8.GetBytes("TMU!,")
                        GoTo SendAnswer
                    End If
AccountFound:
                    ' Fields 1 to 6 carry this machine's account settings. From field 7 on come
                    ' groups of six: name, four usage figures and last-seen time. The first group
                    ' describes this machine itself and is stamped with the current time.
                    AccountReply = AccountReply & WIL & "," & ResetDate & "," & CStr(Allowance(0)) & "," & CStr(Allowance(1)) & "," & CStr(TimeLimit(0)) & "," & CStr(TimeLimit(1)) & ","
                    AccountReply = AccountReply & CompName & "," & DownUsed & "," & DownToday & "," & UpUsed & "," & UpToday & "," & Date.Now.ToString & ","
                    For Client As Integer = 0 To DumCs - 1
                        If DumC(Client, 0) = Stuff(3) Then Continue For
                        ' Column 5 must parse as a date, or the outer Catch ends processing
                        ' without a reply. When the client was last seen on a different calendar
                        ' day from the request, its today download figure in column 2 is sent as
                        ' "0".
                        Dcheck = Date.Parse(CStr(DumC(Client, 5)))
                        If Date.Compare(StuffDate.Date, Dcheck.Date) <> 0 Then DumC(Client, 2) = "0"
                        AccountReply = AccountReply & DumC(Client, 0) & "," & DumC(Client, 1) & "," & DumC(Client, 2) & "," & DumC(Client, 3) & "," & DumC(Client, 4) & "," & DumC(Client, 5) & ","
                    Next
                    ' The header routes this reply to the "Waaaaazuuuuuuuup!!!" branch on the
                    ' asking machine.
                    Answer = System.Text.Encoding.UTF8.GetBytes("Waaaaazuuuuuuuup!!!" & AccountReply)
                End If

            ElseIf Stuff(0) = "OverRide" Then ' (This is where I handle data from a OverRide)
                ErrMsg = "Override received: "

                Try
                    ' The date is parsed before any assignment. A malformed reset date therefore
                    ' throws with every setting unchanged.
                    StuffDate = Date.Parse(Stuff(5))
                    Doah += TimeString & " OverRide Received: " & Stuff(2) & " / " & Stuff(3) & "   " & RemoteAddress & _
                    vbCrLf & "WIL Was " & WIL & ", Now " & Stuff(4) & vbCrLf & "ResetDate was " & ResetDate & _
                    ", Now " & Stuff(5) & vbCrLf & "Download Allowance was " & Allowance(0) & ", Now " & Stuff(6) & vbCrLf & "Upload Allowance was " & _
                    Allowance(1) & ", Now " & Stuff(7) & vbCrLf & "Limit Start Time was " & TimeLimit(0) & ", Now " & Stuff(8) & vbCrLf & _
                    "Limit End Time was " & TimeLimit(1) & ", Now " & Stuff(9) & vbCrLf
                    WIL = Stuff(4)
                    ' Only the date part is kept. Rday(0) takes the day of the month, for example
                    ' "15" for the 15th.
                    ResetDate = CStr(StuffDate.Date)
                    Rday(0) = CStr(StuffDate.Day)
                    Allowance(0) = Stuff(6)
                    Allowance(1) = Stuff(7)
                    TimeLimit(0) = Stuff(8)
                    TimeLimit(1) = Stuff(9)
                    ' This makes the Finally block pass "ResetAllow" to CallSettings.
                    AccountChanged = True
                    ' After this branch, control falls through to SendAnswer, and this
                    ' confirmation reaches the OverRideC branch of the sender.
                    Answer = System.Text.Encoding.UTF8.GetBytes("OverRideC,OK,")

                Catch ex As Exception
                    Doah += TimeString & " OverRide Update failed - Likely a corrupted communication: " & ReceivedText & vbCrLf
                    ' A failed override sends no confirmation, and Exit Sub still runs the Finally
                    ' block.
                    Invoke(SettingsCall, "OverRideOK")
                    Exit Sub
                End Try
            ElseIf Stuff(0) = "Waaaaazuuuuuuuup!!!" Then
                ErrMsg = "Waaaaazuuuuuuuup!!! received: "
                ' A HostChange is answered like a ping: once answered, plain pings go out again.
                If Strings.Left(MessageBuffer, 11) = "HostChange," Then MessageBuffer = Nothing
                ' The six account settings are rewritten only when at least one differs from the
                ' reply. The date is parsed first, so a bad date leaves all six unchanged.
                If WIL <> Stuff(1) Or ResetDate <> Stuff(2) Or Allowance(0) <> Stuff(3) Or Allowance(1) <> Stuff(4) Or TimeLimit(0) <> Stuff(5) Or TimeLimit(1) <> Stuff(6) Then

                    ErrMsg = "Changing ISP Details: "
                    Try
                        StuffDate = Date.Parse(Stuff(2))
                        WIL = Stuff(1)
                        ResetDate = CStr(StuffDate.Date)
                        Rday(0) = CStr(StuffDate.Day)
                        Allowance(0) = Stuff(3)
                        Allowance(1) = Stuff(4)
                        TimeLimit(0) = Stuff(5)
                        TimeLimit(1) = Stuff(6)
                        If FirstRun = False Then Doah += TimeString & " Account details have been updated from " & RemoteAddress & vbCrLf
                        AccountChanged = True
                    Catch ex As Exception
                        Doah += TimeString & " Updating Account Details failed - Likely a corrupted communication: " & ReceivedText & vbCrLf
                        Invoke(SettingsCall, "OverRideOK")
                        ' Exit Try leaves only this inner Try, so the client entries below are
                        ' still processed.
                        Exit Try
                    End Try
                End If

                ' The reply has a header, six settings, six fields per client and an empty last
                ' element. One client gives 14 elements, and (14-7)/6 ≈ 1.17 rounds to 1. Two
                ' clients give 20 elements, and 13/6 rounds to 2.
                Dim NumEps As Integer = CInt((Stuff.Length - 7) / 6)
                'Stuff.Length - Db/Ac + (Number of agrs in db) = 7 + (Num DUMs * 6)
                If NumEps > 0 Then
                    For er As Integer = 0 To NumEps - 1
                        For Client As Integer = 0 To DumCs - 1
                            ' Entry er occupies fields 6*er+7 to 6*er+12: name, four usage
                            ' figures, last seen. For er=1 that is fields 13 to 18.
                            If DumC(Client, 0) = Stuff(6 * er + 7) Then
                                ErrMsg = "Parsing Client's Last Seen"
                                ' An unparsable last-seen time abandons this entry and all later
                                ' ones, and the Finally block still runs.
                                If Date.TryParse(Stuff(6 * er + 12), StuffDate) Then
                                Else
                                    Doah += TimeString & " Parsing DateTime of " & Stuff(2) & " / " & Stuff(3) & " Failed: " & Stuff(6 * er + 12) & "   " & RemoteAddress & vbCrLf
                                    Exit Sub
                                End If
                                ErrMsg = "Comparing Last Seen times"
                                ' Stored figures are replaced only when the reported last-seen
                                ' time is later than column 5, so older news never overwrites
                                ' newer.
                                If StuffDate.Subtract(Date.Parse(DumC(Client, 5))).TotalSeconds > 0 Then
                                    ErrMsg = TimeString & vbTab & "updating details: " & GMA & " / " & ReceivedText & " | " & RemoteAddress
                                    DumC(Client, 1) = Stuff(6 * er + 8)
                                    DumC(Client, 2) = Stuff(6 * er + 9)
                                    DumC(Client, 3) = Stuff(6 * er + 10)
                                    DumC(Client, 4) = Stuff(6 * er + 11)
                                    ' Entry 0 is the replying machine itself, so its last-seen
                                    ' time is stamped with local time instead of the time it
                                    ' reported.
                                    If er = 0 Then 'This is to say that the first and only the first Epass is that epass' last seen date
                                        DumC(Client, 5) = Date.Now.ToString()
                                        DumC(Client, 6) = DumC(Client, 5)
                                    Else
                                        DumC(Client, 5) = Stuff(6 * er + 12)
                                    End If
                                End If
                                GoTo NextEntry
                            End If
                        Next
                        ' Unknown names go in by the same history-slot rules used for requests.
                        ' When 15 entries are already held, the entry is only logged.
                        If DumCs < 15 Then
                            Dim DataPos As Integer = 0
                            For Hd As Integer = 0 To 15 'Check Droppouts data
                                If HistoryData(Hd, 0) = "0" Or HistoryData(Hd, 0) = Nothing Then Exit For
                                DataPos += 1
                            Next
                            Dim v As Integer = 64
                            For h As Integer = 0 To DataPos - 1
                                If Stuff(6 * er + 7) = HistoryData(h, 0) Then
                                    v = h
                                    Exit For
                                End If
                            Next

                            Dim TempPos As Integer = DumCs
                            If DumCs >= v Then  'If user is Recorded in Droppouts, or is more recent 
                                For Row As Integer = DumCs - 1 To v Step -1
                                    For Col As Integer = 0 To 8
                                        DumC(Row + 1, Col) = DumC(Row, Col) 'Shimmy all successors backwards
                                    Next
                                Next
                                TempPos = v 'This is to put the user back into their time(lowercase T) slot
                            ElseIf v = 64 Then
                                'This is to start a new Droppout history
                                For R As Integer = 0 To 366
                                    HistoryData(DataPos, R) = "0"
                                Next
                                HistoryData(DataPos, 0) = Stuff(6 * er + 7)
                                Doah += TimeString & " (Client) New Client: " & Stuff(6 * er + 7) & "   " & RemoteAddress & vbCrLf
                            End If
                            DumC(TempPos, 0) = Stuff(6 * er + 7)
                            DumC(TempPos, 1) = Stuff(6 * er + 8)
                            DumC(TempPos, 2) = Stuff(6 * er + 9)
                            DumC(TempPos, 3) = Stuff(6 * er + 10)
                            DumC(TempPos, 4) = Stuff(6 * er + 11)
                            If er = 0 Then
                                DumC(TempPos, 5) = Date.Now.ToString
                            Else
                                DumC(TempPos, 5) = Stuff(6 * er + 12)
                            End If
                            DumC(TempPos, 6) = DumC(TempPos, 5)
                            DumCs += 1
                            ClientAdded = True
                        Else
                            Doah += TimeString & " (Client) Too Many Users! Cant add any more (Max is 16) Contact Alex if you want/need more." & vbCrLf
                        End If
NextEntry:
                    Next
                End If
                Exit Try

            ElseIf Stuff(0) = "HistoryReply" Then
                ' Rows 1 to 15 are searched, and the first whose name matches or is "0" is
                ' overwritten; row 0 is never written. Stuff(2) must hold at least 367
                ' vbCrLf-separated lines, or the copy stops partway and the error is logged.
                ErrMsg = "HistoryReply"
                For K As Integer = 1 To 15
                    'Search for existing CName or space
                    If HistoryData(K, 0) = Stuff(1) Or HistoryData(K, 0) = "0" Then
                        'Make this one equal it
                        Try
                            Dim FileContents() As String = Split(Stuff(2), vbCrLf)
                            For G As Integer = 0 To 366
                                HistoryData(K, G) = FileContents(G)
                            Next
                        Catch ex As Exception
                            Doah += TimeString & " HistoryReply Error: " & ex.Message & vbCrLf
                        End Try
                        ' Clearing the buffer lets UDP_Send go back to plain status pings instead
                        ' of resending the buffered message.
                        MessageBuffer = Nothing
                        Exit For
                    End If
                Next
                Exit Try
            ElseIf Stuff(0) = "Update" Then
                ErrMsg = "Update Notify received - Calling WebUpdateCheck(): "
                Doah += TimeString & " Update notify Recieved" & vbCrLf
                ' WebUpdateCheck runs on the UI thread through Invoke.
                Invoke(New EmptyDelegate(AddressOf WebUpdateCheck))
                Exit Try
            ElseIf Stuff(0) = "Time" Then
                Doah += TimeString & " Another DUMbasic's Time/Date was given as " & Stuff(1) & vbCrLf
                Exit Try
            ElseIf Stuff(0) = "OverRideC" Then
                ' On the first confirmation, setup is finished and the settings form is told so.
                ' Later confirmations restore the override controls instead.
                If Stuff(1) = "OK" Then
                    If FirstRun = True Then
                        FirstRun = False
                        SettingsForm.BS3 = False
                        Invoke(SettingsCall, "SetupComplete")
                    Else
                        Invoke(SettingsCall, "OverRideOK") 'Sub CallSettings(ISP) called to retore the OverRide GroupBox and resume sending DUMMIES
                    End If
                    ' Clearing the buffer stops UDP_Send from resending the override and lets
                    ' status pings resume.
                    MessageBuffer = Nothing
                    Exit Try
                End If
                Exit Try
            ElseIf Stuff(0) = "TMU!" Then
                MsgBox("You can currently only have 16 Clients per LAN." & vbNewLine & "If you wish more, please ask Alex to up the limit.")
                Doah += TimeString & " Too Many Users! Recieved" & vbCrLf
                Exit Try
            Else
                ' Unrecognised messages are only logged, and no answer is sent.
                Doah += TimeString & " UnHandled incomming: " & ReceivedText & vbCrLf
                Exit Try
            End If
SendAnswer:
            ' Only the request branches and OverRide reach this point, either by falling through
            ' or by jumping here. Every other branch has already left. The bytes sent plus UpOff
            ' are counted as outgoing traffic.
            Dim i As Integer = UDPB.Send(Answer, Answer.Length, ParsedRemoteEndpoint)
            TakeOffOut += i + UpOff
            ' A History request also carries the sender's history from field 8 onward. The
            ' sender's name is Stuff(8), followed by 366 values. This data is stored by the same
            ' row-matching rules as HistoryReply, and row 0 is then sent back under CompName.
            If Stuff(0) = "History" Then
                For I2 As Integer = 1 To 15
                    If HistoryData(I2, 0) = Stuff(8) Or HistoryData(I2, 0) = "0" Then
                        Try
                            For d9 As Integer = 0 To 366
                                HistoryData(I2, d9) = Stuff(d9 + 8)
                            Next
                        Catch ex As Exception
                            Doah += TimeString & " HistoryReply Error: " & ex.Message & vbCrLf
                            Doah += "Blah =" & ReceivedText
                        End Try
                        MessageBuffer = Nothing
                        Exit For
                    End If
                Next
                Reply = "HistoryReply," & CompName & ","
                For f9 As Integer = 0 To 366
                    Reply = Reply & HistoryData(0, f9) & vbCrLf
                Next
                ' This pauses the receive thread for 100 ms between the normal answer and the
                ' history datagram.
                Threading.Thread.Sleep(100)

                HistoryAnswer = System.Text.Encoding.UTF8.GetBytes(Reply)
                Dim j As Integer = UDPB.Send(HistoryAnswer, HistoryAnswer.Length, ParsedRemoteEndpoint)
                TakeOffOut += j + UpOff
            End If
        Catch ex As Exception
            ' Errors are logged only while the receive socket still exists, so failures after it
            ' has been torn down are silent.
            If UDPbr IsNot Nothing Then
                Doah += TimeString & " UDP_EndReceive Prob. ErrMsg: " & ErrMsg & " | ex.Message: " & ex.Message & " | " & RemoteAddress & vbCrLf & "Blah = " & ReceivedText & vbCrLf
            End If
        Finally
            ' Every exit path ends here, including the Exit Sub statements above. While the form
            ' is disposing, Replying stays True and no UI call is made.
            If Me.Disposing = False Then
                Replying = False
                If AccountChanged = True Then Invoke(SettingsCall, "ResetAllow")
                If ClientAdded = True Then Invoke(New EmptyDelegate(AddressOf RefreshProgressbarLables))
            End If
        End Try
    End Sub

End Class
