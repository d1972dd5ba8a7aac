' Sets up and runs the window frame of a borderless explorer form. It drags the form from its own
' title bar, handles close and a manual maximize/restore that keeps its state in Tag and fills the
' screen's working area, and asks DWM for rounded or square corners. Load applies the localized
' texts split from one settings string, sizes the inner controls, and either docks the form beside
' Form1 or Form4 or puts it back at its saved position. FormClosing writes the view mode, splitter
' position and normal bounds back to My.Settings. Load must set Tag to "Normal" before the
' maximize toggle runs.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer As SplitContainer
    Friend WithEvents TreeView As TreeView
    Friend WithEvents ListView As ListView

    ''' <summary>
    ''' These default labels are replaced in Load when the language is not Greek. FormClosing
    ''' matches ComboBox1.Text against MgItEx1 to MgItEx3 to choose ExploView, so the combo items
    ''' and these fields must stay identical strings.
    ''' </summary>
    Dim MgItEx1 As String = "Λεπτομέρειες"
    Dim MgItEx2 As String = "Μεγάλα Εικονίδια"
    Dim MgItEx3 As String = "Λίστα"
    Dim MgItEx4 As String = "Μουσική"
    Dim MgItEx5 As String = "Διάφορα"
    Dim MgItEx6 As String = "Ταινίες"
    Dim MgItEx7 As String = "Σειρές"
    Dim MgItEx8 As String = "Νέα"
    Dim MgItEx9 As String = "Αγαπημένα"
    Dim TxtSearch As String = "Αναζήτηση"
    Dim TxtShow As String = "Υπόθεση:"
    ''' <summary>
    ''' TxtMsgB values are message texts that Load overwrites from fixed positions in the localized
    ''' string.
    ''' </summary>
    Dim TxtMsgB1 As String = "Επιλέξτε πρώτα έναν τίτλο."
    Dim TxtMsgB2 As String = "Υπάρχει ήδη στα Αγαπημένα."
    Dim TxtMsgB3 As String = "Δεν επιλέξατε τίποτα."
    Dim TxtMsgB4 As String = "Τα Αγαπημένα δεν άλλαξαν."
    Dim TxtMsgB5 As String = "Μόνο τίτλοι μπαίνουν στα Αγαπημένα."
    Dim TxtMsgB6 As String
    Dim TxtMsgB25 As String = "Να ακυρωθεί η λήψη;"
    Dim TxtMsgB26 As String = "Δεν γίνεται καμία λήψη."
    Dim OriginalLogo As Bitmap
    ''' <summary>
    ''' Attribute 33 is the DWM window corner preference. Every call passes an Integer ByRef with
    ''' Marshal.SizeOf giving 4 bytes. Each call sits in an empty Try, and its returned HRESULT is
    ''' ignored, so a failed call never stops the caller.
    ''' </summary>
    Private Const DWMWA_WINDOW_CORNER_PREFERENCE As Integer = 33
    Private Declare Function DwmSetWindowAttribute Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As Integer, ByVal cbAttribute As Integer) As Integer

    ''' <summary>
    ''' DoubleBuffered is a protected Control property, so it is reached through reflection with the
    ''' NonPublic and Instance flags on the runtime type. Load calls this as its last step.
    ''' </summary>
    Private Sub EnableDoubleBuffering(pnl As FlowLayoutPanel)
        pnl.GetType().GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).SetValue(pnl, True, Nothing)
    End Sub

    ''' <summary>
    ''' Each corner gets a quarter arc drawn in a radius-by-radius square, and GraphicsPath joins
    ''' the arcs with straight edges, so the curve's real radius is half the argument. For example,
    ''' with an 800x600 form and radius 20, the squares sit at (0,0), (780,0), (780,580) and
    ''' (0,580). The Region is fixed to the current size and does not follow later resizes.
    ''' </summary>
    Private Sub RoundCorners(ByVal radius As Integer)
        Dim path As New GraphicsPath()
        path.StartFigure()
        path.AddArc(New Rectangle(0, 0, radius, radius), 180, 90) ' Top-left corner
        path.AddArc(New Rectangle(Me.Width - radius, 0, radius, radius), 270, 90) ' Top-right corner
        path.AddArc(New Rectangle(Me.Width - radius, Me.Height - radius, radius, radius), 0, 90) ' Bottom-right corner
        path.AddArc(New Rectangle(0, Me.Height - radius, radius, radius), 90, 90) ' Bottom-left corner
        path.CloseFigure()
        Me.Region = New Region(path)
    End Sub

    ' ΝΕΟΣ ΚΩΔΙΚΑΣ ΜΕΓΑ
    Const WM_NCLBUTTONDOWN = &HA1
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    Private Declare Function ReleaseCapture Lib "user32.dll" Alias "ReleaseCapture" () As Boolean

    ''' <summary>
    ''' ReleaseCapture ends the mouse capture the control took on the press. Sending
    ''' WM_NCLBUTTONDOWN with wParam 2 (HTCAPTION) then makes Windows run its own move loop, as if
    ''' the real caption had been pressed. The logo and the title label are handled too, so they
    ''' drag the form as well.
    ''' </summary>
    Private Sub PanelTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelTitleBar.MouseDown, PictureBox1.MouseDown, LabelTitle.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, 2, 0)
        End If
    End Sub

    ''' <summary>
    ''' Set only when maximizing and read back on the next click. The Tag check makes sure a
    ''' maximize comes first.
    ''' </summary>
    Private originalBounds As Rectangle

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnClose_MouseEnter(sender As Object, e As EventArgs) Handles BtnClose.MouseEnter
        BtnClose.ForeColor = Color.White
    End Sub

    Private Sub BtnClose_MouseLeave(sender As Object, e As EventArgs) Handles BtnClose.MouseLeave
        BtnClose.ForeColor = Color.Black
    End Sub

    Private Sub BtnMaximize_Click(sender As Object, e As EventArgs) Handles BtnMaximize.Click
        ' Tag equal to Nothing or to any value other than "Maximized" counts as normal. Maximizing
        ' sets Bounds to the working area instead of changing WindowState, so the taskbar stays
        ' uncovered, and FormClosing depends on this.
        If Me.Tag Is Nothing OrElse CStr(Me.Tag) <> "Maximized" Then
            ' Hide border before maximize
            Try
                ' Corner rounding is turned off while the form fills the working area.
                Dim preference As Integer = DwmWindowCornerPreference.DWMWCP_DONOTROUND
                DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference, Marshal.SizeOf(preference))
            Catch ex As Exception
            End Try

            ' The bounds must be saved before they change, or the restore would return the
            ' maximized size.
            originalBounds = Me.Bounds
            ' Screen.FromHandle picks the monitor that holds the window, so the form maximizes on
            ' the screen it is already on.
            Dim workingAreaBounds As Rectangle = Screen.FromHandle(Me.Handle).WorkingArea
            Me.Bounds = workingAreaBounds
            Me.Tag = "Maximized"
            ' The glyph is swapped only when the buttons use the icon codes. On Windows 7 they
            ' keep the text symbols set in Load.
            If IsWindows7() = False Then
                BtnMaximize.Text = ChrW(&HE923)
            End If

            ' Owned forms always stay above their owner, so ownership is dropped first; otherwise
            ' BringToFront could not raise the player over the maximized explorer.
            ' Mono takes a form out of its owner's list by unparenting its window, which hides it,
            ' so there the explorer stays owned.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
            ElseIf Me.Owner Is Form1 Then
                Form1.RemoveOwnedForm(Me)
            ElseIf Me.Owner Is Form4 Then
                Form4.RemoveOwnedForm(Me)
            End If

            ' The player is centered horizontally on its own screen. For a working area with Left
            ' 0 and Width 1920 and a player 800 wide, (1920-800)\2 gives Left 560. Any exception
            ' falls back to Left 100.
            If Application.OpenForms.OfType(Of Form1).Any Then
                Try
                    Dim screenBounds As Rectangle
                    screenBounds = Screen.FromPoint(Form1.Location).WorkingArea
                    Dim newLeft As Integer
                    newLeft = screenBounds.Left + (screenBounds.Width - Form1.Width) \ 2
                    Form1.Left = newLeft
                    Form1.BringToFront()
                Catch
                    Form1.Left = 100
                End Try
            ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                Try
                    Dim screenBounds As Rectangle
                    screenBounds = Screen.FromPoint(Form4.Location).WorkingArea
                    Dim newLeft As Integer
                    newLeft = screenBounds.Left + (screenBounds.Width - Form4.Width) \ 2
                    Form4.Left = newLeft
                    Form4.BringToFront()
                Catch
                    Form4.Left = 100
                End Try
            Else
                Try
                    Dim screenBounds As Rectangle
                    screenBounds = Screen.FromPoint(Form1.Location).WorkingArea
                    Dim newLeft As Integer
                    newLeft = screenBounds.Left + (screenBounds.Width - Form1.Width) \ 2
                    Form1.Left = newLeft
                    Form1.BringToFront()
                Catch
                    Form1.Left = 100
                End Try
            End If
        Else
            ' Restore border
            Try
                ' Rounding is requested again because the maximize branch turned it off.
                Dim preference As Integer = DwmWindowCornerPreference.DWMWCP_ROUND
                DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference, Marshal.SizeOf(preference))
            Catch ex As Exception
            End Try
            Me.Bounds = originalBounds
            Me.Tag = "Normal"
            If IsWindows7() = False Then
                BtnMaximize.Text = ChrW(&HE922)
            End If

            ' When docking is enabled, ownership is taken back and the form snaps to the player's
            ' right edge, with a 2-pixel gap for Form1 and none for Form4. The maximize step may
            ' have moved the player, so the form docks to the player's current place: Left 560 and
            ' Width 800 give Left 1362.
            If My.Settings.ExploDock = True Then
                If Application.OpenForms.OfType(Of Form1).Any Then
                    Form1.AddOwnedForm(Me)
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                    Form4.AddOwnedForm(Me)
                    Me.Top = Form4.Top
                    Me.Left = Form4.Left + Form4.Width
                Else
                    Form1.AddOwnedForm(Me)
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' If ComboBox1.Text matches none of the cases, ExploView keeps its earlier value. The
    ''' small-icons text is compared as a fixed literal in every language.
    ''' </summary>
    Private Sub Explorer1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.ExpolrerCheck = False
        Select Case ComboBox1.Text
            Case MgItEx1
                My.Settings.ExploView = 1
            Case MgItEx2
                My.Settings.ExploView = 2
            Case "Μικρά Εικονίδια"
                My.Settings.ExploView = 3
            Case MgItEx3
                My.Settings.ExploView = 4
        End Select
        My.Settings.SplitterDist = SplitContainer.SplitterDistance
        My.Settings.Save()
        ' The title-bar maximize tracks its state in Tag and leaves WindowState unchanged.
        If Me.WindowState <> FormWindowState.Maximized And CStr(Me.Tag) <> "Maximized" Then

            ' These bounds feed the undocked branch of Load on the next open. Skipping them while
            ' maximized keeps the working-area size from being saved.
            My.Settings.ExploWind = Me.Width
            My.Settings.ExploTop = Me.Top
            My.Settings.ExploLeft = Me.Left
            My.Settings.ExploHeight = Me.Height
            My.Settings.Save()
        End If
        ' Clears the explorer menu check on each player that is open.
        Form1.ToolStripMenuItem8.Checked = False
        If Application.OpenForms.OfType(Of Form4).Any Then
            Form4.ToolStripMenuItem8.Checked = False
        End If
        ' Focus goes back to the video control, and Timer4 is disposed along with the closing
        ' form.
        Form1.VlcControl1.Focus()
        Timer4.Dispose()
    End Sub
