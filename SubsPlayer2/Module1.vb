''' <summary>
''' Globals and helpers shared by the forms: audio outputs and equalizers, play, download and
''' licence state, the language texts with their Greek defaults, and small helpers.
''' </summary>
Module Module1

#Region "Audio"

    Public _soundOut As CSCore.SoundOut.ISoundOut
    Public _equalizer As CSCore.Streams.Effects.Equalizer
    Public _equalizerA As CSCore.Streams.Effects.Equalizer
    Public _equalizerB As CSCore.Streams.Effects.Equalizer
    Public Change_Song As Boolean

    ' Slider gains of the twelve bands (tenths of MaxDB) and the dB range, read by GetEqualiser.
    ' They start from the saved settings, so the first play already has the user's bands.
    Public Eq0 As Integer = My.Settings.Eq0, Eq1 As Integer = My.Settings.Eq1, Eq2 As Integer = My.Settings.Eq2
    Public Eq3 As Integer = My.Settings.Eq3, Eq4 As Integer = My.Settings.Eq4, Eq5 As Integer = My.Settings.Eq5
    Public Eq6 As Integer = My.Settings.Eq6, Eq7 As Integer = My.Settings.Eq7, Eq8 As Integer = My.Settings.Eq8
    Public Eq9 As Integer = My.Settings.Eq9, Eq10 As Integer = My.Settings.Eq10, Eq11 As Integer = My.Settings.Eq11
    Public MaxDB As Double = My.Settings.EqDB

#End Region

#Region "Play state"

    ' Root of \Temp\Mpouki, \FanSubbers and \SubsPlayer\output.tri.
    Public Dir_Path As Environment.SpecialFolder = Environment.SpecialFolder.LocalApplicationData
    Public Str_DirWithout As String = ""
    Public Tok, Tok1, Tok2 As System.Threading.CancellationTokenSource
    Public StreamVid10 As IO.Stream
    Public TimeTr As String = ""
    Public WiVid, HeiVid As Integer
    Public iptv As Boolean
    Public InfVid As String = ""
    Public Pictur_ As Image
    Public dir As String
    ' Outputs of Convr_SA, Convr_SA1 and Convr_S.
    Public St1, St2, St3, St4 As String
    Public mem As String = ""
    Public Is_CursorVisible_1 As Boolean = True

#End Region

#Region "Downloads and Explorer"

    ' Expected download size: 0 unknown, 1 no Content-Length.
    Public total100 As Long
    Public Error_100, Error_101, Error_1001 As Boolean
    Public FlePathDown0 As String = ""
    Public streamToWriteTo As IO.Stream
    Public rqs As IO.Stream
    Public SMonieTv As String = ""
    Public TreeItem_1 As String = ""

#End Region

#Region "Licence"

    ' Never activated: #12/31/2000# means no Pro. ProCountDate 11 would mean "still loading".
    Public ProDate As Date = #12/31/2000#
    Public ProCodition As Integer = 0
    Public ProCodition2 As Integer = 0
    Public ProCountDate As Integer = 0
    Public arxD, telD, arxD1, telD1 As Date
    ' Hidden addresses of the version check; none is known here.
    Public DateProAdress As String = ""
    Public DateProAdress1 As String = ""

#End Region

