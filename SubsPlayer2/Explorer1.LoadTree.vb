Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Timer = System.Windows.Forms.Timer
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports System.Threading

Partial Public Class Explorer1
    Inherits Form


    ''' <summary>
    ''' Rebuilds the whole explorer tree. It clears both views and adds the seven fixed roots. It
    ''' then gets the catalogue text into the shared AllStr field, either by downloading it or by
    ''' reusing the copy from an earlier call, and appends one group for each local channel file.
    ''' Finally it walks the text group by group, placing each title under the root chosen by its
    ''' type digit and mirroring favourites. Being Async Sub, it returns to its caller at the first
    ''' Await and finishes later in the form's synchronization context, so a caller cannot wait for
    ''' the tree to be complete.
    ''' </summary>
    Private Async Sub LoadTree()
        ' The outer handler catches what the inner handlers do not cover. One example is a failure
        ' to read a local channel file in the reuse branch below, which has no Try of its own.
        Try
            ' Emptying both views first means a repeat call starts with no nodes. The ContainsKey
            ' checks further down only guard against duplicates within one build.
            TreeView.Nodes.Clear() : ListView.Items.Clear()

            ' The root nodes are keyed "Key5" down to "Key0", and every root has Tag 0. Child
            ' titles are given Tag 1, Tag 11 is used for type 2 titles, and season nodes have Tag
            ' 2.
            Dim MgItExN30 As TreeNode = TreeView.Nodes.Add("Key5", MgItEx4, 12, 13) : MgItExN30.Tag = 0
            ' The parser maps type digits to roots as follows: type 4 goes under Key5, 5 under
            ' Key6, 3 under Key4, 2 under Key3 and 1 under Key2, while favourite copies go under
            ' Key0. The two numbers after the text are the normal and the selected image index.
            Dim MgItExN31 As TreeNode = TreeView.Nodes.Add("Key6", MgItEx4_1, 17, 18) : MgItExN31.Tag = 0
            Dim MgItExZ30 As TreeNode = TreeView.Nodes.Add("Key4", MgItEx5, 11, 16) : MgItExZ30.Tag = 0
            Dim MgItExD30 As TreeNode = TreeView.Nodes.Add("Key3", MgItEx6, 9, 15) : MgItExD30.Tag = 0
            Dim MgItExR30 As TreeNode = TreeView.Nodes.Add("Key2", MgItEx7, 10, 14) : MgItExR30.Tag = 0
            Dim MgItExS30 As TreeNode = TreeView.Nodes.Add("Key1", MgItEx8, 5, 6) : MgItExS30.Tag = 0
            ' Key0 only receives copies of titles whose type digit followed by the title appears
            ' in My.Settings.FavorT.
            Dim MgItExFav30 As TreeNode = TreeView.Nodes.Add("Key0", MgItEx9, 0, 1) : MgItExFav30.Tag = 0

            ' This waits, while still pumping window messages, until ProCountDate leaves 11.
            While ProCountDate = 11
                ' DoEvents handles queued window messages on each pass, so the form stays
                ' responsive. If ProCountDate never leaves 11, the method stays in this loop.
                Application.DoEvents()
            End While
            ' The catalogue is downloaded again only when ProCodition is 1 or ProCountDate is
            ' below 1. Otherwise the AllStr already held is reused and only the local channel
            ' files are appended.
            If ProCodition = 1 Or ProCountDate < 1 Then
                ' Holds the raw reply, which is expanded with the token table before it is stored
                ' in AllStr.
                Dim StrBuffA As String

                Try
                    Dim cts As CancellationTokenSource
                    ' A fresh token source is made for each request and handed to GetHttpString.
                    ' Nothing in this method calls Cancel on it.
                    cts = New CancellationTokenSource()
                    ' The host part is whatever Badree returns for the literal, with the fixed
                    ' catalogue path appended. Await hands control back to the caller until the
                    ' reply arrives.
                    StrBuffA = Await GetHttpString(Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(") + "/SPlayerBasics/base0210/CbaseAll_New_2024.set", cts)

                    ' An empty reply, or a reply that looks like an HTML or script page rather
                    ' than catalogue text, falls back to the second source.
                    If StrBuffA = "" Or StrBuffA Is Nothing Or StrBuffA.Contains("<!doctype html>") Or StrBuffA.Contains("function()") Or StrBuffA.Contains("</script>") Then
                        ' The second request gets its own token source, which is released right
                        ' after the call.
                        Dim CTS2 = New CancellationTokenSource
                        StrBuffA = Await GetHttpString("https://www.dropbox.com/scl/fi/EXAMPLE_FILE_ID/CbaseAll_New_2024.set?rlkey=YOUR_RLKEY&raw=1", CTS2)
                        CTS2 = Nothing
                    End If

                    ' Each token is a single non-ASCII character and every replacement is plain
                    ' ASCII. No replacement can therefore create a token for a later one. The
                    ' first token becomes the line break the parser splits on.
                    StrBuffA = StrBuffA.Replace("Ç", vbNewLine).Replace("⋪", "https://www.dropbox.com").Replace("⋭", "nftstorage.link").Replace("⋧", "https://player.d.tube").Replace("❋", "https://dl.dropboxusercontent.com").Replace("❆", "https://dl.dropbox.com").Replace("⋥", "http").Replace("⋤", "/").Replace("℉", "w").Replace("☧", "=").Replace("〛", "S").Replace("✺", "d").Replace("〚", "E").Replace("㏕", "?").Replace("⤚", "l").Replace("⤙", ".").Replace("⥬", "i").Replace("⥪", "o").Replace("⟿", "e").Replace("︺", "u").Replace("︹", "c").Replace("★", "y").Replace("⋠", "r").Replace("⋟", "s").Replace("⋞", "t").Replace("⋫", "a")
                    ' AllStr is the shared copy that a later call takes through the reuse branch.
                    ' It therefore stores the expanded text, and the local groups are added to it
                    ' below.
                    AllStr = StrBuffA
                    cts = Nothing

                    ' Local groups are collected here and appended to AllStr in one step after
                    ' every file has been read.
                    Dim AllStrLV As String = ""
                    ' Each top-level *.sptv file in this folder becomes one group of type 5,
                    ' titled with the file name minus ".sptv".
                    Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SubsPlayer\livetv"
                    ' Without the folder, nothing is appended, not even the "Start" marker, so a
                    ' later call in the reuse branch finds no marker to cut at.
                    If My.Computer.FileSystem.DirectoryExists(path) Then
                        ' Subfolders are ignored, and only names ending in .sptv are read.
                        For Each foundFile As String In My.Computer.FileSystem.GetFiles(
                                                        path, FileIO.SearchOption.SearchTopLevelOnly, "*.sptv")
                            ' The whole file is read at once as UTF-8 text.
                            Dim Str5m3u = System.IO.File.ReadAllText(foundFile, System.Text.Encoding.UTF8)
                            ' The group title is the file name after the last directory separator.
                            ' A path ending in "livetv\News.sptv" gives "News.sptv" and then
                            ' "News". The Replace below removes every ".sptv" in the name, not
                            ' only the one at the end.
                            Dim strf As Integer = InStrRev(foundFile, System.IO.Path.DirectorySeparatorChar)
                            Dim NameLV As String = Mid(foundFile, strf + 1)
                            NameLV = NameLV.Replace(".sptv", "")
                            ' Lines are split on Cr first. If that gives a single piece, the file
                            ' is taken to use Lf endings and is split on Lf instead.
                            Dim linesLV1 As String() = Str5m3u.Split(ControlChars.Cr)
                            ' With CrLf endings, the Cr split gives many pieces, and each piece
                            ' after the first starts with an Lf. Those Lf characters are copied
                            ' into AllStrLV and removed later by the vbLf replace on AllStr.
                            If linesLV1.Length = 1 Then linesLV1 = Str5m3u.Split(ControlChars.Lf)
                            ' The header is type 5 and its category is a fixed image URL. Every
                            ' local group's node key is therefore its file name followed by that
                            ' same text.
                            AllStrLV += "5^https://i.imgur.com/0BQIpn4.jpg" & vbNewLine & NameLV & vbNewLine

                            ' Every piece is examined, blank ones included. A blank piece has no
                            ' dot and no ".m3u8", so it adds no record.
                            For linenL5m3u = 0 To linesLV1.Length - 1
                                ' Only the text after the last comma is tested, so
                                ' "News,stream.m3u8" gives "stream.m3u8". A line with no comma is
                                ' taken whole, and then its name field below is the whole line
                                ' too.
                                Dim linesLV = linesLV1(linenL5m3u).Split(",")(linesLV1(linenL5m3u).Split(",").Count - 1)
                                ' Without a dot the whole field stands in as the extension, which
                                ' cannot match any entry in the list below.
                                Dim FileExtLV As String = linesLV
                                If linesLV.Contains(".") Then
                                    ' InStrRev is 1-based and Mid keeps the dot, so "stream.m3u8"
                                    ' gives position 7 and the extension ".m3u8".
                                    Dim stExtLV As Integer = InStrRev(linesLV, ".")
                                    FileExtLV = Mid(linesLV, stExtLV)
                                End If
                                ' Extensions are compared in lower case here, and .mpd is
                                ' accepted.
                                If FileExtLV.ToLower = ".m3u8" Or FileExtLV.ToLower = ".ts" Or FileExtLV.ToLower = ".2ts" Or FileExtLV.ToLower = ".mpd" Or linesLV.Contains(".m3u8") Then
                                    ' The fixed date and the "0" lines fill out the five-line
                                    ' record shape that the parser expects.
                                    AllStrLV += linesLV1(linenL5m3u).Split(",")(0) & "^01/01/2024" & vbNewLine & "0" & vbNewLine & linesLV1(linenL5m3u).Split(",")(linesLV1(linenL5m3u).Split(",").Count - 1) & vbNewLine & "0" & vbNewLine & "0" & vbNewLine
                                End If
                            Next
                            ' The trailing blank line closes the group, so the next file's header
                            ' again follows a blank line and is found by the parser.
                            AllStrLV += vbNewLine
                        Next
                        ' The "Start" line and the blank lines put a blank line before the first
                        ' local header so it is recognised as a group.
                        AllStr += "Start" + vbNewLine + vbNewLine + AllStrLV + vbNewLine + vbNewLine + vbNewLine
                    End If


                    ' vbNewLine is CrLf. Removing Lf leaves Cr as the only separator.
                    AllStr = AllStr.Replace(vbLf, "")

                Catch ex As Exception
                    ' A failure anywhere in fetching or reading the local files leaves the seven
                    ' empty root nodes and returns without sorting.
                    MsgBox("Internet error.", vbOKOnly, "Subs Player")
                    ' Leaving here skips the parse, the sorter and the selection. If the failure
                    ' came after AllStr was assigned, the new catalogue text is kept for the next
                    ' call.
                    Exit Sub
                End Try

            Else
                ' In the reuse branch the held catalogue is kept, but the local groups are rebuilt
                ' from the files as they are now.
                Dim AllStrLV1 As String = ""
                ' AllStr was stored with Lf removed, so the marker appended by an earlier call now
                ' reads "Start" followed by two Cr. Cutting at its first occurrence drops the old
                ' local groups, so they are not doubled. With AllStr Nothing, the index is -1 and
                ' nothing is cut.
                Dim startLV1 As Integer = If(AllStr Is Nothing, -1, AllStr.IndexOf("Start" & vbCr & vbCr, StringComparison.Ordinal))
                ' With the marker at index 500, Substring keeps characters 0 to 499, which is the
                ' catalogue alone.
                If startLV1 >= 0 Then AllStr = AllStr.Substring(0, startLV1)
                ' The local folder is read again on every call, so channel files added or removed
                ' since the last call show up in the tree.
                Dim path1 As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SubsPlayer\livetv"
                If My.Computer.FileSystem.DirectoryExists(path1) Then
                    For Each foundFile As String In My.Computer.FileSystem.GetFiles(
                                                            path1, FileIO.SearchOption.SearchTopLevelOnly, "*.sptv")
                        Dim Str5m3u = System.IO.File.ReadAllText(foundFile, System.Text.Encoding.UTF8)
                        Dim strf As Integer = InStrRev(foundFile, System.IO.Path.DirectorySeparatorChar)
                        Dim NameLV As String = Mid(foundFile, strf + 1)
                        NameLV = NameLV.Replace(".sptv", "")
                        Dim linesLV1 As String() = Str5m3u.Split(ControlChars.Cr)
                        If linesLV1.Length = 1 Then linesLV1 = Str5m3u.Split(ControlChars.Lf)
                        AllStrLV1 += "5^https://i.imgur.com/0BQIpn4.jpg" + vbNewLine + NameLV + vbNewLine

                        For linenL5m3u = 0 To linesLV1.Length - 1
                            Dim linesLV = linesLV1(linenL5m3u).Split(",")(linesLV1(linenL5m3u).Split(",").Count - 1)
                            Dim FileExtLV As String = linesLV
                            If linesLV.Contains(".") Then
                                Dim stExtLV As Integer = InStrRev(linesLV, ".")
                                FileExtLV = Mid(linesLV, stExtLV)
                            End If
                            ' As in the online branch, extensions here are compared in lower
                            ' case, and .mpd is accepted.
                            If FileExtLV.ToLower = ".m3u8" Or FileExtLV.ToLower = ".ts" Or FileExtLV.ToLower = ".2ts" Or FileExtLV.ToLower = ".mpd" Or linesLV.Contains(".m3u8") Then
                                AllStrLV1 += linesLV1(linenL5m3u).Split(",")(0) + "^01/01/2024" + vbNewLine + "0" + vbNewLine + linesLV1(linenL5m3u).Split(",")(linesLV1(linenL5m3u).Split(",").Count - 1) + vbNewLine + "0" + vbNewLine + "0" + vbNewLine
                            End If
                        Next
                        AllStrLV1 += vbNewLine
                    Next
                    ' If AllStr is Nothing, VB string concatenation treats it as empty, so AllStr
                    ' becomes just the marker and the local groups.
                    AllStr += "Start" & vbNewLine & vbNewLine & AllStrLV1 & vbNewLine & vbNewLine & vbNewLine
                End If

                ' With no catalogue held and no local files, the parse is skipped, but the sorter
                ' and selection are still applied to the empty roots.
                If AllStr Is Nothing = False Then
                    ' This is needed here as well, because the newly appended local groups contain
                    ' CrLf pairs again.
                    AllStr = AllStr.Replace(vbLf, "")
                Else
                    ' Setting the sorter still orders the seven empty roots before the method
                    ' leaves.
                    TreeView.TreeViewNodeSorter = New CustomNodeSorter
                    TreeView.SelectedNode = TreeView.TopNode
                    Exit Sub
                End If
            End If


            ' After the Lf removal every line ends in a bare Cr, so splitting on Cr alone yields
            ' one entry per line. A group is a blank line, a header "type^category", a title line,
            ' then episode or channel records of five lines each; the first line of each record is
            ' "name^dd/MM/yyyy".
            Dim lines As String() = AllStr.Split(ControlChars.Cr)

            ' This handler covers the whole parse, so one bad group ends the build rather than
            ' being skipped.
            Try
                ' The bound stops at the second-to-last line so lines(line + 1) is always valid. A
                ' header is only recognised right after a blank line, and the "Start" marker lines
                ' are never treated as headers.
                For line = 0 To lines.Length - 2
                    ' With the lines "", "1^Drama", "Show", the test fires at the blank line.
                    ' lineN becomes "1", TreeItem_1 becomes "Drama", and line then points at
                    ' "Show".
                    If lines(line) = "" And lines(line + 1) <> "" And lines(line + 1) <> "Start" Then
                        ' TreeItem_1 is reset for each header, so a header without "^" leaves the
                        ' category empty and the key is the title alone.
                        TreeItem_1 = ""
                        ' Mid from position 1 returns the full line. A type outside 1 to 5 matches
                        ' no branch below, so its group adds no node, though line has already
                        ' moved past the header.
                        Dim lineN = Mid(lines(line + 1), 1)
                        If lineN.Contains("^") Then
                            ' Only the first two fields are used, so "1^Drama^x" still gives the
                            ' category "Drama".
                            TreeItem_1 = lineN.Split("^")(1)
                            lineN = lineN.Split("^")(0)
                        End If
                        ' This skips the blank line and the header so that line points at the
                        ' title. The For statement then adds one more.
                        line += 2
                        ' Comparing the header string with a number converts it numerically, so a
                        ' non-numeric type throws. Node keys are the title plus the category taken
                        ' from after "^". The same title under another category therefore gets its
                        ' own node.
                        If lineN = 1 And MgItExR30.Nodes.ContainsKey(lines(line) + TreeItem_1) = False Then
                            ' Add takes the key first and the shown text second. Title "Show" with
                            ' category "Drama" gets the key "ShowDrama" and the text "Show".
                            MgItExR30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                            MgItExR30.Nodes(lines(line) + TreeItem_1).Tag = 1
                            ' Only the first record's date decides whether the title is new.
                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                                ' The date is read by position as dd/MM/yyyy: "15/03/2024" gives
                                ' day 15, month 3, year 2024. Any other shape makes Integer.Parse
                                ' or the Date constructor throw, and the catch below then stops
                                ' the whole tree build.
                                Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                ' A two-digit year such as "24" yields year 24, which never falls
                                ' in the new-item window. Month 13, or day 31 in a 30-day month,
                                ' makes the constructor throw.
                                Dim date0 As New Date(year, month, day)
                                ' An item is new if its date is no later than today and later than
                                ' today minus 8 days. With today as day 10 that covers days 3 to
                                ' 10. New items get image 4 and a bold font.
                                If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                    ' Image 4 marks a new title. It is also the value the branches
                                    ' for repeated titles test in order to skip the date check.
                                    MgItExR30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                    MgItExR30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                    ' The bold font is built from the tree's own font, so it
                                    ' follows the tree's size and family.
                                    MgItExR30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                End If
                            End If
                            ' item starts at the line after the title, which is the first record.
                            Dim item = line + 1
                            Do
                                ' A season marker is a record line holding a no-break space
                                ' directly followed by "%". The two characters after "%" name the
                                ' season. A piece "%03 …" after the no-break space gives "03" and
                                ' a child " Season", no-break space, "03".
                                If lines(item).Contains(ChrW(160) + "%") Then
                                    Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)
                                    ' The season key joins the title, without the category, and
                                    ' the season text. ContainsKey keeps one node per season
                                    ' however many episodes carry that season. Images 7 and 8 are
                                    ' the season pair.
                                    If MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                    End If
                                End If
                                ' Records are five lines long, so every season loop steps by 5. A
                                ' different record length needs the step changed in every loop.
                                ' This loop tests its end condition after the body, so the first
                                ' record is always examined.
                                item = item + 5
                            Loop Until lines(item + 1) = ""
                            ' Favourites are matched on the type digit followed directly by the
                            ' title. Type 3 and title "Show" give "3Show".
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                ' The favourite copy uses the same key as the main node, so the
                                ' branches for repeated titles can find it by that key.
                                MgItExFav30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).Tag = 1
                                ' The icon is copied from the main-branch node, so this must run
                                ' after the new-item check above. Otherwise the favourite copy
                                ' would not show the new-item icon.
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExR30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExR30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                                ' A TreeNode can sit in only one collection, so the season
                                ' children are built a second time for the favourite copy rather
                                ' than shared.
                                item = line + 1
                                Do Until lines(item + 6) = ""
                                    If lines(item).Contains(ChrW(160) + "%") Then
                                        Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)
                                        If MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                        End If
                                    End If
                                    item = item + 5
                                Loop
                            End If
                        ElseIf lineN = 1 And MgItExR30.Nodes.ContainsKey(lines(line) + TreeItem_1) = True Then
                            ' Once a title carries image 4 from an earlier group, the date check
                            ' is skipped. A title first seen in an old group and then in a new one
                            ' is marked by the second group.
                            If MgItExR30.Nodes(lines(line) + TreeItem_1).ImageIndex <> 4 Then
                                If lines(line + 1).Contains("^") Then
                                    Dim datedata As String = lines(line + 1).Split("^")(1)
                                    Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                    Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                    Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                    Dim date0 As New Date(year, month, day)
                                    If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                    End If
                                End If
                            End If
                            ' A repeated title also collects the seasons of this group, and
                            ' ContainsKey stops a season already added from appearing twice.
                            Dim item = line + 1
                            ' This loop tests its end condition before the body, at six lines past
                            ' the current record start.
                            Do Until lines(item + 6) = ""
                                If lines(item).Contains(ChrW(160) + "%") Then
                                    Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)
                                    If MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                        MgItExR30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                    End If
                                End If
                                item = item + 5
                            Loop
                            ' For a favourite seen again, the icon is copied afresh, because the
                            ' main node may just have become new in this group. This group's
                            ' seasons are added to the copy too.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExR30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExR30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                                item = line + 1
                                Do Until lines(item + 6) = ""
                                    If lines(item).Contains(ChrW(160) + "%") Then
                                        Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)
                                        If MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                        End If
                                    End If
                                    item = item + 5
                                Loop
                            End If

                        ElseIf lineN = 2 And MgItExD30.Nodes.ContainsKey(lines(line) + TreeItem_1) = False Then
                            ' Type 2 titles carry Tag 11 and get no season sub-nodes.
                            MgItExD30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1)) : MgItExD30.Nodes(lines(line) + TreeItem_1).Tag = 11

                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                                Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                Dim date0 As New Date(year, month, day)
                                If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                    MgItExD30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                    MgItExD30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                    MgItExD30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                End If
                            End If

                            ' Type 2 favourite copies keep Tag 11, matching the main node, and get
                            ' no season children.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1)) : MgItExFav30.Nodes(lines(line) + TreeItem_1).Tag = 11
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExD30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExD30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If
                        ElseIf lineN = 2 And MgItExD30.Nodes.ContainsKey(lines(line) + TreeItem_1) = True Then
                            ' The date check is skipped when an earlier type 2 group has already
                            ' marked this title new.
                            If MgItExD30.Nodes(lines(line) + TreeItem_1).ImageIndex <> 4 Then
                                If lines(line + 1).Contains("^") Then
                                    Dim datedata As String = lines(line + 1).Split("^")(1)
                                    Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                    Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                    Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                    Dim date0 As New Date(year, month, day)
                                    If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                        MgItExD30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                        MgItExD30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                        MgItExD30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                    End If
                                End If
                            End If
                            ' Only the icon is refreshed, because type 2 has no seasons to add.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExD30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExD30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If

                        ElseIf lineN = 4 And MgItExN30.Nodes.ContainsKey(lines(line) + TreeItem_1) = False Then
                            ' Type 4 titles get no season sub-nodes.
                            MgItExN30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1)) : MgItExN30.Nodes(lines(line) + TreeItem_1).Tag = 1
                            ' The new-item check for type 4 uses the same first-record date and
                            ' eight-day window.
                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                                Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                Dim date0 As New Date(year, month, day)
                                If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                    MgItExN30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                    MgItExN30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                    MgItExN30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                End If

                            End If


                            ' Type 4 favourite copies get Tag 1 and the main node's icon, with no
                            ' season children.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1)) : MgItExFav30.Nodes(lines(line) + TreeItem_1).Tag = 1
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExN30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExN30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If
                        ElseIf lineN = 4 And MgItExN30.Nodes.ContainsKey(lines(line) + TreeItem_1) = True Then
                            ' A repeated type 4 title is only rechecked for newness, with no
                            ' seasons to gather.
                            If MgItExN30.Nodes(lines(line) + TreeItem_1).ImageIndex <> 4 Then
                                If lines(line + 1).Contains("^") Then
                                    Dim datedata As String = lines(line + 1).Split("^")(1)
                                    Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                    Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                    Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                    Dim date0 As New Date(year, month, day)
                                    If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                        MgItExN30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                        MgItExN30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                        MgItExN30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                    End If
                                End If
                            End If
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExN30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExN30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If

                        ElseIf lineN = 5 And MgItExN31.Nodes.ContainsKey(lines(line) + TreeItem_1) = False Then

                            ' Type 5, which includes the local channel files, is neither checked
                            ' for new items nor given seasons. The date field is split but not
                            ' used.
                            MgItExN31.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                            ' Tag 1 puts type 5 titles with the other title kinds rather than with
                            ' type 2.
                            MgItExN31.Nodes(lines(line) + TreeItem_1).Tag = 1

                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                            End If

                            ' Type 5 favourites copy whatever icon the main node has, and this
                            ' method never changes that icon for type 5.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).Tag = 1
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExN31.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExN31.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If
                        ElseIf lineN = 5 And MgItExN31.Nodes.ContainsKey(lines(line) + TreeItem_1) = True Then

                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                            End If
                            ' For a repeated type 5 title, only the favourite copy's icon is
                            ' refreshed.
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then

                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExN31.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExN31.Nodes(lines(line) + TreeItem_1).SelectedImageIndex
                            End If

                        ElseIf lineN = 3 And MgItExZ30.Nodes.ContainsKey(lines(line) + TreeItem_1) = False Then
                            ' Type 3 follows the same pattern as type 1, except that its season
                            ' loop tests its end condition before the body on the first occurrence
                            ' as well.
                            MgItExZ30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                            MgItExZ30.Nodes(lines(line) + TreeItem_1).Tag = 1

                            If lines(line + 1).Contains("^") Then
                                Dim datedata As String = lines(line + 1).Split("^")(1)
                                Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                Dim date0 As New Date(year, month, day)
                                If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                    MgItExZ30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                    MgItExZ30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                    MgItExZ30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                End If

                            End If
                            ' Seasons are gathered under the type 3 main node from this group's
                            ' records.
                            Dim item = line + 1

                            Do Until lines(item + 6) = ""
                                If lines(item).Contains(ChrW(160) + "%") Then
                                    Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)

                                    If MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                    End If

                                End If
                                item = item + 5
                            Loop
                            ' The favourites text uses lineN exactly as written in the header,
                            ' while the branch test compares it as a number. A header "03^x"
                            ' therefore enters this branch, but the favourites text would be
                            ' "03Show", not "3Show".
                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes.Add(lines(line) + TreeItem_1, Mid(lines(line), 1))
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).Tag = 1
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExZ30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExZ30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex

                                ' The favourite copy gets its own season children, built from the
                                ' same records.
                                item = line + 1

                                Do Until lines(item + 6) = ""

                                    If lines(item).Contains(ChrW(160) + "%") Then
                                        Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)

                                        If MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                        End If


                                    End If
                                    item = item + 5
                                Loop
                            End If

                        ElseIf lineN = 3 And MgItExZ30.Nodes.ContainsKey(lines(line) + TreeItem_1) = True Then

                            ' As for type 1, a repeated type 3 title skips the date check once it
                            ' has been marked new.
                            If MgItExZ30.Nodes(lines(line) + TreeItem_1).ImageIndex <> 4 Then
                                If lines(line + 1).Contains("^") Then
                                    Dim datedata As String = lines(line + 1).Split("^")(1)
                                    Dim year As Integer = Integer.Parse(Mid(datedata, 7, 4))
                                    Dim month As Integer = Integer.Parse(Mid(datedata, 4, 2))
                                    Dim day As Integer = Integer.Parse(Mid(datedata, 1, 2))
                                    Dim date0 As New Date(year, month, day)
                                    If date0 <= Format(Now, "Short Date") And date0 > DateAdd("d", -8, Format(Now, "Short Date")) Then
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).ImageIndex = 4
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = 4
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).NodeFont = New Font(TreeView.Font, FontStyle.Bold)
                                    End If

                                End If
                            End If
                            ' Seasons from this repeated group join those already under the main
                            ' node.
                            Dim item = line + 1

                            Do Until lines(item + 6) = ""
                                If lines(item).Contains(ChrW(160) + "%") Then
                                    Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)

                                    If MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                        MgItExZ30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                    End If

                                End If
                                item = item + 5
                            Loop

                            If My.Settings.FavorT.Contains(lineN + Mid(lines(line), 1)) Then
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).ImageIndex = MgItExZ30.Nodes(lines(line) + TreeItem_1).ImageIndex
                                MgItExFav30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex = MgItExZ30.Nodes(lines(line) + TreeItem_1).SelectedImageIndex

                                ' The favourite copy also receives the seasons of this repeated
                                ' group.
                                item = line + 1

                                Do Until lines(item + 6) = ""

                                    If lines(item).Contains(ChrW(160) + "%") Then
                                        Dim dateSe As String = Mid(lines(item).Split(ChrW(160))(1), 2, 2)

                                        If MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.ContainsKey(lines(line) + " Season" + ChrW(160) + dateSe) = False Then
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes.Add(lines(line) + " Season" + ChrW(160) + dateSe, " Season" + ChrW(160) + dateSe, 7, 8)
                                            MgItExFav30.Nodes(lines(line) + TreeItem_1).Nodes(lines(line) + " Season" + ChrW(160) + dateSe).Tag = 2
                                        End If

                                    End If
                                    item = item + 5
                                Loop
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ' A parse error aborts here, before the sorter is set, so the nodes added so far
                ' stay in insertion order.
                MessageBox.Show("error 10. " & ex.Message)
                ' The TreeView keeps the roots and titles added before the failing group, and no
                ' node is selected here.
                Exit Sub
            End Try

            ' The sorter is set only once, after all nodes exist, so sorting is not repeated for
            ' each insert.
            TreeView.TreeViewNodeSorter = New CustomNodeSorter
            ' Setting SelectedNode raises the tree's selection events, so any selection handler
            ' runs at this point with the top node.
            TreeView.SelectedNode = TreeView.TopNode

        Catch ex As Exception
            ' Any exception not caught by the inner handlers ends up here.
            MsgBox("Internet error 1.", vbOKOnly, "Subs Player")
        End Try

    End Sub

End Class
