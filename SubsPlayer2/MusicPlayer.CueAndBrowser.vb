' Handles the controls for two decks, A and B: pitch sliders, cue buttons that tell a quick tap
' from a hold, waveform repainting, loop-length steppers, and a folder tree with a file list.
' Pressing a cue button stores a cue position in posCue or posCue1 and starts a 30 ms timer. If
' the button is still held when the timer fires, the tick calls the deck's Button5_Click or
' Button8_Click handler. Releasing the button pauses the deck's outputs and seeks them back to the
' stored position. SyncTreeViewToPath selects tree nodes while the tree is disabled, so
' TreeView1_AfterSelect loads a listing only for selections the user makes.
Imports System.IO
Imports CSCore
Imports CSCore.SoundOut


Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form


    ' FileExplorer

    Private Sub APitch_ValueChanged(sender As Object, e As EventArgs) Handles APitch.ValueChanged
        ' The slider value is in semitones and becomes a frequency ratio of 2^(value/12). For
        ' example, 12 gives 2.0, -12 gives 0.5, 0 gives 1.0 and 7 gives about 1.498.
        Dim pitchValue As Single = CSng(Math.Pow(2, CDbl(APitch.Value) / 12))
        If _pitchShifterA IsNot Nothing Then
            _pitchShifterA.Pitch = pitchValue
            ToolTip1.SetToolTip(APitch, APitch.Value)
        End If
        ' The second shifter is set on its own, so it follows the slider even when _pitchShifterA
        ' is Nothing. The tooltip is updated only when _pitchShifterA exists.
        If _pitchShifterAH IsNot Nothing Then _pitchShifterAH.Pitch = pitchValue
    End Sub

    Private Sub BPitch_ValueChanged(sender As Object, e As EventArgs) Handles BPitch.ValueChanged
        ' Uses the same semitone-to-ratio conversion as deck A, applied to deck B's two shifters.
        Dim pitchValue As Single = CSng(Math.Pow(2, CDbl(BPitch.Value) / 12))
        If _pitchShifterB IsNot Nothing Then
            _pitchShifterB.Pitch = pitchValue
            ToolTip1.SetToolTip(BPitch, BPitch.Value)
        End If
        If _pitchShifterBH IsNot Nothing Then _pitchShifterBH.Pitch = pitchValue
    End Sub

#Region "Pitch Reset"

    Private Sub APitch_DoubleClick(sender As Object, e As EventArgs) Handles APitch.DoubleClick
        ' Setting Value raises ValueChanged, which resets both shifters to a ratio of 2^0 = 1.0.
        APitch.Value = 0
    End Sub

    Private Sub BPitch_DoubleClick(sender As Object, e As EventArgs) Handles BPitch.DoubleClick
        BPitch.Value = 0
    End Sub

#End Region

