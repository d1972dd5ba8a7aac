' Keeps ListView2 as a ten-column playlist (number, name, the BPM value, two time columns,
' duration, genre, zone) and fills it from dropped files or strings, or from rows picked in
' ListView1. Both fill paths read tags with TagLib, skip paths already listed, and fall back to a
' file-name title when tag reading throws. Rows are reordered by dragging inside the list:
' ItemDrag starts the drag with a private data format, DragDrop moves the row, and ItemDrag
' renumbers once DoDragDrop returns. The ZX and ZX1 fields pass the last hovered index from
' DragOver to ItemDrag so row colours can be reset. The remaining handlers play, remove or edit
' single columns of selected rows.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles two kinds of drop: a row reorder started by ListView2_ItemDrag, and a list of paths
    ''' or URLs that become new rows. Any exception in either path shows "Error SM_1" and ends the
    ''' handler, so files processed before the failure stay in the list.
    ''' </summary>
    Private Sub ListView2_DragDrop(sender As Object, e As DragEventArgs) Handles ListView2.DragDrop
        Try
            Dim p As Point
            ' This format name is the one ListView2_ItemDrag wraps the dragged row in, so this
            ' branch sees only reorders within this list.
            If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
                p = ListView2.PointToClient(New Point(e.X, e.Y))
                Dim targetItem As ListViewItem = ListView2.GetItemAt(p.X, p.Y)
                ' SelectedItems is reached late-bound through sender. The first selected row is
                ' the one moved, matching the single row ItemDrag packs.
                Dim selectedItems As ListViewItem = sender.SelectedItems(0)
                ' Dropping on empty space below the last row gives no target, so nothing moves.
                If targetItem IsNot Nothing Then
                    Dim selectedIndex As Integer = targetItem.Index

                    ' The row itself moves (Mono paints only the first column of a clone). A row
                    ' dragged down lands one row above the target, an upward one at the target's
                    ' index. Rows are renumbered in ListView2_ItemDrag once DoDragDrop returns.
                    If selectedItems.Index < selectedIndex Then selectedIndex -= 1
                    ListView2.Items.Remove(selectedItems)
                    ListView2.Items.Insert(selectedIndex, selectedItems)
                    ListView2.Items(selectedIndex).Selected = True
                    ListView2.Items(selectedIndex).Focused = True
                    ListView2.Items(selectedIndex).EnsureVisible()
                End If
                ' Returning here keeps a reorder from also running the file-adding branch below.
                Return
            End If
            If e.Data.GetDataPresent(DataFormats.FileDrop) OrElse e.Data.GetDataPresent(DataFormats.StringFormat) Then
                ' File drops come back as a String array. When the data holds only text, the
                ' fallback below accepts either one string, which is wrapped into a one-element
                ' array, or a String array such as the one AddToPlaylistTool_Click builds.
                Dim Files() As String = CType(e.Data.GetData("FileDrop", True), String())

                If Files Is Nothing Then
                    Dim textData As Object = e.Data.GetData(DataFormats.StringFormat)
                    If TypeOf textData Is String Then
                        Files = New String() {CStr(textData)}
                    Else
                        Files = TryCast(textData, String())
                    End If
                End If
                If Files Is Nothing OrElse Files.Length = 0 Then Exit Sub

                ' New rows are numbered on from the current count. For example, three existing
                ' rows make the first added row "4", which matches the 1-based numbering
                ' ListView2_ItemDrag writes.
                Dim lvCounts2 As Integer = ListView2.Items.Count + 1

                For Each Filename In Files
                    ' The duplicate test applies only to entries that exist on disk, comparing
                    ' against each row's Tag without regard to case. URLs and other strings are
                    ' not tested, so the same URL can be added twice.
                    If File.Exists(Filename) OrElse Directory.Exists(Filename) Then
                        Dim isDuplicate As Boolean = False

                        For Each existingItem As ListViewItem In ListView2.Items
                            If String.Equals(existingItem.Tag?.ToString(), Filename, StringComparison.OrdinalIgnoreCase) Then
                                isDuplicate = True
                                Exit For
                            End If
                        Next

                        If isDuplicate Then
                            Continue For
                        End If
                    End If
                    ' With no dot, InStrRev returns 0 and the extension stays empty, so the
                    ' item is reported as not supported and the drop continues.
                    Dim dotPos As Integer = InStrRev(If(Filename, ""), ".")
                    Dim ext2 As String = If(dotPos > 0, Mid(Filename, dotPos), "")

                    ' Besides the five listed audio extensions, any entry containing "http" is
                    ' accepted whatever its extension.
                    If ext2.ToLower = ".mp3" Or ext2.ToLower = ".flac" Or ext2.ToLower = ".m4a" Or ext2.ToLower = ".wav" Or ext2.ToLower = ".wma" Or Filename.Contains("http") Then
                        Try
                            Dim lvi As New ListViewItem
                            ' When TagLib cannot open or parse the entry, Create throws and the
                            ' Catch below builds the row from the file name and
                            ' Module1.GetDuration instead.
                            Dim fil As TagLib.File = TagLib.File.Create(Filename)
                            ' In Visual Basic, + with a Nothing string treats it as empty. With no
                            ' performer and no title the result is exactly " - ", which the later
                            ' checks test for.
                            Dim filartist As String = fil.Tag.Performers.FirstOrDefault + " - " + fil.Tag.Title
                            Dim filduration As String = String.Format("{0:D2}:{1:D2}:{2:D2}", fil.Properties.Duration.Hours, fil.Properties.Duration.Minutes, fil.Properties.Duration.Seconds)
                            Dim filartistuni As String = ""

                            ' Encoding.ASCII replaces each non-ASCII character with "?", so
                            ' filartistuni shows where the tag text has characters outside ASCII.
                            If filartist <> " - " Then
                                Dim encodedBytes As Byte() = Encoding.ASCII.GetBytes(filartist)
                                Dim ConversionEncodedBytes As Byte() = Encoding.Convert(Encoding.ASCII, Encoding.Unicode, encodedBytes)
                                filartistuni = Encoding.Unicode.GetString(ConversionEncodedBytes)
                            End If

                            ' Re-decoding happens only when one of the listed accented or
                            ' replacement characters is present and the ASCII copy has four "?" in
                            ' a row, meaning four consecutive non-ASCII characters.
                            If IsUnicode(filartist) = True AndAlso ((filartist.Contains("�") Or filartist.Contains("Á") Or filartist.Contains("á") Or filartist.Contains("Ï") Or filartist.Contains("ï") Or filartist.Contains("É") Or filartist.Contains("é") Or filartist.Contains("Ç") Or filartist.Contains("ç") Or filartist.Contains("Ù") Or filartist.Contains("ù") Or filartist.Contains("Õ") Or filartist.Contains("õ") Or filartist.Contains("Å") Or filartist.Contains("å") Or filartist.Contains("Ó") Or filartist.Contains("ò")) And filartistuni.ToUpper.Contains("????")) Then
                                ' Encoding.Unicode writes two bytes for each UTF-16 unit, and code
                                ' page 1253 turns each byte into one character. The result is
                                ' therefore twice as long as the tag text, with one extra
                                ' character after each original one.
                                filartist = Encoding.GetEncoding(1253).GetString(Encoding.Unicode.GetBytes(fil.Tag.Performers.FirstOrDefault + " - " + fil.Tag.Title))
                                ' The limit is taken once, from the doubled length. Each pass
                                ' removes one character and, through i -= 1 and Step 2, moves on
                                ' by one, so the characters at odd positions are dropped. For
                                ' example, "aXbYc" has length 5, and 5 / 2 rounds to 2. At i = 1,
                                ' X is removed, giving "abYc"; at i = 2, Y is removed, giving
                                ' "abc".
                                For i As Integer = 1 To filartist.Length / 2 Step 2
                                    filartist = filartist.Remove(i, 1)
                                    i -= 1
                                Next
                            End If

                            If filartist = " - " Then
                                Dim dotpos2 As Integer = InStrRev(Filename, IO.Path.DirectorySeparatorChar)
                                ' Falls back to the name after the last path separator, minus its
                                ' last four characters. Example: "C:\m\song.mp3" has length 13 and
                                ' its last separator at 5, so Mid(..., 6, 4) gives "song".
                                filartist = Mid(Filename, dotpos2 + 1, Filename.Length - dotpos2 - 4)
                            End If
                            ' Genre is read before Dispose releases the TagLib file.
                            Dim fgenre As String = fil.Tag.FirstGenre
                            fil.Dispose()
                            lvi.Text = CStr(lvCounts2)
                            lvi.Tag = Filename
                            ' The row is added before its subitems. Nine subitems follow, so
                            ' indexes 1 to 9 exist for the column edits made by the other
                            ' handlers.
                            ListView2.Items.Add(lvi)
                            lvi.SubItems.Add(filartist)
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add(filduration)
                            lvi.SubItems.Add(fgenre)
                            lvi.SubItems.Add("")
                            lvi.SubItems.Add("")

                            ' The counter moves only when a row is actually added, so skipped
                            ' duplicates and unsupported entries leave no gaps in the numbering.
                            lvCounts2 += 1
                        Catch
                            Dim lvi2 As New ListViewItem
                            Dim LvDuration As String = Module1.GetDuration(Filename, 27)
                            Dim lvWAV As String
                            Dim dotpos3 As Integer = InStrRev(If(Filename, ""), IO.Path.DirectorySeparatorChar)
                            ' This is the same name-from-path trim as in the tag branch, with the
                            ' duration coming from Module1.GetDuration.
                            lvWAV = Mid(Filename, dotpos3 + 1, Filename.Length - dotpos3 - 4)
                            lvi2.Text = CStr(lvCounts2)
                            lvi2.Tag = Filename
                            ListView2.Items.Add(lvi2)
                            lvi2.SubItems.Add(lvWAV)
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add(LvDuration)
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add("")
                            lvi2.SubItems.Add("")
                            lvCounts2 += 1
                        End Try
                    Else
                        ' One message appears for each unsupported entry. An entry with no dot
                        ' shows an empty extension in the message.
                        MsgBox(String.Format("Not Supported {0} file(s)", ext2))
                    End If
                Next

                ' Selecting and focusing the last row brings the newest addition into keyboard
                ' focus.
                If ListView2.Items.Count > 0 Then
                    ListView2.Items.Item(ListView2.Items.Count - 1).Selected = True
                    ListView2.Items.Item(ListView2.Items.Count - 1).Focused = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Error SM_1")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a row for a path unless a row with the same Tag, compared without regard to case,
    ''' already exists. The row text is the last path segment. A path ending in a separator, such as
    ''' "C:\music\", gives an empty file name, so the full path becomes the text. The image key
    ''' depends on whether the path is an existing directory.
    ''' </summary>
    Private Sub AddPathToListView2(lv As ListView, path As String)
        For Each eit As ListViewItem In lv.Items
            If String.Equals(eit.Tag?.ToString(), path, StringComparison.OrdinalIgnoreCase) Then
                Exit Sub
            End If
        Next

        Dim name As String = IO.Path.GetFileName(path)

        If String.IsNullOrEmpty(name) Then name = path

        Dim lvi As New ListViewItem(name)
        lvi.Tag = path
        If Directory.Exists(path) Then
            lvi.ImageKey = "folder"
        Else
            lvi.ImageKey = "file"
        End If
        lv.Items.Add(lvi)
    End Sub

    ''' <summary>
    ''' Reorders get Move and external file or text drops get Copy. If data carries both, Copy wins
    ''' because it is checked second. Exceptions are ignored, which leaves the effect unset.
    ''' </summary>
    Private Sub ListView2_DragEnter(sender As Object, e As DragEventArgs) Handles ListView2.DragEnter
        Try
            If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then
                e.Effect = DragDropEffects.Move
            End If
            If e.Data.GetDataPresent(DataFormats.FileDrop) OrElse e.Data.GetDataPresent(DataFormats.StringFormat) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls while dragging, based on where the pointer is. T is the pointer's distance from the
    ''' bottom edge, so T below half the height means the lower half of the list.
    ''' </summary>
    Private Sub ListView2_DragOver(sender As Object, e As DragEventArgs) Handles ListView2.DragOver
        Dim p As Point

        p = ListView2.PointToClient(New Point(e.X, e.Y))
        Dim targetItem As ListViewItem = ListView2.GetItemAt(p.X, p.Y)
        If targetItem IsNot Nothing Then
            Dim T As Integer = ListView2.Height - p.Y

            If T < ListView2.Height / 2 And T > 0 Then
                ' In the lower half, making the hovered row visible scrolls the list downward.
                ListView2.EnsureVisible(targetItem.Index)
            ElseIf T > ListView2.Height / 2 And T < ListView2.Height And targetItem.Index - 1 > 0 Then
                ' EnsureVisible takes an Integer, so Index - 0.6 is rounded. For example, index 5
                ' gives 4.4, which becomes 4, the row above, so the upper half scrolls the list
                ' upward. This branch needs index 2 or more.
                ListView2.EnsureVisible(targetItem.Index - 0.6)
            Else
                ' At index 1 the upper-half branch is skipped, so row 0 is revealed here to let
                ' the list reach its top.
                If targetItem.Index - 1 = 0 Then
                    ListView2.EnsureVisible(targetItem.Index - 1)
                Else
                    ListView2.EnsureVisible(targetItem.Index)
                End If

            End If

            ' ZX1 takes the previous hover index and ZX the current one. Moving up clears the
            ' current row and the one below; moving down clears the two rows above. The colours
            ' are reset to the list's background. The check of more than two rows keeps rows 0 and
            ' 1 present for the index-0 case.
            If ListView2.Items.Count > 2 Then
                ZX1 = ZX
                ZX = targetItem.Index
                If ZX > 0 And ZX < ZX1 Then
                    ListView2.Items(ZX).BackColor = ListView2.BackColor
                    ListView2.Items(ZX + 1).BackColor = ListView2.BackColor
                ElseIf ZX > 0 And ZX > ZX1 And ZX1 <> 0 Then
                    ListView2.Items(ZX - 1).BackColor = ListView2.BackColor
                    ListView2.Items(ZX - 2).BackColor = ListView2.BackColor
                ElseIf ZX = 0 And ListView2.Items.Count > 0 Then
                    ListView2.Items(0).BackColor = ListView2.BackColor
                    ListView2.Items(1).BackColor = ListView2.BackColor
                End If
                ' ZX1 is reset after each pass, so it carries nothing between calls. Only ZX
                ' survives for ListView2_ItemDrag.
                ZX1 = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a reorder drag and does the cleanup after it. DoDragDrop blocks until the drop ends,
    ''' so the lines after it run only once ListView2_DragDrop has moved the row.
    ''' </summary>
    Private Sub ListView2_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles ListView2.ItemDrag
        Dim selectedItem As ListViewItem = sender.SelectedItems(0)
        sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem()", selectedItem), DragDropEffects.Move)
        For i = 0 To ListView2.Items.Count - 1
            ' Renumbers the first column 1-based to reflect the new row order.
            ListView2.Items(i).SubItems(0).Text = i + 1
        Next i
        If ListView2.Items.Count > 2 Then
            ' Clears the colour of rows around the last hovered index ZX: from two rows above it
            ' to one below it, when that row exists. For ZX of 0 or 1 it clears rows 0 to 2, which
            ' the check of more than two rows guarantees exist. Both fields are then zeroed for
            ' the next drag.
            If ZX > 1 Then
                ListView2.Items(ZX - 2).BackColor = ListView2.BackColor
                ListView2.Items(ZX - 1).BackColor = ListView2.BackColor
                ListView2.Items(ZX).BackColor = ListView2.BackColor
                If ListView2.Items.Count - 1 > ZX Then
                    ListView2.Items(ZX + 1).BackColor = ListView2.BackColor
                End If
            ElseIf ZX = 0 Or ZX = 1 Then
                ListView2.Items(0).BackColor = ListView2.BackColor
                ListView2.Items(1).BackColor = ListView2.BackColor
                ListView2.Items(2).BackColor = ListView2.BackColor
            End If
            ZX = 0
            ZX1 = 0
        End If
        Dim pt As Point = ListView2.PointToClient(Cursor.Position)

        ' If the pointer ended outside the list, a second drag offers the row to other targets as
        ' text. The text is "Tag^name^column 2", where column 2 is the one the BPM tools edit.
        If Not ListView2.ClientRectangle.Contains(pt) Then

            Dim lvItem As ListViewItem = CType(e.Item, ListViewItem)

            DoDragDrop(lvItem.Tag + "^" + lvItem.SubItems(1).Text + "^" + lvItem.SubItems(2).Text, DragDropEffects.Copy)
        End If
    End Sub

    ''' <summary>
    ''' Default cursors are turned off so the custom ones stay: PanNorth outside the list and Hand
    ''' inside it.
    ''' </summary>
    Private Sub ListView2_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles ListView2.GiveFeedback
        Dim pt As Point = ListView2.PointToClient(Cursor.Position)
        If Not ListView2.ClientRectangle.Contains(pt) Then
            e.UseDefaultCursors = False
            Cursor.Current = Cursors.PanNorth
        Else
            e.UseDefaultCursors = False
            Cursor.Current = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected row is passed to LoadTrackFromItem.
    ''' </summary>
    Private Sub ListView2_DoubleClick(sender As Object, e As EventArgs) Handles ListView2.DoubleClick
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        LoadTrackFromItem(ListView2.SelectedItems(0))
    End Sub

    Private Sub ListView2_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView2.KeyDown
        Try
            ' Enter runs the same path as a double-click and is marked handled so the list does no
            ' further default handling of it.
            If e.KeyCode = Keys.Enter Then
                ListView2_DoubleClick(sender, e)
                e.Handled = True
                Return
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Adds the Tags of the selected ListView1 rows to the playlist. It follows the same rules as
    ''' dropped files, and exceptions are ignored without a message.
    ''' </summary>
    Private Sub AddToPlaylistTool_Click(sender As Object, e As EventArgs) Handles AddToPlaylistTool.Click
        Try
            If ListView1.SelectedItems.Count = 0 Then Exit Sub
            Dim selectedPaths As New List(Of String)
            For Each itm As ListViewItem In ListView1.SelectedItems
                If itm.Tag IsNot Nothing Then selectedPaths.Add(itm.Tag.ToString())
            Next
            If selectedPaths.Count = 0 Then Exit Sub
            Dim dataObjectTemp As New DataObject()
            ' The paths are placed under StringFormat as a String array and read back, which gives
            ' the same array shape that ListView2_DragDrop accepts from text data.
            dataObjectTemp.SetData(DataFormats.StringFormat, selectedPaths.ToArray())
            Dim Files() As String = CType(dataObjectTemp.GetData(DataFormats.StringFormat), String())
            If Files Is Nothing OrElse Files.Length = 0 Then Exit Sub
            Dim lvCounts2 As Integer = ListView2.Items.Count + 1
            For Each Filename In Files
                If File.Exists(Filename) OrElse Directory.Exists(Filename) Then
                    Dim isDuplicate As Boolean = False

                    For Each existingItem As ListViewItem In ListView2.Items
                        If String.Equals(existingItem.Tag?.ToString(), Filename, StringComparison.OrdinalIgnoreCase) Then
                            isDuplicate = True
                            Exit For
                        End If
                    Next

                    If isDuplicate Then
                        Continue For
                    End If
                End If

                Dim dotPos As Integer = InStrRev(If(Filename, ""), ".")
                Dim ext2 As String = If(dotPos > 0, Mid(Filename, dotPos), "")
                If ext2.ToLower = ".mp3" Or ext2.ToLower = ".flac" Or ext2.ToLower = ".m4a" Or ext2.ToLower = ".wav" Or ext2.ToLower = ".wma" Or Filename.Contains("http") Then
                    Try
                        Dim lvi As New ListViewItem
                        Dim fil As TagLib.File = TagLib.File.Create(Filename)
                        Dim filartist As String = fil.Tag.Performers.FirstOrDefault + " - " + fil.Tag.Title
                        Dim filduration As String = String.Format("{0:D2}:{1:D2}:{2:D2}", fil.Properties.Duration.Hours, fil.Properties.Duration.Minutes, fil.Properties.Duration.Seconds)
                        Dim filartistuni As String = ""
                        If filartist <> " - " Then
                            Dim encodedBytes As Byte() = Encoding.ASCII.GetBytes(filartist)
                            Dim ConversionEncodedBytes As Byte() = Encoding.Convert(Encoding.ASCII, Encoding.Unicode, encodedBytes)
                            filartistuni = Encoding.Unicode.GetString(ConversionEncodedBytes)
                        End If
                        If IsUnicode(filartist) = True AndAlso ((filartist.Contains("�") Or filartist.Contains("Á") Or filartist.Contains("á") Or filartist.Contains("Ï") Or filartist.Contains("ï") Or filartist.Contains("É") Or filartist.Contains("é") Or filartist.Contains("Ç") Or filartist.Contains("ç") Or filartist.Contains("Ù") Or filartist.Contains("ù") Or filartist.Contains("Õ") Or filartist.Contains("õ") Or filartist.Contains("Å") Or filartist.Contains("å") Or filartist.Contains("Ó") Or filartist.Contains("ò")) And filartistuni.ToUpper.Contains("????")) Then
                            filartist = Encoding.GetEncoding(1253).GetString(Encoding.Unicode.GetBytes(fil.Tag.Performers.FirstOrDefault + " - " + fil.Tag.Title))
                            For i As Integer = 1 To filartist.Length / 2 Step 2
                                filartist = filartist.Remove(i, 1)
                                i -= 1
                            Next
                        End If
                        If filartist = " - " Then
                            Dim dotpos2 As Integer = InStrRev(Filename, IO.Path.DirectorySeparatorChar)
                            filartist = Mid(Filename, dotpos2 + 1, Filename.Length - dotpos2 - 4)
                        End If
                        Dim fgenre As String = fil.Tag.FirstGenre
                        fil.Dispose()
                        lvi.Text = CStr(lvCounts2)
                        lvi.Tag = Filename
                        ListView2.Items.Add(lvi)
                        lvi.SubItems.Add(filartist)
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add(filduration)
                        lvi.SubItems.Add(fgenre)
                        lvi.SubItems.Add("")
                        lvi.SubItems.Add("")
                        lvCounts2 += 1
                    Catch
                        Dim lvi2 As New ListViewItem
                        Dim LvDuration As String = ""
                        Dim LvArtist As String = ""
                        ' For URLs whose tags cannot be read, name and duration are copied from
                        ' the ListView1 row whose Tag matches exactly: its text becomes the name
                        ' and its first subitem the duration. If no row matches, both stay empty.
                        If Filename.Contains("http") Then
                            For Each lvitm As ListViewItem In ListView1.Items
                                If lvitm.Tag.ToString = Filename Then
                                    LvDuration = lvitm.SubItems(1).Text
                                    LvArtist = lvitm.SubItems(0).Text
                                End If
                            Next
                        Else
                            LvDuration = Module1.GetDuration(Filename, 27)
                            Dim lvWAV As String
                            Dim dotpos3 As Integer = InStrRev(If(Filename, ""), IO.Path.DirectorySeparatorChar)
                            lvWAV = Mid(Filename, dotpos3 + 1, Filename.Length - dotpos3 - 4)
                            LvArtist = lvWAV
                        End If
                        lvi2.Text = CStr(lvCounts2)
                        lvi2.Tag = Filename
                        ListView2.Items.Add(lvi2)
                        lvi2.SubItems.Add(LvArtist)
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add(LvDuration)
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add("")
                        lvi2.SubItems.Add("")
                        lvCounts2 += 1
                    End Try
                Else
                    MsgBox(String.Format("Not Supported {0} file(s)", ext2))
                End If
            Next
            If ListView2.Items.Count > 0 Then
                ListView2.Items.Item(ListView2.Items.Count - 1).Selected = True
                ListView2.Items.Item(ListView2.Items.Count - 1).Focused = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the BPM in column 2 as a Double, doubles it and writes it back with two decimals. For
    ''' example, "120" becomes "240.00". A row with an empty value is left alone.
    ''' </summary>
    Private Sub BpmX2Tool_Click(sender As Object, e As EventArgs) Handles BpmX2Tool.Click
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        If ListView2.SelectedItems(0).SubItems(2).Text = "" Then Exit Sub
        Dim LvBPM As Double = ListView2.SelectedItems(0).SubItems(2).Text
        LvBPM *= 2
        ListView2.SelectedItems(0).SubItems(2).Text = String.Format("{0:F2}", LvBPM)
    End Sub

    ''' <summary>
    ''' Halves the BPM in column 2 the same way. For example, "120" becomes "60.00".
    ''' </summary>
    Private Sub Bpmdia2Tool_Click(sender As Object, e As EventArgs) Handles Bpmdia2Tool.Click
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        If ListView2.SelectedItems(0).SubItems(2).Text = "" Then Exit Sub
        Dim LvBPM As Double = ListView2.SelectedItems(0).SubItems(2).Text
        LvBPM /= 2
        ListView2.SelectedItems(0).SubItems(2).Text = String.Format("{0:F2}", LvBPM)
    End Sub

    ''' <summary>
    ''' Removes each selected row, then renumbers from 1 and keeps the removed row's index clamped
    ''' to the last remaining row, so the selection falls on the row that moved into the gap or on
    ''' the new last row. For example, removing index 4 of 5 leaves 4 rows and selects index 3. When
    ''' the list ends up empty, the selection line raises and the Catch ends the handler quietly.
    ''' </summary>
    Private Sub RemoveFromPlaylist_Click(sender As Object, e As EventArgs) Handles RemoveFromPlaylist.Click
        Dim intCounts2 As Integer
        Try
            For Each itm As ListViewItem In ListView2.SelectedItems
                intCounts2 = itm.Index
                itm.Remove()
                For i = 0 To ListView2.Items.Count - 1
                    ListView2.Items(i).SubItems(0).Text = i + 1
                Next
                If ListView2.Items.Count = 1 Then
                    intCounts2 = 0
                End If
                If ListView2.Items.Count > 0 Then
                    If intCounts2 > ListView2.Items.Count - 1 Then
                        intCounts2 = ListView2.Items.Count - 1
                    End If
                End If
            Next
            ListView2.Items(intCounts2).Selected = True
            ListView2.Items(intCounts2).Focused = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes NumericUpDown1, given in seconds, as mm:ss.ff into column 4 of the row whose Tag
    ''' equals SongA exactly. For example, 83.5 gives "01:23.50". Hours are not shown, and zero or
    ''' negative values are ignored.
    ''' </summary>
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        If Convert.ToDouble(NumericUpDown1.Value) <= 0 Then Exit Sub
        Dim lvitm1 As ListViewItem
        If ListView2.Items.Count = 0 Then Exit Sub
        For Each lvitm1 In ListView2.Items
            If SongA = lvitm1.Tag.ToString Then
                lvitm1.SubItems(4).Text = String.Format("{0:mm\:ss\.ff}", TimeSpan.FromSeconds(Convert.ToDouble(NumericUpDown1.Value)))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as Label5_Click but takes NumericUpDown2 and writes column 5 of the SongA row.
    ''' </summary>
    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click
        If Convert.ToDouble(NumericUpDown2.Value) <= 0 Then Exit Sub
        Dim lvitm1 As ListViewItem
        If ListView2.Items.Count = 0 Then Exit Sub
        For Each lvitm1 In ListView2.Items
            If SongA = lvitm1.Tag.ToString Then
                lvitm1.SubItems(5).Text = String.Format("{0:mm\:ss\.ff}", TimeSpan.FromSeconds(Convert.ToDouble(NumericUpDown2.Value)))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes NumericUpDown3 and writes column 4 of the row whose Tag equals SongB.
    ''' </summary>
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click
        If Convert.ToDouble(NumericUpDown3.Value) <= 0 Then Exit Sub
        Dim lvitm1 As ListViewItem
        If ListView2.Items.Count = 0 Then Exit Sub
        For Each lvitm1 In ListView2.Items
            If SongB = lvitm1.Tag.ToString Then
                lvitm1.SubItems(4).Text = String.Format("{0:mm\:ss\.ff}", TimeSpan.FromSeconds(Convert.ToDouble(NumericUpDown3.Value)))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes NumericUpDown4 and writes column 5 of the SongB row.
    ''' </summary>
    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click
        If Convert.ToDouble(NumericUpDown4.Value) <= 0 Then Exit Sub
        Dim lvitm1 As ListViewItem
        If ListView2.Items.Count = 0 Then Exit Sub
        For Each lvitm1 In ListView2.Items
            If SongB = lvitm1.Tag.ToString Then
                lvitm1.SubItems(5).Text = String.Format("{0:mm\:ss\.ff}", TimeSpan.FromSeconds(Convert.ToDouble(NumericUpDown4.Value)))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts "Zone 1" in column 8 of each selected row whose Tag is not empty. Any exception, such
    ''' as from a row without a Tag, is ignored.
    ''' </summary>
    Private Sub Zone1Tool_Click(sender As Object, e As EventArgs) Handles Zone1Tool.Click
        Try
            Dim LvIndex2 As Integer
            For Each itm As ListViewItem In ListView2.SelectedItems
                LvIndex2 = itm.Index
                If ListView2.Items(LvIndex2).Tag.ToString <> "" Then
                    ListView2.Items(LvIndex2).SubItems(8).Text = "Zone 1"
                End If
            Next
        Catch
        End Try
    End Sub
End Class
