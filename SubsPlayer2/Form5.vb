''' <summary>
''' Lets the user pick an output or input audio endpoint and make it the system default device, the
''' default communications device, or both, through AudioEndPoints.SetDefaultEndPoint. On load the
''' output list is filled and the default-device role is ticked. The form closes after the button
''' click whether or not anything was set.
''' </summary>
Public Class Form5

    Private epdi As EndPointDeviceInfo

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RadioButton_OutputDevices.Checked = True
        CheckBox_DefaultDevice.Checked = True
        ComboBox_EndPointDevices.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private Sub Button_SetDefault_Click(sender As Object, e As EventArgs) Handles Button_SetDefault.Click

        If Not ComboBox_EndPointDevices.SelectedItem Is Nothing Then
            ' Nothing changes unless at least one role is ticked, and each checkbox is passed as
            ' its role flag.
            If CheckBox_DefaultDevice.Checked = True OrElse CheckBox_DefaultCommunicationsDevice.Checked = True Then
                epdi = ComboBox_EndPointDevices.SelectedItem
                AudioEndPoints.SetDefaultEndPoint(epdi.Id, CheckBox_DefaultDevice.Checked, CheckBox_DefaultCommunicationsDevice.Checked)
            End If
        End If


        Me.Close()


    End Sub

    Private Sub RadioButton_OutputDevices_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_OutputDevices.CheckedChanged

        If RadioButton_OutputDevices.Checked = True Then
            ComboBox_EndPointDevices.DataSource = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eRender)
        Else
            ComboBox_EndPointDevices.DataSource = AudioEndPoints.GetEndPointNames(AudioEndPoints.EDataFlow.eCapture)
        End If

    End Sub
End Class
