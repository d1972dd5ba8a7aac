''' <summary>
''' The equalizer window. CheckBox1 is EqOn and CheckBox2 the 32-bit output (EqBit 32, else 16):
''' both count from the next play. TrackBar1-12 are the gains Eq0-Eq11 of the 12 bands and
''' TrackBarDB the dB range EqDB; a band's gain is its value / 10 times EqDB, set at once on the
''' playing _equalizer.
''' </summary>
Partial Public Class EqualizerForm
    Private Bars() As TrackBar

    Private Sub EqualizerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Bars = New TrackBar() {TrackBar1, TrackBar2, TrackBar3, TrackBar4, TrackBar5, TrackBar6, TrackBar7, TrackBar8, TrackBar9, TrackBar10, TrackBar11, TrackBar12}
        CheckBox1.Checked = My.Settings.EqOn
        CheckBox2.Checked = (My.Settings.EqBit = 32)
        For i As Integer = 0 To 11
            Bars(i).Value = My.Settings("Eq" & i)
        Next
        TrackBarDB.Value = My.Settings.EqDB
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        My.Settings.EqOn = CheckBox1.Checked
        My.Settings.Save()
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        My.Settings.EqBit = If(CheckBox2.Checked, 32, 16)
        My.Settings.Save()
    End Sub

    Private Sub TrackBar_Scroll(sender As Object, e As EventArgs) Handles TrackBar1.Scroll, TrackBar2.Scroll, TrackBar3.Scroll, TrackBar4.Scroll, TrackBar5.Scroll, TrackBar6.Scroll, TrackBar7.Scroll, TrackBar8.Scroll, TrackBar9.Scroll, TrackBar10.Scroll, TrackBar11.Scroll, TrackBar12.Scroll, TrackBarDB.Scroll
        For i As Integer = 0 To 11
            My.Settings("Eq" & i) = Bars(i).Value
        Next
        My.Settings.EqDB = TrackBarDB.Value
        My.Settings.Save()
        ' GetEqualiser builds the next track's equalizer from these.
        Eq0 = Bars(0).Value : Eq1 = Bars(1).Value : Eq2 = Bars(2).Value : Eq3 = Bars(3).Value
        Eq4 = Bars(4).Value : Eq5 = Bars(5).Value : Eq6 = Bars(6).Value : Eq7 = Bars(7).Value
        Eq8 = Bars(8).Value : Eq9 = Bars(9).Value : Eq10 = Bars(10).Value : Eq11 = Bars(11).Value
        MaxDB = TrackBarDB.Value
        If _equalizer IsNot Nothing Then
            For i As Integer = 0 To 11
                _equalizer.SampleFilters(i).AverageGainDB = Bars(i).Value / 10 * My.Settings.EqDB
            Next
        End If
    End Sub

End Class