#Region "CUE A"

    ''' <summary>
    ''' Fires only if the button is still held 30 ms after CueA_Down started the timer, because
    ''' CueA_Up and MouseLeave stop the timer first. Stopping the timer here makes the tick fire
    ''' once per press. isLongPress is already True while Button5_Click runs.
    ''' </summary>
    Private Sub longPressTimer_Tick(sender As Object, e As EventArgs) Handles longPressTimer.Tick
        longPressTimer.Stop()
        isLongPress = True
        Button5_Click(sender, e)
        If _soundOutAH?.WaveSource IsNot Nothing Then _soundOutAH.Play()
    End Sub

    ''' <summary>
    ''' Does nothing while SongA is empty. The spinner is read in seconds and converted to
    ''' milliseconds, so 2.5 becomes a StartA1 of 2500.
    ''' </summary>
    Private Sub CueA_Down()
        If SongA <> "" Then
            If NumericUpDown1.Value > 0 Then Program.StartA1 = NumericUpDown1.Value * 1000
            If _soundOutA IsNot Nothing Then
                ' If the deck has an output, the cue point is the current playback position.
                ' Otherwise it is StartA1 when StartAEnabled is set, and 0 when it is not. A
                ' StartA1 of 0 also gives 0.
                posCue = _soundOutA.WaveSource.GetPosition().TotalMilliseconds
            Else
                If Program.StartAEnabled = True Then
                    If Program.StartA1 <> 0 Then
                        posCue = Program.StartA1
                    Else
                        posCue = 0
                    End If
                Else
                    posCue = 0
                End If
            End If
            longPressTimer.Interval = 30
            longPressTimer.Start()
        End If
    End Sub

    Private Sub Button12_MouseDown(sender As Object, e As MouseEventArgs) Handles Button12.MouseDown
        CueA_Down()
    End Sub

    ''' <summary>
    ''' Stopping the timer before the 30 ms mark turns the press into a tap, so Button5_Click is
    ''' never called. Both outputs are paused and seeked to posCue. A tap therefore snaps the deck
    ''' back to the cue point, and after a hold, whatever the tick started is paused and rewound.
    ''' </summary>
    Private Sub CueA_Up()
        longPressTimer.Stop()
        isLongPress = False
        If _soundOutA IsNot Nothing Then
            _soundOutA.Pause()
            _soundOutA.WaveSource.SetPosition(TimeSpan.FromMilliseconds(posCue))
        End If
        If _soundOutAH IsNot Nothing Then
            _soundOutAH.Pause()
            _soundOutAH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(posCue))
        End If
    End Sub

    Private Sub Button12_MouseUp(sender As Object, e As MouseEventArgs) Handles Button12.MouseUp
        CueA_Up()
    End Sub

    Private Sub Button12_MouseLeave(sender As Object, e As EventArgs) Handles Button12.MouseLeave
        ' Leaving the button only cancels a pending tick and clears the flag. It neither pauses
        ' nor seeks, so output already started by a tick keeps going.
        longPressTimer.Stop()
        isLongPress = False
    End Sub

#End Region

#Region "CUE B"

    ''' <summary>
    ''' Unlike deck A's tick, this one starts no second output after calling the click handler.
    ''' </summary>
    Private Sub longPressTimer1_Tick(sender As Object, e As EventArgs) Handles longPressTimer1.Tick
        longPressTimer1.Stop()
        isLongPress1 = True
        Button8_Click(sender, e)
    End Sub

    Private Sub CueB_Down()
        ' Unlike CueA_Down, StartB1 is updated from the spinner even when SongB is empty.
        If NumericUpDown3.Value > 0 Then Program.StartB1 = NumericUpDown3.Value * 1000
        If SongB <> "" Then
            If _soundOutB IsNot Nothing Then
                posCue1 = _soundOutB.WaveSource.GetPosition().TotalMilliseconds
            Else
                If Program.StartBEnabled = True Then
                    If Program.StartB1 <> 0 Then
                        posCue1 = Program.StartB1
                    Else
                        posCue1 = 0
                    End If
                Else
                    posCue1 = 0
                End If
            End If
            longPressTimer1.Interval = 30
            longPressTimer1.Start()
        End If
    End Sub

    Private Sub Button13_MouseDown(sender As Object, e As MouseEventArgs) Handles Button13.MouseDown
        CueB_Down()
    End Sub

    ''' <summary>
    ''' Mirrors CueA_Up for deck B, pausing and seeking both outputs to posCue1.
    ''' </summary>
    Private Sub CueB_Up()
        longPressTimer1.Stop()
        isLongPress1 = False
        If _soundOutB IsNot Nothing Then
            _soundOutB.Pause()
            _soundOutB.WaveSource.SetPosition(TimeSpan.FromMilliseconds(posCue1))
        End If
        If _soundOutBH IsNot Nothing Then
            _soundOutBH.Pause()
            _soundOutBH.WaveSource.SetPosition(TimeSpan.FromMilliseconds(posCue1))
        End If
    End Sub

    Private Sub Button13_MouseUp(sender As Object, e As MouseEventArgs) Handles Button13.MouseUp
        CueB_Up()
    End Sub

    Private Sub Button13_MouseLeave(sender As Object, e As EventArgs) Handles Button13.MouseLeave
        longPressTimer1.Stop()
        isLongPress1 = False
    End Sub

