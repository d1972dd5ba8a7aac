' On first display of the Explorer1 form, restores the splitter position and loads the tree, then
' downloads a language-specific text file and turns it into formatted text in LBl1 plus an
' optional strip of clickable thumbnails. The file is read as two blocks split at its first empty
' line: the first lists thumbnail entries, the second holds a picture address and the body text.
' Inline <c> and <b> tags in the body become centered and bold runs. Button9 and Timer4 are then
' shown or started from ProCodition, ProCountDate, ProDate, ProCodition2 and the state of Slide1.
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Threading


Partial Public Class Explorer1
    Inherits Form

    Private Async Sub Explorer1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Pumps window messages for about 50 ms so the form can paint before the slower loading
        ' work starts.
        Dim sw_start = DateTime.Now.AddSeconds(0.05)
        While DateTime.Now <= sw_start
            Application.DoEvents()
        End While
        Application.UseWaitCursor = True
        SplitContainer.SplitterDistance = My.Settings.SplitterDist
        LoadTree()

        Try

            Dim TextFileString As String = ""
            ' The base address comes from Badree's result; the Greek or English file name is
            ' appended to it depending on My.Settings.MainLang.
            Dim SourceURL = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(")
            If My.Settings.MainLang = "Ελληνικά" Then
                TextFileString = SourceURL & "/SPlayerBasics/ImageShowPlayer.txt"
            Else
                TextFileString = SourceURL & "/SPlayerBasics/ImageShowPlayerEng.txt"
            End If
            SourceURL = ""

            Dim HTMLText As String = ""
            Dim CancellationToken As New CancellationTokenSource()
            HTMLText = Await GetHttpString(TextFileString, CancellationToken)
            TextFileString = ""

            ' An empty reply, or one containing a doctype, "function()" or a closing script tag,
            ' is treated as a web page instead of the text file, so the same file name is fetched
            ' again from the second address.
            If HTMLText = "" Or HTMLText.Contains("<!doctype html>") = True _
                                                                Or HTMLText.Contains("function()") = True Or HTMLText.Contains("</script>") = True Then
                CancellationToken = New CancellationTokenSource()
                If My.Settings.MainLang = "Ελληνικά" Then
                    TextFileString = "https://content.example/files/ImageShowPlayer.txt"
                Else
                    TextFileString = "https://content.example/files/ImageShowPlayerEng.txt"
                End If
                HTMLText = Await GetHttpString(TextFileString, CancellationToken)
                TextFileString = ""
            End If
            Dim Urls() As String = New [String]() {""}
            Dim Urls2 As String = ""
            Dim Urls3 As String = ""
            Dim NewLine As String = ""

            ' Lines are split on CRLF if any CRLF is present, otherwise on LF.
            If HTMLText.Contains(vbCrLf) Then
                NewLine = vbCrLf
            Else
                NewLine = vbLf
            End If
            Dim i1 As Integer = HTMLText.Split(NewLine).Length
            Dim i2 As Integer = 0
            While i2 <= i1
                ' Collects lines up to the first empty line into Urls3; these are the thumbnail
                ' entries used later by the slide strip.
                While Not (HTMLText.Split(NewLine)(i2) = "" Or HTMLText.Split(NewLine)(i2) = vbLf)
                    Urls3 = Urls3 & HTMLText.Split(NewLine)(i2) & vbLf
                    i2 += 1
                End While

                Urls3 = Urls3.Replace(vbCrLf, "").Replace(vbLf & vbLf, vbLf)

                ' With CRLF separators the empty separator line is stepped over here. With LF
                ' separators it is copied into Urls2 as a blank entry.
                If HTMLText.Contains(vbCrLf) Then
                    i2 += 1
                End If
                ' Everything after the first block goes into Urls2. Doubled LFs are then
                ' collapsed, so blank lines inside this block disappear.
                While i2 < HTMLText.Split(NewLine).Length
                    Urls2 = Urls2 & HTMLText.Split(NewLine)(i2) & vbLf
                    i2 += 1
                End While

                Urls2 = Urls2.Replace(vbCrLf, "").Replace(vbLf & vbLf, vbLf)
                HTMLText = HTMLText.Replace(vbCrLf, vbLf) : HTMLText = HTMLText.Replace(vbLf & vbLf, vbLf)

                ' Stops the outer loop once the index has passed the line count of the
                ' LF-normalized text.
                If i2 > HTMLText.Split(vbLf).Length Then
                    Exit While
                End If
                i2 += 1
            End While

            Dim i As Integer
            Urls = Urls2.Split(vbLf)

            LBl1.Text = ""

            ' Urls entry 0 is skipped and entry 1 is the picture address used for Pic2. Entries 2
            ' onward become the body text, one per line.
            For i = 2 To Urls.Length - 1
                LBl1.Text &= Urls(i) & vbLf
            Next
            LBl1.Text = Mid$(LBl1.Text, 1)
            LBl1.SelectionStart = 0 : LBl1.SelectionLength = LBl1.Text.Length
            LBl1.SelectionFont = New Font("Tahoma", 11, FontStyle.Regular) : LBl1.SelectionColor = Color.LightGoldenrodYellow
            LBl1.SelectionAlignment = HorizontalAlignment.Left

            ' The first body line, including its line feed, becomes a centered Arial 14 bold
            ' heading. All other text keeps the Tahoma 11 style set just above.
            Dim ln1 As Integer = InStr(LBl1.Text, vbLf)
            Dim MText As String = Mid$(LBl1.Text, 1, ln1)
            LBl1.SelectionStart = LBl1.Text.IndexOf(MText) : LBl1.SelectionLength = ln1
            LBl1.SelectionFont = New Font("Arial", 14, FontStyle.Bold) : LBl1.SelectionColor = Color.MediumTurquoise
            LBl1.SelectionAlignment = HorizontalAlignment.Center
            If LBl1.Text.Contains("<c>") Then
                ' The loop runs once per "<c>" in the text. Each pass takes the first remaining
                ' <c>…</c> pair and strips its tags, so the next pass finds the next pair. For
                ' "<c>Hi</c>" at position 1, m1 is 1 and ln2 is 6, giving a length of 6-1+4=9,
                ' which covers the whole run including the four-character closing tag.
                For c2 = 1 To UBound(Split(LBl1.Text, "<c>"))
                    Dim m1 As Integer = InStr(LBl1.Text, "<c>")
                    Dim MText2 = "" : Dim ln2 As Integer = 0
                    ln2 = InStr(LBl1.Text, "</c>")
                    MText2 = Mid$(LBl1.Text, m1, ln2)
                    LBl1.SelectionStart = LBl1.Text.IndexOf(MText2)
                    LBl1.SelectionLength = (ln2 - m1) + 4
                    LBl1.SelectionAlignment = HorizontalAlignment.Center
                    LBl1.SelectedText = LBl1.SelectedText.Replace("<c>", "").Replace("</c>", "")
                    Application.DoEvents()
                Next
            End If

            If LBl1.Text.Contains("<b>") Then
                ' The same scheme as the <c> loop, but each run keeps its current font family and
                ' size and only becomes bold.
                For c3 = 1 To UBound(Split(LBl1.Text, "<b>"))
                    Dim m2 As Integer = InStr(LBl1.Text, "<b>")
                    Dim MText2 = "" : Dim ln2 As Integer = 0
                    ln2 = InStr(LBl1.Text, "</b>")
                    MText2 = Mid$(LBl1.Text, m2, ln2)
                    LBl1.SelectionStart = LBl1.Text.IndexOf(MText2)
                    LBl1.SelectionLength = (ln2 - m2) + 4
                    LBl1.SelectionFont = New Font(LBl1.SelectionFont.FontFamily, LBl1.SelectionFont.Size, FontStyle.Bold)
                    LBl1.SelectedText = LBl1.SelectedText.Replace("<b>", "").Replace("</b>", "")
                    Application.DoEvents()
                Next
            End If

            LBl1.SelectionStart = 0 : LBl1.SelectionLength = 0

            ' Thumbnails and the Pic2 picture are loaded only when ProCodition is 1 or
            ' ProCountDate is below 1.
            If ProCodition = 1 Or ProCountDate < 1 Then
                Dim PicName = Urls(1)
                Dim CancellationToken2 As New CancellationTokenSource()
                GetHttpStream(PicName, Pic2, CancellationToken2)
                CancellationToken2 = Nothing

                If My.Settings.SlideShow = True Then
                    FlowLayoutPanel1.Controls.Clear()
                    Slide1.Checked = True
                    Dim Lines As String() = Urls3.Split(vbLf)
                    For Each Line As String In Lines
                        Dim Picture As String = ""
                        Dim Names As String = ""
                        Dim Tips As String = ""
                        Application.DoEvents()
                        If Line.Contains(vbCr) Then
                            Line = Line.Replace(vbCr, "")
                        End If
                        If Line = "" Then
                            GoTo Skip2
                        End If
                        ' An entry is picture^name[^tip]. For "a.jpg^Title^Tip", the name "Title"
                        ' becomes the tooltip and "Tip" goes into the box's Text. Without a third
                        ' part, Tips repeats the name. Without any "^", the whole line is the
                        ' picture and a fixed caption is used.
                        If Line.Contains("^") Then
                            Picture = Line.Split("^")(0)
                            Names = Line.Split("^")(1)
                            If Line.Split("^").Length > 2 Then
                                Tips = Line.Split("^")(2)
                            Else
                                Tips = Names
                            End If
                        Else
                            Picture = Line
                            Names = "Subs Player Online Content"
                            Tips = Names
                        End If

                        Dim PictureBox1 = New PictureBox With {
                            .Width = 164,
                            .Height = 103,
                            .Text = Tips,
                            .SizeMode = PictureBoxSizeMode.StretchImage,
                            .BorderStyle = BorderStyle.None
                        }
                        Dim CancellationToken3 As New CancellationTokenSource()
                        GetHttpStream(Picture, PictureBox1, CancellationToken3)
                        CancellationToken3 = Nothing
                        FlowLayoutPanel1.Controls.Add(PictureBox1)
                        ToolTip1.SetToolTip(PictureBox1, Names)
                        AddHandler PictureBox1.Click, AddressOf PicBox_Click
                        ' ImageNumber counts each thumbnail added; empty lines jump to Skip2 and
                        ' are not counted.
                        ImageNumber += 1

Skip2:
                    Next
                Else
                    ' With the slide show off, the thumbnail strip and its buttons are hidden.
                    ' ToolStripContainer grows upward into the strip's space, stopping 2 pixels
                    ' above Panel2.
                    Slide1.Checked = False
                    ToolStripContainer.Top = FlowLayoutPanel1.Top
                    ToolStripContainer.Height = (Panel2.Top - FlowLayoutPanel1.Top) - 2
                    Button10.Visible = False : Button11.Visible = False
                    FlowLayoutPanel1.Visible = False

                End If
            End If

        Catch ex As Exception
            ' Any failure during download or parsing leaves the rest of the content unloaded. The
            ' Button9 and Timer4 checks below still run.
            Application.UseWaitCursor = False
        End Try

        ' And binds tighter than Or. Button9 therefore shows either when ProDate is not yet past,
        ' ProCodition is 1 and ProCodition2 is set, or on its own when ProCountDate is below -3.
        If ProDate >= Now And ProCodition = 1 And ProCodition2 <> Nothing Or ProCountDate < -3 Then
            Button9.Visible = True
        End If

        Application.UseWaitCursor = False
        ' The slide timer runs only when Slide1 ended up checked, which happens only on the
        ' slide-show path above.
        If Slide1.CheckState = CheckState.Checked Then
            Timer4.Start()
        End If

    End Sub


End Class
