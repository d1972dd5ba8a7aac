''' <summary>
''' The control bar that Form1 shows along the bottom of the screen in full screen. Its buttons
''' click Form1's own: Button1 play/pause (Form1 sets its ImageIndex, 0 play, 1 pause), Button2
''' stop, Button3 previous, Button4 next, Button5 leaves full screen. Label2 and Label4 show
''' Form1's elapsed and remaining times while the bar is visible.
''' </summary>
Partial Public Class ControlBar

    Public Sub New()
        InitializeComponent()
        ' The buttons show Form1's own images, at the indexes of the Form1 buttons they stand for.
        Button1.ImageList = Form1.ImageList1
        Button1.ImageIndex = 0
        Button2.ImageList = Form1.ImageList2
        Button2.ImageIndex = 8
        Button3.ImageList = Form1.ImageList2
        Button3.ImageIndex = 4
        Button4.ImageList = Form1.ImageList2
        Button4.ImageIndex = 6
        Button5.ImageList = Form1.ImageList2
        Button5.ImageIndex = 16
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        InvokeOnClick(Form1.Button1, e)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        InvokeOnClick(Form1.Button3, e)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        InvokeOnClick(Form1.Button6, e)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        InvokeOnClick(Form1.Button7, e)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        InvokeOnClick(Form1.Button13, e)
    End Sub

    Private Sub ControlBar_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Timer1.Enabled = Visible
    End Sub

    ' Form1.Label7 holds the elapsed time and Form1.Label3 the remaining and total time.
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Label2.Text = Form1.Label7.Text
        Label4.Text = Form1.Label3.Text
        Label2.Visible = (Label2.Text <> "")
        Label4.Visible = (Label4.Text <> "")
    End Sub

End Class