#End Region

    ' Waveform
    Private Sub PictureBox4_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox4.Paint
        ' Copies the prebuilt bitmap at the origin on every repaint. Until the bitmap exists,
        ' nothing is drawn.
        If Program._backBuffer IsNot Nothing Then e.Graphics.DrawImage(Program._backBuffer, 0, 0)
    End Sub

    Private Sub PictureBox5_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox5.Paint
        If Program._backBuffer2 IsNot Nothing Then e.Graphics.DrawImage(Program._backBuffer2, 0, 0)
    End Sub

#Region "CUE Loop"

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' The label text itself is the state. Lengths double from 1 up to 64 and then wrap back to
        ' 1. Any other text is left unchanged.
        Select Case Loop1.Text
            Case "Loop 1"
                Loop1.Text = "Loop 2"
            Case "Loop 2"
                Loop1.Text = "Loop 4"
            Case "Loop 4"
                Loop1.Text = "Loop 8"
            Case "Loop 8"
                Loop1.Text = "Loop 16"
            Case "Loop 16"
                Loop1.Text = "Loop 32"
            Case "Loop 32"
                Loop1.Text = "Loop 64"
            Case "Loop 64"
                Loop1.Text = "Loop 1"
        End Select
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' Steps down through the same sequence, with 1 wrapping round to 64.
        Select Case Loop1.Text
            Case "Loop 1"
                Loop1.Text = "Loop 64"
            Case "Loop 2"
                Loop1.Text = "Loop 1"
            Case "Loop 4"
                Loop1.Text = "Loop 2"
            Case "Loop 8"
                Loop1.Text = "Loop 4"
            Case "Loop 16"
                Loop1.Text = "Loop 8"
            Case "Loop 32"
                Loop1.Text = "Loop 16"
            Case "Loop 64"
                Loop1.Text = "Loop 32"
        End Select
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Same cycle as Button14, applied to the Loop2 label.
        Select Case Loop2.Text
            Case "Loop 1"
                Loop2.Text = "Loop 2"
            Case "Loop 2"
                Loop2.Text = "Loop 4"
            Case "Loop 4"
                Loop2.Text = "Loop 8"
            Case "Loop 8"
                Loop2.Text = "Loop 16"
            Case "Loop 16"
                Loop2.Text = "Loop 32"
            Case "Loop 32"
                Loop2.Text = "Loop 64"
            Case "Loop 64"
                Loop2.Text = "Loop 1"
        End Select
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Select Case Loop2.Text
            Case "Loop 1"
                Loop2.Text = "Loop 64"
            Case "Loop 2"
                Loop2.Text = "Loop 1"
            Case "Loop 4"
                Loop2.Text = "Loop 2"
            Case "Loop 8"
                Loop2.Text = "Loop 4"
            Case "Loop 16"
                Loop2.Text = "Loop 8"
            Case "Loop 32"
                Loop2.Text = "Loop 16"
            Case "Loop 64"
                Loop2.Text = "Loop 32"
        End Select
    End Sub

#End Region

