Imports System.Threading
Imports System.Net
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With "OverRideOK" the staged s-values from SettingsForm are assigned to the live fields.
    ''' With "ResetAllow" it works the other way: the live values go into both the combo boxes and
    ''' the staged fields, so the two sides match. Any other Change does nothing. Errors are added
    ''' to the Doah log, not raised.
    ''' </summary>
    Public Sub CallSettings(ByVal Change As String)
        Try
            If Change = "OverRideOK" Then
                ResetDate = SettingsForm.sResetDate
                Rday(0) = SettingsForm.sRday(0)
                Allowance = SettingsForm.sAllowance
                TimeLimit = SettingsForm.sTimeLimit
                WIL = SettingsForm.sWIL
            ElseIf Change = "ResetAllow" Then
                ' Settings arriving during first run finish setup. This also turns Timer1 back on,
                ' which Check_Connectivity switches off during FirstRun.
                If FirstRun = True Then
                    FirstRun = False
                    SettingsForm.TextBox4.Text = "Your Account details have automaticly" & vbNewLine & "been set from another DUMbasic Client." & vbNewLine & "Setup Complete."
                    SettingsForm.Button8.Text = "Finish"
                    SettingsForm.Button8.Enabled = True
                    Timer1.Enabled = True
                    Timer3.Enabled = True
                End If
                ' WIL is used as a list index, so it must lie within CBWIL's items; otherwise this
                ' throws and the error lands in the Catch.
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
            End If
        Catch ex As Exception
            Doah &= TimeString & " CallSettings Error: " & ex.Message & vbNewLine
        End Try
    End Sub
    ''' <summary>
    ''' Compares the staged SettingsForm values with the live ones. If any differ, the combo boxes
    ''' are put back to the live values and the user is told. The staged fields themselves are not
    ''' changed here.
    ''' </summary>
    Public Sub CancelOverRide()
        'Needed In case the changes failed to upload (prevents future problems)
        Dim Saved(5) As String
        Saved(0) = SettingsForm.sWIL
        Saved(1) = SettingsForm.sRday(0)
        Saved(2) = SettingsForm.sAllowance(0)
        Saved(3) = SettingsForm.sAllowance(1)
        Saved(4) = SettingsForm.sTimeLimit(0)
        Saved(5) = SettingsForm.sTimeLimit(1)
        ' Only the first three staged values (WIL, Rday, Allowance(0)) are checked for Nothing.
        ' Any of them unset means there is nothing to compare, so the sub returns.
        For k = 0 To 2
            If Saved(k) = Nothing Then
                Exit Sub
            End If
        Next
        If Saved(0) <> WIL Or Saved(1) <> Rday(0) Or Saved(2) <> Allowance(0) Or Saved(3) <> Allowance(1) Or Saved(4) <> TimeLimit(0) Or Saved(5) <> TimeLimit(1) Then
            SettingsForm.CBWIL.SelectedIndex = WIL
            SettingsForm.ComboBox2.Text = Rday(0)
            SettingsForm.ComboBox3.Text = Allowance(0)
            SettingsForm.ComboBox5.Text = Allowance(1)
            SettingsForm.ComboBox6.Text = TimeLimit(0)
            SettingsForm.ComboBox7.Text = TimeLimit(1)
            MsgBox("Apologies, but the changes cannot be updated at the moment." & vbNewLine & "Please try again later(between around 10:00 and 22:30 GMT)")
        End If
    End Sub

    ''' <summary>
    ''' Fetches the published version string. If it is greater than VersionNo, the update copies the
    ''' running exe to Backup\DUMbasic.exe, downloads the new exe into TmpUpdate and then hands over
    ''' to EndUpdating. These are the folders Form1_Load looks for when it is started from Backup.
    ''' </summary>
    Public Sub WebUpdateCheck()
        Try
            Dim VersionClient As New WebClient
            Dim WebVersion As String = VersionClient.DownloadString("http://www.dumbasic-updates.example/DUMbasic_Version")
            If WebVersion > VersionNo Then
                ' UpdateNotify "0" skips the prompt and updates at once. Declining stores
                ' WebVersion in VersionNo, so that version is not offered again while VersionNo
                ' keeps it.
                If UpdateNotify <> "0" Then
                    Dim Msg As MsgBoxResult = MsgBox("There is a new version of DUMbasic Available." & vbNewLine & "Do you wish to upgrade from v" & Application.ProductVersion & " to v" & WebVersion & " ?", MsgBoxStyle.YesNo + 0, "Upgrade Now?")
                    If Msg = MsgBoxResult.Yes Then

                    Else
                        VersionNo = WebVersion.ToString
                        Exit Try
                    End If
                End If
                Updating = True
                If Not IO.Directory.Exists(Application.StartupPath & DS & "Backup") Then
                    IO.Directory.CreateDirectory(Application.StartupPath & DS & "Backup")
                End If
                ' Each wait loop below keeps messages pumping and checks every 250 ms until the
                ' folder or file exists. None of them has a time limit.
                While True
                    Application.DoEvents()
                    If IO.Directory.Exists(Application.StartupPath & DS & "Backup") Then
                        Exit While
                    Else
                        Thread.Sleep(250)
                    End If
                End While
                IO.File.Copy(Application.ExecutablePath, Application.StartupPath & DS & "Backup" & DS & "DUMbasic.exe", True)
                While True
                    Application.DoEvents()
                    If IO.File.Exists(Application.StartupPath & DS & "Backup" & DS & "DUMbasic.exe") Then
                        Exit While
                    Else
                        Thread.Sleep(250)
                    End If
                End While
                Dim dl As New WebClient
                IO.Directory.CreateDirectory(Application.StartupPath & DS & "TmpUpdate")
                While True
                    Application.DoEvents()
                    If IO.Directory.Exists(Application.StartupPath & DS & "TmpUpdate") Then
                        Exit While
                    Else
                        Thread.Sleep(250)
                    End If
                End While
                ' DownloadFile blocks until the download finishes or throws. Any failure skips the
                ' rest and goes to the Catch.
                dl.DownloadFile("http://www.dumbasic-updates.example/DUMbasic.exe", Application.StartupPath & DS & "TmpUpdate" & DS & "DUMbasic.exe")
                Do
                    Application.DoEvents()
                Loop Until IO.File.Exists(Application.StartupPath & DS & "TmpUpdate" & DS & "DUMbasic.exe")
                ' Invoke runs EndUpdating on the thread that owns the form and waits for it to
                ' return.
                Invoke(New EmptyDelegate(AddressOf EndUpdating))
            End If
        Catch ex As Exception
            ' Only name-resolution or connect failures are treated as possibly offline. A probe
            ' request then decides whether to show "No Internet Detected". If the probe succeeds,
            ' nothing is shown or logged. Every other error goes to Doah.
            If ex.Message.StartsWith("The remote name could not be resolved") Or ex.Message = "Unable to connect to the remote server" Then
                Try
                    Dim Probe As New WebClient
                    Probe.DownloadString("http://www.google.com")
                Catch ex2 As Exception
                    Lts.Text = "No Internet Detected"
                End Try
            Else
                Doah = Doah & TimeString & " WebUpdateCheck Error: " & ex.Message & vbNewLine
            End If
        End Try
        ' Lets Timer3 start the next check.
        WebUpdating = False
    End Sub
    ''' <summary>
    ''' Exits the application. Unless UpdateNotify is "0", it first shows a message the user must
    ''' confirm.
    ''' </summary>
    Private Sub EndUpdating()
        If UpdateNotify = "0" Then
            Application.Exit()
        Else
            Dim Finished As MsgBoxResult = MsgBox("New DUMbasic Version downloaded, Will now update...", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Click OK to Update DUMbasic...")
            If Finished = MsgBoxResult.Ok Then
                Application.Exit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the tooltip label whenever the mouse moves onto it, so it does not stay over the bars
    ''' under the cursor.
    ''' </summary>
    Private Sub Label_ToolTip_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label_ToolTip.MouseMove
        Label_ToolTip.Visible = False
    End Sub

#Region " Non Crucial Delegates "
    ''' <summary>
    ''' EmptyDelegate wraps EndUpdating for the Invoke above. StringDelegate has the same signature
    ''' as CallSettings.
    ''' </summary>
    Public Delegate Sub StringDelegate(ByVal Change As String)
    Public Delegate Sub EmptyDelegate()
    Public Delegate Sub IntDelegate(ByVal x As Integer)
#End Region


End Class
