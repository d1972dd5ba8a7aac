' Handles favourites, search highlighting, back navigation, window docking, download progress and
' the thumbnail slideshow for the Explorer1 window. Favourites live in one string setting,
' My.Settings.FavorT, as entries made of CStr(TreeSelCo), an item name and ChrW(160); adding and
' removing edit that string, save the settings and call LoadTree so the tree shows the change.
' Back navigation finds the remembered selections TreeTeSel, ListTeSel and ListTeSel1, selects
' them again and calls LoadListView in between. Timer2 reports a download's progress from
' FlePathInfo0 and Module1's shared download state, and Cancel_Button takes that state down.
' Button10, Button11 and Timer4 share scrollValue1 to move FlowLayoutPanel1, with Timer4 scrolling
' back and forth in 170-pixel runs.
Imports System.IO
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written into each new favourite entry as its prefix by ToolStripMenuItem1_Click.
    ''' </summary>
    Dim TreeSelCo As Integer
    ''' <summary>
    ''' ImageNumber times 164 is compared with the panel width to decide whether Timer4 scrolls at
    ''' all. FlePathInfo0 and D0 feed the download label in Timer2. scrollValue1 is the slideshow's
    ''' horizontal offset shared by both scroll buttons and Timer4. TimOff counts the pixels moved
    ''' since the last pause, and Deiktis holds the direction, True meaning toward the right end.
    ''' </summary>
    Dim ImageNumber As Integer, FlePathInfo0 As System.IO.FileInfo, D0, scrollValue1, TimOff As Integer, Deiktis As Boolean

    Private Sub NoProsthToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NoProsthToolStripMenuItem.Click
        ' Only a node with a parent can be removed, so clicking a root node does nothing. The ?.
        ' operator turns a missing selection into Nothing rather than an exception.
        If TreeView.Nodes.Count > 0 And TreeView.SelectedNode?.Parent IsNot Nothing AndAlso My.Settings.FavorT.Contains(TreeView.SelectedNode.Text & ChrW(160)) Then
            Dim Fsl As Integer = InStrRev(My.Settings.FavorT, TreeView.SelectedNode.Text & ChrW(160))
            ' Each favourite is stored as one prefix character, the name, and ChrW(160). Matching
            ' the name with its ChrW(160) and taking the character before removes the whole entry.
            ' For example, in "2Music" & ChrW(160) the name is at position 2, so Mid(…, 1, 7) is
            ' removed. Replace removes every identical copy of that entry.
            My.Settings.FavorT = My.Settings.FavorT.Replace(Mid(My.Settings.FavorT, Fsl - 1, TreeView.SelectedNode.Text.Length + 2), "")
            ' The setting is saved before the tree is rebuilt, so the change is kept even if the
            ' program closes right after.
            My.Settings.Save()
            LoadTree()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As System.EventArgs) Handles TextBox1.TextChanged
        ' With only one item there is nothing to search, so the highlighting is skipped.
        If ListView.Items.Count > 1 Then
            Dim Str9 As String
            Str9 = TextBox1.Text
            ' Each item whose text contains the typed text, ignoring case, is scrolled into view
            ' and painted yellow, and the others get the list's background back, which clears
            ' earlier highlights. With several matches, the view ends near the last one in list
            ' order.
            For Each item9 As ListViewItem In ListView.Items
                If item9.Text.ToLower.Contains(Str9.ToLower) And Str9 IsNot String.Empty Then
                    item9.EnsureVisible()
                    item9.BackColor = Color.Yellow
                Else
                    item9.BackColor = ListView.BackColor

                End If
            Next
            ' Emptying the box scrolls the list back to its first item.
            If TextBox1.Text = "" Then
                ListView.Items(0).EnsureVisible()
            End If
        End If
    End Sub

    Private Sub TextFltToolStripMenuItem_TextChanged(sender As Object, e As EventArgs) Handles TextFltToolStripMenuItem.TextChanged
        Try
            ' TxtSearch is a placeholder shown while the box is idle, so a change to that text is
            ' not treated as a search.
            If TextFltToolStripMenuItem.Text <> TxtSearch Then
                Dim Str1 As String
                Str1 = TextFltToolStripMenuItem.Text
                ' A selected root node is searched through its children, and a selected child node
                ' through its siblings under the same parent. If no node is selected, the access
                ' throws and the empty Catch ends the handler with nothing changed.
                If TreeView.SelectedNode.Parent Is Nothing Then
                    For Each item1 As System.Windows.Forms.TreeNode In TreeView.SelectedNode.Nodes
                        If item1.Text.ToLower.Contains(Str1.ToLower) And Str1 IsNot String.Empty Then
                            item1.EnsureVisible()
                            item1.BackColor = Color.Yellow
                        Else
                            item1.BackColor = TreeView.BackColor

                        End If
                    Next
                Else
                    For Each item1 As System.Windows.Forms.TreeNode In TreeView.SelectedNode.Parent.Nodes
                        If item1.Text.ToLower.Contains(Str1.ToLower) And Str1 IsNot String.Empty Then
                            item1.EnsureVisible()
                            item1.BackColor = Color.Yellow
                        Else
                            item1.BackColor = TreeView.BackColor

                        End If
                    Next
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub TextFltToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TextFltToolStripMenuItem.Click
        ' Clicking the box clears the placeholder so the user can type. MouseLeave below puts it
        ' back while the box is empty.
        If TextFltToolStripMenuItem.Text = TxtSearch Then
            TextFltToolStripMenuItem.Text = ""
        End If
    End Sub

    Private Sub TextFltToolStripMenuItem_MouseLeave(sender As Object, e As EventArgs) Handles TextFltToolStripMenuItem.MouseLeave
        If TextFltToolStripMenuItem.Text = "" Or TextFltToolStripMenuItem.Text = TxtSearch Then
            TextFltToolStripMenuItem.Text = TxtSearch
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem1.Click
        If ListView.Items.Count > 0 Then
            If ListView.SelectedItems().Count = 0 Then
                MsgBox(TxtMsgB3, , "Subs Player")
                Return
            End If
            ' Only items with image 3 or 4 can become favourites; other items get TxtMsgB5 and
            ' nothing is added.
            If ListView.SelectedItems(0).ImageIndex = 3 Or ListView.SelectedItems(0).ImageIndex = 4 Then
                With TreeSelCo
                    ' The duplicate check uses the prefix and the name, so "Music" already saved
                    ' under prefix 1 is still added again when TreeSelCo is 2, giving both
                    ' "1Music" and "2Music" entries.
                    If My.Settings.FavorT.Contains(CStr(TreeSelCo) + ListView.SelectedItems(0).Text) = False And (ListView.SelectedItems(0).ImageIndex = 3 Or ListView.SelectedItems(0).ImageIndex = 4) Then
                        ' The ChrW(160) end mark is what the removal code searches for, so every
                        ' entry added here must end with it.
                        My.Settings.FavorT = My.Settings.FavorT & CStr(TreeSelCo) + ListView.SelectedItems(0).Text & ChrW(160)
                        My.Settings.Save()
                        LoadTree()
                    Else
                        MsgBox(TxtMsgB4, , "Subs Player")
                    End If
                End With
            Else
                MsgBox(TxtMsgB5, , "Subs Player") : Return
            End If
        End If
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem2.Click
        If ListView.Items.Count > 0 Then
            If ListView.SelectedItems().Count = 0 Then
                MsgBox(TxtMsgB3, , "Subs Player")
                Return
            End If
            If ListView.SelectedItems(0).ImageIndex = 3 Or ListView.SelectedItems(0).ImageIndex = 4 Then
                ' This check matches the name and its end mark, without its prefix.
                If My.Settings.FavorT.Contains(ListView.SelectedItems(0).Text & ChrW(160)) = True And (ListView.SelectedItems(0).ImageIndex = 3 Or ListView.SelectedItems(0).ImageIndex = 4) Then
                    ' InStrRev finds the last copy of the name. The Mid call takes the same span
                    ' as in NoProsthToolStripMenuItem_Click, removing the favourite of the
                    ' selected list item instead of the selected tree node.
                    Dim Lvfind As Integer = InStrRev(My.Settings.FavorT, ListView.SelectedItems(0).Text & ChrW(160))
                    My.Settings.FavorT = My.Settings.FavorT.Replace(Mid(My.Settings.FavorT, Lvfind - 1, ListView.SelectedItems(0).Text.Length + 2), "")
                    My.Settings.Save()
                    LoadTree()
                Else
                    MsgBox(TxtMsgB4, , "Subs Player")
                End If
            Else
                MsgBox(TxtMsgB5, , "Subs Player")
            End If
        End If
    End Sub

    Private Sub PisoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PisoToolStripMenuItem.Click
        If ListView.Items.Count > 0 Then
            ' With nothing selected, the first item is selected so that SelectedItems(0) below
            ' exists.
            If ListView.SelectedItems.Count = 0 Then
                ListView.Items(0).Selected = True
                ListView.Items(0).Focused = True
            End If
            ' Items tagged 1 or 11 skip both branches, so nothing happens for them. Any other tag
            ' except 2 goes back through the remembered root TreeTeSel and then, when ListTeSel1
            ' is set, its child ListTeSel.
            If ListView.SelectedItems(0).Tag <> 1 And ListView.SelectedItems(0).Tag <> 11 And ListView.SelectedItems(0).Tag <> 2 Then
                For mk As Integer = 0 To TreeView.Nodes.Count - 1
                    If TreeView.Nodes(mk).Text = TreeTeSel Then
                        ' An empty ListTeSel1 means only the root has to be selected, so the jump
                        ' leaves the search loop at once.
                        If ListTeSel1 = "" Then
                            TreeView.Focus()
                            TreeView.SelectedNode = TreeView.Nodes(mk)
                            GoTo mkat3
                        Else
                            For mk1 As Integer = 0 To TreeView.Nodes(mk).Nodes.Count - 1
                                If TreeView.Nodes(mk).Nodes(mk1).Text = ListTeSel Then
                                    TreeView.Focus()
                                    TreeView.SelectedNode = TreeView.Nodes(mk).Nodes(mk1)
                                End If
                            Next
                        End If
                    End If
                Next
mkat3:
                ' LoadListView fills the list for the node just selected, so the remembered item
                ' can only be found after this call.
                LoadListView()
                For mk2 As Integer = 0 To ListView.Items.Count - 1
                    If ListTeSel1 = "" Then
                        If ListView.Items(mk2).Text = ListTeSel Then
                            ListView.Focus()
                            ListView.Items(mk2).Selected = True
                            ListView.Items(mk2).EnsureVisible()
                            GoTo mkat2
                        End If
                    Else
                        ' When ListTeSel1 is set, that item is selected in the child's list and
                        ' then cleared, so the next back step uses TreeTeSel and ListTeSel alone.
                        If ListView.Items(mk2).Text = ListTeSel1 Then
                            ListView.Focus()
                            ListView.Items(mk2).Selected = True
                            ListView.Items(mk2).EnsureVisible()
                            ListTeSel1 = ""
                            GoTo mkat2
                        End If
                    End If
                Next
            ElseIf ListView.SelectedItems(0).Tag = 2 Then
                For mk1 As Integer = 0 To TreeView.Nodes.Count - 1
                    If TreeView.Nodes(mk1).Text = TreeTeSel Then
                        TreeView.Focus()
                        TreeView.SelectedNode = TreeView.Nodes(mk1)
                        Exit For
                    End If
                Next
                LoadListView()
                For mk2 As Integer = 0 To ListView.Items.Count - 1
                    If ListView.Items(mk2).Text = ListTeSel Then
                        ListView.Focus()
                        ListView.Items(mk2).Selected = True
                        ListView.Items(mk2).EnsureVisible()
                        GoTo mkat2
                    End If
                Next
            End If
mkat2:
        End If
    End Sub

    Private Sub Button7_MouseEnter(sender As Object, e As EventArgs) Handles Button7.MouseEnter
        Me.Button7.ImageIndex = 9
    End Sub

    Private Sub Button7_MouseLeave(sender As Object, e As EventArgs) Handles Button7.MouseLeave
        Me.Button7.ImageIndex = 8
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' The button runs the same back navigation as the menu item.
        PisoToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub Explorer1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' A Tag of "Maximized" means this window is not docked: the main form is centred
        ' horizontally on its screen and the list form is placed under it.
        If Me.Tag = "Maximized" Then
            Me.RemoveOwnedForm(Me)
            If Application.OpenForms.OfType(Of Form1).Any Then
                Try
                    Dim workingArea As Rectangle = Screen.FromPoint(Form1.Location).WorkingArea
                    ' Integer division centres the form inside the working area; with a working
                    ' area starting at 0 and 1920 wide and a form 800 wide, Left becomes (1920 -
                    ' 800) \ 2 = 560. If reading the screen throws, Left falls back to 100.
                    Dim centerX As Integer = workingArea.Left + (workingArea.Width - Form1.Width) \ 2
                    Form1.Left = centerX
                Catch
                    Form1.Left = 100
                End Try
            ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                Try
                    Dim workingArea As Rectangle = Screen.FromPoint(Form4.Location).WorkingArea
                    Dim centerX As Integer = workingArea.Left + (workingArea.Width - Form4.Width) \ 2
                    Form4.Left = centerX
                Catch
                    Form4.Left = 100
                End Try
            End If
            If Application.OpenForms.OfType(Of FormList).Any Then
                If Application.OpenForms.OfType(Of Form1).Any Then
                    ' FormList is moved only when Form1 owns it and Form1 is not maximized; it
                    ' goes 2 pixels below Form1 with the same left edge and width.
                    If Form1.Tag <> "Maximized" Then
                        If Form1.OwnedForms.OfType(Of FormList).Any Then
                            FormList.Top = Form1.Top + Form1.Height + 2
                            FormList.Left = Form1.Left
                            FormList.Width = Form1.Width
                        End If
                    End If
                ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                    If Form4.OwnedForms.OfType(Of FormList).Any Then
                        ' Under Form4 the list form is placed with no gap, unlike the 2-pixel gap
                        ' under Form1.
                        FormList.Top = Form4.Top + Form4.Height
                        FormList.Left = Form4.Left
                        FormList.Width = Form4.Width
                    End If
                End If
            End If
            Form1.BringToFront()
            Form4.BringToFront()
        Else
            ' When docking is on, this window becomes an owned form of Form1, or of Form4 if only
            ' that is open, and sits against the owner's right edge. Owned forms stay above their
            ' owner and are minimized with it.
            If My.Settings.ExploDock = True Then
                If Application.OpenForms.OfType(Of Form1).Any Then
                    Form1.AddOwnedForm(Me)
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                    Form4.AddOwnedForm(Me)
                    Me.Top = Form4.Top
                    Me.Left = Form4.Left + Form4.Width
                Else
                    Form1.AddOwnedForm(Me)
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                End If
            End If
        End If
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Module1.EnablePro()
    End Sub

    Private Sub Button8_MouseEnter(sender As Object, e As EventArgs) Handles Button8.MouseEnter
        Me.Button8.ImageIndex = 5
    End Sub

    Private Sub Button8_MouseLeave(sender As Object, e As EventArgs) Handles Button8.MouseLeave
        Me.Button8.ImageIndex = 4
    End Sub

    Private Sub Button9_MouseEnter(sender As Object, e As EventArgs) Handles Button9.MouseEnter
        Me.Button9.ImageIndex = 11
    End Sub

    Private Sub Button9_MouseLeave(sender As Object, e As EventArgs) Handles Button9.MouseLeave
        Me.Button9.ImageIndex = 10
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As System.EventArgs) Handles Timer2.Tick
        ' Any error skips to the next statement, so a failed read or an out-of-range bar value
        ' does not stop the timer.
        On Error Resume Next
        Dim newRemotedatasizeM As Double, newRemotedatasize As Long
        ' Length is read before Refresh, so the size shown is the one cached at the previous
        ' refresh.
        newRemotedatasize = FlePathInfo0.Length
        If Module1.FlePathDown0 <> "" Then
            ' total100 holds the expected size in bytes. The value 1 is handled as an unknown size
            ' and shown in megabytes only; 0 leaves the percentage at 0.
            If Module1.total100 <> 0 And Module1.total100 <> 1 Then
                FlePathInfo0.Refresh()
                ' Percentage of the expected size, e.g. 45,000,000 bytes of 90,000,000 gives 50.
                newRemotedatasizeM = (newRemotedatasize / Module1.total100) * 100

                ' At 99 percent or more Timer1 is stopped and the handler returns before the bar
                ' and label are updated.
                If CInt(newRemotedatasizeM) >= 99 Then Timer1.Stop() : Exit Sub
            ElseIf Module1.total100 = 1 Then
                FlePathInfo0.Refresh()
                newRemotedatasizeM = newRemotedatasize / 1000000
            End If
        Else
            newRemotedatasizeM = 0
        End If

        If Module1.total100 <> 1 Then
            ProgressBar1.Value = newRemotedatasizeM
            ' The label shows FlePathDown0 from character D0 + 1 on, then the downloaded and total
            ' sizes in whole megabytes of 1,000,000 bytes.
            Label2.Text = Mid(Module1.FlePathDown0, D0 + 1) + ChrW(13) + ChrW(10) + "Downloading: " & CInt(newRemotedatasize / 1000000) & " MB (" & CInt(newRemotedatasizeM) & "% Completed)" + " of " & Math.Round(Module1.total100 / 1000000) & " MB"
        Else
            Label2.Text = Mid(Module1.FlePathDown0, D0 + 1) + ChrW(13) + ChrW(10) + "Downloading: " & CInt(newRemotedatasizeM) & " MB"
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Only a Yes answer cancels. If no download is running, Tok is Nothing and TxtMsgB26 is
        ' shown instead.
        If MsgBox(TxtMsgB25, MsgBoxStyle.YesNo, "Subs Player") = vbYes Then
            If Module1.Tok IsNot Nothing Then
                ' Cancellation is signalled first, then the write stream and rqs are closed. rqs
                ' is closed only when the stream was still open.
                Module1.Tok.Cancel()
                If Module1.streamToWriteTo IsNot Nothing Then
                    Module1.streamToWriteTo.Close()
                    Module1.streamToWriteTo = Nothing
                    If Module1.rqs IsNot Nothing Then
                        Module1.rqs.Close()
                        Module1.rqs = Nothing
                    End If
                End If
                Timer2.Stop()
                Timer2.Dispose()

                ' The partial file is deleted after its stream was closed, since a file still open
                ' for writing usually can't be deleted.
                If My.Computer.FileSystem.FileExists(Module1.FlePathDown0) Then
                    File.Delete(Module1.FlePathDown0)
                End If
                ' Clearing Tok makes a second Cancel click show TxtMsgB26 rather than cancel
                ' again.
                Module1.Tok = Nothing
                Label2.Text = ""
                Panel2.Visible = False
                ProgressBar1.Style = ProgressBarStyle.Blocks
            Else
                MsgBox(TxtMsgB26, , "Subs Player")
            End If
        End If
    End Sub

    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        Try
            If My.Settings.SlideShow = True Then
                ' Timer4 is stopped while the view jumps by hand and restarted only if Slide1 is
                ' checked, so the manual move is not mixed with automatic scrolling.
                Timer4.Stop()
                If scrollValue1 >= 0 Then
                    ' Moves one 170-pixel step to the right, capped at Maximum minus the panel
                    ' width. For example, with Maximum 1000 and width 600, 300 becomes 470 and is
                    ' capped to 400.
                    scrollValue1 += 170
                End If
                If scrollValue1 >= FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.Width Then
                    scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.Width
                End If
                ' At offset 0 the scroll value is not written again. The empty Catch swallows any
                ' exception raised while the panel is scrolled.
                If scrollValue1 <> 0 Then
                    FlowLayoutPanel1.HorizontalScroll.Value = scrollValue1
                End If
                Me.FlowLayoutPanel1.PerformLayout()
                If Slide1.CheckState = CheckState.Checked Then
                    Timer4.Start()
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        Try
            If My.Settings.SlideShow = True Then
                Timer4.Stop()
                ' Moves one 170-pixel step to the left. Any result at or below 1 snaps to the
                ' start, so the offset never goes negative.
                If scrollValue1 > 1 Then
                    scrollValue1 -= 170
                End If
                If scrollValue1 <= 1 Then
                    scrollValue1 = 0
                    scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Minimum
                    FlowLayoutPanel1.HorizontalScroll.Value = 0
                End If
                If scrollValue1 <> 0 Then
                    FlowLayoutPanel1.HorizontalScroll.Value = scrollValue1
                End If
                Me.FlowLayoutPanel1.PerformLayout()
                If Slide1.CheckState = CheckState.Checked Then
                    Timer4.Start()
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub Timer4_Tick(sender As System.Object, e As System.EventArgs) Handles Timer4.Tick
        ' Each tick sets the short interval again, so after a 5000 ms pause the scrolling carries
        ' on in 2-pixel steps every 4 ms.
        Timer4.Interval = 4
        Try
            ' Scrolling only happens when the thumbnails, taken as 164 pixels each, are wider than
            ' the panel.
            If ImageNumber * 164 > FlowLayoutPanel1.Width Then
                If Deiktis = True Then
                    If scrollValue1 >= 0 Then
                        scrollValue1 += 2
                    End If
                Else
                    If scrollValue1 > -1 Then
                        scrollValue1 -= 2
                    End If
                End If
                ' Reaching either end reverses Deiktis, so the slideshow bounces between the start
                ' and Maximum minus the panel width.
                If scrollValue1 < 1 Then
                    scrollValue1 = 0
                    scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Minimum
                    FlowLayoutPanel1.HorizontalScroll.Value = 0
                    Deiktis = True
                ElseIf scrollValue1 >= FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.Width Then
                    scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.Width
                    Deiktis = False
                End If
                ' TimOff counts pixels moved since the last pause; after 85 ticks of 2 pixels it
                ' reaches 170, the same distance as one button step.
                TimOff += 2
                If scrollValue1 <> 0 Then
                    FlowLayoutPanel1.HorizontalScroll.Value = scrollValue1
                End If
                ' After 170 pixels, or at either end, the interval becomes 5000 ms so the current
                ' thumbnails stay still for five seconds before the next run.
                If TimOff >= 170 Or scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.Width Or scrollValue1 = FlowLayoutPanel1.HorizontalScroll.Minimum Then
                    Timer4.Interval = 5000
                    TimOff = 0
                End If
            End If
        Catch
        End Try
    End Sub

End Class