#Region "File Explorer"

    Private Function IsVisibleFolder(info As DirectoryInfo) As Boolean
        ' Rejects folders marked System or Hidden, and folders whose name starts with "$".
        If info.Attributes.HasFlag(FileAttributes.System) Then Return False
        If info.Attributes.HasFlag(FileAttributes.Hidden) Then Return False
        If info.Name.StartsWith("$") Then Return False
        Return True
    End Function

    Private Sub LoadDrives()
        ' Rebuilds the tree with two top-level nodes. Their Tags 0 and 1 let AfterSelect tell them
        ' apart.
        TreeView1.Nodes.Clear()
        Dim rootNode As TreeNode = TreeView1.Nodes.Add("Key0", "MyComputer")
        rootNode.Tag = 0
        Dim rootNode2 As TreeNode = TreeView1.Nodes.Add("Key1", "Internet")
        rootNode2.Tag = 1
        For Each drive As DriveInfo In DriveInfo.GetDrives()
            ' Drives that are not ready are left out. Each listed drive gets a single "..." child
            ' so that it shows an expand glyph before its folders are read.
            If drive.IsReady Then
                Dim subRootNode As New TreeNode(drive.Name)
                ' A drive's Tag is its root path, for example "C:\", which FindNodeByPath later
                ' compares against.
                subRootNode.Tag = drive.RootDirectory.FullName
                subRootNode.Nodes.Add("...")
                rootNode.Nodes.Add(subRootNode)
            End If
        Next
        rootNode.Expand()
        LoadInternetNode(rootNode2)
    End Sub

    Private Sub TreeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' A lone "..." child marks a node whose folders have not been read yet. After
        ' LoadSubFolders replaces it, expanding the node again does not reload it.
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = "..." Then
            e.Node.Nodes.Clear()
            LoadSubFolders(e.Node)
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' The Focused check limits loading to selections the user makes. SyncTreeViewToPath
        ' disables the tree while it selects nodes, and Mono's tree stays Focused while disabled.
        If TreeView1.Focused AndAlso TreeView1.Enabled Then
            ' Top-level nodes have no Parent, so only drive and folder nodes list a path from
            ' their Tag. The Internet node, tagged 1, takes the HTTP listing instead.
            If TreeView1.SelectedNode.Parent IsNot Nothing Then LoadListViewAsync(e.Node.Tag.ToString)
            If TreeView1.SelectedNode.Tag.ToString = "1" Then
                LoadListViewHttp()
            End If
        End If
    End Sub

    Private Sub AddListViewItemSafe(item As ListViewItem)
        ' BeginInvoke queues the add on the thread that owns the list and returns without waiting.
        ' If the list has no handle yet, the item is dropped.
        If ListView1.IsHandleCreated Then
            ListView1.BeginInvoke(New Action(Sub()
                                                 ListView1.Items.Add(item)
                                             End Sub))
        End If
    End Sub

    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        Try
            ' Enter reuses the double-click handler. The empty Catch discards any exception that
            ' handler throws.
            If e.KeyCode = Keys.Enter Then
                ListView1_DoubleClick(sender, e)  ' Call your DoubleClick handler
                e.Handled = True
            End If
        Catch
        End Try
    End Sub

    Private Sub SyncTreeViewToPath(ByVal path As String)
        ' BeginUpdate holds off repainting during the walk. Disabling the tree makes AfterSelect
        ' skip the selections made here. Finally restores both even if the walk throws.
        TreeView1.BeginUpdate()
        TreeView1.Enabled = False
        Try
            ' For example, "C:\Music\Rock\" is split into "C:", "Music" and "Rock", and the path
            ' is rebuilt as "C:\", then "C:\Music\", and so on, at the platform's separator:
            ' "/home/music/" gives "", "home" and "music", rebuilt as "/", then "/home/".
            Dim separator As Char = IO.Path.DirectorySeparatorChar
            Dim folders As String() = path.TrimEnd(separator).Split(separator)
            ' Matching starts under the first top-level node, among the drives.
            Dim nodes As TreeNodeCollection = TreeView1.Nodes(0).Nodes
            Dim currentPath As String = ""
            For Each folder In folders
                currentPath = If(currentPath = "", folder & separator, currentPath & folder & separator)
                Dim node As TreeNode = FindNodeByPath(nodes, currentPath)
                ' Stops at the first level with no matching node. The deepest node found stays
                ' selected.
                If node Is Nothing Then Exit For
                ' Expanding the node first lets BeforeExpand replace its placeholder, so the next
                ' level's nodes exist before they are searched.
                node.Expand()
                TreeView1.SelectedNode = node
                node.EnsureVisible()
                nodes = node.Nodes
            Next
            ' PreviousPathFind becomes the parent of the deepest matched path, so "C:\Music\Rock\"
            ' gives "C:\Music\". When only a drive matched it stays Nothing.
            Dim particles As String() = currentPath.TrimEnd(separator).Split(separator)
            PreviousPathFind = Nothing
            CurrentPathFind = Nothing
            For i As Integer = 0 To particles.Count - 2
                PreviousPathFind += particles(i) & separator
            Next
            ' Stores the requested path rather than the deepest matched one, so the two can differ
            ' when matching stopped early.
            CurrentPathFind = path
        Finally
            TreeView1.Enabled = True
            TreeView1.EndUpdate()
        End Try
    End Sub

    Private Function FindNodeByPath(ByVal nodes As TreeNodeCollection, ByVal fullPath As String) As TreeNode
        For Each node As TreeNode In nodes
            ' currentPath always ends with the separator, so a Tag matches only if it has the same
            ' trailing separator. The comparison ignores case. A node whose Tag is Nothing never
            ' matches.
            If String.Equals(node.Tag?.ToString(), fullPath, StringComparison.OrdinalIgnoreCase) Then Return node
        Next
        Return Nothing
    End Function

    ' ToolTips

    Private Sub ListView_MouseMove(List As ListView, sender As Object, e As MouseEventArgs)
        ' Shows the full cell text only when it does not fit its column. lastItem is tracked per
        ' item, not per cell, so moving to another clipped column of the same row keeps the first
        ' tooltip.
        Dim item As ListViewItem = List.GetItemAt(e.X, e.Y)
        If item Is Nothing Then
            lvToolTip.Hide(List)
            lastItem = Nothing
            Exit Sub
        End If
        Dim colIndex As Integer = GetSubItemIndex(List, item, e.X)
        If colIndex < 0 OrElse colIndex >= item.SubItems.Count Then
            lvToolTip.Hide(List)
            lastItem = Nothing
            Exit Sub
        End If
        Dim text As String = item.SubItems(colIndex).Text
        Dim maxWidth As Integer = List.Columns(colIndex).Width
        maxWidth -= 8 ' margine per padding interno
        If TextIsClipped(text, List.Font, maxWidth) Then
            If item IsNot lastItem Then
                lastItem = item
                ' The tooltip appears 15 pixels below and right of the pointer and hides after
                ' 5000 ms.
                lvToolTip.Show(text, List, e.X + 15, e.Y + 15, 5000)
            End If
        Else
            lvToolTip.Hide(List)
            lastItem = Nothing
        End If
    End Sub

    Private Sub ListView1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListView1.ItemDrag

        Dim lv As ListView = CType(sender, ListView)
        ' Only items with a Tag contribute a path. If none do, no drag starts. The paths travel as
        ' a string array under the string format, offered as a copy.
        If lv.SelectedItems.Count = 0 Then Exit Sub

        Dim paths As New List(Of String)

        For Each item As ListViewItem In lv.SelectedItems
            If item.Tag IsNot Nothing Then
                paths.Add(item.Tag.ToString())
            End If
        Next
        If paths.Count = 0 Then Exit Sub
        Dim data As New DataObject()
        data.SetData(DataFormats.StringFormat, paths.ToArray())

        lv.DoDragDrop(data, DragDropEffects.Copy)
    End Sub

    Private Sub ListView1_MouseMove(sender As Object, e As MouseEventArgs) Handles ListView1.MouseMove
        ListView_MouseMove(ListView1, sender, e)
    End Sub

    Private Sub ListView2_MouseMove(sender As Object, e As MouseEventArgs) Handles ListView2.MouseMove
        ListView_MouseMove(ListView2, sender, e)
    End Sub

    Private Function TextIsClipped(text As String, font As Font, maxWidth As Integer) As Boolean
        ' MeasureText uses default flags. For example, a 130-pixel text in a 120-pixel column is
        ' checked against 112 pixels and counts as clipped.
        Dim size As Size = TextRenderer.MeasureText(text, font)
        Return size.Width > maxWidth
    End Function

    Private Function GetSubItemIndex(lv As ListView, item As ListViewItem, mouseX As Integer) As Integer
        ' Starts from the item's left edge, which already includes horizontal scrolling, and adds
        ' column widths in collection order. For example, with Left 0 and widths 100 and 150,
        ' x=120 gives 1, and any x of 250 or more gives -1.
        Dim totalWidth As Integer = item.Bounds.Left
        For i As Integer = 0 To lv.Columns.Count - 1
            Dim colWidth As Integer = lv.Columns(i).Width
            If mouseX >= totalWidth AndAlso mouseX < totalWidth + colWidth Then
                Return i
            End If
            totalWidth += colWidth
        Next
        Return -1
    End Function

#End Region

End Class
