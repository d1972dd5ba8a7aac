' Gives the borderless main form its window chrome: edge and corner resizing through WM_NCHITTEST,
' dragging by the title bar controls, rounded window regions, and close, minimize and a hand-made
' maximize/restore. Maximized state is kept in the form's Tag rather than in WindowState.
' BtnMaximize_Click writes "Maximized" or "Normal" there, and WndProc reads it together with
' FullScreenSt to decide whether the edges may resize. Maximizing saves the bounds in
' originalBounds1 and fills the monitor's working area. Restoring puts those bounds back and lays
' out the Explorer1 and FormList windows around the main form.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Vlc.DotNet.Core.Interops.Signatures
Imports Vlc.DotNet.Core.Interops
Imports Vlc.DotNet.Forms.Interops
Imports System.Net.Http
Imports CSlider
Imports Vlc.DotNet.Core
Imports PlayerVars

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Pigi1 As String = ""
    Private Stra1 As String = ""
    Private Stra2 As String = ""
    Private Stra3 As String = ""
    Private Stra4 As String = ""
    Private Stra6 As String = ""
    Private Pigi2 As String = ""
    Private TotalMillSec As Long = 0
    Public Subtitle_Path As String = ""
    Private MgItem2 As String = "Άνοιξε ξανά το αρχείο"
    Private MgItem5 As String = "Έξοδος Από 2η Οθόνη"
    Private MgItem9 As String = "Το link που θα δώσεις στον player της άλλης πηγής είναι:"
    Private MgItem10 As String = "Η μνήμη των χρόνων των αρχείων βίντεο άδειασε."
    Private MgItem14 As String = "Ο Subs Player είναι ενημερωμένος."
    Private MgItem15 As String = "Ο κωδικοποιημένος υπότιτλος αποθηκεύτηκε μαζί με τον αρχικό."
    Private StEd As String = "Το Pro είναι η δική σου ενεργή υποστήριξη στην προσπάθειά μας να σου προσφέρουμε κάτι διαφορετικό και εξαιρετικά ποιοτικό. Με μια μικρή δωρεά μπορείς να έχεις είτε αποκλειστικό περιεχόμενο, είτε να βλέπεις άμεσα τη νέα δουλειά μας, που οι υπόλοιποι θα δουν μετά από μέρες. Το ίδιο ισχύει και για το κατέβασμα υπότιτλων. Θα έχεις, όμως, και τη δυνατότητα να κατεβάζεις τα βίντεο που οι υπόλοιποι βλέπουν μόνο online."
    Private UsbString As String = "Επέλεξε τον φάκελο SubsPlayerVideo για να διαγραφεί το περιεχόμενό του."

    Private UsbString1 As String = "Δεν βρέθηκε ο φάκελος SubsPlayerVideo. Προσπάθησε ξανά."
    ''' <summary>
    ''' When True, WndProc stops offering resize edges and ApplyRoundedCorners removes the rounded
    ''' region.
    ''' </summary>
    Public FullScreenSt As Boolean = False

    Protected Overrides Sub WndProc(ByRef m As Message)
        'https://stackoverflow.com/questions/69067315/resize-a-form-with-form-bordernone-by-dragging-from-edge-in-net-core-windows
        Const int_WM_NCHITTEST = &H84
        ' Resizing is offered only in the normal windowed state; a form whose Tag is Nothing also
        ' passes, since CStr(Nothing) is not "Maximized".
        If Not FullScreenSt AndAlso CStr(Me.Tag) <> "Maximized" AndAlso m.Msg = int_WM_NCHITTEST Then
            ' The base handler runs first so the message is fully processed, and the result is
            ' then overwritten below.
            MyBase.WndProc(m)

            Dim cursorPos = PointToClient(Cursor.Position)
            Dim borderSize As Integer = 10

            ' Corners are tested before edges so the overlap goes to the corner, e.g. a cursor at
            ' (5,5) returns 13 (HTTOPLEFT) rather than 10 (HTLEFT); the standard Win32 codes are
            ' 14 top-right, 16 bottom-left, 17 bottom-right, 11 right, 12 top and 15 bottom.
            If cursorPos.X <= borderSize AndAlso cursorPos.Y <= borderSize Then
                m.Result = CType(13, IntPtr)
            ElseIf cursorPos.X >= ClientSize.Width - borderSize AndAlso cursorPos.Y <= borderSize Then
                m.Result = CType(14, IntPtr)
            ElseIf cursorPos.X <= borderSize AndAlso cursorPos.Y >= ClientSize.Height - borderSize Then
                m.Result = CType(16, IntPtr)
            ElseIf cursorPos.X >= ClientSize.Width - borderSize AndAlso cursorPos.Y >= ClientSize.Height - borderSize Then
                m.Result = CType(17, IntPtr)
            ElseIf cursorPos.X <= borderSize Then
                m.Result = CType(10, IntPtr)
            ElseIf cursorPos.X >= ClientSize.Width - borderSize Then
                m.Result = CType(11, IntPtr)
            ElseIf cursorPos.Y <= borderSize Then
                m.Result = CType(12, IntPtr)
            ElseIf cursorPos.Y >= ClientSize.Height - borderSize Then
                m.Result = CType(15, IntPtr)
            Else
                ' Any other point of the form's own surface reports a caption hit, so it drags the
                ' window; child controls get their own hit tests.
                m.Result = CType(HTCAPTION, IntPtr)
            End If
        Else
            ' Full screen, maximized and non-hit-test messages get default handling only.
            MyBase.WndProc(m)
        End If
    End Sub
    ''' <summary>
    ''' Each arc's bounding box is radius by radius, so the rounding radius is half the argument;
    ''' with radius 20 and Width 800 the top-right arc sits in x 780 to 800.
    ''' </summary>
    Private Sub RoundCorners(ByVal radius As Integer)
        Using path As New GraphicsPath()
            path.StartFigure()
            path.AddArc(New Rectangle(0, 0, radius, radius), 180, 90)
            path.AddArc(New Rectangle(Me.Width - radius, 0, radius, radius), 270, 90)
            path.AddArc(New Rectangle(Me.Width - radius, Me.Height - radius, radius, radius), 0, 90)
            path.AddArc(New Rectangle(0, Me.Height - radius, radius, radius), 90, 90)
            path.CloseFigure()

            ' Dispose of the existing region before assigning a new one
            If Me.Region IsNot Nothing Then
                Me.Region.Dispose() ' Dispose the old region to release resources
            End If

            ' The Region copies the path's shape, so the path can be disposed when the Using block
            ' ends.
            Me.Region = New Region(path)
        End Using
    End Sub
    ''' <summary>
    ''' Builds the same outline as RoundCorners with a fixed size of 20, but clears the region while
    ''' FullScreenSt is True so full screen shows square edges.
    ''' </summary>
    Private Sub ApplyRoundedCorners()
        If FullScreenSt Then
            ' Reset the region to remove rounded corners in full-screen mode
            Me.Region = Nothing
        Else
            Using path As New GraphicsPath()
                Dim radius As Integer = 20 ' Adjust the radius as desired
                path.StartFigure()
                path.AddArc(New Rectangle(0, 0, radius, radius), 180, 90)
                path.AddArc(New Rectangle(Me.Width - radius, 0, radius, radius), 270, 90)
                path.AddArc(New Rectangle(Me.Width - radius, Me.Height - radius, radius, radius), 0, 90)
                path.AddArc(New Rectangle(0, Me.Height - radius, radius, radius), 90, 90)
                path.CloseFigure()

                ' Dispose of the existing region before assigning a new one
                If Me.Region IsNot Nothing Then
                    Me.Region.Dispose() ' Dispose the old region to release resources
                End If

                Me.Region = New Region(path)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Shared by the title panel, its label, PictureBox1 and Pro1, so a left press on any of them
    ''' starts a window move.
    ''' </summary>
    Private Sub PanelTitleBar_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelTitleBar.MouseDown, LabelTitle.MouseDown, PictureBox1.MouseDown, Pro1.MouseDown
        If e.Button = MouseButtons.Left Then
            ' The pressed control holds mouse capture; releasing it and sending a non-client left
            ' press on the caption lets Windows run its own drag-move loop.
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hover turns the close glyph white; MouseLeave puts back black.
    ''' </summary>
    Private Sub BtnClose_MouseEnter(sender As Object, e As EventArgs) Handles BtnClose.MouseEnter
        BtnClose.ForeColor = Color.White
    End Sub

    Private Sub BtnClose_MouseLeave(sender As Object, e As EventArgs) Handles BtnClose.MouseLeave
        BtnClose.ForeColor = Color.Black
    End Sub
    Private Sub BtnMaximize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMaximize.Click
        ' Tag Nothing counts as not maximized, so the first click always maximizes.
        If Me.Tag Is Nothing OrElse CStr(Me.Tag) <> "Maximized" Then

            Try
                'to set the window corners square on maximizing in win 11
                Dim value As Integer = 1 ' 1 means square corners
                DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, value, Marshal.SizeOf(value))
            Catch ex As Exception
            End Try

            ' Saved so the restore branch can return the window to this exact size and place.
            originalBounds1 = Me.Bounds

            ' The monitor holding the window's top-left corner is used; WorkingArea leaves out the
            ' taskbar.
            Dim screenBounds = Screen.FromPoint(Me.Location).WorkingArea
            Me.Bounds = screenBounds
            Me.Tag = "Maximized"

            If IsWindows7() = False Then
                BtnMaximize.Text = ChrW(&HE923) ' Restore icon
            End If

            ' Maximized, the video control spans the full width; restored, it is inset by one
            ' pixel on each side.
            VlcControl1.Left = 0
            VlcControl1.Width = Me.Width

            ' Companion windows are hidden or closed so the maximized player is not covered.
            If Application.OpenForms().OfType(Of Explorer1).Any Then
                If Explorer1.Tag.ToString <> "Maximized" Then
                    Explorer1.Hide()
                Else
                    Explorer1.Close()
                End If
            End If
            If Application.OpenForms().OfType(Of FormList).Any Then
                FormList.Hide()
            End If
            If Application.OpenForms().OfType(Of Dialog1).Any Then
                Dialog1.Close()
            End If

            If Application.OpenForms().OfType(Of MusicPlayer).Any Then
                MusicPlayer.Close()
            End If
        Else
            ' Restore to normal state

            Try
                'to set the window corners normal on restoring
                Dim value As Integer = 2 ' 2 means normal round corners
                DwmSetWindowAttribute(Me.Handle, DWMWA_WINDOW_CORNER_PREFERENCE, value, Marshal.SizeOf(value))
            Catch ex As Exception
            End Try

            ' The window is first placed on the primary screen and sized to its working area, but
            ' the bounds saved at maximize time then override both.
            Me.Location = (Screen.AllScreens(0).Bounds.Location) + New Point(100, 100)

            Dim screenBounds = Screen.FromPoint(Me.Location).WorkingArea
            Me.Bounds = screenBounds

            Me.Bounds = originalBounds1
            Me.WindowState = FormWindowState.Normal
            Me.Tag = "Normal"

            If IsWindows7() = False Then
                BtnMaximize.Text = ChrW(&HE922) ' Maximize icon
            End If
            VlcControl1.Left = 1
            VlcControl1.Width = Me.Width - 2

            CenterForm(Me, Nothing)

            If Application.OpenForms().OfType(Of FormList).Any Then
                ' With the playlist window open the player moves up 150 pixels to make room for it
                ' underneath.
                Me.Top = Me.Top - 150
            End If
            If Application.OpenForms().OfType(Of Explorer1).Any AndAlso My.Settings.ExploDock = True Then
                Me.Left = Me.Left - 150
            End If

            If Application.OpenForms().OfType(Of Explorer1).Any Then
                If Explorer1.Tag.ToString <> "Maximized" Then
                    ' When docking is on, Explorer1 lines up with the player's top and sits 2
                    ' pixels past its right edge, after the player moved 150 pixels left.
                    If My.Settings.ExploDock Then
                        Explorer1.Top = Me.Top
                        Explorer1.Left = Me.Left + Me.Width + 2
                    End If
                    Explorer1.Show()
                Else
                    Explorer1.Close()
                End If
            End If

            If Application.OpenForms().OfType(Of FormList).Any Then
                ' The list sits 2 pixels below the player, matches its width and gets a fixed
                ' height of 320.
                FormList.Top = Me.Top + Me.Height + 2
                FormList.Width = Me.Width
                FormList.Height = 320
                FormList.Show()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Tag is left as it is, so after coming back from the taskbar the maximize button still knows
    ''' which state the window was in.
    ''' </summary>
    Private Sub BtnMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Zx As Integer = 0
    Private Zy As Integer = 0
    Private PosScroll As Integer = 0

End Class
