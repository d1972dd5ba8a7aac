Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field here is declared WithEvents, so any Form1 method with a Handles clause naming it,
    ''' such as Handles Ch2ToolStripMenuItem.Click, is hooked up automatically. Assigning a
    ''' different ToolStripMenuItem to the field unhooks those handlers from the old item and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents Ch2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ch6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Ch8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Like every field in this group, it holds Nothing until it is assigned, so reading its
    ''' members before then raises a NullReferenceException.
    ''' </summary>
    Friend WithEvents HDCodecsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exdirxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EqualizerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Visual Basic identifiers may use non-Latin letters, so this name and the other Greek ones
    ''' must be matched character for character in any Handles clause or code that uses them.
    ''' </summary>
    Friend WithEvents ΠρόσθεταToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnTopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these items, not just Form1, so
    ''' renaming one means updating outside references as well as handlers.
    ''' </summary>
    Friend WithEvents Stream1MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StreamToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The seven numbered fields that follow are separate variables, not an array, so code that
    ''' treats them as a set has to name each one.
    ''' </summary>
    Friend WithEvents Meth1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Meth7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΒοήθειαToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdatePlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΥποστηρίξτεΜαςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This field has the same type and WithEvents behavior as its neighbors, even though its name
    ''' lacks the common suffix.
    ''' </summary>
    Friend WithEvents EnableGPro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GProCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΠερίToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LamgMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomaticToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WasapiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DirectSoundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlayRateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZeroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Partial Class merges this part with the rest of Form1, so declaring any of these fields
    ''' again in another part would stop the class from building.
    ''' </summary>
    Friend WithEvents SpeedPlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
