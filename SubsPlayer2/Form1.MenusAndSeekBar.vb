' Handles Form1's menu commands and its seek and volume slider events: playback method and
' deinterlace choices, audio channels and output device, subtitle and language selection,
' snapshots, 10-second skips and an online update check. Playback follows one of two paths, chosen
' by whether _soundOut is set. One is a CSCore sound output whose WaveSource is positioned with a
' TimeSpan; the other is the VLC control, whose Time is in milliseconds. TrackBar1 holds the
' position in whole seconds and TrackBar2 the volume; seeking mutes the audio, and later handlers
' restore the volume from TrackBar2 unless Button4's image index is 10. Choices that persist go to
' My.Settings and are saved at once, and the language and device submenus are rebuilt each time
' they drop down.
Imports System.IO
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports System.Threading.Thread
Imports System.Timers
Imports System.Windows.Forms
Imports CSCore
Imports CSlider
Imports System.Management
Imports Microsoft.Win32
Imports TagLib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Form7 becomes owned by this form, so it stays above it and is minimized and closed along
    ''' with it.
    ''' </summary>
    Private Sub SubsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubsToolStripMenuItem.Click
        Me.AddOwnedForm(Form7)
        Form7.Show()

    End Sub

    Private Sub MemplayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MemplayToolStripMenuItem.Click
        ' Both stored position settings are set to empty and saved before the confirmation message
        ' appears.
        My.Settings.PlayPos = ""
        My.Settings.PlPosExpl = ""
        My.Settings.Save()
        MsgBox(MgItem10, MsgBoxStyle.OkOnly, "Subs Player")
    End Sub

    ''' <summary>
    ''' Meth1 to Meth7 act as one radio group. Clicking an unchecked item checks it and
    ''' StreamToolStripMenuItem and clears the rest; clicking the checked item changes nothing, and
    ''' no setting is saved here.
    ''' </summary>
    Private Sub Meth4ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Meth4ToolStripMenuItem.Click
        If Meth4ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth3ToolStripMenuItem.Checked = False
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = True
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Meth5ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Meth5ToolStripMenuItem.Click
        If Meth5ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth3ToolStripMenuItem.Checked = False
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = True
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = False

        End If
    End Sub

    Private Sub Meth6ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Meth6ToolStripMenuItem.Click
        If Meth6ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth3ToolStripMenuItem.Checked = False
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = True
            Meth7ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Meth7ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Meth7ToolStripMenuItem.Click
        If Meth7ToolStripMenuItem.Checked = False Then
            StreamToolStripMenuItem.Checked = True
            Meth3ToolStripMenuItem.Checked = False
            Meth1ToolStripMenuItem.Checked = False
            Meth2ToolStripMenuItem.Checked = False
            Meth4ToolStripMenuItem.Checked = False
            Meth5ToolStripMenuItem.Checked = False
            Meth6ToolStripMenuItem.Checked = False
            Meth7ToolStripMenuItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The deinterlace items store -1, 1 or 0 in My.Settings.Deinter and save at once; the guard
    ''' skips the write when the item is already checked.
    ''' </summary>
    Private Sub Deinter1ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Deinter1ToolStripMenuItem.Click
        If Deinter1ToolStripMenuItem.Checked = False Then
            My.Settings.Deinter = -1
            My.Settings.Save()
            Deinter1ToolStripMenuItem.Checked = True
            Deinter2ToolStripMenuItem.Checked = False
            Deinter3ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Deinter2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Deinter2ToolStripMenuItem.Click
        If Deinter2ToolStripMenuItem.Checked = False Then
            My.Settings.Deinter = 1
            My.Settings.Save()
            Deinter1ToolStripMenuItem.Checked = False
            Deinter2ToolStripMenuItem.Checked = True
            Deinter3ToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Deinter3ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Deinter3ToolStripMenuItem.Click
        If Deinter3ToolStripMenuItem.Checked = False Then
            My.Settings.Deinter = 0
            My.Settings.Save()
            Deinter1ToolStripMenuItem.Checked = False
            Deinter2ToolStripMenuItem.Checked = False
            Deinter3ToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub SnapshotToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SnapshotToolStripMenuItem.Click
        ' The name is a fixed prefix followed by a local timestamp in yyyyMMdd_HHmmss form, so
        ' snapshots taken in different seconds get different files on the desktop.
        Dim filenam As String
        filenam = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) + "/subs_player_snap_" +
                  DateTime.Now.ToString("yyyyMMdd_HHmmss") + ".jpg"
        Dim info As FileInfo = New FileInfo(filenam)
        VlcControl1.VlcMediaPlayer.TakeSnapshot(info)
    End Sub

    ''' <summary>
    ''' Hovering enlarges the volume thumb to 12x12 and switches to the orange palette; MouseLeave
    ''' shrinks it back to 1x4 and restores the green one.
    ''' </summary>
    Private Sub TrackBar2_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar2.MouseEnter
        TrackBar2.ElapsedInnerColor = Color.FromArgb(170, 80, 20)
        TrackBar2.ElapsedPenColorBottom = Color.FromArgb(100, 60, 10)
        TrackBar2.ElapsedPenColorTop = Color.FromArgb(170, 80, 20)
        TrackBar2.ThumbInnerColor = Color.FromArgb(190, 70, 30)
        TrackBar2.ThumbOuterColor = Color.FromArgb(190, 190, 190)
        TrackBar2.ThumbPenColor = Color.FromArgb(190, 70, 30)
        TrackBar2.ThumbSize = New Drawing.Size(12, 12)
        TrackBar2.ThumbRoundRectSize = New Drawing.Size(12, 12)
        ToolTip1.SetToolTip(TrackBar2, LangVolume)
    End Sub

    Private Sub TrackBar2_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar2.MouseLeave
        ' Any exception while restyling or setting the volume is swallowed, so a failing output
        ' leaves the slider redrawn and the volume unchanged.
        Try
            TrackBar2.ElapsedInnerColor = Color.FromArgb(0, 80, 50)
            TrackBar2.ElapsedPenColorBottom = Color.FromArgb(0, 64, 0)
            TrackBar2.ElapsedPenColorTop = Color.FromArgb(0, 80, 50)
            TrackBar2.ThumbInnerColor = Color.FromArgb(0, 70, 20)
            TrackBar2.ThumbOuterColor = Color.FromArgb(190, 190, 190)
            TrackBar2.ThumbPenColor = Color.FromArgb(0, 70, 20)
            TrackBar2.ThumbSize = New Drawing.Size(1, 4)
            TrackBar2.ThumbRoundRectSize = New Drawing.Size(1, 1)

            ' The new volume is applied when the pointer leaves the slider. Focus first returns to
            ' the video control; then, unless Button4's image index is 10, the value goes to
            ' whichever output is active.
            VlcControl1.Focus()
            If Not Button4.ImageIndex = 10 Then
                If Not _soundOut Is Nothing Then
                    ' CSCore takes a float volume where 1 is full, so the slider is divided by
                    ' 125; a value of 100 gives 0.8. VLC takes the integer value unchanged.
                    _soundOut.Volume = Convert.ToSingle(TrackBar2.Value / 125)
                Else
                    VlcControl1.Audio.Volume = TrackBar2.Value
                End If

            End If
        Catch
        End Try
    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles TrackBar1.Scroll
        ' Seeking happens only while TrackBar1 has focus.
        If TrackBar1.Focused Then
            If Not _soundOut Is Nothing Then
                ' PosScroll keeps the scroll target so that TrackBar1_ValueChanged can tell this
                ' seek apart from other value changes. The audio is muted for the jump and comes
                ' back from TrackBar2 in ValueChanged or MouseLeave.
                PosScroll = e.NewValue
                ' The slider counts seconds, so a value of 95 becomes a 95,000 ms TimeSpan.
                Dim ts As TimeSpan = TimeSpan.FromMilliseconds(TrackBar1.Value * 1000)
                _soundOut.Volume = 0
                _soundOut.WaveSource.SetPosition(ts)


            Else
                PosScroll = e.NewValue
                VlcControl1.Audio.Volume = 0
                ' VLC's Time is in milliseconds, so the same seconds-to-milliseconds scaling
                ' applies.
                VlcControl1.Time = TrackBar1.Value * 1000
            End If
        End If
    End Sub

    Private Sub UpdatePlToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles UpdatePlToolStripMenuItem.Click

        ' The outer Try turns any failure into the "Error 5" message: both downloads failing, an
        ' unparsable reply or a malformed version.
        Try

            Dim apot As String = ""
            Dim VersPubl As String

            Try

                ' Badree's result forms the start of the request address and DateProAdress
                ' completes it; if anything in this block throws, the Catch repeats the work
                ' against the second address.
                Dim it As String = Badree("8qqcd4??8^i[*<*q8z<zx<^?dck]}()()_(")

                Dim url As String = it & DateProAdress

                ' Each request has a 5 second timeout, and .Result blocks the UI thread until the
                ' reply arrives or the request fails.
                Using hc = New HttpClient() With {
        .Timeout = TimeSpan.FromMilliseconds(5000)
    }

                dim st = hc.GetStreamAsync(url).Result

                Dim sr As New IO.StreamReader(st)

                apot = sr.ReadToEnd

                st.Dispose
                sr.Dispose
                hc.Dispose
                End Using

                Dim separator2 = New [String]() {vbLf}
                Dim elementara2 As String() = apot.Split(separator2, System.StringSplitOptions.None)

                For Each element In elementara2
                    Dim element2 As String() = element.Split(New Char() {"^"c})
                    ' A line with fewer than four fields throws here before any later line is
                    ' checked. In the first attempt that moves to the Catch; in the second it
                    ' reaches the outer Catch. If no line matches, apot keeps the whole reply.
                    If (element2(3).ToString = My.Application.Info.Version.ToString) Then
                        apot = element
                        Exit For
                    End If
                Next

            Catch
                ' Fallback path: the same request and parsing, using DateProAdress1 alone as the
                ' address.
                Dim it As String = DateProAdress1
                Dim url As String = it

                Using hc = New HttpClient() With {
        .Timeout = TimeSpan.FromMilliseconds(5000)
    }
                dim st = hc.GetStreamAsync(url).Result

                Dim sr As New IO.StreamReader(st)
                apot = sr.ReadToEnd
                st.Dispose
                sr.Dispose
                hc.Dispose
                End Using
                Dim separator2 = New [String]() {vbLf}
                Dim elementara2 As String() = apot.Split(separator2, System.StringSplitOptions.None)

                For Each element In elementara2
                    Dim element2 As String() = element.Split(New Char() {"^"c})
                    If (element2(3).ToString = My.Application.Info.Version.ToString) Then
                        apot = element
                        Exit For
                    End If
                Next

            End Try

            VersPubl = apot.Split("^"c)(1)

            VersPubl = VersPubl.Replace(".", "")

            Dim a As String

            Dim assembly As System.Reflection.Assembly =
                System.Reflection.Assembly.GetExecutingAssembly()

            Dim assemblyName As System.Reflection.AssemblyName =
                assembly.GetName()

            a = assemblyName.Version.ToString().Replace(".", "")


            ' A malformed published version string throws here, and that lands in the outer Catch.
            Dim cur As System.Version = New System.Version(apot.Split("^"c)(1).Trim())

            Dim cur2 As System.Version = assemblyName.Version

            If cur > cur2 Then

                ' On Yes the user is told, the download page opens in the default browser and the
                ' application exits; on No nothing more happens.
                If MsgBox(MgItem11 & VersPubl & "." & vbCrLf & MgItem12, MsgBoxStyle.YesNo, "Subs Player") _
           = vbYes Then
                    MsgBox(MgItem13, MsgBoxStyle.OkOnly, "Subs Player")

                    System.Diagnostics.Process.Start("https://downloads.example/files/")

                    Application.Exit()


                End If

            Else
                ' Reached when the published version is equal or lower, which includes the case
                ' where it matches the running build.
                MsgBox(MgItem14, MsgBoxStyle.OkOnly, "Subs Player")
            End If


        Catch ex As Exception

        MsgBox("Error 5", MsgBoxStyle.OkOnly, "Subs Player")
        End Try
    End Sub

    ''' <summary>
    ''' Help, as on the second screen (Form4): "Γιατί υπάρχει" and "Συχνές Ερωτήσεις" (Greek only)
    ''' put their texts into Form2, "Άδεια" shows Form2 (the licence), "Περί" the about box.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem5.Click
        Me.AddOwnedForm(Form2)
        Form2.Show()
        Dim comments As String = "Πολλοί μεταφραστές έχουν σταματήσει να μεταφράζουν λόγω της αγανάκτησης που προκαλεί η καπήλευση των υποτίτλων τους από άτομα που αλλοιώνοντας τα credits παρουσίαζαν τους υπότιτλους ως δικούς τους." & vbCrLf & "Ο κόσμος δεν μάθαινε ποτέ ποια είναι η πηγή του υπότιτλου. Αγανάκτησης επειδή κάποιος κέρδιζε από τον δικό τους κόπο, ακόμα κι αν αυτό που εισέπραττε ήταν ασήμαντο." & ChrW(&H200B) & vbCrLf & "Δεν θέλουμε να μπούμε σε αντιπαράθεση με κανέναν και ο λόγος που ανοίξαμε το translatorsforum.example είναι η αγάπη μας για τη μετάφραση. Στο φόρουμ μας συγκεντρώνουμε υλικό από διάφορους μεταφραστές, ερασιτέχνες και επαγγελματίες, το οποίο θα είναι πάντα διαθέσιμο ΔΩΡΕΑΝ για όποιον θέλει να μάθει πόσο μαγικός είναι ο κόσμος του μεταφραστή." & vbCrLf & "Δεν θέλουμε να ανταγωνιστούμε κανέναν και αυτός είναι ο λόγος που δεν ανεβάζουμε υπότιτλους στο φόρουμ αυτό." & vbCrLf & "Όμως, είμαστε κι εμείς μεταφραστές και η αγανάκτηση -οργή πολλές φορές- απέναντι σε όποιον θέλησε να εκμεταλλευτεί ή εκμεταλλεύεται τη δουλειά μας, ξεχειλίζει και σε εμάς. Μπορεί να ανεχτήκαμε σιωπηλά όλα όσα συνέβαιναν λόγω της αγάπης μας για αυτό το χόμπι, αλλά τώρα είμαστε σε θέση να προστατεύσουμε το έργο μας." & vbCrLf & "Η κωδικοποίηση υποτίτλων και η αναπαραγωγή τους μόνο μέσω ειδικού player ΕΙΝΑΙ ΓΕΓΟΝΟΣ. Όπως προσφέρουμε κανόνες γραμματικής, κανόνες επιμέλειας και βοήθεια στη χρήση των μεταφραστικών προγραμμάτων, έτσι προσφέρουμε και τον player στη διάθεση όλων σας." & vbCrLf & "Όποια ομάδα ή μεταφραστής θελήσει λεπτομέρειες χρήσης της κωδικοποίησης, ας έρθει σε επαφή με τον @forumadmin" & vbCrLf & "Το φόρουμ θα έχει υποστηρικτικό ρόλο σε όποιον χρειαστεί βοήθεια στη χρήση, είτε είναι μεταφραστής είτε είναι τελικός χρήστης." & ChrW(&H200B)
        ' Form2 is shown first and its text box filled afterwards; the assignment replaces any
        ' earlier text, so one window serves both help texts.
        Form2.TextBox1.Text = comments
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem6.Click
        Me.AddOwnedForm(Form2)
        Form2.Show()
        Dim comments As String = "Τι είναι;" & vbCrLf & "Ένας player αναπαραγωγής υποτίτλων." & vbCrLf & vbCrLf & "Αναπαράγει κανονικούς υπότιτλους;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Αναπαράγει κωδικοποιημένους υπότιτλους;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Είναι απαραίτητη η χρήση του για την αναπαραγωγή κωδικοποιημένων υποτίτλων;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Είναι επικίνδυνος για τον υπολογιστή;" & vbCrLf & "Όχι, έχει ελεγχθεί από την google και είναι virus free." & vbCrLf & vbCrLf & "Είναι παράνομο λογισμικό;" & vbCrLf & "Όχι, είναι μια απλή εφαρμογή αναπαραγωγής." & vbCrLf & vbCrLf & "'Παίζει' στην τηλεόραση;" & vbCrLf & "Ναι, αν συνδεθεί με υπολογιστή ή tv box με λειτουργικό windows ή μέσω του οικιακού δικτύου σε τηλεόραση Android. Όχι, απευθείας από usb stick ή σκληρό δίσκο." & vbCrLf & vbCrLf & "Πώς βλέπω;" & vbCrLf & "Ως συνήθως, βίντεο και υπότιτλος στον ίδιο φάκελο και με το ίδιο όνομα. Άνοιγμα μέσα από τον player." & vbCrLf & vbCrLf & "Ο κωδικοποιημένος υπότιτλος θα υποστηρίζεται διαρκώς από τον Subs Player;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Τι άλλα πλεονεκτήματα έχει;" & vbCrLf & "Μέσω του Subs Player Explorer μπορείς να δεις online επιλεγμένα βίντεο σε άριστη ποιότητα, χωρίς να κατεβάσεις τίποτα στον υπολογιστή σου. Επίσης, σου δίνονται link για να κατεβάσεις υπότιτλους και για να βρεις το βίντεο με ένα κλικ. Ακόμη, μπορείς να στριμάρεις εικόνα ή ήχο και μέσω του οικιακού δικτύου να δεις το αγαπημένο σου θέαμα ή να ακούσεις την αγαπημένη σου μουσική σε συσκευές android." & vbCrLf & vbCrLf
        Form2.TextBox1.Text = comments
    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem7.Click
        ' Shows Form2 without making it owned and without setting TextBox1.
        Form2.Show()
    End Sub

    Private Sub ΠερίToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ΠερίToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub


    Private Sub SubMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles SubMenuItem.Click

        ' Clearing FileName keeps the previous choice from being preselected. A cancelled dialog
        ' returns before Subtitle_Path changes.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Subtitles File(s)|*.srt;*.ass;*.ssa"

        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return
        End If
        Subtitle_Path = OpenFileDialog1.FileName

        ' While playback is running, TextBox5's text is copied into TextBox4 and Button5_Click_1
        ' runs with the same arguments; otherwise the new path is only stored.
        If VlcControl1.IsPlaying Then
            TextBox4.Text = TextBox5.Text
            Button5_Click_1(sender, e)
        End If
    End Sub

    Private Sub EqualizerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles EqualizerToolStripMenuItem.Click
        Me.AddOwnedForm(EqualizerForm)
        EqualizerForm.Show()
        ' Checked tracks the equalizer state: an unchecked item opens the form and checks itself,
        ' and a checked one closes the form and clears itself.
        If Not EqualizerToolStripMenuItem.Checked Then
            Me.AddOwnedForm(EqualizerForm)
            EqualizerForm.Show()
            EqualizerToolStripMenuItem.Checked = True
        Else
            EqualizerForm.Close()
            EqualizerToolStripMenuItem.Checked = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' The equalizer button reuses the menu item's toggle, so both act through the single
        ' Checked flag.
        EqualizerToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Hover swaps Button2's image between index 15 and 14; Button11 and Button12 use the pairs 1/0
    ''' and 3/2 the same way.
    ''' </summary>
    Private Sub Button2_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.MouseEnter
        Button2.ImageIndex = 15
    End Sub

    Private Sub Button2_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.MouseLeave
        Button2.ImageIndex = 14
    End Sub

    Private Sub Button11_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.MouseEnter
        Button11.ImageIndex = 1
    End Sub

    Private Sub Button11_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.MouseLeave
        Button11.ImageIndex = 0
    End Sub

    Private Sub Button12_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.MouseEnter
        Button12.ImageIndex = 3
    End Sub

    Private Sub Button12_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.MouseLeave
        Button12.ImageIndex = 2

    End Sub

    ''' <summary>
    ''' Skips back 10 seconds only when the position is past 13 seconds, so the jump lands at 3
    ''' seconds or later: at 20 s it goes to 10 s, and at 12 s nothing happens. TrackBar1 moves by
    ''' 10 because it counts seconds.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        Try
            If _soundOut Is Nothing Then
                If VlcControl1.Time > 13000 Then
                    VlcControl1.Time -= 10000
                    TrackBar1.Value -= 10
                End If
            Else
                If _soundOut.WaveSource.GetPosition.TotalMilliseconds > 13000 Then
                    ' For CSCore the target comes from the slider, not the stream: a slider value
                    ' of 40 gives 30,000 ms. Any exception in this handler is ignored.
                    Dim ts As TimeSpan = TimeSpan.FromMilliseconds(TrackBar1.Value * 1000 - 10000)
                    _soundOut.WaveSource.SetPosition(ts)
                    TrackBar1.Value -= 10
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Skips forward only between 3 s and Length minus 13 s, so the jump lands at least 3 s before
    ''' the end. With a 600,000 ms file, the last allowed start is just under 587,000 ms.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.Click
        Try
            If _soundOut Is Nothing Then
                If VlcControl1.Time > 3000& And VlcControl1.Time < VlcControl1.Length - 13000& Then
                    VlcControl1.Time += 10000
                    TrackBar1.Value += 10
                End If
            Else
                ' CSCore uses TotalMillSec as the length and has no lower bound here; the target
                ' is the slider's seconds plus 10, so 40 gives 50,000 ms.
                If _soundOut.WaveSource.GetPosition.TotalMilliseconds < TotalMillSec - 13000 Then
                    Dim ts As TimeSpan = TimeSpan.FromMilliseconds(TrackBar1.Value * 1000 + 10000)
                    _soundOut.WaveSource.SetPosition(ts)
                    TrackBar1.Value += 10
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The channel items always set and save their value, even when already checked; ChanVlc gets
    ''' 1, 2, 6 or 8 to match the item clicked.
    ''' </summary>
    Private Sub Ch1ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ch1ToolStripMenuItem.Click
        Ch1ToolStripMenuItem.Checked = True
        Ch2ToolStripMenuItem.Checked = False
        Ch6ToolStripMenuItem.Checked = False
        Ch8ToolStripMenuItem.Checked = False
        My.Settings.ChanVlc = 1
        My.Settings.Save()
    End Sub

    Private Sub Ch2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ch2ToolStripMenuItem.Click
        Ch1ToolStripMenuItem.Checked = False
        Ch2ToolStripMenuItem.Checked = True
        Ch6ToolStripMenuItem.Checked = False
        Ch8ToolStripMenuItem.Checked = False
        My.Settings.ChanVlc = 2
        My.Settings.Save()
    End Sub

    Private Sub Ch6ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ch6ToolStripMenuItem.Click
        Ch1ToolStripMenuItem.Checked = False
        Ch2ToolStripMenuItem.Checked = False
        Ch6ToolStripMenuItem.Checked = True
        Ch8ToolStripMenuItem.Checked = False
        My.Settings.ChanVlc = 6
        My.Settings.Save()
    End Sub

    Private Sub Ch8ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ch8ToolStripMenuItem.Click
        Ch1ToolStripMenuItem.Checked = False
        Ch2ToolStripMenuItem.Checked = False
        Ch6ToolStripMenuItem.Checked = False
        Ch8ToolStripMenuItem.Checked = True
        My.Settings.ChanVlc = 8
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Hovering thickens the seek bar to 8 and moves focus to the video control; MouseLeave returns
    ''' it to 6 and restores the volume muted during a scroll.
    ''' </summary>
    Private Sub TrackBar1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.MouseEnter
        TrackBar1.PenHeight = 8
        TrackBar1.ElapsedInnerColor = Color.FromArgb(170, 80, 20)
        TrackBar1.ElapsedPenColorBottom = Color.FromArgb(100, 60, 10)
        TrackBar1.ElapsedPenColorTop = Color.FromArgb(170, 80, 20)

        TrackBar1.ThumbSize = New Drawing.Size(1, 8)
        VlcControl1.Focus()

    End Sub

    Private Sub TrackBar1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.MouseLeave
        Try
            TrackBar1.PenHeight = 6
            TrackBar1.ElapsedInnerColor = Color.FromArgb(0, 80, 50)
            TrackBar1.ElapsedPenColorBottom = Color.FromArgb(0, 64, 0)
            TrackBar1.ElapsedPenColorTop = Color.FromArgb(0, 80, 50)
            TrackBar1.ThumbSize = New Drawing.Size(1, 6)

            ' Volume returns here only if Button4's image index is not 10, and for VLC only while
            ' it is playing.
            If Not Button4.ImageIndex = 10 Then
                If Not _soundOut Is Nothing Then


                    _soundOut.Volume = Convert.ToSingle(TrackBar2.Value / 125)
                Else
                    If VlcControl1.IsPlaying Then

                        VlcControl1.Audio.Volume = CInt(TrackBar2.Value)
                    End If
                End If

            End If
        Catch
        End Try

    End Sub

    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TrackBar1.MouseMove
        ' MouseValue is the second under the cursor, shown as hh:mm:ss, so 3725 gives 01:02:05.
        ' TimeSpan.Hours leaves out whole days, so 90,000 s shows as 01:00:00.
        Dim ts As TimeSpan = TimeSpan.FromMilliseconds(TrackBar1.MouseValue * 1000)
        ToolTip1.SetToolTip(TrackBar1, String.Format("{0:D2}:{1:D2}:{2:D2}", ts.Hours, ts.Minutes, ts.Seconds))
    End Sub

    Private Sub TrackBar1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar1.ValueChanged

        ' Volume is restored only while TrackBar1 has focus and its value differs from PosScroll,
        ' the last scroll target. A value equal to that target leaves the audio muted.
        If TrackBar1.Focused Then
            If Not _soundOut Is Nothing Then
                If PosScroll <> TrackBar1.Value AndAlso Button4.ImageIndex <> 10 Then

                    _soundOut.Volume = Convert.ToSingle(TrackBar2.Value / 125)

                End If
            Else
                If VlcControl1.IsPlaying Then

                    If PosScroll <> TrackBar1.Value AndAlso Button4.ImageIndex <> 10 Then

                        VlcControl1.Audio.Volume = CInt(TrackBar2.Value)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub LamgMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles LamgMenuItem.DropDownOpening
        ' The list is cleared and rebuilt on every opening, so .lng files added or removed appear
        ' without a restart. Greek is built in and always comes first.
        LamgMenuItem.DropDownItems.Clear()
        Dim mySubMenu As New ToolStripMenuItem("Ελληνικά")
        mySubMenu.Image = My.Resources.Ελληνικά
        LamgMenuItem.DropDownItems.Add(mySubMenu)
'προσθήκη υποπερίπτωσης
        AddHandler mySubMenu.Click, AddressOf MenuSubItem2_Click
        Dim dirPath As String = Application.StartupPath & "\lang"

        If My.Computer.FileSystem.DirectoryExists(dirPath) Then
            ' Only the top level of the lang folder under the start-up path is searched; if the
            ' folder is missing, Greek is the only entry.
            For Each strFile As String In My.Computer.FileSystem.GetFiles(dirPath, FileIO.SearchOption.SearchTopLevelOnly, "*.lng")
                ' Replace removes ".lng" anywhere in the full path and GetFileName keeps the last
                ' part, so ...\lang\English.lng becomes English. That text is also what gets
                ' compared with My.Settings.MainLang.
                strFile = strFile.Replace(".lng", "")
                Dim mySubMenu2 As New System.Windows.Forms.ToolStripMenuItem(System.IO.Path.GetFileName(strFile))
                ' Seven names get a flag image; any other file name appears without one.
                Select Case mySubMenu2.Text
                    Case "Deutsch" : mySubMenu2.Image = My.Resources.Deutsch
                    Case "English" : mySubMenu2.Image = My.Resources.English
                    Case "Française" : mySubMenu2.Image = My.Resources.Française
                    Case "Italiano" : mySubMenu2.Image = My.Resources.Italiano
                    Case "Português" : mySubMenu2.Image = My.Resources.Português
                    Case "Spanish" : mySubMenu2.Image = My.Resources.Spanish
                    Case "Russian" : mySubMenu2.Image = My.Resources.russian
                End Select
                LamgMenuItem.DropDownItems.Add(mySubMenu2)
'προσθήκη υποπερίπτωσης
                AddHandler mySubMenu2.Click, AddressOf MenuSubItem2_Click

            Next
        End If


        ' Check marks are set only when the sender is a ToolStripMenuItem. Each item whose text
        ' equals MainLang is checked, and none is checked if nothing matches.
        If TypeOf (sender) Is ToolStripMenuItem Then
            For Each item As ToolStripMenuItem In LamgMenuItem.DropDownItems
                item.Checked = False
                If item.Text = My.Settings.MainLang Then


                    item.Checked = True
                End If
            Next
        End If
    End Sub
    Private Sub ΉχοςToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles _
        ΉχοςToolStripMenuItem.DropDownOpening
        ' Rebuilt on each opening of the sound menu: "Default" comes first, then each render
        ' endpoint's friendly name, all wired to MenuSubItem4_Click, with the saved AudioSetOut
        ' checked.
        exdirxToolStripMenuItem.DropDownItems.Clear()
        Dim mySubMenu As New System.Windows.Forms.ToolStripMenuItem("Default")
        exdirxToolStripMenuItem.DropDownItems.Add(mySubMenu)
'προσθήκη υποπερίπτωσης
        AddHandler mySubMenu.Click, AddressOf MenuSubItem4_Click
        Dim devices As EndPointDeviceInfo() = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
        For Each device As EndPointDeviceInfo In devices
            Dim mySubMenu2 As New System.Windows.Forms.ToolStripMenuItem(device.FriendlyName)
            exdirxToolStripMenuItem.DropDownItems.Add(mySubMenu2)
'προσθήκη υποπερίπτωσης
            AddHandler mySubMenu2.Click, AddressOf MenuSubItem4_Click
        Next

        If TypeOf (sender) Is System.Windows.Forms.ToolStripMenuItem Then
            For Each item As System.Windows.Forms.ToolStripMenuItem In exdirxToolStripMenuItem.DropDownItems
                item.Checked = False
                If item.Text = My.Settings.AudioSetOut Then
                    item.Checked = True
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Devices are matched by friendly name against a fresh endpoint list. If two share a name the
    ''' first wins, and a device that disappeared after the menu opened saves nothing. Nomo counts
    ''' devices up to the match, so AudioSetOutInt holds its zero-based index, for example "2" for
    ''' the third device.
    ''' </summary>
    Public Sub MenuSubItem4_Click(ByVal sender As Object, ByVal e As EventArgs)

        If CType(sender, System.Windows.Forms.ToolStripMenuItem).Text <> "Default" Then


            Dim Nomo As Integer = 0
            Dim device As EndPointDeviceInfo
            Dim devices As EndPointDeviceInfo() = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
            For Each device In devices
                Nomo += 1
                If CType(sender, System.Windows.Forms.ToolStripMenuItem).Text = device.FriendlyName Then
                    ' The endpoint Id is kept from its last "{" to the end, so an Id of the form
                    ' a.{b} gives {b}. An Id without "{" makes InStrRev return 0, and Mid then
                    ' throws.
                    Dim index As Integer = InStrRev(device.Id, "{")
                    Dim hex As String = Mid(device.Id, index)
                    My.Settings.Hxos = hex
                    My.Settings.Save()
                    ' The value is saved as Hxos and also written as UTF-8 to output.tri in a
                    ' SubsPlayer folder under the special folder that Dir_Path names;
                    ' CreateDirectory does nothing if the folder already exists.
                    My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer")
                    IO.File.WriteAllText(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer\output.tri", hex, Encoding.UTF8)

                    ' Only the clicked item is checked here; marks on other items are replaced
                    ' when the menu is next rebuilt.
                    CType(sender, System.Windows.Forms.ToolStripMenuItem).Checked = True
                    My.Settings.AudioSetOut = device.FriendlyName
                    My.Settings.AudioSetOutInt = CStr(Nomo - 1)
                    My.Settings.Save()
                    Exit For
                End If
            Next

        Else
            ' Choosing Default changes only AudioSetOut; Hxos, AudioSetOutInt and output.tri keep
            ' the values of the last device chosen.
            My.Settings.AudioSetOut = "Default"
            My.Settings.Save()
        End If
    End Sub
    ''' <summary>Form5 sets the Windows default output device, as Form4's twin item opens it.</summary>
    Private Sub DefaultToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DefaultToolStripMenuItem.Click
        Me.AddOwnedForm(Form5)
        Form5.Show()
    End Sub
End Class
