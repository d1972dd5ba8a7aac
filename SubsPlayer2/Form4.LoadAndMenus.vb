' Form4 takes its startup state from Form1: the title, two labels, the trackbar value, the checked
' ratio item and, when Form1's MainLang setting differs, menu captions read from a separator-split
' settings string. Load builds subtitle and audio-track submenus only while Form1's VlcControl1 is
' playing, and wires their clicks to Form1's handlers. Ratio and crop clicks are forwarded to
' Form1's matching items, and every check mark is then copied back. Closing stops Timer1 and
' writes the trackbar value back to Form1, so the two trackbars end up agreeing.
Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WinForms reads CreateParams when the window handle is created, so the CP_NOCLOSE_BUTTON bit
    ''' OR'ed into ClassStyle here is part of the window class from the start, and the other styles
    ''' from the base class are kept.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

    ''' <summary>
    ''' Timer1 is only started in Load while playback runs, and stopping it here ends its ticks with
    ''' the form. Copying the value back means any change made on this trackbar carries over to
    ''' Form1.
    ''' </summary>
    Private Sub Form4_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Stop()
        Form1.TrackBar2.Value = Me.TrackBar2.Value
    End Sub

    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            CenterForm(Me, Nothing)
            Me.Text = Form1.Text

            ' For any MainLang other than the Greek value, items 5 and 6 are hidden because their
            ' texts are fixed Greek strings. Captions come from Form1Lang split on ChrW(160). Only
            ' fields 0, 1, 5–8, 11, 12, 25–27 and 55 are read, so the string needs at least 56
            ' fields. With fewer, words(55) throws, the Catch shows "Error 40." and the rest of
            ' Load is skipped.
            If My.Settings.MainLang <> "Ελληνικά" Then
                ToolStripMenuItem5.Visible = False
                ToolStripMenuItem6.Visible = False

                Dim CurrentLang = My.Settings.Form1Lang
                Dim words() As String = CurrentLang.Split(ChrW(160))

                Me.ToolStripMenuItem1.Text = words(0)
                Me.ΆνοιγμαΒίντεοToolStripMenuItem.Text = words(1)
                Me.ΒίντεοToolStripMenuItem.Text = words(5)
                Me.ΑναλόγίαToolStripMenuItem.Text = words(6)
                Me.ToolStripMenuItem15.Text = words(7)
                Me.ΑποκοπήToolStripMenuItem.Text = words(8)
                Me.ColorToolStripMenuItem.Text = words(11)
                Me.AdjustSubsToolStripMenuItem.Text = words(12)
                Me.ΠρόσθεταToolStripMenuItem.Text = words(25)
                Me.ToolStripMenuItem4.Text = words(26)
                Me.ListToolStripMenuItem.Text = words(27)
                Me.ToolStripMenuItem2.Text = words(55)
                Me.MenuToolStripMenuItem.Text = words(55)
                Me.ΒοήθειαToolStripMenuItem.Visible = False

            End If

            ' At most one ratio item is checked here: the first checked one found on Form1, tested
            ' in the order 15, 10, 11, 12, 13, 14. Crop items 16–21 and None are not synced on
            ' load. If nothing is checked on Form1, nothing is checked here.
            If Form1.ToolStripMenuItem15.Checked = True Then
                ToolStripMenuItem15.Checked = True
            ElseIf Form1.ToolStripMenuItem10.Checked = True Then
                ToolStripMenuItem10.Checked = True
            ElseIf Form1.ToolStripMenuItem11.Checked = True Then
                ToolStripMenuItem11.Checked = True
            ElseIf Form1.ToolStripMenuItem12.Checked = True Then
                ToolStripMenuItem12.Checked = True
            ElseIf Form1.ToolStripMenuItem13.Checked = True Then
                ToolStripMenuItem13.Checked = True
            ElseIf Form1.ToolStripMenuItem14.Checked = True Then
                ToolStripMenuItem14.Checked = True
            End If

            Me.Label4.Text = Form1.Label4.Text
            Me.Label2.Text = Form1.Label2.Text
            TrackBar2.Value = Form1.TrackBar2.Value

            ' The button image follows the trackbar value: 0 gives image 5, 1–40 gives 4, 41–80
            ' gives 9 and 81–125 gives 10. For example, 60 fails the first two tests and matches
            ' the 41–80 branch, giving 9. A value above 125 matches no branch and leaves the
            ' designer's image.
            If TrackBar2.Value = 0 Then
                Button4.ImageIndex = 5
            ElseIf TrackBar2.Value < 41 Then
                Button4.ImageIndex = 4
            ElseIf TrackBar2.Value >= 41 And TrackBar2.Value < 81 Then
                Button4.ImageIndex = 9
            ElseIf TrackBar2.Value >= 81 And TrackBar2.Value <= 125 Then
                Button4.ImageIndex = 10
            End If

            ' The track submenus exist only if playback was running when the form loaded.
            ' Otherwise ΒίντεοToolStripMenuItem gets no subtitle or audio entries, and Timer1 is
            ' not started.
            If Form1.VlcControl1.IsPlaying = True Then
                Timer1.Start()

                ' The subtitle submenu borrows its caption from Form1's Subs1 item. Its first
                ' entry is captioned with MgItem16 and, like the numbered entries below it, is
                ' handled by Form1.MenuSubItem_Click.
                Dim Sub4 As New ToolStripMenuItem(Form1.Subs1ToolStripMenuItem.Text)
                Me.ΒίντεοToolStripMenuItem.DropDownItems.Add(Sub4)

                Dim Item16 As ToolStripMenuItem = New ToolStripMenuItem(MgItem16)
                Sub4.DropDownItems.Add(Item16)
                AddHandler Item16.Click, AddressOf Form1.MenuSubItem_Click

                ' Indexing starts at 1, so the entry at position 0 of SubTitles.All gets no menu
                ' item. With a count of 3, the items read "1. name" and "2. name". A name
                ' containing the fixed identifier string is shown as "i. Default" instead.
                For i = 1 To Form1.VlcControl1.SubTitles.Count - 1
                    Dim menuItem1 As String = i.ToString & ". " & Form1.VlcControl1.SubTitles.All.ElementAt(i).Name.ToString
                    If menuItem1.Contains("{645FF040-5081-101B-9F08-00AA002F954E}") = True Then
                        menuItem1 = i.ToString & ". " & "Default"
                    End If

                    Dim Item As New ToolStripMenuItem(menuItem1)
                    Sub4.DropDownItems.Add(Item)
                    AddHandler Item.Click, AddressOf Form1.MenuSubItem_Click
                Next

                Dim Sub5 As New ToolStripMenuItem(Form1.Lang1ToolStripMenuItem.Text)
                Me.ΒίντεοToolStripMenuItem.DropDownItems.Add(Sub5)

                ' Audio tracks follow the same scheme, also skipping position 0, but with no
                ' Default substitution. Their clicks go to Form1.MenuSubItem1_Click.
                For i = 1 To Form1.VlcControl1.Audio.Tracks.Count - 1
                    Dim menuItem As String = i.ToString & ". " & Form1.VlcControl1.Audio.Tracks.All.ElementAt(i).Name.ToString
                    Dim Item1 As New ToolStripMenuItem(menuItem)
                    Sub5.DropDownItems.Add(Item1)
                    AddHandler Item1.Click, AddressOf Form1.MenuSubItem1_Click
                Next
            End If

        Catch
            ' Any exception in Load lands here: the message is shown, the remaining steps are not
            ' done, and the form still opens.
            MsgBox("Error 40.", , "Subs Player")
        End Try
    End Sub

    ''' <summary>
    ''' Aspect ratio (10-15) and crop (none, 16-21): the same item of Form1 is clicked, so Form1
    ''' sets the ratio and its own check marks (which it applies again on resize and saves), and
    ''' this menu copies those marks.
    ''' </summary>
    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click, ToolStripMenuItem11.Click, ToolStripMenuItem12.Click, ToolStripMenuItem13.Click, ToolStripMenuItem14.Click, ToolStripMenuItem15.Click,
            NoneToolStripMenuItem.Click, ToolStripMenuItem16.Click, ToolStripMenuItem17.Click, ToolStripMenuItem18.Click, ToolStripMenuItem19.Click, ToolStripMenuItem20.Click, ToolStripMenuItem21.Click
        ' Both arrays must list the same 13 items in the same order, because the sender's position
        ' in items selects the Form1 twin at that same index. The sender is always one of the
        ' handled items, so IndexOf finds it.
        Dim items() As ToolStripMenuItem = {ToolStripMenuItem10, ToolStripMenuItem11, ToolStripMenuItem12, ToolStripMenuItem13, ToolStripMenuItem14, ToolStripMenuItem15,
            NoneToolStripMenuItem, ToolStripMenuItem16, ToolStripMenuItem17, ToolStripMenuItem18, ToolStripMenuItem19, ToolStripMenuItem20, ToolStripMenuItem21}
        Dim twins() As ToolStripMenuItem = {Form1.ToolStripMenuItem10, Form1.ToolStripMenuItem11, Form1.ToolStripMenuItem12, Form1.ToolStripMenuItem13, Form1.ToolStripMenuItem14, Form1.ToolStripMenuItem15,
            Form1.NoneToolStripMenuItem, Form1.ToolStripMenuItem16, Form1.ToolStripMenuItem17, Form1.ToolStripMenuItem18, Form1.ToolStripMenuItem19, Form1.ToolStripMenuItem20, Form1.ToolStripMenuItem21}
        twins(Array.IndexOf(items, sender)).PerformClick()
        ' All 13 marks are copied, not just the clicked one, so any mark Form1 cleared as a result
        ' of PerformClick is cleared here as well.
        For i As Integer = 0 To items.Length - 1
            items(i).Checked = twins(i).Checked
        Next
    End Sub

    Private Sub ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΣυσκευήΕξόδουΤωνWindowsToolStripMenuItem.Click
        ' Making Form5 an owned form keeps it above this form and minimizes and closes it together
        ' with this form.
        Me.AddOwnedForm(Form5)
        Form5.Show()
    End Sub

    Private Sub ΠερίToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΠερίToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    ''' <summary>
    ''' The check mark records whether this menu last showed or closed Dialog1. A click while
    ''' checked closes the dialog, and a click while unchecked shows it as an owned form.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        If Me.ToolStripMenuItem4.Checked = False Then
            Me.AddOwnedForm(Dialog1)
            Dialog1.Show()
            Me.ToolStripMenuItem4.Checked = True
        Else
            Dialog1.Close()
            Me.ToolStripMenuItem4.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The text is assigned after Show, into Form2's TextBox1, replacing whatever it held.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        Me.AddOwnedForm(Form2)
        Form2.Show()

        Dim comments As String = "Πολλοί μεταφραστές έχουν σταματήσει να μεταφράζουν λόγω της αγανάκτησης που προκαλεί η καπήλευση των υποτίτλων τους από άτομα που αλλοιώνοντας τα credits παρουσίαζαν τους υπότιτλους ως δικούς τους." & vbCrLf & "Ο κόσμος δεν μάθαινε ποτέ ποια είναι η πηγή του υπότιτλου. Αγανάκτησης επειδή κάποιος κέρδιζε από τον δικό τους κόπο, ακόμα κι αν αυτό που εισέπραττε ήταν ασήμαντο." & ChrW(&H200B) & vbCrLf & "Δεν θέλουμε να μπούμε σε αντιπαράθεση με κανέναν και ο λόγος που ανοίξαμε το translatorsforum.example είναι η αγάπη μας για τη μετάφραση. Στο φόρουμ μας συγκεντρώνουμε υλικό από διάφορους μεταφραστές, ερασιτέχνες και επαγγελματίες, το οποίο θα είναι πάντα διαθέσιμο ΔΩΡΕΑΝ για όποιον θέλει να μάθει πόσο μαγικός είναι ο κόσμος του μεταφραστή." & vbCrLf & "Δεν θέλουμε να ανταγωνιστούμε κανέναν και αυτός είναι ο λόγος που δεν ανεβάζουμε υπότιτλους στο φόρουμ αυτό." & vbCrLf & "Όμως, είμαστε κι εμείς μεταφραστές και η αγανάκτηση -οργή πολλές φορές- απέναντι σε όποιον θέλησε να εκμεταλλευτεί ή εκμεταλλεύεται τη δουλειά μας, ξεχειλίζει και σε εμάς. Μπορεί να ανεχτήκαμε σιωπηλά όλα όσα συνέβαιναν λόγω της αγάπης μας για αυτό το χόμπι, αλλά τώρα είμαστε σε θέση να προστατεύσουμε το έργο μας." & vbCrLf & "Η κωδικοποίηση υποτίτλων και η αναπαραγωγή τους μόνο μέσω ειδικού player ΕΙΝΑΙ ΓΕΓΟΝΟΣ. Όπως προσφέρουμε κανόνες γραμματικής, κανόνες επιμέλειας και βοήθεια στη χρήση των μεταφραστικών προγραμμάτων, έτσι προσφέρουμε και τον player στη διάθεση όλων σας." & vbCrLf & "Όποια ομάδα ή μεταφραστής θελήσει λεπτομέρειες χρήσης της κωδικοποίησης, ας έρθει σε επαφή με τον @forumadmin" & vbCrLf & "Το φόρουμ θα έχει υποστηρικτικό ρόλο σε όποιον χρειαστεί βοήθεια στη χρήση, είτε είναι μεταφραστής είτε είναι τελικός χρήστης." & ChrW(&H200B)
        Form2.TextBox1.Text = comments
    End Sub

    ''' <summary>
    ''' The same pattern as item 5, filling Form2's TextBox1 with a fixed Greek question-and-answer
    ''' text.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        Me.AddOwnedForm(Form2)
        Form2.Show()
        Dim comments As String = "Τι είναι;" & vbCrLf & "Ένας player αναπαραγωγής υποτίτλων." & vbCrLf & vbCrLf & "Αναπαράγει κανονικούς υπότιτλους;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Αναπαράγει κωδικοποιημένους υπότιτλους;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Είναι απαραίτητη η χρήση του για την αναπαραγωγή κωδικοποιημένων υποτίτλων;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Είναι επικίνδυνος για τον υπολογιστή;" & vbCrLf & "Όχι, έχει ελεγχθεί από την google και είναι virus free." & vbCrLf & vbCrLf & "Είναι παράνομο λογισμικό;" & vbCrLf & "Όχι, είναι μια απλή εφαρμογή αναπαραγωγής." & vbCrLf & vbCrLf & "'Παίζει' στην τηλεόραση;" & vbCrLf & "Ναι, αν συνδεθεί με υπολογιστή ή tv box με λειτουργικό windows ή μέσω του οικιακού δικτύου σε τηλεόραση Android. Όχι, απευθείας από usb stick ή σκληρό δίσκο." & vbCrLf & vbCrLf & "Πώς βλέπω;" & vbCrLf & "Ως συνήθως, βίντεο και υπότιτλος στον ίδιο φάκελο και με το ίδιο όνομα. Άνοιγμα μέσα από τον player." & vbCrLf & vbCrLf & "Ο κωδικοποιημένος υπότιτλος θα υποστηρίζεται διαρκώς από τον Subs Player;" & vbCrLf & "Ναι." & vbCrLf & vbCrLf & "Τι άλλα πλεονεκτήματα έχει;" & vbCrLf & "Μέσω του Subs Player Explorer μπορείς να δεις online επιλεγμένα βίντεο σε άριστη ποιότητα, χωρίς να κατεβάσεις τίποτα στον υπολογιστή σου. Επίσης, σου δίνονται link για να κατεβάσεις υπότιτλους και για να βρεις το βίντεο με ένα κλικ. Ακόμη, μπορείς να στριμάρεις εικόνα ή ήχο και μέσω του οικιακού δικτύου να δεις το αγαπημένο σου θέαμα ή να ακούσεις την αγαπημένη σου μουσική σε συσκευές android." & vbCrLf & vbCrLf

        Form2.TextBox1.Text = comments
    End Sub

    ''' <summary>
    ''' This handler neither calls AddOwnedForm nor sets the text, so Form2 shows whatever TextBox1
    ''' last held, or its designer content if items 5 and 6 were never used.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        Form2.Show()
    End Sub

End Class
