''' <summary>
''' Text window for the help texts and the licence. Callers either set StEd before Show, or set
''' TextBox1.Text after Show; with neither, it shows the licence.
''' </summary>
Partial Public Class Form2
    Public StEd As String

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The designer text is the Greek licence. Other languages keep theirs in LicenLang, one
        ' line per entry, each followed by ChrW(160), as the language loader writes it.
        If StEd <> "" Then
            TextBox1.Text = StEd
        ElseIf My.Settings.MainLang <> "Ελληνικά" And My.Settings.LicenLang <> "" Then
            TextBox1.Text = Join(My.Settings.LicenLang.TrimEnd(ChrW(160)).Split(ChrW(160)), vbCrLf)
        End If
        TextBox1.Select(0, 0)
    End Sub

End Class
