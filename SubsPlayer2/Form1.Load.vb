' Runs the one-time startup of the main player window: it styles the window, sets the interface
' language, checks the date over HTTP, restores menu check marks and volume from settings, and
' opens a file passed on the command line. On a first run with no stored language outside a Greek
' region, it parses lang\English.lng into per-form text settings separated by ChrW(160). On every
' non-Greek start, it then splits Form1Lang by position into menu texts, tooltips and message
' fields. The security protocol is set before the HTTP time query, so that query uses it. The
' steps that restore settings after the date block run outside any Try.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the menu texts and the fields LangVolume, MgItem1 to MgItem16, AudTxt2, StEd,
    ''' UsbString and UsbString1 with language text when the language is not Greek; menu checks,
    ''' window size and player volume follow from saved settings.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again when the handle is made anew (ShowInTaskbar changes on entering or
        ' leaving the 2nd screen); startup runs once, as on Windows.
        Static started As Boolean
        If started Then Exit Sub Else started = True
        ' Any exception in this block ends it at once and shows the "Protocol error" box, for
        ' example a missing or too short language file; the remaining language steps and the
        ' protocol setting are then skipped.
        Try

            ' Value passed to the window corner preference attribute; its size in bytes, 4 for an
            ' Integer, goes as the last argument of the call.
            Dim attribute = 2


            ''  Window corner Attribute
            Try

                ' Errors from the DWM call are swallowed, so startup goes on where the attribute
                ' or the call is not available.
                DwmSetWindowAttribute(Handle, DWMWA_WINDOW_CORNER_PREFERENCE, attribute, Marshal.SizeOf(attribute))

            Catch ex As Exception

            End Try



            ' The three window buttons show symbol glyphs given by code point, so their look
            ' depends on the button font having those code points.
            BtnClose.Text = ChrW(&HE8BB)

            BtnMaximize.Text = ChrW(&HE922)

            BtnMinimize.Text = ChrW(&HE921)

            ' When IsWindows7 returns True, the glyphs are swapped for other code points and font
            ' sizes, and the minimize glyph is aligned to the bottom.
            If IsWindows7() = True Then

                BtnClose.Font = New System.Drawing.Font("Segoe UI", 9)

                BtnMaximize.Font = New System.Drawing.Font("Segoe UI", 9)

                BtnMinimize.Font = New System.Drawing.Font("Segoe UI", 11)

                BtnMinimize.TextAlign = ContentAlignment.BottomCenter

                BtnClose.Text = ChrW(&H2716)

                BtnMaximize.Text = ChrW(&H2750)

                BtnMinimize.Text = ChrW(&H2500)
            End If


            Me.Tag = "Normal"

            ' Lets the form see key presses before the focused control does.
            KeyPreview = True

            ' An empty Form1Lang marks a start with no language stored; once it is filled and
            ' saved, this branch is skipped on later starts.
            If My.Settings.Form1Lang = "" Then

                ' RegionInfo is built from the current culture's name; a name it cannot accept,
                ' such as a neutral culture, throws into the outer Catch.
                Dim object_GeoInfo = New RegionInfo(Globalization.CultureInfo.CurrentCulture.Name)
                Dim twoLetter = object_GeoInfo.TwoLetterISORegionName

                ' A Greek region leaves every language setting empty, so the Greek interface
                ' stays; any other region loads English.
                If twoLetter.ToLower = "gr" Or twoLetter.ToLower = "el" Then

                Else
                    ' Each text setting is cleared first because the loop below appends to it.
                    My.Settings.Form1Lang = ""

                    My.Settings.ExplorerLang = ""
                    My.Settings.FormListLang = ""
                    My.Settings.Mp3InfoLang = ""
                    My.Settings.AudioOutLang = ""
                    My.Settings.LicenLang = ""
                    My.Settings.SubLang = ""

                    My.Settings.Form1Flag = "English"

                    My.Settings.LangVlc = "en,eng"  ''  set audio track to English (eng)

                    LamgMenuItem.Image = My.Resources.Resources.English

                    Const file_name As String = "English.lng"
                    ' The file is read from the lang folder next to the executable; if it is
                    ' missing, ReadAllText throws and the outer Catch shows its message.
                    Dim all_text As String = IO.File.ReadAllText(Application.StartupPath & "\lang\" & file_name,
                                                                 System.Text.Encoding.UTF8)

                    ' Splitting on CR alone leaves every later line with a leading LF, so a blank
                    ' line in a CRLF file becomes an element equal to Chr(10), and that element
                    ' ends a section. Example: "A" CRLF "B" CRLF CRLF "C" gives "A", LF+"B", LF,
                    ' LF+"C"; the first section becomes A and B, and the next section starts at C.
                    Dim lines As String() = all_text.Split(ControlChars.Cr)

                    Dim j As Integer = lines.Length, i As Integer = 0
                    ' Sections are read in a fixed order: Form1, Explorer, FormList, Mp3Info,
                    ' AudioOut, Licen, Sub. Each line is appended with ChrW(160) after it, so each
                    ' setting ends with one trailing separator. A section that runs past the array
                    ' end throws IndexOutOfRangeException before its end marker is found.
                    Do Until i > j
                        Do Until lines(i) = Chr(10)
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.Form1Lang = My.Settings.Form1Lang & lines(i) & ChrW(160)
                            i += 1
                        Loop
                        ' Steps over the LF-only element that ended the previous section.
                        i += 1
                        Do
                            If lines(i) = Chr(10) Then Exit Do
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.ExplorerLang = My.Settings.ExplorerLang & lines(i) & ChrW(160)
                            i += 1
                        Loop
                        i += 1
                        Do
                            If lines(i) = Chr(10) Then Exit Do
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.FormListLang = My.Settings.FormListLang & lines(i) & ChrW(160)
                            i += 1
                        Loop

                        i += 1
                        Do
                            If lines(i) = Chr(10) Then Exit Do
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.Mp3InfoLang = My.Settings.Mp3InfoLang & lines(i) & ChrW(160)
                            i += 1
                        Loop

                        i += 1
                        Do
                            If lines(i) = Chr(10) Then Exit Do
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.AudioOutLang = My.Settings.AudioOutLang & lines(i) & ChrW(160)
                            i += 1
                        Loop
                        i += 1
                        Do
                            If lines(i) = Chr(10) Then Exit Do
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.LicenLang = My.Settings.LicenLang & lines(i) & ChrW(160)
                            i += 1
                        Loop
                        i += 1
                        Do Until lines(i) = Chr(10)
                            lines(i) = lines(i).Replace(Chr(10), "")
                            My.Settings.SubLang = My.Settings.SubLang & lines(i) & ChrW(160)
                            i += 1
                            ' The Sub section also stops once the last index has been read. The
                            ' jump below then leaves the outer loop.
                            If i = lines.Length Then Exit Do
                        Loop

                        ' Leaves the loop once the Sub section has reached the last index or
                        ' beyond; otherwise the outer loop starts again at the Form1 section with
                        ' the next line.
                        If i >= lines.Length - 1 Then GoTo ees1

                        i += 1
                    Loop
ees1:
                    ToolStripMenuItem5.Visible = False
                    ToolStripMenuItem6.Visible = False

                    ' Split by the separator, Form1Lang yields one text per line of the Form1
                    ' section, and each index below is tied to that line's position; inserting a
                    ' line in English.lng shifts every later index. The trailing separator adds an
                    ' empty last element.
                    Dim texts = My.Settings.Form1Lang.Split(ChrW(160))
                    ToolStripMenuItem1.Text = texts(0)
                    ToolStripMenuItem2.Text = texts(1)
                    exo1ToolStripMenuItem.Text = texts(2)
                    MemplayToolStripMenuItem.Text = texts(3)
                    ToolStripMenuItem3.Text = texts(4)
                    ΒίντεοToolStripMenuItem.Text = texts(5)
                    ΑναλόγίαToolStripMenuItem.Text = texts(6)
                    ToolStripMenuItem15.Text = texts(7)
                    ΑποκοπήToolStripMenuItem.Text = texts(8)
                    Subs1ToolStripMenuItem.Text = texts(9)
                    Lang1ToolStripMenuItem.Text = texts(10)
                    ColorToolStripMenuItem.Text = texts(11)
                    SubsToolStripMenuItem.Text = texts(12)
                    SubMenuItem.Text = texts(13)
                    Deinter1ToolStripMenuItem.Text = texts(14)
                    Deinter2ToolStripMenuItem.Text = texts(15)
                    Deinter3ToolStripMenuItem.Text = texts(16)
                    ΉχοςToolStripMenuItem.Text = texts(17)
                    ChannnelsToolStripMenuItem.Text = texts(18)
                    Ch1ToolStripMenuItem.Text = texts(19)
                    Ch2ToolStripMenuItem.Text = texts(20)
                    Ch6ToolStripMenuItem.Text = texts(21)
                    Ch8ToolStripMenuItem.Text = texts(22)
                    exdirxToolStripMenuItem.Text = texts(23)
                    ΠρόσθεταToolStripMenuItem.Text = texts(25)
                    ToolStripMenuItem4.Text = texts(26)
                    ListToolStripMenuItem.Text = texts(27)
                    OnTopToolStripMenuItem.Text = texts(28)
                    PanelBarToolStripMenuItem.Text = texts(29)
                    StreamToolStripMenuItem.Text = texts(30)
                    Meth1ToolStripMenuItem.Text = texts(31)
                    Meth2ToolStripMenuItem.Text = texts(32)
                    Meth3ToolStripMenuItem.Text = texts(33)
                    Meth4ToolStripMenuItem.Text = texts(34)
                    Meth5ToolStripMenuItem.Text = texts(35)
                    ΒοήθειαToolStripMenuItem.Text = texts(36)
                    UpdatePlToolStripMenuItem.Text = texts(37)
                    ToolStripMenuItem7.Text = texts(38)
                    EnableGPro.Text = texts(39)
                    ΠερίToolStripMenuItem.Text = texts(40)
                    LamgMenuItem.Text = texts(41)

                    FullScToolStripMenuItem.Text = texts(42)
                    ' Index 42 serves the full-screen item, the Button13 tooltip and MgItem8
                    ' together.
                    ToolTip1.SetToolTip(Button13, texts(42))
                    MgItem8 = texts(42)

                    MenuToolStripMenuItem.Text = texts(43)
                    MgItem6 = texts(43)

                    EmfaToolStripMenuItem.Text = texts(44)
                    PanBarToolStripMenuItem.Text = texts(45)
                    Label1.Text = texts(46)

                    ToolTip1.SetToolTip(Button5, texts(1))
                    ToolTip1.SetToolTip(Button10, texts(26))
                    ToolTip1.SetToolTip(Button8, texts(27))
                    ToolTip1.SetToolTip(Button6, texts(47))
                    ToolTip1.SetToolTip(Button7, texts(48))
                    ToolTip1.SetToolTip(Button11, texts(49))
                    ToolTip1.SetToolTip(Button12, texts(50))
                    ToolTip1.SetToolTip(Button4, texts(17))
                    ToolTip1.SetToolTip(TrackBar2, texts(51))
                    LangVolume = texts(51)

                    MgItem1 = texts(52)
                    MgItem2 = texts(53)
                    MgItem3 = texts(54)
                    MgItem5 = texts(55)
                    MgItem7 = texts(56)
                    MgItem9 = texts(57)
                    MgItem10 = texts(58)
                    MgItem11 = texts(59)
                    MgItem12 = texts(60)
                    MgItem13 = texts(61)
                    MgItem14 = texts(62)
                    AudTxt2 = texts(63)
                    OnToolStripMenuItem.Text = texts(64)
                    OffToolStripMenuItem.Text = texts(65)
                    MgItem15 = texts(66)
                    Prisavex.Text = texts(67)
                    MgItem16 = texts(68)
                    FormatpigiToolStripMenuItem.Text = texts(69)
                    GProCodeToolStripMenuItem.Text = texts(70)

                    StEd = texts(71)

                    PlayRateToolStripMenuItem.Text = texts(72)
                    PlusToolStripMenuItem.Text = texts(73)
                    ZeroToolStripMenuItem.Text = texts(74)
                    MinusToolStripMenuItem.Text = texts(75)

                    ' The same four texts, 72 to 75, label both play-rate menus.
                    SpeedPlayToolStripMenuItem.Text = texts(72)
                    MoreSpeedToolStripMenuItem.Text = texts(73)
                    MoreNormalToolStripMenuItem.Text = texts(74)
                    MoreLessSpeedToolStripMenuItem.Text = texts(75)

                    UsbStickToolStripMenuItem.Text = texts(76)
                    UsbStickDelToolStripMenuItem.Text = texts(77)
                    ActivateUsbStickToolStripMenuItem.Text = texts(78)
                    UsbString = texts(79)
                    UsbString1 = texts(80)
                    SExploDoc.Text = texts(81)

                    ' MainLang is set to English and saved with the texts, so the block below
                    ' applies them and later starts skip the first-run branch.
                    My.Settings.MainLang = "English"
                    My.Settings.Save()

                End If
            End If

            ' Every start whose MainLang is not the Greek name applies the stored Form1Lang texts;
            ' right after a first-run English load, this repeats the assignments just made.
            If My.Settings.MainLang <> "Ελληνικά" Then ''  Initialize Main Menu
                ToolStripMenuItem5.Visible = False
                ToolStripMenuItem6.Visible = False

                ' If Form1Lang is empty here, the split gives one element, so texts(1) throws into
                ' the outer Catch.
                Dim texts = My.Settings.Form1Lang.Split(ChrW(160))
                ToolStripMenuItem1.Text = texts(0)
                ToolStripMenuItem2.Text = texts(1)
                exo1ToolStripMenuItem.Text = texts(2)
                MemplayToolStripMenuItem.Text = texts(3)
                ToolStripMenuItem3.Text = texts(4)
                ΒίντεοToolStripMenuItem.Text = texts(5)
                ΑναλόγίαToolStripMenuItem.Text = texts(6)
                ToolStripMenuItem15.Text = texts(7)
                ΑποκοπήToolStripMenuItem.Text = texts(8)
                Subs1ToolStripMenuItem.Text = texts(9)
                Lang1ToolStripMenuItem.Text = texts(10)
                ColorToolStripMenuItem.Text = texts(11)
                SubsToolStripMenuItem.Text = texts(12)
                SubMenuItem.Text = texts(13)
                Deinter1ToolStripMenuItem.Text = texts(14)
                Deinter2ToolStripMenuItem.Text = texts(15)
                Deinter3ToolStripMenuItem.Text = texts(16)
                ΉχοςToolStripMenuItem.Text = texts(17)
                ChannnelsToolStripMenuItem.Text = texts(18)
                Ch1ToolStripMenuItem.Text = texts(19)
                Ch2ToolStripMenuItem.Text = texts(20)
                Ch6ToolStripMenuItem.Text = texts(21)
                Ch8ToolStripMenuItem.Text = texts(22)
                exdirxToolStripMenuItem.Text = texts(23)
                ΠρόσθεταToolStripMenuItem.Text = texts(25)
                ToolStripMenuItem4.Text = texts(26)
                ListToolStripMenuItem.Text = texts(27)
                OnTopToolStripMenuItem.Text = texts(28)
                PanelBarToolStripMenuItem.Text = texts(29)
                StreamToolStripMenuItem.Text = texts(30)
                Meth1ToolStripMenuItem.Text = texts(31)
                Meth2ToolStripMenuItem.Text = texts(32)
                Meth3ToolStripMenuItem.Text = texts(33)
                Meth4ToolStripMenuItem.Text = texts(34)
                Meth5ToolStripMenuItem.Text = texts(35)
                ΒοήθειαToolStripMenuItem.Text = texts(36)
                UpdatePlToolStripMenuItem.Text = texts(37)
                ToolStripMenuItem7.Text = texts(38)
                EnableGPro.Text = texts(39)
                ΠερίToolStripMenuItem.Text = texts(40)
                LamgMenuItem.Text = texts(41)

                ' A Form1Flag value not listed leaves the language item's image unchanged.
                Select Case My.Settings.Form1Flag
                    Case "Deutsch"
                        LamgMenuItem.Image = My.Resources.Resources.Deutsch
                    Case "English"
                        LamgMenuItem.Image = My.Resources.Resources.English
                    Case "Française"
                        LamgMenuItem.Image = My.Resources.Resources.Française
                    Case "Italiano"
                        LamgMenuItem.Image = My.Resources.Resources.Italiano
                    Case "Português"
                        LamgMenuItem.Image = My.Resources.Resources.Português
                    Case "Spanish"
                        LamgMenuItem.Image = My.Resources.Resources.Spanish
                    Case "Russian"
                        LamgMenuItem.Image = My.Resources.Resources.russian
                End Select

                FullScToolStripMenuItem.Text = texts(42)
                ToolTip1.SetToolTip(Button13, texts(42))
                MgItem8 = texts(42)

                MenuToolStripMenuItem.Text = texts(43)
                MgItem6 = texts(43)

                EmfaToolStripMenuItem.Text = texts(44)
                PanBarToolStripMenuItem.Text = texts(45)
                Label1.Text = texts(46)

                ToolTip1.SetToolTip(Button5, texts(1))
                ToolTip1.SetToolTip(Button10, texts(26))
                ToolTip1.SetToolTip(Button8, texts(27))
                ToolTip1.SetToolTip(Button6, texts(47))
                ToolTip1.SetToolTip(Button7, texts(48))
                ToolTip1.SetToolTip(Button11, texts(49))
                ToolTip1.SetToolTip(Button12, texts(50))
                ToolTip1.SetToolTip(Button4, texts(17))
                ToolTip1.SetToolTip(TrackBar2, texts(51))
                LangVolume = texts(51)

                MgItem1 = texts(52)
                MgItem2 = texts(53)
                MgItem3 = texts(54)
                MgItem5 = texts(55)
                MgItem7 = texts(56)
                MgItem9 = texts(57)
                MgItem10 = texts(58)
                MgItem11 = texts(59)
                MgItem12 = texts(60)
                MgItem13 = texts(61)
                MgItem14 = texts(62)
                AudTxt2 = texts(63)
                OnToolStripMenuItem.Text = texts(64)
                OffToolStripMenuItem.Text = texts(65)
                MgItem15 = texts(66)
                Prisavex.Text = texts(67)
                MgItem16 = texts(68)
                FormatpigiToolStripMenuItem.Text = texts(69)
                GProCodeToolStripMenuItem.Text = texts(70)

                StEd = texts(71)

                PlayRateToolStripMenuItem.Text = texts(72)
                PlusToolStripMenuItem.Text = texts(73)
                ZeroToolStripMenuItem.Text = texts(74)
                MinusToolStripMenuItem.Text = texts(75)

                SpeedPlayToolStripMenuItem.Text = texts(72)
                MoreSpeedToolStripMenuItem.Text = texts(73)
                MoreNormalToolStripMenuItem.Text = texts(74)
                MoreLessSpeedToolStripMenuItem.Text = texts(75)

                UsbStickToolStripMenuItem.Text = texts(76)
                UsbStickDelToolStripMenuItem.Text = texts(77)
                ActivateUsbStickToolStripMenuItem.Text = texts(78)
                UsbString = texts(79)
                UsbString1 = texts(80)
                SExploDoc.Text = texts(81)

            Else

                ' For Greek, only the flag image is set; the menu and tooltip texts are left as
                ' they are, and the text fields filled above get no value here.
                LamgMenuItem.Image = My.Resources.Resources.Ελληνικά

            End If
            ' Set before the date check below so that its HTTP requests use these protocols; this
            ' line is skipped when anything earlier in this Try throws.
            ServicePointManager.SecurityProtocol = CType(3072 Or 3072 Or 12288, SecurityProtocolType)


        Catch

            MsgBox("Protocol error", vbOKOnly, "Subs Player")

        End Try

        Try

            ' Compares today's date from the internet with the stored CurDate, both as dd/MM/yyyy
            ' text; when they differ, GetInternetTimeHttp is queried again on the next line.
            If Format(GetInternetTimeHttp(), "dd'/'MM'/'yyyy") <> Format(My.Settings.CurDate, "dd'/'MM'/'yyyy") Then

                My.Settings.CurDate = Format(GetInternetTimeHttp(), "dd'/'MM'/'yyyy")
                ' GetDateTrias supplies the value stored as the start date.
                Dim datet = GetDateTrias()

                ' When GetDateTrias returns one fixed date, today's local date is stored as the
                ' start date instead.
                If Format(datet, "dd'/'MM'/'yyyy").ToString = "31/10/2020" Then
                    My.Settings.StartDate = Format(Now, "dd'/'MM'/'yyyy")
                Else
                    My.Settings.StartDate = Format(datet, "dd'/'MM'/'yyyy")
                End If

                My.Settings.Save()
                Label2.Text = Format(My.Settings.StartDate, "dd'/'MM'/'yyyy").ToString
                Label4.Text = Format(My.Settings.CurDate, "dd'/'MM'/'yyyy").ToString
                ' Two fixed texts in Label4 are replaced by today's local date.
                If Label4.Text = "skata" Or Label4.Text = "01/01/2001" Then
                    Label4.Text = Format(Now, "dd'/'MM'/'yyyy").ToString
                End If
            Else
                ' When the date is unchanged, Label2 shows the stored start date and Label4 uses
                ' the local clock.
                Label2.Text = Format(My.Settings.StartDate, "dd'/'MM'/'yyyy").ToString
                Label4.Text = Format(Now, "dd'/'MM'/'yyyy").ToString
            End If

        Catch

            ' Any failure, such as no network, falls back to the local clock for Label4; Label2
            ' falls back to GetDateTrias or, if that also throws, to today.
            Label4.Text = Format(Now, "dd'/'MM'/'yyyy").ToString
            Try
                Label2.Text = Format(GetDateTrias(), "dd'/'MM'/'yyyy").ToString
            Catch
                Label2.Text = Format(Now, "dd'/'MM'/'yyyy").ToString
            End Try

        End Try
        ' The title holds the assembly version and DateDiff's count of days from a fixed date to
        ' now, which is negative if the clock is earlier; LabelTitle mirrors it.
        Me.Text = "Subs Player v" & Me.GetType.Assembly.GetName.Version.ToString & " - " & DateAndTime.DateDiff(DateInterval.Day, #1/4/2024#, Now) & " " & "ημέρες μετά..."
        LabelTitle.Text = Me.Text
        ' Set viewpoint for menu checkstate

        Select Case My.Settings.aspectR

            ' The aspectR values 1 to 7 each check one item; any other value checks none.
            Case 1
                ToolStripMenuItem15.Checked = True
            Case 2
                ToolStripMenuItem10.Checked = True
            Case 3
                ToolStripMenuItem11.Checked = True
            Case 4
                ToolStripMenuItem12.Checked = True
            Case 5
                ToolStripMenuItem13.Checked = True
            Case 6
                ToolStripMenuItem14.Checked = True
            Case 7
                FormatpigiToolStripMenuItem.Checked = True

        End Select

        ' Only -1, 1 and 0 are mapped; any other value leaves all three items unchecked.
        Select Case My.Settings.Deinter

            Case -1
                Deinter1ToolStripMenuItem.Checked = True

            Case 1
                Deinter2ToolStripMenuItem.Checked = True

            Case 0
                Deinter3ToolStripMenuItem.Checked = True

        End Select

        ' Only 1, 2, 6 and 8 check an item.
        Select Case My.Settings.ChanVlc

            Case 1
                Ch1ToolStripMenuItem.Checked = True

            Case 2
                Ch2ToolStripMenuItem.Checked = True

            Case 6
                Ch6ToolStripMenuItem.Checked = True

            Case 8
                Ch8ToolStripMenuItem.Checked = True

        End Select

        If My.Settings.ExploDock = True Then
            SExploDoc.Checked = True
        Else
            SExploDoc.Checked = False
        End If

        ' When FavorT is empty, favourites are copied once from outfav.tri in the SubsPlayer
        ' folder under Dir_Path; after the save, later starts read the setting instead of the
        ' file.
        If My.Settings.FavorT = "" Then
            If File.Exists(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer\" & "outfav.tri") Then
                Dim z = File.ReadAllText(Environment.GetFolderPath(Dir_Path) & "\SubsPlayer\" & "outfav.tri",
                                    System.Text.Encoding.UTF8)
                My.Settings.FavorT = z
                My.Settings.Save()
            End If
        End If

        ' This part is outside any Try, so a saved volume outside TrackBar2's range throws
        ' ArgumentOutOfRangeException out of Load.
        TrackBar2.Value = My.Settings.Hxos_Vol

        ' Picks the speaker icon by level: 0 gives image 10, below 41 gives image 4, 41 to 80
        ' gives image 5, and 81 to 125 gives image 6. For example, 60 gives 5; above 125 the icon
        ' is left unchanged.
        If TrackBar2.Value = 0 Then
            Button4.ImageIndex = 10
        ElseIf TrackBar2.Value < 41 Then
            Button4.ImageIndex = 4
        ElseIf TrackBar2.Value >= 41 And TrackBar2.Value < 81 Then
            Button4.ImageIndex = 5
        ElseIf TrackBar2.Value >= 81 And TrackBar2.Value <= 125 Then
            Button4.ImageIndex = 6
        End If


        ' The player's volume starts at the same level as the track bar.
        VlcControl1.Audio.Volume = CInt(TrackBar2.Value)

        ' LangVolume is filled only on the non-Greek path; on the Greek path the tooltip takes
        ' whatever value the field holds.
        ToolTip1.SetToolTip(TrackBar2, LangVolume)

        ' TopMost and the menu check both follow OntopForm.
        If My.Settings.OntopForm = True Then
            TopMost = True
            OnTopToolStripMenuItem.Checked = True
        Else
            TopMost = False
            OnTopToolStripMenuItem.Checked = False
        End If

        TopMost = My.Settings.OntopForm
        ' PanelHide sets the check on both panel-bar items, so the two stay in step.
        If My.Settings.PanelHide = True Then
            PanelBarToolStripMenuItem.Checked = True
            PanBarToolStripMenuItem.Checked = True

        Else
            PanelBarToolStripMenuItem.Checked = False
            PanBarToolStripMenuItem.Checked = False


        End If

        ' HDCodec keeps exactly one of the On and Off items checked.
        If My.Settings.HDCodec = True Then
            OnToolStripMenuItem.Checked = True
            OffToolStripMenuItem.Checked = False

        Else
            OnToolStripMenuItem.Checked = False
            OffToolStripMenuItem.Checked = True

        End If

        ' Only the three listed modes check an item.
        Select Case My.Settings.AudioMoDefault

            Case "Automatic"
                AutomaticToolStripMenuItem.Checked = True

            Case "Wasapi"
                WasapiToolStripMenuItem.Checked = True

            Case "DirectSound"
                DirectSoundToolStripMenuItem.Checked = True

        End Select

        ' Start init player
        CenterForm(Me, Nothing)
        ' The saved size is applied after the CenterForm call.
        Me.Width = My.Settings.F1_Wid
        Me.Height = My.Settings.F1_Heig


        ' With no command-line argument, Item(0) throws and the Catch leaves TextBox4 empty, so
        ' Button5_Click runs only when a first argument exists; an exception from Button5_Click
        ' also ends here and clears the box.
        Try

            TextBox4.Text = ""
            TextBox4.Text = My.Application.CommandLineArgs.Item(0)
            Button5_Click(sender, e)

        Catch

            TextBox4.Text = ""

        End Try

    End Sub

End Class
