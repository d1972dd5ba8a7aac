' A form that holds the controls declared below and customises how it answers one window message.
' When the form's Tag is not "Maximized", it takes message &H84, lets the base form answer first,
' and then swaps in a code that depends on where the cursor sits within 10 pixels of the client
' edges. All other messages go unchanged to the base handler.
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls with Handles clauses.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ProsthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NoProsthToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextFltToolStripMenuItem As ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ContextMenuStrip2 As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents PisoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Pic2 As PictureBox
    Friend WithEvents LBl1 As RichTextBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Timer2 As Timer
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Timer4 As Timer
    Friend WithEvents Slide1 As CheckBox
    Friend WithEvents PanelTitleBar As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents LabelTitle As Label
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnMaximize As Button

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' CStr turns a Tag of Nothing into an empty string, so a form with no Tag set still gets
        ' the edge handling.
        If CStr(Me.Tag) <> "Maximized" Then
            If m.Msg = &H84 Then
                ' The base result is computed first and left in place when the cursor is in the
                ' interior, since no branch below matches there.
                MyBase.WndProc(m)
                ' Cursor.Position is in screen coordinates, so it is converted to client
                ' coordinates before it is compared with ClientSize.
                Dim pos = Me.PointToClient(Cursor.Position)
                Dim BorderDistance As Integer = 10
                ' Corners are tested before single edges, so a point in two bands gets the corner
                ' code. With a width of 400, (395, 3) passes X >= 390 and Y <= 10 and gets 14, not
                ' 11 or 12.
                If pos.X <= BorderDistance AndAlso pos.Y <= BorderDistance Then
                    m.Result = CType(13, IntPtr)
                ElseIf pos.X >= Me.ClientSize.Width - BorderDistance AndAlso pos.Y <= BorderDistance Then
                    m.Result = CType(14, IntPtr)
                ElseIf pos.X <= BorderDistance AndAlso pos.Y >= Me.ClientSize.Height - BorderDistance Then
                    m.Result = CType(16, IntPtr)
                ElseIf pos.X >= Me.ClientSize.Width - BorderDistance AndAlso pos.Y >= Me.ClientSize.Height - BorderDistance Then
                    m.Result = CType(17, IntPtr)
                ElseIf pos.X <= BorderDistance Then
                    m.Result = CType(10, IntPtr)
                ElseIf pos.X >= Me.ClientSize.Width - BorderDistance Then
                    m.Result = CType(11, IntPtr)
                ElseIf pos.Y <= BorderDistance Then
                    m.Result = CType(12, IntPtr)
                ElseIf pos.Y >= Me.ClientSize.Height - BorderDistance Then
                    m.Result = CType(15, IntPtr)
                End If
                ' Returning here skips the base call at the end, which would otherwise process the
                ' message a second time and overwrite the chosen result.
                Return
            End If
        End If
        MyBase.WndProc(m)
    End Sub

End Class
