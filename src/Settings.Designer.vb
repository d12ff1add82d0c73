<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Min = New System.Windows.Forms.Button()
        Me.Button_Exit = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBnic = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBip = New System.Windows.Forms.ComboBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBdm = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBum = New System.Windows.Forms.ComboBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBUpdate = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBWIL = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Controls.Add(Me.Label1)
        Me.PictureBox1.Controls.Add(Me.Button_Min)
        Me.PictureBox1.Controls.Add(Me.Button_Exit)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(480, 29)
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Size = New System.Drawing.Size(400, 28)
        Me.Label1.Text = "DUMbasic Settings"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 1
        '
        'Button_Min
        '
        Me.Button_Min.BackColor = System.Drawing.Color.Black
        Me.Button_Min.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_Min.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(183, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Min.Location = New System.Drawing.Point(408, 2)
        Me.Button_Min.Size = New System.Drawing.Size(26, 24)
        Me.Button_Min.Text = "-"
        Me.Button_Min.UseVisualStyleBackColor = False
        Me.Button_Min.Name = "Button_Min"
        Me.Button_Min.TabIndex = 2
        '
        'Button_Exit
        '
        Me.Button_Exit.BackColor = System.Drawing.Color.Black
        Me.Button_Exit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_Exit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Exit.ForeColor = System.Drawing.Color.Red
        Me.Button_Exit.Location = New System.Drawing.Point(437, 2)
        Me.Button_Exit.Size = New System.Drawing.Size(41, 24)
        Me.Button_Exit.Text = "X"
        Me.Button_Exit.UseVisualStyleBackColor = False
        Me.Button_Exit.Name = "Button_Exit"
        Me.Button_Exit.TabIndex = 3
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.Black
        Me.TextBox4.ForeColor = System.Drawing.Color.Lime
        Me.TextBox4.Location = New System.Drawing.Point(8, 34)
        Me.TextBox4.Multiline = True
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox4.Size = New System.Drawing.Size(464, 70)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Size = New System.Drawing.Size(110, 21)
        Me.Label2.Text = "Network Card"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 5
        '
        'CBnic
        '
        Me.CBnic.BackColor = System.Drawing.Color.Black
        Me.CBnic.ForeColor = System.Drawing.Color.Lime
        Me.CBnic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBnic.Items.AddRange(New Object() {})
        Me.CBnic.Location = New System.Drawing.Point(120, 110)
        Me.CBnic.Size = New System.Drawing.Size(352, 21)
        Me.CBnic.Name = "CBnic"
        Me.CBnic.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 138)
        Me.Label3.Size = New System.Drawing.Size(110, 21)
        Me.Label3.Text = "IP Address"
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 7
        '
        'CBip
        '
        Me.CBip.BackColor = System.Drawing.Color.Black
        Me.CBip.ForeColor = System.Drawing.Color.Lime
        Me.CBip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBip.Items.AddRange(New Object() {})
        Me.CBip.Location = New System.Drawing.Point(120, 136)
        Me.CBip.Size = New System.Drawing.Size(352, 21)
        Me.CBip.Name = "CBip"
        Me.CBip.TabIndex = 8
        '
        'CheckBox3
        '
        Me.CheckBox3.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox3.Location = New System.Drawing.Point(8, 164)
        Me.CheckBox3.Size = New System.Drawing.Size(220, 21)
        Me.CheckBox3.Text = "Mobile BB Dongle"
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabIndex = 9
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(240, 164)
        Me.CheckBox1.Size = New System.Drawing.Size(230, 21)
        Me.CheckBox1.Text = "Start with Windows"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(8, 190)
        Me.Label4.Size = New System.Drawing.Size(110, 21)
        Me.Label4.Text = "Download Method"
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 11
        '
        'CBdm
        '
        Me.CBdm.BackColor = System.Drawing.Color.Black
        Me.CBdm.ForeColor = System.Drawing.Color.Lime
        Me.CBdm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBdm.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.CBdm.Location = New System.Drawing.Point(120, 188)
        Me.CBdm.Size = New System.Drawing.Size(60, 21)
        Me.CBdm.Name = "CBdm"
        Me.CBdm.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(240, 190)
        Me.Label5.Size = New System.Drawing.Size(110, 21)
        Me.Label5.Text = "Upload Method"
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 13
        '
        'CBum
        '
        Me.CBum.BackColor = System.Drawing.Color.Black
        Me.CBum.ForeColor = System.Drawing.Color.Lime
        Me.CBum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBum.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.CBum.Location = New System.Drawing.Point(360, 188)
        Me.CBum.Size = New System.Drawing.Size(60, 21)
        Me.CBum.Name = "CBum"
        Me.CBum.TabIndex = 14
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(8, 216)
        Me.CheckBox2.Size = New System.Drawing.Size(220, 21)
        Me.CheckBox2.Text = "LAN per second updates"
        Me.CheckBox2.Checked = True
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 15
        '
        'CheckBox4
        '
        Me.CheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox4.Location = New System.Drawing.Point(240, 216)
        Me.CheckBox4.Size = New System.Drawing.Size(230, 21)
        Me.CheckBox4.Text = "UpSec Mono"
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 242)
        Me.Label6.Size = New System.Drawing.Size(110, 21)
        Me.Label6.Text = "Download Offset"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 17
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.ForeColor = System.Drawing.Color.Lime
        Me.TextBox1.Location = New System.Drawing.Point(120, 240)
        Me.TextBox1.Size = New System.Drawing.Size(60, 20)
        Me.TextBox1.Text = "0"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(240, 242)
        Me.Label7.Size = New System.Drawing.Size(110, 21)
        Me.Label7.Text = "Upload Offset"
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 19
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.Black
        Me.TextBox2.ForeColor = System.Drawing.Color.Lime
        Me.TextBox2.Location = New System.Drawing.Point(360, 240)
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.Text = "0"
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(8, 268)
        Me.Label8.Size = New System.Drawing.Size(110, 21)
        Me.Label8.Text = "Count LAN (1)"
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 21
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.Black
        Me.TextBox3.ForeColor = System.Drawing.Color.Lime
        Me.TextBox3.Location = New System.Drawing.Point(120, 266)
        Me.TextBox3.Size = New System.Drawing.Size(60, 20)
        Me.TextBox3.Text = "0"
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(240, 268)
        Me.Label9.Size = New System.Drawing.Size(110, 21)
        Me.Label9.Text = "Update Notice"
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 23
        '
        'CBUpdate
        '
        Me.CBUpdate.BackColor = System.Drawing.Color.Black
        Me.CBUpdate.ForeColor = System.Drawing.Color.Lime
        Me.CBUpdate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBUpdate.Items.AddRange(New Object() {"0", "1"})
        Me.CBUpdate.Location = New System.Drawing.Point(360, 266)
        Me.CBUpdate.Size = New System.Drawing.Size(60, 21)
        Me.CBUpdate.Name = "CBUpdate"
        Me.CBUpdate.TabIndex = 24
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 294)
        Me.Label10.Size = New System.Drawing.Size(464, 21)
        Me.Label10.Text = "Account Details"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(8, 320)
        Me.Label11.Size = New System.Drawing.Size(110, 21)
        Me.Label11.Text = "Limits (WIL)"
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 26
        '
        'CBWIL
        '
        Me.CBWIL.BackColor = System.Drawing.Color.Black
        Me.CBWIL.ForeColor = System.Drawing.Color.Lime
        Me.CBWIL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBWIL.Items.AddRange(New Object() {"0", "1", "2"})
        Me.CBWIL.Location = New System.Drawing.Point(120, 318)
        Me.CBWIL.Size = New System.Drawing.Size(60, 21)
        Me.CBWIL.Name = "CBWIL"
        Me.CBWIL.TabIndex = 27
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(240, 320)
        Me.Label12.Size = New System.Drawing.Size(110, 21)
        Me.Label12.Text = "Reset Day"
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 28
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.Black
        Me.ComboBox2.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox2.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.ComboBox2.Location = New System.Drawing.Point(360, 318)
        Me.ComboBox2.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.TabIndex = 29
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(8, 346)
        Me.Label13.Size = New System.Drawing.Size(110, 21)
        Me.Label13.Text = "Download GB"
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 30
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.Color.Black
        Me.ComboBox3.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox3.Items.AddRange(New Object() {"0", "5", "10", "20", "50", "100", "200", "500"})
        Me.ComboBox3.Location = New System.Drawing.Point(120, 344)
        Me.ComboBox3.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(240, 346)
        Me.Label14.Size = New System.Drawing.Size(110, 21)
        Me.Label14.Text = "Upload GB"
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 32
        '
        'ComboBox5
        '
        Me.ComboBox5.BackColor = System.Drawing.Color.Black
        Me.ComboBox5.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox5.Items.AddRange(New Object() {"0", "5", "10", "20", "50", "100", "200", "500"})
        Me.ComboBox5.Location = New System.Drawing.Point(360, 344)
        Me.ComboBox5.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.TabIndex = 33
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(8, 372)
        Me.Label15.Size = New System.Drawing.Size(110, 21)
        Me.Label15.Text = "Window Start"
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 34
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.Color.Black
        Me.ComboBox6.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox6.Items.AddRange(New Object() {"00:00", "01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00"})
        Me.ComboBox6.Location = New System.Drawing.Point(120, 370)
        Me.ComboBox6.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.TabIndex = 35
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(240, 372)
        Me.Label16.Size = New System.Drawing.Size(110, 21)
        Me.Label16.Text = "Window End"
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 36
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.Color.Black
        Me.ComboBox7.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox7.Items.AddRange(New Object() {"00:00", "01:00", "02:00", "03:00", "04:00", "05:00", "06:00", "07:00", "08:00", "09:00", "10:00", "11:00", "12:00", "13:00", "14:00", "15:00", "16:00", "17:00", "18:00", "19:00", "20:00", "21:00", "22:00", "23:00"})
        Me.ComboBox7.Location = New System.Drawing.Point(360, 370)
        Me.ComboBox7.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.TabIndex = 37
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 398)
        Me.Label17.Size = New System.Drawing.Size(110, 21)
        Me.Label17.Text = "Alert Amount"
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 38
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.Black
        Me.TextBox7.ForeColor = System.Drawing.Color.Lime
        Me.TextBox7.Location = New System.Drawing.Point(120, 396)
        Me.TextBox7.Size = New System.Drawing.Size(60, 20)
        Me.TextBox7.Text = "95"
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.TabIndex = 39
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(240, 398)
        Me.Label18.Size = New System.Drawing.Size(110, 21)
        Me.Label18.Text = "Alert Type"
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 40
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.Black
        Me.ComboBox1.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"%", "GB", "MB"})
        Me.ComboBox1.Location = New System.Drawing.Point(360, 396)
        Me.ComboBox1.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.TabIndex = 41
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Black
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.ForeColor = System.Drawing.Color.Lime
        Me.Button3.Location = New System.Drawing.Point(8, 428)
        Me.Button3.Size = New System.Drawing.Size(90, 28)
        Me.Button3.Text = "Text Colour"
        Me.Button3.UseVisualStyleBackColor = False
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 42
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.Color.Black
        Me.ComboBox4.ForeColor = System.Drawing.Color.Lime
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.ComboBox4.Location = New System.Drawing.Point(104, 432)
        Me.ComboBox4.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox4.SelectedIndex = 0
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.TabIndex = 43
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Black
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.ForeColor = System.Drawing.Color.Lime
        Me.Button4.Location = New System.Drawing.Point(150, 428)
        Me.Button4.Size = New System.Drawing.Size(90, 28)
        Me.Button4.Text = "Bar Colour"
        Me.Button4.UseVisualStyleBackColor = False
        Me.Button4.Name = "Button4"
        Me.Button4.TabIndex = 44
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Black
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.ForeColor = System.Drawing.Color.Lime
        Me.Button2.Location = New System.Drawing.Point(290, 428)
        Me.Button2.Size = New System.Drawing.Size(85, 28)
        Me.Button2.Text = "Save"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 45
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Black
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button8.ForeColor = System.Drawing.Color.Lime
        Me.Button8.Location = New System.Drawing.Point(385, 428)
        Me.Button8.Size = New System.Drawing.Size(85, 28)
        Me.Button8.Text = "Next"
        Me.Button8.UseVisualStyleBackColor = False
        Me.Button8.Name = "Button8"
        Me.Button8.TabIndex = 46
        '
        'Settings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(480, 464)
        Me.ForeColor = System.Drawing.Color.Lime
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DUMbasic Settings"
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBnic)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBip)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CBdm)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CBum)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CBUpdate)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CBWIL)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button8)
        Me.Name = "Settings"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Button_Min As System.Windows.Forms.Button
    Public WithEvents Button_Exit As System.Windows.Forms.Button
    Public WithEvents TextBox4 As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents CBnic As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents CBip As System.Windows.Forms.ComboBox
    Public WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents CBdm As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents CBum As System.Windows.Forms.ComboBox
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents CBUpdate As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents CBWIL As System.Windows.Forms.ComboBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents TextBox7 As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button8 As System.Windows.Forms.Button
End Class
