' Manages playlist tools, automatic loading of the next track and the eight-band equalizer for
' deck A, all inside the MusicPlayer form. Context-menu handlers write a zone into column 8 or a
' mix mode into column 9 of the selected ListView2 rows. AutoPlaylist later reads those columns,
' the tempo in column 2 and the colour of column 1 to pick a row to pass to LoadTrackFromItem.
' Button18 writes the same ten columns as ❋-separated lines in a .smpl file and Button19 reads
' them back, so the column order must match on both sides. Two pairs of clickable labels step
' Label19 and Label23 between -6 and 6, and their TextChanged handlers turn each level into gains
' for filters 0-3 and 4-7 of _equalizerA.
Imports System.IO
Imports CSCore.SoundOut
Imports CSCore.Streams.Effects

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes "Zone 2" into column 8 of each selected row whose Tag is non-empty. AutoPlaylist only
    ''' takes a tempo-matched row whose column 8 equals the current song's, so zones group rows for
    ''' matching. The empty Catch ends the loop silently on any exception, for example a null Tag or
    ''' a row with too few sub-items, and rows already changed stay changed.
    ''' </summary>
    Private Sub Zone2Tool_Click(sender As Object, e As EventArgs) Handles Zone2Tool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(8).Text = "Zone 2"
                End If

            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as Zone2Tool_Click, writing "Zone 3" into column 8.
    ''' </summary>
    Private Sub Zone3Tool_Click(sender As Object, e As EventArgs) Handles Zone3Tool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(8).Text = "Zone 3"
                End If

            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as Zone2Tool_Click, writing "Zone 4" into column 8.
    ''' </summary>
    Private Sub Zone4Tool_Click(sender As Object, e As EventArgs) Handles Zone4Tool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(8).Text = "Zone 4"
                End If

            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Column 9 holds the mix mode. AutoPlaylist copies a non-empty value from the deck B song's
    ''' row into MixModeB. This handler and the other mode handlers follow the zone handlers'
    ''' pattern, including the silent Catch.
    ''' </summary>
    Private Sub NormalTool_Click(sender As Object, e As EventArgs) Handles NormalTool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(9).Text = "Normal"
                End If

            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes "SpeedUp" into column 9 of the selected rows that have a Tag.
    ''' </summary>
    Private Sub SpeedUpTool_Click(sender As Object, e As EventArgs) Handles SpeedUpTool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(9).Text = "SpeedUp"
                End If

            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes "Hard" into column 9 of the selected rows that have a Tag.
    ''' </summary>
    Private Sub HardTool_Click(sender As Object, e As EventArgs) Handles HardTool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(9).Text = "Hard"
                End If

            Next

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes "Immediate" into column 9 of the selected rows that have a Tag.
    ''' </summary>
    Private Sub ImmediateTool_Click(sender As Object, e As EventArgs) Handles ImmediateTool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(9).Text = "Immediate"
                End If

            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Toggles AutoPlayPlaylist, and the button's back colour is what records the state: RGB(52,
    ''' 58, 50) means off, and Crimson means on.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click

        Try
            ' Pumps the message queue for as long as ProCountDate equals 11, so the check below
            ' runs only after that value has changed.
            While ProCountDate = 11
                Application.DoEvents()
            End While

            ' In VB, And binds tighter than Or, so this reads as (ProDate >= Now And ProCodition =
            ' 1 And ProCodition2 <> 0) Or ProCountDate < 0. A negative ProCountDate passes on its
            ' own. And and Or do not short-circuit, so every comparison is evaluated.
            If ProDate >= Now And ProCodition = 1 And ProCodition2 <> 0 Or ProCountDate < 0 Then

                ' The comparison is an exact ARGB match, so any back colour other than RGB(52, 58,
                ' 50) is treated as on and switches the state off.
                If Button20.BackColor = Color.FromArgb(52, 58, 50) Then

                    AutoPlayPlaylist = True

                    Button20.BackColor = Color.Crimson
                Else

                    AutoPlayPlaylist = False

                    Button20.BackColor = Color.FromArgb(52, 58, 50)
                End If
            Else
                MsgBox("Only Pro users can use this function")
            End If

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Handles each deck that has a sound out. The deck A block runs first, and the deck B block
    ''' follows whenever _soundOutB also exists, so one call can pass rows for both decks to
    ''' LoadTrackFromItem. Each block clears AutoPlayPlaylist whether or not a row was found, and
    ''' the empty Catch swallows any exception.
    ''' </summary>
    Private Sub AutoPlaylist()

        Try
            'Params
            If _soundOutA IsNot Nothing Then


                ' Comparing a Double with Nothing compares it with 0.0, so both tests catch only
                ' zero. An unset tempo therefore falls back to 100.0, which is the value row
                ' tempos are measured against.
                Dim MultiplierVarA As Double = Program.ChangeBpmA
                If MultiplierVarA = Nothing OrElse MultiplierVarA = 0.0 Then
                    MultiplierVarA = 100.0
                End If
                Dim Zone As String = ""

                ' Finds the zone of the row whose Tag equals SongA. If several Tags match, the
                ' last one wins. If none matches, Zone stays empty and only rows with an empty
                ' zone cell pass the zone test below.
                For Each listitem3 As ListViewItem In ListView2.Items
                    If listitem3.Tag.ToString = SongA Then

                        Zone = listitem3.SubItems.Item(8).Text


                    End If


                Next

                ' A Lime Label43 turns on tempo and zone matching. Any other colour goes straight
                ' to taking the first eligible row.
                If Label43.ForeColor = Color.Lime Then
                    If SongBcheck = "" Then
                        ' Widens the tempo window from 1 to 6 in steps of 1. Example: with
                        ' MultiplierVarA at 100, a row at 103.5 fails for i = 1, 2 and 3 and
                        ' qualifies at i = 4, unless another row has already qualified. A row
                        ' counts only if its column 1 is White, it is not SongA and its zone
                        ' matches.
                        For i = 1 To 6
                            For Each listitem As ListViewItem In ListView2.Items

                                ' A row whose tempo cell is not a number is not a candidate here.
                                Dim rowTempo As Double = 0
                                If Double.TryParse(listitem.SubItems.Item(2).Text, rowTempo) AndAlso Math.Abs(rowTempo - MultiplierVarA) <= i Then
                                    If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                        If listitem.Tag.ToString <> SongA Then

                                            If listitem.SubItems.Item(8).Text = Zone Then

                                                LoadTrackFromItem(listitem)


                                                ' Exit For leaves only the inner row loop. The outer
                                                ' window loop stops below once SongB is non-empty.
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If

                            Next

                            If SongB <> "" Then
                                Exit For
                            End If
                        Next
                    End If
                    ' Fallback while SongBcheck is still empty: takes the first White row other
                    ' than SongA, ignoring tempo and zone.
                    If SongBcheck = "" Then
                        For Each listitem As ListViewItem In ListView2.Items
                            If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                If listitem.Tag.ToString <> SongA Then

                                    LoadTrackFromItem(listitem)

                                    Exit For
                                End If
                            End If

                        Next
                    End If
                Else
                    ' Without matching, the first White row other than SongA is taken.
                    If SongBcheck = "" Then
                        For Each listitem As ListViewItem In ListView2.Items
                            If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                If listitem.Tag.ToString <> SongA Then

                                    LoadTrackFromItem(listitem)

                                    Exit For
                                End If
                            End If

                        Next

                    End If

                End If

                ' Cleared once deck A has been handled, even when no row was loaded.
                AutoPlayPlaylist = False


            End If


            ' Mirrors the deck A block with A and B swapped. It also copies the current B row's
            ' non-empty column 9 into MixModeB before searching.
            If _soundOutB IsNot Nothing Then


                Dim MultiplierVarB As Double = Program.ChangeBpmB
                If MultiplierVarB = Nothing OrElse MultiplierVarB = 0.0 Then
                    MultiplierVarB = 100.0
                End If
                Dim Zone As String = ""

                For Each listitem3 As ListViewItem In ListView2.Items
                    If listitem3.Tag.ToString = SongB Then
                        Zone = listitem3.SubItems.Item(8).Text
                        If listitem3.SubItems.Item(9).Text <> "" Then
                            MixModeB = listitem3.SubItems.Item(9).Text
                        End If

                    End If


                Next

                If Label43.ForeColor = Color.Lime Then
                    If SongAcheck = "" Then
                        For i = 1 To 6
                            For Each listitem As ListViewItem In ListView2.Items

                                Dim rowTempo As Double = 0
                                If Double.TryParse(listitem.SubItems.Item(2).Text, rowTempo) AndAlso Math.Abs(rowTempo - MultiplierVarB) <= i Then
                                    If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                        If listitem.Tag.ToString <> SongB Then
                                            If listitem.SubItems.Item(8).Text = Zone Then

                                                LoadTrackFromItem(listitem)


                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If

                            Next

                            ' Stops widening the window once SongA is non-empty.
                            If SongA <> "" Then
                                Exit For
                            End If
                        Next
                    End If

                    If SongAcheck = "" Then
                        For Each listitem As ListViewItem In ListView2.Items
                            If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                If listitem.Tag.ToString <> SongB Then

                                    LoadTrackFromItem(listitem)

                                    Exit For
                                End If
                            End If

                        Next

                    End If
                Else
                    If SongAcheck = "" Then
                        For Each listitem As ListViewItem In ListView2.Items
                            If listitem.SubItems.Item(1).ForeColor = Color.White Then
                                If listitem.Tag.ToString <> SongB Then

                                    LoadTrackFromItem(listitem)

                                    Exit For
                                End If
                            End If

                        Next
                    End If
                End If

                ' Cleared even when no row was found for deck A.
                AutoPlayPlaylist = False


            End If
        Catch

        End Try


    End Sub
    ''' <summary>
    ''' Writes ListView2 to a user-chosen .smpl file, one row per line, with the Tag and sub-items 1
    ''' to 9 joined by ❋. Button19 reads this same layout back.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click


        ' Saves only when there are three or more rows.
        If ListView2.Items.Count >= 3 Then
            Try

                ' Created on every save. CreateDirectory does nothing when the folder already
                ' exists.
                Dim direc = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SubsPlayer\lists\"
                My.Computer.FileSystem.CreateDirectory(direc)
                SaveFileDialog1.FileName = "list.smpl"
                SaveFileDialog1.Filter = "List Files|*.smpl"
                SaveFileDialog1.FilterIndex = 1
                SaveFileDialog1.InitialDirectory = direc
                Dim index2 = 0
                ' Removes the five-character ".smpl" suffix, leaving "list" as the stem for
                ' numbered names.
                Dim fileNM = Mid(SaveFileDialog1.FileName, 1, SaveFileDialog1.FileName.Length - 5)
                ' Finds the first free default name: if list.smpl exists it tries list(1).smpl,
                ' then list(2).smpl, and so on, checking InitialDirectory plus FileName on each
                ' pass. This only sets what the dialog suggests; the user can still pick an
                ' existing file.
                Do
                    index2 += 1
                    If My.Computer.FileSystem.FileExists(SaveFileDialog1.InitialDirectory + SaveFileDialog1.FileName) Then
                        Dim new_file_name = fileNM + "(" + CStr(index2) + ").smpl"
                        SaveFileDialog1.FileName = new_file_name
                    End If
                Loop Until My.Computer.FileSystem.FileExists(SaveFileDialog1.InitialDirectory + SaveFileDialog1.FileName) = False

                If SaveFileDialog1.ShowDialog = DialogResult.OK Then


                    Dim linempmodes As String = ""

                    Dim text As String = ""
                    For Each list As ListViewItem In ListView2.Items
                        ' Rows whose Tag contains "http" are left out of the file.
                        If list.Tag.ToString.Contains("http") = False Then
                            ' The Tag is written untrimmed and the sub-items are trimmed. Button19
                            ' trims the Tag and the last field when it loads them.
                            Dim arr() As String = {list.Tag.ToString, list.SubItems.Item(1).Text.Trim, list.SubItems.Item(2).Text.Trim, list.SubItems.Item(3).Text.Trim, list.SubItems.Item(4).Text.Trim, list.SubItems.Item(5).Text.Trim, list.SubItems.Item(6).Text.Trim, list.SubItems.Item(7).Text.Trim, list.SubItems.Item(8).Text.Trim, list.SubItems.Item(9).Text.Trim}
                            Dim str As String = String.Join("❋", arr)
                            linempmodes += str & ControlChars.NewLine
                        End If
                    Next

                    ' Trim drops the final line break. The untrimmed length minus two equals the
                    ' trimmed length when only that line break was removed, so Mid keeps all the
                    ' text. If every row was skipped, the length is -2, Mid raises an
                    ' ArgumentException, and the Catch shows the error message.
                    text = Mid(linempmodes.Trim, 1, linempmodes.Length - 2)

                    System.IO.File.WriteAllText(
                    SaveFileDialog1.FileName, text, System.Text.Encoding.UTF8)

                    MsgBox("Playlist Saved")


                End If
            Catch
                MsgBox("An error occurred during the procedure")
            End Try


        Else
            MsgBox("Playlist must have at least three songs")

        End If


    End Sub
    ''' <summary>
    ''' Appends rows from a chosen .smpl file to ListView2 without clearing it. The first column of
    ''' the loaded rows is numbered from 1 again, whatever rows are already present.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click


        Try


            Dim direc = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\SubsPlayer\lists\"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "List Files|*.smpl"
            OpenFileDialog1.InitialDirectory = direc

            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                If OpenFileDialog1.FileName <> "" Then

                    Dim strFilePath As String = OpenFileDialog1.FileName

                    Dim stringFromfile As String

                    Using objReader As New StreamReader(strFilePath)
                        stringFromfile = objReader.ReadToEnd
                    End Using

                    Dim i = 1
                    ' Empty pieces, such as one left by a trailing line break, are skipped.
                    For Each line As String In stringFromfile.Split(vbCrLf)
                        If line.Length > 0 Then

                            ' Each line must hold at least ten ❋-separated fields, in the order
                            ' Button18 writes them.
                            Dim array() As String = line.Split("❋")
                            Dim item As New ListViewItem() With {
                                            .Text = i,
                                            .Tag = array(0).Trim}
                            ' The row is added before its sub-items. A line with fewer than ten
                            ' fields therefore leaves a partly filled row, and its
                            ' IndexOutOfRangeException reaches the empty Catch, which ends the
                            ' load there.
                            ListView2.Items.Add(item)
                            item.SubItems.Add(array(1))
                            item.SubItems.Add(array(2))
                            item.SubItems.Add(array(3))
                            item.SubItems.Add(array(4))
                            item.SubItems.Add(array(5))
                            item.SubItems.Add(array(6))
                            item.SubItems.Add(array(7))
                            item.SubItems.Add(array(8))
                            ' Trimming the Tag and the last field removes any whitespace or
                            ' line-break characters left at either end of the line.
                            item.SubItems.Add(array(9).Trim)


                            i += 1
                        End If
                    Next

                End If
            End If
        Catch

        End Try


    End Sub
    Private Sub ExtendTool_Click(sender As Object, e As EventArgs) Handles ExtendTool.Click
        Try
            For Each index As Integer In ListView2.SelectedItems.Cast(Of ListViewItem)().[Select](Function(i) i.Index)
                If ListView2.Items(index).Tag.ToString <> "" Then
                    ListView2.Items(index).SubItems.Item(9).Text = "Extend"
                End If

            Next

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Shows the shortcut list in a modal Form2. The list is passed as one CRLF-joined string
    ''' through Form2's StEd property.
    ''' </summary>
    Private Sub KeyboardTool_Click(sender As Object, e As EventArgs) Handles KeyboardTool.Click
        SetTool.ForeColor = Color.White

        Dim creditForm As New Form2()


        creditForm.StEd = (Join({"NumPad1 = Play A",
                           "NumPad2 = Play B",
                           "Ctrl +NumPad1 = Stop A",
                           "Ctrl + NumPad2 = Stop B",
                           "Z = Cue A",
                           "X = Cue B",
                           "NumPad4 = Mix > A",
                           "NumPad6 = Mix > B",
                           "NumPad5 = Mix A=B",
                           "Shift + D = Tempo A (+)",
                           "Shift + C = Tempo A (-)",
                           "Ctrl + D = Tempo B (+)",
                           "Ctrl + C = Tempo B (-)",
                           "Shift + F = Pitch A (+)",
                           "Shift + V = Pitch A (-)",
                           "Ctrl + f = Pitch B (+)",
                           "Ctrl + V = Pitch B (-)",
                           "Ctrl + Enter = Selected song from playlist"},
                          vbCrLf))

        creditForm.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Any change to AutoBeat, checking or unchecking, turns Program.MixAB off. This handler never
    ''' turns it on.
    ''' </summary>
    Private Sub AutoBeat_CheckedChanged(sender As Object, e As EventArgs) Handles AutoBeat.CheckedChanged

        If Program.MixAB = True Then
            Program.MixAB = False


        End If

    End Sub
    ''' <summary>
    ''' Releasing Z or X ends a cue only when the matching long-press flag is set. The flag is
    ''' cleared before CueA_Up or CueB_Up runs. Both keys are marked handled even when no cue was
    ''' active.
    ''' </summary>
    Private Sub MusicPlayer_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Z Then

            If isLongPress = True Then

                isLongPress = False

                CueA_Up()


            End If
            e.Handled = True

        End If

        If e.KeyCode = Keys.X Then


            If isLongPress1 = True Then

                isLongPress1 = False

                CueB_Up()


            End If
            e.Handled = True

        End If
    End Sub
    ''' <summary>
    ''' Reloads ListView1 with PreviousPathFind and then selects the item whose Tag equals the
    ''' folder being left. Nothing happens when ListView1 is empty or PreviousPathFind is Nothing or
    ''' empty.
    ''' </summary>
    Private Sub BackTool_Click(sender As Object, e As EventArgs) Handles BackTool.Click
        If ListView1.Items.Count > 0 Then
            If PreviousPathFind IsNot Nothing Then

                If PreviousPathFind <> "" Then
                    ' Captured before LoadListViewAsync runs, so it can be matched against the
                    ' reloaded items.
                    Dim currentPath As String = CurrentPathFind 'Save current folder.

                    LoadListViewAsync(PreviousPathFind)
                    SyncTreeViewToPath(PreviousPathFind)
                    ' Pumps messages while ListView1 is disabled, so the search below runs only
                    ' after the list is enabled again.
                    While ListView1.Enabled = False
                        Application.DoEvents()
                    End While

                    ' Every item whose Tag equals the folder being left is selected. Earlier
                    ' selections are not cleared here.
                    For i = 0 To ListView1.Items.Count - 1 'Find last played folder from the current previous folder
                        If ListView1.Items.Item(i).Tag.ToString = currentPath Then
                            ListView1.Items.Item(i).Selected = True
                            ListView1.Items.Item(i).EnsureVisible()
                        End If
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Maps the low-band level in Label19 to fixed steps for the four lowest filters, stores the
    ''' steps in EqA0 to EqA3 and, when _equalizerA exists, applies them. The curves are not exact
    ''' mirrors: level 2 gives 3, 3, 1, 0, while level -2 gives -3, -2, -1, 0.
    ''' </summary>
    Private Sub Label19_TextChanged(sender As Object, e As EventArgs) Handles Label19.TextChanged
        'Equalizer
        Dim indx As Integer = CInt(Label19.Text)
        ' CInt needs integer text in Label19. Label20 and Label21 keep the value within -6 to 6.
        Dim Changed260 As Integer = 0
        Dim Changed440 As Integer = 0
        Dim Changed1k As Integer = 0
        Dim Changed2k As Integer = 0
        ' A value outside -6 to 6 matches no Case and leaves all four steps at 0.
        Select Case indx
            Case 0
                Changed260 = 0
                Changed440 = 0
                Changed1k = 0
                Changed2k = 0
            Case 1
                Changed260 = 2
                Changed440 = 2
                Changed1k = 0
                Changed2k = 0
            Case 2
                Changed260 = 3
                Changed440 = 3
                Changed1k = 1
                Changed2k = 0
            Case 3
                Changed260 = 4
                Changed440 = 4
                Changed1k = 2
                Changed2k = 0
            Case 4
                Changed260 = 5
                Changed440 = 5
                Changed1k = 3
                Changed2k = 1
            Case 5
                Changed260 = 6
                Changed440 = 5
                Changed1k = 4
                Changed2k = 1
            Case 6
                Changed260 = 6
                Changed440 = 6
                Changed1k = 5
                Changed2k = 3
            Case -1
                Changed260 = -2
                Changed440 = -2
                Changed1k = 0
                Changed2k = 0
            Case -2
                Changed260 = -3
                Changed440 = -2
                Changed1k = -1
                Changed2k = 0
            Case -3
                Changed260 = -4
                Changed440 = -3
                Changed1k = -2
                Changed2k = 0
            Case -4
                Changed260 = -5
                Changed440 = -4
                Changed1k = -3
                Changed2k = -1
            Case -5
                Changed260 = -6
                Changed440 = -5
                Changed1k = -4
                Changed2k = -2
            Case -6
                Changed260 = -6
                Changed440 = -6
                Changed1k = -5
                Changed2k = -3
        End Select
        ' EqA0 to EqA3 are updated even when _equalizerA is Nothing.
        EqA0 = Changed260
        EqA1 = Changed440
        EqA2 = Changed1k
        EqA3 = Changed2k



        If _equalizerA IsNot Nothing Then
            ' Each step becomes tenths of MaxDBA. At level 4, the first filter's step of 5 gives 5
            ' / 10 = 0.5 of MaxDBA. The largest step used, 6, reaches 0.6 of MaxDBA.
            Dim FirstFilter0 As Double = CDbl(Changed260) / 10.0
            Dim FirstFilter1 As Double = CDbl(Changed440) / 10.0
            Dim FirstFilter2 As Double = CDbl(Changed1k) / 10.0
            Dim FirstFilter3 As Double = CDbl(Changed2k) / 10.0

            ' Filters 0 to 3 are set here and filters 4 to 7 by Label23_TextChanged, so
            ' _equalizerA must hold at least eight sample filters.
            Dim FirstFilter0OK As EqualizerFilter = _equalizerA.SampleFilters(0)
            Dim FirstFilter1OK As EqualizerFilter = _equalizerA.SampleFilters(1)
            Dim FirstFilter2OK As EqualizerFilter = _equalizerA.SampleFilters(2)
            Dim FirstFilter3OK As EqualizerFilter = _equalizerA.SampleFilters(3)

            Dim Changed260_2 As Single = CSng(FirstFilter0 * MaxDBA)
            Dim Changed440_2 As Single = CSng(FirstFilter1 * MaxDBA)
            Dim Changed1k_2 As Single = CSng(FirstFilter2 * MaxDBA)
            Dim Changed2k_2 As Single = CSng(FirstFilter3 * MaxDBA)


            FirstFilter0OK.AverageGainDB = Changed260_2
            FirstFilter1OK.AverageGainDB = Changed440_2
            FirstFilter2OK.AverageGainDB = Changed1k_2
            FirstFilter3OK.AverageGainDB = Changed2k_2


        End If


    End Sub
    ''' <summary>
    ''' Raises the low-band level by one, up to 6. Setting Label19.Text raises TextChanged, which
    ''' applies the new gains. At 6 the text does not change, so no event fires.
    ''' </summary>
    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click
        Dim indx As Integer = CInt(Label19.Text)
        Dim newindx As Integer = indx + 1
        If newindx <= 6 Then
            Label19.Text = CStr(newindx)
        End If


    End Sub
    ''' <summary>
    ''' Lowers the low-band level by one, down to -6. Below that the text stays unchanged.
    ''' </summary>
    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click

        Dim indx As Integer = CInt(Label19.Text)
        Dim newindx As Integer = indx - 1
        If newindx >= -6 Then
            Label19.Text = CStr(newindx)
        End If


    End Sub
    ''' <summary>
    ''' Uses the same scheme as Label19_TextChanged for filters 4 to 7 and EqA4 to EqA7. Example:
    ''' level 3 gives steps 3, 3, 4 and 4, so filters 4 to 7 get 0.3, 0.3, 0.4 and 0.4 of MaxDBA.
    ''' </summary>
    Private Sub Label23_TextChanged(sender As Object, e As EventArgs) Handles Label23.TextChanged
        'Equalizer
        Dim indx As Integer = CInt(Label23.Text)

        Dim Changed4k As Integer = 0
        Dim Changed8k As Integer = 0
        Dim Changed12k As Integer = 0
        Dim Changed16k As Integer = 0
        ' A value outside -6 to 6 matches no Case and leaves all four steps at 0.
        Select Case indx
            Case 0
                Changed4k = 0
                Changed8k = 0
                Changed12k = 0
                Changed16k = 0
            Case 1
                Changed4k = 1
                Changed8k = 2
                Changed12k = 2
                Changed16k = 1
            Case 2
                Changed4k = 2
                Changed8k = 3
                Changed12k = 3
                Changed16k = 3
            Case 3
                Changed4k = 3
                Changed8k = 3
                Changed12k = 4
                Changed16k = 4
            Case 4
                Changed4k = 3
                Changed8k = 4
                Changed12k = 5
                Changed16k = 4
            Case 5
                Changed4k = 4
                Changed8k = 5
                Changed12k = 5
                Changed16k = 4
            Case 6
                Changed4k = 5
                Changed8k = 5
                Changed12k = 5
                Changed16k = 5
            Case -1
                Changed4k = -1
                Changed8k = -2
                Changed12k = -2
                Changed16k = -1
            Case -2
                Changed4k = -2
                Changed8k = -3
                Changed12k = -3
                Changed16k = -3
            Case -3
                Changed4k = -3
                Changed8k = -3
                Changed12k = -4
                Changed16k = -4
            Case -4
                Changed4k = -3
                Changed8k = -4
                Changed12k = -5
                Changed16k = -4
            Case -5
                Changed4k = -4
                Changed8k = -5
                Changed12k = -5
                Changed16k = -4
            Case -6
                Changed4k = -5
                Changed8k = -5
                Changed12k = -5
                Changed16k = -5
        End Select
        EqA4 = Changed4k
        EqA5 = Changed8k
        EqA6 = Changed12k
        EqA7 = Changed16k

        If _equalizerA IsNot Nothing Then
            Dim FirstFilter4 As Double = CDbl(Changed4k) / 10.0
            Dim FirstFilter5 As Double = CDbl(Changed8k) / 10.0
            Dim FirstFilter6 As Double = CDbl(Changed12k) / 10.0
            Dim FirstFilter7 As Double = CDbl(Changed16k) / 10.0

            Dim FirstFilter4OK As EqualizerFilter = _equalizerA.SampleFilters(4)
            Dim FirstFilter5OK As EqualizerFilter = _equalizerA.SampleFilters(5)
            Dim FirstFilter6OK As EqualizerFilter = _equalizerA.SampleFilters(6)
            Dim FirstFilter7OK As EqualizerFilter = _equalizerA.SampleFilters(7)


            Dim Changed4k_2 As Single = CSng(FirstFilter4 * MaxDBA)
            Dim Changed8k_2 As Single = CSng(FirstFilter5 * MaxDBA)
            Dim Changed12k_2 As Single = CSng(FirstFilter6 * MaxDBA)
            Dim Changed16k_2 As Single = CSng(FirstFilter7 * MaxDBA)

            FirstFilter4OK.AverageGainDB = Changed4k_2
            FirstFilter5OK.AverageGainDB = Changed8k_2
            FirstFilter6OK.AverageGainDB = Changed12k_2
            FirstFilter7OK.AverageGainDB = Changed16k_2


        End If
    End Sub
    ''' <summary>
    ''' Raises the Label23 level by one, up to 6. Its TextChanged handler applies the new gains.
    ''' </summary>
    Private Sub Label24_Click(sender As Object, e As EventArgs) Handles Label24.Click
        Dim indx As Integer = CInt(Label23.Text)
        Dim newindx As Integer = indx + 1
        If newindx <= 6 Then
            Label23.Text = CStr(newindx)
        End If


    End Sub
    ''' <summary>
    ''' Lowers the Label23 level by one, down to -6.
    ''' </summary>
    Private Sub Label22_Click(sender As Object, e As EventArgs) Handles Label22.Click

        Dim indx As Integer = CInt(Label23.Text)
        Dim newindx As Integer = indx - 1
        If newindx >= -6 Then
            Label23.Text = CStr(newindx)
        End If


    End Sub
End Class
