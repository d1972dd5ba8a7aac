''' <summary>
''' Pro information. Callers may put their own message in Label1 before Show. Activation is the
''' EnablePro menu and button elsewhere; this window unlocks nothing.
''' </summary>
Partial Public Class FormGPro

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
