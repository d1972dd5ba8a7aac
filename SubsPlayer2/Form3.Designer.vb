<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.RadioButton_OutputDevices = New System.Windows.Forms.RadioButton()
        Me.RadioButton_InputDevices = New System.Windows.Forms.RadioButton()
        Me.CheckBox_DefaultDevice = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DefaultCommunicationsDevice = New System.Windows.Forms.CheckBox()
        Me.ComboBox_EndPointDevices = New System.Windows.Forms.ComboBox()
        Me.Button_SetDefault = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RadioButton_OutputDevices
        '
        Me.RadioButton_OutputDevices.AutoSize = True
        Me.RadioButton_OutputDevices.Location = New System.Drawing.Point(254, 164)
        Me.RadioButton_OutputDevices.Name = "RadioButton_OutputDevices"
        Me.RadioButton_OutputDevices.Size = New System.Drawing.Size(115, 21)
        Me.RadioButton_OutputDevices.TabIndex = 0
        Me.RadioButton_OutputDevices.TabStop = True
        Me.RadioButton_OutputDevices.Text = "RadioButton1"
        Me.RadioButton_OutputDevices.UseVisualStyleBackColor = True
        Me.RadioButton_OutputDevices.Visible = False
        '
        'RadioButton_InputDevices
        '
        Me.RadioButton_InputDevices.AutoSize = True
        Me.RadioButton_InputDevices.Location = New System.Drawing.Point(254, 191)
        Me.RadioButton_InputDevices.Name = "RadioButton_InputDevices"
        Me.RadioButton_InputDevices.Size = New System.Drawing.Size(115, 21)
        Me.RadioButton_InputDevices.TabIndex = 1
        Me.RadioButton_InputDevices.TabStop = True
        Me.RadioButton_InputDevices.Text = "RadioButton2"
        Me.RadioButton_InputDevices.UseVisualStyleBackColor = True
        Me.RadioButton_InputDevices.Visible = False
        '
        'CheckBox_DefaultDevice
        '
        Me.CheckBox_DefaultDevice.AutoSize = True
        Me.CheckBox_DefaultDevice.Location = New System.Drawing.Point(123, 166)
        Me.CheckBox_DefaultDevice.Name = "CheckBox_DefaultDevice"
        Me.CheckBox_DefaultDevice.Size = New System.Drawing.Size(100, 21)
        Me.CheckBox_DefaultDevice.TabIndex = 2
        Me.CheckBox_DefaultDevice.Text = "CheckBox1"
        Me.CheckBox_DefaultDevice.UseVisualStyleBackColor = True
        Me.CheckBox_DefaultDevice.Visible = False
        '
        'CheckBox_DefaultCommunicationsDevice
        '
        Me.CheckBox_DefaultCommunicationsDevice.AutoSize = True
        Me.CheckBox_DefaultCommunicationsDevice.Location = New System.Drawing.Point(123, 203)
        Me.CheckBox_DefaultCommunicationsDevice.Name = "CheckBox_DefaultCommunicationsDevice"
        Me.CheckBox_DefaultCommunicationsDevice.Size = New System.Drawing.Size(100, 21)
        Me.CheckBox_DefaultCommunicationsDevice.TabIndex = 3
        Me.CheckBox_DefaultCommunicationsDevice.Text = "CheckBox2"
        Me.CheckBox_DefaultCommunicationsDevice.UseVisualStyleBackColor = True
        Me.CheckBox_DefaultCommunicationsDevice.Visible = False
        '
        'ComboBox_EndPointDevices
        '
        Me.ComboBox_EndPointDevices.FormattingEnabled = True
        Me.ComboBox_EndPointDevices.Location = New System.Drawing.Point(12, 12)
        Me.ComboBox_EndPointDevices.Name = "ComboBox_EndPointDevices"
        Me.ComboBox_EndPointDevices.Size = New System.Drawing.Size(357, 24)
        Me.ComboBox_EndPointDevices.TabIndex = 4
        '
        'Button_SetDefault
        '
        Me.Button_SetDefault.Location = New System.Drawing.Point(389, 5)
        Me.Button_SetDefault.Name = "Button_SetDefault"
        Me.Button_SetDefault.Size = New System.Drawing.Size(160, 36)
        Me.Button_SetDefault.TabIndex = 5
        Me.Button_SetDefault.Text = "Αποθήκευση"
        Me.Button_SetDefault.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(561, 278)
        Me.Controls.Add(Me.Button_SetDefault)
        Me.Controls.Add(Me.ComboBox_EndPointDevices)
        Me.Controls.Add(Me.CheckBox_DefaultCommunicationsDevice)
        Me.Controls.Add(Me.CheckBox_DefaultDevice)
        Me.Controls.Add(Me.RadioButton_InputDevices)
        Me.Controls.Add(Me.RadioButton_OutputDevices)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλογή Εξόδου Ήχου"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton_OutputDevices As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_InputDevices As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox_DefaultDevice As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_DefaultCommunicationsDevice As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox_EndPointDevices As System.Windows.Forms.ComboBox
    Friend WithEvents Button_SetDefault As System.Windows.Forms.Button
End Class
