' Event handlers behind the main window's menus, buttons and keys: playback options, aspect ratio,
' speed and subtitle delay, the USB-stick and quality choices, subtitle scrambling, and the
' placing of companion windows. Most option groups are sets of menu items whose Checked flags are
' kept mutually exclusive by hand, and several of them write the choice to My.Settings and save it
' at once. The speed handlers and Form1_Move share one placement of the VlcText overlay, at 210 px
' in from the right edge and 80 px down. Keyboard shortcuts and Button13 reuse the menu handlers
' instead of keeping their own logic.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub OnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnToolStripMenuItem.Click
        ' On and Off work as a pair: each click checks one item, clears the other and saves
        ' HDCodec right away rather than waiting for the application to exit.
        OnToolStripMenuItem.Checked = True
        OffToolStripMenuItem.Checked = False
        My.Settings.HDCodec = True
        My.Settings.Save()
    End Sub

    Private Sub OffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem.Click
        OnToolStripMenuItem.Checked = False
        OffToolStripMenuItem.Checked = True
        My.Settings.HDCodec = False
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Scrambles a chosen .srt file into a new file beside it, named with an "_encoded.srt" suffix.
    ''' The body is split into four equal quarters, transformed by Convr_SA1, reordered and
    ''' reversed, and placed behind a two-cue header that an ordinary player shows as a notice.
    ''' </summary>
    Private Sub Prisavex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prisavex.Click
        ' Any run-time error from here on, such as a file that can't be read, goes to ErrorHandler
        ' and shows "Error 9".
        On Error GoTo ErrorHandler
        If Label4.Text = "Nos" Then
            MsgBox("Error 8", , "Subs Player")
            Exit Sub
        End If
        ' GetD works from the texts of Label4 and Label2 and fills arxD and telD, which are
        ' compared next. When arxD is the larger, the routine stops before any dialog opens.
        Call GetD(Label4.Text, Label2.Text)
        If arxD > telD Then
            MsgBox(MgItem3, , "Subs Player")   'Item3
            Exit Sub
        End If
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Subtitle File(s)|*.srt|All Files|*.*"
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim strng As String = OpenFileDialog1.FileName
        ' InStrRev gives the 1-based position of the last dot, so LCk is the length of the name
        ' without its extension. For "C:\subs\film.srt" the output is "C:\subs\film_encoded.srt".
        ' A name with no dot gives LCk = -1, Strings.Left then throws, and ErrorHandler reports
        ' it.
        Dim LCk As Integer = InStrRev(strng, ".", -1, vbBinaryCompare) - 1
        Dim TxtFilei As String = Strings.Left(strng, LCk) & "_encoded.srt"
        Dim text As String = System.IO.File.ReadAllText(strng, System.Text.Encoding.UTF8)
        If text.Contains("�") Then
            text = System.IO.File.ReadAllText(strng, System.Text.Encoding.GetEncoding(1253))
        End If
        ' A text that already contains "℉" is taken as the output of an earlier run and is not
        ' scrambled twice.
        If text.Contains("℉") Then
            MsgBox("Already Encoded.", , "Subs Player")
            Exit Sub
        End If
        ' Texts under 5500 characters are refused with a message saying the subtitle is too small
        ' to encode.
        If text.Length < 5500 Then
            MsgBox("Ο υπότιτλος είναι πολύ μικρός. Δεν θα κωδικοποιηθεί.", , "Subs Player")
            Exit Sub
        Else
            ' The loop pads the text at the front with spaces until its length divides by 4.
            ' Integer.TryParse fails on the string form of a fractional quarter. For example, 5502
            ' characters gives 1375.5, 5503 gives 1375.75, and 5504 gives 1376, which parses, so
            ' at most three spaces are added.
            Dim OneQ As Double = text.Length / 4
            Dim aa As Integer
            If Not Integer.TryParse(OneQ, aa) Then
                Do Until Integer.TryParse(OneQ, aa)
                    text = " " + text
                    OneQ = text.Length / 4
                Loop
            End If
            ' The Greek notice for the first cue says the subtitle is encoded, tells the reader
            ' where to get the player, and warns that altering the file will ruin it.
            Dim xMgA As String = "Ο υπότιτλος είναι κωδικοποιημένος." & vbCrLf &
                "Για να τον δεις, κατέβασε τον Subs Player" & vbCrLf &
                "από sourceforge.net/projects/subsplayer/files/.     " & vbCrLf &
                "Η αλλοίωσή του θα τον καταστρέψει." & vbCrLf &
                "Αναζήτησε τον αυθεντικό." & vbCrLf & vbCrLf

            ' With any main language other than Greek, the notice is rebuilt from the SubLang
            ' setting. That setting is split on non-breaking spaces (ChrW(160)), and each piece
            ' goes on its own line.
            If My.Settings.MainLang <> "Ελληνικά" Then
                Dim Lng As String() = My.Settings.SubLang.Split(New Char() {ChrW(160)})
                xMgA = ""
                For al = 0 To Lng.Length - 1
                    xMgA = xMgA & Lng(al) & vbCrLf
                Next
            End If
            ' Mid is 1-based, so with 5504 characters and OneQ = 1376, Scont holds chars 1–1376,
            ' Scnt1 holds 1377–2752, Scnt2 holds 2753–4128 and Scntr holds 4129–5504.
            Dim Scntr As String = Mid(text, 3 * OneQ + 1, OneQ)
            Dim Scont As String = Mid(text, 1, OneQ)
            Dim Scnt1 As String = Mid(text, OneQ + 1, OneQ)
            Dim Scnt2 As String = Mid(text, 2 * OneQ + 1, OneQ)

            ' The header is two SRT cues. Cue 1 shows the notice from 00:00:01,155 to
            ' 00:35:54,434. Cue 2 starts at six hours, and the scrambled body becomes its text.
            Dim x As String = "1" & vbCrLf & "00:00:01,155 --> 00:35:54,434" & vbCrLf & xMgA & "2" & vbCrLf & "06:00:00,100 --> 06:00:01,934" & vbCrLf
            If x Is Nothing Then x = ""
            ' Convr_SA1 leaves its results in the fields St1 to St4. The next line reads them back
            ' in the same order as the arguments, so it has to run directly after this call.
            Convr_SA1(Scntr, Scont, Scnt1, Scnt2)
            Scntr = St1 : Scont = St2 : Scnt1 = St3 : Scnt2 = St4
            ' The quarters are joined in the order first, third, fourth, second, and then the
            ' whole string is reversed.
            Dim Slology As String = StrReverse(Scont & Scnt2 & Scntr & Scnt1)
            Dim Stotal As String = x & Slology

            System.IO.File.WriteAllText(TxtFilei, Stotal, System.Text.Encoding.UTF8)

            ' This waits about one second while still pumping window messages, so the form keeps
            ' repainting before the confirmation appears.
            Dim TmToWait As DateTime = DateTime.Now.AddSeconds(1)
            While DateTime.Now <= TmToWait
                Application.DoEvents()
            End While

            MsgBox(MgItem15, , "Subs Player")

            Exit Sub
        End If
ErrorHandler:
        MsgBox("Error 9", , "Subs Player")
    End Sub

    ''' <summary>
    ''' Restores the video's own proportions from WiVid and HeiVid. It runs only while playing and
    ''' when both are non-zero, which avoids a "0:0" ratio, and it clears every fixed-ratio item.
    ''' </summary>
    Private Sub FormatpigiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatpigiToolStripMenuItem.Click
        If VlcControl1.IsPlaying And WiVid <> 0 And HeiVid <> 0 Then
            VlcControl1.Video.AspectRatio = WiVid & ":" & HeiVid
            ToolStripMenuItem10.Checked = False
            ToolStripMenuItem11.Checked = False
            ToolStripMenuItem12.Checked = False
            ToolStripMenuItem13.Checked = False
            ToolStripMenuItem14.Checked = False
            ToolStripMenuItem15.Checked = False
            FormatpigiToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The fixed aspect ratios: the clicked item alone is checked (the source ratio too is
    ''' unchecked) and its ratio is set; plays and resizes apply the checked one again.
    ''' "Ελεύθερη" (15) fits the picture to the video area.
    ''' </summary>
    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click, ToolStripMenuItem11.Click, ToolStripMenuItem12.Click, ToolStripMenuItem13.Click, ToolStripMenuItem14.Click, ToolStripMenuItem15.Click
        Dim items() As ToolStripMenuItem = {ToolStripMenuItem10, ToolStripMenuItem11, ToolStripMenuItem12, ToolStripMenuItem13, ToolStripMenuItem14, ToolStripMenuItem15}
        ' The last entry is taken from the control's size at the moment of the click. An 800×450
        ' area, for example, gives "800:450".
        Dim ratios() As String = {"16:9", "16:10", "4:3", "5:4", "14:10", VlcControl1.Width & ":" & VlcControl1.Height}
        For i As Integer = 0 To items.Length - 1
            ' Items are matched by reference to sender, so exactly the clicked item ends up
            ' checked and only its ratio is applied.
            items(i).Checked = items(i) Is sender
            If items(i) Is sender Then VlcControl1.Video.AspectRatio = ratios(i)
        Next
        FormatpigiToolStripMenuItem.Checked = False
    End Sub

    Private Sub GProCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GProCodeToolStripMenuItem.Click
        ' As an owned form, FormGPro stays above this window and is minimized and closed together
        ' with it.
        Me.AddOwnedForm(FormGPro)
        FormGPro.Show()
    End Sub

    ''' <summary>
    ''' Hover swaps Button13 between images 16 and 17 of its image list. Button14 and Button15 below
    ''' do the same with their own pairs.
    ''' </summary>
    Private Sub Button13_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.MouseEnter
        Button13.ImageIndex = 17
    End Sub

    Private Sub Button13_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.MouseLeave
        Button13.ImageIndex = 16
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        FullScToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on DropDownOpening, so the Exit item's image is set
    ''' again each time the File menu opens.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.DropDownOpening
        ToolStripMenuItem3.Image = My.Resources.CloseExit
    End Sub

    ''' <summary>
    ''' File > Open: always through the file dialog, as Button5 opens it.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        TextBox4.Text = ""
        Button5_Click_1(sender, e)
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Automatic, Wasapi and DirectSound form one choice. The string saved in AudioMoDefault is the
    ''' only record of it, and the three Checked flags mirror it.
    ''' </summary>
    Private Sub AutomaticToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticToolStripMenuItem.Click
        My.Settings.AudioMoDefault = "Automatic"
        My.Settings.Save()
        AutomaticToolStripMenuItem.Checked = True
        WasapiToolStripMenuItem.Checked = False
        DirectSoundToolStripMenuItem.Checked = False
    End Sub

    Private Sub WasapiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WasapiToolStripMenuItem.Click
        My.Settings.AudioMoDefault = "Wasapi"
        My.Settings.Save()
        AutomaticToolStripMenuItem.Checked = False
        WasapiToolStripMenuItem.Checked = True
        DirectSoundToolStripMenuItem.Checked = False
    End Sub

    Private Sub DirectSoundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DirectSoundToolStripMenuItem.Click
        My.Settings.AudioMoDefault = "DirectSound"
        My.Settings.Save()
        AutomaticToolStripMenuItem.Checked = False
        WasapiToolStripMenuItem.Checked = False
        DirectSoundToolStripMenuItem.Checked = True
    End Sub

    Private Sub ZeroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeroToolStripMenuItem.Click, MoreNormalToolStripMenuItem.Click
        ' All three speed handlers do nothing unless a video is playing. Each then shows the new
        ' rate in the VlcText overlay with two decimals, e.g. 1.1 appears as "Speed:1.10x", and
        ' starts Timer5.
        If VlcControl1.IsPlaying = False Then Exit Sub
        VlcControl1.Rate = 1
        VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", VlcControl1.Rate) & "x"
        ' A new Font is created only when the size differs, so repeated presses don't allocate one
        ' each time.
        If VlcText.Label1.Font.Size <> 18 Then VlcText.Label1.Font = New Font("Verdana", 18, FontStyle.Bold)
        Me.AddOwnedForm(VlcText) : VlcText.Show()
        VlcText.Left = Me.Left + Me.Width - 210 : VlcText.Top = Me.Top + 80
        VlcText.BringToFront()
        Timer5.Start()
    End Sub

    Private Sub PlusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlusToolStripMenuItem.Click, MoreSpeedToolStripMenuItem.Click
        If VlcControl1.IsPlaying = False Then Exit Sub
        ' There is no upper bound here: each press adds 0.1 to the current rate.
        VlcControl1.Rate += 0.1
        VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", VlcControl1.Rate) & "x"
        If VlcText.Label1.Font.Size <> 18 Then VlcText.Label1.Font = New Font("Verdana", 18, FontStyle.Bold)
        Me.AddOwnedForm(VlcText) : VlcText.Show()
        VlcText.Left = Me.Left + Me.Width - 210 : VlcText.Top = Me.Top + 80
        VlcText.BringToFront()
        Timer5.Start()
    End Sub

    Private Sub MinusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinusToolStripMenuItem.Click, MoreLessSpeedToolStripMenuItem.Click
        If VlcControl1.IsPlaying = False Then Exit Sub
        ' The floor is 0.1, so a rate of 0.15 becomes 0.1 rather than 0.05, and zero or negative
        ' rates are never set.
        VlcControl1.Rate = Math.Max(0.1, VlcControl1.Rate - 0.1)
        VlcText.Label1.Text = "Speed:" & String.Format("{0:0.00}", VlcControl1.Rate) & "x"
        If VlcText.Label1.Font.Size <> 18 Then VlcText.Label1.Font = New Font("Verdana", 18, FontStyle.Bold)
        Me.AddOwnedForm(VlcText) : VlcText.Show()
        VlcText.Left = Me.Left + Me.Width - 210 : VlcText.Top = Me.Top + 80
        VlcText.BringToFront()
        Timer5.Start()
    End Sub

    ''' <summary>
    ''' Keys, as on the second screen (Form4): Ctrl+N normal speed, Ctrl+B slower, Ctrl+M faster,
    ''' Space play/pause.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The Ctrl combinations are tested first, so any other key with Ctrl still falls through
        ' to the Space test. The EventArgs handed on are the key event's own.
        If e.Control AndAlso e.KeyCode = Keys.N Then
            ZeroToolStripMenuItem_Click(sender, e)
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.B Then
            MinusToolStripMenuItem_Click(sender, e)
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.M Then
            PlusToolStripMenuItem_Click(sender, e)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Space Then
            ' Space goes to VlcControl1_MouseClick with Nothing for its event args, so that
            ' handler must not read e.
            VlcControl1_MouseClick(sender, Nothing)
            e.Handled = True
        End If
    End Sub

    Private Sub ActivateUsbStickToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivateUsbStickToolStripMenuItem.Click
        ' Turning the USB stick option on also clears the Stream option. Turning it off leaves
        ' Stream as it is.
        If Not ActivateUsbStickToolStripMenuItem.Checked Then
            ActivateUsbStickToolStripMenuItem.Checked = True
            StreamToolStripMenuItem.Checked = False
        Else
            ActivateUsbStickToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes every top-level subfolder, with all its contents, of a folder chosen under a path
    ''' containing "\SubsPlayerVideo". Files lying directly in the chosen folder are kept. For
    ''' "E:\SubsPlayerVideo", the folders E:\SubsPlayerVideo\A and \B are removed.
    ''' </summary>
    Private Sub UsbStickDelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsbStickDelToolStripMenuItem.Click
        MsgBox(UsbString, , "Subs Player")
        Dim StrPth As String
        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            StrPth = FolderBrowserDialog1.SelectedPath
            ' The test is a substring match, so any path with that segment anywhere in it passes,
            ' including deeper folders.
            If StrPth.Contains(IO.Path.DirectorySeparatorChar & "SubsPlayerVideo") Then
                For Each dir As String In My.Computer.FileSystem.GetDirectories(StrPth, FileIO.SearchOption.SearchTopLevelOnly, "*")
                    Try
                    ' A new access-control object is applied to each folder before deletion. Where
                    ' the platform has no ACL support, the exception is swallowed and the deletion
                    ' still runs.
                    Dim everyoneAccount As New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing) 'Gets the "everyone" account
                    Dim directory As New DirectoryInfo(dir)
                    Dim directorySecurity As New DirectorySecurity 'creates new directory security
                    directorySecurity.RemoveAccessRule(New FileSystemAccessRule(everyoneAccount, FileSystemRights.FullControl, InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Deny)) 'sets security
                    directory.SetAccessControl(directorySecurity) 'Save directory
                    Catch ex As Exception When TypeOf ex Is PlatformNotSupportedException Or TypeOf ex Is NotImplementedException ' no NTFS ACLs off Windows: the step is skipped
                    End Try
                    My.Computer.FileSystem.DeleteDirectory(dir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Next
                MsgBox("Ok", , "Subs Player")
            Else
                MsgBox(UsbString1, , "Subs Player")
                Exit Sub
            End If
        End If
    End Sub

    Private Sub Button14_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.MouseEnter
        Button14.ImageIndex = 15
    End Sub

    Private Sub Button14_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.MouseLeave
        Button14.ImageIndex = 14
    End Sub

    Private Sub Button15_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.MouseEnter
        Button15.ImageIndex = 13
    End Sub

    Private Sub Button15_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.MouseLeave
        Button15.ImageIndex = 12
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Try
            ' The delay is stepped by 100000 per click to match the 0.1 added to the label. The
            ' label text is converted to a number, changed, and written back. A text that can't be
            ' converted raises an error, and the empty Catch ignores it.
            VlcControl1.SubTitles.Delay += 100000
            Label9.Text += 0.1
        Catch : End Try
    End Sub
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Try
            VlcControl1.SubTitles.Delay -= 100000
            Label9.Text -= 0.1
        Catch : End Try
    End Sub
    Private Sub Label9_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.DoubleClick
        ' A double-click sets the delay and its label back to zero together.
        VlcControl1.SubTitles.Delay = 0
        Label9.Text = "0,0"
    End Sub

    Private Sub Qual1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Qual1.Click
        ' Qual1 to Qual4 form one choice. Any pick also turns on the USB stick option and selects
        ' Codec1, but it doesn't clear Stream the way the USB stick item does.
        Qual1.Checked = True
        Qual2.Checked = False
        Qual3.Checked = False
        Qual4.Checked = False
        ActivateUsbStickToolStripMenuItem.Checked = True
        Codec1.Checked = True
        Codec2.Checked = False
    End Sub

    Private Sub Qual2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Qual2.Click
        Qual1.Checked = False
        Qual2.Checked = True
        Qual3.Checked = False
        Qual4.Checked = False
        ActivateUsbStickToolStripMenuItem.Checked = True
        Codec1.Checked = True
        Codec2.Checked = False
    End Sub

    Private Sub Qual3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Qual3.Click
        Qual1.Checked = False
        Qual2.Checked = False
        Qual3.Checked = True
        Qual4.Checked = False
        ActivateUsbStickToolStripMenuItem.Checked = True
        Codec1.Checked = True
        Codec2.Checked = False
    End Sub

    Private Sub Qual4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Qual4.Click
        Qual1.Checked = False
        Qual2.Checked = False
        Qual3.Checked = False
        Qual4.Checked = True
        ActivateUsbStickToolStripMenuItem.Checked = True
        Codec1.Checked = True
        Codec2.Checked = False
    End Sub

    Private Sub Codec1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Codec1.Click
        ' Codec1 and Codec2 are a pair, and picking either one also turns on the USB stick option.
        Codec1.Checked = True
        Codec2.Checked = False
        ActivateUsbStickToolStripMenuItem.Checked = True
    End Sub

    Private Sub Codec2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Codec2.Click
        Codec1.Checked = False
        Codec2.Checked = True
        ActivateUsbStickToolStripMenuItem.Checked = True
    End Sub

    Private Sub EnableGPro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableGPro.Click
        EnablePro()
    End Sub

    Private Sub SExploDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SExploDoc.Click
        ' The colon-joined statements on each side belong to the If and Else branches, so the
        ' Checked flag and ExploDock always change together before the save.
        If SExploDoc.Checked Then SExploDoc.Checked = False : My.Settings.ExploDock = False _
        Else SExploDoc.Checked = True : My.Settings.ExploDock = True
        My.Settings.Save()
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Application.OpenForms.OfType(Of Explorer1).Any Then
            ' When Explorer1 is open and neither window is maximized, CheckIfInForeground is asked
            ' about Explorer1 whenever this window is activated.
            If Me.Tag.ToString <> "Maximized" And Explorer1.Tag.ToString <> "Maximized" Then CheckIfInForeground(Explorer1)
        End If
    End Sub

    ''' <summary>
    ''' Docked companions follow a move the user makes (this window active), as on the second
    ''' screen: Explorer1 2 px to the right, FormList 2 px below, the VlcText message inside. Not
    ''' while this window or the companion is maximized.
    ''' </summary>
    Private Sub Form1_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ' The companions follow only while this window is active, so moves made in code don't drag
        ' them. CStr turns a missing Tag into "" rather than failing.
        If Form.ActiveForm IsNot Me OrElse CStr(Me.Tag) = "Maximized" Then Exit Sub
        If Me.OwnedForms.OfType(Of Explorer1).Any AndAlso My.Settings.ExploDock AndAlso CStr(Explorer1.Tag) <> "Maximized" Then
            Explorer1.Top = Me.Top
            Explorer1.Left = Me.Left + Me.Width + 2
        End If
        If Me.OwnedForms.OfType(Of FormList).Any AndAlso FormList.WindowState <> FormWindowState.Maximized Then
            FormList.Top = Me.Top + Me.Height + 2
            FormList.Left = Me.Left
        End If
        If Application.OpenForms.OfType(Of VlcText).Any Then
            ' These are the same offsets the speed handlers use, so the overlay keeps its place
            ' while the window moves.
            VlcText.Left = Me.Left + Me.Width - 210
            VlcText.Top = Me.Top + 80
        End If
    End Sub

    ''' <summary>
    ''' At start the playlist and Subs Player Explorer open again if they were open at the last
    ''' close (FormClosing records them), through their own menu items.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Each item is clicked only if it isn't already checked, so a companion that is already
        ' open isn't toggled again.
        If My.Settings.FormListCheck And Not ListToolStripMenuItem.Checked Then ListToolStripMenuItem_Click(sender, e)
        If My.Settings.ExpolrerCheck And Not ToolStripMenuItem8.Checked Then ToolStripMenuItem8_Click(sender, e)
    End Sub

    Private Sub SimplyMixer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimplyMixer.Click
        ' MusicPlayer is shown without an owner, unlike the other companion windows, so it neither
        ' follows nor minimizes with this form.
        MusicPlayer.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's components are released first. MyBase.Dispose runs in Finally, so the
        ' base form is disposed even if that step throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
