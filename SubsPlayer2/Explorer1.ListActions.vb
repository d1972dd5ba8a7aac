' Drives the explorer window's browsing and row actions. Tree clicks record the chosen category,
' title and season, and list double-clicks either drill down or act on a row. Rows are rebuilt
' from AllStr, a text catalog split on carriage returns: each record is a blank line, a category
' line, a title line and five-line entries (a name line with an optional "^" date, then subtitle,
' video, list and info link lines). The selected row's columns feed Button1 (save subtitles),
' Button2 (play) and Button3 (open info), and the first two run ProGateOK on starred names before
' acting. Moving this window drags docked companion windows with it, and a resized logo image can
' be written for the player.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Category text of the selected tree node. It is compared with the label made from each
    ''' record's category code, and the value MgItEx9 lets every category through.
    ''' </summary>
    Dim TreeTeSel As String
    ''' <summary>
    ''' Title chosen in the tree or by double-click. A later double-click on a season row looks its
    ''' episodes up under this title.
    ''' </summary>
    Dim ListTeSel As String
    ''' <summary>
    ''' Season node text, set by TreeView_Click for a node tagged 2 and cleared on every tree click.
    ''' </summary>
    Dim ListTeSel1 As String
    ''' <summary>
    ''' Label given to records whose category code is "5".
    ''' </summary>
    ReadOnly MgItEx4_1 As String = "Live TV"
    ''' <summary>
    ''' Width the logo file was last made for. ApplyDynamicLogo does nothing when asked for the same
    ''' width again.
    ''' </summary>
    Private LastVideoWidth As Integer
    ''' <summary>
    ''' Path of the most recent logo PNG written to the temp folder.
    ''' </summary>
    Private tempPathLogo As String
    ''' <summary>
    ''' Win32 call that returns the calling thread's active window. Explorer1_Move compares it with
    ''' this form's handle, so only moves made while this form is active drag the docked windows.
    ''' </summary>
    Private Declare Function GetActiveWindow Lib "user32" () As IntPtr

    ''' <summary>
    ''' Dispatches on the row's Tag and link columns. Rows tagged 2 open one season, rows tagged 1
    ''' or 11 open a title's entries, and any other row saves subtitles or plays. A column holding
    ''' the placeholder "0" has length 1, so it counts as empty in these length tests.
    ''' </summary>
    Private Sub ListView_DoubleClick(sender As Object, e As EventArgs) Handles ListView.DoubleClick

        Try

            ' A subtitle link (column 1) longer than 3 characters with no video link (column 2
            ' shorter than 3) goes to Button1. And evaluates every test, so with no selected row
            ' the first index throws and the outer Catch shows the link error.
            If ListView.SelectedItems(0).SubItems(1).Text.Length > 3 _
        And ListView.SelectedItems(0).SubItems(2).Text.Length < 3 _
        And ListView.SelectedItems(0).Tag <> 1 _
        And ListView.SelectedItems(0).Tag <> 11 _
         And ListView.SelectedItems(0).Tag <> 2 Then
                Call Button1_Click(sender, e)
            ElseIf ListView.SelectedItems(0).Tag <> 1 _
         And ListView.SelectedItems(0).Tag <> 11 _
         And ListView.SelectedItems(0).Tag <> 2 Then
                ' A video link needs more than 5 characters to be played; a shorter one, such as
                ' "0", ends in the error box.
                If ListView.SelectedItems(0).SubItems(2).Text.Length > 5 Then
                    Call Button2_Click(sender, e)
                Else
                    MsgBox("link error.", , "Subs Player")
                End If
            ElseIf ListView.SelectedItems(0).Tag = 2 Then
                ' This local hides the field of the same name and holds ListTeSel, the title
                ' chosen in the tree or the list. The season's episodes are looked up under that title.
                Dim ListTeSel1 As String = ListTeSel
                ' Text of the clicked season row, such as " Season" & Chr(160) & "02". It is
                ' matched against the season made from each episode name.
                Dim iTe As String = ListView.SelectedItems(0).Text

                ListView.Items.Clear()
                ListView.UseCompatibleStateImageBehavior = False

                ' Looks for a blank line followed by a non-blank line other than "Start"; the line
                ' two after the blank is the record's title. Unlike the title branch below, this
                ' branch applies no category filter.
                Dim NewLine As String() = AllStr.Split(vbCr)
                For i As Integer = 0 To NewLine.Length - 2

                    If NewLine(i) = "" AndAlso (NewLine(i + 1) <> "" And NewLine(i + 1) <> "Start") Then
                        Dim MgTitle As String = Mid(NewLine(i + 2), 1)
                        ' i now rests on the title line. The For's Next continues from wherever
                        ' the inner loop leaves i.
                        i = i + 2

                        If MgTitle = ListTeSel1 AndAlso NewLine(i + 1) <> "" Then

                            i = i + 1
                            ' Reads five-line entries until the record's closing blank line.
                            Do Until NewLine(i) = ""
                                Dim ListVX As New ListViewItem
                                Dim ListVText As String = ""
                                Dim ListVDate As String = ""
                                Dim ListVSb As String = ""

                                If NewLine(i).Contains("^") Then
                                    ListVText = NewLine(i).Split("^")(0)
                                    ListVDate = NewLine(i).Split("^")(1)
                                    ListVX.Text = Mid(ListVText, 1)
                                Else
                                    ListVX.Text = Mid(NewLine(i), 1)
                                End If

                                ' Episode names end in Chr(160), "%" and the season digits.
                                ' Example: "Pilot" & Chr(160) & "%02" gives ListVText "Pilot" and
                                ' ListVSb " Season" & Chr(160) & "02", which matches that season's
                                ' row.
                                If ListVX.Text.Contains("" & Chr(160) & "%") Then
                                    ListVText = ListVX.Text.Split(Chr(160))(0)
                                    ListVSb = ListVX.Text.Split(Chr(160))(1)
                                    ListVSb = " Season" & Chr(160) & Mid(ListVSb, 2)
                                End If

                                ' Only episodes of the clicked season are listed, shown under the
                                ' name without its season suffix. Other episodes, and entries
                                ' without the suffix (ListVSb stays empty), are skipped five lines
                                ' at once in the Else.
                                If ListVSb = iTe Then
                                    ListVX.Text = ListVText
                                    ListVX.ImageIndex = 0
                                    ListVX.Tag = 3
                                    ListView.Items.Add(ListVX)

                                    ' Each link line shorter than 2 characters is stored as "0",
                                    ' so every listed entry gets columns 1 to 4.
                                    i = i + 1
                                    If NewLine(i).Length > 1 Then
                                        ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                    Else
                                        ListVX.SubItems.Add("0")
                                    End If

                                    i = i + 1
                                    If NewLine(i).Length > 1 Then
                                        ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                    Else
                                        ListVX.SubItems.Add("0")
                                    End If
                                    i = i + 1
                                    If NewLine(i).Length > 1 Then
                                        ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                    Else
                                        ListVX.SubItems.Add("0")
                                    End If
                                    i = i + 1
                                    If NewLine(i).Length > 1 Then
                                        ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                    Else
                                        ListVX.SubItems.Add("0")
                                    End If
                                    ' The date after "^" is read as dd/mm/yyyy by position:
                                    ' "05/03/2021" gives d=5, m=3, y=2021 and is shown again as
                                    ' "05/03/2021". A date that does not parse throws to the outer
                                    ' Catch. Entries with no date get "01/01/1900".
                                    If ListVDate <> "" Then
                                        Dim y As Integer = Integer.Parse(Mid(ListVDate, 7, 4))
                                        Dim m As Integer = Integer.Parse(Mid(ListVDate, 4, 2))
                                        Dim d As Integer = Integer.Parse(Mid(ListVDate, 1, 2))
                                        Dim date1 As Date = New Date(y, m, d)

                                        ListVX.SubItems.Add(date1.ToString("dd'/'MM'/'yyyy"))
                                    Else
                                        ListVDate = "01/01/1900"
                                        ListVX.SubItems.Add(ListVDate)

                                    End If
                                    ' Leaves i on the next entry's name line, or on the closing
                                    ' blank line that ends the Do.
                                    i = i + 1
                                Else

                                    i = i + 5
                                End If
                            Loop
                        End If
                    End If

                Next
                ' Assigning a sorter makes the list sort itself through ClsListviewSorter on
                ' column 0.
                ListView.ListViewItemSorter = New ClsListviewSorter(0, SortOrder.Ascending)

                ListView.Columns(5).DisplayIndex = 5
                ListView.Columns(0).DisplayIndex = 0

                ' Rows with a real video link (column 2 longer than the "0" placeholder) turn
                ' green. A ".sbpl" list link in column 3 picks icon 7; otherwise icon 1 replaces
                ' icon 0.
                For i As Integer = 0 To ListView.Items.Count - 1

                    If ListView.Items(i).SubItems(2).Text.Length > 1 Then
                        ListView.Items(i).ForeColor = Color.Green
                        If ListView.Items(i).SubItems(3).Text.Contains(".sbpl") Then
                            ListView.Items(i).ImageIndex = 7
                        Else
                            ListView.Items(i).ImageIndex = 1
                        End If

                    End If

                Next
                ListView.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
                ListView.AutoResizeColumn(5, ColumnHeaderAutoResizeStyle.ColumnContent)
            Else


                ' Rows tagged 1 or 11 reach this branch. Their text is the title, saved in
                ' ListTeSel so a later season double-click finds the same record.
                Dim iTe As String = ListView.SelectedItems(0).Text
                ListTeSel = iTe

                ListView.Items.Clear()
                ListView.UseCompatibleStateImageBehavior = False


                ' A failure inside this block shows "Error 12." instead of the outer link error.
                Try

                    Dim NewLine As String() = AllStr.Split(vbCr)
                    For i As Integer = 0 To NewLine.Length - 2
                        If NewLine(i) = "" Then
                            Dim ListTeS As String = ""
                            Dim NewTeS As String = ""

                            ' Only the part of the category line before "^" is the code.
                            If NewLine(i + 1).Contains("^") Then
                                NewTeS = NewLine(i + 1).Split("^")(0)
                            Else
                                NewTeS = NewLine(i + 1)
                            End If

                            ' Maps codes "1" to "5" to category labels. Any other code leaves
                            ' ListTeS empty, so such a record passes only when TreeTeSel is
                            ' MgItEx9 or empty.
                            Select Case NewTeS
                                Case "1"
                                    ListTeS = MgItEx7
                                Case "2"
                                    ListTeS = MgItEx6
                                Case "3"
                                    ListTeS = MgItEx5
                                Case "4"
                                    ListTeS = MgItEx4
                                Case "5"
                                    ListTeS = MgItEx4_1
                            End Select

                            If NewLine(i + 1) <> "" And (ListTeS = TreeTeSel Or TreeTeSel = MgItEx9) And NewLine(i + 1) <> "Start" Then

                                Dim MgTitle As String = Mid(NewLine(i + 2), 1)
                                i = i + 2

                                ' Only the record whose title equals the clicked row's text is
                                ' expanded, and only if at least one line follows the title.
                                If MgTitle = iTe AndAlso NewLine(i + 1) <> "" Then
                                    i = i + 1
                                    Do Until NewLine(i) = ""
                                        Dim ListVX As New ListViewItem
                                        Dim ListVText As String = ""
                                        Dim ListVSb As String = ""
                                        Dim ListVDate As String = ""

                                        If NewLine(i).Contains("^") Then
                                            ListVText = NewLine(i).Split("^")(0)
                                            ListVDate = NewLine(i).Split("^")(1)
                                            ListVX.Text = Mid(ListVText, 1)
                                        Else
                                            ListVX.Text = Mid(NewLine(i), 1)
                                        End If

                                        ' Entries without the Chr(160) "%" suffix are listed
                                        ' directly with Tag 3; episodes are folded into season
                                        ' rows instead.
                                        If Not (NewLine(i).Contains("" & Chr(160) & "%")) Then
                                            ListVX.ImageIndex = 0
                                            ListVX.Tag = 3
                                            ListView.Items.Add(ListVX)

                                            i = i + 1
                                            If NewLine(i).Length > 1 Then
                                                ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                            Else
                                                ListVX.SubItems.Add("0")
                                            End If

                                            i = i + 1
                                            If NewLine(i).Length > 1 Then
                                                ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                            Else
                                                ListVX.SubItems.Add("0")
                                            End If
                                            i = i + 1
                                            If NewLine(i).Length > 1 Then
                                                ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                            Else
                                                ListVX.SubItems.Add("0")
                                            End If
                                            i = i + 1
                                            If NewLine(i).Length > 1 Then
                                                ListVX.SubItems.Add(Mid(NewLine(i), 1))
                                            Else
                                                ListVX.SubItems.Add("0")
                                            End If
                                            If ListVDate <> "" Then
                                                Dim y As Integer = Integer.Parse(Mid(ListVDate, 7, 4))
                                                Dim m As Integer = Integer.Parse(Mid(ListVDate, 4, 2))
                                                Dim d As Integer = Integer.Parse(Mid(ListVDate, 1, 2))
                                                Dim date1 As Date = New Date(y, m, d)

                                                ListVX.SubItems.Add(date1.ToString("dd'/'MM'/'yyyy"))
                                            Else
                                                ListVDate = "01/01/1900"
                                                ListVX.SubItems.Add(ListVDate)

                                            End If
                                            i = i + 1
                                        Else

                                            ' The two characters after "%" name the season:
                                            ' "Pilot" & Chr(160) & "%02" gives "02".
                                            ' FindItemWithText keeps one row per season. The row
                                            ' is tagged 2 and given four "0" columns, so the
                                            ' colouring loop leaves it uncoloured. The episode's
                                            ' five lines are then skipped.
                                            ListVSb = Mid(NewLine(i).Split(Chr(160))(1), 2, 2)

                                            If ListView.FindItemWithText(" Season" & Chr(160) & ListVSb) Is Nothing Then
                                                ListVX.Text = " Season" & Chr(160) & ListVSb
                                                ListVX.Tag = 2
                                                ListVX.ImageIndex = 9
                                                ListView.Items.Add(ListVX)
                                                ListVX.SubItems.Add("0")
                                                ListVX.SubItems.Add("0")
                                                ListVX.SubItems.Add("0")
                                                ListVX.SubItems.Add("0")
                                            End If

                                            i = i + 5
                                        End If
                                    Loop
                                End If

                            End If
                        End If

                    Next
                    ListView.ListViewItemSorter = New ClsListviewSorter(0, SortOrder.Ascending)
                    ListView.Columns(5).DisplayIndex = 5
                    ListView.Columns(0).DisplayIndex = 0

                    For i As Integer = 0 To ListView.Items.Count - 1
                        ' Skips rows without sub-items before columns 2 and 3 are read.
                        If ListView.Items(i).SubItems.Count > 1 Then
                            If ListView.Items(i).SubItems(2).Text.Length > 1 Then
                                ListView.Items(i).ForeColor = Color.Green

                                If ListView.Items(i).SubItems(3).Text.Contains(".sbpl") Then
                                    ListView.Items(i).ImageIndex = 7
                                Else
                                    ListView.Items(i).ImageIndex = 1
                                End If

                            End If
                        End If
                    Next
                    ListView.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
                    ListView.AutoResizeColumn(5, ColumnHeaderAutoResizeStyle.ColumnContent)

                Catch
                    MsgBox("Error 12.", , "Subs Player")
                    Exit Sub
                End Try

            End If

        Catch
            MsgBox("link error.", , "Subs Player")
        End Try
    End Sub

    ''' <summary>
    ''' The paid-access check of Button1 and Button2 for the selected row; False when it refuses.
    ''' </summary>
    Private Function ProGateOK(serT As String) As Boolean
            ' Names without "*" pass at once. Starred names are checked against dates, and "*!"
            ' adds checks that apply regardless of the date window below.
            If serT.Contains("*") Then

                Try
                    ' The column 5 date is padded to a two-digit day and month. "5/3/2021" becomes
                    ' "05/3/2021"; the part after its first three characters, "3/2021", becomes
                    ' "03/2021"; together they give "05/03/2021".
                    Dim telD As String = ListView.SelectedItems(0).SubItems(5).Text
                    If InStr(telD, "/", CompareMethod.Binary) = 2 Then
                        telD = 0 & telD
                    End If
                    Dim arxD As String = Mid(telD, 4)
                    If InStr(arxD, "/", CompareMethod.Binary) = 2 Then
                        arxD = 0 & arxD
                    End If
                    telD = Mid(telD, 1, 3) & arxD
                    Dim telDD1 As String = My.Settings.CurDate
                    ' GetD1 receives the padded date and the CurDate setting. telD1 and arxD1 are
                    ' read below only after this call.
                    Call GetD1(telD, telDD1)

                    If serT.Contains("*!") Then
                        ' ProDate equal to #12/31/2000#, and ProDate not after telD1, are refused
                        ' with different messages. The second case also opens FormGPro.
                        If ProDate = #12/31/2000# Then
                            MsgBox(TxtMsgB20 & vbCrLf & TxtMsgB16 & vbCrLf & TxtMsgB19, , "Subs Player")
                            Return False
                        ElseIf ProDate <= telD1 Then
                            MsgBox(TxtMsgB18 & vbCrLf & TxtMsgB9, , "Subs Player")
                            FormGPro.Label1.Text = TxtMsgB10 & vbCrLf & TxtMsgB11
                            FormGPro.Show()
                            Return False
                        End If
                    End If

                    ' Both dates are cut to their short-date form, so times are ignored. With
                    ' ProCountDate 7 and arxD1 on 1 March, the check applies while telD1 is before
                    ' 9 March, and the message shows 8 March.
                    If serT.Contains("*") And CDate(Format(telD1, "Short Date")) < DateAdd("d", ProCountDate + 1, Format(arxD1, "Short Date")) Then
                        If ProDate = #12/31/2000# Then
                            MsgBox(TxtMsgB20 & vbCrLf & TxtMsgB16 & vbCrLf & TxtMsgB22 & DateAdd("d", ProCountDate, Format(arxD1, "Short Date")), , "Subs Player")
                            Return False
                        ElseIf ProDate <= telD1 Then
                            MsgBox(TxtMsgB18 & vbCrLf & TxtMsgB9 & vbCrLf & TxtMsgB22 & DateAdd("d", ProCountDate, Format(arxD1, "Short Date")), , "Subs Player")
                            FormGPro.Label1.Text = TxtMsgB10 & vbCrLf & TxtMsgB11
                            FormGPro.Show()
                            Return False
                        End If
                    End If
                Catch
                    ' Any exception, such as no selected row or an unparsable date, refuses
                    ' access.
                    MsgBox("Pro activation Error.", , "Subs Player")
                    Return False
                End Try
            End If
            Return True
    End Function

    ''' <summary>
    ''' Downloads the selected row's subtitle link (column 1) to a file the user picks. ProGateOK
    ''' runs first, and a refusal ends the method with nothing saved.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            Dim serT As String = ListView.SelectedItems(0).SubItems(0).Text
            If Not ProGateOK(serT) Then Exit Sub

            Dim SrtL As String = ListView.SelectedItems(0).SubItems(1).Text
            If SrtL.Contains("dl.dropboxusercontent") Then
                SrtL = SrtL.Replace("dl.dropboxusercontent", "www.dropbox")
            End If
            If SrtL.Contains("dl=1&") Then
                SrtL = SrtL.Replace("dl=1&", "")
                SrtL = SrtL & "&dl=1"
            End If
            ' The "UploadedToServer/" placeholder is replaced by Badree's result for the stored
            ' string, followed by "/subs111/".
            If SrtL.Contains("UploadedToServer") Then
                Dim SubsLink As String = "8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_("
                SubsLink = Badree(SubsLink)
                SubsLink = SubsLink & "/subs111/"

                SrtL = SrtL.Replace("UploadedToServer/", SubsLink)

                SubsLink = ""
            End If

            Dim SrtT As String
            ' The first of these extensions found in the link, tested in this order, becomes the
            ' file's extension. Links with none get ".srt".
            If SrtL.Contains(".srt") Then
                SrtT = ".srt"
            ElseIf SrtL.Contains(".ssa") Then
                SrtT = ".ssa"
            ElseIf SrtL.Contains(".ass") Then
                SrtT = ".ass"
            ElseIf SrtL.Contains(".zip") Then
                SrtT = ".zip"
            ElseIf SrtL.Contains(".rar") Then
                SrtT = ".rar"
            Else
                SrtT = ".srt"
            End If

            Dim SrtF As String
            ' Strips characters from the row name before using it as a file name. "*!Movie: Part
            ' 2?" becomes "MoviePart 2", because ": " is removed as a pair.
            SrtF = ListView.SelectedItems(0).SubItems(0).Text.Replace("*", "").Replace("!", "").Replace(": ", "").Replace(";", "").Replace("?", "").Replace("/", "").Replace("\", "").Replace("|", "")
            SaveFileDialog1.FileName = SrtF & SrtT
            SaveFileDialog1.Filter = "Subtitle File(s)|*.srt;*.ass;*.ssa"
            SaveFileDialog1.FilterIndex = 1
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' pos is the last backslash, so Mid from pos + 1 shows only the file name in the
                ' message.
                Dim pos As Integer = InStrRev(SaveFileDialog1.FileName, "\")

                Call DownloadSubsWithProgress(SrtL, SaveFileDialog1.FileName)
                ' Success is judged by Error_1001 as it stands after DownloadSubsWithProgress
                ' returns.
                If Error_1001 = False Then
                    MsgBox(Mid(SaveFileDialog1.FileName, pos + 1) & " Saved.", , "Subs Player")
                Else
                    MsgBox(Mid(SaveFileDialog1.FileName, pos + 1) & " Not Saved.", , "Subs Player")
                End If


            End If
            ' The button is disabled even when the dialog is cancelled.
            Button1.Enabled = False
        Catch
            MsgBox("link Error.", , "Subs Player")
        End Try
    End Sub

    ''' <summary>
    ''' Plays the selected entry's link (column 2) in the player after Button1's paid-access check.
    ''' A ".sbpl" list in column 3 fills the playlist with its "name^source" lines, the sources made
    ''' as Button9 makes them, and plays the first.
    ''' </summary>
    Private Async Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim serT As String = ListView.SelectedItems(0).SubItems(0).Text
            Dim url As String = ListView.SelectedItems(0).SubItems(2).Text
            Dim listUrl As String = ListView.SelectedItems(0).SubItems(3).Text
            ' The video link is checked before ProGateOK, so a row without one never reaches the
            ' access check.
            If url.Length <= 3 Then MsgBox("link error.", , "Subs Player") : Exit Sub
            If Not ProGateOK(serT) Then Exit Sub
            ' Any raw=0, raw=1 or dl=0 becomes dl=1, so "clip.mp4?dl=0" becomes "clip.mp4?dl=1".
            Dim first As String = url.Replace("raw=0", "dl=1").Replace("raw=1", "dl=1").Replace("dl=0", "dl=1")
            If listUrl.Contains(".sbpl") Then
                Dim cts As New System.Threading.CancellationTokenSource()
                ' The list is fetched as text, carriage returns are removed, and the text is split
                ' into lines on line feeds.
                Dim lines As String() = (Await GetHttpString(listUrl, cts)).Replace(vbCr, "").Split(Chr(10))
                ' Form1.Button8_Click is called to open the playlist window when none is open,
                ' before its rows are replaced.
                If Not Application.OpenForms.OfType(Of FormList).Any Then Form1.Button8_Click(sender, e)
                FormList.ListView1.Items.Clear()
                first = ""
                For Each line As String In lines
                    If line.Contains("^") Then
                        Dim src As String = line.Split("^")(1)
                        ' A source containing "*" uses the text after the first "*", with the same
                        ' dl=1 rewrite. Otherwise the name is appended to the row's unrewritten
                        ' link. Example: "Ep 2^*b.mp4?dl=0" gives "b.mp4?dl=1", while "ep3.mp4^x"
                        ' with row link "dir/" gives "dir/ep3.mp4".
                        src = If(src.Contains("*"), src.Split("*")(1).Replace("raw=0", "dl=1").Replace("raw=1", "dl=1").Replace("dl=0", "dl=1"), url & line.Split("^")(0))
                        ' Rows are numbered from 1. Only the first source is marked blue and
                        ' played.
                        Dim row As ListViewItem = FormList.ListView1.Items.Add(CStr(FormList.ListView1.Items.Count + 1))
                        row.SubItems.AddRange({line.Split("^")(0), src, "", ""})
                        If first = "" Then first = src : row.ForeColor = Color.Blue
                    End If
                Next
                ' A list with no "name^source" line plays nothing.
                If first = "" Then MsgBox("link error.", , "Subs Player") : Exit Sub
            End If
            Form1.TextBox4.Text = ""
            ' Clearing the box first makes its text change even when the same link is set again;
            ' Button5_Click_1 then opens it.
            Form1.TextBox4.Text = first
            Form1.Button5_Click_1(sender, e)
            ' Form1 clears iptv when it opens a file; a live stream keeps the seek bar still.
            Dim ext As String = first.ToLower
            ' ".m3u8" anywhere in the link, or an ending of ".ts", ".2ts" or ".mpd", sets iptv.
            ' "live.m3u8?t=1" sets it; "a.ts?t=1" does not.
            If ext.Contains(".m3u8") Or ext.EndsWith(".ts") Or ext.EndsWith(".2ts") Or ext.EndsWith(".mpd") Then iptv = True
            Me.Text = "Subs Player Explorer - " & serT
            LabelTitle.Text = Me.Text
            Button2.Enabled = False
        Catch
            MsgBox("link error.", , "Subs Player")
        End Try
    End Sub

    ''' <summary>
    ''' Records the chosen category, title and season from the node's depth and Tag, then runs
    ''' LoadListView. A root node is a category; a node tagged 2 is a season under a title under a
    ''' category; any other child is a title under its category.
    ''' </summary>
    Private Sub TreeView_Click(sender As Object, e As EventArgs) Handles TreeView.Click

        Try
            ' Cleared first so that a root click keeps no title or season from an earlier
            ' selection.
            ListTeSel = ""
            ListTeSel1 = ""
            If TreeView.SelectedNode.Parent Is Nothing Then
                TreeTeSel = TreeView.SelectedNode.Text
                LoadListView()
            Else
                If TreeView.SelectedNode.Tag = 2 Then
                    TreeTeSel = TreeView.SelectedNode.Parent.Parent.Text
                    ListTeSel = TreeView.SelectedNode.Parent.Text
                    ListTeSel1 = TreeView.SelectedNode.Text
                    LoadListView()
                Else
                    TreeTeSel = TreeView.SelectedNode.Parent.Text
                    ListTeSel = TreeView.SelectedNode.Text
                    LoadListView()
                End If
            End If
        Catch
        End Try
        ' Scrolling is re-enabled whether or not the click handling threw.
        TreeView.Scrollable = True



    End Sub

    ''' <summary>
    ''' Focus moving to the tree disables the save, play and info buttons.
    ''' </summary>
    Private Sub TreeView_GotFocus(sender As Object, e As EventArgs) Handles TreeView.GotFocus
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
    End Sub

    ''' <summary>
    ''' When docking is on and this form is the active, non-maximized window, keeps the player to
    ''' its left and the playlist under the player. Example: Left 900 and Form1 width 640 put
    ''' Form1.Left at 258. On Error Resume Next skips any failing statement and carries on.
    ''' </summary>
    Private Sub Explorer1_Move(sender As Object, e As EventArgs) Handles Me.Move
        On Error Resume Next
        If Me.Tag <> "Maximized" Then
            If GetActiveWindow = Me.Handle Then
                If My.Settings.ExploDock = True Then
                    If Application.OpenForms.OfType(Of Form1)().Any = True Then
                        Form1.Top = Me.Top
                        Form1.Left = Me.Left - Form1.Width - 2
                        ' The playlist follows only when Form1 owns it and is not maximized. It
                        ' sits 2 pixels below Form1 at the same width.
                        If Application.OpenForms.OfType(Of FormList)().Any = True Then
                            If Form1.Tag <> "Maximized" Then
                                If Form1.OwnedForms.OfType(Of FormList)().Any = True Then
                                    FormList.Top = Form1.Top + Form1.Height + 2
                                    FormList.Left = Form1.Left
                                    FormList.Width = Form1.Width
                                End If
                            End If
                        End If
                    ElseIf Application.OpenForms.OfType(Of Form4)().Any = True Then
                        ' With no Form1 open but Form4 open, Form4 and its owned playlist dock
                        ' flush, without the 2-pixel gaps.
                        Form4.Top = Me.Top
                        Form4.Left = Me.Left - Form4.Width
                        If Application.OpenForms.OfType(Of FormList)().Any = True Then
                            If Form4.OwnedForms.OfType(Of FormList)().Any = True Then
                                FormList.Top = Form4.Top + Form4.Height
                                FormList.Left = Form4.Left
                                FormList.Width = Form4.Width
                            End If
                        End If
                    Else
                        ' With neither form open, Form1 is still positioned here, and its playlist
                        ' sits flush under it.
                        Form1.Top = Me.Top
                        Form1.Left = Me.Left - Form1.Width - 2
                        If Application.OpenForms.OfType(Of FormList)().Any = True Then
                            If Form1.Tag <> "Maximized" Then
                                If Form1.OwnedForms.OfType(Of FormList)().Any = True Then
                                    FormList.Top = Form1.Top + Form1.Height
                                    FormList.Left = Form1.Left
                                    FormList.Width = Form1.Width
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scales to targetWidth keeping the aspect ratio: a 400 by 100 image at width 48 becomes 48 by
    ''' 12. The caller owns the new bitmap; the original is not changed.
    ''' </summary>
    Private Function ResizeLogo(original As Bitmap, targetWidth As Integer) As Bitmap
        Dim targetHeight As Integer = CInt(original.Height * targetWidth / original.Width)
        Dim resized As New Bitmap(targetWidth, targetHeight)

        Using g As Graphics = Graphics.FromImage(resized)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.SmoothingMode = SmoothingMode.HighQuality
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.DrawImage(original, 0, 0, targetWidth, targetHeight)
        End Using

        Return resized
    End Function

    ''' <summary>
    ''' Writes the logo at 12% of the video width to a PNG in the temp folder, named by its width:
    ''' width 1920 gives 230 and "vlc_logo_230.png". The path is kept in tempPathLogo, and repeated
    ''' calls with the same width do nothing.
    ''' </summary>
    Private Sub ApplyDynamicLogo(videoWidth As Integer)
        If videoWidth = LastVideoWidth Then Exit Sub
        LastVideoWidth = videoWidth

        Dim targetWidth As Integer = CInt(videoWidth * 0.12)
        Using resized As Bitmap = ResizeLogo(OriginalLogo, targetWidth)
            tempPathLogo = Path.Combine(Path.GetTempPath(), "vlc_logo_" & targetWidth & ".png")
            resized.Save(tempPathLogo, ImageFormat.Png)
        End Using
    End Sub
    ''' <summary>
    ''' Opens the selected row's info link (column 4) only when it parses as an absolute http or
    ''' https address; anything else shows the link error.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim tempUrl As String
            tempUrl = ListView.SelectedItems(0).SubItems(4).Text
            If tempUrl Is Nothing Then tempUrl = ""
            Dim infoUri As Uri = Nothing
            If Not Uri.TryCreate(tempUrl.Trim(), UriKind.Absolute, infoUri) _
                OrElse (infoUri.Scheme <> Uri.UriSchemeHttp AndAlso infoUri.Scheme <> Uri.UriSchemeHttps) Then
                MsgBox("link error.", , "Subs Player")
                Exit Sub
            End If
            System.Diagnostics.Process.Start(infoUri.AbsoluteUri)

            Button3.Enabled = False
        Catch
            MsgBox("link error.", , "Subs Player")
        End Try

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Runs Explorer1_Shown again with this click's arguments.
        Call Explorer1_Shown(sender, e)
    End Sub

    Private Sub Button2_MouseEnter(sender As Object, e As EventArgs) Handles Button2.MouseEnter
        ' Hover handlers swap each button's image index while the pointer is over it: Button2 uses
        ' 7/3, Button3 5/1, Button1 6/2 and Button4 4/0.
        Button2.ImageIndex = 7
    End Sub

    Private Sub Button2_MouseLeave(sender As Object, e As EventArgs) Handles Button2.MouseLeave
        Button2.ImageIndex = 3
    End Sub

    Private Sub Button3_MouseEnter(sender As Object, e As EventArgs) Handles Button3.MouseEnter
        Button3.ImageIndex = 5
    End Sub

    Private Sub Button3_MouseLeave(sender As Object, e As EventArgs) Handles Button3.MouseLeave
        Button3.ImageIndex = 1
    End Sub

    Private Sub Button1_MouseEnter(sender As Object, e As EventArgs) Handles Button1.MouseEnter
        Button1.ImageIndex = 6
    End Sub

    Private Sub Button1_MouseLeave(sender As Object, e As EventArgs) Handles Button1.MouseLeave
        Button1.ImageIndex = 2
    End Sub

    Private Sub Button4_MouseEnter(sender As Object, e As EventArgs) Handles Button4.MouseEnter
        Button4.ImageIndex = 4
    End Sub

    Private Sub Button4_MouseLeave(sender As Object, e As EventArgs) Handles Button4.MouseLeave
        Button4.ImageIndex = 0
    End Sub

End Class
