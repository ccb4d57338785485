<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.res_l = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.maxh_l = New System.Windows.Forms.Label()
        Me.maxw_l = New System.Windows.Forms.Label()
        Me.sensor_l = New System.Windows.Forms.Label()
        Me.sernum_l = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.freq_cb = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.frate_tb = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.setfr_b = New System.Windows.Forms.Button()
        Me.setminfr_b = New System.Windows.Forms.Button()
        Me.setmaxfr_b = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.bgain_trb = New System.Windows.Forms.TrackBar()
        Me.ggain_trb = New System.Windows.Forms.TrackBar()
        Me.rgain_trb = New System.Windows.Forms.TrackBar()
        Me.gainall_trb = New System.Windows.Forms.TrackBar()
        Me.exp_trb = New System.Windows.Forms.TrackBar()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.inverted_chb = New System.Windows.Forms.CheckBox()
        Me.snapres_l = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pulse_b = New System.Windows.Forms.Button()
        Me.tout_tb = New System.Windows.Forms.TextBox()
        Me.show_b = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.height_l = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.width_l = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.starty_l = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.startx_l = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.freq_l = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.fratemax_l = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.fratemin_l = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.frate_l = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gain_l = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.expmax_l = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.expmin_l = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.exp_l = New System.Windows.Forms.Label()
        Me.update_b = New System.Windows.Forms.Button()
        Me.stream_b = New System.Windows.Forms.Button()
        Me.video_pb = New System.Windows.Forms.PictureBox()
        Me.reset_b = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.bgain_trb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ggain_trb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgain_trb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gainall_trb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.exp_trb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.video_pb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'res_l
        '
        Me.res_l.AutoSize = True
        Me.res_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.res_l.Location = New System.Drawing.Point(20, 198)
        Me.res_l.Name = "res_l"
        Me.res_l.Size = New System.Drawing.Size(54, 15)
        Me.res_l.TabIndex = 1
        Me.res_l.Text = "               "
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.maxh_l)
        Me.GroupBox1.Controls.Add(Me.maxw_l)
        Me.GroupBox1.Controls.Add(Me.sensor_l)
        Me.GroupBox1.Controls.Add(Me.sernum_l)
        Me.GroupBox1.Controls.Add(Me.res_l)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(108, 331)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Camera Info "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Max height"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Max width"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Sensor type"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Serial number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Device number"
        '
        'maxh_l
        '
        Me.maxh_l.AutoSize = True
        Me.maxh_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.maxh_l.Location = New System.Drawing.Point(20, 158)
        Me.maxh_l.Name = "maxh_l"
        Me.maxh_l.Size = New System.Drawing.Size(54, 15)
        Me.maxh_l.TabIndex = 1
        Me.maxh_l.Text = "               "
        '
        'maxw_l
        '
        Me.maxw_l.AutoSize = True
        Me.maxw_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.maxw_l.Location = New System.Drawing.Point(20, 119)
        Me.maxw_l.Name = "maxw_l"
        Me.maxw_l.Size = New System.Drawing.Size(54, 15)
        Me.maxw_l.TabIndex = 1
        Me.maxw_l.Text = "               "
        '
        'sensor_l
        '
        Me.sensor_l.AutoSize = True
        Me.sensor_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sensor_l.Location = New System.Drawing.Point(20, 81)
        Me.sensor_l.Name = "sensor_l"
        Me.sensor_l.Size = New System.Drawing.Size(54, 15)
        Me.sensor_l.TabIndex = 1
        Me.sensor_l.Text = "               "
        '
        'sernum_l
        '
        Me.sernum_l.AutoSize = True
        Me.sernum_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sernum_l.Location = New System.Drawing.Point(20, 41)
        Me.sernum_l.Name = "sernum_l"
        Me.sernum_l.Size = New System.Drawing.Size(54, 15)
        Me.sernum_l.TabIndex = 1
        Me.sernum_l.Text = "               "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.reset_b)
        Me.GroupBox2.Controls.Add(Me.freq_cb)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.frate_tb)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.setfr_b)
        Me.GroupBox2.Controls.Add(Me.setminfr_b)
        Me.GroupBox2.Controls.Add(Me.setmaxfr_b)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.bgain_trb)
        Me.GroupBox2.Controls.Add(Me.ggain_trb)
        Me.GroupBox2.Controls.Add(Me.rgain_trb)
        Me.GroupBox2.Controls.Add(Me.gainall_trb)
        Me.GroupBox2.Controls.Add(Me.exp_trb)
        Me.GroupBox2.Controls.Add(Me.GroupBox7)
        Me.GroupBox2.Controls.Add(Me.show_b)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.stream_b)
        Me.GroupBox2.Location = New System.Drawing.Point(147, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(531, 331)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Control Panel"
        '
        'freq_cb
        '
        Me.freq_cb.FormattingEnabled = True
        Me.freq_cb.Location = New System.Drawing.Point(129, 267)
        Me.freq_cb.Name = "freq_cb"
        Me.freq_cb.Size = New System.Drawing.Size(73, 21)
        Me.freq_cb.TabIndex = 13
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(187, 83)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(29, 13)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Gain"
        '
        'frate_tb
        '
        Me.frate_tb.Location = New System.Drawing.Point(190, 37)
        Me.frate_tb.Name = "frate_tb"
        Me.frate_tb.Size = New System.Drawing.Size(56, 20)
        Me.frate_tb.TabIndex = 11
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(189, 19)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(57, 13)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "Frame rate"
        '
        'setfr_b
        '
        Me.setfr_b.Location = New System.Drawing.Point(129, 36)
        Me.setfr_b.Name = "setfr_b"
        Me.setfr_b.Size = New System.Drawing.Size(55, 23)
        Me.setfr_b.TabIndex = 9
        Me.setfr_b.Text = "Set"
        Me.setfr_b.UseVisualStyleBackColor = True
        '
        'setminfr_b
        '
        Me.setminfr_b.Location = New System.Drawing.Point(129, 58)
        Me.setminfr_b.Name = "setminfr_b"
        Me.setminfr_b.Size = New System.Drawing.Size(55, 23)
        Me.setminfr_b.TabIndex = 9
        Me.setminfr_b.Text = "Set min"
        Me.setminfr_b.UseVisualStyleBackColor = True
        '
        'setmaxfr_b
        '
        Me.setmaxfr_b.Location = New System.Drawing.Point(129, 14)
        Me.setmaxfr_b.Name = "setmaxfr_b"
        Me.setmaxfr_b.Size = New System.Drawing.Size(55, 23)
        Me.setmaxfr_b.TabIndex = 9
        Me.setmaxfr_b.Text = "Set max "
        Me.setmaxfr_b.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(112, 100)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(25, 13)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Exp"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(244, 100)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "B"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(218, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(15, 13)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "G"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(190, 100)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(15, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "R"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(166, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(18, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "All"
        '
        'bgain_trb
        '
        Me.bgain_trb.Location = New System.Drawing.Point(242, 119)
        Me.bgain_trb.Maximum = 160
        Me.bgain_trb.Name = "bgain_trb"
        Me.bgain_trb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.bgain_trb.Size = New System.Drawing.Size(45, 134)
        Me.bgain_trb.TabIndex = 7
        Me.bgain_trb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'ggain_trb
        '
        Me.ggain_trb.Location = New System.Drawing.Point(217, 119)
        Me.ggain_trb.Maximum = 160
        Me.ggain_trb.Name = "ggain_trb"
        Me.ggain_trb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ggain_trb.Size = New System.Drawing.Size(45, 134)
        Me.ggain_trb.TabIndex = 7
        Me.ggain_trb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'rgain_trb
        '
        Me.rgain_trb.Location = New System.Drawing.Point(191, 119)
        Me.rgain_trb.Maximum = 160
        Me.rgain_trb.Name = "rgain_trb"
        Me.rgain_trb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.rgain_trb.Size = New System.Drawing.Size(45, 134)
        Me.rgain_trb.TabIndex = 7
        Me.rgain_trb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'gainall_trb
        '
        Me.gainall_trb.Location = New System.Drawing.Point(166, 119)
        Me.gainall_trb.Maximum = 160
        Me.gainall_trb.Name = "gainall_trb"
        Me.gainall_trb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.gainall_trb.Size = New System.Drawing.Size(45, 134)
        Me.gainall_trb.TabIndex = 7
        Me.gainall_trb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'exp_trb
        '
        Me.exp_trb.Location = New System.Drawing.Point(115, 119)
        Me.exp_trb.Maximum = 100
        Me.exp_trb.Name = "exp_trb"
        Me.exp_trb.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.exp_trb.Size = New System.Drawing.Size(45, 134)
        Me.exp_trb.TabIndex = 7
        Me.exp_trb.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.inverted_chb)
        Me.GroupBox7.Controls.Add(Me.snapres_l)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Controls.Add(Me.pulse_b)
        Me.GroupBox7.Controls.Add(Me.tout_tb)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 115)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(97, 173)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Triggering"
        '
        'inverted_chb
        '
        Me.inverted_chb.AutoSize = True
        Me.inverted_chb.Location = New System.Drawing.Point(9, 54)
        Me.inverted_chb.Name = "inverted_chb"
        Me.inverted_chb.Size = New System.Drawing.Size(65, 17)
        Me.inverted_chb.TabIndex = 7
        Me.inverted_chb.Text = "Inverted"
        Me.inverted_chb.UseVisualStyleBackColor = True
        '
        'snapres_l
        '
        Me.snapres_l.AutoSize = True
        Me.snapres_l.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.snapres_l.Location = New System.Drawing.Point(7, 125)
        Me.snapres_l.Name = "snapres_l"
        Me.snapres_l.Size = New System.Drawing.Size(37, 13)
        Me.snapres_l.TabIndex = 6
        Me.snapres_l.Text = "Result"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Timeout (ms)"
        '
        'pulse_b
        '
        Me.pulse_b.Location = New System.Drawing.Point(9, 25)
        Me.pulse_b.Name = "pulse_b"
        Me.pulse_b.Size = New System.Drawing.Size(82, 23)
        Me.pulse_b.TabIndex = 4
        Me.pulse_b.Text = "Snap mode"
        Me.pulse_b.UseVisualStyleBackColor = True
        '
        'tout_tb
        '
        Me.tout_tb.Location = New System.Drawing.Point(7, 90)
        Me.tout_tb.Name = "tout_tb"
        Me.tout_tb.Size = New System.Drawing.Size(65, 20)
        Me.tout_tb.TabIndex = 5
        Me.tout_tb.Text = "5000"
        '
        'show_b
        '
        Me.show_b.Location = New System.Drawing.Point(12, 49)
        Me.show_b.Name = "show_b"
        Me.show_b.Size = New System.Drawing.Size(68, 23)
        Me.show_b.TabIndex = 4
        Me.show_b.Text = "Start"
        Me.show_b.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.freq_l)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.update_b)
        Me.GroupBox3.Location = New System.Drawing.Point(277, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(245, 306)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Camera settings"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.height_l)
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Controls.Add(Me.width_l)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.starty_l)
        Me.GroupBox8.Controls.Add(Me.Label23)
        Me.GroupBox8.Controls.Add(Me.startx_l)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 179)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(82, 121)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Frame"
        '
        'height_l
        '
        Me.height_l.AutoSize = True
        Me.height_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.height_l.Location = New System.Drawing.Point(32, 91)
        Me.height_l.Name = "height_l"
        Me.height_l.Size = New System.Drawing.Size(24, 15)
        Me.height_l.TabIndex = 2
        Me.height_l.Text = "     "
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 91)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(15, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "H"
        '
        'width_l
        '
        Me.width_l.AutoSize = True
        Me.width_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.width_l.Location = New System.Drawing.Point(33, 69)
        Me.width_l.Name = "width_l"
        Me.width_l.Size = New System.Drawing.Size(24, 15)
        Me.width_l.TabIndex = 2
        Me.width_l.Text = "     "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 69)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(18, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "W"
        '
        'starty_l
        '
        Me.starty_l.AutoSize = True
        Me.starty_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.starty_l.Location = New System.Drawing.Point(33, 42)
        Me.starty_l.Name = "starty_l"
        Me.starty_l.Size = New System.Drawing.Size(24, 15)
        Me.starty_l.TabIndex = 2
        Me.starty_l.Text = "     "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(14, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "Y"
        '
        'startx_l
        '
        Me.startx_l.AutoSize = True
        Me.startx_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.startx_l.Location = New System.Drawing.Point(33, 21)
        Me.startx_l.Name = "startx_l"
        Me.startx_l.Size = New System.Drawing.Size(24, 15)
        Me.startx_l.TabIndex = 2
        Me.startx_l.Text = "     "
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 21)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(14, 13)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "X"
        '
        'freq_l
        '
        Me.freq_l.AutoSize = True
        Me.freq_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.freq_l.Location = New System.Drawing.Point(15, 160)
        Me.freq_l.Name = "freq_l"
        Me.freq_l.Size = New System.Drawing.Size(48, 15)
        Me.freq_l.TabIndex = 6
        Me.freq_l.Text = "             "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 144)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(85, 13)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Frequency(MHz)"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.fratemax_l)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.fratemin_l)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.frate_l)
        Me.GroupBox6.Location = New System.Drawing.Point(94, 144)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(145, 90)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Frame rate"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(84, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Max"
        '
        'fratemax_l
        '
        Me.fratemax_l.AutoSize = True
        Me.fratemax_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fratemax_l.Location = New System.Drawing.Point(87, 32)
        Me.fratemax_l.Name = "fratemax_l"
        Me.fratemax_l.Size = New System.Drawing.Size(42, 15)
        Me.fratemax_l.TabIndex = 2
        Me.fratemax_l.Text = "           "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Min"
        '
        'fratemin_l
        '
        Me.fratemin_l.AutoSize = True
        Me.fratemin_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fratemin_l.Location = New System.Drawing.Point(9, 32)
        Me.fratemin_l.Name = "fratemin_l"
        Me.fratemin_l.Size = New System.Drawing.Size(42, 15)
        Me.fratemin_l.TabIndex = 2
        Me.fratemin_l.Text = "           "
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Current"
        '
        'frate_l
        '
        Me.frate_l.AutoSize = True
        Me.frate_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.frate_l.Location = New System.Drawing.Point(9, 69)
        Me.frate_l.Name = "frate_l"
        Me.frate_l.Size = New System.Drawing.Size(42, 15)
        Me.frate_l.TabIndex = 2
        Me.frate_l.Text = "           "
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.gain_l)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 27)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(82, 111)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Gain"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Current"
        '
        'gain_l
        '
        Me.gain_l.AutoSize = True
        Me.gain_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gain_l.Location = New System.Drawing.Point(9, 43)
        Me.gain_l.Name = "gain_l"
        Me.gain_l.Size = New System.Drawing.Size(42, 15)
        Me.gain_l.TabIndex = 2
        Me.gain_l.Text = "           "
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.expmax_l)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.expmin_l)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.exp_l)
        Me.GroupBox4.Location = New System.Drawing.Point(94, 27)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(145, 111)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Exposure (ms)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(84, 69)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Max"
        '
        'expmax_l
        '
        Me.expmax_l.AutoSize = True
        Me.expmax_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.expmax_l.Location = New System.Drawing.Point(87, 85)
        Me.expmax_l.Name = "expmax_l"
        Me.expmax_l.Size = New System.Drawing.Size(42, 15)
        Me.expmax_l.TabIndex = 2
        Me.expmax_l.Text = "           "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Min"
        '
        'expmin_l
        '
        Me.expmin_l.AutoSize = True
        Me.expmin_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.expmin_l.Location = New System.Drawing.Point(9, 85)
        Me.expmin_l.Name = "expmin_l"
        Me.expmin_l.Size = New System.Drawing.Size(42, 15)
        Me.expmin_l.TabIndex = 2
        Me.expmin_l.Text = "           "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Current"
        '
        'exp_l
        '
        Me.exp_l.AutoSize = True
        Me.exp_l.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.exp_l.Location = New System.Drawing.Point(9, 43)
        Me.exp_l.Name = "exp_l"
        Me.exp_l.Size = New System.Drawing.Size(42, 15)
        Me.exp_l.TabIndex = 2
        Me.exp_l.Text = "           "
        '
        'update_b
        '
        Me.update_b.Location = New System.Drawing.Point(94, 248)
        Me.update_b.Name = "update_b"
        Me.update_b.Size = New System.Drawing.Size(68, 23)
        Me.update_b.TabIndex = 1
        Me.update_b.Text = "Update"
        Me.update_b.UseVisualStyleBackColor = True
        '
        'stream_b
        '
        Me.stream_b.Location = New System.Drawing.Point(12, 19)
        Me.stream_b.Name = "stream_b"
        Me.stream_b.Size = New System.Drawing.Size(68, 23)
        Me.stream_b.TabIndex = 0
        Me.stream_b.Text = "Stream On"
        Me.stream_b.UseVisualStyleBackColor = True
        '
        'video_pb
        '
        Me.video_pb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.video_pb.Location = New System.Drawing.Point(43, 363)
        Me.video_pb.Name = "video_pb"
        Me.video_pb.Size = New System.Drawing.Size(624, 320)
        Me.video_pb.TabIndex = 4
        Me.video_pb.TabStop = False
        '
        'reset_b
        '
        Me.reset_b.Location = New System.Drawing.Point(12, 296)
        Me.reset_b.Name = "reset_b"
        Me.reset_b.Size = New System.Drawing.Size(75, 23)
        Me.reset_b.TabIndex = 14
        Me.reset_b.Text = "Reset"
        Me.reset_b.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 693)
        Me.Controls.Add(Me.video_pb)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "Form1"
        Me.Text = "Demo smx15m5X"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.bgain_trb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ggain_trb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgain_trb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gainall_trb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.exp_trb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.video_pb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents res_l As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents maxh_l As System.Windows.Forms.Label
    Friend WithEvents maxw_l As System.Windows.Forms.Label
    Friend WithEvents sensor_l As System.Windows.Forms.Label
    Friend WithEvents sernum_l As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents stream_b As System.Windows.Forms.Button
    Friend WithEvents update_b As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents gain_l As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents exp_l As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents fratemax_l As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents fratemin_l As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents frate_l As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents expmax_l As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents expmin_l As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents frate_tb As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents setfr_b As System.Windows.Forms.Button
    Friend WithEvents setminfr_b As System.Windows.Forms.Button
    Friend WithEvents setmaxfr_b As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents bgain_trb As System.Windows.Forms.TrackBar
    Friend WithEvents ggain_trb As System.Windows.Forms.TrackBar
    Friend WithEvents rgain_trb As System.Windows.Forms.TrackBar
    Friend WithEvents gainall_trb As System.Windows.Forms.TrackBar
    Friend WithEvents exp_trb As System.Windows.Forms.TrackBar
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents inverted_chb As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pulse_b As System.Windows.Forms.Button
    Friend WithEvents tout_tb As System.Windows.Forms.TextBox
    Friend WithEvents show_b As System.Windows.Forms.Button
    Friend WithEvents freq_cb As System.Windows.Forms.ComboBox
    Friend WithEvents freq_l As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents video_pb As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents height_l As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents width_l As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents starty_l As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents startx_l As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents snapres_l As System.Windows.Forms.Label
    Friend WithEvents reset_b As System.Windows.Forms.Button

End Class
