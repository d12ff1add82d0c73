' Holds the main window's state: byte buffers and traffic counters, UDP port numbers and a client,
' worker thread references, per-user history and colour tables, and the Settings, About and
' History child forms, all created with the form. The constructor builds the designer controls,
' and Dispose releases the component container before handing off to the base form.
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Mail
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Cryptography


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim Showing As Boolean = False
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds 65537 bytes, and InByte and OutByte each
    ''' hold 4.
    ''' </summary>
    Private ByteBuffer(65536) As Byte
    Dim InByte(3), OutByte(3) As Byte
    Public MyIp As System.Net.IPAddress
    ''' <summary>
    ''' These are powers of 1024, from 1024^1 up to 1024^4; TB needs Long because it exceeds Integer
    ''' range.
    ''' </summary>
    Dim KB As Long = 1024, MB As Long = 1048576, GB As Long = 1073741824, TB As Long = 1099511627776
    Dim Rtn As String
    Dim SendPort As Integer = 54345
    ''' <summary>
    ''' This is one above SendPort, 54346 against 54345.
    ''' </summary>
    Dim UpSecPortUDP As Integer = 54346
    ''' <summary>
    ''' Created without a local port, so no port is bound when the form is constructed.
    ''' </summary>
    Dim UDPupSec As New System.Net.Sockets.UdpClient
    Public VersionNo As String = Application.ProductVersion
    Dim Ticker As Integer
    Dim GIP As String
    Public UDPpingLAN, tRouterMAC As System.Threading.Thread
    Public Pinging, Replying As Boolean
    Private TakeOffIn, TakeOffOut As Long
    Private PauseIt As System.Threading.Thread

    Public UDPbr As System.Net.Sockets.UdpClient = Nothing
    Public UpsecT As Boolean = True
    Public UpSecMono As Boolean = False
    Dim FrmPozi(1), Sense, Posi, MSpd As Integer
    Dim TcRAW(1) As Long
    Dim Tc4In(1) As Long
    Dim Tc4Out(1) As Long
    Dim TmpC(3), AllTotal(3) As Long
    Public ExitAllow As Boolean
    Dim DumC(14, 8) As String
    Dim Dsec, Usec As Long
    Public DumCs, Backup, Used, ToGo, MACNum As Integer
    Public AppRestart, First, ConnCheck, Connected, FirstRun, Router As Boolean
    Public Rday(1), GMA, CompName, ResetDate, Allowance(1), TimeLimit(1), DateToday As String
    Public NetIntDev, LanIP As String
    Public MessageBuffer, Doah, WIL, UpdateNotify As String
    Dim OldCompName As String
    Public AlertAmount, AlertType, DownMethod, UpMethod, SkinType As String
    Public DownUsed, DownToday, UpUsed, UpToday As Long
    Dim UpdatePort As Integer = 57500
    Public Updated, Updating, WebUpdating As Boolean
    Public WebUpdater As Threading.Thread
    ''' <summary>
    ''' This gives 16 rows of 367 entries, and the 16 rows line up with the 16 entries of
    ''' UsersColours.
    ''' </summary>
    Public HistoryData(15, 366) As String
    Dim RecoveringHistory As Boolean = False
    Public UsersColours(15) As Color
    Public TextColour As Color
    ''' <summary>
    ''' Bar segments for this computer and the 15 other clients DumC holds, on 2 bars.
    ''' </summary>
    Dim GraphData(1, 15, 1) As Long
    Public DownOff As Long = 42, UpOff As Long = 42
    Public DS As Char = Path.DirectorySeparatorChar

    Dim HideIt As Boolean = True

    ''' <summary>
    ''' Field initializers run before the constructor body, so these forms exist before
    ''' InitializeComponent.
    ''' </summary>
    Private SettingsForm As New Settings()
    Private AboutForm As New About()
    Private HistoryForm As New History()

    Dim Speedup As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base cleanup run even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
