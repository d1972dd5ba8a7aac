''' <summary>
''' Lets the user pick an audio endpoint and stores the trailing brace-delimited part of its Id in
''' My.Settings.Hxos and in output.tri under a SubsPlayer folder. On load, checking the output radio
''' fills the list through its change handler. The button saves the choice if an item is selected,
''' then always closes the form.
''' </summary>
Public Class Form3
    Private epdi As EndPointDeviceInfo

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RadioButton_OutputDevices.Checked = True

        ComboBox_EndPointDevices.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private Sub Button_SetDefault_Click(sender As Object, e As EventArgs) Handles Button_SetDefault.Click
        If Not ComboBox_EndPointDevices.SelectedItem Is Nothing Then
            epdi = ComboBox_EndPointDevices.SelectedItem

            Dim bracePos As Integer
            ' InStrRev finds the last "{", so for an Id "a.{1}.{2}" bracePos is 7 and Mid returns
            ' "{2}"; the Id is expected to contain a brace.
            bracePos = InStrRev(epdi.Id, "{")

            Dim deviceKey As String
            deviceKey = Mid(epdi.Id, bracePos)

            My.Settings.Hxos = deviceKey

            My.Settings.Save()

            My.Computer.FileSystem.CreateDirectory(System.Environment.GetFolderPath(Dir_Path) & "\SubsPlayer")

            System.IO.File.WriteAllText(System.Environment.GetFolderPath(Dir_Path) & "\SubsPlayer\output.tri", deviceKey, System.Text.Encoding.UTF8)

            MsgBox(AudTxt2, vbOKOnly, "Subs Player")
        End If


        Me.Close()
    End Sub

    Private Sub RadioButton_OutputDevices_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_OutputDevices.CheckedChanged
        ' Unchecking this radio also raises CheckedChanged, so switching to the other option loads
        ' capture devices.
        If RadioButton_OutputDevices.Checked = True Then
            ComboBox_EndPointDevices.DataSource = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
        Else
            ComboBox_EndPointDevices.DataSource = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eCapture)
        End If
    End Sub
End Class