#Region "Form Load"
    ''' <summary>
    ''' The outer Try turns any exception into Exit Sub, for example an ExplorerLang with fewer than
    ''' 49 parts. The screen-count menus, the view restore and double buffering then never run.
    ''' </summary>
    Private Sub Explorer1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Force rounded corners
            Try
                Dim preference As Integer = DwmWindowCornerPreference.DWMWCP_ROUND
                DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, preference, Marshal.SizeOf(preference))
            Catch ex As Exception
            End Try

            ' The icon-code glyphs are the default. Windows 7 gets plain Unicode symbols in Segoe
            ' UI 9 instead.
            BtnClose.Text = ChrW(&HE8BB)
            BtnMaximize.Text = ChrW(&HE922)
            If IsWindows7() = True Then
                BtnClose.Font = New System.Drawing.Font("Segoe UI", 9)
                BtnMaximize.Font = New System.Drawing.Font("Segoe UI", 9)
                BtnClose.Text = "✖"
                BtnMaximize.Text = "❐"
            End If

            ' This is the start state that BtnMaximize_Click reads.
            Me.Tag = "Normal"
            ' ExplorerLang holds every text in one string, split on ChrW(&HA0) at fixed positions.
            ' Parts 0–8 are tooltips and the search text, 9–17 the view and category labels, 18–19
            ' menu items, and 20–48 messages, so there must be at least 49 parts.
            If My.Settings.MainLang <> "Ελληνικά" Then
                Dim MgStr As String()
                MgStr = My.Settings.ExplorerLang.Split(ChrW(&HA0))

                ToolTip1.SetToolTip(Me.Button7, MgStr(0))
                PisoToolStripMenuItem.Text = MgStr(0)
                ToolTip1.SetToolTip(Me.Button3, MgStr(1))
                ToolTip1.SetToolTip(Me.Button1, MgStr(2))
                ToolTip1.SetToolTip(Me.Button2, MgStr(3))
                ToolTip1.SetToolTip(Me.Button4, MgStr(4))
                ToolTip1.SetToolTip(Me.Button6, MgStr(5))
                ToolTip1.SetToolTip(Me.Button5, MgStr(6))
                ToolTip1.SetToolTip(Me.ComboBox1, MgStr(7))
                TxtSearch = MgStr(8)
                ToolTip1.SetToolTip(Me.TextBox1, TxtSearch)
                TextFltToolStripMenuItem.Text = TxtSearch
                TextFltToolStripMenuItem.ToolTipText = TxtSearch

                MgItEx1 = MgStr(9)
                MgItEx2 = MgStr(10)
                MgItEx3 = MgStr(11)
                MgItEx4 = MgStr(12)
                MgItEx5 = MgStr(13)
                MgItEx6 = MgStr(14)
                MgItEx7 = MgStr(15)
                MgItEx8 = MgStr(16)
                MgItEx9 = MgStr(17)
                ProsthToolStripMenuItem.Text = MgStr(18)
                ToolStripMenuItem1.Text = MgStr(18)
                ToolStripMenuItem2.Text = MgStr(19)
                NoProsthToolStripMenuItem.Text = MgStr(19)

                TxtShow = MgStr(20)
                TxtMsgB1 = MgStr(21)
                TxtMsgB2 = MgStr(22)
                TxtMsgB3 = MgStr(23)
                TxtMsgB4 = MgStr(24)
                TxtMsgB5 = MgStr(25)
                TxtMsgB6 = MgStr(26)
                ToolTip1.SetToolTip(Me.Button8, MgStr(27))
                TxtMsgB7 = MgStr(28)
                TxtMsgB8 = MgStr(29)
                TxtMsgB9 = MgStr(30)
                TxtMsgB10 = MgStr(31)
                TxtMsgB11 = MgStr(32)
                TxtMsgB12 = MgStr(33)
                TxtMsgB13 = MgStr(34)
                TxtMsgB14 = MgStr(35)
                TxtMsgB15 = MgStr(36)
                TxtMsgB16 = MgStr(37)
                TxtMsgB17 = MgStr(38)
                TxtMsgB18 = MgStr(39)
                TxtMsgB19 = MgStr(40)
                TxtMsgB20 = MgStr(41)
                TxtMsgB21 = MgStr(42)
                TxtMsgB22 = MgStr(43)
                TxtMsgB23 = MgStr(44)
                TxtMsgB24 = MgStr(45)
                TxtMsgB25 = MgStr(46)
                TxtMsgB26 = MgStr(47)
                TxtMsgB27 = MgStr(48)

                ' The combo is rebuilt so its items equal the localized MgItEx strings that
                ' FormClosing compares against. The order is large icons, list, then details.
                ComboBox1.Items.Clear()
                ComboBox1.Items.Add(MgItEx2)
                ComboBox1.Items.Add(MgItEx3)
                ComboBox1.Items.Add(MgItEx1)
            End If
            'Πλάτος και Ύψος Treeview - Listview - TextBox

            TreeView.Width = SplitContainer.Panel1.Width - 7
            ' The inner controls fill their panels less small margins, and the ListView leaves
            ' room for TextBox1 below it. A 500-pixel Panel2 with a 23-pixel TextBox1 gives a
            ' ListView 470 high.
            TreeView.Height = SplitContainer.Panel1.Height - 4
            ListView.Width = SplitContainer.Panel2.Width - 2
            ListView.Height = SplitContainer.Panel2.Height - TextBox1.Height - 7

            ' The search box starts just right of Label1 and ends 4 pixels short of the ListView's
            ' width.
            TextBox1.Left = Label1.Width + 2
            TextBox1.Width = ListView.Width - Label1.Width - 4
            SetUpListViewColumns()
            ' The width must be set before docking, because the centering formula subtracts
            ' Me.Width.
            Me.Width = My.Settings.ExploWind
            ' The player and the explorer are centered as a pair. Working width 1920, player 800
            ' and explorer 400 give (1920-1200)\2 = 360 for the player, and 360+800+2 = 1162 for
            ' the explorer.
            If My.Settings.ExploDock = True Then
                If Application.OpenForms.OfType(Of Form1).Any Then
                    Dim screenBounds As Rectangle
                    Try
                        screenBounds = Screen.FromPoint(Form1.Location).WorkingArea
                        Dim newLeft As Integer
                        newLeft = screenBounds.Left + (screenBounds.Width - Form1.Width - Me.Width) \ 2
                        Form1.Left = newLeft
                    Catch
                        Form1.Left = 100
                    End Try
                    ' If the form would run past the bottom of the primary screen, the player
                    ' moves up by Panel2.Height. This happens only when the player's Top exceeds
                    ' that height, so its Top stays positive.
                    If Form1.Top > Panel2.Height And Me.Top + Me.Height + Panel2.Height + 3 > My.Computer.Screen.Bounds.Height Then Form1.Top = Form1.Top - Panel2.Height
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                    ' The explorer spans the player's height plus Panel2.
                    Me.Height = Form1.Height + Panel2.Height
                ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                    Dim screenBounds As Rectangle
                    Try
                        screenBounds = Screen.FromPoint(Form4.Location).WorkingArea
                        Dim newLeft As Integer
                        newLeft = screenBounds.Left + (screenBounds.Width - Form4.Width - Me.Width) \ 2
                        Form4.Left = newLeft
                    Catch
                        Form4.Left = 100
                    End Try
                    Me.Top = Form4.Top
                    Me.Left = Form4.Left + Form4.Width
                    Me.Height = Form4.Height + Panel2.Height
                Else
                    Dim screenBounds As Rectangle
                    Try
                        screenBounds = Screen.FromPoint(Form1.Location).WorkingArea
                        Dim newLeft As Integer
                        newLeft = screenBounds.Left + (screenBounds.Width - Form1.Width - Me.Width) \ 2
                        Form1.Left = newLeft
                    Catch
                        Form1.Left = 100
                    End Try
                    Me.Top = Form1.Top
                    Me.Left = Form1.Left + Form1.Width + 2
                    Me.Height = Form1.Height + Panel2.Height
                End If
                ' If the list form is owned by the player, it is placed under the player at the
                ' same width. The explorer then grows to cover player plus list. This is skipped
                ' while Form1 is in its own maximized state.
                If Application.OpenForms.OfType(Of FormList).Any Then
                    If Application.OpenForms.OfType(Of Form1).Any Then
                        If Form1.Tag <> "Maximized" Then
                            If Form1.OwnedForms.OfType(Of FormList).Any Then
                                FormList.Top = Form1.Top + Form1.Height + 2
                                FormList.Left = Form1.Left
                                FormList.Width = Form1.Width
                                Me.Height = Form1.Height + FormList.Height
                            End If
                        End If
                    ElseIf Application.OpenForms.OfType(Of Form4).Any Then
                        If Form4.OwnedForms.OfType(Of FormList).Any Then
                            FormList.Top = Form4.Top + Form4.Height
                            FormList.Left = Form4.Left
                            FormList.Width = Form4.Width
                            Me.Height = Form4.Height + FormList.Height
                        End If
                    End If
                End If
            Else
                ' When undocked, the form returns to the bounds saved by FormClosing.
                Me.Top = My.Settings.ExploTop
                Me.Left = My.Settings.ExploLeft
                Me.Height = My.Settings.ExploHeight
            End If

        Catch
            Exit Sub
        End Try
        ' These Form1 menus are enabled only when more than one monitor is present.
        If Screen.AllScreens.Length > 1 Then
            Form1.MenuToolStripMenuItem.Enabled = True
            Form1.exo1ToolStripMenuItem.Enabled = True
        Else
            Form1.MenuToolStripMenuItem.Enabled = False
            Form1.exo1ToolStripMenuItem.Enabled = False
        End If
        OriginalLogo = CType(My.Resources.SP_fan.Clone(), Bitmap)
        ' The saved view is shown again. View 3 uses the literal small-icons label, which is not
        ' among the localized combo items.
        If My.Settings.ExploView = 1 Then
            ComboBox1.Text = MgItEx1
            ListView.View = View.Details
        ElseIf My.Settings.ExploView = 2 Then

            ComboBox1.Text = MgItEx2
            ListView.View = View.LargeIcon
        ElseIf My.Settings.ExploView = 3 Then
            ComboBox1.Text = "Μικρά Εικονίδια"
            ListView.View = View.SmallIcon
        ElseIf My.Settings.ExploView = 4 Then
            ComboBox1.Text = MgItEx3
            ListView.View = View.List
        End If

        ' Double buffering cuts flicker while FlowLayoutPanel1 repaints.
        EnableDoubleBuffering(FlowLayoutPanel1)
    End Sub
#End Region
End Class
