' Fills the form's ListView from the line-based text in AllStr, picking what to list by where the
' selected TreeView node sits in its tree. The text is read as blocks. Each block opens with a
' blank or "Start" line, then a header line and a title line, then entries. Each entry is a name
' line, optionally carrying "^" and a date, followed by four link lines. A root node named "Key1"
' lists recent entries from every block. Other root nodes mirror their child nodes. Deeper nodes
' list the entries of the block whose title matches. Every path ends at EndOfStatement, which
' colours and re-icons items, sizes columns and clears TextBox1. SetUpListViewColumns must already
' have created the six columns whose indices the loader writes to.
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raw text that LoadListView splits into lines and walks; when it is empty the list is only
    ''' cleared.
    ''' </summary>
    Dim AllStr As String

    ''' <summary>
    ''' Rebuilds the list for the current TreeView selection. Items get sub-items in column order:
    ''' text, four links, then date.
    ''' </summary>
    Private Sub LoadListView()
        Try
            ListView.Items.Clear()
            ListView.UseCompatibleStateImageBehavior = False
            Try
                ' Exit Sub here leaves the list empty and also skips the EndOfStatement pass, so
                ' TextBox1 keeps its text.
                If AllStr = "" Then

                    Exit Sub
                End If
                Dim arrls() As String
                arrls = AllStr.Split(vbCrLf)
                Dim countls As Integer = arrls.Length - 2
                For initls = 1 To countls Step 1
                    ' The root "Key1" view walks the whole text in one pass inside this first
                    ' iteration, then jumps out with GoTo.
                    If TreeView.SelectedNode.Parent Is Nothing And TreeView.SelectedNode.Name = "Key1" Then


                        While initls <> arrls.Length - 2
                            ' A blank or "Start" line marks a block start. When two such lines
                            ' follow each other, the loop only advances and the second is treated
                            ' as the new start.
                            If arrls(initls) = "" Or arrls(initls) = "Start" Then
                                initls = initls + 1
                                If arrls(initls) = "" Or arrls(initls) = "Start" Then
                                Else
                                    Dim linklinkls As String = "0"
                                    ' The block's link is everything from "https:" to the end of
                                    ' the header line, or "0" when the header has none.
                                    If arrls(initls).Contains("https:") Then
                                        Dim findsubstringind = InStr(arrls(initls), "https:")
                                        linklinkls = Mid(arrls(initls), findsubstringind)
                                    End If
                                    ' This steps over the header and title lines, so initls lands
                                    ' on the block's first entry.
                                    initls = initls + 2
                                    While arrls(initls) <> ""
                                        ' Lines without "^" carry no date and cannot be filtered,
                                        ' so they are skipped as a whole five-line entry.
                                        If arrls(initls) <> "" And arrls(initls).Contains("^") Then

                                            Dim linkls = arrls(initls).Split("^")(0)
                                            Dim dateils = arrls(initls).Split("^")(1)

                                            ' The date is read by position: characters 1-2 are the
                                            ' day, 4-5 the month and 7-10 the year. Any separator
                                            ' characters are ignored. A non-numeric part throws,
                                            ' and the inner Catch reports it.
                                            Dim ynLs As Integer = Integer.Parse(Mid(dateils, 7, 4))
                                            Dim mnLs As Integer = Integer.Parse(Mid(dateils, 4, 2))
                                            Dim dnLs As Integer = Integer.Parse(Mid(dateils, 1, 2))
                                            Dim date1Ls As New Date(ynLs, mnLs, dnLs)
                                            ' Only the last 31 days pass: today and the 30 days
                                            ' before it are kept, while the date exactly 31 days
                                            ' back fails the strict "greater than" test.
                                            If date1Ls <= CDate(Format(Now, "Short Date")) And date1Ls > DateAdd("d", -31, Format(Now, "Short Date")) Then
                                                ' A name carrying a non-breaking space followed by
                                                ' "%" is cut at that space, so the list shows the
                                                ' bare name.
                                                If linkls.Contains(ChrW(160) & "%") Then linkls = arrls(initls).Split(ChrW(160))(0)
                                                Dim litem As ListViewItem = New ListViewItem With {.Text = Mid(linkls, 1), .ImageIndex = 0, .Tag = 3}
                                                ListView.Items.Add(litem)
                                                initls = initls + 1
                                                ' Each of the four lines after the name fills one
                                                ' link column. A line of zero or one character is
                                                ' stored as "0", which later leaves the item
                                                ' uncoloured.
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                ' The quoted slashes make the separator a literal
                                                ' "/", so the stored text does not follow the
                                                ' culture's date separator.
                                                litem.SubItems.Add(date1Ls.ToString("dd'/'MM'/'yyyy"))
                                                ' This is a seventh sub-item. SetUpListViewColumns
                                                ' creates only six columns, so the block link is
                                                ' kept on the item but has no visible column.
                                                litem.SubItems.Add(linklinkls)
                                            Else
                                                ' Out-of-range entries skip their name line and four
                                                ' link lines together, keeping initls aligned on the
                                                ' next entry.
                                                initls = initls + 5
                                            End If


                                        Else
                                            initls = initls + 5
                                        End If
                                    End While
                                End If
                            End If
                        End While
                        ' Each assignment sorts immediately, and the second replaces the first.
                        ' Afterwards the date column is displayed leftmost by swapping display
                        ' indices with column 0.
                        ListView.ListViewItemSorter = New ClsListviewSorter(0, SortOrder.Ascending)
                        ListView.ListViewItemSorter = New ClsListviewSorter(5, SortOrder.Descending)
                        ListView.Columns(5).DisplayIndex = 0
                        ListView.Columns(0).DisplayIndex = 5
                        ' The jump skips the rest of the For loop and the shared sort below, so
                        ' this view keeps its date-based order.
                        GoTo EndOfStatement
                    ElseIf TreeView.SelectedNode.Parent Is Nothing Then
                        For Each nodels As TreeNode In TreeView.SelectedNode.Nodes
                            Dim litemls As New ListViewItem
                            If nodels.ImageIndex = 4 Then
                                litemls.ImageIndex = 4
                            Else
                                litemls.ImageIndex = 3
                            End If
                            litemls.Text = nodels.Text
                            litemls.Tag = nodels.Tag
                            ListView.Items.Add(litemls)
                            Dim linkls As String = "0"
                            ' The link sub-item comes from the child node's Name from "https:"
                            ' onward, not from the text lines.
                            If nodels.Name.Contains("https:") Then
                                Dim findsubstringind = InStr(nodels.Name, "https:")
                                linkls = Mid(nodels.Name, findsubstringind)
                            End If
                            litemls.SubItems.Add(linkls)
                            ' These leave Link2 at "0", so the EndOfStatement pass never turns
                            ' these items green.
                            litemls.SubItems.Add("0")
                            litemls.SubItems.Add("0")
                            litemls.SubItems.Add("0")
                        Next

                        ListView.ListViewItemSorter = New ClsListviewSorter(0, SortOrder.Ascending)
                        ListView.Columns(5).DisplayIndex = 5
                        ListView.Columns(0).DisplayIndex = 0
                        GoTo EndOfStatement
                    ElseIf TreeView.SelectedNode.Parent.Parent IsNot Nothing Then

                        ' A block start here must be a blank line whose next line is neither blank
                        ' nor "Start". The title line two below it is then compared with the
                        ' parent node.
                        If arrls(initls) = "" AndAlso (arrls(initls + 1) <> "" And arrls(initls + 1) <> "Start") Then
                            Dim serkls As String = Mid(arrls(initls + 2), 1)
                            initls = initls + 2
                            If serkls = TreeView.SelectedNode.Parent.Text Then
                                If arrls(initls + 1) <> "" Then
                                    initls = initls + 1
                                    While arrls(initls) <> ""

                                        Dim litem As New ListViewItem
                                        Dim lmazls As String = ""
                                        Dim datedls As String = ""
                                        Dim serdls As String = ""

                                        ' Entries with "^" split into name and date. Entries
                                        ' without one keep their whole line as text and get the
                                        ' placeholder date below.
                                        If arrls(initls).Contains("^") Then
                                            lmazls = arrls(initls).Split("^")(0)
                                            datedls = arrls(initls).Split("^")(1)
                                            litem.Text = Mid(lmazls, 1)
                                        Else
                                            litem.Text = Mid(arrls(initls), 1)
                                        End If
                                        ' The part after the non-breaking space, minus its first
                                        ' character, becomes " Season" plus a non-breaking space
                                        ' plus the rest. For example, "Name" & NBSP & "%2" gives "
                                        ' Season" & NBSP & "2", which must equal the selected
                                        ' node's text.
                                        If litem.Text.Contains(ChrW(160) & "%") Then
                                            lmazls = litem.Text.Split(ChrW(160))(0)
                                            serdls = litem.Text.Split(ChrW(160))(1)
                                            serdls = " Season" & ChrW(160) & Mid(serdls, 2)
                                        End If
                                        ' Entries with no "%" suffix leave serdls empty, so they
                                        ' are skipped unless the node's text is empty too.
                                        If serdls = TreeView.SelectedNode.Text Then
                                            litem.Text = lmazls
                                            litem.ImageIndex = 0
                                            litem.Tag = 3
                                            ListView.Items.Add(litem)
                                            initls = initls + 1
                                            If arrls(initls).Length > 1 Then
                                                litem.SubItems.Add(Mid(arrls(initls), 1))
                                            Else
                                                litem.SubItems.Add("0")
                                            End If
                                            initls = initls + 1
                                            If arrls(initls).Length > 1 Then
                                                litem.SubItems.Add(Mid(arrls(initls), 1))
                                            Else
                                                litem.SubItems.Add("0")
                                            End If
                                            initls = initls + 1
                                            If arrls(initls).Length > 1 Then
                                                litem.SubItems.Add(Mid(arrls(initls), 1))
                                            Else
                                                litem.SubItems.Add("0")
                                            End If
                                            initls = initls + 1
                                            If arrls(initls).Length > 1 Then
                                                litem.SubItems.Add(Mid(arrls(initls), 1))
                                            Else
                                                litem.SubItems.Add("0")
                                            End If
                                            ' A missing date is shown as "01/01/1900", so undated
                                            ' entries sort as oldest in the date column.
                                            If datedls <> "" Then
                                                Dim ynsLe As Integer = Integer.Parse(Mid(datedls, 7, 4))
                                                Dim mnsLe As Integer = Integer.Parse(Mid(datedls, 4, 2))
                                                Dim dnsLe As Integer = Integer.Parse(Mid(datedls, 1, 2))
                                                Dim date5Le As New Date(ynsLe, mnsLe, dnsLe)
                                                litem.SubItems.Add(date5Le.ToString("dd'/'MM'/'yyyy"))
                                            Else
                                                datedls = "01/01/1900"
                                                litem.SubItems.Add(datedls)
                                            End If
                                            initls = initls + 1
                                        Else
                                            ' Non-matching entries skip their five lines so the
                                            ' next While test lands on the following entry or the
                                            ' block's blank line.
                                            initls = initls + 5
                                        End If
                                    End While
                                End If
                            End If
                        End If

                    Else
                        ' Checking that the list is still empty means the child nodes are added
                        ' once, on the first iteration, and not again on later passes of the For
                        ' loop.
                        If TreeView.SelectedNode.Nodes.Count > 0 And ListView.Items.Count = 0 Then
                            For Each nodels As TreeNode In TreeView.SelectedNode.Nodes
                                Dim litemls As New ListViewItem With {.ImageIndex = 9, .Text = nodels.Text, .Tag = 2}
                                ListView.Items.Add(litemls)
                                litemls.SubItems.Add("0")
                                litemls.SubItems.Add("0")
                                litemls.SubItems.Add("0")
                                litemls.SubItems.Add("0")
                            Next
                        End If
                        If arrls(initls) = "" AndAlso (arrls(initls + 1) <> "" And arrls(initls + 1) <> "Start") Then
                            ' The header's first character must be a digit, because it is
                            ' converted to Integer; otherwise the conversion throws. For a parent
                            ' named "Key2", Mid gives "2" and the decrement gives 1, so only
                            ' blocks whose header starts with "1" match.
                            Dim serkkls As Integer = Mid(arrls(initls + 1), 1, 1)
                            Dim serklc As Integer = Mid(TreeView.SelectedNode.Parent.Name, 4, 1)

                            serklc -= 1
                            If serkkls = serklc Or TreeView.SelectedNode.Parent.Name = "Key0" Then
                                Dim serdls As String = Mid(arrls(initls + 2), 1)

                                initls = initls + 2
                                If serdls = TreeView.SelectedNode.Text Then

                                    If arrls(initls + 1) <> "" Then
                                        initls = initls + 1
                                        While arrls(initls) <> ""
                                            Dim litem As New ListViewItem
                                            Dim lmazls As String = ""
                                            Dim datedls As String = ""

                                            If arrls(initls).Contains("^") Then
                                                lmazls = arrls(initls).Split("^")(0)
                                                datedls = arrls(initls).Split("^")(1)
                                                litem.Text = Mid(lmazls, 1)
                                            Else
                                                ' Undated entry lines lose their first character
                                                ' here, unlike the same case in the season view.
                                                litem.Text = Mid(arrls(initls), 2)
                                            End If
                                            ' Entries tagged with a non-breaking space and "%"
                                            ' belong to the season views below this node, so they
                                            ' are left out here.
                                            If Not litem.Text.Contains(ChrW(160) & "%") Then
                                                litem.ImageIndex = 0
                                                litem.Tag = 3

                                                ListView.Items.Add(litem)
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                initls = initls + 1
                                                If arrls(initls).Length > 1 Then
                                                    litem.SubItems.Add(Mid(arrls(initls), 1))
                                                Else
                                                    litem.SubItems.Add("0")
                                                End If
                                                If datedls <> "" Then
                                                    Dim ynsLe As Integer = Integer.Parse(Mid(datedls, 7, 4))
                                                    Dim mnsLe As Integer = Integer.Parse(Mid(datedls, 4, 2))
                                                    Dim dnsLe As Integer = Integer.Parse(Mid(datedls, 1, 2))
                                                    Dim date5Le As New Date(ynsLe, mnsLe, dnsLe)
                                                    litem.SubItems.Add(date5Le.ToString("dd'/'MM'/'yyyy"))
                                                Else
                                                    datedls = "01/01/1900"
                                                    litem.SubItems.Add(datedls)
                                                End If
                                                initls = initls + 1
                                            Else
                                                initls = initls + 5
                                            End If

                                        End While
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
                ' This shared ending for the non-root views sorts by name and restores the normal
                ' column order that the "Key1" view swaps.
                ListView.ListViewItemSorter = New ClsListviewSorter(0, SortOrder.Ascending)
                ListView.Columns(5).DisplayIndex = 5
                ListView.Columns(0).DisplayIndex = 0

            Catch ex As Exception
                ' After the message, execution continues at EndOfStatement, so items added before
                ' the failure are still coloured and sized.
                MessageBox.Show("Error 11. " & ex.Message)
            End Try

