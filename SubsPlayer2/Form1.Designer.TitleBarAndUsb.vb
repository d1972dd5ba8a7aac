Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any Form1 method bind to these menu items' events through a Handles clause,
    ''' and assigning a different item to the field moves those handlers to the new item.
    ''' </summary>
    Friend WithEvents MoreSpeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreNormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreLessSpeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UsbStickToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivateUsbStickToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Because the dialog is held in a field, its SelectedPath stays readable after ShowDialog
    ''' returns, until the dialog is shown again.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents UsbStickDelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Friend scope makes these controls reachable from any code in the same assembly, not only
    ''' from Form1.
    ''' </summary>
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStripSeparator draws a dividing line between the adjacent items of its menu.
    ''' </summary>
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Codec1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Qual1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Qual2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Qual3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Qual4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Codec2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SExploDoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelTitleBar As System.Windows.Forms.Panel
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Until a Button is assigned, each of these fields is Nothing, and using it throws
    ''' NullReferenceException.
    ''' </summary>
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnMaximize As System.Windows.Forms.Button
    Friend WithEvents BtnMinimize As System.Windows.Forms.Button
    Friend WithEvents Pro1 As System.Windows.Forms.Label
    Friend WithEvents SimplyMixer As System.Windows.Forms.ToolStripMenuItem
End Class
