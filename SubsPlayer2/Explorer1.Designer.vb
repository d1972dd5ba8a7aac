<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Explorer1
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

    'The content area: its Top and Height are moved below the slideshow strip (Slide1_Click, Shown).
    Friend WithEvents ToolStripContainer As ToolStripContainer

    'Borderless window with its own title bar. Below it: the button row, the slideshow strip
    '(Button10, FlowLayoutPanel1, Button11), the content area (tree | list with search box, and
    'poster over synopsis on the right) and, at the bottom, the hidden download panel Panel2.
    'The list columns are added by SetUpListViewColumns in Load; the texts are the Greek ones,
    'Load puts the others from ExplorerLang.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Explorer1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ProsthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoProsthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextFltToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PisoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PanelTitleBar = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.BtnMaximize = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Slide1 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.ListView = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Pic2 = New System.Windows.Forms.PictureBox()
        Me.LBl1 = New System.Windows.Forms.RichTextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.PanelTitleBar.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1 (20 blank images): tree 0-18 (roots, titles 3/4, seasons 7/8); Button5-9 use 0-11
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'ImageList2 (12 blank images): list rows 0, 1, 3, 4, 7, 9; Button1-4 use 0-7
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'Timer1 (never started), Timer2 (download progress), Timer4 (slideshow; the tick sets 4 ms / 5 s)
        '
        Me.Timer1.Interval = 1000
        Me.Timer2.Interval = 500
        Me.Timer4.Interval = 5000
        '
        'ContextMenuStrip1: the tree's menu (favourites, filter)
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProsthToolStripMenuItem, Me.NoProsthToolStripMenuItem, Me.ToolStripSeparator1, Me.TextFltToolStripMenuItem})
        Me.ProsthToolStripMenuItem.Text = "Προσθήκη στα Αγαπημένα"
        Me.NoProsthToolStripMenuItem.Text = "Αφαίρεση από τα Αγαπημένα"
        Me.TextFltToolStripMenuItem.Text = "Αναζήτηση"
        Me.TextFltToolStripMenuItem.ToolTipText = "Αναζήτηση"
        '
        'ContextMenuStrip2: the list's menu
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.PisoToolStripMenuItem})
        Me.ToolStripMenuItem1.Text = "Προσθήκη στα Αγαπημένα"
        Me.ToolStripMenuItem2.Text = "Αφαίρεση από τα Αγαπημένα"
        Me.PisoToolStripMenuItem.Text = "Πίσω"
        '
        'PanelTitleBar: drags the window; the caption glyphs are set in Load
        '
        Me.PanelTitleBar.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.PanelTitleBar.Controls.Add(Me.PictureBox1)
        Me.PanelTitleBar.Controls.Add(Me.LabelTitle)
        Me.PanelTitleBar.Controls.Add(Me.BtnMaximize)
        Me.PanelTitleBar.Controls.Add(Me.BtnClose)
        Me.PanelTitleBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTitleBar.Size = New System.Drawing.Size(756, 30)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 3)
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.Location = New System.Drawing.Point(32, 8)
        Me.LabelTitle.Text = "Subs Player Explorer"
        For Each btn As System.Windows.Forms.Button In {Me.BtnMaximize, Me.BtnClose}
            btn.Dock = System.Windows.Forms.DockStyle.Right
            btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.Font = New System.Drawing.Font("Segoe MDL2 Assets", 9.0!)
            btn.Size = New System.Drawing.Size(46, 30)
            btn.TabStop = False
        Next
        Me.BtnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        '
        'The button row: back, refresh, subtitle, watch, info page, TMDb, IMDb, video (Pro only);
        'right: slideshow, view, Pro
        '
        Dim x As Integer = 4
        For Each btn As System.Windows.Forms.Button In {Me.Button7, Me.Button4, Me.Button1, Me.Button2, Me.Button3, Me.Button5, Me.Button6, Me.Button9}
            btn.ImageList = Me.ImageList1
            btn.Location = New System.Drawing.Point(x, 33)
            btn.Size = New System.Drawing.Size(36, 32)
            x += 38
        Next
        For Each btn As System.Windows.Forms.Button In {Me.Button1, Me.Button2, Me.Button3, Me.Button4}
            btn.ImageList = Me.ImageList2
        Next
        Me.Button7.ImageIndex = 8
        Me.Button4.ImageIndex = 0
        Me.Button1.ImageIndex = 2
        Me.Button1.Enabled = False
        Me.Button2.ImageIndex = 3
        Me.Button2.Enabled = False
        Me.Button3.ImageIndex = 1
        Me.Button3.Enabled = False
        Me.Button5.ImageIndex = 0
        Me.Button6.ImageIndex = 1
        Me.Button9.ImageIndex = 10
        Me.Button9.Visible = False
        Me.Slide1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Slide1.AutoSize = True
        Me.Slide1.Location = New System.Drawing.Point(420, 40)
        Me.Slide1.Text = "Παρουσίαση"
        Me.Slide1.ThreeState = True
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"Μεγάλα Εικονίδια", "Μικρά Εικονίδια", "Λίστα", "Λεπτομέρειες"})
        Me.ComboBox1.Location = New System.Drawing.Point(536, 38)
        Me.ComboBox1.Size = New System.Drawing.Size(170, 21)
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.ImageIndex = 4
        Me.Button8.ImageList = Me.ImageList1
        Me.Button8.Location = New System.Drawing.Point(716, 33)
        Me.Button8.Size = New System.Drawing.Size(36, 32)
        Me.ToolTip1.SetToolTip(Me.Button7, "Πίσω")
        Me.ToolTip1.SetToolTip(Me.Button3, "Σελίδα πληροφοριών")
        Me.ToolTip1.SetToolTip(Me.Button1, "Λήψη υπότιτλου")
        Me.ToolTip1.SetToolTip(Me.Button2, "Online προβολή")
        Me.ToolTip1.SetToolTip(Me.Button4, "Ανανέωση")
        Me.ToolTip1.SetToolTip(Me.Button6, "Αναζήτηση στο IMDb")
        Me.ToolTip1.SetToolTip(Me.Button5, "Αναζήτηση στο TMDb")
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Προβολή")
        Me.ToolTip1.SetToolTip(Me.TextBox1, "Αναζήτηση")
        Me.ToolTip1.SetToolTip(Me.Button8, "Ενεργοποίηση Pro")
        Me.ToolTip1.SetToolTip(Me.Button9, "Λήψη βίντεο")
        '
        'The slideshow strip: 164x103 thumbnails in one scrolling row, arrows as high as the strip
        '
        Me.Button10.Location = New System.Drawing.Point(2, 68)
        Me.Button10.Size = New System.Drawing.Size(24, 124)
        Me.Button10.Text = "<"
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(28, 68)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(700, 124)
        Me.FlowLayoutPanel1.WrapContents = False
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.Location = New System.Drawing.Point(730, 68)
        Me.Button11.Size = New System.Drawing.Size(24, 124)
        Me.Button11.Text = ">"
        '
        'ToolStripContainer: the tree and the list in SplitContainer, poster and synopsis on the right
        '
        Me.ToolStripContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(756, 346)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.Pic2)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.LBl1)
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 197)
        Me.ToolStripContainer.Size = New System.Drawing.Size(756, 346)
        Me.ToolStripContainer.TopToolStripPanelVisible = False
        Me.ToolStripContainer.BottomToolStripPanelVisible = False
        Me.ToolStripContainer.LeftToolStripPanelVisible = False
        Me.ToolStripContainer.RightToolStripPanelVisible = False
        Me.SplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer.Location = New System.Drawing.Point(2, 2)
        Me.SplitContainer.Panel1.Controls.Add(Me.TreeView)
        Me.SplitContainer.Panel2.Controls.Add(Me.ListView)
        Me.SplitContainer.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer.Panel2.Controls.Add(Me.TextBox1)
        Me.SplitContainer.Size = New System.Drawing.Size(530, 342)
        Me.SplitContainer.SplitterDistance = 280
        Me.TreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TreeView.HideSelection = False
        Me.TreeView.ImageIndex = 3
        Me.TreeView.ImageList = Me.ImageList1
        Me.TreeView.Location = New System.Drawing.Point(3, 2)
        Me.TreeView.SelectedImageIndex = 3
        Me.TreeView.Size = New System.Drawing.Size(273, 338)
        Me.ListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView.ContextMenuStrip = Me.ContextMenuStrip2
        Me.ListView.FullRowSelect = True
        Me.ListView.HideSelection = False
        Me.ListView.LargeImageList = Me.ImageList2
        Me.ListView.Location = New System.Drawing.Point(0, 0)
        Me.ListView.MultiSelect = False
        Me.ListView.Size = New System.Drawing.Size(244, 315)
        Me.ListView.SmallImageList = Me.ImageList2
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.Details
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 323)
        Me.Label1.Text = "Εύρεση:"
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(50, 319)
        Me.TextBox1.Size = New System.Drawing.Size(192, 20)
        Me.Pic2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pic2.Location = New System.Drawing.Point(536, 2)
        Me.Pic2.Size = New System.Drawing.Size(218, 150)
        Me.Pic2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LBl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBl1.BackColor = System.Drawing.Color.FromArgb(30, 30, 30)
        Me.LBl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LBl1.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.LBl1.Location = New System.Drawing.Point(536, 156)
        Me.LBl1.ReadOnly = True
        Me.LBl1.Size = New System.Drawing.Size(218, 188)
        '
        'Panel2: download progress (shown while Button9 downloads)
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.Cancel_Button)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(0, 545)
        Me.Panel2.Size = New System.Drawing.Size(756, 55)
        Me.Panel2.Visible = False
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 4)
        Me.ProgressBar1.Size = New System.Drawing.Size(646, 20)
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.Location = New System.Drawing.Point(656, 2)
        Me.Cancel_Button.Size = New System.Drawing.Size(96, 24)
        Me.Cancel_Button.Text = "Ακύρωση"
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(4, 26)
        Me.Label2.Size = New System.Drawing.Size(646, 28)
        '
        'Explorer1
        '
        Me.ClientSize = New System.Drawing.Size(756, 600)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Slide1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelTitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Subs Player Explorer"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.PanelTitleBar.ResumeLayout(False)
        Me.PanelTitleBar.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.ResumeLayout(False)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        Me.SplitContainer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