#Region "Language texts (Greek defaults; the language files set the others)"

    Public MgItem1 As String = "Δεν βρέθηκε το αρχείο."
    Public MgItem3 As String = "Η άδεια χρήσης του Subs Player έληξε."
    Public MgItem6 As String = "2η Οθόνη"
    Public MgItem7 As String = "Έξοδος από Πλήρη Οθόνη"
    Public MgItem8 As String = "Πλήρης Οθόνη"
    Public MgItem11 As String = "Υπάρχει νέα έκδοση του Subs Player: "
    Public MgItem12 As String = "Θέλεις να την κατεβάσεις;"
    Public MgItem13 As String = "Θα ανοίξει η σελίδα λήψης και ο Subs Player θα κλείσει."
    Public MgItem16 As String = "Απενεργοποίηση Υποτίτλων"
    Public AudTxt2 As String = "Η έξοδος ήχου αποθηκεύτηκε. Κάνε επανεκκίνηση του Subs Player."
    Public LangVolume As String = "Ένταση"
    Public PlayTxt2 As String = "Δεν υπάρχει το αρχείο ή έχει μετονομαστεί."

    Public TxtMsgB7 As String = "Pro"
    Public TxtMsgB8 As String = "Subs Player Pro"
    Public TxtMsgB9 As String = "Ανανέωσε το Pro για να το έχεις αμέσως."
    Public TxtMsgB10 As String = "Το Pro δίνει αποκλειστικό περιεχόμενο και άμεση πρόσβαση στα νέα βίντεο και υπότιτλους πριν από τους υπόλοιπους."
    Public TxtMsgB11 As String = "Με το Pro κατεβάζεις και τα βίντεο που οι υπόλοιποι βλέπουν μόνο online."
    Public TxtMsgB12 As String = "Το Pro ενεργοποιήθηκε."
    Public TxtMsgB13 As String = "Κωδικός Pro:"
    Public TxtMsgB14 As String = "Το Pro είναι ενεργό έως: "
    Public TxtMsgB15 As String = "Η ενεργοποίηση του Pro απέτυχε."
    Public TxtMsgB16 As String = "Οι χρήστες του Pro το έχουν αμέσως."
    Public TxtMsgB17 As String = "Λήψη"
    Public TxtMsgB18 As String = "Το Pro σου έληξε."
    Public TxtMsgB19 As String = "Είναι διαθέσιμο μόνο για τους χρήστες του Pro."
    Public TxtMsgB20 As String = "Δεν είναι ακόμη διαθέσιμο δωρεάν."
    Public TxtMsgB21 As String = "Δεν είναι διαθέσιμο."
    Public TxtMsgB22 As String = "Διαθέσιμο δωρεάν από: "
    Public TxtMsgB23 As String = "Λήψη Υπότιτλου"
    Public TxtMsgB24 As String = "Λήψη Βίντεο"
    Public TxtMsgB27 As String = "Η λήψη ολοκληρώθηκε."

#End Region

#Region "Licence and trial checks"

    ''' <summary>Fills arxD (current date) and telD (end of use) from two "dd/MM/yyyy" texts.</summary>
    Public Sub GetD(curDate As String, endDate As String)
        arxD = Date.ParseExact(curDate, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        telD = Date.ParseExact(endDate, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>Fills arxD1 (an item's "dd/MM/yyyy" date) and telD1 (the saved current date).</summary>
    Public Sub GetD1(itemDate As String, curDate As String)
        arxD1 = Date.ParseExact(itemDate, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        telD1 = CDate(curDate)
    End Sub

    ''' <summary>The date from the internet time server. It can't be had here: fails as offline.</summary>
    Public Function GetInternetTimeHttp() As Date
        Throw New System.Net.WebException("The time server could not be reached.", System.Net.WebExceptionStatus.ConnectFailure)
    End Function

    ''' <summary>The end-of-use date the trial server keeps. It can't be had here: fails as offline.</summary>
    Public Function GetDateTrias() As Date
        Throw New System.Net.WebException("The trial server could not be reached.", System.Net.WebExceptionStatus.ConnectFailure)
    End Function

    ''' <summary>
    ''' Pro activation asks the licence server. That server can't be had here; its stand-in
    ''' refuses every request, so the Pro state stays "never activated".
    ''' </summary>
    Public Sub EnablePro()
        If Not LicenceServerActivates() Then
            MsgBox("Pro activation Error.", , "Subs Player")
        End If
    End Sub

    Private Function LicenceServerActivates() As Boolean
        Return False
    End Function

    ''' <summary>Hidden strings stay hidden: the text comes back as it is.</summary>
    Public Function Badree(s As String) As String
        Return s
    End Function

#End Region

