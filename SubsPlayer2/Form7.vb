''' <summary>
''' Subtitle appearance: font, size, outline and bottom margin. Form1 hands these settings to VLC
''' as start options (VlcControl1_VlcLibDirectoryNeeded), so a change shows from the next start.
''' </summary>
Partial Public Class Form7
    ' VLC's outline thickness for the ComboBox2 items: none, thin, normal, thick.
    Private ReadOnly Paxos() As Integer = {0, 2, 4, 6}

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each Fam As FontFamily In FontFamily.Families
            ComboBox1.Items.Add(Fam.Name)
        Next
        ComboBox1.Text = My.Settings.SubFont
        ' SubText is VLC's --sub-text-scale, in percent.
        NumericUpDown1.Value = My.Settings.SubText
        ' A stored thickness outside the list leaves the box empty, and Save keeps it.
        ComboBox2.SelectedIndex = Array.IndexOf(Paxos, My.Settings.SubPaxos)
        NumericUpDown2.Value = My.Settings.SubMarg
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        My.Settings.SubFont = ComboBox1.Text
        My.Settings.SubText = NumericUpDown1.Value
        If ComboBox2.SelectedIndex >= 0 Then My.Settings.SubPaxos = Paxos(ComboBox2.SelectedIndex)
        My.Settings.SubMarg = NumericUpDown2.Value
        My.Settings.Save()
        MsgBox("Κάνε επανεκκίνηση του Subs Player.", , "Subs Player")
        Me.Close()
    End Sub

End Class
