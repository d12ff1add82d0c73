Imports System.Threading
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '~~~~~~~~~~~~~~~~~~~~~~~UDP VAR~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~`
    Public Sub TextColorChange()
        For Each myControl As Control In Controls
            If myControl.Name <> "Button6" And myControl.Name <> "Button5" Then
                myControl.ForeColor = TextColour
            End If
        Next
        ' The loop above only visits direct children of the form, so these labels are set here
        ' even if they sit inside a container.
        Ldu2.ForeColor = TextColour
        Ldl2.ForeColor = TextColour
        Dim Darker(2) As Integer
        Darker(0) = TextColour.R - &H40
        Darker(1) = TextColour.G - &H40
        Darker(2) = TextColour.B - &H40
        Dim d As Integer = 0
        Do
            If Darker(d) < 0 Then Darker(d) = 0
            d = d + 1
        Loop Until d = 3
        ' Each channel is darkened by 64 and held at 0 so FromArgb gets no negative value, e.g.
        ' R=200 gives 136 and R=30 gives 0.
        Dim DarkColour As Color = Color.FromArgb(&HFF, Darker(0), Darker(1), Darker(2))
        Label12.ForeColor = DarkColour
        Label13.ForeColor = DarkColour
        ' This loop is outside any Try, so SettingsForm must already exist when this runs.
        For Each myControl As Control In SettingsForm.Controls
            myControl.ForeColor = TextColour
        Next
        ' Any exception in these loops, such as a form not yet created, is ignored so the colour
        ' change still finishes.
        Try
            For Each myControl As Control In SettingsForm.PictureBox1.Controls
                If myControl.Name <> "Button_Min" And myControl.Name <> "Button_Exit" Then
                    myControl.ForeColor = TextColour
                End If

            Next
        Catch ex As Exception

        End Try
        Try
            For Each myControl As Control In HistoryForm.PictureBox1.Controls
                If myControl.Name <> "Button_Min" And myControl.Name <> "Button_Exit" Then
                    myControl.ForeColor = TextColour
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Public Sub UDP_UpSec()
        ' Skips sending while a ping or reply is in progress, so these updates never overlap
        ' UDP_Send.
        If GMA <> Nothing And Connected = True And Replying = False And Pinging = False Then 'Check first that a gateway and connection exist - Otherwise no point sending the data
            Dim SendBytes As Byte() 'The text to send in bytes
            Dim SentBytes As Integer 'How many bytes were successfully sent? This is used for accounting for UDP Packet size
            Try
                SendBytes = System.Text.Encoding.UTF8.GetBytes("UpSec," + CompName + "," + Dsec.ToString + "," + Usec.ToString + ",") 'Convert text to be sent into bytes
                ' LanIP must hold the first three parts with their trailing dot, so "192.168.1."
                ' gives the broadcast address 192.168.1.255.
                SentBytes = UDPupSec.Send(SendBytes, SendBytes.Length, New Net.IPEndPoint(IPAddress.Parse(LanIP & "255"), SendPort)) 'Send text and record number of bytes sent (TakeOffOut is used to track the size of UDP Packets to be accounted for later as total bandwidth used)
                ' Adds the bytes actually sent plus UpOff, e.g. a 40 byte message with UpOff of 28
                ' adds 68 to TakeOffOut.
                TakeOffOut = TakeOffOut + (SentBytes + UpOff)
            Catch ex As Exception
                Doah += TimeString() + " UDP_UpSec Error: " + ex.Message + vbNewLine
                ' The failed socket is replaced by a new non-blocking one so the next call can
                ' send; the failed update is not resent.
                UDPupSec.Client.Close()
                UDPupSec = New UdpClient
                UDPupSec.EnableBroadcast = True
                UDPupSec.Client.Blocking = False
                UDPupSec.Client.SendBufferSize = 32768
            End Try
        End If
    End Sub
    Public Sub UDP_Send()
        If Connected = True Then 'We must be connected to be able to ping
            If GMA = Nothing Then 'Another asyncronos duplication thing again, when click the button repeatedly
                ' Ends the server update on the UI thread and clears Pinging on this early exit
                ' too, so sending is not left blocked.
                Invoke(New EmptyDelegate(AddressOf EndServerUpdate))
                Pinging = False 'Allows UDP Send to recieve commands again
                Exit Sub 'If we dont have a Gateway then we cant connect so exit
            End If
            Dim UDPclient As New UdpClient
            ' A subnet broadcast needs SO_BROADCAST on Linux, or Send fails with "Access denied".
            UDPclient.EnableBroadcast = True
            Dim broadcast As IPAddress 'To hold the broadcast address on the LAN to pass to UDP
            Dim UDPstring As String 'To hold the string that is to be sent over the network in UDP
            Dim EndPoint As System.Net.IPEndPoint 'Variable to hold the endpoint
            Try
                'To fix bug about updates not sending on the LAN when message added to the buffer:
                If MessageBuffer = Nothing Then 'If no new messages
                    'Send a ping
                    UDPstring = "Waazuuup!," & VersionNo & "," & GMA & "," & CompName & "," & DownUsed & "," & DownToday & "," & UpUsed & "," & UpToday & "," 'If a new message is in the buffer then do not send the status info
                Else 'if new messages, then dont send Waazzup
                    ' A buffered message is sent instead of the status ping; MessageBuffer is not
                    ' cleared here.
                    UDPstring = MessageBuffer
                End If

                ' Every message ends with a timestamp and a comma because fields are comma
                ' separated, so sent values must not contain commas.
                Dim SendBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(UDPstring + System.DateTime.Now.ToString + ",") 'Converts composed text into bytes
                broadcast = IPAddress.Parse(LanIP & "255") 'Creates the broadcast address
                EndPoint = New IPEndPoint(broadcast, SendPort) 'Sets the endpoint
                Dim SentBytes As Integer = UDPclient.Send(SendBytes, SendBytes.Length, EndPoint) 'Sends the actual ping
                'Accounting for UDP Packet Sent size:
                TakeOffOut = TakeOffOut + (SentBytes + UpOff) 'Becuase upsec/downsec include the waste bandwidth from the waazzup pings
                TakeOffIn = TakeOffIn + (SentBytes + DownOff)
            Catch ex As Exception
                Doah += TimeString() + " UDP_Send Error: " + ex.Message + vbNewLine
            Finally
                ' Runs on success and failure alike, so the per-call client is always closed and
                ' Pinging always cleared.
                UDPclient.Client.Close()
                Invoke(New EmptyDelegate(AddressOf EndServerUpdate))
                Pinging = False 'Allows UDP Send to recieve commands again
            End Try
        End If
    End Sub
    Public Sub UDP_BeginRecieve()
        If Connected = True Then 'Only try and recieve if we are meant to be online
            If UDPbr Is Nothing Then
                Try
                    UDPbr = New UdpClient 'Creates a class for receiving UDP packets
                    UDPbr.Client.ReceiveBufferSize = 32768 'Big recieve buffer so when we start recieving lots of UDP data we can quit so we can parse it
                    UDPbr.Client.SendBufferSize = 32768 'Big send buffer
                    ' Fails if another program already holds SendPort, which leads to the retry
                    ' below.
                    UDPbr.Client.Bind(New System.Net.IPEndPoint(System.Net.IPAddress.Any, SendPort)) 'Binds so on any lan IP we can receive UDP
                    ' Passes UDPbr as the state so UDP_EndReceive gets the client that started the
                    ' receive.
                    UDPbr.BeginReceive(AddressOf UDP_EndReceive, UDPbr) 'Starts waiting for a packet to come in and fires off end receive when packet arrives.
                Catch ex As Exception
                    Doah += TimeString() + " UDP_BeginReceive Error: " + ex.Message + " Closing Socket..." + vbNewLine 'Check what sort of error
                    Try
                        UDPbr.Client.Close() 'If a startup error then close the socket
                        UDPbr = Nothing
                    Catch ex2 As Exception
                        Doah += TimeString() + " UDP_BeginReceive Error2" + ex2.Message + vbNewLine
                    End Try
                    Doah += TimeString() + " UDP_BeginReceive Socket now closed. Please make sure no other applications use UDP Port 60000." + vbNewLine
                    If Connected = True Then
                        ' Only one retry thread runs at a time; a new one starts only after the
                        ' previous one has stopped.
                        If PauseIt Is Nothing Then
                            'Make a new thread:
                            PauseIt = New Thread(AddressOf WaitToRetryUDPReceive)
                            'Begin the thread:
                            PauseIt.Start()
                        Else
                            If PauseIt.ThreadState = ThreadState.Stopped Then
                                'Make a new thread:
                                PauseIt = New Thread(AddressOf WaitToRetryUDPReceive)
                                'Begin the thread:
                                PauseIt.Start()
                            End If
                        End If

                    End If

                End Try
            Else 'If UDPBR does exist:
                'EndReceive didnt fire off, likly due to inactivity, reset it by closing and then re-executing:
                Try
                    UDPbr.Client.Close()
                    UDPbr = Nothing
                    ' UDPbr is now Nothing, so this call takes the create branch and recurses only
                    ' once.
                    UDP_BeginRecieve()
                Catch ex As Exception

                End Try

            End If
        End If
    End Sub
    Public Sub WaitToRetryUDPReceive()
        Doah += "Waiting to restart UDP Socket in 5 minutes..." + vbNewLine
        ' Sleeps on its own thread so the form stays responsive while waiting.
        Thread.Sleep(5000)
        Doah += TimeString() + " Restarting UDP Socket Now..." + vbNewLine
        ' Runs on the UI thread, and UDP_BeginRecieve checks Connected again, so a disconnect
        ' during the wait stops the restart.
        Invoke(New EmptyDelegate(AddressOf UDP_BeginRecieve))
    End Sub

End Class