#Region "Subtitle format"

    ' Each quarter of an encoded subtitle has its letters and digits (Latin, and small Greek
    ' letters) turned Shift places within their own range and its spaces written as "℉", the
    ' mark the encoder refuses to encode twice. The encoder also writes line breaks as the
    ' markers the player turns back (CRLF "Ç", LF "Ñ", CR "¿"); the callers cut, order and
    ' reverse the quarters.
    Private Const Shift As Integer = 7
    Private ReadOnly TurnRanges As Integer()() = {New Integer() {AscW("a"c), 26}, New Integer() {AscW("A"c), 26},
                                                  New Integer() {AscW("0"c), 10}, New Integer() {&H3B1, 25}}

    Private Function Turn(q As String, steps As Integer) As String
        Dim ch As Char() = q.ToCharArray()
        For i As Integer = 0 To ch.Length - 1
            For Each r As Integer() In TurnRanges
                Dim k As Integer = AscW(ch(i)) - r(0)
                If k >= 0 And k < r(1) Then ch(i) = ChrW(r(0) + (k + steps + r(1)) Mod r(1)) : Exit For
            Next
        Next
        Return New String(ch)
    End Function

    Private Function Encode(q As String) As String
        Return Turn(q, Shift).Replace(" ", "℉").Replace(vbCrLf, "Ç").Replace(vbLf, "Ñ").Replace(vbCr, "¿")
    End Function

    Private Function Decode(q As String) As String
        Return Turn(q.Replace("℉", " "), -Shift)
    End Function

    ''' <summary>Encodes four quarters into St1 to St4.</summary>
    Public Sub Convr_SA1(a As String, b As String, c As String, d As String)
        St1 = Encode(a) : St2 = Encode(b) : St3 = Encode(c) : St4 = Encode(d)
    End Sub

    ''' <summary>Decodes four quarters (markers already turned back) into St1 to St4.</summary>
    Public Sub Convr_SA(a As String, b As String, c As String, d As String)
        St1 = Decode(a) : St2 = Decode(b) : St3 = Decode(c) : St4 = Decode(d)
    End Sub

    ''' <summary>The older headers' quarters, decoded the same way.</summary>
    Public Sub Convr_S(a As String, b As String, c As String, d As String)
        Convr_SA(a, b, c, d)
    End Sub

#End Region

#Region "HTTP"

    Private ReadOnly HttpCl As New System.Net.Http.HttpClient()

    ''' <summary>The text at url, or "" when the request fails.</summary>
    Public Async Function GetHttpString(url As String, cts As System.Threading.CancellationTokenSource) As Task(Of String)
        Try
            Using response = Await HttpCl.GetAsync(url, cts.Token)
                response.EnsureSuccessStatusCode()
                Return Await response.Content.ReadAsStringAsync()
            End Using
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>Loads the image at url into target; a failed load leaves target as it was.</summary>
    Public Async Sub GetHttpStream(url As String, target As PictureBox, cts As System.Threading.CancellationTokenSource)
        Try
            Using response = Await HttpCl.GetAsync(url, cts.Token)
                response.EnsureSuccessStatusCode()
                Dim bytes As Byte() = Await response.Content.ReadAsByteArrayAsync()
                target.Image = Image.FromStream(New IO.MemoryStream(bytes))
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Downloads url to path through rqs and streamToWriteTo, which Cancel may close. Any failure
    ''' sets Error_100 (not saved); a failed request or a cancel also sets Error_101.
    ''' </summary>
    Public Async Function DownloadWithProgress(url As String, path As String, tok As System.Threading.CancellationTokenSource) As Task
        Try
            Using response = Await HttpCl.GetAsync(url, System.Net.Http.HttpCompletionOption.ResponseHeadersRead, tok.Token)
                response.EnsureSuccessStatusCode()
                rqs = Await response.Content.ReadAsStreamAsync()
                streamToWriteTo = IO.File.Create(path)
                Await rqs.CopyToAsync(streamToWriteTo, 81920, tok.Token)
            End Using
        Catch
            If streamToWriteTo Is Nothing Then Error_101 = True
            Error_100 = True
        End Try
        If streamToWriteTo IsNot Nothing Then streamToWriteTo.Close() : streamToWriteTo = Nothing
        If rqs IsNot Nothing Then rqs.Close() : rqs = Nothing
    End Function

    ''' <summary>Downloads a subtitle to path before returning; sets Error_1001 when it fails.</summary>
    Public Sub DownloadSubsWithProgress(url As String, path As String)
        Error_1001 = False
        Try
            IO.File.WriteAllBytes(path, Task.Run(Function() HttpCl.GetByteArrayAsync(url)).Result)
        Catch
            Error_1001 = True
        End Try
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>A file detail read with TagLib: 27 length "hh:mm:ss", 28 bitrate "128kbps".</summary>
    Public Function GetDuration(path As String, column As Integer) As String
        Try
            Using f = TagLib.File.Create(path)
                Select Case column
                    Case 27
                        Dim d As TimeSpan = f.Properties.Duration
                        Return String.Format("{0:D2}:{1:D2}:{2:D2}", d.Hours, d.Minutes, d.Seconds)
                    Case 28
                        Return f.Properties.AudioBitrate & "kbps"
                End Select
            End Using
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The Uri of a media path or URL. New Uri needs an absolute path or a full URL, so an existing
    ''' local file is made absolute first.
    ''' </summary>
    Public Function MediaUri(path As String) As Uri
        Return New Uri(If(System.IO.File.Exists(path), System.IO.Path.GetFullPath(path), path))
    End Function

    ''' <summary>Builds _equalizer for the file with the twelve bands of Eq0 to Eq11.</summary>
    Public Sub GetEqualiser(path As String)
        Dim source As CSCore.ISampleSource = CSCore.FluentExtensions.ToSampleSource(
            CSCore.FluentExtensions.ChangeSampleRate(CSCore.Codecs.CodecFactory.Instance.GetCodec(MediaUri(path)), 48030))
        Dim rates As Integer() = {48084, 48079, 48090, 48102, 48188, 48226, 48420, 48518, 48860, 50701, 55720, 60300}
        Dim freqs As Integer() = {33, 63, 126, 252, 634, 1510, 2660, 4660, 8112, 12281, 14200, 16000}
        Dim widths As Integer() = {19, 20, 24, 22, 22, 23, 24, 26, 24, 21, 22, 23}
        Dim gains As Integer() = {Eq0, Eq1, Eq2, Eq3, Eq4, Eq5, Eq6, Eq7, Eq8, Eq9, Eq10, Eq11}
        _equalizer = New CSCore.Streams.Effects.Equalizer(source)
        For i As Integer = 0 To 11
            Dim band As New CSCore.Streams.Effects.EqualizerFilter(source.WaveFormat.Channels,
                New CSCore.Streams.Effects.EqualizerChannelFilter(rates(i), freqs(i), widths(i), 0))
            band.AverageGainDB = (gains(i) / 10) * MaxDB
            _equalizer.SampleFilters.Add(band)
        Next
    End Sub

    ''' <summary>True when the text holds characters outside ASCII.</summary>
    Public Function IsUnicode(s As String) As Boolean
        Return s IsNot Nothing AndAlso s.Any(Function(c) AscW(c) > 127)
    End Function

    ''' <summary>"RRGGBB" as the colour number VLC's marquee takes.</summary>
    Public Function HEXCOL2RGB(hex As String) As Integer
        Return CInt(Val("&H" & hex))
    End Function

    Public Function IsWindows7() As Boolean
        Dim os As OperatingSystem = Environment.OSVersion
        Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 6 AndAlso os.Version.Minor = 1
    End Function

    ''' <summary>Centres frm on its screen's working area, or over owner when one is given.</summary>
    Public Sub CenterForm(frm As Form, Optional owner As Form = Nothing)
        Dim area As Rectangle = If(owner Is Nothing, Screen.FromControl(frm).WorkingArea, owner.Bounds)
        frm.Location = New Point(area.Left + (area.Width - frm.Width) \ 2, area.Top + (area.Height - frm.Height) \ 2)
    End Sub

    ''' <summary>Raises a companion window that is not owned (so not kept above) to the front.</summary>
    Public Sub CheckIfInForeground(frm As Form)
        If frm.Visible AndAlso frm.Owner Is Nothing AndAlso frm.WindowState <> FormWindowState.Minimized Then
            frm.TopMost = True : frm.TopMost = False
        End If
    End Sub

    Public Sub ShowCursor()
        If Not Is_CursorVisible_1 Then Cursor.Show() : Is_CursorVisible_1 = True
    End Sub

    Public Sub HideCursor()
        If Is_CursorVisible_1 Then Cursor.Hide() : Is_CursorVisible_1 = False
    End Sub

    ''' <summary>Sets mem to this machine's first IPv4 address on a working interface.</summary>
    Public Sub GetIPv4Address()
        mem = "127.0.0.1"
        For Each ni In Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            If ni.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback OrElse
               ni.OperationalStatus = Net.NetworkInformation.OperationalStatus.Down Then Continue For
            For Each ua In ni.GetIPProperties().UnicastAddresses
                If ua.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then mem = ua.Address.ToString() : Exit Sub
            Next
        Next
    End Sub

#End Region

End Module
