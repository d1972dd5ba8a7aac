' Fills a detail pane for the list row the user clicks or moves to with the keyboard. It sets
' button states and records the selected text, then loads a poster into Pic2 and a synopsis into
' LBl1. For rows that need a lookup, it fetches pages from The Movie Database site, either
' directly from a URL in the row or by searching on a name cleaned from the row's first column. It
' then scrapes the first result link, the poster and the synopsis out of the HTML line by line. A
' generation counter lets each await detect that a newer selection has started and abandon its
' work. Module1.SMonieTv remembers the last details page so that selecting it again skips the
' fetch.
Imports System.IO
Imports System.Threading

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Generation counter bumped on every click or key release. Each invocation keeps its own copy
    ''' and compares it after every Await, so only the latest selection may write to the pane.
    ''' </summary>
    Private ClickGen As Integer
    ''' <summary>
    ''' Shared loop index for the details-page scans. The scans contain no Await and run on the UI
    ''' thread, so one invocation's loop cannot be interleaved with another's.
    ''' </summary>
    Dim lineIndex As Integer

    ''' <summary>
    ''' Also handles KeyUp, so arrow-key navigation refreshes the pane like a click. As an Async Sub
    ''' in a WinForms handler, its code after each Await resumes on the UI thread, which is why
    ''' controls are touched directly after the awaits.
    ''' </summary>
    Private Async Sub ListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView.Click, ListView.KeyUp
        ' Incremented before any check, so even a click that selects nothing makes every older
        ' pending lookup discard its result.
        ClickGen += 1
        Dim myGen As Integer = ClickGen
        ' With no selected row, nothing changes and the pane keeps its previous content.
        If ListView.SelectedItems.Count > 0 Then
            ' Scrolls the row into view, which matters when the selection moved by keyboard.
            ListView.SelectedItems(0).EnsureVisible()
            ' Tag is an Object compared late-bound with integers. Only tag-3 rows change the three
            ' buttons; other tags leave them as they were.
            If ListView.SelectedItems(0).Tag = 3 Then
                ' A column enables its button only when it holds more than three characters: "abc"
                ' disables it, "abcd" enables it.
                If ListView.SelectedItems(0).SubItems(1).Text.Length > 3 Then
                    Button1.Enabled = True
                Else
                    Button1.Enabled = False
                End If
                If ListView.SelectedItems(0).SubItems(2).Text.Length > 3 Then
                    Button2.Enabled = True
                Else
                    Button2.Enabled = False
                End If


                ' Button3 follows column 4; column 3 is not consulted for any button.
                If ListView.SelectedItems(0).SubItems(4).Text.Length > 3 Then
                    Button3.Enabled = True
                Else
                    Button3.Enabled = False
                End If

            End If
            ' Tag-2 rows only record their text in ListTeSel1 and make no lookup.
            If ListView.SelectedItems(0).Tag = 2 Then
                ListTeSel1 = ListView.SelectedItems(0).Text
            Else
                ' Only tags 1, 11 and 3 go on to the lookup; any other tag ends the handler here.
                If (ListView.SelectedItems(0).Tag = 1 Or ListView.SelectedItems(0).Tag = 11 Or ListView.SelectedItems(0).Tag = 3) And ListView.SelectedItems(0).Tag <> 2 Then
                    ' Tag-1 and tag-11 rows become the current ListTeSel and clear ListTeSel1.
                    ' Tag-3 rows leave both untouched.
                    If (ListView.SelectedItems(0).Tag = 1 Or ListView.SelectedItems(0).Tag = 11) And ListView.SelectedItems(0).Tag <> 2 Then

                        ListTeSel = ListView.SelectedItems(0).Text
                        ListTeSel1 = ""
                    End If
                    ' Any exception in the lookup or the parsing ends the handler through the
                    ' Catch, which clears the poster and text unless a newer selection has
                    ' taken over.
                    Try
                        ' Local URL that is refined step by step: row link or search URL, then
                        ' result page, then a language-suffixed page. It shadows Module1.SMonieTv,
                        ' which holds the last page shown.
                        Dim SMonieTv As String = ""
                        ' When TreeSelCo is 4, the Else branch below shows an image and a fixed
                        ' caption without any page lookup.
                        If TreeSelCo <> 4 Then
                            ' Branch one takes rows whose column 1 is an https link that is
                            ' neither a dl= link nor a .jpg, and any row with more than six
                            ' subitems. The ElseIf branches cover direct .jpg links and rows with
                            ' short columns.
                            If (ListView.SelectedItems(0).SubItems(1).Text.Contains("https:") And ListView.SelectedItems(0).SubItems(1).Text.Contains("dl=") = False And ListView.SelectedItems(0).SubItems(1).Text.Contains(".jpg") = False) Or ListView.SelectedItems(0).SubItems.Count > 6 Then
                                ' Mid from position 1 takes the whole string, so the column-1 link
                                ' is used as the page URL unless the seventh subitem overrides it.
                                SMonieTv = Mid(ListView.SelectedItems(0).SubItems(1).Text, 1)
                                If ListView.SelectedItems(0).SubItems.Count > 6 Then
                                    ' A seventh subitem longer than one character is used as the
                                    ' page URL. Otherwise the page is found by searching on the
                                    ' row's name.
                                    If ListView.SelectedItems(0).SubItems(6).Text.Length > 1 Then
                                        SMonieTv = Mid(ListView.SelectedItems(0).SubItems(6).Text, 1)
                                    Else
                                        ' The name is cleaned into a search query. All digits
                                        ' except 0, parentheses, Greek letters, SDH tags,
                                        ' apostrophes and " -" are removed, and S0E0 becomes a
                                        ' space.
                                        Dim FyI As String = ListView.SelectedItems(0).SubItems(0).Text
                                        If FyI <> "" Then
                                            ' Digits go first, so "Lost S01E02 SDH" becomes "Lost
                                            ' S0E0 SDH", then "Lost   SDH", then "Lost   " with
                                            ' three spaces. With "S10E12" the digits leave "S0E",
                                            ' no S0E0 matches, and dropping "0" leaves "SE".
                                            FyI = FyI.Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "").Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace("S0E0", " ").Replace(")", "").Replace("(", "").Replace("α", "").Replace("β", "").Replace("γ", "").Replace("δ", "").Replace("ε", "").Replace("ζ", "").Replace("η", "").Replace("θ", "").Replace("ι", "").Replace("κ", "").Replace("λ", "").Replace("μ", "").Replace("ν", "").Replace("ξ", "").Replace("ο", "").Replace("π", "").Replace("ρ", "").Replace("σ", "").Replace("τ", "").Replace("υ", "").Replace("φ", "").Replace("χ", "").Replace("ψ", "").Replace("ω", "").Replace("Α", "").Replace("Β", "").Replace("Γ", "").Replace("Δ", "").Replace("Ε", "").Replace("Ζ", "").Replace("Η", "").Replace("Θ", "").Replace("Ι", "").Replace("Κ", "").Replace("Λ", "").Replace("Μ", "").Replace("Ν", "").Replace("Ξ", "").Replace("Ο", "").Replace("Π", "").Replace("Ρ", "").Replace("Σ", "").Replace("Τ", "").Replace("Υ", "").Replace("Φ", "").Replace("Χ", "").Replace("Ψ", "").Replace("Ω", "").Replace("ά", "").Replace("έ", "").Replace("ί", "").Replace("ό", "").Replace("ύ", "").Replace("ώ", "").Replace("ή", "").Replace("ϊ", "").Replace("ΐ", "").Replace("ς", "").Replace("SDH", "").Replace("sdh", "").Replace("'", "").Replace(" -", "").Replace("0", "")

                                            ' Reserved characters are escaped for the query, so the
                                            ' example above is sent as "Lost+++".
                                            FyI = Uri.EscapeDataString(FyI).Replace("%20", "+")
                                        End If
                                        ' Three substrings that mark a result line in the search
                                        ' page. Tag 1 matches tv results, tag 11 matches movie or
                                        ' collection, and tag 3 matches all three. Slots a tag
                                        ' does not set keep their initial value.
                                        Dim XtvMov As String = "Αδημono"
                                        Dim XtvMov1 As String = "Αδημono"
                                        Dim XtvMov2 As String = "Αδημono"
                                        If ListView.SelectedItems(0).Tag = 1 Then
                                            XtvMov = "data-media-type=" & Chr(34) & "tv" & Chr(34)
                                        ElseIf ListView.SelectedItems(0).Tag = 11 Then
                                            XtvMov = "data-media-type=" & Chr(34) & "movie" & Chr(34)
                                            XtvMov1 = "data-media-type=" & Chr(34) & "collection" & Chr(34)
                                        ElseIf ListView.SelectedItems(0).Tag = 3 Then
                                            XtvMov = "data-media-type=" & Chr(34) & "tv" & Chr(34)
                                            XtvMov2 = "data-media-type=" & Chr(34) & "movie" & Chr(34)
                                            XtvMov1 = "data-media-type=" & Chr(34) & "collection" & Chr(34)
                                        End If
                                        ' An empty name leaves the query empty, and the same
                                        ' fetch-and-scan still runs.
                                        SMonieTv = "https://www.themoviedb.org/search?query=" & (FyI)
                                        Dim cts As CancellationTokenSource = New CancellationTokenSource
                                        ' Lines are split on LF only, so each line may keep a
                                        ' trailing CR.
                                        Dim stuff As String() = (Await GetHttpString(SMonieTv, cts)).Split(ControlChars.Lf)
                                        ' A newer selection started during the fetch, so this
                                        ' invocation drops its result and leaves the pane to the
                                        ' newer one.
                                        If myGen <> ClickGen Then Exit Sub
                                        cts = Nothing
                                        ' The scan skips the first 50 and the last 49 lines. A
                                        ' 120-line page checks indices 50 to 70. A page under 100
                                        ' lines checks none, so SMonieTv stays the search URL and
                                        ' that page is scraped below.
                                        For Jk = 50 To stuff.Length - 50
                                            ' In Visual Basic a string equals Nothing when it is
                                            ' empty, so this test skips blank lines.
                                            If stuff(Jk) <> Nothing Then
                                                ' The first line with a wanted media type wins,
                                                ' because the loop exits after it is handled.
                                                If (stuff(Jk).Contains(XtvMov)) Or (stuff(Jk).Contains(XtvMov1)) Or (stuff(Jk).Contains(XtvMov2)) Then
                                                    ' Takes the sixth "="-separated field (index 5). A
                                                    ' line with fewer fields throws, and the Catch
                                                    ' clears the pane.
                                                    stuff(Jk) = stuff(Jk).Split({"="}, StringSplitOptions.None)(5)

                                                    ' Drops the first two and last two characters. A
                                                    ' 10-character field keeps characters 3 through 8.
                                                    stuff(Jk) = Mid(stuff(Jk), 3, stuff(Jk).Length - 4)
                                                    ' The Greek main language takes precedence over
                                                    ' Form1Flag. A link that already carries
                                                    ' "?language=" is kept as it is.
                                                    If My.Settings.MainLang = "Ελληνικά" Then
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=el"

                                                        End If
                                                    Else
                                                        Select Case My.Settings.Form1Flag
                                                            Case "Deutsch"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=de"

                                                                End If
                                                            Case "English"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=en"

                                                                End If
                                                            Case "Française"


                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=fr"

                                                                End If
                                                            Case "Italiano"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=it"

                                                                End If
                                                            Case "Português"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=pt"

                                                                End If
                                                            Case "Spanish"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=es"

                                                                End If
                                                            Case "Russian"
                                                                If Not stuff(Jk).Contains("?language=") Then
                                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=ru"
                                                                End If
                                                        End Select
                                                    End If

                                                    ' The extracted result page replaces the search URL
                                                    ' as the page to open.
                                                    SMonieTv = stuff(Jk)
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                    End If
                                End If
                                ' If this page is the one already shown, the whole block is
                                ' skipped and the pane keeps its current poster and synopsis.
                                If SMonieTv <> Module1.SMonieTv Then
                                    ' Direct links from the row get the same language suffix rule
                                    ' as search results.
                                    If My.Settings.MainLang = "Ελληνικά" Then
                                        If Not SMonieTv.Contains("?language=") Then
                                            SMonieTv = SMonieTv & "?language=el"
                                        End If
                                    Else
                                        Select Case My.Settings.Form1Flag
                                            Case "Deutsch"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=de"
                                                End If
                                            Case "English"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=en"
                                                End If
                                            Case "Française"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=fr"
                                                End If
                                            Case "Italiano"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=it"
                                                End If
                                            Case "Português"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=pt"
                                                End If
                                            Case "Spanish"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=es"
                                                End If
                                            Case "Russian"
                                                If Not SMonieTv.Contains("?language=") Then
                                                    SMonieTv = SMonieTv & "?language=ru"
                                                End If
                                        End Select

                                    End If
                                    ' Details-page fetch. The page is recorded in Module1.SMonieTv
                                    ' only after the generation check, so an abandoned lookup
                                    ' never marks a page as shown.
                                    Dim cts As CancellationTokenSource = New CancellationTokenSource
                                    Dim stuff As String() = (Await GetHttpString(SMonieTv, cts)).Split(ControlChars.Lf)
                                    If myGen <> ClickGen Then Exit Sub
                                    cts = Nothing
                                    Module1.SMonieTv = SMonieTv
                                    ' The scan can move lineIndex itself: two lines ahead at the
                                    ' poster marker and forward to the first "<p>" at the synopsis
                                    ' marker.
                                    For lineIndex = 0 To stuff.Length - 1
                                        If stuff(lineIndex) <> Nothing Then
                                            ' Poster marker. The image URL sits two lines further
                                            ' down.
                                            If stuff(lineIndex).Contains("<div class=" & Chr(34) & "image_content" & Chr(34) & ">") Then
                                                lineIndex += 2
                                                ' The poster URL is taken from the third
                                                ' "="-separated field two lines below the marker.
                                                ' The other lookup branch takes the same field.
                                                stuff(lineIndex) = stuff(lineIndex).Split({"="}, StringSplitOptions.None)(2)

                                                ' InStr is 1-based. Starting at 2 skips one leading
                                                ' character, and length Oep + 2 ends on the "g" of
                                                ' ".jpg". For "\"a.jpg\" x", Oep is 3 and Mid gives
                                                ' "a.jpg".
                                                Dim Oep As Integer = InStr(stuff(lineIndex), ".jpg")
                                                stuff(lineIndex) = Mid(stuff(lineIndex), 2, Oep + 2)
                                                Dim cts3 As CancellationTokenSource = New CancellationTokenSource
                                                ' The call is not awaited, so the scan goes on to
                                                ' the synopsis while the poster is requested.
                                                GetHttpStream(stuff(lineIndex), Pic2, cts3)
                                                cts3 = Nothing


                                            End If
                                            ' Synopsis marker. Exit Sub follows it, so a poster
                                            ' appearing later in the page would never be
                                            ' requested.
                                            If stuff(lineIndex).Contains("<div class=" & Chr(34) & "header_info" & Chr(34) & ">") Then
                                                ' Moves to the first following line with "<p>". If
                                                ' none exists, the index runs past the array and the
                                                ' Catch clears the pane.
                                                Do
                                                    lineIndex += 1
                                                Loop Until stuff(lineIndex).Contains("<p>")
                                                ' The text starts three characters after "<p>", and
                                                ' the length drops the last four characters. For
                                                ' "<p>Hi</p>", Oep is 1, so Mid(s, 4, 2) gives "Hi".
                                                Dim Oep As Integer = InStr(stuff(lineIndex), "<p>")
                                                stuff(lineIndex) = Mid(stuff(lineIndex), Oep + 3, stuff(lineIndex).Length - Oep - 6)
                                                ' Removes tags that remain inside the cut text.
                                                stuff(lineIndex) = stuff(lineIndex).Replace("<p>", "").Replace("</p>", "")
                                                ' The title in TxtShow goes on the first line, the
                                                ' synopsis on the next.
                                                LBl1.Text = TxtShow & Chr(13) & Chr(10) & stuff(lineIndex)
                                                Dim path As String = ""
                                                path = TxtShow

                                                ' Bolds and colours the title. If TxtShow is empty,
                                                ' IndexOf returns 0 with length 0, so nothing is
                                                ' styled.
                                                LBl1.SelectionStart = LBl1.Text.IndexOf(path)
                                                LBl1.SelectionLength = path.Length
                                                LBl1.SelectionFont = New Font("Arial", 12, FontStyle.Bold)
                                                LBl1.SelectionColor = Color.AntiqueWhite
                                                ' Collapses the selection back to the start, so the
                                                ' styled title is not left highlighted.
                                                LBl1.SelectionStart = 0
                                                LBl1.SelectionLength = 0
                                                ' Stops both the scan and the handler once the
                                                ' synopsis is shown.
                                                Exit Sub
                                            End If


                                        End If
                                    Next
                                    ' Reached when the scan finishes without finding a
                                    ' synopsis. The previous text and poster are cleared; a
                                    ' poster found above still loads.
                                    LBl1.Text = "" : Pic2.Image = Nothing
                                    ' Ends the handler, so the later branches never run for this
                                    ' row.
                                    Exit Sub
                                End If

                            ElseIf ListView.SelectedItems(0).SubItems(1).Text.Contains("http") And ListView.SelectedItems(0).SubItems(1).Text.Contains("dl=") = False And ListView.SelectedItems(0).SubItems(1).Text.Contains(".jpg") And ListView.SelectedItems(0).SubItems.Count <= 6 Then
                                Dim ListStr As String = ListView.SelectedItems(0).SubItems(1).Text
                                Dim cts6 As CancellationTokenSource = New CancellationTokenSource

                                GetHttpStream(ListStr, Pic2, cts6)
                                LBl1.Text = ""
                                ' The remembered page is cleared so that the next row needing a
                                ' details page fetches it, even if it was shown before.
                                Module1.SMonieTv = ""
                                cts6 = Nothing
                                Exit Sub

                            ElseIf ((ListView.SelectedItems(0).SubItems(1).Text.Length < 5 And ListView.SelectedItems(0).SubItems(2).Text.Length < 5 And ListView.SelectedItems(0).SubItems(3).Text.Length < 5)) Then

                                ' Same name cleaning as in branch one.
                                Dim FyI As String = ListView.SelectedItems(0).SubItems(0).Text
                                If FyI <> "" Then
                                    FyI = FyI.Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "").Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "").Replace("S0E0", " ").Replace(")", "").Replace("(", "").Replace("α", "").Replace("β", "").Replace("γ", "").Replace("δ", "").Replace("ε", "").Replace("ζ", "").Replace("η", "").Replace("θ", "").Replace("ι", "").Replace("κ", "").Replace("λ", "").Replace("μ", "").Replace("ν", "").Replace("ξ", "").Replace("ο", "").Replace("π", "").Replace("ρ", "").Replace("σ", "").Replace("τ", "").Replace("υ", "").Replace("φ", "").Replace("χ", "").Replace("ψ", "").Replace("ω", "").Replace("Α", "").Replace("Β", "").Replace("Γ", "").Replace("Δ", "").Replace("Ε", "").Replace("Ζ", "").Replace("Η", "").Replace("Θ", "").Replace("Ι", "").Replace("Κ", "").Replace("Λ", "").Replace("Μ", "").Replace("Ν", "").Replace("Ξ", "").Replace("Ο", "").Replace("Π", "").Replace("Ρ", "").Replace("Σ", "").Replace("Τ", "").Replace("Υ", "").Replace("Φ", "").Replace("Χ", "").Replace("Ψ", "").Replace("Ω", "").Replace("ά", "").Replace("έ", "").Replace("ί", "").Replace("ό", "").Replace("ύ", "").Replace("ώ", "").Replace("ή", "").Replace("ϊ", "").Replace("ΐ", "").Replace("ς", "").Replace("SDH", "").Replace("sdh", "").Replace("'", "").Replace(" -", "").Replace("0", "")

                                    FyI = Uri.EscapeDataString(FyI).Replace("%20", "+")
                                End If
                                Dim XtvMov As String = "Αδημono"
                                Dim XtvMov1 As String = "Αδημono"
                                Dim XtvMov2 As String = "Αδημono"
                                If ListView.SelectedItems(0).Tag = 1 Then
                                    XtvMov = "data-media-type=" & Chr(34) & "tv" & Chr(34)
                                ElseIf ListView.SelectedItems(0).Tag = 11 Then
                                    XtvMov = "data-media-type=" & Chr(34) & "movie" & Chr(34)
                                    XtvMov1 = "data-media-type=" & Chr(34) & "collection" & Chr(34)
                                ElseIf ListView.SelectedItems(0).Tag = 3 Then
                                    XtvMov = "data-media-type=" & Chr(34) & "tv" & Chr(34)
                                    XtvMov2 = "data-media-type=" & Chr(34) & "movie" & Chr(34)
                                    XtvMov1 = "data-media-type=" & Chr(34) & "collection" & Chr(34)
                                End If
                                ' Unlike branch one, no suffix is added afterwards. When no result
                                ' line is found, the search page itself is fetched and scraped.
                                SMonieTv = "https://www.themoviedb.org/search?query=" & FyI
                                Dim cts As CancellationTokenSource = New CancellationTokenSource
                                Dim stuff As String() = (Await GetHttpString(SMonieTv, cts)).Split(ControlChars.Lf)
                                If myGen <> ClickGen Then Exit Sub
                                cts = Nothing
                                ' Same scan window and first-match rule as in branch one.
                                For Jk = 50 To stuff.Length - 50
                                    If stuff(Jk) <> Nothing Then
                                        If (stuff(Jk).Contains(XtvMov)) Or (stuff(Jk).Contains(XtvMov1)) Or (stuff(Jk).Contains(XtvMov2)) Then
                                            stuff(Jk) = stuff(Jk).Split({"="}, StringSplitOptions.None)(5)

                                            stuff(Jk) = Mid(stuff(Jk), 3, stuff(Jk).Length - 4)


                                            If My.Settings.MainLang = "Ελληνικά" Then
                                                If Not stuff(Jk).Contains("?language=") Then
                                                    stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=el"

                                                End If
                                            Else
                                                Select Case My.Settings.Form1Flag
                                                    Case "Deutsch"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=de"

                                                        End If
                                                    Case "English"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=en"

                                                        End If
                                                    Case "Française"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=fr"

                                                        End If
                                                    Case "Italiano"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=it"

                                                        End If
                                                    Case "Português"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=pt"

                                                        End If
                                                    Case "Spanish"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=es"

                                                        End If
                                                    Case "Russian"
                                                        If Not stuff(Jk).Contains("?language=") Then
                                                            stuff(Jk) = "https://www.themoviedb.org/" & stuff(Jk) & "?language=ru"
                                                        End If
                                                End Select
                                            End If
                                            SMonieTv = stuff(Jk)
                                            Exit For
                                        End If
                                    End If
                                Next

                                ' The comparison uses the URL after any language suffix was added
                                ' in the loop above, because that is the form stored on success.
                                If SMonieTv <> Module1.SMonieTv Then
                                    Dim cts2 As CancellationTokenSource = New CancellationTokenSource
                                    ' Reuses the search-result array for the details page.
                                    stuff = (Await GetHttpString(SMonieTv, cts2)).Split(ControlChars.Lf)
                                    If myGen <> ClickGen Then Exit Sub
                                    cts2 = Nothing
                                    ' Recorded only after the generation check, as in branch one.
                                    Module1.SMonieTv = SMonieTv
                                    ' Same marker scan as in branch one. The poster must precede
                                    ' the synopsis in the page to be requested.
                                    For lineIndex = 0 To stuff.Length - 1
                                        If stuff(lineIndex) <> Nothing Then
                                            If stuff(lineIndex).Contains("<div class=" & Chr(34) & "image_content" & Chr(34) & ">") Then
                                                lineIndex += 2
                                                ' The third "="-separated field is taken here,
                                                ' as in the other branch.
                                                stuff(lineIndex) = stuff(lineIndex).Split({"="}, StringSplitOptions.None)(2)

                                                ' Same slice: from position 2 up to the end of
                                                ' ".jpg".
                                                Dim Oep As Integer = InStr(stuff(lineIndex), ".jpg")
                                                stuff(lineIndex) = Mid(stuff(lineIndex), 2, Oep + 2)
                                                Dim cts4 As CancellationTokenSource = New CancellationTokenSource
                                                GetHttpStream(stuff(lineIndex), Pic2, cts4)
                                                cts4 = Nothing


                                            End If
                                            ' Synopsis marker. The lines below find the paragraph,
                                            ' trim it and show it under the title.
                                            If stuff(lineIndex).Contains("<div class=" & Chr(34) & "header_info" & Chr(34) & ">") Then
                                                Do
                                                    lineIndex += 1
                                                Loop Until stuff(lineIndex).Contains("<p>")
                                                Dim Oep As Integer = InStr(stuff(lineIndex), "<p>")
                                                ' Starts three characters after "<p>" and drops the
                                                ' last four characters of the line.
                                                stuff(lineIndex) = Mid(stuff(lineIndex), Oep + 3, stuff(lineIndex).Length - Oep - 6)
                                                stuff(lineIndex) = stuff(lineIndex).Replace("<p>", "").Replace("</p>", "")
                                                LBl1.Text = TxtShow & Chr(13) & Chr(10) & stuff(lineIndex)
                                                Dim path As String = ""
                                                path = TxtShow
                                                ' Styles the title part of the text, then collapses
                                                ' the selection.
                                                LBl1.SelectionStart = LBl1.Text.IndexOf(path)
                                                LBl1.SelectionLength = path.Length
                                                LBl1.SelectionFont = New Font("Arial", 12, FontStyle.Bold)
                                                LBl1.SelectionColor = Color.AntiqueWhite
                                                LBl1.SelectionStart = 0
                                                LBl1.SelectionLength = 0
                                                Exit Sub
                                            End If


                                        End If
                                    Next
                                    ' Reached when the scan finds no synopsis. Clears the text and
                                    ' the image, as branch one does.
                                    LBl1.Text = "" : Pic2.Image = Nothing
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' No page lookup is made for this TreeSelCo mode. A column-1 https
                            ' link is loaded as the image; otherwise a fixed image is loaded.
                            If ListView.SelectedItems(0).SubItems(1).Text.Contains("https:") Then
                                SMonieTv = Mid(ListView.SelectedItems(0).SubItems(1).Text, 1)
                                Dim cts5 As CancellationTokenSource = New CancellationTokenSource
                                GetHttpStream(SMonieTv, Pic2, cts5)
                                cts5 = Nothing
                            Else
                                Dim cts7 As CancellationTokenSource = New CancellationTokenSource
                                GetHttpStream("https://i.imgur.com/q8ve4Rk.jpg", Pic2, cts7)
                                cts7 = Nothing
                            End If
                            ' Fixed caption. Clearing the remembered page forces the next lookup
                            ' to fetch again.
                            LBl1.Text = "Online Music For You!"
                            Module1.SMonieTv = ""
                        End If
                    Catch
                        ' The pane is cleared only if no newer selection has started, so a failing
                        ' old lookup cannot wipe a newer result.
                        If myGen = ClickGen Then
                            LBl1.Text = ""
                            Pic2.Image = Nothing
                        End If
                    End Try
                End If
            End If
        End If
    End Sub
End Class
