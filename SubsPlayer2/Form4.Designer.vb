Partial Class Form4
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form4))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ContextMenuStrip11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FullScToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmfaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΆνοιγμαΒίντεοToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΒίντεοToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑναλόγίαToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑποκοπήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AdjustSubsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ΉχοςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠρόσθεταToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΒοήθειαToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠερίToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TrackBar1 = New CSlider.ColorSlider()
        Me.TrackBar2 = New CSlider.ColorSlider()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(DWMWA_WINDOW_CORNER_PREFERENCE, 178)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(DWMWA_WINDOW_CORNER_PREFERENCE, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "skata"
        Me.Label4.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(350, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 27)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Ενεργός έως"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(42, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 28)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "30/6/2020"
        Me.Label2.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MenuStrip1.ContextMenuStrip = Me.ContextMenuStrip11
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ΒίντεοToolStripMenuItem, Me.ΉχοςToolStripMenuItem, Me.ΠρόσθεταToolStripMenuItem, Me.ΒοήθειαToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(570, 27)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.TabStop = True
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ContextMenuStrip11
        '
        Me.ContextMenuStrip11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ContextMenuStrip11.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullScToolStripMenuItem, Me.EmfaToolStripMenuItem, Me.MenuToolStripMenuItem})
        Me.ContextMenuStrip11.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip11.Size = New System.Drawing.Size(272, 70)
        '
        'FullScToolStripMenuItem
        '
        Me.FullScToolStripMenuItem.Enabled = False
        Me.FullScToolStripMenuItem.Name = "FullScToolStripMenuItem"
        Me.FullScToolStripMenuItem.Size = New System.Drawing.Size(271, 22)
        Me.FullScToolStripMenuItem.Text = "Πλήρης Οθόνη"
        Me.FullScToolStripMenuItem.Visible = False
        '
        'EmfaToolStripMenuItem
        '
        Me.EmfaToolStripMenuItem.Enabled = False
        Me.EmfaToolStripMenuItem.Name = "EmfaToolStripMenuItem"
        Me.EmfaToolStripMenuItem.Size = New System.Drawing.Size(271, 22)
        Me.EmfaToolStripMenuItem.Text = "Εμφάνιση-Σταθεροποίηση Μενού"
        Me.EmfaToolStripMenuItem.Visible = False
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(271, 22)
        Me.MenuToolStripMenuItem.Text = "Έξοδος από 2η Οθόνη"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΆνοιγμαΒίντεοToolStripMenuItem, Me.ToolStripMenuItem2})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(64, 23)
        Me.ToolStripMenuItem1.Text = "Αρχείο"
        '
        'ΆνοιγμαΒίντεοToolStripMenuItem
        '
        Me.ΆνοιγμαΒίντεοToolStripMenuItem.Name = "ΆνοιγμαΒίντεοToolStripMenuItem"
        Me.ΆνοιγμαΒίντεοToolStripMenuItem.Size = New System.Drawing.Size(218, 24)
        Me.ΆνοιγμαΒίντεοToolStripMenuItem.Text = "Άνοιγμα Βίντεο"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(218, 24)
        Me.ToolStripMenuItem2.Text = "Έξοδος Από 2η Οθόνη"
        '
        'ΒίντεοToolStripMenuItem
        '
        Me.ΒίντεοToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΑναλόγίαToolStripMenuItem, Me.ΑποκοπήToolStripMenuItem, Me.ColorToolStripMenuItem, Me.ToolStripSeparator1, Me.AdjustSubsToolStripMenuItem, Me.ToolStripSeparator2})
        Me.ΒίντεοToolStripMenuItem.Name = "ΒίντεοToolStripMenuItem"
        Me.ΒίντεοToolStripMenuItem.Size = New System.Drawing.Size(61, 23)
        Me.ΒίντεοToolStripMenuItem.Text = "Βίντεο"
        '
        'ΑναλόγίαToolStripMenuItem
        '
        Me.ΑναλόγίαToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem15, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14})
        Me.ΑναλόγίαToolStripMenuItem.Name = "ΑναλόγίαToolStripMenuItem"
        Me.ΑναλόγίαToolStripMenuItem.Size = New System.Drawing.Size(212, 24)
        Me.ΑναλόγίαToolStripMenuItem.Text = "Αναλογία"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem15.Text = "Ελεύθερη"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem10.Text = "16:9"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem11.Text = "16:10"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem12.Text = "4:3"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem13.Text = "5:4"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripMenuItem14.Text = "14:10"
        '
        'ΑποκοπήToolStripMenuItem
        '
        Me.ΑποκοπήToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoneToolStripMenuItem, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21})
        Me.ΑποκοπήToolStripMenuItem.Name = "ΑποκοπήToolStripMenuItem"
        Me.ΑποκοπήToolStripMenuItem.Size = New System.Drawing.Size(212, 24)
        Me.ΑποκοπήToolStripMenuItem.Text = "Αποκοπή"
        '
        'NoneToolStripMenuItem
        '
        Me.NoneToolStripMenuItem.Name = "NoneToolStripMenuItem"
        Me.NoneToolStripMenuItem.Size = New System.Drawing.Size(116, 24)
        Me.NoneToolStripMenuItem.Text = "none"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem16.Text = "16:9"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem17.Text = "16:10"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem18.Text = "4:3"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem19.Text = "5:4"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem20.Text = "2.21:1"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(116, 24)
        Me.ToolStripMenuItem21.Text = "3.35:1"
        '
        'ColorToolStripMenuItem
        '
        Me.ColorToolStripMenuItem.Enabled = False
        Me.ColorToolStripMenuItem.Name = "ColorToolStripMenuItem"
        Me.ColorToolStripMenuItem.Size = New System.Drawing.Size(212, 24)
        Me.ColorToolStripMenuItem.Text = "Προσαρμογή Εικόνας"
        Me.ColorToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(209, 6)
        '
        'AdjustSubsToolStripMenuItem
        '
        Me.AdjustSubsToolStripMenuItem.Name = "AdjustSubsToolStripMenuItem"
        Me.AdjustSubsToolStripMenuItem.Size = New System.Drawing.Size(212, 24)
        Me.AdjustSubsToolStripMenuItem.Text = "Προτιμήσεις"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'ΉχοςToolStripMenuItem
        '
        Me.ΉχοςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem})
        Me.ΉχοςToolStripMenuItem.Name = "ΉχοςToolStripMenuItem"
        Me.ΉχοςToolStripMenuItem.Size = New System.Drawing.Size(54, 23)
        Me.ΉχοςToolStripMenuItem.Text = "Ήχος"
        Me.ΉχοςToolStripMenuItem.Visible = False
        '
        'ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem
        '
        Me.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem.Name = "ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem"
        Me.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem.Size = New System.Drawing.Size(268, 24)
        Me.ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem.Text = "Συσκευή Εξόδου των Windows"
        '
        'ΠρόσθεταToolStripMenuItem
        '
        Me.ΠρόσθεταToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem8, Me.ToolStripMenuItem4, Me.ListToolStripMenuItem})
        Me.ΠρόσθεταToolStripMenuItem.Name = "ΠρόσθεταToolStripMenuItem"
        Me.ΠρόσθεταToolStripMenuItem.Size = New System.Drawing.Size(78, 23)
        Me.ΠρόσθεταToolStripMenuItem.Text = "Προβολή"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.ToolStripMenuItem8.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(218, 24)
        Me.ToolStripMenuItem8.Text = "Subs Player Explorer"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(218, 24)
        Me.ToolStripMenuItem4.Text = "Πρόσφατοι Υπότιτλοι"
        Me.ToolStripMenuItem4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(218, 24)
        Me.ListToolStripMenuItem.Text = "Λίστα Αναπαραγωγής"
        '
        'ΒοήθειαToolStripMenuItem
        '
        Me.ΒοήθειαToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ΠερίToolStripMenuItem})
        Me.ΒοήθειαToolStripMenuItem.Name = "ΒοήθειαToolStripMenuItem"
        Me.ΒοήθειαToolStripMenuItem.Size = New System.Drawing.Size(72, 23)
        Me.ΒοήθειαToolStripMenuItem.Text = "Βοήθεια"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(189, 24)
        Me.ToolStripMenuItem5.Text = "Γιατί υπάρχει"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(189, 24)
        Me.ToolStripMenuItem6.Text = "Συχνές Ερωτήσεις"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(189, 24)
        Me.ToolStripMenuItem7.Text = "Άδεια"
        '
        'ΠερίToolStripMenuItem
        '
        Me.ΠερίToolStripMenuItem.Name = "ΠερίToolStripMenuItem"
        Me.ΠερίToolStripMenuItem.Size = New System.Drawing.Size(189, 24)
        Me.ΠερίToolStripMenuItem.Text = "Περί"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Panel1.ContextMenuStrip = Me.ContextMenuStrip11
        Me.Panel1.Controls.Add(Me.Button13)
        Me.Panel1.Controls.Add(Me.Button15)
        Me.Panel1.Controls.Add(Me.Button14)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.TrackBar1)
        Me.Panel1.Controls.Add(Me.TrackBar2)
        Me.Panel1.Controls.Add(Me.Button11)
        Me.Panel1.Controls.Add(Me.Button10)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.Button7)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 299)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(570, 97)
        Me.Panel1.TabIndex = 23
        '
        'Button13
        '
        Me.Button13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button13.BackColor = System.Drawing.Color.Transparent
        Me.Button13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button13.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button13.FlatAppearance.BorderSize = 0
        Me.Button13.FlatAppearance.CheckedBackColor = System.Drawing.Color.White
        Me.Button13.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button13.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button13.ForeColor = System.Drawing.Color.Black
        Me.Button13.ImageIndex = 25
        Me.Button13.ImageList = Me.ImageList1
        Me.Button13.Location = New System.Drawing.Point(538, 54)
        Me.Button13.Margin = New System.Windows.Forms.Padding(1)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(30, 30)
        Me.Button13.TabIndex = 38
        Me.Button13.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "eject1.png")
        Me.ImageList1.Images.SetKeyName(1, "eject3.png")
        Me.ImageList1.Images.SetKeyName(2, "play29.png")
        Me.ImageList1.Images.SetKeyName(3, "stop 1.png")
        Me.ImageList1.Images.SetKeyName(4, "vol_i 1.png")
        Me.ImageList1.Images.SetKeyName(5, "mute 1.png")
        Me.ImageList1.Images.SetKeyName(6, "step_backward 1.png")
        Me.ImageList1.Images.SetKeyName(7, "step_forward 1.png")
        Me.ImageList1.Images.SetKeyName(8, "list 1.png")
        Me.ImageList1.Images.SetKeyName(9, "vol_ii 1.png")
        Me.ImageList1.Images.SetKeyName(10, "vol_iii 1.png")
        Me.ImageList1.Images.SetKeyName(11, "explorer 1.png")
        Me.ImageList1.Images.SetKeyName(12, "list 3.png")
        Me.ImageList1.Images.SetKeyName(13, "mute 3.png")
        Me.ImageList1.Images.SetKeyName(14, "step_backward 3.png")
        Me.ImageList1.Images.SetKeyName(15, "step_forward 3.png")
        Me.ImageList1.Images.SetKeyName(16, "vol_i 3.png")
        Me.ImageList1.Images.SetKeyName(17, "vol_ii 3.png")
        Me.ImageList1.Images.SetKeyName(18, "vol_iii 3.png")
        Me.ImageList1.Images.SetKeyName(19, "explorer 21.png")
        Me.ImageList1.Images.SetKeyName(20, "stop 3.png")
        Me.ImageList1.Images.SetKeyName(21, "left_green.png")
        Me.ImageList1.Images.SetKeyName(22, "left_orange.png")
        Me.ImageList1.Images.SetKeyName(23, "right_green.png")
        Me.ImageList1.Images.SetKeyName(24, "right_orange.png")
        Me.ImageList1.Images.SetKeyName(25, "maximize_3.png")
        Me.ImageList1.Images.SetKeyName(26, "maximize_5.png")
        '
        'Button15
        '
        Me.Button15.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button15.BackColor = System.Drawing.Color.Transparent
        Me.Button15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button15.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button15.FlatAppearance.BorderSize = 0
        Me.Button15.FlatAppearance.CheckedBackColor = System.Drawing.Color.White
        Me.Button15.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button15.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Stencil", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.ImageIndex = 21
        Me.Button15.ImageList = Me.ImageList1
        Me.Button15.Location = New System.Drawing.Point(144, 60)
        Me.Button15.Margin = New System.Windows.Forms.Padding(1)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(27, 20)
        Me.Button15.TabIndex = 36
        Me.Button15.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button15, "Sub Sync (sec)")
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button14.BackColor = System.Drawing.Color.Transparent
        Me.Button14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button14.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button14.FlatAppearance.BorderSize = 0
        Me.Button14.FlatAppearance.CheckedBackColor = System.Drawing.Color.White
        Me.Button14.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button14.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.Font = New System.Drawing.Font("Stencil", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.Button14.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button14.ImageIndex = 23
        Me.Button14.ImageList = Me.ImageList1
        Me.Button14.Location = New System.Drawing.Point(199, 60)
        Me.Button14.Margin = New System.Windows.Forms.Padding(1)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(27, 20)
        Me.Button14.TabIndex = 35
        Me.Button14.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button14, "Sub Sync (sec)")
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(160, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 20)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "0,0"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label9, "Sub Sync (sec)")
        Me.Label9.UseWaitCursor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.BackColor = System.Drawing.Color.Transparent
        Me.TrackBar1.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.TrackBar1.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar1.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar1.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.TrackBar1.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.TrackBar1.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TrackBar1.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.TrackBar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.TrackBar1.ForeColor = System.Drawing.Color.White
        Me.TrackBar1.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TrackBar1.Location = New System.Drawing.Point(3, 20)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.TrackBar1.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TrackBar1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TrackBar1.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TrackBar1.MouseWheelBarPartitions = 1000000
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Padding = 3
        Me.TrackBar1.PenHeight = 6
        Me.TrackBar1.PenOuterHeight = 2
        Me.TrackBar1.ScaleDivisions = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TrackBar1.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TrackBar1.ShowDivisionsText = False
        Me.TrackBar1.ShowSmallScale = False
        Me.TrackBar1.Size = New System.Drawing.Size(564, 19)
        Me.TrackBar1.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TrackBar1.TabIndex = 14
        Me.TrackBar1.TabStop = False
        Me.TrackBar1.Text = "ColorSlider1"
        Me.TrackBar1.ThumbInnerColor = System.Drawing.Color.Empty
        Me.TrackBar1.ThumbOuterColor = System.Drawing.Color.Empty
        Me.TrackBar1.ThumbPenColor = System.Drawing.Color.Empty
        Me.TrackBar1.ThumbRoundRectSize = New System.Drawing.Size(1, 1)
        Me.TrackBar1.ThumbSize = New System.Drawing.Size(1, 6)
        Me.TrackBar1.TickAdd = 0.0!
        Me.TrackBar1.TickColor = System.Drawing.Color.White
        Me.TrackBar1.TickDivide = 0.0!
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TrackBar2
        '
        Me.TrackBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar2.BackColor = System.Drawing.Color.Transparent
        Me.TrackBar2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TrackBar2.BarInnerColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.TrackBar2.BarPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar2.BarPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar2.BorderRoundRectSize = New System.Drawing.Size(8, 8)
        Me.TrackBar2.DrawSemitransparentThumb = False
        Me.TrackBar2.ElapsedInnerColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.TrackBar2.ElapsedPenColorBottom = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar2.ElapsedPenColorTop = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.TrackBar2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrackBar2.ForeColor = System.Drawing.Color.Black
        Me.TrackBar2.LargeChange = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TrackBar2.Location = New System.Drawing.Point(453, 53)
        Me.TrackBar2.Maximum = New Decimal(New Integer() {125, 0, 0, 0})
        Me.TrackBar2.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TrackBar2.MouseEffects = False
        Me.TrackBar2.MouseValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TrackBar2.MouseWheelBarPartitions = 1000000
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Padding = 2
        Me.TrackBar2.PenHeight = 4
        Me.TrackBar2.ScaleDivisions = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TrackBar2.ScaleSubDivisions = New Decimal(New Integer() {5, 0, 0, 0})
        Me.TrackBar2.ShowDivisionsText = False
        Me.TrackBar2.ShowSmallScale = False
        Me.TrackBar2.Size = New System.Drawing.Size(84, 35)
        Me.TrackBar2.SmallChange = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TrackBar2.TabIndex = 9
        Me.TrackBar2.ThumbInnerColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.TrackBar2.ThumbOuterColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.TrackBar2.ThumbPenColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.TrackBar2.ThumbRoundRectSize = New System.Drawing.Size(14, 14)
        Me.TrackBar2.ThumbSize = New System.Drawing.Size(14, 14)
        Me.TrackBar2.TickAdd = 0.0!
        Me.TrackBar2.TickColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.TrackBar2.TickDivide = 0.0!
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.TrackBar2.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button11.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button11.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button11.FlatAppearance.BorderSize = 0
        Me.Button11.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button11.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button11.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.Black
        Me.Button11.ImageIndex = 11
        Me.Button11.ImageList = Me.ImageList1
        Me.Button11.Location = New System.Drawing.Point(77, 49)
        Me.Button11.Margin = New System.Windows.Forms.Padding(1)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(40, 40)
        Me.Button11.TabIndex = 6
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button10.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button10.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button10.FlatAppearance.BorderSize = 0
        Me.Button10.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button10.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button10.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.ImageIndex = 8
        Me.Button10.ImageList = Me.ImageList1
        Me.Button10.Location = New System.Drawing.Point(40, 49)
        Me.Button10.Margin = New System.Windows.Forms.Padding(1)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(35, 40)
        Me.Button10.TabIndex = 7
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button9.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button9.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button9.FlatAppearance.BorderSize = 0
        Me.Button9.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button9.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button9.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.Black
        Me.Button9.ImageIndex = 7
        Me.Button9.ImageList = Me.ImageList1
        Me.Button9.Location = New System.Drawing.Point(307, 49)
        Me.Button9.Margin = New System.Windows.Forms.Padding(1)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(35, 40)
        Me.Button9.TabIndex = 5
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button8.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button8.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button8.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button8.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button8.ForeColor = System.Drawing.Color.Black
        Me.Button8.ImageIndex = 6
        Me.Button8.ImageList = Me.ImageList1
        Me.Button8.Location = New System.Drawing.Point(212, 49)
        Me.Button8.Margin = New System.Windows.Forms.Padding(1)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(35, 40)
        Me.Button8.TabIndex = 1
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button7.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button7.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button7.FlatAppearance.BorderSize = 0
        Me.Button7.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button7.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button7.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.Black
        Me.Button7.ImageIndex = 0
        Me.Button7.ImageList = Me.ImageList1
        Me.Button7.Location = New System.Drawing.Point(3, 49)
        Me.Button7.Margin = New System.Windows.Forms.Padding(1)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(35, 40)
        Me.Button7.TabIndex = 0
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button4.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Black
        Me.Button4.ImageIndex = 10
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(411, 49)
        Me.Button4.Margin = New System.Windows.Forms.Padding(1)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(40, 40)
        Me.Button4.TabIndex = 8
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.ImageIndex = 3
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(344, 49)
        Me.Button3.Margin = New System.Windows.Forms.Padding(1)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(35, 40)
        Me.Button3.TabIndex = 4
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.ImageIndex = 0
        Me.Button1.ImageList = Me.ImageList2
        Me.Button1.Location = New System.Drawing.Point(249, 37)
        Me.Button1.Margin = New System.Windows.Forms.Padding(1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 56)
        Me.Button1.TabIndex = 2
        Me.Button1.UseVisualStyleBackColor = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "play29.png")
        Me.ImageList2.Images.SetKeyName(1, "pause29.png")
        Me.ImageList2.Images.SetKeyName(2, "play34.png")
        Me.ImageList2.Images.SetKeyName(3, "pause34.png")
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(6, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(561, 21)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = " "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(420, 127)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(51, 20)
        Me.TextBox3.TabIndex = 25
        Me.TextBox3.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(344, 126)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(51, 20)
        Me.TextBox4.TabIndex = 26
        Me.TextBox4.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PictureBox1
        '
        Me.PictureBox1.AllowDrop = True
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.PictureBox1.Image = My.Resources.Resources.player_logo_6
        Me.PictureBox1.Location = New System.Drawing.Point(0, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(570, 273)
        Me.PictureBox1.TabIndex = 11
        '
        'Form4
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(570, 396)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(586, 435)
        Me.Name = "Form4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Subs Player"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip11.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
