Partial Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An ImageList stores images that controls look up by index or key. Because the field is
    ''' declared WithEvents, any method in Form1 with a Handles clause naming it stays attached when
    ''' a new instance is assigned: VB unhooks the handlers from the old object and hooks them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Declaring the button WithEvents lets a Form1 method take a Click event with Handles
    ''' Button12.Click. Friend access lets other code in the same assembly reach the button, but not
    ''' code in other assemblies.
    ''' </summary>
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    ''' <summary>
    ''' A MenuStrip is the container for a form's top-level menu bar. Until the field is assigned it
    ''' is Nothing, and no Handles clause on it has an object to attach to.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents exo1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator only draws a dividing line between neighbouring menu entries. It is not
    ''' meant to be clicked, but it still carries the WithEvents modifier like the fields around it.
    ''' </summary>
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MemplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Prisavex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Visual Basic accepts Unicode letters in identifiers, so a field name in non-Latin script is
    ''' legal. Handles clauses and any other reference must spell it with exactly the same
    ''' characters.
    ''' </summary>
    Friend WithEvents ΒίντεοToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑναλόγίαToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatpigiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑποκοπήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeinterlacingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Deinter1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Deinter2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Deinter3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Subs1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lang1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapshotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΉχοςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChannnelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each ToolStripMenuItem raises Click when chosen, and its handler binds through the same
    ''' WithEvents mechanism as the buttons.
    ''' </summary>
    Friend WithEvents Ch1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