' Reached by the GoTo jumps, by normal completion of the loop and after the inner Catch.
EndOfStatement:

            For initz = 0 To ListView.Items.Count - 1
                ' SubItems(0) is the item text, so index 2 is the Link2 column. Any real value
                ' there, longer than one character, marks the item green.
                If ListView.Items(initz).SubItems(2).Text.Length > 1 Then
                    ListView.Items(initz).ForeColor = System.Drawing.Color.Green
                    ' A Link3 value naming a ".sbpl" file gets image 7. Other green items get
                    ' image 1.
                    If ListView.Items(initz).SubItems(3).Text.Contains(".sbpl") Then
                        ListView.Items(initz).ImageIndex = 7
                    Else
                        ListView.Items(initz).ImageIndex = 1
                    End If

                End If
            Next
            ' Only the visible text and date columns are resized. The zero-width link columns stay
            ' hidden.
            ListView.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
            ListView.AutoResizeColumn(5, ColumnHeaderAutoResizeStyle.ColumnContent)
            ' Any exception in the outer Try, including in this pass, is swallowed by the empty
            ' Catch below without a message.
            TextBox1.Text = ""
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Creates the six columns whose indices LoadListView fills: 0 for text, 1-4 for the link lines
    ''' and 5 for the date.
    ''' </summary>
    Private Sub SetUpListViewColumns()
        ' With Resume Next, a failing Add is passed over and the remaining columns are still
        ' attempted.
        On Error Resume Next
        ' A width of -2 sizes the column to fit its header text.
        Me.ListView.Columns.Add("Περιγραφή", -2)

        ' Width 0 hides the link columns while keeping their values on each item, where the
        ' EndOfStatement pass reads them.
        ListView.Columns.Add("Link1", 0)
        ListView.Columns.Add("Link2", 0)
        ListView.Columns.Add("Link3", 0)
        ListView.Columns.Add("Link4", 0)
        ' Column 5 holds the dd/MM/yyyy dates. The "Key1" view sorts by it descending and displays
        ' it first.
        ListView.Columns.Add("Ημερομηνία", -2)

    End Sub

End Class
