' Downloads what is selected in a list view and builds a clickable image strip from a remote text
' listing when a slideshow check box is set. Button9_Click first probes the selected item's
' address with a headers-only request and uses the content type to choose between saving one file
' through a save dialog and reading a line-based listing whose entries go into a new subfolder of
' a chosen folder. Both paths hand each transfer to DownloadWithProgress after setting form fields
' such as Tok, FlePathDown0 and D0, and they read the Error_100 and Error_101 flags afterwards.
' Slide1_Click fetches a listing through GetHttpString, switching to a second address when the
' first reply looks like a web page, and adds one PictureBox per line. A separate comparer orders
' tree nodes by their text.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Vlc.DotNet.Core
Imports SMixer
Imports System.Threading
Imports System.Security.AccessControl
Imports System.Net.Http
Imports System.Numerics

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mirrors the corner-rounding choices of the Windows desktop window manager, so that a value
    ''' can be passed as an integer to its window corner attribute.
    ''' </summary>
    Private Enum DwmWindowCornerPreference As Integer
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum

    ''' <summary>
    ''' Expects a selected list item: subitem 2 holds the probe and single-file address, and subitem
    ''' 3 holds the listing address used in folder mode.
    ''' </summary>
    Private Async Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        Dim FileMainUrl0 As String = ListView.SelectedItems(0).SubItems(2).Text
        Dim FileUrlMain As String = ListView.SelectedItems(0).SubItems(3).Text
        ' Removes characters that Windows rejects in file names, so filen can serve as both a file
        ' name and a subfolder name; for example "Film: Part 1?" becomes "Film Part 1".
        Dim filen As String = ListView.SelectedItems(0).SubItems(0).Text.Replace("*", "").Replace("!", "").Replace(":", "").Replace(";", "").Replace("?", "").Replace("/", "").Replace("\", "").Replace("|", "")
        Dim mediatype As String = ""
        ' Reset so that the catch below can tell how far the header probe got: total100 stays 0 if
        ' no usable response arrived.
        total100 = 0
        Error_100 = False
        Error_101 = False
        Dim cts As New System.Threading.CancellationTokenSource()
        Try
            Try
                Cursor = Cursors.AppStarting
                Using client = New HttpClient()
                    ' ResponseHeadersRead returns as soon as the headers arrive, so no body is
                    ' downloaded here; only the content type and length are read.
                    Dim response As HttpResponseMessage = Await client.GetAsync(FileMainUrl0, HttpCompletionOption.ResponseHeadersRead, cts.Token)
                    response.EnsureSuccessStatusCode()
                    Dim contentType0 As HttpContent = response.Content
                    If contentType0.Headers.ContentType IsNot Nothing Then mediatype = contentType0.Headers.ContentType.MediaType.ToLower
                    Dim contentType As HttpContent = response.Content
                    ' Set to 1 before ContentLength.Value so that, if the server sends no length
                    ' and .Value throws, the catch sees 1 and continues with a marquee bar instead
                    ' of reporting error 101.
                    total100 = 1
                    total100 = contentType.Headers.ContentLength.Value
                    If Not cts Is Nothing Then
                        cts.Cancel()
                        cts = Nothing
                    End If
                    response.Dispose()
                End Using
            Catch
                ' Any earlier failure, including a non-success status from
                ' EnsureSuccessStatusCode, leaves total100 at 0 and ends the handler with the
                ' error 101 message.
                If total100 = 1 Then
                    ProgressBar1.Style = ProgressBarStyle.Marquee
                    If Not cts Is Nothing Then
                        cts.Cancel()
                        cts = Nothing
                    End If

                Else
                    If Not cts Is Nothing Then
                        cts.Cancel()
                        cts = Nothing
                    End If
                    MsgBox("Connection error 101", MsgBoxStyle.OkOnly, "Subs Player")
                    Cursor = Cursors.Default
                    Exit Sub
                End If
            End Try
            ' The tests run in order, so "video/x-matroska" gives filen.mkv, "video/mp4" hits
            ' "/mp4" before "mpeg", and an unmatched type defaults to .mkv. An HTML reply, or a
            ' listing address containing ".sbpl" when no earlier type matched, leaves myext empty
            ' and selects folder mode. A missing content type gives .zip.
            Dim myext As String = ""
            If mediatype <> "" Then
                If mediatype.Contains("matroska") Then
                    myext = filen & ".mkv"
                ElseIf mediatype.Contains("/mp4") Then
                    myext = filen & ".mp4"
                ElseIf mediatype.Contains("mp3") Then
                    myext = filen & ".mp3"
                ElseIf mediatype.Contains("mpeg") Then
                    myext = filen & ".mpeg"
                ElseIf mediatype.Contains("msvideo") Or mediatype.Contains("avi") Then
                    myext = filen & ".avi"
                ElseIf mediatype.Contains("text/html") Or FileUrlMain.Contains(".sbpl") Then
                    myext = ""
                ElseIf mediatype.Contains("/zip") Then
                    myext = filen & ".zip"
                Else
                    myext = filen & ".mkv"
                End If
            Else
                myext = filen & ".zip"
            End If
            Cursor = Cursors.Default
            Dim result As DialogResult
            If myext <> "" Then
                SaveFileDialog1.FileName = myext
                SaveFileDialog1.Filter = "Video File(s)|*.mkv;*.mp4;*.avi;*.mpeg|All Files|*.*"
                SaveFileDialog1.FilterIndex = 1
                result = SaveFileDialog1.ShowDialog()
            Else
                result = FolderBrowserDialog1.ShowDialog()
            End If
            If result = DialogResult.OK Then
                Panel2.Visible = True
                Button9.Enabled = False
                ' A fresh token source for this run is passed to every DownloadWithProgress call;
                ' the loop below recreates it if Tok has become Nothing.
                Tok = New CancellationTokenSource()

                If myext <> "" Then
                    FlePathDown0 = SaveFileDialog1.FileName

                    Dim fi As System.IO.FileInfo
                    fi = New System.IO.FileInfo(FlePathDown0)
                    ' D0 is the position of the last backslash, so Mid(FlePathDown0, D0 + 1) in
                    ' the messages yields just the file name; for example "C:\V\a.mkv" gives D0 =
                    ' 5 and "a.mkv".
                    D0 = InStrRev(SaveFileDialog1.FileName, "\")
                    FlePathInfo0 = fi
                    ' Runs alongside the transfers and is stopped and disposed once they finish or
                    ' fail.
                    Timer2.Start()
                    Await DownloadWithProgress(FileMainUrl0, SaveFileDialog1.FileName, Tok)
                Else

                    FlePathDown0 = ""
                    ' In folder mode the whole listing is read as text, and each line describes
                    ' one file to fetch.
                    Dim FileMainUrl As String = ListView.SelectedItems(0).SubItems(3).Text
                    Dim Jsonmain As String = ""
                    Dim psth As String = FolderBrowserDialog1.SelectedPath
                    Dim stream As System.IO.Stream
                    Using client2 As HttpClient = New HttpClient()
                        Using response2 As HttpResponseMessage = Await client2.GetAsync(FileMainUrl, HttpCompletionOption.ResponseHeadersRead)
                            stream = Await response2.Content.ReadAsStreamAsync
                            Using sr As New StreamReader(stream)
                                Jsonmain = sr.ReadToEnd()
                            End Using
                        End Using
                    End Using
                    ' CreateDirectory leaves an existing folder in place, so a repeated download
                    ' of the same item reuses its subfolder.
                    Do
                        My.Computer.FileSystem.CreateDirectory(FolderBrowserDialog1.SelectedPath & "\" & filen)
                    Loop Until My.Computer.FileSystem.FileExists(FolderBrowserDialog1.SelectedPath & "\" & filen) = False

                    ProgressBar1.Style = ProgressBarStyle.Marquee
                    Dim somejson As String()
                    ' Splitting on LF and stripping CR from the name lets both LF and CRLF
                    ' listings work. Each line is "relative name^link". A line without "^" leaves
                    ' alxll empty, so nothing is fetched for it.
                    somejson = Jsonmain.Split(Chr(10))
                    Dim imax As Integer = somejson.Length - 1
                    For i = 0 To imax
                        ' Comparing a string with Nothing in VB treats Nothing as an empty string,
                        ' so blank lines are skipped.
                        If somejson(i) <> Nothing Then
                            Dim alxl As String = ""
                            Dim alxll As String = ""
                            If somejson(i).Contains("^") Then
                                alxl = somejson(i).Split("^")(0).Replace(Chr(13), "")
                                alxll = somejson(i).Split("^")(1)
                            Else
                                alxl = somejson(i).Replace(Chr(13), "")
                            End If
                            Dim targetPath As String = FolderBrowserDialog1.SelectedPath & "\" & filen & "\" & alxl
                            ' Skips any entry whose name, for example one with "..\" segments,
                            ' would resolve to a place outside the item's own subfolder.
                            If Not IsPathInsideFolder(FolderBrowserDialog1.SelectedPath & "\" & filen, targetPath) Then
                                Continue For
                            End If
                            FlePathDown0 = targetPath
                            D0 = InStrRev(FlePathDown0, "\")
                            Label2.Text = FlePathDown0
                            ' Once Error_101 is set, the remaining entries are passed over without
                            ' downloading.
                            If Error_101 = True Then
                                Continue For

                            Else
                                If Tok Is Nothing Then
                                    Tok = New CancellationTokenSource()
                                End If
                                If alxll <> "" Then
                                    If alxll.Contains("*") Then
                                        ' The address is the text after the first "*", and its
                                        ' raw=0, raw=1 and dl=0 flags are rewritten to dl=1; for
                                        ' example "...?raw=1" becomes "...?dl=1".
                                        alxll = alxll.Split("*")(1).Replace("raw=0", "dl=1").Replace("raw=1", "dl=1").Replace("dl=0", "dl=1")
                                        Await DownloadWithProgress(alxll, FlePathDown0, Tok)


                                    Else
                                        ' Without "*", the file is fetched from the probe address
                                        ' with the relative name appended, so the probe address
                                        ' acts as a base.
                                        Await DownloadWithProgress(FileMainUrl0 & alxl, FlePathDown0, Tok)

                                    End If
                                End If

                            End If

                        End If
                    Next i
                End If
                Timer2.Stop()
                Timer2.Dispose()
                Button9.Enabled = True
                ' Because Tok is cleared first, the test below depends only on Error_100, which
                ' reports the last transfer as not saved.
                Tok = Nothing
                If Error_100 = True And Tok Is Nothing Then
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    MsgBox((Mid(FlePathDown0, D0 + 1) & " not Saved."), MsgBoxStyle.OkOnly, "Subs Player")
                    Panel2.Visible = False
                    Timer2.Stop()
                    Timer2.Dispose()
                    Button9.Enabled = True
                Else
                    ProgressBar1.Style = ProgressBarStyle.Blocks
                    ProgressBar1.Value = 100
                    Label2.Text = (Mid(FlePathDown0, D0 + 1) & vbCrLf & "Downloading: 100% Completed.")

                    MsgBox((Mid(FlePathDown0, D0 + 1) & " Saved."), MsgBoxStyle.OkOnly, "Subs Player")
                    Panel2.Visible = False
                    Timer2.Stop()
                    Timer2.Dispose()
                    Button9.Enabled = True
                End If
                ' Clears the shared path and progress display so that the next run starts fresh.
                FlePathDown0 = ""
                Label2.Text = ""
                ProgressBar1.Value = 0
                Panel2.Visible = False
            End If

        Catch
            ' Any other failure, such as a failed listing request or a bad path, ends here and
            ' restores the button and panel.
            MsgBox("Link error.", MsgBoxStyle.OkOnly, "Subs Player")
            ProgressBar1.Style = ProgressBarStyle.Blocks
            Label2.Text = ""
            Panel2.Visible = False
            Timer2.Stop()
            Timer2.Dispose()
            Button9.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' The Checked state loads the strip and starts Timer4. Indeterminate keeps the setting on but
    ''' disposes Timer4. Unchecked hides and clears the strip. The setting is saved in every case.
    ''' </summary>
    Private Async Sub Slide1_Click(sender As Object, e As EventArgs) Handles Slide1.Click
        If Slide1.CheckState = CheckState.Checked Then
            My.Settings.SlideShow = True
            Try

                Dim urllink As String = ""
                Dim key As String = "8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_("
                ' The base address comes from Badree applied to this string. The Greek language
                ' setting then picks the Greek listing, and any other setting picks the English
                ' one.
                key = Badree(key)
                If My.Settings.MainLang = "Ελληνικά" Then
                    urllink = key & "/SPlayerBasics/ImageShowPlayer.txt"
                Else
                    urllink = key & "/SPlayerBasics/ImageShowPlayerEng.txt"
                End If
                Dim urllink1 As String = ""
                Dim cts As New System.Threading.CancellationTokenSource()
                Dim jsonstr As String = Await GetHttpString(urllink, cts)
                Dim jsonstr1 As String = ""
                ' An empty reply, or one that looks like an HTML page or script, means the first
                ' address did not return the list, so the second address is used instead.
                If (jsonstr = "" Or jsonstr.Contains("<!doctype html>") Or jsonstr.Contains("function()") Or
                            jsonstr.Contains("</script>")) Then
                    Dim cts1 As New System.Threading.CancellationTokenSource()
                    If My.Settings.MainLang = "Ελληνικά" Then
                        urllink1 = "https://content.example/s/ImageShowPlayer.txt?raw=1"

                    Else
                        urllink1 = "https://content.example/s/ImageShowPlayerEng.txt?raw=1"

                    End If

                    Dim jsonstr2 As String = Await GetHttpString(urllink1, cts1)

                    jsonstr = jsonstr2
                    jsonstr1 = ""
                End If

                Dim str01 As String = ""
                Dim str1 As String = ""

                ' The line separator is CRLF if the text contains any CRLF, otherwise LF.
                If jsonstr.Contains(vbCrLf) Then
                    str1 = vbCrLf
                Else
                    str1 = vbLf
                End If


                ' Keeps lines only up to the first empty one. For example "a^T", "b^U", "",
                ' "extra" keeps a and b and drops "extra".
                Dim allines As Integer = jsonstr.Split(str1).Length
                For i As Integer = 0 To allines - 1
                    If jsonstr.Split(str1)(i) = "" Or jsonstr.Split(str1)(i) = vbLf Then
                        If jsonstr.Split(str1)(i) = vbLf Or jsonstr.Split(str1)(i) = vbCrLf Or jsonstr.Split(str1)(i) = "" Then
                            Exit For
                        End If
                    Else
                        ' Lines are rejoined with CRLF, then split on LF below, and each item has
                        ' its CR stripped.
                        str01 = str01 & jsonstr.Split(str1)(i) & vbCrLf
                    End If
                Next
                FlowLayoutPanel1.Controls.Clear()
                Dim somejson As String()
                somejson = str01.Split(Chr(10))
                ImageNumber = 0
                For Each item As String In somejson
                    Dim avanse As String = ""
                    Dim title As String = ""
                    Dim notes As String = ""

                    If item <> "" Then
                        If item.Contains(vbCr) Then
                            item = item.Replace(vbCr, "")

                        End If
                        ' Item format is "image address^title^notes". With two fields, notes
                        ' repeats the title. With no "^", a fixed caption serves as both.
                        If item.Contains("^") Then
                            avanse = item.Split("^")(0)
                            title = item.Split("^")(1)
                            If item.Split("^").Length > 2 Then
                                notes = item.Split("^")(2)
                            Else
                                notes = title
                            End If
                        Else
                            avanse = item
                            title = "Subs Player Online Content"
                            notes = title
                        End If
                        Dim mypic As New PictureBox With {
                                .Width = 164,
                                .Height = 103,
                                .Text = notes,
                                .SizeMode = PictureBoxSizeMode.StretchImage,
                                .BorderStyle = BorderStyle.None
                        }
                        Dim cts2 As New System.Threading.CancellationTokenSource()
                        ' The call is not awaited, so the box is added to the panel and the loop
                        ' moves on at once; the token source reference is dropped immediately
                        ' after.
                        GetHttpStream(avanse, mypic, cts2)
                        cts2 = Nothing
                        FlowLayoutPanel1.Controls.Add(mypic)
                        ToolTip1.SetToolTip(mypic, title)
                        AddHandler mypic.Click, AddressOf PicBox_Click
                        ' ImageNumber ends as the count of boxes added, starting from 0 for each
                        ' load.
                        ImageNumber += 1
                    End If
                Next
                ' Moves the container below the strip's buttons; the Unchecked branch restores it
                ' to the panel top with a 2-pixel gap.
                ToolStripContainer.Top = FlowLayoutPanel1.Top + Button10.Height + 5
                ToolStripContainer.Height = Panel2.Top - FlowLayoutPanel1.Top - Button10.Height - 7
                Button10.Visible = True
                Button11.Visible = True
                FlowLayoutPanel1.Visible = True
                FlowLayoutPanel1.PerformLayout()
                Timer4.Start()

            Catch ex As Exception
                ' A failure while loading leaves the strip as it was and only clears the wait
                ' cursor.
                Application.UseWaitCursor = False
            End Try
        ElseIf Slide1.CheckState = CheckState.Indeterminate Then
            My.Settings.SlideShow = True
            Timer4.Dispose()
        Else
            My.Settings.SlideShow = False
            Timer4.Dispose()
            ToolStripContainer.Top = FlowLayoutPanel1.Top
            ToolStripContainer.Height = Panel2.Top - FlowLayoutPanel1.Top - 2
            Button10.Visible = False
            Button11.Visible = False
            FlowLayoutPanel1.Visible = False
            FlowLayoutPanel1.Controls.Clear()

        End If


        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Appending a separator to the base stops a sibling such as "C:\Dl\Movie2" from matching
    ''' "C:\Dl\Movie". The match ignores case, as Windows paths do. A path that GetFullPath rejects
    ''' returns False, so that entry is skipped.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(folder As String, target As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim targetFull As String = Path.GetFullPath(target)
            Return targetFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function


End Class
''' <summary>
''' Orders tree nodes by text using String.CompareTo, but only when x has a parent; root nodes
''' compare as equal, which leaves top-level order to the sort itself.
''' </summary>
Friend Class CustomNodeSorter
    Implements IComparer

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        ' A failed cast or a Nothing y leaves Compare at 0, so such pairs count as equal instead
        ' of raising an error.
        On Error Resume Next
        With DirectCast(x, TreeNode)
            If ((.Parent IsNot Nothing)) Then
                Compare = .Text.CompareTo(DirectCast(y, TreeNode).Text)
            End If


        End With

    End Function

End Class
