' Keeps the per-day usage history and the settings and account files on disk. History lives in
' HistoryData, a grid of 16 rows by 367 slots: slot 0 of row 0 holds the computer name and each
' later slot is a day of the year. FileHistoryLoad fills the grid from the current year's history
' file and falls back once to the Backup folder if that fails. FileSave writes the grid back,
' along with the Settings file, the file named by GMA and the Doah error log. HistoryUpdate
' handles the day rollover, then calls Reset_day, which moves the monthly reset date and builds
' MessageBuffer; the two FirstRun parsers fill in defaults when there are no saved files.
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Net.Sockets
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Fills HistoryData from the file named GMA &amp; "_H-" &amp; the current year. Any exception
    ''' while reading or splitting starts recovery: the bad file is kept as Backup/Corrupted-…, the
    ''' backup copy replaces it, and the method calls itself once with RecoveringHistory set. A
    ''' second failure, or a missing backup, ends in HistoryCreate with an empty grid.
    ''' </summary>
    Public Sub FileHistoryLoad()

        If File.Exists(Application.StartupPath & DS & GMA & "_H-" & DateTime.Now.Year) Then
            Try
                Dim HistoryText As String = File.ReadAllText(Application.StartupPath & DS & GMA & "_H-" & DateTime.Now.Year)

                ' FileSave ends every row with a blank line, a dash and a line break, so splitting
                ' on that separator gives 16 row blocks plus an empty trailing piece that the loop
                ' below never reads.
                Dim AllHist() As String = Split(HistoryText, vbCrLf & "-" & vbCrLf)
                Dim Hist() As String
                Dim userIndex As Integer = 0
                Do Until userIndex = 16
                    ' A block containing the ᖳ character is split on it; otherwise each day sits
                    ' on its own line. A line-based block from FileSave gives 368 pieces, the last
                    ' one empty after the final line break, so indexes 0 to 366 all exist.
                    If AllHist(userIndex).Contains("ᖳ") Then
                        Hist = Split(AllHist(userIndex), "ᖳ")
                    Else
                        Hist = Split(AllHist(userIndex), vbCrLf)
                    End If
                    Dim dayIndex As Integer = 0
                    ' Slots 0 to 366 are filled. A block with fewer than 367 pieces (apart from
                    ' the exactly-366 case) makes Hist(dayIndex) throw, as do fewer than 16
                    ' blocks, and either one sends the whole load into the recovery path below.
                    Do Until dayIndex = 367
                        'theory: every day of the year +1 (as core at 0) total 366 (so from 0 to 366 )
                        If dayIndex = 366 And Hist.Length = 366 Then
                            ' A block of exactly 366 pieces has no index 366, so that last slot is
                            ' set to zero instead of reading past the end.
                            HistoryData(userIndex, dayIndex) = "0"
                        Else
                            HistoryData(userIndex, dayIndex) = Hist(dayIndex)
                        End If
                        dayIndex += 1
                    Loop
                    userIndex += 1
                Loop
            Catch ex As Exception
                ' The corruption notice is skipped on a first run; the fallback messages below are
                ' logged either way.
                If Not FirstRun Then
                    Doah &= TimeString & " History seems corrupted! saving the corrupt file and Trying the backup.." & vbCrLf
                End If
                Try

                    'simply copy the current corrupted file into a corrupted folder (for siper detailed recovery
                    ' Only on the first pass: on the second the file holds the backup's copy.
                    If Not RecoveringHistory Then File.Copy(Application.StartupPath & DS & GMA & "_H-" & DateTime.Now.Year, Application.StartupPath & DS & "Backup" & DS & "Corrupted-" & GMA & "_H-" & DateTime.Now.Year, True)
                    'and then copy the contents of the backup to the current file.
                    File.Copy(Application.StartupPath & DS & "Backup" & DS & GMA & "_H-" & DateTime.Now.Year, Application.StartupPath & DS & GMA & "_H-" & DateTime.Now.Year, True)
                    If Not RecoveringHistory Then
                        RecoveringHistory = True
                        ' The recursive call reads the file just copied from the backup; the flag
                        ' makes a second failure stop at HistoryCreate rather than recurse again.
                        FileHistoryLoad()
                    Else
                        'if whe have recovered the History file from backups already and still have History file corruption then lets give up and just create an empty history file.
                        Doah &= TimeString & " Dammit even the backup History seems corrupted! Please manually go through the corrupted History file in Backup." & vbCrLf
                        Doah &= TimeString & " A fresh (and empty) History file should now be made." & vbCrLf
                        HistoryCreate()
                    End If
                Catch ex2 As Exception
                    'if There is no backup at Year change make the new backup and just make a new (empty) History file.
                    Doah &= TimeString & " There seems to be no backup History. (possibly first starup since a new year)" & vbCrLf
                    Doah &= TimeString & " A fresh (and empty) History file should now be made." & vbCrLf
                    HistoryCreate()
                End Try
            End Try
        Else
            'No History file. (can also just be first run) (assumes clean slate)
            HistoryCreate()
        End If
    End Sub
    ''' <summary>
    ''' Sets every row and day slot to "0" and puts the computer name back in slot 0 of row 0, the
    ''' same layout FileHistoryLoad produces. Only memory changes; the file is rewritten on the next
    ''' FileSave.
    ''' </summary>
    Private Sub HistoryCreate()
        For i = 0 To 15
            For d = 0 To 366
                HistoryData(i, d) = "0"
            Next
        Next
        HistoryData(0, 0) = CompName
    End Sub
    ''' <summary>
    ''' Does nothing while DateToday is unset, and otherwise acts only when the stored DateToday no
    ''' longer matches today's date as a string. It stores the old day's download total at that
    ''' day's day-of-year in row 0, so 2 February lands in slot 33.
    ''' </summary>
    Public Sub HistoryUpdate()
        If DateToday = Nothing Then Exit Sub
        If DateToday <> CStr(Date.Today.Date) Then
            'first a history save on DUMbasic's opinion of 'Today' (cuz it's almost Tommarow!)
            Dim OldDayOfYear As Integer
            Dim OldYear As Integer
            Try
                OldDayOfYear = DateTime.Parse(DateToday).DayOfYear
                OldYear = DateTime.Parse(DateToday).Year
                HistoryData(0, 0) = CompName
                ' Row 0 is this machine's history, and because slot 0 holds the name, day-of-year
                ' values 1 to 366 never overwrite it.
                HistoryData(0, OldDayOfYear) = DownToday
                If Not IO.Directory.Exists(Application.StartupPath & DS & "Backup") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath & DS & "Backup")
                End If
                'keep backups upto date
                File.Copy(Application.StartupPath & DS & "Settings", Application.StartupPath & DS & "Backup" & DS & "Settings", True)
                File.Copy(Application.StartupPath & DS & GMA, Application.StartupPath & DS & "Backup" & DS & GMA, True)
                ' The backups copy the files as FileSave last wrote them, so the DownToday just
                ' stored in the grid is not in the copied history file. Any failing copy skips the
                ' copies after it and is only logged.
                File.Copy(Application.StartupPath & DS & GMA & "_H-" & CStr(OldYear), Application.StartupPath & DS & "Backup" & DS & GMA & "_H-" & CStr(OldYear), True)
            Catch ex As Exception
                Doah &= TimeString & " Error Creating/Updating Backups: " & ex.Message & vbCrLf
            End Try
            ' OldYear stays 0 if DateToday failed to parse, so that case also clears the history, as
            ' does a year change. Only the in-memory grid is reset here.
            If DateTime.Now.Year <> OldYear Then
                HistoryCreate()
            End If
            ' The daily counters restart; AllTotal(1) and AllTotal(3) are cleared with them, while
            ' AllTotal(0) and AllTotal(2) are cleared only by the monthly reset in Reset_day.
            DownToday = 0
            UpToday = 0
            AllTotal(1) = 0
            AllTotal(3) = 0

            ' With DateToday moved to today, later calls see no change until the date moves on
            ' again.
            DateToday = Date.Today.Date

            ' Each DumC row whose date in column 5 is not today has columns 2 and 4 zeroed; rows
            ' dated today keep their values.
            For dumcsX = 0 To DumCs - 1
                If DateTime.Parse(DumC(dumcsX, 5)).Date <> Date.Today.Date Then
                    DumC(dumcsX, 2) = "0"
                    DumC(dumcsX, 4) = "0"
                End If
            Next

            ' Reset_day runs last, so the MessageBuffer it builds carries the already-cleared
            ' daily totals.
            Reset_day()
        End If

    End Sub

    ''' <summary>
    ''' Once today reaches ResetDate, moves it to the next occurrence of the day in Rday(0) and
    ''' clears the monthly totals and the DumC count. On every call it then rebuilds MessageBuffer.
    ''' Errors, such as a reset day that does not exist in the target month, are logged to Doah.
    ''' </summary>
    Public Sub Reset_day()
        Dim MODay As Integer
        Try
            If Date.Now.Date >= DateTime.Parse(ResetDate).Date Then

                ' Example: with Rday(0) of 15, on 10 March the next reset is 15 March; on 20 March
                ' it is 15 April; on 20 December it rolls to 15 January of the next year.
                If DateTime.Now.Day < Val(Rday(0)) Then
                    ' The day-first string is read as day/month/year whatever the culture. A
                    ' day that doesn't exist in that month throws, and the catch logs it without
                    ' changing ResetDate.
                    ResetDate = DateTime.ParseExact(Rday(0) & "/" & DateTime.Now.Month & "/" & DateTime.Now.Year, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
                Else
                    If DateTime.Now.Month = 12 Then
                        ResetDate = DateTime.ParseExact(Rday(0) & "/" & "01" & "/" & DateTime.Now.Year + 1, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
                    Else

                        ' In VB, + binds tighter than &, so the month is incremented as a number
                        ' before it is joined into the string.
                        ResetDate = DateTime.ParseExact(Rday(0) & "/" & DateTime.Now.Month + 1 & "/" & DateTime.Now.Year, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
                    End If
                End If

                DownUsed = 0
                UpUsed = 0
                AllTotal(0) = 0
                AllTotal(2) = 0

                ' Zeroing DumCs empties the DumC list as far as FileSave and HistoryUpdate are
                ' concerned, since both loop only up to DumCs - 1.
                DumCs = 0
                TextBox1.Text = "0"

                ' Invoke runs the label refresh on the thread that created the form and waits for
                ' it, because controls must be updated on that thread.
                Invoke(New EmptyDelegate(AddressOf RefreshProgressbarLables))
            End If

            ' MessageBuffer is one comma-separated record: the History tag, version, GMA, computer
            ' name and the four counters, then all 367 slots of row 0, each followed by a comma.
            ' FileSave writes it as a single line of the GMA file.
            MessageBuffer = "History," & VersionNo & "," & GMA & "," & CompName & "," & DownUsed & _
                "," & DownToday & "," & UpUsed & "," & UpToday & ","

            For MODay = 0 To 366
                MessageBuffer &= HistoryData(0, MODay) & ","
            Next

        Catch ex As Exception
            Doah &= TimeString & " Reset_Day Error: " & ex.Message & vbCrLf & "Resetdate = " & ResetDate & "  day = " & Rday(0) & " DateTime.Now = " & DateTime.Now.ToString & vbCrLf
        End Try

    End Sub
    ''' <summary>
    ''' Sets first-run defaults: the computer name from the host name, an empty history grid, the
    ''' text colour, the 16 user colours, and the Settings-form selections that match DownMethod,
    ''' UpMethod and UpdateNotify. Nothing is written to disk, because FileSave returns early while
    ''' FirstRun is set.
    ''' </summary>
    Public Sub FirstRunSettingsParser()
        'filesave only happens if it's not the first run, found out that it saves randomly during firstRun if we allow.
        CompName = Dns.GetHostName
        HistoryCreate()

        TextColour = Color.FromArgb(-16711936) 'Color.Lime

        ' Alpha 127 makes each user's colour about half transparent over whatever is drawn beneath
        ' it.
        UsersColours(0) = Color.FromArgb(127, Color.Blue.R, Color.Blue.G, Color.Blue.B)
        UsersColours(1) = Color.FromArgb(127, Color.Green.R, Color.Green.G, Color.Green.B)
        UsersColours(2) = Color.FromArgb(127, Color.Orange.R, Color.Orange.G, Color.Orange.B)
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

        ' InByte holds the four bytes of the integer 3 as BitConverter lays them out.
        InByte = BitConverter.GetBytes(3)

        SettingsForm.CBdm.SelectedIndex = 1
        DownMethod = "1"
        SettingsForm.CBum.SelectedIndex = 1
        UpMethod = "1"
        Timer3.Enabled = False
        SettingsForm.CheckBox1.Checked = True
        SettingsForm.CBUpdate.SelectedIndex = 0
        UpdateNotify = "0"

        SkinType = "Black"

    End Sub

    ''' <summary>
    ''' Sets first-run account defaults: zero counters, today's date, an alert threshold of 95, zero
    ''' allowances and 00:00 time limits. It then computes ResetDate from Rday(0) by the same rule
    ''' as Reset_day and starts the update check.
    ''' </summary>
    Public Sub FirstRunAccountParser()
        DownUsed = 0
        DownToday = 0
        UpUsed = 0
        UpToday = 0
        DateToday = Date.Today

        SettingsForm.TextBox7.Text = "95"
        AlertAmount = "95"
        SettingsForm.ComboBox1.SelectedIndex = 0

        AlertType = "0"
        SettingsForm.ComboBox2.SelectedIndex = 0

        SettingsForm.CBWIL.SelectedIndex = 0
        WIL = "0"

        SettingsForm.ComboBox3.SelectedIndex = 0

        Allowance(0) = "0"
        SettingsForm.ComboBox5.SelectedIndex = 0 'Day = 0
        Allowance(1) = "0"
        SettingsForm.ComboBox6.SelectedIndex = 0 'Week = 1

        TimeLimit(0) = "00:00"

        SettingsForm.ComboBox7.SelectedIndex = 0 'Day=0
        TimeLimit(1) = "00:00"

        SettingsForm.FirstTime()

        'Find the next reset day from today.
        If DateTime.Now.Day < Val(Rday(0)) Then
            'the reset day is still ahead this month
            ResetDate = DateTime.ParseExact(Rday(0) & "/" & DateTime.Now.Month & "/" & DateTime.Now.Year, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
        Else
            If DateTime.Now.Month = 12 Then
                ResetDate = DateTime.ParseExact(Rday(0) & "/" & "01" & "/" & DateTime.Now.Year + 1, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
            Else

                ResetDate = DateTime.ParseExact(Rday(0) & "/" & DateTime.Now.Month + 1 & "/" & DateTime.Now.Year, "d/M/yyyy", Globalization.CultureInfo.InvariantCulture).Date
            End If
        End If
        ' With MessageBuffer empty, FileSave writes a blank line in its place until Reset_day
        ' builds the record.
        MessageBuffer = Nothing

        ' The WebUpdating flag stops a second update-check thread from starting while the flag is
        ' set.
        If Not WebUpdating Then
            WebUpdater = New Thread(AddressOf WebUpdateCheck)
            WebUpdating = True
            WebUpdater.Start()
        End If

    End Sub
    ''' <summary>
    ''' Writes the Settings file, the GMA file, the Doah log and this year's history file in that
    ''' order, each only when its key value is set. Wha records the current step so an error message
    ''' names where the save stopped.
    ''' </summary>
    Public Sub FileSave()

        If FirstRun Then Exit Sub

        Dim Wha As String = "Compiling Settings File."
        ' GMTA keeps the GMA value read on entry, and the account file is named from that copy.
        Dim GMTA As String = GMA
        Try
            Dim SaveString As String
            SaveString = CompName
            'we need the Setup to be done before anything is really written.
            If NetIntDev <> Nothing Then
                SaveString &= vbCrLf & NetIntDev
                SaveString &= vbCrLf & LanIP
                SaveString &= vbCrLf & UpsecT
                SaveString &= vbCrLf & DownMethod
                SaveString &= vbCrLf & UpMethod
                SaveString &= vbCrLf & SettingsForm.TextBox1.Text & "#" & SettingsForm.TextBox2.Text & "#" & UpSecMono

                SaveString &= vbCrLf & UpdateNotify

                SaveString &= vbCrLf & TextColour.ToArgb.ToString
                Dim Ia As Integer = 0
                Do Until Ia = 16
                    SaveString &= vbCrLf & UsersColours(Ia).ToArgb.ToString

                    Ia += 1
                Loop
                SaveString &= vbCrLf & HideIt

                If SendPort = 54347 Then
                    SaveString &= vbCrLf & "Testing"
                Else
                    SaveString &= vbCrLf & "SpareSlot"
                End If
                SaveString &= vbCrLf

                Wha = "Writing Settings File to disk."

                'less lines of code
                File.WriteAllText(Application.StartupPath & DS & "Settings", SaveString)
            End If

            ''Compile the data that packages up the MAC (data from the user)
            If GMTA <> Nothing Then
                Wha = "Compiling MAC File."
                ' Account file line order: WIL, ResetDate, the two allowances, the two time
                ' limits, the four counters, DateToday, a filler line, the alert settings and
                ' MessageBuffer, then one line per DumC row with its six columns joined by commas.
                SaveString = WIL
                SaveString &= vbCrLf & ResetDate
                SaveString &= vbCrLf & Allowance(0)
                SaveString &= vbCrLf & Allowance(1)
                SaveString &= vbCrLf & TimeLimit(0)
                SaveString &= vbCrLf & TimeLimit(1)
                SaveString &= vbCrLf & DownUsed
                SaveString &= vbCrLf & DownToday
                SaveString &= vbCrLf & UpUsed
                SaveString &= vbCrLf & UpToday

                SaveString &= vbCrLf & DateToday

                SaveString &= vbCrLf & "Spare Data Slot"
                SaveString &= vbCrLf & AlertAmount
                SaveString &= vbCrLf & AlertType
                SaveString &= vbCrLf & MessageBuffer

                Dim I As Integer
                For I = 0 To DumCs - 1
                    SaveString &= vbCrLf & DumC(I, 0) & "," & DumC(I, 1) & "," & DumC(I, 2) & "," & DumC(I, 3) & "," & DumC(I, 4) & "," & DumC(I, 5)
                Next
                SaveString &= vbCrLf
                Wha = "Writing MAC File to disk."

                'saves less lines of code
                File.WriteAllText(Application.StartupPath & DS & GMTA, SaveString)
            End If

            'this should go at the end so errors that occour during filesave are included for saving and that all saved files are up to date.
            If Doah <> Nothing Then
                'save all errors. (OR ELSE!)
                Try
                    Wha = "Writing Doah Log File to disk."
                    ' The log name uses unpadded month and day, so the fifth of March gives
                    ' Log_<year>-3-5.txt. Appending means every save on the same day adds to one
                    ' file.
                    File.AppendAllText(Application.StartupPath & DS & "Log_" & CStr(DateTime.Now.Year) & "-" & CStr(Date.Now.Month) & "-" & CStr(DateTime.Now.Day) & ".txt", Doah)
                    ' Doah is cleared only after a successful append, so a failed write keeps the
                    ' messages for the next save.
                    Doah = Nothing
                Catch ex As Exception
                    If Not Disposing Then
                        Visible = True
                        Show()
                        Focus()
                        Doah &= TimeString & " Error saving Errors: " & ex.Message & vbCrLf
                        MsgBox("Ironically, an Error has occoured while attempting to save Errors!" & vbCrLf & _
                                "When you stop laughing, Please let Lorlenor know about this." & vbCrLf & _
                                "Error: " & ex.Message)
                    End If
                End Try
            End If

            If GMA <> Nothing Then
                ' Each row is written as 367 lines followed by a blank line, a dash and a line
                ' break, the separator that FileHistoryLoad splits on.
                Dim SavedHistory As String = Nothing
                Wha = "Compiliing History Database."
                For UserIndex = 0 To 15
                    For DayIndex = 0 To 366
                        SavedHistory &= HistoryData(UserIndex, DayIndex) & vbCrLf
                    Next
                    SavedHistory &= vbCrLf & "-" & vbCrLf
                Next
                Try
                    Wha = "Writing History File to disk."
                    ' The name uses the current year, so the first save after a year change writes
                    ' the new year's file from the grid HistoryUpdate has just cleared.
                    File.WriteAllText(Application.StartupPath & DS & GMA & "_H-" & CStr(DateTime.Now.Year), SavedHistory)
                Catch ex As Exception
                    If Not Disposing Then
                        ' These entries are added to Doah after the log has already been appended
                        ' above, so they reach disk on the next FileSave.
                        Doah &= TimeString & " Error updating History file: " & ex.Message & vbCrLf
                        Doah &= "History: " & DateToday & ", " & DownToday & vbCrLf
                    End If
                End Try

            End If


        Catch ex2 As Exception
            ' The message box appears for any error outside the inner handlers, even during
            ' disposal; only the Doah entry depends on Disposing.
            MsgBox("DUMbasic FileSave Error " & Wha & ex2.Message)
            If Not Disposing Then
                Doah &= TimeString & " FileSave Error: " & Wha & ex2.Message & vbCrLf
            End If
        End Try


    End Sub

End Class
