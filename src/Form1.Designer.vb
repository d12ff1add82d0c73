Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RestartDUMbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitProgramNotRecommendedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CMList1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CML1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.LD = New System.Windows.Forms.Label()
        Me.LU = New System.Windows.Forms.Label()
        Me.Lts = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Ltu1 = New System.Windows.Forms.Label()
        Me.Ltl1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Ldu1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Ldl1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Ldu2 = New System.Windows.Forms.Label()
        Me.Ldl2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Ladu1 = New System.Windows.Forms.Label()
        Me.Ltt1 = New System.Windows.Forms.Label()
        Me.Ladl1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label_ToolTip = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.CMList1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'Timer3
        '
        Me.Timer3.Interval = 300000
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RestartDUMbToolStripMenuItem, Me.ExitProgramNotRecommendedToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(230, 48)
        '
        'RestartDUMbToolStripMenuItem
        '
        Me.RestartDUMbToolStripMenuItem.Name = "RestartDUMbToolStripMenuItem"
        Me.RestartDUMbToolStripMenuItem.Text = "Restart DUMbasic"
        '
        'ExitProgramNotRecommendedToolStripMenuItem
        '
        Me.ExitProgramNotRecommendedToolStripMenuItem.Name = "ExitProgramNotRecommendedToolStripMenuItem"
        Me.ExitProgramNotRecommendedToolStripMenuItem.Text = "Exit Program (Not Recommended)"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Text = "DUMbasic"
        '
        'CMList1
        '
        Me.CMList1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CML1, Me.CopyAllToolStripMenuItem})
        Me.CMList1.Name = "CMList1"
        Me.CMList1.Size = New System.Drawing.Size(130, 48)
        '
        'CML1
        '
        Me.CML1.Name = "CML1"
        Me.CML1.Text = "Copy line"
        '
        'CopyAllToolStripMenuItem
        '
        Me.CopyAllToolStripMenuItem.Name = "CopyAllToolStripMenuItem"
        Me.CopyAllToolStripMenuItem.Text = "Copy all"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Size = New System.Drawing.Size(380, 26)
        Me.Label8.Text = "DUMbasic"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(484, 0)
        Me.Label10.Size = New System.Drawing.Size(270, 26)
        Me.Label10.Text = "LAN Broadcast in 5:00"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 1
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Black
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button6.Location = New System.Drawing.Point(765, 2)
        Me.Button6.Size = New System.Drawing.Size(26, 24)
        Me.Button6.Text = "-"
        Me.Button6.UseVisualStyleBackColor = False
        Me.Button6.Name = "Button6"
        Me.Button6.TabIndex = 2
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Black
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Red
        Me.Button5.Location = New System.Drawing.Point(795, 2)
        Me.Button5.Size = New System.Drawing.Size(41, 24)
        Me.Button5.Text = "X"
        Me.Button5.UseVisualStyleBackColor = False
        Me.Button5.Name = "Button5"
        Me.Button5.TabIndex = 3
        '
        'LD
        '
        Me.LD.BackColor = System.Drawing.Color.Transparent
        Me.LD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LD.Location = New System.Drawing.Point(9, 30)
        Me.LD.Size = New System.Drawing.Size(140, 44)
        Me.LD.Text = "Download" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0B/s"
        Me.LD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LD.Name = "LD"
        Me.LD.TabIndex = 4
        '
        'LU
        '
        Me.LU.BackColor = System.Drawing.Color.Transparent
        Me.LU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LU.Location = New System.Drawing.Point(160, 30)
        Me.LU.Size = New System.Drawing.Size(140, 44)
        Me.LU.Text = "Upload" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0B/s"
        Me.LU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LU.Name = "LU"
        Me.LU.TabIndex = 5
        '
        'Lts
        '
        Me.Lts.BackColor = System.Drawing.Color.Transparent
        Me.Lts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lts.Location = New System.Drawing.Point(310, 30)
        Me.Lts.Size = New System.Drawing.Size(140, 44)
        Me.Lts.Text = "Finding Network..."
        Me.Lts.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lts.Name = "Lts"
        Me.Lts.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 74)
        Me.Label1.Size = New System.Drawing.Size(440, 18)
        Me.Label1.Text = "This Period"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(9, 94)
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.Text = "Used"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(341, 94)
        Me.Label3.Size = New System.Drawing.Size(104, 20)
        Me.Label3.Text = "Left"
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 9
        '
        'Ltu1
        '
        Me.Ltu1.BackColor = System.Drawing.Color.Transparent
        Me.Ltu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltu1.Location = New System.Drawing.Point(10, 116)
        Me.Ltu1.Size = New System.Drawing.Size(104, 30)
        Me.Ltu1.Text = "No Data"
        Me.Ltu1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ltu1.Name = "Ltu1"
        Me.Ltu1.TabIndex = 10
        '
        'Ltl1
        '
        Me.Ltl1.BackColor = System.Drawing.Color.Transparent
        Me.Ltl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltl1.Location = New System.Drawing.Point(341, 116)
        Me.Ltl1.Size = New System.Drawing.Size(104, 30)
        Me.Ltl1.Text = "No Data"
        Me.Ltl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ltl1.Name = "Ltl1"
        Me.Ltl1.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(9, 158)
        Me.Label4.Size = New System.Drawing.Size(90, 22)
        Me.Label4.Text = "Days used:"
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 12
        '
        'Ldu1
        '
        Me.Ldu1.BackColor = System.Drawing.Color.Transparent
        Me.Ldu1.Location = New System.Drawing.Point(100, 158)
        Me.Ldu1.Size = New System.Drawing.Size(50, 22)
        Me.Ldu1.Text = "0"
        Me.Ldu1.Name = "Ldu1"
        Me.Ldu1.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(300, 158)
        Me.Label5.Size = New System.Drawing.Size(90, 22)
        Me.Label5.Text = "Days left:"
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 14
        '
        'Ldl1
        '
        Me.Ldl1.BackColor = System.Drawing.Color.Transparent
        Me.Ldl1.Location = New System.Drawing.Point(390, 158)
        Me.Ldl1.Size = New System.Drawing.Size(50, 22)
        Me.Ldl1.Text = "0"
        Me.Ldl1.Name = "Ldl1"
        Me.Ldl1.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(9, 184)
        Me.Label11.Size = New System.Drawing.Size(440, 30)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 16
        '
        'Ldu2
        '
        Me.Ldu2.BackColor = System.Drawing.Color.Transparent
        Me.Ldu2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ldu2.Location = New System.Drawing.Point(14, 184)
        Me.Ldu2.Size = New System.Drawing.Size(40, 30)
        Me.Ldu2.Text = "0"
        Me.Ldu2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Ldu2.Name = "Ldu2"
        Me.Ldu2.TabIndex = 17
        '
        'Ldl2
        '
        Me.Ldl2.BackColor = System.Drawing.Color.Transparent
        Me.Ldl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ldl2.Location = New System.Drawing.Point(405, 184)
        Me.Ldl2.Size = New System.Drawing.Size(40, 30)
        Me.Ldl2.Text = "0"
        Me.Ldl2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Ldl2.Name = "Ldl2"
        Me.Ldl2.TabIndex = 18
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Black
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Lime
        Me.Button3.Location = New System.Drawing.Point(9, 226)
        Me.Button3.Size = New System.Drawing.Size(100, 28)
        Me.Button3.Text = "Settings"
        Me.Button3.UseVisualStyleBackColor = False
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 19
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.Black
        Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.Lime
        Me.Button7.Location = New System.Drawing.Point(115, 226)
        Me.Button7.Size = New System.Drawing.Size(100, 28)
        Me.Button7.Text = "History"
        Me.Button7.UseVisualStyleBackColor = False
        Me.Button7.Name = "Button7"
        Me.Button7.TabIndex = 20
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Black
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Lime
        Me.Button2.Location = New System.Drawing.Point(221, 226)
        Me.Button2.Size = New System.Drawing.Size(100, 28)
        Me.Button2.Text = "About"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(9, 274)
        Me.Label6.Size = New System.Drawing.Size(160, 20)
        Me.Label6.Text = "Daily Average"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(178, 274)
        Me.Label7.Size = New System.Drawing.Size(110, 20)
        Me.Label7.Text = "Today"
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(300, 274)
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.Text = "Daily Allowance Left"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 24
        '
        'Ladu1
        '
        Me.Ladu1.BackColor = System.Drawing.Color.Transparent
        Me.Ladu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ladu1.Location = New System.Drawing.Point(10, 297)
        Me.Ladu1.Size = New System.Drawing.Size(104, 30)
        Me.Ladu1.Text = "No Data"
        Me.Ladu1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ladu1.Name = "Ladu1"
        Me.Ladu1.TabIndex = 25
        '
        'Ltt1
        '
        Me.Ltt1.BackColor = System.Drawing.Color.Transparent
        Me.Ltt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltt1.Location = New System.Drawing.Point(178, 297)
        Me.Ltt1.Size = New System.Drawing.Size(104, 30)
        Me.Ltt1.Text = "No Data"
        Me.Ltt1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ltt1.Name = "Ltt1"
        Me.Ltt1.TabIndex = 26
        '
        'Ladl1
        '
        Me.Ladl1.BackColor = System.Drawing.Color.Transparent
        Me.Ladl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ladl1.Location = New System.Drawing.Point(341, 297)
        Me.Ladl1.Size = New System.Drawing.Size(104, 30)
        Me.Ladl1.Text = "No Data"
        Me.Ladl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ladl1.Name = "Ladl1"
        Me.Ladl1.TabIndex = 27
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Black
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Lime
        Me.Button1.Location = New System.Drawing.Point(455, 30)
        Me.Button1.Size = New System.Drawing.Size(24, 300)
        Me.Button1.Text = "<"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 28
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Black
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Lime
        Me.Button4.Location = New System.Drawing.Point(488, 28)
        Me.Button4.Size = New System.Drawing.Size(120, 24)
        Me.Button4.Text = "Contact Now"
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Name = "Button4"
        Me.Button4.TabIndex = 29
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.ContextMenuStrip = Me.CMList1
        Me.ListBox1.ForeColor = System.Drawing.Color.Lime
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(488, 56)
        Me.ListBox1.Size = New System.Drawing.Size(346, 222)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(488, 284)
        Me.Label14.Size = New System.Drawing.Size(346, 20)
        Me.Label14.Text = "LAN Download / Upload per second"
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 31
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(488, 304)
        Me.Label12.Size = New System.Drawing.Size(170, 30)
        Me.Label12.Text = "0B/s"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 32
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(664, 304)
        Me.Label13.Size = New System.Drawing.Size(170, 30)
        Me.Label13.Text = "0B/s"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 33
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Size = New System.Drawing.Size(10, 20)
        Me.TextBox1.Text = "0"
        Me.TextBox1.Visible = False
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 34
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(0, 0)
        Me.TextBox2.Size = New System.Drawing.Size(10, 20)
        Me.TextBox2.Text = "0"
        Me.TextBox2.Visible = False
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 35
        '
        'Label_ToolTip
        '
        Me.Label_ToolTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ToolTip.Location = New System.Drawing.Point(200, 150)
        Me.Label_ToolTip.Size = New System.Drawing.Size(120, 26)
        Me.Label_ToolTip.Text = "ToolTip"
        Me.Label_ToolTip.AutoSize = True
        Me.Label_ToolTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Label_ToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_ToolTip.Visible = False
        Me.Label_ToolTip.Name = "Label_ToolTip"
        Me.Label_ToolTip.TabIndex = 36
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(840, 365)
        Me.ForeColor = System.Drawing.Color.Lime
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DUMbasic"
        Me.Controls.Add(Me.Label_ToolTip)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.LD)
        Me.Controls.Add(Me.LU)
        Me.Controls.Add(Me.Lts)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Ltu1)
        Me.Controls.Add(Me.Ltl1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Ldu1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Ldl1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Ldu2)
        Me.Controls.Add(Me.Ldl2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Ladu1)
        Me.Controls.Add(Me.Ltt1)
        Me.Controls.Add(Me.Ladl1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Name = "Form1"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.CMList1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
