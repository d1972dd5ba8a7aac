<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EqualizerForm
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
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TrackBar2 = New System.Windows.Forms.TrackBar()
        Me.TrackBar3 = New System.Windows.Forms.TrackBar()
        Me.TrackBar4 = New System.Windows.Forms.TrackBar()
        Me.TrackBar5 = New System.Windows.Forms.TrackBar()
        Me.TrackBar6 = New System.Windows.Forms.TrackBar()
        Me.TrackBar7 = New System.Windows.Forms.TrackBar()
        Me.TrackBar8 = New System.Windows.Forms.TrackBar()
        Me.TrackBar9 = New System.Windows.Forms.TrackBar()
        Me.TrackBar10 = New System.Windows.Forms.TrackBar()
        Me.TrackBar11 = New System.Windows.Forms.TrackBar()
        Me.TrackBar12 = New System.Windows.Forms.TrackBar()
        Me.TrackBarDB = New System.Windows.Forms.TrackBar()
        Dim Bars = New System.Windows.Forms.TrackBar() {Me.TrackBar1, Me.TrackBar2, Me.TrackBar3, Me.TrackBar4, Me.TrackBar5, Me.TrackBar6, Me.TrackBar7, Me.TrackBar8, Me.TrackBar9, Me.TrackBar10, Me.TrackBar11, Me.TrackBar12, Me.TrackBarDB}
        'Under each bar its band (the 12 bands of the equalizer, 33 Hz to 16 kHz) or the dB range.
        Dim Names = New String() {"33", "63", "126", "252", "634", "1.5K", "2.6K", "4.6K", "8.1K", "12K", "14K", "16K", "dB"}
        For Each Bar As System.Windows.Forms.TrackBar In Bars
            CType(Bar, System.ComponentModel.ISupportInitialize).BeginInit()
        Next
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 10)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(120, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Ενεργοποίηση"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(160, 10)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(60, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "32 bit"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TrackBar1-TrackBar12: gain of each band, -10 to 10 tenths of the dB range.
        'TrackBarDB: the dB range, 1 to 30.
        '
        For i As Integer = 0 To Bars.Length - 1
            Bars(i).Orientation = System.Windows.Forms.Orientation.Vertical
            Bars(i).Location = New System.Drawing.Point(12 + i * 46 + If(i = 12, 14, 0), 36)
            Bars(i).Size = New System.Drawing.Size(45, 150)
            Bars(i).Minimum = If(i = 12, 1, -10)
            Bars(i).Maximum = If(i = 12, 30, 10)
            Bars(i).TickFrequency = 5
            Bars(i).TickStyle = System.Windows.Forms.TickStyle.Both
            Bars(i).Name = If(i = 12, "TrackBarDB", "TrackBar" & (i + 1))
            Bars(i).TabIndex = 2 + i
            Dim Band As New System.Windows.Forms.Label()
            Band.Location = New System.Drawing.Point(Bars(i).Left, 190)
            Band.Size = New System.Drawing.Size(45, 15)
            Band.Text = Names(i)
            Band.TextAlign = System.Drawing.ContentAlignment.TopCenter
            Me.Controls.Add(Band)
            Me.Controls.Add(Bars(i))
        Next
        Me.TrackBarDB.Value = 20
        '
        'EqualizerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 214)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EqualizerForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ισοσταθμιστής"
        For Each Bar As System.Windows.Forms.TrackBar In Bars
            CType(Bar, System.ComponentModel.ISupportInitialize).EndInit()
        Next
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar3 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar4 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar5 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar6 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar7 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar8 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar9 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar10 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar11 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar12 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarDB As System.Windows.Forms.TrackBar
End Class
