''' <summary>
''' The playlist, docked under Form1 (or Form4). ListView1's columns: 0 the row number, 1 the name
''' ("Artist - Title" or the file name), 2 the path or link that is played, 3 empty, 4 the
''' duration. The row playing is drawn in blue. The rows are kept in My.Settings.PlayList, one row
''' a line, its columns 1-4 separated by tabs ("Delete this", the default, is an empty list).
''' </summary>
Partial Public Class FormList

    Private Sub FormList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If My.Settings.MainLang <> "Ελληνικά" Then
            ' FormListLang: title, the three column names, then the menu items in their order.
            Try
                Dim split_str As String() = My.Settings.FormListLang.Split(New Char() {ChrW(160)})
                Me.Text = split_str(0)
                ColumnHeader2.Text = split_str(1)
                ColumnHeader3.Text = split_str(2)
                ColumnHeader5.Text = split_str(3)
                AddToolStripMenuItem.Text = split_str(4)
                RemoveToolStripMenuItem.Text = split_str(5)
                ClearToolStripMenuItem.Text = split_str(6)
                InfoToolStripMenuItem.Text = split_str(7)
                LoopToolStripMenuItem.Text = split_str(8)
                CListToolStripMenuItem.Text = split_str(9)
            Catch
            End Try
        End If
        ' Saved when Form1 closes too: Mono does not close the forms Form1 owns when it closes.
        AddHandler Form1.FormClosing, AddressOf FormList_FormClosing
        LoopToolStripMenuItem.Checked = My.Settings.LstLoop
        CListToolStripMenuItem.Checked = My.Settings.CList
        ' Opened from Form1's menu it docks 2 px under Form1 (Form4 places it itself).
        If Me.Owner Is Form1 Then
            Me.Top = Form1.Top + Form1.Height + 2
            Me.Left = Form1.Left
            Me.Width = Form1.Width
        End If
        If My.Settings.PlayList <> "Delete this" Then
            For Each Line As String In My.Settings.PlayList.Split(vbLf)
                If Line <> "" Then AddRow(Line.Split(vbTab))
            Next
        End If
        ' The file playing now is the current row, so previous/next and the end of track go on
        ' from it.
        For Each Item As ListViewItem In ListView1.Items
            If Item.SubItems(2).Text = Form1.TextBox5.Text Then
                Item.ForeColor = Color.Blue
                Item.Selected = True
                Item.EnsureVisible()
                Exit For
            End If
        Next
    End Sub

    Private Sub FormList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim Lines As New List(Of String)
        For Each Item As ListViewItem In ListView1.Items
            Dim Cols As New List(Of String)
            For i As Integer = 1 To Item.SubItems.Count - 1
                Cols.Add(Item.SubItems(i).Text)
            Next
            Lines.Add(String.Join(vbTab, Cols))
        Next
        My.Settings.PlayList = String.Join(vbLf, Lines)
        My.Settings.Save()
    End Sub

    Private Sub FormList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Form1.FormClosing, AddressOf FormList_FormClosing
    End Sub

    ' Adds a row numbered after the last one, with the columns 1-4 given.
    Private Sub AddRow(Cols As String())
        Dim Item As New ListViewItem(CStr(ListView1.Items.Count + 1))
        Item.SubItems.AddRange(Cols)
        ListView1.Items.Add(Item)
    End Sub

    ''' <summary>
    ''' Plays the selected row through Form1, as a double click does. Form1's previous/next and end
    ''' of track select the row first; at the end of a track Form1 may also have put the path in
    ''' TextBox4 (the same file again when looping), which is then played.
    ''' </summary>
    Public Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            For Each Item As ListViewItem In ListView1.Items
                Item.ForeColor = Color.Black
            Next
            ListView1.SelectedItems(0).ForeColor = Color.Blue
            If sender Is ListView1 Or Form1.TextBox4.Text = "" Then Form1.TextBox4.Text = ListView1.SelectedItems(0).SubItems(2).Text
        End If
        ' An empty TextBox4 would open the file dialog instead.
        If Form1.TextBox4.Text <> "" Then Form1.Button5_Click_1(sender, e)
    End Sub

    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        For Each FilePath As String In OpenFileDialog1.FileNames
            ' The name and duration come from the tag when TagLib reads the file.
            Dim Name As String = IO.Path.GetFileNameWithoutExtension(FilePath)
            Dim Duration As String = ""
            Try
                Using TagFile As TagLib.File = TagLib.File.Create(FilePath)
                    If TagFile.Tag.Title <> "" Then Name = TagFile.Tag.FirstPerformer & " - " & TagFile.Tag.Title
                    Dim Total As TimeSpan = TagFile.Properties.Duration
                    Duration = String.Format("{0:D2}:{1:D2}:{2:D2}", Total.Hours, Total.Minutes, Total.Seconds)
                End Using
            Catch
            End Try
            AddRow(New String() {Name, FilePath, "", Duration})
        Next
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        ListView1.Items.Remove(ListView1.SelectedItems(0))
        For i As Integer = 0 To ListView1.Items.Count - 1
            ListView1.Items(i).Text = CStr(i + 1)
        Next
    End Sub

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearToolStripMenuItem.Click
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Opens the tag editor Mp3info for the selected row, its fields filled from the file's tag
    ''' (Mp3info itself reads only the row's path and index).
    ''' </summary>
    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Try
            Using TagFile As TagLib.File = TagLib.File.Create(ListView1.SelectedItems(0).SubItems(2).Text)
                Mp3info.TextBox1.Text = TagFile.Tag.FirstPerformer
                Mp3info.TextBox2.Text = TagFile.Tag.Title
                Mp3info.TextBox3.Text = TagFile.Tag.Album
                If TagFile.Tag.Year > 0 Then Mp3info.TextBox4.Text = CStr(TagFile.Tag.Year)
                Mp3info.TextBox5.Text = TagFile.Tag.Lyrics
                If TagFile.Tag.Track > 0 Then Mp3info.TextBox6.Text = CStr(TagFile.Tag.Track)
                Mp3info.ComboBox1.Text = TagFile.Tag.FirstGenre
                If TagFile.Tag.Pictures.Length > 0 Then
                    ' The cover is scaled to 187x173, the size of Picture1.
                    Dim Cover As Image = Image.FromStream(New IO.MemoryStream(TagFile.Tag.Pictures(0).Data.Data))
                    Mp3info.Picture1.Image = Cover.GetThumbnailImage(187, 173, Nothing, IntPtr.Zero)
                End If
            End Using
        Catch
            ' A file TagLib cannot read (or a link) opens with empty fields.
        End Try
        Mp3info.ShowDialog(Me)
        ' Disposed, so the next row opens with fresh fields.
        Mp3info.Dispose()
    End Sub

    Private Sub LoopToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoopToolStripMenuItem.Click
        My.Settings.LstLoop = LoopToolStripMenuItem.Checked
        My.Settings.Save()
    End Sub

    Private Sub CListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CListToolStripMenuItem.Click
        My.Settings.CList = CListToolStripMenuItem.Checked
        My.Settings.Save()
    End Sub

End Class
