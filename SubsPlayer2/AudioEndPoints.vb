''' <summary>
''' Lists the active audio endpoints of one direction through CSCore's MMDeviceEnumerator.
''' </summary>
Public Class AudioEndPoints

    Public Enum EDataFlow
        eRender
        eCapture
    End Enum

    ' The endpoints offer no way to change the system default, so the chosen default is kept here
    ' and listed first.
    Private Shared ChosenDefault As String = ""

    Public Shared Function GetEndPointNames(flow As EDataFlow) As EndPointDeviceInfo()
        Dim dataFlow As CSCore.CoreAudioAPI.DataFlow = If(flow = EDataFlow.eRender, CSCore.CoreAudioAPI.DataFlow.Render, CSCore.CoreAudioAPI.DataFlow.Capture)
        Return CSCore.CoreAudioAPI.MMDeviceEnumerator.EnumerateDevices(dataFlow, CSCore.CoreAudioAPI.DeviceState.Active) _
            .Select(Function(d) New EndPointDeviceInfo With {.Id = d.DeviceID, .FriendlyName = d.FriendlyName}) _
            .OrderBy(Function(info) info.Id <> ChosenDefault).ToArray()
    End Function

    Public Shared Sub SetDefaultEndPoint(id As String, asDefault As Boolean, asDefaultComm As Boolean)
        If asDefault Or asDefaultComm Then ChosenDefault = id
    End Sub

End Class

''' <summary>One endpoint; a ComboBox without DisplayMember shows its friendly name.</summary>
Public Class EndPointDeviceInfo
    Public Property Id As String
    Public Property FriendlyName As String

    Public Overrides Function ToString() As String
        Return FriendlyName
    End Function
End Class
