Partial Class MusicPlayer
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER.  
    'DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MusicPlayer))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Ico1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimplyMixer = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlaybackOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.HeadphonesOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.MicrophoneInput = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeyboardTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnTopWin = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorSlider1 = New CSlider.ColorSlider()
        Me.ColorSlider2 = New CSlider.ColorSlider()
        Me.ColorSlider3 = New CSlider.ColorSlider()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SliderMic = New CSlider.ColorSlider()
        Me.LblTime = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblTime2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PitchA = New CSlider.ColorSlider()
        Me.PitchB = New CSlider.ColorSlider()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnMinimize = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pictureBoxTop = New System.Windows.Forms.PictureBox()
        Me.pictureBoxTop2 = New System.Windows.Forms.PictureBox()
        Me.VerticalBar2 = New System.Windows.Forms.PictureBox()
        Me.VerticalBar = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LBpm2 = New System.Windows.Forms.Label()
        Me.LBpm1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.MasterPeakL = New System.Windows.Forms.PictureBox()
        Me.MasterPeakR = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.AutoMix2 = New System.Windows.Forms.Button()
        Me.AutoSync = New System.Windows.Forms.CheckBox()
        Me.AutoMixMode = New System.Windows.Forms.Label()
        Me.Loop1 = New System.Windows.Forms.Button()
        Me.StartA = New System.Windows.Forms.Button()
        Me.EndA = New System.Windows.Forms.Button()
        Me.EndB = New System.Windows.Forms.Button()
        Me.StartB = New System.Windows.Forms.Button()
        Me.Loop2 = New System.Windows.Forms.Button()
        Me.AutoMix1 = New System.Windows.Forms.Button()
        Me.AutoBeat = New System.Windows.Forms.CheckBox()
        Me.LabelA1 = New System.Windows.Forms.Label()
        Me.LabelA2 = New System.Windows.Forms.Label()
        Me.LabelA4 = New System.Windows.Forms.Label()
        Me.LabelA3 = New System.Windows.Forms.Label()
        Me.LabelB4 = New System.Windows.Forms.Label()
        Me.LabelB3 = New System.Windows.Forms.Label()
        Me.LabelB2 = New System.Windows.Forms.Label()
        Me.LabelB1 = New System.Windows.Forms.Label()
        Me.AX2 = New System.Windows.Forms.Label()
        Me.Adia2 = New System.Windows.Forms.Label()
        Me.Bdia2 = New System.Windows.Forms.Label()
        Me.BX2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.APitch = New CSlider.ColorSlider()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.BPitch = New CSlider.ColorSlider()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BackTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToPlaylistTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Play1Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Play2Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PlayDeckA = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlayDeckB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DetectBpmTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.BpmX2Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bpmdia2Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DetectKeyTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetTimeZoneTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zone1Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zone2Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zone3Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zone4Tool = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoMixModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpeedUpTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.HardTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImmediateTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtendTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveFromPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxTop2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VerticalBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VerticalBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterPeakL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterPeakR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ico1, Me.SimplyMixer, Me.SetTool, Me.OnTopWin})
        Me.MenuStrip1.Location = New System.Drawing.Point(2, 2)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(796, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Ico1
        '
        Me.Ico1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Ico1.Image = My.Resources.Resources.SP_fan
        Me.Ico1.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Ico1.Name = "Ico1"
        Me.Ico1.Size = New System.Drawing.Size(32, 24)
        Me.Ico1.Tag = "Locked"
        '
        'SimplyMixer
        '
        Me.SimplyMixer.ForeColor = System.Drawing.Color.Cyan
        Me.SimplyMixer.Name = "SimplyMixer"
        Me.SimplyMixer.Padding = New System.Windows.Forms.Padding(2)
        Me.SimplyMixer.Size = New System.Drawing.Size(83, 24)
        Me.SimplyMixer.Tag = "Locked"
        Me.SimplyMixer.Text = "Simply Mixer"
        '
        'SetTool
        '
        Me.SetTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlaybackOutput, Me.HeadphonesOutput, Me.MicrophoneInput, Me.KeyboardTool})
        Me.SetTool.ForeColor = System.Drawing.Color.White
        Me.SetTool.Name = "SetTool"
        Me.SetTool.Size = New System.Drawing.Size(61, 24)
        Me.SetTool.Text = "Options"
        '
        'PlaybackOutput
        '
        Me.PlaybackOutput.ForeColor = System.Drawing.Color.Black
        Me.PlaybackOutput.Name = "PlaybackOutput"
        Me.PlaybackOutput.Padding = New System.Windows.Forms.Padding(2)
        Me.PlaybackOutput.Size = New System.Drawing.Size(186, 24)
        Me.PlaybackOutput.Text = "Playback Output"
        '
        'HeadphonesOutput
        '
        Me.HeadphonesOutput.ForeColor = System.Drawing.Color.Black
        Me.HeadphonesOutput.Name = "HeadphonesOutput"
        Me.HeadphonesOutput.Padding = New System.Windows.Forms.Padding(2)
        Me.HeadphonesOutput.Size = New System.Drawing.Size(186, 24)
        Me.HeadphonesOutput.Text = "Headphones Output"
        '
        'MicrophoneInput
        '
        Me.MicrophoneInput.ForeColor = System.Drawing.Color.Black
        Me.MicrophoneInput.Name = "MicrophoneInput"
        Me.MicrophoneInput.Padding = New System.Windows.Forms.Padding(2)
        Me.MicrophoneInput.Size = New System.Drawing.Size(186, 24)
        Me.MicrophoneInput.Text = "Microphone Input"
        '
        'KeyboardTool
        '
        Me.KeyboardTool.Name = "KeyboardTool"
        Me.KeyboardTool.Size = New System.Drawing.Size(182, 22)
        Me.KeyboardTool.Text = "Keyboard"
        '
        'OnTopWin
        '
        Me.OnTopWin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnTop})
        Me.OnTopWin.ForeColor = System.Drawing.Color.White
        Me.OnTopWin.Name = "OnTopWin"
        Me.OnTopWin.Padding = New System.Windows.Forms.Padding(2)
        Me.OnTopWin.Size = New System.Drawing.Size(59, 24)
        Me.OnTopWin.Text = "Window"
        '
        'OnTop
        '
        Me.OnTop.Checked = True
        Me.OnTop.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnTop.Name = "OnTop"
        Me.OnTop.Size = New System.Drawing.Size(110, 22)
        Me.OnTop.Text = "OnTop"
        '
        'ColorSlider1
        '
        Me.ColorSlider1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ColorSlider1.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ColorSlider1.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ColorSlider1.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.ColorSlider1.ElapsedInnerColor = System.Drawing.Color.DarkRed
        Me.ColorSlider1.ElapsedPenColorBottom = System.Drawing.Color.Maroon
        Me.ColorSlider1.ElapsedPenColorTop = System.Drawing.Color.Maroon
        Me.ColorSlider1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.ColorSlider1.ForeColor = System.Drawing.Color.White
        Me.ColorSlider1.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ColorSlider1.Location = New System.Drawing.Point(233, 172)
        Me.ColorSlider1.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ColorSlider1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ColorSlider1.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ColorSlider1.Name = "ColorSlider1"
        Me.ColorSlider1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ColorSlider1.PenHeight = 8
        Me.ColorSlider1.ScaleDivisions = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ColorSlider1.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ColorSlider1.ShowDivisionsText = False
        Me.ColorSlider1.ShowSmallScale = False
        Me.ColorSlider1.Size = New System.Drawing.Size(43, 155)
        Me.ColorSlider1.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColorSlider1.TabIndex = 1
        Me.ColorSlider1.TabStop = False
        Me.ColorSlider1.Text = "ColorSlider1"
        Me.ColorSlider1.ThumbInnerColor = System.Drawing.Color.Maroon
        Me.ColorSlider1.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.ColorSlider1.ThumbPenColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.ColorSlider1.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.ColorSlider1.ThumbSize = New System.Drawing.Size(22, 12)
        Me.ColorSlider1.TickAdd = 0!
        Me.ColorSlider1.TickColor = System.Drawing.Color.White
        Me.ColorSlider1.TickDivide = 0!
        Me.ColorSlider1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'ColorSlider2
        '
        Me.ColorSlider2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorSlider2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ColorSlider2.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ColorSlider2.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ColorSlider2.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.ColorSlider2.ElapsedInnerColor = System.Drawing.Color.Teal
        Me.ColorSlider2.ElapsedPenColorBottom = System.Drawing.Color.DarkCyan
        Me.ColorSlider2.ElapsedPenColorTop = System.Drawing.Color.DarkCyan
        Me.ColorSlider2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.ColorSlider2.ForeColor = System.Drawing.Color.White
        Me.ColorSlider2.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ColorSlider2.Location = New System.Drawing.Point(522, 172)
        Me.ColorSlider2.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ColorSlider2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ColorSlider2.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ColorSlider2.Name = "ColorSlider2"
        Me.ColorSlider2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ColorSlider2.PenHeight = 8
        Me.ColorSlider2.ScaleDivisions = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ColorSlider2.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ColorSlider2.ShowDivisionsText = False
        Me.ColorSlider2.ShowSmallScale = False
        Me.ColorSlider2.Size = New System.Drawing.Size(43, 155)
        Me.ColorSlider2.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColorSlider2.TabIndex = 2
        Me.ColorSlider2.TabStop = False
        Me.ColorSlider2.Text = "ColorSlider2"
        Me.ColorSlider2.ThumbInnerColor = System.Drawing.Color.DarkCyan
        Me.ColorSlider2.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.ColorSlider2.ThumbPenColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.ColorSlider2.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.ColorSlider2.ThumbSize = New System.Drawing.Size(22, 12)
        Me.ColorSlider2.TickAdd = 0!
        Me.ColorSlider2.TickColor = System.Drawing.Color.White
        Me.ColorSlider2.TickDivide = 0!
        Me.ColorSlider2.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.ColorSlider2.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'ColorSlider3
        '
        Me.ColorSlider3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ColorSlider3.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ColorSlider3.BarPenColorBottom = System.Drawing.Color.DarkRed
        Me.ColorSlider3.BarPenColorTop = System.Drawing.Color.DarkRed
        Me.ColorSlider3.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.ColorSlider3.ElapsedInnerColor = System.Drawing.Color.Black
        Me.ColorSlider3.ElapsedPenColorBottom = System.Drawing.Color.Teal
        Me.ColorSlider3.ElapsedPenColorTop = System.Drawing.Color.Teal
        Me.ColorSlider3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.ColorSlider3.ForeColor = System.Drawing.Color.White
        Me.ColorSlider3.LargeChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColorSlider3.Location = New System.Drawing.Point(324, 370)
        Me.ColorSlider3.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ColorSlider3.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.ColorSlider3.MouseEffects = False
        Me.ColorSlider3.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ColorSlider3.MouseWheelBarPartitions = 10000000
        Me.ColorSlider3.Name = "ColorSlider3"
        Me.ColorSlider3.PenHeight = 10
        Me.ColorSlider3.PenOuterHeight = 2
        Me.ColorSlider3.ScaleDivisions = New Decimal(New Integer() {2, 0, 0, 0})
        Me.ColorSlider3.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ColorSlider3.ShowDivisionsText = False
        Me.ColorSlider3.ShowSmallScale = True
        Me.ColorSlider3.Size = New System.Drawing.Size(148, 36)
        Me.ColorSlider3.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ColorSlider3.TabIndex = 3
        Me.ColorSlider3.TabStop = False
        Me.ColorSlider3.Text = "ColorSlider3"
        Me.ColorSlider3.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.ColorSlider3.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.ColorSlider3.ThumbPenColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.ColorSlider3.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.ColorSlider3.ThumbSize = New System.Drawing.Size(18, 22)
        Me.ColorSlider3.TickAdd = 0!
        Me.ColorSlider3.TickColor = System.Drawing.Color.White
        Me.ColorSlider3.TickDivide = 0!
        Me.ColorSlider3.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.ColorSlider3.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Button5.FlatAppearance.BorderSize = 0
        Me.Button5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Location = New System.Drawing.Point(82, 352)
        Me.Button5.Margin = New System.Windows.Forms.Padding(4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(71, 27)
        Me.Button5.TabIndex = 38
        Me.Button5.Text = "Play/Pause"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Location = New System.Drawing.Point(161, 352)
        Me.Button6.Margin = New System.Windows.Forms.Padding(4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(51, 27)
        Me.Button6.TabIndex = 39
        Me.Button6.Text = "Stop"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Button7.FlatAppearance.BorderSize = 0
        Me.Button7.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.Location = New System.Drawing.Point(726, 352)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(51, 27)
        Me.Button7.TabIndex = 41
        Me.Button7.Text = "Stop"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button8.ForeColor = System.Drawing.Color.White
        Me.Button8.Location = New System.Drawing.Point(647, 352)
        Me.Button8.Margin = New System.Windows.Forms.Padding(4)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(71, 27)
        Me.Button8.TabIndex = 40
        Me.Button8.Text = "Play/Pause"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AllowDrop = True
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label2.Location = New System.Drawing.Point(570, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 155)
        Me.Label2.TabIndex = 42
        '
        'Label1
        '
        Me.Label1.AllowDrop = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label1.Location = New System.Drawing.Point(5, 189)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 155)
        Me.Label1.TabIndex = 43
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.Navy
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(524, 6)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(34, 22)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "Mic"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'SliderMic
        '
        Me.SliderMic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SliderMic.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.SliderMic.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.SliderMic.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.SliderMic.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.SliderMic.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.SliderMic.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(99, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.SliderMic.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(95, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.SliderMic.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.SliderMic.ForeColor = System.Drawing.Color.White
        Me.SliderMic.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SliderMic.Location = New System.Drawing.Point(563, 10)
        Me.SliderMic.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.SliderMic.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SliderMic.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SliderMic.Name = "SliderMic"
        Me.SliderMic.PenHeight = 8
        Me.SliderMic.ScaleDivisions = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SliderMic.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SliderMic.ShowDivisionsText = False
        Me.SliderMic.ShowSmallScale = False
        Me.SliderMic.Size = New System.Drawing.Size(143, 20)
        Me.SliderMic.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SliderMic.TabIndex = 51
        Me.SliderMic.TabStop = False
        Me.SliderMic.Text = "ColorSlider4"
        Me.SliderMic.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.SliderMic.ThumbOuterColor = System.Drawing.Color.DarkGray
        Me.SliderMic.ThumbPenColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.SliderMic.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.SliderMic.ThumbSize = New System.Drawing.Size(22, 12)
        Me.SliderMic.TickAdd = 0!
        Me.SliderMic.TickColor = System.Drawing.Color.White
        Me.SliderMic.TickDivide = 0!
        Me.SliderMic.TickStyle = System.Windows.Forms.TickStyle.None
        Me.SliderMic.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LblTime
        '
        Me.LblTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.LblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LblTime.ForeColor = System.Drawing.Color.White
        Me.LblTime.Location = New System.Drawing.Point(85, 170)
        Me.LblTime.Name = "LblTime"
        Me.LblTime.Size = New System.Drawing.Size(144, 19)
        Me.LblTime.TabIndex = 52
        Me.LblTime.Text = "00:00:00/00:00:00"
        Me.LblTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(6, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 19)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "DeckA"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(739, 170)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 19)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "DeckB"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblTime2
        '
        Me.LblTime2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTime2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.LblTime2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LblTime2.ForeColor = System.Drawing.Color.White
        Me.LblTime2.Location = New System.Drawing.Point(569, 170)
        Me.LblTime2.Name = "LblTime2"
        Me.LblTime2.Size = New System.Drawing.Size(158, 19)
        Me.LblTime2.TabIndex = 57
        Me.LblTime2.Text = "00:00:00/00:00:00"
        Me.LblTime2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(20, 440)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 18)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "Set Start (A1)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PitchA
        '
        Me.PitchA.BackColor = System.Drawing.Color.Transparent
        Me.PitchA.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PitchA.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.PitchA.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchA.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchA.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.PitchA.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.PitchA.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchA.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchA.Font = New System.Drawing.Font("Verdana", 6.2!)
        Me.PitchA.ForeColor = System.Drawing.Color.White
        Me.PitchA.LargeChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PitchA.Location = New System.Drawing.Point(268, 172)
        Me.PitchA.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.PitchA.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.PitchA.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.PitchA.MouseWheelBarPartitions = 10000000
        Me.PitchA.Name = "PitchA"
        Me.PitchA.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.PitchA.Padding = 1
        Me.PitchA.PenHeight = 10
        Me.PitchA.ScaleDivisions = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PitchA.ScaleSubDivisions = New Decimal(New Integer() {6, 0, 0, 0})
        Me.PitchA.ShowDivisionsText = False
        Me.PitchA.ShowSmallScale = True
        Me.PitchA.Size = New System.Drawing.Size(35, 155)
        Me.PitchA.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PitchA.TabIndex = 99
        Me.PitchA.TabStop = False
        Me.PitchA.Tag = "0"
        Me.PitchA.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PitchA.ThumbOuterColor = System.Drawing.Color.Silver
        Me.PitchA.ThumbPenColor = System.Drawing.Color.DarkGray
        Me.PitchA.ThumbRoundRectSize = New System.Drawing.Size(6, 6)
        Me.PitchA.ThumbSize = New System.Drawing.Size(18, 8)
        Me.PitchA.TickAdd = -1!
        Me.PitchA.TickColor = System.Drawing.Color.White
        Me.PitchA.TickDivide = 100!
        Me.PitchA.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.PitchA.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'PitchB
        '
        Me.PitchB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PitchB.BackColor = System.Drawing.Color.Transparent
        Me.PitchB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PitchB.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.PitchB.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchB.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchB.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.PitchB.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.PitchB.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchB.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.PitchB.Font = New System.Drawing.Font("Verdana", 6.2!)
        Me.PitchB.ForeColor = System.Drawing.Color.White
        Me.PitchB.LargeChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PitchB.Location = New System.Drawing.Point(495, 172)
        Me.PitchB.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.PitchB.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.PitchB.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.PitchB.MouseWheelBarPartitions = 10000000
        Me.PitchB.Name = "PitchB"
        Me.PitchB.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.PitchB.Padding = 1
        Me.PitchB.PenHeight = 10
        Me.PitchB.ScaleDivisions = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PitchB.ScaleSubDivisions = New Decimal(New Integer() {6, 0, 0, 0})
        Me.PitchB.ShowDivisionsText = False
        Me.PitchB.ShowSmallScale = True
        Me.PitchB.Size = New System.Drawing.Size(35, 155)
        Me.PitchB.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PitchB.TabIndex = 100
        Me.PitchB.TabStop = False
        Me.PitchB.Tag = "0"
        Me.PitchB.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PitchB.ThumbOuterColor = System.Drawing.Color.Silver
        Me.PitchB.ThumbPenColor = System.Drawing.Color.DarkGray
        Me.PitchB.ThumbRoundRectSize = New System.Drawing.Size(6, 6)
        Me.PitchB.ThumbSize = New System.Drawing.Size(18, 8)
        Me.PitchB.TickAdd = -1!
        Me.PitchB.TickColor = System.Drawing.Color.White
        Me.PitchB.TickDivide = 100!
        Me.PitchB.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.PitchB.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "headphones1.png")
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnClose.Font = New System.Drawing.Font("Segoe MDL2 Assets", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BtnClose.ForeColor = System.Drawing.Color.White
        Me.BtnClose.Location = New System.Drawing.Point(764, 0)
        Me.BtnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(36, 28)
        Me.BtnClose.TabIndex = 107
        Me.BtnClose.Text = "C"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'BtnMinimize
        '
        Me.BtnMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.BtnMinimize.FlatAppearance.BorderSize = 0
        Me.BtnMinimize.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.BtnMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMinimize.Font = New System.Drawing.Font("Segoe MDL2 Assets", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BtnMinimize.ForeColor = System.Drawing.Color.White
        Me.BtnMinimize.Location = New System.Drawing.Point(730, 3)
        Me.BtnMinimize.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnMinimize.Name = "BtnMinimize"
        Me.BtnMinimize.Size = New System.Drawing.Size(28, 25)
        Me.BtnMinimize.TabIndex = 108
        Me.BtnMinimize.Text = "M"
        Me.BtnMinimize.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnMinimize.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button3.ImageIndex = 0
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(533, 330)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(23, 20)
        Me.Button3.TabIndex = 102
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button2.ImageIndex = 0
        Me.Button2.ImageList = Me.ImageList1
        Me.Button2.Location = New System.Drawing.Point(242, 330)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(23, 20)
        Me.Button2.TabIndex = 101
        Me.Button2.UseVisualStyleBackColor = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PictureBox3.BackColor = System.Drawing.Color.Black
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox3.Location = New System.Drawing.Point(450, 137)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(30, 17)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 55
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.PictureBox2.BackColor = System.Drawing.Color.Black
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Location = New System.Drawing.Point(318, 137)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(30, 17)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 53
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(563, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(143, 12)
        Me.PictureBox1.TabIndex = 49
        Me.PictureBox1.TabStop = False
        '
        'pictureBoxTop
        '
        Me.pictureBoxTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.pictureBoxTop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pictureBoxTop.Location = New System.Drawing.Point(6, 135)
        Me.pictureBoxTop.Name = "pictureBoxTop"
        Me.pictureBoxTop.Size = New System.Drawing.Size(305, 30)
        Me.pictureBoxTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBoxTop.TabIndex = 44
        Me.pictureBoxTop.TabStop = False
        '
        'pictureBoxTop2
        '
        Me.pictureBoxTop2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictureBoxTop2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.pictureBoxTop2.Location = New System.Drawing.Point(488, 135)
        Me.pictureBoxTop2.Name = "pictureBoxTop2"
        Me.pictureBoxTop2.Size = New System.Drawing.Size(305, 30)
        Me.pictureBoxTop2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBoxTop2.TabIndex = 48
        Me.pictureBoxTop2.TabStop = False
        '
        'VerticalBar2
        '
        Me.VerticalBar2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.VerticalBar2.Location = New System.Drawing.Point(402, 172)
        Me.VerticalBar2.Name = "VerticalBar2"
        Me.VerticalBar2.Size = New System.Drawing.Size(14, 140)
        Me.VerticalBar2.TabIndex = 47
        Me.VerticalBar2.TabStop = False
        '
        'VerticalBar
        '
        Me.VerticalBar.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.VerticalBar.Location = New System.Drawing.Point(382, 172)
        Me.VerticalBar.Name = "VerticalBar"
        Me.VerticalBar.Size = New System.Drawing.Size(14, 140)
        Me.VerticalBar.TabIndex = 46
        Me.VerticalBar.TabStop = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(268, 331)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 17)
        Me.Label7.TabIndex = 109
        Me.Label7.Text = "Tempo"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(494, 331)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 17)
        Me.Label8.TabIndex = 110
        Me.Label8.Text = "Tempo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.Black
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox4.Location = New System.Drawing.Point(2, 30)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(795, 51)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 111
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.BackColor = System.Drawing.Color.Black
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox5.Location = New System.Drawing.Point(2, 82)
        Me.PictureBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(795, 51)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 112
        Me.PictureBox5.TabStop = False
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(422, 180)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 17)
        Me.Label9.TabIndex = 113
        Me.Label9.Text = "BpmB"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBpm2
        '
        Me.LBpm2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LBpm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.LBpm2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LBpm2.ForeColor = System.Drawing.Color.Gold
        Me.LBpm2.Location = New System.Drawing.Point(423, 200)
        Me.LBpm2.Name = "LBpm2"
        Me.LBpm2.Size = New System.Drawing.Size(45, 18)
        Me.LBpm2.TabIndex = 114
        Me.LBpm2.Text = "-"
        Me.LBpm2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LBpm1
        '
        Me.LBpm1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LBpm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.LBpm1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LBpm1.ForeColor = System.Drawing.Color.Gold
        Me.LBpm1.Location = New System.Drawing.Point(332, 200)
        Me.LBpm1.Name = "LBpm1"
        Me.LBpm1.Size = New System.Drawing.Size(45, 18)
        Me.LBpm1.TabIndex = 116
        Me.LBpm1.Text = "-"
        Me.LBpm1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(331, 180)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 17)
        Me.Label11.TabIndex = 115
        Me.Label11.Text = "BpmA"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button10
        '
        Me.Button10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button10.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Button10.FlatAppearance.BorderSize = 0
        Me.Button10.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Button10.ForeColor = System.Drawing.Color.White
        Me.Button10.Location = New System.Drawing.Point(330, 283)
        Me.Button10.Margin = New System.Windows.Forms.Padding(4)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(45, 28)
        Me.Button10.TabIndex = 117
        Me.Button10.Text = "SyncA"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button11.BackColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Button11.FlatAppearance.BorderSize = 0
        Me.Button11.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(423, 283)
        Me.Button11.Margin = New System.Windows.Forms.Padding(4)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(45, 28)
        Me.Button11.TabIndex = 118
        Me.Button11.Text = "SyncB"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'MasterPeakL
        '
        Me.MasterPeakL.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.MasterPeakL.Location = New System.Drawing.Point(310, 5)
        Me.MasterPeakL.Name = "MasterPeakL"
        Me.MasterPeakL.Size = New System.Drawing.Size(180, 11)
        Me.MasterPeakL.TabIndex = 119
        Me.MasterPeakL.TabStop = False
        '
        'MasterPeakR
        '
        Me.MasterPeakR.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.MasterPeakR.Location = New System.Drawing.Point(310, 17)
        Me.MasterPeakR.Name = "MasterPeakR"
        Me.MasterPeakR.Size = New System.Drawing.Size(180, 11)
        Me.MasterPeakR.TabIndex = 120
        Me.MasterPeakR.TabStop = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(380, 314)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(18, 15)
        Me.Label12.TabIndex = 122
        Me.Label12.Text = "A"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(401, 314)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(18, 15)
        Me.Label13.TabIndex = 123
        Me.Label13.Text = "B"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AutoMix2
        '
        Me.AutoMix2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AutoMix2.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.AutoMix2.FlatAppearance.BorderSize = 0
        Me.AutoMix2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.AutoMix2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AutoMix2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.AutoMix2.ForeColor = System.Drawing.Color.White
        Me.AutoMix2.Location = New System.Drawing.Point(495, 366)
        Me.AutoMix2.Margin = New System.Windows.Forms.Padding(4)
        Me.AutoMix2.Name = "AutoMix2"
        Me.AutoMix2.Size = New System.Drawing.Size(61, 40)
        Me.AutoMix2.TabIndex = 124
        Me.AutoMix2.Text = "AutoMix" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ">>> B"
        Me.AutoMix2.UseVisualStyleBackColor = False
        '
        'AutoSync
        '
        Me.AutoSync.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AutoSync.AutoSize = True
        Me.AutoSync.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AutoSync.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.AutoSync.FlatAppearance.CheckedBackColor = System.Drawing.Color.Black
        Me.AutoSync.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.AutoSync.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Black
        Me.AutoSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.AutoSync.ForeColor = System.Drawing.Color.White
        Me.AutoSync.Location = New System.Drawing.Point(411, 331)
        Me.AutoSync.Name = "AutoSync"
        Me.AutoSync.Size = New System.Drawing.Size(56, 31)
        Me.AutoSync.TabIndex = 125
        Me.AutoSync.Text = "AutoSync"
        Me.AutoSync.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.AutoSync.UseVisualStyleBackColor = True
        '
        'AutoMixMode
        '
        Me.AutoMixMode.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AutoMixMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.AutoMixMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.AutoMixMode.ForeColor = System.Drawing.Color.White
        Me.AutoMixMode.Location = New System.Drawing.Point(324, 410)
        Me.AutoMixMode.Name = "AutoMixMode"
        Me.AutoMixMode.Size = New System.Drawing.Size(148, 38)
        Me.AutoMixMode.TabIndex = 126
        Me.AutoMixMode.Text = "AutoMix Mode:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Normal"
        Me.AutoMixMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Loop1
        '
        Me.Loop1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Loop1.FlatAppearance.BorderSize = 0
        Me.Loop1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Loop1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Loop1.ForeColor = System.Drawing.Color.White
        Me.Loop1.Location = New System.Drawing.Point(87, 390)
        Me.Loop1.Margin = New System.Windows.Forms.Padding(4)
        Me.Loop1.Name = "Loop1"
        Me.Loop1.Size = New System.Drawing.Size(61, 27)
        Me.Loop1.TabIndex = 127
        Me.Loop1.Text = "Loop 4"
        Me.Loop1.UseVisualStyleBackColor = False
        '
        'StartA
        '
        Me.StartA.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.StartA.FlatAppearance.BorderSize = 0
        Me.StartA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.StartA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.StartA.ForeColor = System.Drawing.Color.White
        Me.StartA.Location = New System.Drawing.Point(23, 390)
        Me.StartA.Margin = New System.Windows.Forms.Padding(4)
        Me.StartA.Name = "StartA"
        Me.StartA.Size = New System.Drawing.Size(34, 27)
        Me.StartA.TabIndex = 128
        Me.StartA.Text = "A1"
        Me.StartA.UseVisualStyleBackColor = False
        '
        'EndA
        '
        Me.EndA.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.EndA.FlatAppearance.BorderSize = 0
        Me.EndA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EndA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.EndA.ForeColor = System.Drawing.Color.White
        Me.EndA.Location = New System.Drawing.Point(178, 390)
        Me.EndA.Margin = New System.Windows.Forms.Padding(4)
        Me.EndA.Name = "EndA"
        Me.EndA.Size = New System.Drawing.Size(34, 27)
        Me.EndA.TabIndex = 129
        Me.EndA.Text = "B1"
        Me.EndA.UseVisualStyleBackColor = False
        '
        'EndB
        '
        Me.EndB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EndB.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.EndB.FlatAppearance.BorderSize = 0
        Me.EndB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EndB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.EndB.ForeColor = System.Drawing.Color.White
        Me.EndB.Location = New System.Drawing.Point(742, 390)
        Me.EndB.Margin = New System.Windows.Forms.Padding(4)
        Me.EndB.Name = "EndB"
        Me.EndB.Size = New System.Drawing.Size(35, 27)
        Me.EndB.TabIndex = 132
        Me.EndB.Text = "B2"
        Me.EndB.UseVisualStyleBackColor = False
        '
        'StartB
        '
        Me.StartB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartB.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.StartB.FlatAppearance.BorderSize = 0
        Me.StartB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.StartB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.StartB.ForeColor = System.Drawing.Color.White
        Me.StartB.Location = New System.Drawing.Point(588, 390)
        Me.StartB.Margin = New System.Windows.Forms.Padding(4)
        Me.StartB.Name = "StartB"
        Me.StartB.Size = New System.Drawing.Size(34, 27)
        Me.StartB.TabIndex = 131
        Me.StartB.Text = "A2"
        Me.StartB.UseVisualStyleBackColor = False
        '
        'Loop2
        '
        Me.Loop2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Loop2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Loop2.FlatAppearance.BorderSize = 0
        Me.Loop2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Loop2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Loop2.ForeColor = System.Drawing.Color.White
        Me.Loop2.Location = New System.Drawing.Point(652, 390)
        Me.Loop2.Margin = New System.Windows.Forms.Padding(4)
        Me.Loop2.Name = "Loop2"
        Me.Loop2.Size = New System.Drawing.Size(61, 27)
        Me.Loop2.TabIndex = 130
        Me.Loop2.Text = "Loop 4"
        Me.Loop2.UseVisualStyleBackColor = False
        '
        'AutoMix1
        '
        Me.AutoMix1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AutoMix1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.AutoMix1.FlatAppearance.BorderSize = 0
        Me.AutoMix1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.AutoMix1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AutoMix1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.AutoMix1.ForeColor = System.Drawing.Color.White
        Me.AutoMix1.Location = New System.Drawing.Point(242, 366)
        Me.AutoMix1.Margin = New System.Windows.Forms.Padding(4)
        Me.AutoMix1.Name = "AutoMix1"
        Me.AutoMix1.Size = New System.Drawing.Size(61, 40)
        Me.AutoMix1.TabIndex = 133
        Me.AutoMix1.Text = "AutoMix" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A <<<"
        Me.AutoMix1.UseVisualStyleBackColor = False
        '
        'AutoBeat
        '
        Me.AutoBeat.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AutoBeat.AutoSize = True
        Me.AutoBeat.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AutoBeat.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.AutoBeat.FlatAppearance.CheckedBackColor = System.Drawing.Color.Black
        Me.AutoBeat.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Black
        Me.AutoBeat.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Black
        Me.AutoBeat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.AutoBeat.ForeColor = System.Drawing.Color.White
        Me.AutoBeat.Location = New System.Drawing.Point(332, 331)
        Me.AutoBeat.Name = "AutoBeat"
        Me.AutoBeat.Size = New System.Drawing.Size(56, 31)
        Me.AutoBeat.TabIndex = 134
        Me.AutoBeat.Text = "BeatSync"
        Me.AutoBeat.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.AutoBeat.UseVisualStyleBackColor = True
        '
        'LabelA1
        '
        Me.LabelA1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelA1.BackColor = System.Drawing.Color.Black
        Me.LabelA1.ForeColor = System.Drawing.Color.White
        Me.LabelA1.Location = New System.Drawing.Point(354, 135)
        Me.LabelA1.Name = "LabelA1"
        Me.LabelA1.Size = New System.Drawing.Size(18, 8)
        Me.LabelA1.TabIndex = 135
        Me.LabelA1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelA2
        '
        Me.LabelA2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelA2.BackColor = System.Drawing.Color.Black
        Me.LabelA2.ForeColor = System.Drawing.Color.White
        Me.LabelA2.Location = New System.Drawing.Point(378, 135)
        Me.LabelA2.Name = "LabelA2"
        Me.LabelA2.Size = New System.Drawing.Size(18, 8)
        Me.LabelA2.TabIndex = 136
        Me.LabelA2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelA4
        '
        Me.LabelA4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelA4.BackColor = System.Drawing.Color.Black
        Me.LabelA4.ForeColor = System.Drawing.Color.White
        Me.LabelA4.Location = New System.Drawing.Point(426, 135)
        Me.LabelA4.Name = "LabelA4"
        Me.LabelA4.Size = New System.Drawing.Size(18, 8)
        Me.LabelA4.TabIndex = 138
        Me.LabelA4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelA3
        '
        Me.LabelA3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelA3.BackColor = System.Drawing.Color.Black
        Me.LabelA3.ForeColor = System.Drawing.Color.White
        Me.LabelA3.Location = New System.Drawing.Point(402, 135)
        Me.LabelA3.Name = "LabelA3"
        Me.LabelA3.Size = New System.Drawing.Size(18, 8)
        Me.LabelA3.TabIndex = 137
        Me.LabelA3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelB4
        '
        Me.LabelB4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelB4.BackColor = System.Drawing.Color.Black
        Me.LabelB4.ForeColor = System.Drawing.Color.White
        Me.LabelB4.Location = New System.Drawing.Point(426, 146)
        Me.LabelB4.Name = "LabelB4"
        Me.LabelB4.Size = New System.Drawing.Size(18, 8)
        Me.LabelB4.TabIndex = 142
        Me.LabelB4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelB3
        '
        Me.LabelB3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelB3.BackColor = System.Drawing.Color.Black
        Me.LabelB3.ForeColor = System.Drawing.Color.White
        Me.LabelB3.Location = New System.Drawing.Point(402, 146)
        Me.LabelB3.Name = "LabelB3"
        Me.LabelB3.Size = New System.Drawing.Size(18, 8)
        Me.LabelB3.TabIndex = 141
        Me.LabelB3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelB2
        '
        Me.LabelB2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelB2.BackColor = System.Drawing.Color.Black
        Me.LabelB2.ForeColor = System.Drawing.Color.White
        Me.LabelB2.Location = New System.Drawing.Point(378, 146)
        Me.LabelB2.Name = "LabelB2"
        Me.LabelB2.Size = New System.Drawing.Size(18, 8)
        Me.LabelB2.TabIndex = 140
        Me.LabelB2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelB1
        '
        Me.LabelB1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LabelB1.BackColor = System.Drawing.Color.Black
        Me.LabelB1.ForeColor = System.Drawing.Color.White
        Me.LabelB1.Location = New System.Drawing.Point(354, 146)
        Me.LabelB1.Name = "LabelB1"
        Me.LabelB1.Size = New System.Drawing.Size(18, 8)
        Me.LabelB1.TabIndex = 139
        Me.LabelB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AX2
        '
        Me.AX2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.AX2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.AX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.AX2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.AX2.Location = New System.Drawing.Point(341, 222)
        Me.AX2.Name = "AX2"
        Me.AX2.Size = New System.Drawing.Size(18, 17)
        Me.AX2.TabIndex = 143
        Me.AX2.Text = "X2"
        Me.AX2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Adia2
        '
        Me.Adia2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Adia2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Adia2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Adia2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Adia2.Location = New System.Drawing.Point(355, 222)
        Me.Adia2.Name = "Adia2"
        Me.Adia2.Size = New System.Drawing.Size(18, 17)
        Me.Adia2.TabIndex = 144
        Me.Adia2.Text = "/2"
        Me.Adia2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Bdia2
        '
        Me.Bdia2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Bdia2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Bdia2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Bdia2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Bdia2.Location = New System.Drawing.Point(445, 222)
        Me.Bdia2.Name = "Bdia2"
        Me.Bdia2.Size = New System.Drawing.Size(18, 17)
        Me.Bdia2.TabIndex = 146
        Me.Bdia2.Text = "/2"
        Me.Bdia2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BX2
        '
        Me.BX2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BX2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.BX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.BX2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.BX2.Location = New System.Drawing.Point(429, 222)
        Me.BX2.Name = "BX2"
        Me.BX2.Size = New System.Drawing.Size(18, 17)
        Me.BX2.TabIndex = 145
        Me.BX2.Text = "X2"
        Me.BX2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Black
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(8, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 19)
        Me.Label14.TabIndex = 147
        Me.Label14.Text = "DeckA"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Black
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(8, 94)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(57, 19)
        Me.Label15.TabIndex = 148
        Me.Label15.Text = "DeckB"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Visible = False
        '
        'APitch
        '
        Me.APitch.BackColor = System.Drawing.Color.Transparent
        Me.APitch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.APitch.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.APitch.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.APitch.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.APitch.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.APitch.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.APitch.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.APitch.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.APitch.Font = New System.Drawing.Font("Verdana", 6.2!)
        Me.APitch.ForeColor = System.Drawing.Color.White
        Me.APitch.LargeChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.APitch.Location = New System.Drawing.Point(298, 191)
        Me.APitch.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.APitch.Minimum = New Decimal(New Integer() {12, 0, 0, -2147483648})
        Me.APitch.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.APitch.MouseWheelBarPartitions = 10000000
        Me.APitch.Name = "APitch"
        Me.APitch.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.APitch.Padding = 1
        Me.APitch.PenHeight = 4
        Me.APitch.ScaleDivisions = New Decimal(New Integer() {2, 0, 0, 0})
        Me.APitch.ScaleSubDivisions = New Decimal(New Integer() {4, 0, 0, 0})
        Me.APitch.ShowDivisionsText = False
        Me.APitch.ShowSmallScale = True
        Me.APitch.Size = New System.Drawing.Size(28, 117)
        Me.APitch.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.APitch.TabIndex = 149
        Me.APitch.TabStop = False
        Me.APitch.Tag = "0"
        Me.APitch.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.APitch.ThumbOuterColor = System.Drawing.Color.Silver
        Me.APitch.ThumbPenColor = System.Drawing.Color.DarkGray
        Me.APitch.ThumbRoundRectSize = New System.Drawing.Size(2, 2)
        Me.APitch.ThumbSize = New System.Drawing.Size(10, 10)
        Me.APitch.TickAdd = 0!
        Me.APitch.TickColor = System.Drawing.Color.White
        Me.APitch.TickDivide = 1!
        Me.APitch.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.APitch.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(301, 331)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 17)
        Me.Label16.TabIndex = 150
        Me.Label16.Text = "Pitch"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(469, 331)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 17)
        Me.Label17.TabIndex = 152
        Me.Label17.Text = "Pitch"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BPitch
        '
        Me.BPitch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BPitch.BackColor = System.Drawing.Color.Transparent
        Me.BPitch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BPitch.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.BPitch.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.BPitch.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.BPitch.BorderRoundRectSize = New System.Drawing.Size(4, 4)
        Me.BPitch.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer))
        Me.BPitch.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.BPitch.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.BPitch.Font = New System.Drawing.Font("Verdana", 6.2!)
        Me.BPitch.ForeColor = System.Drawing.Color.White
        Me.BPitch.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.BPitch.Location = New System.Drawing.Point(472, 191)
        Me.BPitch.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.BPitch.Minimum = New Decimal(New Integer() {12, 0, 0, -2147483648})
        Me.BPitch.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BPitch.MouseWheelBarPartitions = 10000000
        Me.BPitch.Name = "BPitch"
        Me.BPitch.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.BPitch.Padding = 1
        Me.BPitch.PenHeight = 4
        Me.BPitch.ScaleDivisions = New Decimal(New Integer() {2, 0, 0, 0})
        Me.BPitch.ScaleSubDivisions = New Decimal(New Integer() {4, 0, 0, 0})
        Me.BPitch.ShowDivisionsText = False
        Me.BPitch.ShowSmallScale = True
        Me.BPitch.Size = New System.Drawing.Size(28, 117)
        Me.BPitch.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BPitch.TabIndex = 151
        Me.BPitch.TabStop = False
        Me.BPitch.Tag = "0"
        Me.BPitch.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BPitch.ThumbOuterColor = System.Drawing.Color.Silver
        Me.BPitch.ThumbPenColor = System.Drawing.Color.DarkGray
        Me.BPitch.ThumbRoundRectSize = New System.Drawing.Size(2, 2)
        Me.BPitch.ThumbSize = New System.Drawing.Size(10, 10)
        Me.BPitch.TickAdd = 0!
        Me.BPitch.TickColor = System.Drawing.Color.White
        Me.BPitch.TickDivide = 1!
        Me.BPitch.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Button12.FlatAppearance.BorderSize = 0
        Me.Button12.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button12.ForeColor = System.Drawing.Color.White
        Me.Button12.Location = New System.Drawing.Point(23, 352)
        Me.Button12.Margin = New System.Windows.Forms.Padding(4)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(51, 27)
        Me.Button12.TabIndex = 153
        Me.Button12.Text = "Cue"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button13.BackColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(115, Byte), Integer))
        Me.Button13.FlatAppearance.BorderSize = 0
        Me.Button13.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button13.ForeColor = System.Drawing.Color.White
        Me.Button13.Location = New System.Drawing.Point(588, 352)
        Me.Button13.Margin = New System.Windows.Forms.Padding(4)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(51, 27)
        Me.Button13.TabIndex = 154
        Me.Button13.Text = "Cue"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Button14.FlatAppearance.BorderSize = 0
        Me.Button14.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button14.ForeColor = System.Drawing.Color.White
        Me.Button14.Location = New System.Drawing.Point(149, 390)
        Me.Button14.Margin = New System.Windows.Forms.Padding(4)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(22, 27)
        Me.Button14.TabIndex = 155
        Me.Button14.Text = ">"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Button15.FlatAppearance.BorderSize = 0
        Me.Button15.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button15.ForeColor = System.Drawing.Color.White
        Me.Button15.Location = New System.Drawing.Point(64, 390)
        Me.Button15.Margin = New System.Windows.Forms.Padding(4)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(22, 27)
        Me.Button15.TabIndex = 156
        Me.Button15.Text = "<"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button16.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Button16.FlatAppearance.BorderSize = 0
        Me.Button16.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button16.ForeColor = System.Drawing.Color.White
        Me.Button16.Location = New System.Drawing.Point(715, 390)
        Me.Button16.Margin = New System.Windows.Forms.Padding(4)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(22, 27)
        Me.Button16.TabIndex = 157
        Me.Button16.Text = ">"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button17.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Button17.FlatAppearance.BorderSize = 0
        Me.Button17.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button17.ForeColor = System.Drawing.Color.White
        Me.Button17.Location = New System.Drawing.Point(629, 390)
        Me.Button17.Margin = New System.Windows.Forms.Padding(4)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(22, 27)
        Me.Button17.TabIndex = 158
        Me.Button17.Text = "<"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Location = New System.Drawing.Point(9, 465)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(220, 40)
        Me.Panel1.TabIndex = 159
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(152, 1)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(51, 13)
        Me.Label30.TabIndex = 185
        Me.Label30.Text = "Treble"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(79, 1)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(51, 13)
        Me.Label29.TabIndex = 184
        Me.Label29.Text = "Middle"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(12, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(51, 13)
        Me.Label28.TabIndex = 172
        Me.Label28.Text = "Bass"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(152, 17)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(13, 13)
        Me.Label25.TabIndex = 183
        Me.Label25.Text = "<"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(171, 17)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(13, 13)
        Me.Label26.TabIndex = 181
        Me.Label26.Text = "0"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(190, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(13, 13)
        Me.Label27.TabIndex = 182
        Me.Label27.Text = ">"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(79, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(13, 13)
        Me.Label22.TabIndex = 180
        Me.Label22.Text = "<"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(98, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(13, 13)
        Me.Label23.TabIndex = 178
        Me.Label23.Text = "0"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(117, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(13, 13)
        Me.Label24.TabIndex = 179
        Me.Label24.Text = ">"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(12, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 13)
        Me.Label21.TabIndex = 177
        Me.Label21.Text = "<"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(31, 17)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 13)
        Me.Label19.TabIndex = 175
        Me.Label19.Text = "0"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(50, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(13, 13)
        Me.Label20.TabIndex = 176
        Me.Label20.Text = ">"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.Label31)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.Label35)
        Me.Panel2.Controls.Add(Me.Label36)
        Me.Panel2.Controls.Add(Me.Label37)
        Me.Panel2.Controls.Add(Me.Label38)
        Me.Panel2.Controls.Add(Me.Label39)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.Label41)
        Me.Panel2.Controls.Add(Me.Label42)
        Me.Panel2.Location = New System.Drawing.Point(570, 465)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 40)
        Me.Panel2.TabIndex = 160
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(155, 1)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(51, 13)
        Me.Label31.TabIndex = 197
        Me.Label31.Text = "Treble"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(82, 1)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(51, 13)
        Me.Label32.TabIndex = 196
        Me.Label32.Text = "Middle"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(15, 1)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(51, 13)
        Me.Label33.TabIndex = 186
        Me.Label33.Text = "Bass"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(155, 17)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(13, 13)
        Me.Label34.TabIndex = 195
        Me.Label34.Text = "<"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.Color.White
        Me.Label35.Location = New System.Drawing.Point(174, 17)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(13, 13)
        Me.Label35.TabIndex = 193
        Me.Label35.Text = "0"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(193, 17)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(13, 13)
        Me.Label36.TabIndex = 194
        Me.Label36.Text = ">"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ForeColor = System.Drawing.Color.White
        Me.Label37.Location = New System.Drawing.Point(82, 17)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(13, 13)
        Me.Label37.TabIndex = 192
        Me.Label37.Text = "<"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(101, 17)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(13, 13)
        Me.Label38.TabIndex = 190
        Me.Label38.Text = "0"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(120, 17)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(13, 13)
        Me.Label39.TabIndex = 191
        Me.Label39.Text = ">"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(15, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(13, 13)
        Me.Label40.TabIndex = 189
        Me.Label40.Text = "<"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(34, 17)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(13, 13)
        Me.Label41.TabIndex = 187
        Me.Label41.Text = "0"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Location = New System.Drawing.Point(53, 17)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(13, 13)
        Me.Label42.TabIndex = 188
        Me.Label42.Text = ">"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.LightGray
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Location = New System.Drawing.Point(5, 507)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView2)
        Me.SplitContainer1.Size = New System.Drawing.Size(791, 485)
        Me.SplitContainer1.SplitterDistance = 167
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 161
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.Color.LightGray
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer2.Size = New System.Drawing.Size(791, 167)
        Me.SplitContainer2.SplitterDistance = 262
        Me.SplitContainer2.SplitterWidth = 3
        Me.SplitContainer2.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TreeView1.ForeColor = System.Drawing.Color.White
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(259, 166)
        Me.TreeView1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ListView1.ForeColor = System.Drawing.Color.White
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(529, 165)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackTool, Me.ToolStripSeparator5, Me.AddToPlaylistTool, Me.ToolStripSeparator6, Me.Play1Tool, Me.Play2Tool})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(151, 104)
        '
        'BackTool
        '
        Me.BackTool.Name = "BackTool"
        Me.BackTool.Size = New System.Drawing.Size(150, 22)
        Me.BackTool.Text = "Back"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(147, 6)
        '
        'AddToPlaylistTool
        '
        Me.AddToPlaylistTool.Name = "AddToPlaylistTool"
        Me.AddToPlaylistTool.Size = New System.Drawing.Size(150, 22)
        Me.AddToPlaylistTool.Text = "Add to Playlist"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(147, 6)
        '
        'Play1Tool
        '
        Me.Play1Tool.Name = "Play1Tool"
        Me.Play1Tool.Size = New System.Drawing.Size(150, 22)
        Me.Play1Tool.Text = "DeckA"
        '
        'Play2Tool
        '
        Me.Play2Tool.Name = "Play2Tool"
        Me.Play2Tool.Size = New System.Drawing.Size(150, 22)
        Me.Play2Tool.Text = "Deck B"
        '
        'ListView2
        '
        Me.ListView2.AllowDrop = True
        Me.ListView2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ListView2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView2.ContextMenuStrip = Me.ContextMenuStrip2
        Me.ListView2.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.ListView2.ForeColor = System.Drawing.Color.White
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HideSelection = False
        Me.ListView2.LabelWrap = False
        Me.ListView2.Location = New System.Drawing.Point(0, 0)
        Me.ListView2.Margin = New System.Windows.Forms.Padding(0)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(790, 317)
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayDeckA, Me.PlayDeckB, Me.ToolStripSeparator1, Me.DetectBpmTool, Me.BpmX2Tool, Me.Bpmdia2Tool, Me.ToolStripSeparator2, Me.DetectKeyTool, Me.ToolStripSeparator3, Me.SetTimeZoneTool, Me.AutoMixModeToolStripMenuItem, Me.ToolStripSeparator4, Me.RemoveFromPlaylist})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(189, 226)
        '
        'PlayDeckA
        '
        Me.PlayDeckA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.PlayDeckA.Name = "PlayDeckA"
        Me.PlayDeckA.Size = New System.Drawing.Size(188, 22)
        Me.PlayDeckA.Text = "Deck A"
        '
        'PlayDeckB
        '
        Me.PlayDeckB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.PlayDeckB.Name = "PlayDeckB"
        Me.PlayDeckB.Size = New System.Drawing.Size(188, 22)
        Me.PlayDeckB.Text = "Deck B"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'DetectBpmTool
        '
        Me.DetectBpmTool.ForeColor = System.Drawing.Color.Blue
        Me.DetectBpmTool.Name = "DetectBpmTool"
        Me.DetectBpmTool.Size = New System.Drawing.Size(188, 22)
        Me.DetectBpmTool.Text = "Analyze Bpm"
        '
        'BpmX2Tool
        '
        Me.BpmX2Tool.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.BpmX2Tool.Name = "BpmX2Tool"
        Me.BpmX2Tool.Size = New System.Drawing.Size(188, 22)
        Me.BpmX2Tool.Text = "Set Bpm X2"
        '
        'Bpmdia2Tool
        '
        Me.Bpmdia2Tool.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Bpmdia2Tool.Name = "Bpmdia2Tool"
        Me.Bpmdia2Tool.Size = New System.Drawing.Size(188, 22)
        Me.Bpmdia2Tool.Text = "Set Bpm /2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(185, 6)
        '
        'DetectKeyTool
        '
        Me.DetectKeyTool.ForeColor = System.Drawing.Color.DarkBlue
        Me.DetectKeyTool.Name = "DetectKeyTool"
        Me.DetectKeyTool.Size = New System.Drawing.Size(188, 22)
        Me.DetectKeyTool.Text = "Analyze Key"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'SetTimeZoneTool
        '
        Me.SetTimeZoneTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Zone1Tool, Me.Zone2Tool, Me.Zone3Tool, Me.Zone4Tool})
        Me.SetTimeZoneTool.Name = "SetTimeZoneTool"
        Me.SetTimeZoneTool.Size = New System.Drawing.Size(188, 22)
        Me.SetTimeZoneTool.Text = "Set Time Zone"
        '
        'Zone1Tool
        '
        Me.Zone1Tool.Name = "Zone1Tool"
        Me.Zone1Tool.Size = New System.Drawing.Size(110, 22)
        Me.Zone1Tool.Text = "Zone 1"
        '
        'Zone2Tool
        '
        Me.Zone2Tool.Name = "Zone2Tool"
        Me.Zone2Tool.Size = New System.Drawing.Size(110, 22)
        Me.Zone2Tool.Text = "Zone 2"
        '
        'Zone3Tool
        '
        Me.Zone3Tool.Name = "Zone3Tool"
        Me.Zone3Tool.Size = New System.Drawing.Size(110, 22)
        Me.Zone3Tool.Text = "Zone 3"
        '
        'Zone4Tool
        '
        Me.Zone4Tool.Name = "Zone4Tool"
        Me.Zone4Tool.Size = New System.Drawing.Size(110, 22)
        Me.Zone4Tool.Text = "Zone 4"
        '
        'AutoMixModeToolStripMenuItem
        '
        Me.AutoMixModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalTool, Me.SpeedUpTool, Me.HardTool, Me.ImmediateTool, Me.ExtendTool})
        Me.AutoMixModeToolStripMenuItem.Name = "AutoMixModeToolStripMenuItem"
        Me.AutoMixModeToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.AutoMixModeToolStripMenuItem.Text = "AutoMix Mode"
        '
        'NormalTool
        '
        Me.NormalTool.Name = "NormalTool"
        Me.NormalTool.Size = New System.Drawing.Size(131, 22)
        Me.NormalTool.Text = "Normal"
        '
        'SpeedUpTool
        '
        Me.SpeedUpTool.Name = "SpeedUpTool"
        Me.SpeedUpTool.Size = New System.Drawing.Size(131, 22)
        Me.SpeedUpTool.Text = "SpeedUp"
        '
        'HardTool
        '
        Me.HardTool.Name = "HardTool"
        Me.HardTool.Size = New System.Drawing.Size(131, 22)
        Me.HardTool.Text = "Hard"
        '
        'ImmediateTool
        '
        Me.ImmediateTool.Name = "ImmediateTool"
        Me.ImmediateTool.Size = New System.Drawing.Size(131, 22)
        Me.ImmediateTool.Text = "Immediate"
        '
        'ExtendTool
        '
        Me.ExtendTool.Name = "ExtendTool"
        Me.ExtendTool.Size = New System.Drawing.Size(131, 22)
        Me.ExtendTool.Text = "Extend"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(185, 6)
        '
        'RemoveFromPlaylist
        '
        Me.RemoveFromPlaylist.Name = "RemoveFromPlaylist"
        Me.RemoveFromPlaylist.Size = New System.Drawing.Size(188, 22)
        Me.RemoveFromPlaylist.Text = "Remove From Playlist"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown1.DecimalPlaces = 1
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.White
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown1.Location = New System.Drawing.Point(23, 425)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(55, 14)
        Me.NumericUpDown1.TabIndex = 162
        Me.NumericUpDown1.TabStop = False
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(132, 440)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(83, 18)
        Me.Label18.TabIndex = 163
        Me.Label18.Text = "Set Finish (B1)"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.NumericUpDown2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown2.DecimalPlaces = 1
        Me.NumericUpDown2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.NumericUpDown2.ForeColor = System.Drawing.Color.White
        Me.NumericUpDown2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown2.Location = New System.Drawing.Point(156, 424)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(55, 14)
        Me.NumericUpDown2.TabIndex = 164
        Me.NumericUpDown2.TabStop = False
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown3.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.NumericUpDown3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown3.DecimalPlaces = 1
        Me.NumericUpDown3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.NumericUpDown3.ForeColor = System.Drawing.Color.White
        Me.NumericUpDown3.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown3.Location = New System.Drawing.Point(588, 425)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 14)
        Me.NumericUpDown3.TabIndex = 166
        Me.NumericUpDown3.TabStop = False
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown3.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown4.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.NumericUpDown4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown4.DecimalPlaces = 1
        Me.NumericUpDown4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.NumericUpDown4.ForeColor = System.Drawing.Color.White
        Me.NumericUpDown4.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown4.Location = New System.Drawing.Point(720, 425)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(55, 14)
        Me.NumericUpDown4.TabIndex = 168
        Me.NumericUpDown4.TabStop = False
        Me.NumericUpDown4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(688, 440)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 18)
        Me.Label6.TabIndex = 167
        Me.Label6.Text = "Set Finish (B2)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(582, 440)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 18)
        Me.Label10.TabIndex = 165
        Me.Label10.Text = "Set Start (A2)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button18
        '
        Me.Button18.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button18.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Button18.FlatAppearance.BorderSize = 0
        Me.Button18.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button18.ForeColor = System.Drawing.Color.White
        Me.Button18.Location = New System.Drawing.Point(242, 475)
        Me.Button18.Margin = New System.Windows.Forms.Padding(4)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(83, 27)
        Me.Button18.TabIndex = 169
        Me.Button18.Text = "Save Playlist"
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button19
        '
        Me.Button19.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button19.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Button19.FlatAppearance.BorderSize = 0
        Me.Button19.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button19.ForeColor = System.Drawing.Color.White
        Me.Button19.Location = New System.Drawing.Point(472, 475)
        Me.Button19.Margin = New System.Windows.Forms.Padding(4)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(83, 27)
        Me.Button19.TabIndex = 170
        Me.Button19.Text = "Load Playlist"
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Button20
        '
        Me.Button20.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button20.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Button20.FlatAppearance.BorderSize = 0
        Me.Button20.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!)
        Me.Button20.ForeColor = System.Drawing.Color.White
        Me.Button20.Location = New System.Drawing.Point(336, 450)
        Me.Button20.Margin = New System.Windows.Forms.Padding(4)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(125, 27)
        Me.Button20.TabIndex = 171
        Me.Button20.Text = "AutoPlay Playlist"
        Me.Button20.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Location = New System.Drawing.Point(337, 482)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(50, 18)
        Me.Label43.TabIndex = 172
        Me.Label43.Text = "Shuffle"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.Label44.ForeColor = System.Drawing.Color.White
        Me.Label44.Location = New System.Drawing.Point(394, 482)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(67, 18)
        Me.Label44.TabIndex = 173
        Me.Label44.Text = "Sequential "
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MusicPlayer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 997)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.ColorSlider3)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.NumericUpDown3)
        Me.Controls.Add(Me.NumericUpDown4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Bdia2)
        Me.Controls.Add(Me.BX2)
        Me.Controls.Add(Me.Adia2)
        Me.Controls.Add(Me.AX2)
        Me.Controls.Add(Me.LabelB4)
        Me.Controls.Add(Me.LabelB3)
        Me.Controls.Add(Me.LabelB2)
        Me.Controls.Add(Me.LabelB1)
        Me.Controls.Add(Me.LabelA4)
        Me.Controls.Add(Me.LabelA3)
        Me.Controls.Add(Me.LabelA2)
        Me.Controls.Add(Me.LabelA1)
        Me.Controls.Add(Me.AutoBeat)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.AutoMix1)
        Me.Controls.Add(Me.EndB)
        Me.Controls.Add(Me.StartB)
        Me.Controls.Add(Me.Loop2)
        Me.Controls.Add(Me.EndA)
        Me.Controls.Add(Me.StartA)
        Me.Controls.Add(Me.Loop1)
        Me.Controls.Add(Me.AutoMixMode)
        Me.Controls.Add(Me.AutoSync)
        Me.Controls.Add(Me.AutoMix2)
        Me.Controls.Add(Me.MasterPeakR)
        Me.Controls.Add(Me.MasterPeakL)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.LBpm1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.LBpm2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LblTime2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblTime)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BtnMinimize)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.PitchB)
        Me.Controls.Add(Me.PitchA)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SliderMic)
        Me.Controls.Add(Me.pictureBoxTop)
        Me.Controls.Add(Me.pictureBoxTop2)
        Me.Controls.Add(Me.VerticalBar2)
        Me.Controls.Add(Me.VerticalBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.ColorSlider2)
        Me.Controls.Add(Me.ColorSlider1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.APitch)
        Me.Controls.Add(Me.BPitch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 540)
        Me.Name = "MusicPlayer"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "simply Mixer"
        Me.TopMost = True
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxTop2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VerticalBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VerticalBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterPeakL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterPeakR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
