' Reacts to a tree selection by recording the chosen category, list and item, refreshing the list
' view, and then filling Pic2 with a poster and LBl1 with a description taken from web pages. Root
' nodes and nodes tagged 2 stop after the list refresh, while other child nodes go on to the web
' lookup. A Name holding an https: address is used directly, either as a page to scrape or as a
' .jpg image. Otherwise the node text is cleaned into a themoviedb.org search query, and the first
' matching result's page is fetched and scraped. ClickGen lets the handler drop replies that
' arrive after a newer click, and SMonieTv holds the last scraped page so it is not loaded again.
Imports System.Drawing.Text
Imports System.Management
Imports System.Threading

Partial Public Class Explorer1
    Inherits Form

    Private Async Sub TreeView_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView.AfterSelect
        ' Each selection takes a new generation number. After every Await the handler compares it
        ' with ClickGen and stops if another selection has started in the meantime, so a slower,
        ' older reply never overwrites the picture, text or SMonieTv set by a newer one.
        ClickGen += 1
        Dim myGen As Integer = ClickGen

        If TreeView.SelectedNode.Parent Is Nothing Then
            TreeTeSel = TreeView.SelectedNode.Text
            ' The category index is the fourth character of the root's Name minus one. For
            ' example, a fourth character of '5' gives 4, the value that later routes to label 2.
            ' A non-digit there makes CInt throw outside the Try block.
            TreeSelCo = CInt(Mid(TreeView.SelectedNode.Name, 4, 1)) - 1
            LoadListView()
            Exit Sub
        Else
            ' Nodes tagged 2 take their category from the grandparent and stop after refreshing
            ' the list. Other child nodes fall through to the web lookup below.
            If TreeView.SelectedNode.Tag = 2 Then
                TreeTeSel = TreeView.SelectedNode.Parent.Parent.Text
                ListTeSel = TreeView.SelectedNode.Parent.Text
                ListTeSel1 = TreeView.SelectedNode.Text
                TreeSelCo = CInt(Mid(TreeView.SelectedNode.Parent.Parent.Name, 4, 1)) - 1
                LoadListView()
                Exit Sub
            Else
                TreeTeSel = TreeView.SelectedNode.Parent.Text
                ListTeSel = TreeView.SelectedNode.Text
                TreeSelCo = CInt(Mid(TreeView.SelectedNode.Parent.Name, 4, 1)) - 1
                LoadListView()
            End If
        End If

        ' Any exception from here on ends the handler without a message and clears Pic2 and
        ' LBl1.
        Try

            Dim aSt As String = ""

            ' Category 4 skips all page scraping and only shows an image and a fixed caption at
            ' label 2.
            If TreeSelCo = 4 Then
                GoTo 2
            End If

            ' A Name with an https: address that is not a .jpg is scraped as a detail page. Mid
            ' from the InStr position keeps everything from https: to the end.
            If TreeView.SelectedNode.Name.Contains("https:") And TreeView.SelectedNode.Name.Contains(".jpg") = False Then

                Dim tem0 = InStr(TreeView.SelectedNode.Name, "https:")

                Dim tem1 = Mid(TreeView.SelectedNode.Name, tem0)
                aSt = tem1
                ' SMonieTv holds the last page scraped, so selecting the same address again leaves
                ' the current picture and text in place.
                If aSt = SMonieTv Then Exit Sub

                Dim ST = My.Settings.MainLang
                ' A Greek main language takes precedence. Otherwise Form1Flag picks the language
                ' code. An address that already has ?language=, or a flag not listed here, is left
                ' unchanged.
                If ST = "Ελληνικά" Then
                    If Not aSt.Contains("?language=") Then aSt = aSt & "?language=el"
                Else
                    Select Case My.Settings.Form1Flag
                        Case "Deutsch"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=de"
                        Case "English"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=en"
                        Case "Française"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=fr"
                        Case "Italiano"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=it"
                        Case "Português"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=pt"
                        Case "Spanish"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=es"
                        Case "Russian"
                            If Not aSt.Contains("?language=") Then aSt = aSt & "?language=ru"
                    End Select
                End If

                Dim cts As CancellationTokenSource = New CancellationTokenSource()

                Dim Mytxt = Await GetHttpString(aSt, cts)
                ' Stop if a newer selection incremented ClickGen while the download was pending.
                If myGen <> ClickGen Then Exit Sub
                Dim sLines = Mytxt.Split(vbLf)
                cts = Nothing

                ' This is set only after the generation check, so a superseded reply never marks
                ' its page as shown.
                SMonieTv = aSt

                ' The scan skips the first 50 and last 50 lines. On a page shorter than about 100
                ' lines it finds nothing and ends by clearing the label and picture.
                For i As Integer = 50 To sLines.Length - 50
                    If sLines(i) <> Nothing Then
                        If sLines(i).Contains("<div class=" & """" & "image_content" & """" & ">") Then
                            Dim cts2 As CancellationTokenSource
                            ' The image address is two lines below the image_content div. The
                            ' third piece after splitting on '=' starts with a quote, and Mid from
                            ' character 2 with length c+2 ends on the 'g' of '.jpg'. For example,
                            ' '"/p/a.jpg" alt' gives c=6 and '/p/a.jpg'.
                            i = i + 2

                            sLines(i) = sLines(i).Split("=")(2)  ' +& TEXT Extrack
                            Dim c As Integer = InStr(sLines(i), ".jpg")
                            sLines(i) = Mid(sLines(i), 2, c + 2)
                            cts2 = New CancellationTokenSource()
                            ' GetHttpStream is given Pic2 as the control to fill, and its result
                            ' is not awaited here.
                            GetHttpStream(sLines(i), Pic2, cts2)
                            cts2 = Nothing
                        End If

                        If sLines(i).Contains("<div class=" & """" & "header_info" & """" & ">") Then
                            ' Walks forward to the next line holding <p>. If none follows,
                            ' indexing past the end throws and the Catch clears both controls.
                            Do
                                i = i + 1
                            Loop Until sLines(i).Contains("<p>")
                            Dim c As Integer = InStr(sLines(i), "<p>")
                            ' Starts just after <p> and takes six characters fewer than the line
                            ' length minus c. For '<p>text</p>', with c=1 and length t+7, this
                            ' leaves exactly the t characters of text. The Replace calls remove
                            ' any tag left over when <p> is not at the start of the line.
                            sLines(i) = Mid(sLines(i), c + 3, sLines(i).Length - c - 6)
                            sLines(i) = sLines(i).Replace("<p>", "").Replace("</p>", "")
                            LBl1.Text = TxtShow & vbCrLf & sLines(i)
                            Dim selTxt As String = ""

                            selTxt = TxtShow

                            ' TxtShow, placed first in the box, is selected, made bold Arial 12 in
                            ' AntiqueWhite, and then the selection is collapsed to the start so
                            ' nothing stays highlighted.
                            LBl1.SelectionStart = LBl1.Text.IndexOf(selTxt)
                            LBl1.SelectionLength = selTxt.Length
                            LBl1.SelectionFont = New Font("Arial", 12, FontStyle.Bold)
                            LBl1.SelectionColor = Color.AntiqueWhite
                            LBl1.SelectionStart = 0
                            LBl1.SelectionLength = 0

                            GoTo 1
                        End If
                    End If
                Next
                ' This is reached only when no header_info block was found, because a found block
                ' jumps past it to label 1.
                LBl1.Text = "" : Pic2.Image = Nothing
1:
                GoTo 54
            End If

            ' A .jpg address is shown directly and SMonieTv is reset, so the next page selection
            ' is fetched even if it matches the page scraped before.
            If TreeView.SelectedNode.Name.Contains("https:") And TreeView.SelectedNode.Name.Contains(".jpg") Then

                Dim tem0 = InStr(TreeView.SelectedNode.Name, "https:")

                Dim tem1 = Mid(TreeView.SelectedNode.Name, tem0)
                Dim cts3 As CancellationTokenSource = New CancellationTokenSource()
                GetHttpStream(tem1, Pic2, cts3)
                LBl1.Text = ""
                SMonieTv = ""
                cts3 = Nothing

                GoTo 54
            End If

            Dim STt As String = ""
            STt = TreeView.SelectedNode.Text

            If STt <> "" Then


                ' Digits 1 to 9 are removed first, so tags such as S01E02 collapse to S0E0, which
                ' is then replaced by a space. Zeros are removed only at the end so that this
                ' marker can still be matched. For 'Title (2019)' the steps give 'Title (0)', then
                ' 'Title 0', then 'Title '.
                STt = STt.Replace("1", "").Replace("2", "").Replace("3", "").Replace("4", "").Replace("5", "").Replace("6", "").Replace("7", "").Replace("8", "").Replace("9", "")

                STt = STt.Replace("S0E0", " ").Replace(")", "").Replace("(", "")

                ' Greek letters, SDH markers, apostrophes and ' -' are dropped, leaving only the
                ' remaining text for the query.
                STt = STt.Replace("α", "") _
                            .Replace("β", "").Replace("γ", "").Replace("δ", "").Replace("ε", "") _
                            .Replace("ζ", "").Replace("η", "").Replace("θ", "").Replace("ι", "") _
                            .Replace("κ", "").Replace("λ", "").Replace("μ", "").Replace("ν", "") _
                            .Replace("ξ", "").Replace("ο", "").Replace("π", "").Replace("ρ", "") _
                            .Replace("σ", "").Replace("τ", "").Replace("υ", "").Replace("φ", "") _
                            .Replace("χ", "").Replace("ψ", "").Replace("ω", "").Replace("Α", "") _
                            .Replace("Β", "").Replace("Γ", "").Replace("Δ", "").Replace("Ε", "") _
                            .Replace("Ζ", "").Replace("Η", "").Replace("Θ", "").Replace("Ι", "") _
                            .Replace("Κ", "").Replace("Λ", "").Replace("Μ", "").Replace("Ν", "") _
                            .Replace("Ξ", "").Replace("Ο", "").Replace("Π", "").Replace("Ρ", "") _
                            .Replace("Σ", "").Replace("Τ", "").Replace("Υ", "").Replace("Φ", "") _
                            .Replace("Χ", "").Replace("Ψ", "").Replace("Ω", "").Replace("ά", "") _
                            .Replace("έ", "").Replace("ί", "").Replace("ό", "").Replace("ύ", "") _
                            .Replace("ώ", "").Replace("ή", "").Replace("ϊ", "").Replace("ΐ", "") _
                            .Replace("ς", "").Replace("SDH", "").Replace("sdh", "") _
                            .Replace("'", "") _
                            .Replace(" -", "").Replace("0", "")


                ' The title is percent-encoded as a query value, spaces included.
                STt = Uri.EscapeDataString(STt)

            End If

            ' Result lines are matched on a data-media-type attribute. Tag 1 looks for tv, tag 11
            ' looks for movie or collection, and any other tag keeps this initial string as the
            ' marker.
            Dim enParam As String = "Αδημono"
            Dim enParam2 As String = "Αδημono"

            If TreeView.SelectedNode.Tag = 1 Then
                enParam = "data-media-type=" & """" & "tv" & """"
            ElseIf TreeView.SelectedNode.Tag = 11 Then
                enParam = "data-media-type=" & """" & "movie" & """"
                enParam2 = "data-media-type=" & """" & "collection" & """"
            End If
            Dim cts6 As CancellationTokenSource = New CancellationTokenSource()
            ' The search address is built even when STt is empty.
            Dim rr As String = "https://www.themoviedb.org/search?query=" + STt

            If rr Is Nothing Then rr = ""
            aSt = rr

            Dim Mytxt2 = Await GetHttpString(aSt, cts6)
            If myGen <> ClickGen Then Exit Sub

            Dim sLines2 = Mytxt2.Split(vbLf)
            cts6 = Nothing
            ' Takes the first result line of the wanted media type. Its sixth '='-separated piece,
            ' with two characters cut from each end by Mid, is the relative path to the detail
            ' page, which the matched language cases make absolute and give a language suffix.
            For i As Integer = 50 To sLines2.Length - 50
                If sLines2(i) <> Nothing Then
                    If sLines2(i).Contains(enParam) Or sLines2(i).Contains(enParam2) = True Then
                        sLines2(i) = sLines2(i).Split("=")(5)  ' +& TEXT Extrack
                        sLines2(i) = Mid(sLines2(i), 3, sLines2(i).Length - 4)

                        Dim ST = My.Settings.MainLang
                        If ST = "Ελληνικά" Then
                            If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=el"
                        Else
                            Select Case My.Settings.Form1Flag
                                Case "Deutsch"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=de"
                                Case "English"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=en"
                                Case "Française"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=fr"
                                Case "Italiano"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=it"
                                Case "Português"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=pt"
                                Case "Spanish"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=es"
                                Case "Russian"
                                    If Not sLines2(i).Contains("?language=") Then sLines2(i) = "https://www.themoviedb.org/" & sLines2(i) & "?language=ru"
                            End Select
                        End If

                        aSt = sLines2(i)
                        Exit For
                    End If
                End If
            Next

            ' If no result matched, aSt is still the search address, so that page is compared and
            ' scraped instead.
            If aSt = SMonieTv Then Exit Sub

            cts6 = New CancellationTokenSource()

            Dim Mytxt22 = Await GetHttpString(aSt, cts6)
            If myGen <> ClickGen Then Exit Sub

            Dim sLines22 = Mytxt22.Split(vbLf)
            cts6 = Nothing

            SMonieTv = aSt

            ' Unlike the first scrape, this one reads every line of the detail page.
            For i As Integer = 0 To sLines22.Length - 1
                If sLines22(i) <> Nothing Then
                    If sLines22(i).Contains("<div class=" & """" & "image_content" & """" & ">") Then

                        Dim cts35 As CancellationTokenSource
                        i = i + 2

                        sLines22(i) = sLines22(i).Split("=")(2)  ' +& TEXT Extrack
                        Dim c As Integer = InStr(sLines22(i), ".jpg")
                        sLines22(i) = Mid(sLines22(i), 2, c + 2)
                        cts35 = New CancellationTokenSource()
                        GetHttpStream(sLines22(i), Pic2, cts35)
                        cts35 = Nothing

                    End If
                    If sLines22(i).Contains("<div class=" & """" & "header_info" & """" & ">") Then
                        Do
                            i = i + 1
                        Loop Until sLines22(i).Contains("<p>")
                        Dim c As Integer = InStr(sLines22(i), "<p>")
                        sLines22(i) = Mid(sLines22(i), c + 3, sLines22(i).Length - c - 6)
                        sLines22(i) = sLines22(i).Replace("<p>", "").Replace("</p>", "")
                        LBl1.Text = TxtShow & vbCrLf & sLines22(i)
                        Dim selTxt As String = ""

                        selTxt = TxtShow

                        LBl1.SelectionStart = LBl1.Text.IndexOf(selTxt)
                        LBl1.SelectionLength = selTxt.Length
                        LBl1.SelectionFont = New Font("Arial", 12, FontStyle.Bold)
                        LBl1.SelectionColor = Color.AntiqueWhite
                        LBl1.SelectionStart = 0
                        LBl1.SelectionLength = 0


                        GoTo 54
                    End If
                End If

            Next

            ' No description block was found on the detail page.
            LBl1.Text = "" : Pic2.Image = Nothing
            GoTo 54

2:
            ' Category 4 nodes show the image at their own address, or a fixed fallback picture
            ' when the Name has none. They also clear SMonieTv so the next page selection is
            ' always fetched.
            If TreeView.SelectedNode.Name.Contains("https:") Then
                Dim tem0 = InStr(TreeView.SelectedNode.Name, "https:")

                Dim tem1 = Mid(TreeView.SelectedNode.Name, tem0)
                Dim cts13 As CancellationTokenSource = New CancellationTokenSource()
                GetHttpStream(tem1, Pic2, cts13)
                cts13 = Nothing
            Else
                Dim cts4 As CancellationTokenSource = New CancellationTokenSource()
                GetHttpStream("https://i.imgur.com/q8ve4Rk.jpg", Pic2, cts4)
                cts4 = Nothing
            End If
            LBl1.Text = "Online Music For You!"
            SMonieTv = ""

54:

        Catch ex As Exception
            LBl1.Text = "" : Pic2.Image = Nothing
        End Try

    End Sub

End Class
