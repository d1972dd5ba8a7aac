Imports Subs_Player_2

''' <summary>
''' Explorer1 as the user runs it: opened from Form1, driven through its own controls and menus.
''' The catalogue can't be had here, so the tree holds the local live-TV list the test writes.
''' </summary>
Public Class ExplorerTests
    Implements IDisposable

    ''' <summary>
    ''' The live-TV folder under My Documents that the tree reads local lists from; the tests write
    ''' their .sptv lists here, and Dispose deletes them.
    ''' </summary>
    Private Shared ReadOnly LiveTv As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "SubsPlayer", "livetv")
    ''' <summary>
    ''' A local HLS playlist used by every test that needs a playable entry; as a temp-folder file,
    ''' it is also what the web tests serve by name.
    ''' </summary>
    Private Shared ReadOnly Hls As String = Path.Combine(Path.GetTempPath(), "explorer_live.m3u8")
    ''' <summary>
    ''' FavorT keeps each favourite as text ended by a non-breaking space, e.g. "5Test TV" followed
    ''' by ChrW(160); the tests build and compare that text with this constant.
    ''' </summary>
    Private Const NBSP As Char = ChrW(160)

    ''' <summary>Raises a control event the way a mouse does (OnDoubleClick, OnClick).</summary>
    Private Shared Sub Raise(c As Control, name As String, Optional args As EventArgs = Nothing)
        ' Calls the protected On... method through reflection, since Control has no public way to
        ' raise DoubleClick or Click; a missing args becomes EventArgs.Empty.
        GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {If(args, EventArgs.Empty)})
    End Sub

    ''' <summary>Explorer1 opened (again) from Form1's button, with one local live-TV list in its tree.</summary>
    Private Shared Function OpenExplorer(Optional channels As String = Nothing) As Explorer1
        Dim f = MainForm()
        ' The playlist is made only when absent, so only the first test of a run waits for ffmpeg:
        ' 4 s of a 160x120 test pattern at 25 fps, with hls_list_size 0 keeping every segment in
        ' the playlist.
        If Not File.Exists(Hls) Then
            Diagnostics.Process.Start("ffmpeg", "-loglevel error -y -f lavfi -i testsrc=size=160x120:rate=25 -t 4 -c:v libx264 -pix_fmt yuv420p -f hls -hls_list_size 0 " & Hls).WaitForExit()
        End If
        Directory.CreateDirectory(LiveTv)
        Dim list = Path.Combine(LiveTv, "Test TV.sptv")
        ' Rewritten at every opening, so a test's own channels replace the default two: one
        ' playable local stream and one on an .invalid host that cannot resolve.
        File.WriteAllText(list, "#EXTM3U" & vbCrLf & If(channels, "Local One," & Hls & vbCrLf & "Second,http://stream.invalid/two.m3u8" & vbCrLf))
        ' Button9 toggles the explorer, so an open one is closed first; the next click then opens
        ' a fresh instance that reads the list and the kept settings again.
        If IsOpen(Of Explorer1)() Then f.Button9.PerformClick() : Pump()
        ' Cleared before opening, so assertions on Messages see only what this opening and the
        ' test itself produce.
        Messages.Clear()
        f.Button9.PerformClick()
        Dim x = Application.OpenForms.OfType(Of Explorer1).First
        ' Waits until the seven roots exist and Live TV (key Key6) has children, i.e. the tree has
        ' been filled.
        PumpUntil(Function() x.TreeView.Nodes.Count = 7 AndAlso x.TreeView.Nodes("Key6").Nodes.Count > 0, 8)
        Return x
    End Function

    ''' <summary>
    ''' Read each time xUnit builds this class for a test, so Dispose can restore the title that
    ''' playing an entry changes.
    ''' </summary>
    Private ReadOnly Title As String = MainForm().LabelTitle.Text

    ''' <summary>
    ''' The lists stay while a test runs, as the tree is read again after each favourite change.
    ''' Afterwards the explorer is closed and Form1 left idle with its title as found.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Both list names any test writes; File.Delete does nothing for a file that does not
        ' exist.
        For Each name In {"Test TV.sptv", "Test.sptv"}
            File.Delete(Path.Combine(LiveTv, name))
        Next
        Dim f = MainForm()
        If IsOpen(Of Explorer1)() Then f.Button9.PerformClick() : Pump()
        ' Stopped here too, because a failed assertion can leave a test's playback running.
        f.VlcControl1.Stop()
        f.Text = Title : f.LabelTitle.Text = Title
    End Sub

    ''' <summary>Lists the entries of the local list: Live TV, then its title drilled into.</summary>
    Private Shared Function Entries(x As Explorer1) As ListView
        ' Selecting Live TV lists the local titles; choosing "Test TV" and double-clicking it
        ' drills into its entries, as the mouse would.
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6")
        Choose(x.ListView, "Test TV")
        Raise(x.ListView, "OnDoubleClick")
        Return x.ListView
    End Function

    Private Shared Function TitleNode(x As Explorer1) As TreeNode
        ' Looked up by text each time, because the tree is rebuilt after favourite changes and
        ' earlier nodes are replaced.
        Return x.TreeView.Nodes("Key6").Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Test TV")
    End Function

    Private Shared Sub Choose(lv As ListView, text As String)
        ' Clearing first leaves exactly one row selected; raising Click then lets the explorer's
        ' click handling act on that row. First throws if no row has that text.
        lv.SelectedItems.Clear()
        lv.Items.Cast(Of ListViewItem).First(Function(i) i.Text = text).Selected = True
        Raise(lv, "OnClick")
    End Sub

    <Fact>
    Public Sub CatalogueTreeOfflineHoldsTheRootsAndTheLocalLiveTvList()
        Dim x = OpenExplorer()
        ' The seven roots in display order; with no catalogue, only the local list fills Live TV,
        ' and opening shows no message.
        Assert.Equal({"Μουσική", "Live TV", "Διάφορα", "Ταινίες", "Σειρές", "Νέα", "Αγαπημένα"}, x.TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.NotNull(TitleNode(x))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub EntriesAreListedDrilledIntoAndLeftWithBack()
        Dim x = OpenExplorer()
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6")
        Assert.Equal({"Test TV"}, x.ListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim lv = Entries(x)
        Assert.Equal({"Local One", "Second"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' The sixth column holds the entry date; the first entry is drawn in green.
        Assert.Equal("01/01/2024", lv.Items(0).SubItems(5).Text)
        Assert.Equal(Color.Green, lv.Items(0).ForeColor)
        ' Button7 goes back from the entries to the titles list in the same ListView.
        x.Button7.PerformClick()
        Assert.Equal({"Test TV"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub FindMarksListRowsAndFilterMarksTreeNodes()
        Dim x = OpenExplorer()
        Dim lv = Entries(x)
        ' Typing marks matching rows yellow without removing the others: "SEC" marks "Second"
        ' despite the case, and "Local One" stays unmarked.
        x.TextBox1.Text = "SEC"
        Assert.Equal({Color.Yellow}, lv.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = "Second").Select(Function(i) i.BackColor))
        Assert.NotEqual(Color.Yellow, lv.Items(0).BackColor)
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6")
        ' Setting the filter item's text marks matching tree nodes: "test" marks "Test TV"
        ' regardless of case, and "zzz" removes the mark.
        x.TextFltToolStripMenuItem.Text = "test"
        Assert.Equal(Color.Yellow, TitleNode(x).BackColor)
        x.TextFltToolStripMenuItem.Text = "zzz"
        Assert.NotEqual(Color.Yellow, TitleNode(x).BackColor)
    End Sub

    <Fact>
    Public Sub ViewModeSplitterAndSizeAreKeptForTheNextOpening()
        Dim x = OpenExplorer()
        ' The view chosen in ComboBox1, the form width and the splitter distance must all come
        ' back after OpenExplorer closes and reopens the explorer.
        x.ComboBox1.SelectedItem = "Λίστα"
        Assert.Equal(View.List, x.ListView.View)
        x.ComboBox1.SelectedItem = "Μεγάλα Εικονίδια"
        Assert.Equal(View.LargeIcon, x.ListView.View)
        x.Width = 700
        x.SplitContainer.SplitterDistance = 150
        x = OpenExplorer()
        Assert.Equal(View.LargeIcon, x.ListView.View)
        Assert.Equal("Μεγάλα Εικονίδια", x.ComboBox1.Text)
        Assert.Equal(150, x.SplitContainer.SplitterDistance)
        Assert.Equal(700, x.Width)
        x.ComboBox1.SelectedItem = "Λεπτομέρειες"
        Assert.Equal(View.Details, x.ListView.View)
    End Sub

    <Fact>
    Public Sub FavouritesAreAddedFromTheTreeAndRemovedFromTheList()
        Dim x = OpenExplorer()
        ' Starting from empty favourites, adding the title node stores "5", its text and NBSP. The
        ' tree is then rebuilt, so the test waits for Favourites (Key0) to fill before the second
        ' add, which only produces the message checked below.
        Global.Subs_Player_2.My.MySettings.Default.FavorT = ""
        x.TreeView.SelectedNode = TitleNode(x)
        x.ProsthToolStripMenuItem.PerformClick()
        Assert.Equal("5Test TV" & NBSP, Global.Subs_Player_2.My.MySettings.Default.FavorT)
        PumpUntil(Function() x.TreeView.Nodes.Count = 7 AndAlso x.TreeView.Nodes("Key0").Nodes.Count > 0, 8)
        x.TreeView.SelectedNode = TitleNode(x)
        x.ProsthToolStripMenuItem.PerformClick()
        Assert.Equal("Υπάρχει ήδη στα Αγαπημένα.", Messages.Last)
        ' After reopening, the Favourites root lists the title; removing it with
        ' ToolStripMenuItem2 from the Live TV list empties FavorT.
        x = OpenExplorer()
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key0")
        Assert.Equal({"Test TV"}, x.ListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6")
        Choose(x.ListView, "Test TV")
        x.ToolStripMenuItem2.PerformClick()
        Assert.Equal("", Global.Subs_Player_2.My.MySettings.Default.FavorT)
    End Sub

    <Fact>
    Public Sub SubtitleAndVideoDownloadsAndTheProButtonAreRefusedWithoutPro()
        Dim x = OpenExplorer()
        Dim lv = Entries(x)
        ' A hand-made row with a name ending "*!", Tag 3 and a subtitle link in its first
        ' sub-item. Button1 is enabled for it, but clicking gives the three-line refusal; the Pro
        ' button Button9 stays hidden, and Button8 reports an activation error.
        Dim row = lv.Items.Add("Film*!", 3)
        row.SubItems.AddRange({"http://subs.invalid/film.srt", "0", "0", "0", "01/01/2024"})
        row.Tag = 3
        Choose(lv, "Film*!")
        Assert.True(x.Button1.Enabled)
        x.Button1.PerformClick()
        Pump()
        Assert.Equal(TxtMsgB20 & vbCrLf & TxtMsgB16 & vbCrLf & TxtMsgB19, Messages.Last)
        Assert.False(x.Button9.Visible)
        x.Button8.PerformClick()
        Assert.Equal("Pro activation Error.", Messages.Last)
    End Sub

    <Fact>
    Public Sub WatchOnlinePlaysTheEntryInForm1()
        Dim x = OpenExplorer()
        Dim f = MainForm()
        ' Button2 plays the entry in Form1's player, sets iptv, titles the explorer after the
        ' entry and disables Button2 while it plays.
        Choose(Entries(x), "Local One")
        Assert.True(x.Button2.Enabled)
        x.Button2.PerformClick()
        PumpUntil(Function() f.VlcControl1.IsPlaying, 8)
        Assert.True(f.VlcControl1.IsPlaying, String.Join("|", Messages))
        Assert.True(iptv)
        Assert.Equal("Subs Player Explorer - Local One", x.LabelTitle.Text)
        Assert.False(x.Button2.Enabled)
        f.VlcControl1.Stop()
    End Sub

    <Fact>
    Public Sub WatchOnlinePlaysAWebEntryInForm1()
        ' The entry is an address this test serves on a free local port (its temporary folder's files).
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port; the probe is stopped at once so HttpListener
        ' can take that port number.
        probe.Start()
        Dim link = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        Using web As New Net.HttpListener()
            web.Prefixes.Add(link)
            web.Start()
            Task.Run(Sub()
                         Do
                             Dim c = web.GetContext()
                             ' Each request gets the temp-folder file named by the URL's last
                             ' segment, so the playlist and its segments come from where ffmpeg
                             ' wrote them.
                             c.Response.Close(File.ReadAllBytes(Path.Combine(Path.GetTempPath(), c.Request.Url.Segments.Last())), False)
                         Loop
                     End Sub)
            link &= Path.GetFileName(Hls)
            Dim x = OpenExplorer("Web One," & link & vbCrLf)
            Dim f = MainForm()
            Choose(Entries(x), "Web One")
            x.Button2.PerformClick()
            ' Success means media time has advanced, and the player's MRL must equal the served
            ' address.
            Assert.True(PumpUntil(Function() f.VlcControl1.Time > 0, 15), String.Join("|", Messages))
            Assert.Equal(link, f.VlcControl1.GetCurrentMedia.Mrl)
            Assert.Equal("Subs Player Explorer - Web One", x.LabelTitle.Text)
            f.VlcControl1.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub PosterInfoTmdbAndImdbRunUpToTheNetworkAndEndQuietly()
        ' No browser here; BROWSER keeps the opener from trying a text browser on a real host.
        Environment.SetEnvironmentVariable("BROWSER", "false")
        Dim x = OpenExplorer()
        ' LBl1 is pre-set so the next check proves that choosing the title node clears it. Button5
        ' then ends with no message, Button6 with exactly one, and Button3's click with "link
        ' error.".
        x.LBl1.Text = "x"
        x.TreeView.SelectedNode = TitleNode(x)
        Pump()
        Assert.Equal("", x.LBl1.Text)
        Choose(x.ListView, "Local One")
        x.Button5.PerformClick()
        Pump()
        Assert.Empty(Messages)
        x.Button6.PerformClick()
        Assert.Equal({"Επιλέξτε πρώτα έναν τίτλο."}, Messages)
        Raise(x.Button3, "OnClick")
        Assert.Equal("link error.", Messages.Last)
    End Sub

    <Fact>
    Public Sub DockedExplorerSitsRightOfForm1AndMaximizesAndRestores()
        Dim f = MainForm()
        ' Docking must be on at the start. The docked explorer is owned by Form1 and sits 2 px
        ' right of it, top-aligned: Form1 at Left 100 and Width 800 puts it at Left 902.
        Assert.True(Global.Subs_Player_2.My.MySettings.Default.ExploDock)
        Dim x = OpenExplorer()
        Assert.Same(f, x.Owner)
        Assert.Equal(f.Left + f.Width + 2, x.Left)
        Assert.Equal(f.Top, x.Top)
        ' Maximizing fills the working area of its screen and sets Tag to "Maximized"; a second
        ' click puts it back in its docked place. SExploDoc turns docking off, then back on.
        x.BtnMaximize.PerformClick()
        Pump()
        Assert.Equal(Screen.FromHandle(x.Handle).WorkingArea, x.Bounds)
        Assert.True(x.Visible AndAlso x.Tag = "Maximized")
        x.BtnMaximize.PerformClick()
        Pump()
        Assert.Equal(f.Left + f.Width + 2, x.Left)
        f.SExploDoc.PerformClick()
        Assert.False(Global.Subs_Player_2.My.MySettings.Default.ExploDock)
        f.SExploDoc.PerformClick()
    End Sub

    <Fact>
    Public Sub FavouriteRemovalTakesOnlyTheChosenEntry()
        ' A second list, "Test", sits beside "Test TV". Removal must take only the chosen entry,
        ' even though "5Test" is the start of "5Test TV".
        Dim other = Path.Combine(LiveTv, "Test.sptv")
        Directory.CreateDirectory(LiveTv)
        File.WriteAllText(other, "T,http://stream.invalid/t.m3u8")
        Dim x = OpenExplorer()
        Dim favs = Global.Subs_Player_2.My.MySettings.Default
        favs.FavorT = "5Test" & NBSP & "5Test TV" & NBSP
        ' With no node chosen, adding and removal leave the favourites as they are.
        x.TreeView.SelectedNode = Nothing
        ' With no node chosen, both the add and the remove items leave FavorT as it was.
        x.ProsthToolStripMenuItem.PerformClick()
        x.NoProsthToolStripMenuItem.PerformClick()
        Assert.Equal("5Test" & NBSP & "5Test TV" & NBSP, favs.FavorT)
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6")
        Choose(x.ListView, "Test")
        x.ToolStripMenuItem2.PerformClick()
        Assert.Equal("5Test TV" & NBSP, favs.FavorT)
        ' Removal rebuilds the tree, so the test waits for Live TV to hold both titles before
        ' choosing the "Test" node.
        Pump(300)
        PumpUntil(Function() x.TreeView.Nodes.Count = 7 AndAlso x.TreeView.Nodes("Key6").Nodes.Count = 2, 8)
        favs.FavorT = "5Test" & NBSP & "5Test TV" & NBSP
        x.TreeView.SelectedNode = x.TreeView.Nodes("Key6").Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Test")
        x.NoProsthToolStripMenuItem.PerformClick()
        Assert.Equal("5Test TV" & NBSP, favs.FavorT)
        favs.FavorT = ""
    End Sub

    <Fact>
    Public Sub PaidItemsWaitTheirDaysAndProOnlyItemsStayRefused()
        Dim f = MainForm()
        ' Names ending "*" are paid entries, and names ending "*!" are Pro-only. With CurDate on
        ' 1/1/2024, the date the entries carry, "Fresh*" is refused; a day later it plays without
        ' a new message, while "Gold*!" is still refused.
        Dim x = OpenExplorer("Fresh*," & Hls & vbCrLf & "Gold*!," & Hls & vbCrLf)
        Dim lv = Entries(x)
        Global.Subs_Player_2.My.MySettings.Default.CurDate = #1/1/2024#
        Choose(lv, "Fresh*")
        x.Button2.PerformClick()
        Assert.StartsWith(TxtMsgB20 & vbCrLf & TxtMsgB16 & vbCrLf & TxtMsgB22, Messages.Last)
        Global.Subs_Player_2.My.MySettings.Default.CurDate = #1/2/2024#
        Choose(lv, "Gold*!")
        x.Button2.PerformClick()
        Assert.Equal(TxtMsgB20 & vbCrLf & TxtMsgB16 & vbCrLf & TxtMsgB19, Messages.Last)
        Dim before = Messages.Count
        Choose(lv, "Fresh*")
        x.Button2.PerformClick()
        PumpUntil(Function() f.VlcControl1.IsPlaying, 8)
        Assert.True(f.VlcControl1.IsPlaying)
        Assert.Equal(before, Messages.Count)
        f.VlcControl1.Stop()
    End Sub

    ''' <summary>
    ''' A chosen title's page (served here on a free local port) gives the poster and synopsis. A
    ''' slow earlier lookup must not overwrite a later one; a lookup that finds no synopsis (short
    ''' page, failed request) clears the title shown before.
    ''' </summary>
    <Fact>
    Public Sub LookupsShowOnlyTheLastChosenTitle()
        ' A free local port is found the same way as in the web playback test.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim link = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        Dim poster As New MemoryStream()
        Using b As New Bitmap(4, 4) : b.Save(poster, Imaging.ImageFormat.Png) : End Using
        Using web As New Net.HttpListener()
            web.Prefixes.Add(link)
            web.Start()
            Task.Run(Sub()
                         Do
                             Dim c = web.GetContext()
                             Task.Run(Sub()
                                          Dim name = c.Request.Url.Segments.Last()
                                          If name = "slow" Then Threading.Thread.Sleep(1500)
                                          If name = "gone" Then c.Response.StatusCode = 404
                                          ' Each request runs on its own task, so a slow reply
                                          ' does not hold up later ones. "slow" waits 1.5 s and
                                          ' "gone" returns 404; "short" gets a page with no
                                          ' synopsis; "p.jpg" gets a 4x4 PNG; any other name gets
                                          ' a page whose poster and header_info paragraph give
                                          ' "<name> story".
                                          Dim page = Text.Encoding.UTF8.GetBytes(If(name = "short", "<html></html>", String.Join(vbLf, "<div class=""image_content"">", "", "<img class=""poster"" src=""" & link & "p.jpg"" />", "<div class=""header_info"">", "<p>" & name & " story</p>")))
                                          c.Response.Close(If(name = "p.jpg", poster.ToArray(), page), False)
                                      End Sub)
                         Loop
                     End Sub)
            Dim x = OpenExplorer()
            Dim lv = Entries(x)
            For Each name In {"slow", "fast", "short", "gone"}
                Dim row = lv.Items.Add(name)
                ' The sixth added sub-item holds each row's page address, and Tag 1 sets the rows'
                ' kind.
                row.SubItems.AddRange({"0", "0", "0", "0", "0", link & name})
                row.Tag = 1
            Next
            ' "fast" is chosen right after "slow". Its result must show and must still be there
            ' 2.5 s later, after the slow 1.5 s reply has arrived.
            Choose(lv, "slow")
            Choose(lv, "fast")
            Dim fastShown = Function() x.LBl1.Text.EndsWith("fast story") AndAlso x.Pic2.Image IsNot Nothing
            Assert.True(PumpUntil(fastShown, 5), x.LBl1.Text)
            Pump(2500)
            Assert.EndsWith("fast story", x.LBl1.Text)
            ' For each name, "fast" is shown again first; a lookup that finds no synopsis must
            ' then clear both the label and the poster.
            For Each name In {"short", "gone"}
                Choose(lv, "fast")
                Assert.True(PumpUntil(fastShown, 5), x.LBl1.Text)
                Choose(lv, name)
                Assert.True(PumpUntil(Function() x.LBl1.Text = "" AndAlso x.Pic2.Image Is Nothing, 5), name & ": " & x.LBl1.Text)
            Next
        End Using
    End Sub

End Class
