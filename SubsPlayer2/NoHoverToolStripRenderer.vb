''' <summary>
''' Menu items whose Tag equals "Locked" get a flat fill of their own BackColor, so hovering or
''' selecting them shows no highlight. All other items keep the professional renderer's default
''' background.
''' </summary>
Public Class NoHoverToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        Dim item = TryCast(e.Item, ToolStripMenuItem)
        If item IsNot Nothing AndAlso item.Tag = "Locked" Then
            ' Fill with original BackColor (or whatever default)
            Using b As New SolidBrush(item.BackColor)
                e.Graphics.FillRectangle(b, New Rectangle(Point.Empty, item.Size))
            End Using
        Else
            MyBase.OnRenderMenuItemBackground(e)
        End If
    End Sub

End Class
