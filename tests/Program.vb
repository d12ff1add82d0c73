Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the real Form1 beside the test runner (Application.StartupPath) and reaches its
''' private parts by name.
''' </summary>
Public Module Program
    Public ReadOnly Here As String = Application.StartupPath
    Public Const GMA As String = "02-00-00-09-00-01"
    Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Removes every file the program writes beside the exe.</summary>
    Public Sub Clean()
        For Each F As String In Directory.GetFiles(Here)
            Dim N As String = Path.GetFileName(F)
            If N = "Settings" Or N = "New" Or N.StartsWith(GMA) Or N.StartsWith("Log_") Then File.Delete(F)
        Next
        For Each D As String In {"/Backup", "/TmpUpdate"}
            If Directory.Exists(Here & D) Then Directory.Delete(Here & D, True)
        Next
        ' The published version is older, so the update check at start finds nothing new.
        File.WriteAllText(Www & "/DUMbasic_Version", "0")
        Dim RK = My.Computer.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        RK.DeleteValue(Application.ProductName, False)
    End Sub

    ''' <summary>Writes the three files a finished first run leaves: Settings, account, history.</summary>
    Public Sub Seed(Optional Account As String = Nothing, Optional Methods As String = "0")
        Dim Colours As String = ""
        For I As Integer = 0 To 15
            Colours &= vbCrLf & (&H7F0000FF + I * 256).ToString
        Next
        File.WriteAllText(Here & "/Settings", System.Net.Dns.GetHostName & vbCrLf & "lan0" & vbCrLf & "10.9.0." & vbCrLf & "False" & vbCrLf & Methods & vbCrLf & Methods & vbCrLf & "0#0#False" & vbCrLf & "1" & vbCrLf & "-16711936" & Colours & vbCrLf & "True" & vbCrLf & "SpareSlot" & vbCrLf)
        If Account Is Nothing Then Account = Line("0", CStr(Date.Today.AddDays(10)), "50", "0", "00:00", "00:00", "1000", "200", "0", "0", CStr(Date.Today), "Spare Data Slot", "95", "0", "")
        File.WriteAllText(Here & "/" & GMA, Account)
        Dim H As New Text.StringBuilder
        For U As Integer = 0 To 15
            For D As Integer = 0 To 366
                H.Append(If(D = 0 And U = 0, System.Net.Dns.GetHostName, "0") & vbCrLf)
            Next
            H.Append(vbCrLf & "-" & vbCrLf)
        Next
        File.WriteAllText(Here & "/" & GMA & "_H-" & Date.Today.Year, H.ToString)
    End Sub

    Public Function Line(ParamArray Parts() As String) As String
        Return String.Join(vbCrLf, Parts) & vbCrLf
    End Function

    ''' <summary>Shows a new Form1, as the program's Sub Main does, and lets it load.</summary>
    Public Function Start() As DUMbasic.Form1
        Dim F As New DUMbasic.Form1
        F.Show()
        Pump(300)
        Return F
    End Function

    ''' <summary>Closes the form the way an update does, so no exit question is asked.</summary>
    Public Sub [Stop](F As DUMbasic.Form1)
        ' The form's own threads end by invoking on it, so they finish first. Timer1 is stopped
        ' first, or a tick could start a RouterMAC thread that invokes on the disposed form.
        F.Timer1.Enabled = False
        WaitFor(Function() Not F.Pinging And Not F.Replying And Not {F.WebUpdater, F.tRouterMAC, F.UDPpingLAN}.Any(Function(T) T IsNot Nothing AndAlso T.IsAlive), 20)
        Pump(500)
        Try
            F.UDPbr.Client.Close()
        Catch ex As Exception
        End Try
        F.UDPbr = Nothing
        F.Connected = False
        If Closer IsNot Nothing Then Closer.Dispose()
        Closer = Nothing
        F.Updated = True
        If Not F.IsDisposed Then F.Close()
        F.Dispose()
        Pump(100)
    End Sub

    Public Sub Pump(Ms As Integer)
        Dim Until As Date = Date.Now.AddMilliseconds(Ms)
        Do While Date.Now < Until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Pumps until the condition holds, for at most Seconds.</summary>
    Public Function WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 15) As Boolean
        Dim Until As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition()
            If Date.Now > Until Then Return False
            Pump(50)
        Loop
        Return True
    End Function

    Public Function GetF(O As Object, Name As String) As Object
        Return O.GetType.GetField(Name, Flags).GetValue(O)
    End Function

    Public Sub SetF(O As Object, Name As String, Value As Object)
        O.GetType.GetField(Name, Flags).SetValue(O, Value)
    End Sub

    Public Function CallM(O As Object, Name As String, ParamArray Args() As Object) As Object
        Return O.GetType.GetMethod(Name, Flags).Invoke(O, Args)
    End Function

    ''' <summary>Runs one second of the main timer, as Timer1 does.</summary>
    Public Sub Tick(F As DUMbasic.Form1)
        CallM(F, "Timer1_Tick", F, EventArgs.Empty)
    End Sub

    Public Function Settings(F As DUMbasic.Form1) As DUMbasic.Settings
        Return GetF(F, "SettingsForm")
    End Function

    Public Boxes As New List(Of String)
    Dim Answer As DialogResult
    Dim Closer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Answers each message box as it shows, keeping its text: a form timer ticks inside the
    ''' box's modal loop.
    ''' </summary>
    Public Sub AnswerBoxes(Optional Result As DialogResult = DialogResult.OK)
        Boxes.Clear()
        Answer = Result
        If Closer IsNot Nothing Then Closer.Dispose()
        Closer = New System.Windows.Forms.Timer With {.Interval = 100}
        Dim Seen As New HashSet(Of Form)
        AddHandler Closer.Tick, Sub()
                                    For Each B As Form In Application.OpenForms.Cast(Of Form).ToList
                                        ' A box may run on a receive thread: it is answered on its own thread.
                                        If B.GetType.Name = "MessageBoxForm" AndAlso B.IsHandleCreated AndAlso Seen.Add(B) Then
                                            Boxes.Add(GetF(B, "msgbox_text"))
                                            B.BeginInvoke(New MethodInvoker(Sub() B.DialogResult = Answer))
                                        End If
                                    Next
                                End Sub
        Closer.Start()
    End Sub

    ''' <summary>Sends one datagram to the form's socket from host b of the LAN stand-in.</summary>
    Public Sub SendFromB(Message As String)
        Dim P As New ProcessStartInfo("ip", "netns exec dumb bash -c ""printf %s \""$MSG\"" > $F; cat $F > /dev/udp/10.9.0.11/54345""")
        P.UseShellExecute = False
        P.EnvironmentVariables("MSG") = Message
        ' cat writes the file in one go, so lines do not become datagrams of their own.
        P.EnvironmentVariables("F") = Path.GetTempFileName
        Process.Start(P).WaitForExit()
        File.Delete(P.EnvironmentVariables("F"))
    End Sub

    ''' <summary>
    ''' Writes each datagram host b hears on port 54345 to Heard, a line each. Returns once the port
    ''' is bound; the listener ends when StopListening closes its input.
    ''' </summary>
    Public Function ListenOnB(Heard As String) As Process
        Dim P As New ProcessStartInfo("ip", "netns exec dumb python3 -c ""import socket,sys,select" & vbLf & "s=socket.socket(socket.AF_INET,socket.SOCK_DGRAM);s.bind(('',54345));f=open(sys.argv[1],'ab',0);print(flush=True)" & vbLf & "while sys.stdin not in select.select([s,sys.stdin],[],[])[0]: f.write(s.recv(65535)+b'\n')"" " & Heard)
        P.UseShellExecute = False
        P.RedirectStandardInput = True
        P.RedirectStandardOutput = True
        Dim Listener As Process = Process.Start(P)
        If Listener.StandardOutput.ReadLine() Is Nothing Then Throw New Exception("The listener in host b could not bind port 54345.")
        Return Listener
    End Function

    Public Sub StopListening(Listener As Process)
        Listener.StandardInput.Close()
        Listener.WaitForExit(5000)
    End Sub

    ''' <summary>Sends 300KB from host b to this card, then waits a second.</summary>
    Public Sub Traffic()
        Process.Start("ip", "netns exec dumb bash -c ""for i in 1 2 3 4 5; do dd if=/dev/zero bs=60000 count=1 status=none > /dev/udp/10.9.0.11/9; done""").WaitForExit()
        Pump(1000)
    End Sub

    Public ReadOnly Www As String = If(Environment.GetEnvironmentVariable("DUMLAN_WWW"), "/tmp/dumlan-www")

    ''' <summary>Starts with the saved files and waits for the router's MAC.</summary>
    Public Function Running(Optional Account As String = Nothing, Optional Fresh As Boolean = True) As DUMbasic.Form1
        If Fresh Then
            Clean()
            Seed(Account)
        End If
        Dim F = Start()
        Assert.True(WaitFor(Function() F.Router AndAlso F.GMA = GMA AndAlso F.ResetDate IsNot Nothing AndAlso Not F.WebUpdating AndAlso Not F.tRouterMAC.IsAlive AndAlso Not F.Pinging))
        Return F
    End Function

    Public Function Log() As String
        Dim Name As String = Here & "/Log_" & Date.Now.Year & "-" & Date.Now.Month & "-" & Date.Now.Day & ".txt"
        Return If(File.Exists(Name), File.ReadAllText(Name), "")
    End Function
End Module
