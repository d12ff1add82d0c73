' Declares the form's controls and handles the form's closing event, which decides whether the
' program really exits. The closing handler checks shared flags in a fixed order: update in
' progress, update finished, Windows shutdown, restart request, then an allowed exit or a Task
' Manager close. Any other close is cancelled and the window is minimized instead. The flags are
' set elsewhere in the class, so when several are set, their order in the If chain decides which
' branch runs.
Option Explicit On
Option Infer On
Imports System.Threading
Imports System.Security.Principal
Imports System.ServiceProcess
Imports System.Math
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every control is declared WithEvents so handlers in the partial class can bind to it with
    ''' Handles clauses, and renaming a field breaks those bindings.
    ''' </summary>
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Ldl2 As System.Windows.Forms.Label
    Public WithEvents Ldu2 As System.Windows.Forms.Label
    Public WithEvents ListBox1 As System.Windows.Forms.ListBox
    Public WithEvents CMList1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents CML1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents CopyAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents LU As Label
    Public WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents RestartDUMbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ExitProgramNotRecommendedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public WithEvents Lts As Label
    Public WithEvents LD As Label
    Public WithEvents Ltu1 As Label
    Public WithEvents Ldu1 As Label
    Public WithEvents Ldl1 As Label
    Public WithEvents Timer3 As System.Windows.Forms.Timer
    Public WithEvents Ltl1 As Label
    Public WithEvents Ladu1 As Label
    Public WithEvents Ltt1 As Label
    Public WithEvents Ladl1 As Label
    Public WithEvents NotifyIcon1 As NotifyIcon
    Public WithEvents Button7 As Button
    Public WithEvents Label11 As Label
    Public WithEvents Label_ToolTip As Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As Label
    Public WithEvents TextBox2 As TextBox
    Public WithEvents Label14 As Label

    'Form1 dat handles Form Close Heads Off
    'In Oder to either properly ShutDown DUMbasic of Exits the program.
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim ExitAnswer As MsgBoxResult
        ' Updating is checked first, so it wins over every other flag: the close is allowed and
        ' the copy in the Backup folder under StartupPath is started.
        If Updating Then
            ' The tray icon is hidden before the process ends in each branch that allows the
            ' close, except the Windows shutdown branch.
            NotifyIcon1.Visible = False
            Process.Start(Application.StartupPath & DS & "Backup" & DS & "DUMbasic.exe") 'Calls the Backup Version after Update Failure...
        ElseIf Updated Then
            NotifyIcon1.Visible = False
        ElseIf e.CloseReason = CloseReason.WindowsShutDown Then
            ' On Windows shutdown the data is saved with no prompt and no cancel, so shutdown is
            ' never held up by this form.
            FileSave()
        ElseIf AppRestart Then
            NotifyIcon1.Visible = False
            ' FileSave runs before Process.Start, so the save has finished before the new instance
            ' is launched.
            FileSave()
            Process.Start(Application.StartupPath & DS & "DUMbasic.exe") 'Restart ... 
        ElseIf ExitAllow Or e.CloseReason = CloseReason.TaskManagerClosing Then 'Only using this to prevent code Mistakes from Actually closing the Program
            ExitAnswer = MsgBox("Exiting DUMbasic may result in inaccurate totals for this month." & vbCrLf & "It is recommended to let DUMbasic continue to run." & vbCrLf & "If there is a Problem with DUMbasic, please let Lorlenor know about it." & vbCrLf & "Do You wish you exit the program anyway?", MsgBoxStyle.YesNo, "Confirm Exit And lose Accuracy?")
            If ExitAnswer = MsgBoxResult.Yes Then
                NotifyIcon1.Visible = False
                FileSave()
            Else
                ' On No the close is cancelled and ExitAllow is cleared. A later close then falls
                ' into the minimize branch unless the flag is set again.
                e.Cancel = True
                ExitAllow = False
            End If

        Else
            ' Every other close reason, such as the user clicking the close box, is cancelled. The
            ' form is minimized, Showing is cleared, and when HideIt is set the form is also
            ' hidden.
            e.Cancel = True
            WindowState = FormWindowState.Minimized
            Showing = False
            If HideIt Then
                Me.Visible = False
                Me.Hide()
            End If

        End If
    End Sub
End Class
