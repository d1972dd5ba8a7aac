' Opens web pages for the selected title, switches the list view's display mode, handles keyboard
' shortcuts, drives a playback clock for Form1's player and adds tree entries to a favourites
' setting. Button5 takes the selected tree node or list item and either opens a stored https link
' with a language query added, or cleans the item text and searches themoviedb.org with it. For a
' search, it reads the returned HTML and opens the first matching result link in the default
' browser. Button6 builds an IMDb find query from the same kind of text. Language codes come from
' My.Settings.MainLang first and Form1Flag second.
Imports System.IO
Imports System.Windows.Forms
Imports System.Net.Http
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    '*************************Link से Tv********************************
    Public Sub PicBox_Click(sender As System.Object, e As System.EventArgs)
        ' Only the second tree level (children of each root node) is searched. Every child whose
        ' text contains the picture box text, or is contained in it, gets selected in turn, so the
        ' last match keeps the selection. The sender must be a PictureBox, or CType throws.
        For ik = 0 To TreeView.Nodes.Count - 1
            For Each tvnc As TreeNode In TreeView.Nodes(ik).Nodes
                ' Any text contains the empty string, so without the last test an empty sender
                ' text would match every child.
                If (tvnc.Text.ToLower.Contains(CType(sender, PictureBox).Text.ToLower) Or CType(sender, PictureBox).Text.ToLower.Contains(tvnc.Text.ToLower)) And CType(sender, PictureBox).Text IsNot String.Empty Then
                    tvnc.EnsureVisible()
                    TreeView.SelectedNode = tvnc
                    TreeView.Focus()
                End If
            Next
        Next
    End Sub
    '*************************Link από Tv********************************

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' The source is chosen from the selection. A tree node with Tag 1 opens its own https
        ' link, and any other tag-1 node supplies search text. Otherwise the first selected list
        ' item opens its column 1 or column 6 link, or supplies its column 0 text.
        Try
            Dim Filmimdb As String = ""
            If TreeView.SelectedNode.Tag = 1 Then
                If TreeView.SelectedNode.Name.Contains("https:") And Not TreeView.SelectedNode.Name.Contains(".jpg") Then
                    ' InStr returns a 1-based position and Mid takes a 1-based start, so ll2 runs
                    ' from "https:" to the end of the Name; e.g. "abchttps:rest" gives ll=4 and
                    ' ll2="https:rest".
                    Dim ll As Integer = InStr(TreeView.SelectedNode.Name, "https:")
                    Dim ll2 As String = Mid(TreeView.SelectedNode.Name, ll)
                    ' A link equal to SMonieTv opens nothing.
                    If ll2 = SMonieTv Then Exit Sub
                    ' A language code is added only when "?language=" is absent; the Greek
                    ' MainLang takes priority over Form1Flag, and a Form1Flag outside the six
                    ' names leaves the link unchanged.
                    If My.Settings.MainLang = "Ελληνικά" Then
                        If Not ll2.Contains("?language=") Then ll2 &= "?language=el"
                    Else
                        Select Case My.Settings.Form1Flag
                            Case "Deutsch"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=de"
                            Case "English"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=en"
                            Case "Française"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=fr"
                            Case "Italiano"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=it"
                            Case "Português"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=pt"
                            Case "Spanish"
                                If Not ll2.Contains("?language=") Then ll2 &= "?language=es"
                        End Select
                    End If
                    ' Exit Sub after opening keeps the search below from also running.
                    Process.Start(ll2)
                    Exit Sub
                End If
                ' For nodes named Key0 to Key5, the first selected list item's first column is
                ' searched instead of the node text; an empty list selection throws into the outer
                ' Catch.
                If TreeView.SelectedNode.Name = "Key0" Or TreeView.SelectedNode.Name = "Key1" Or TreeView.SelectedNode.Name = "Key2" Or TreeView.SelectedNode.Name = "Key3" Or TreeView.SelectedNode.Name = "Key4" Or TreeView.SelectedNode.Name = "Key5" Then
                    Filmimdb = ListView.SelectedItems(0).SubItems(0).Text
                Else
                    Filmimdb = TreeView.SelectedNode.Text
                End If
            Else
                ' VB's And binds tighter than Or. This is true for a column-1 https link without
                ' "dl=" or ".jpg", or for any item with more than six columns whose Tag is not 3,
                ' and column 1 is opened in both cases.
                If ListView.SelectedItems(0).SubItems(1).Text.Contains("https:") And Not ListView.SelectedItems(0).SubItems(1).Text.Contains("dl=") And Not ListView.SelectedItems(0).SubItems(1).Text.Contains(".jpg") _
                    Or (ListView.SelectedItems(0).SubItems.Count > 6 And ListView.SelectedItems(0).Tag <> 3) Then
                    ' Mid from position 1 returns the whole text.
                    Dim ll5 = Mid(ListView.SelectedItems(0).SubItems(1).Text, 1)
                    If My.Settings.MainLang = "Ελληνικά" Then
                        If Not ll5.Contains("?language=") Then ll5 &= "?language=el"
                    Else
                        Select Case My.Settings.Form1Flag
                            Case "Deutsch"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=de"
                            Case "English"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=en"
                            Case "Française"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=fr"
                            Case "Italiano"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=it"
                            Case "Português"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=pt"
                            Case "Spanish"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=es"
                        End Select
                    End If
                    Process.Start(ll5)
                    Exit Sub
                ElseIf ListView.SelectedItems(0).Tag = 3 And ListView.SelectedItems(0).SubItems.Count > 6 Then
                    Dim ll5 = Mid(ListView.SelectedItems(0).SubItems(6).Text, 1)
                    If My.Settings.MainLang = "Ελληνικά" Then
                        If Not ll5.Contains("?language=") Then ll5 &= "?language=el"
                    Else
                        Select Case My.Settings.Form1Flag
                            Case "Deutsch"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=de"
                            Case "English"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=en"
                            Case "Française"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=fr"
                            Case "Italiano"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=it"
                            Case "Português"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=pt"
                            Case "Spanish"
                                If Not ll5.Contains("?language=") Then ll5 &= "?language=es"
                        End Select
                    End If
                    Process.Start(ll5)
                    Exit Sub
                Else

                    ' Any other list item falls through to a text search on its first column.
                    Filmimdb = ListView.SelectedItems(0).SubItems(0).Text
                End If
            End If

            ' Any failure in the search or in reading the page opens the site's home page instead.
            Try
                If Filmimdb <> "" Then
                    ' Digits 1 to 9 are removed before the "S0E0" replacement and zero only at the
                    ' end, so episode codes collapse first; e.g. "Show S01E05 (2019)" becomes
                    ' "Show S0E0 (0)", then "Show   (0)", and after brackets and zeros "Show   ".
                    ' Greek letters, SDH, apostrophes and " -" are stripped as well.
                    Filmimdb = Filmimdb.Replace("1", "")
                    Filmimdb = Filmimdb.Replace("2", "")
                    Filmimdb = Filmimdb.Replace("3", "")
                    Filmimdb = Filmimdb.Replace("4", "")
                    Filmimdb = Filmimdb.Replace("5", "")
                    Filmimdb = Filmimdb.Replace("6", "")
                    Filmimdb = Filmimdb.Replace("7", "")
                    Filmimdb = Filmimdb.Replace("8", "")
                    Filmimdb = Filmimdb.Replace("9", "")
                    Filmimdb = Filmimdb.Replace("S0E0", " ")
                    Filmimdb = Filmimdb.Replace(")", "")
                    Filmimdb = Filmimdb.Replace("(", "")
                    Filmimdb = Filmimdb.Replace("α", "")
                    Filmimdb = Filmimdb.Replace("β", "")
                    Filmimdb = Filmimdb.Replace("γ", "")
                    Filmimdb = Filmimdb.Replace("δ", "")
                    Filmimdb = Filmimdb.Replace("ε", "")
                    Filmimdb = Filmimdb.Replace("ζ", "")
                    Filmimdb = Filmimdb.Replace("η", "")
                    Filmimdb = Filmimdb.Replace("θ", "")
                    Filmimdb = Filmimdb.Replace("ι", "")
                    Filmimdb = Filmimdb.Replace("κ", "")
                    Filmimdb = Filmimdb.Replace("λ", "")
                    Filmimdb = Filmimdb.Replace("μ", "")
                    Filmimdb = Filmimdb.Replace("ν", "")
                    Filmimdb = Filmimdb.Replace("ξ", "")
                    Filmimdb = Filmimdb.Replace("ο", "")
                    Filmimdb = Filmimdb.Replace("π", "")
                    Filmimdb = Filmimdb.Replace("ρ", "")
                    Filmimdb = Filmimdb.Replace("σ", "")
                    Filmimdb = Filmimdb.Replace("τ", "")
                    Filmimdb = Filmimdb.Replace("υ", "")
                    Filmimdb = Filmimdb.Replace("φ", "")
                    Filmimdb = Filmimdb.Replace("χ", "")
                    Filmimdb = Filmimdb.Replace("ψ", "")
                    Filmimdb = Filmimdb.Replace("ω", "")

                    Filmimdb = Filmimdb.Replace("Α", "")
                    Filmimdb = Filmimdb.Replace("Β", "")
                    Filmimdb = Filmimdb.Replace("Γ", "")
                    Filmimdb = Filmimdb.Replace("Δ", "")
                    Filmimdb = Filmimdb.Replace("Ε", "")
                    Filmimdb = Filmimdb.Replace("Ζ", "")
                    Filmimdb = Filmimdb.Replace("Η", "")
                    Filmimdb = Filmimdb.Replace("Θ", "")
                    Filmimdb = Filmimdb.Replace("Ι", "")
                    Filmimdb = Filmimdb.Replace("Κ", "")
                    Filmimdb = Filmimdb.Replace("Λ", "")
                    Filmimdb = Filmimdb.Replace("Μ", "")
                    Filmimdb = Filmimdb.Replace("Ν", "")
                    Filmimdb = Filmimdb.Replace("Ξ", "")
                    Filmimdb = Filmimdb.Replace("Ο", "")
                    Filmimdb = Filmimdb.Replace("Π", "")
                    Filmimdb = Filmimdb.Replace("Ρ", "")
                    Filmimdb = Filmimdb.Replace("Σ", "")
                    Filmimdb = Filmimdb.Replace("Τ", "")
                    Filmimdb = Filmimdb.Replace("Υ", "")
                    Filmimdb = Filmimdb.Replace("Φ", "")
                    Filmimdb = Filmimdb.Replace("Χ", "")
                    Filmimdb = Filmimdb.Replace("Ψ", "")
                    Filmimdb = Filmimdb.Replace("Ω", "")
                    Filmimdb = Filmimdb.Replace("ά", "")
                    Filmimdb = Filmimdb.Replace("έ", "")
                    Filmimdb = Filmimdb.Replace("ί", "")
                    Filmimdb = Filmimdb.Replace("ό", "")
                    Filmimdb = Filmimdb.Replace("ύ", "")
                    Filmimdb = Filmimdb.Replace("ώ", "")
                    Filmimdb = Filmimdb.Replace("ή", "")
                    Filmimdb = Filmimdb.Replace("ϊ", "")
                    Filmimdb = Filmimdb.Replace("ΐ", "")
                    Filmimdb = Filmimdb.Replace("ς", "")
                    Filmimdb = Filmimdb.Replace("SDH", "")
                    Filmimdb = Filmimdb.Replace("sdh", "")
                    Filmimdb = Filmimdb.Replace("'", "")
                    Filmimdb = Filmimdb.Replace(" -", "")
                    Filmimdb = Filmimdb.Replace("0", "")

                    ' EscapeDataString percent-encodes spaces as %20, which then become "+"; the
                    ' example "Show   " turns into "Show+++".
                    Filmimdb = System.Uri.EscapeDataString(Filmimdb).Replace("%20", "+")
                    Dim ASA As String
                    ' Teen and Teen2 are the attribute texts a result line must contain to be
                    ' picked; where only Teen is set below, Teen2 keeps this initial text.
                    Dim Teen As String = "Αδημono"
                    Dim Teen2 As String = "Αδημono"
                    ' For a list selection, item Tag 1 looks for tv results only, Tag 11 for movie
                    ' or collection, and any other tag for movie or tv; a tag-1 tree node also
                    ' looks for movie or tv.
                    If TreeView.SelectedNode.Tag <> 1 Then
                        If ListView.SelectedItems(0).Tag = 1 Then
                            Teen = "data-media-type=""tv"""
                        ElseIf ListView.SelectedItems(0).Tag = 11 Then
                            Teen = "data-media-type=""movie"""
                            Teen2 = "data-media-type=""collection"""
                        Else
                            Teen = "data-media-type=""movie"""
                            Teen2 = "data-media-type=""tv"""
                        End If
                    Else
                        Teen = "data-media-type=""movie"""
                        Teen2 = "data-media-type=""tv"""
                    End If
                    ' ASA2 ends in "&" so "query=" can follow directly; with no matching language
                    ' it stays "?", giving "search?query=".
                    Dim ASA2 As String = "?"
                    If My.Settings.MainLang = "Ελληνικά" Then
                        ASA2 &= "language=el&"
                    Else
                        Select Case My.Settings.Form1Flag
                            Case "Deutsch"
                                ASA2 &= "language=de&"
                            Case "English"
                                ASA2 &= "language=en&"
                            Case "Française"
                                ASA2 &= "language=fr&"
                            Case "Italiano"
                                ASA2 &= "language=it&"
                            Case "Português"
                                ASA2 &= "language=pt&"
                            Case "Spanish"
                                ASA2 &= "language=es&"
                        End Select
                    End If
                    Dim Uri = "https://www.themoviedb.org/search" & ASA2 & "query=" & Filmimdb
                    ' The handler waits on .Result until the page arrives or 3000 ms pass; a
                    ' timeout or HTTP error raises an exception that the inner Catch turns into
                    ' the home-page fallback.
                    Using client As New HttpClient With {.Timeout = TimeSpan.FromMilliseconds(3000)}
                        Using f01 As New StreamReader(client.GetStreamAsync(Uri).Result)
                            ASA = f01.ReadToEnd()
                        End Using
                    End Using
                    Dim lWords As String() = ASA.Split(ControlChars.Lf)
                    Dim position As Integer
                    For position = 130 To lWords.Length
                        ' In VB a string compared with Nothing is compared with "", so empty lines
                        ' are skipped too.
                        If lWords(position) <> Nothing AndAlso (lWords(position).Contains(Teen) Or lWords(position).Contains(Teen2)) Then
                            ' The sixth "="-separated piece (index 5) is kept, and Mid from 3 with
                            ' Length-4 drops its first two and last two characters; e.g. "abXYZcd"
                            ' (7 characters) gives Mid(s, 3, 3) = "XYZ".
                            lWords(position) = lWords(position).Split("=")(5)
                            lWords(position) = Mid(lWords(position), 3, lWords(position).Length - 4)
                            ' The code is appended as "ge=xx" straight after the kept piece, with
                            ' no separator added here; an unlisted Form1Flag leaves the piece
                            ' without the site prefix and it is still opened.
                            If My.Settings.MainLang = "Ελληνικά" Then
                                lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=el"
                            Else
                                Select Case My.Settings.Form1Flag
                                    Case "Deutsch"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=de"
                                    Case "English"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=en"
                                    Case "Française"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=fr"
                                    Case "Italiano"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=it"
                                    Case "Português"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=pt"
                                    Case "Spanish"
                                        lWords(position) = "https://www.themoviedb.org/" & lWords(position) & "ge=es"
                                End Select
                            End If
                            Process.Start(lWords(position))
                            ' After the first match opens, Button1 is disabled and the loop ends,
                            ' so one result is opened per click.
                            Button1.Enabled = False
                            Exit For
                        End If
                    Next
                Else
                    ' Only text that was empty before cleaning skips the search; text cleaned down
                    ' to nothing is still sent as a query.
                    Process.Start("https://www.themoviedb.org/")
                End If

            Catch ex As Exception
                Process.Start("https://www.themoviedb.org/")
                Exit Sub
            End Try
        Catch
            ' Any failure while choosing the text or link, such as no selected node or list item,
            ' falls back to the home page. Where no browser can be started, nothing opens.
            Try : Process.Start("https://www.themoviedb.org/") : Catch : End Try
        End Try
    End Sub

    '***********************IMDB***********************
    Private Sub Button5_MouseEnter(sender As Object, e As EventArgs) Handles Button5.MouseEnter
        ' Button5 shows image 2 while hovered and image 0 otherwise.
        Button5.ImageIndex = 2
    End Sub
    Private Sub Button5_MouseLeave(sender As Object, e As EventArgs) Handles Button5.MouseLeave
        Button5.ImageIndex = 0
    End Sub
    '***********************IMDB***********************

    Private Sub Button6_MouseEnter(sender As Object, e As EventArgs) Handles Button6.MouseEnter
        ' Button6 shows image 3 while hovered and image 1 otherwise.
        Button6.ImageIndex = 3
    End Sub
    Private Sub Button6_MouseLeave(sender As Object, e As EventArgs) Handles Button6.MouseLeave
        Button6.ImageIndex = 1
    End Sub
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' The tree node text is used only while the tree has focus, otherwise the first selected
        ' list item's first column. Spaces become "+" before cleaning, so the later escaping must
        ' keep them.
        Try
            Dim Filmimdb As String = ""
            If TreeView.Focused = True Then
                If TreeView.SelectedNode.Name = "Key0" Or TreeView.SelectedNode.Name = "Key1" Or TreeView.SelectedNode.Name = "Key2" Or TreeView.SelectedNode.Name = "Key3" Or TreeView.SelectedNode.Name = "Key4" Or TreeView.SelectedNode.Name = "Key5" Then
                    Filmimdb = ListView.SelectedItems(0).SubItems(0).Text.Replace(" ", "+")
                Else
                    Filmimdb = TreeView.SelectedNode.Text.Replace(" ", "+")
                End If
            Else
                Filmimdb = ListView.SelectedItems(0).SubItems(0).Text.Replace(" ", "+")
            End If
            If Filmimdb <> "" Then
                Filmimdb = Filmimdb.Replace("1", "")
                Filmimdb = Filmimdb.Replace("2", "")
                Filmimdb = Filmimdb.Replace("3", "")
                Filmimdb = Filmimdb.Replace("4", "")
                Filmimdb = Filmimdb.Replace("5", "")
                Filmimdb = Filmimdb.Replace("6", "")
                Filmimdb = Filmimdb.Replace("7", "")
                Filmimdb = Filmimdb.Replace("8", "")
                Filmimdb = Filmimdb.Replace("9", "")
                ' Here "S0E0" is removed outright and zeros right after it; e.g. "Show+S01E05"
                ' becomes "Show+S0E0" and then "Show+".
                Filmimdb = Filmimdb.Replace("S0E0", "")
                Filmimdb = Filmimdb.Replace("0", "")
                Filmimdb = Filmimdb.Replace(")", "")
                Filmimdb = Filmimdb.Replace("(", "")
                Filmimdb = Filmimdb.Replace("α", "")
                Filmimdb = Filmimdb.Replace("β", "")
                Filmimdb = Filmimdb.Replace("γ", "")
                Filmimdb = Filmimdb.Replace("δ", "")
                Filmimdb = Filmimdb.Replace("ε", "")
                Filmimdb = Filmimdb.Replace("ζ", "")
                Filmimdb = Filmimdb.Replace("η", "")
                Filmimdb = Filmimdb.Replace("θ", "")
                Filmimdb = Filmimdb.Replace("ι", "")
                Filmimdb = Filmimdb.Replace("κ", "")
                Filmimdb = Filmimdb.Replace("λ", "")
                Filmimdb = Filmimdb.Replace("μ", "")
                Filmimdb = Filmimdb.Replace("ν", "")
                Filmimdb = Filmimdb.Replace("ξ", "")
                Filmimdb = Filmimdb.Replace("ο", "")
                Filmimdb = Filmimdb.Replace("π", "")
                Filmimdb = Filmimdb.Replace("ρ", "")
                Filmimdb = Filmimdb.Replace("σ", "")
                Filmimdb = Filmimdb.Replace("τ", "")
                Filmimdb = Filmimdb.Replace("υ", "")
                Filmimdb = Filmimdb.Replace("φ", "")
                Filmimdb = Filmimdb.Replace("χ", "")
                Filmimdb = Filmimdb.Replace("ψ", "")
                Filmimdb = Filmimdb.Replace("ω", "")

                Filmimdb = Filmimdb.Replace("Α", "")
                Filmimdb = Filmimdb.Replace("Β", "")
                Filmimdb = Filmimdb.Replace("Γ", "")
                Filmimdb = Filmimdb.Replace("Δ", "")
                Filmimdb = Filmimdb.Replace("Ε", "")
                Filmimdb = Filmimdb.Replace("Ζ", "")
                Filmimdb = Filmimdb.Replace("Η", "")
                Filmimdb = Filmimdb.Replace("Θ", "")
                Filmimdb = Filmimdb.Replace("Ι", "")
                Filmimdb = Filmimdb.Replace("Κ", "")
                Filmimdb = Filmimdb.Replace("Λ", "")
                Filmimdb = Filmimdb.Replace("Μ", "")
                Filmimdb = Filmimdb.Replace("Ν", "")
                Filmimdb = Filmimdb.Replace("Ξ", "")
                Filmimdb = Filmimdb.Replace("Ο", "")
                Filmimdb = Filmimdb.Replace("Π", "")
                Filmimdb = Filmimdb.Replace("Ρ", "")
                Filmimdb = Filmimdb.Replace("Σ", "")
                Filmimdb = Filmimdb.Replace("Τ", "")
                Filmimdb = Filmimdb.Replace("Υ", "")
                Filmimdb = Filmimdb.Replace("Φ", "")
                Filmimdb = Filmimdb.Replace("Χ", "")
                Filmimdb = Filmimdb.Replace("Ψ", "")
                Filmimdb = Filmimdb.Replace("Ω", "")
                Filmimdb = Filmimdb.Replace("ά", "")
                Filmimdb = Filmimdb.Replace("έ", "")
                Filmimdb = Filmimdb.Replace("ί", "")
                Filmimdb = Filmimdb.Replace("ό", "")
                Filmimdb = Filmimdb.Replace("ύ", "")
                Filmimdb = Filmimdb.Replace("ώ", "")
                Filmimdb = Filmimdb.Replace("ή", "")
                Filmimdb = Filmimdb.Replace("ϊ", "")
                Filmimdb = Filmimdb.Replace("ΐ", "")
                Filmimdb = Filmimdb.Replace("ς", "")
                Filmimdb = Filmimdb.Replace("SDH", "")
                Filmimdb = Filmimdb.Replace("sdh", "")
                Filmimdb = Filmimdb.Replace("'", "")
                ' Hyphens become spaces, which EscapeDataString encodes as %20, not "+".
                Filmimdb = Filmimdb.Replace("-", " ")
                ' Replace works left to right without rescanning, so "+++" becomes "++" on this
                ' line and the next line finds nothing to replace.
                Filmimdb = Filmimdb.Replace("++", "+")
                Filmimdb = Filmimdb.Replace("+++", "+")
                ' EscapeDataString encodes "+" as %2B; turning it back lets the plus signs act as
                ' spaces in the query string.
                Process.Start("https://www.imdb.com/find?q=" & System.Uri.EscapeDataString(Filmimdb).Replace("%2B", "+") & "&ref_=nv_sr_sm")
                Button1.Enabled = False
            End If
        Catch
            ' Any failure, such as no selected list item, shows TxtMsgB1 instead of opening a
            ' page.
            MsgBox(TxtMsgB1, , "Subs Player")
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The combo text is compared with MgItEx1 to MgItEx3 and a fixed Greek label for
        ' SmallIcon; text matching none of them keeps the current view, but the columns are still
        ' resized.
        If ComboBox1.Text = MgItEx2 Then
            ListView.View = View.LargeIcon
        ElseIf ComboBox1.Text = "Μικρά Εικονίδια" Then
            ListView.View = View.SmallIcon
        ElseIf ComboBox1.Text = MgItEx3 Then
            ListView.View = View.List
        ElseIf ComboBox1.Text = MgItEx1 Then
            ListView.View = View.Details
        End If
        ' Columns 0 and 5 are fitted to their content after each selection change.
        ListView.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
        ListView.AutoResizeColumn(5, ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    Private Sub ListView_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ListView.KeyDown
        ' On Error Resume Next also covers errors raised inside ListView_DoubleClick, so they are
        ' not reported here.
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter reuses the double-click handler, passing the key event args as its EventArgs;
            ' Handled keeps the key from further processing.
            ListView_DoubleClick(sender, e)
            e.Handled = True
        End If
        ' Ctrl+X moves focus to Form1.
        If e.Control = True Then
            If e.KeyCode = Keys.X Then
                Form1.Focus()
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub TreeView_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView.KeyDown
        On Error Resume Next
        ' Same Ctrl+X focus switch as in the list view.
        If e.Control = True Then
            If e.KeyCode = Keys.X Then
                Form1.Focus()
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each tick stops Form1.Timer2, then writes elapsed and remaining time into Form1's labels
    ''' from the player position in milliseconds. Playback is stopped within 500 ms of the end.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Try
            Form1.Timer2.Stop()
            ' Total length, trackbar maximum and TimeTr are refreshed only while the position is
            ' under 4000 ms; later ticks reuse them. E.g. a length of 5,400,000 ms gives a maximum
            ' of 5400 and TimeTr "01:30:00".
            If Form1.VlcControl1.Time < 4000 Then
                Form1.total = TimeSpan.FromMilliseconds(Form1.VlcControl1.Length)
                Form1.TrackBar1.Maximum = Form1.total.TotalSeconds
                TimeTr = String.Format("{0:D2}:{1:D2}:{2:D2}", Form1.total.Hours, Form1.total.Minutes, Form1.total.Seconds)
            End If
            Dim current = TimeSpan.FromMilliseconds(Form1.VlcControl1.Time)
            ' Remaining is the stored total minus the position; e.g. 5,400,000 − 600,000 gives
            ' 4,800,000 ms, shown as "- 01:20:00 / 01:30:00". A negative value reloads the length
            ' and shows the full length as remaining.
            Dim remaining = TimeSpan.FromMilliseconds(Form1.total.TotalMilliseconds - current.TotalMilliseconds)
            If remaining.TotalMilliseconds < 0 Then
                Form1.total = TimeSpan.FromMilliseconds(Form1.VlcControl1.Length)
                remaining = TimeSpan.FromMilliseconds(Form1.total.TotalMilliseconds)
            End If
            Form1.Label7.Text = String.Format("{0:D2}:{1:D2}:{2:D2}", current.Hours, current.Minutes, current.Seconds)
            Form1.Label3.Text = String.Format("- {0:D2}:{1:D2}:{2:D2}" & " / " & TimeTr, remaining.Hours, remaining.Minutes, remaining.Seconds)
            ' Once the position passes Length−500, the player is stopped, the trackbar is rewound
            ' and the remaining label is cleared.
            If Form1.VlcControl1.Time > Form1.VlcControl1.Length - 500 Then
                Form1.VlcControl1.Stop()
                Form1.TrackBar1.Value = 0
                Form1.Label3.Text = ""
            End If
        Catch
            ' Any exception resets the trackbar and label, stops the player and resets its media,
            ' and sets Button1 on Form1 and on Form4 back to image 0.
            Form1.TrackBar1.Value = 0

            Form1.Label3.Text = ""
            Form1.VlcControl1.Stop()
            Form1.VlcControl1.ResetMedia()
            Form1.Button1.ImageIndex = 0
            Form4.Button1.ImageIndex = 0
        End Try
    End Sub

    Private Sub ProsthToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProsthToolStripMenuItem.Click
        ' The ?. operator makes a missing selection read as Nothing, so the Parent test fails
        ' instead of throwing, and root nodes are excluded.
        If TreeView.Nodes.Count > 0 And TreeView.SelectedNode?.Parent IsNot Nothing Then
            ' The prefix is the fourth character of the parent's Name minus one; e.g. a parent
            ' named "Key3" gives 2.
            Dim malex = CInt(Mid(TreeView.SelectedNode.Parent.Name, 4, 1)) - 1

            ' FavorT is a single string of entries, each being prefix plus node text followed by
            ' ChrW(160). Contains is a substring test, so text that is part of a longer stored
            ' entry counts as already present. New entries are saved and then LoadTree is called.
            If My.Settings.FavorT.Contains(malex & TreeView.SelectedNode.Text) = False Then
                My.Settings.FavorT &= malex & TreeView.SelectedNode.Text & ChrW(160)
                My.Settings.Save()
                LoadTree()
            Else
                MsgBox(TxtMsgB2, , "Subs Player")
            End If
        End If
    End Sub

End Class
