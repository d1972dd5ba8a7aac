' Tears down deck A or deck B playback, picks the audio endpoints for the microphone, main output
' and headphones, and handles tempo, window and playlist setup for the player form. Each close
' routine stops and disposes its deck's main and headphone outputs and both pitch shifters. It
' also cancels the deck's spectrum work, detaches timer and stream handlers, and resets meters,
' labels and waveform areas. Device names picked in the drop-down menus are saved to application
' settings, and the Get...Device functions later match those names against the friendly names of
' active endpoints. The pitch handlers keep both shifters of a deck in step with the slider, where
' 100 means normal speed.
Imports System.Runtime.InteropServices
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports CSCore.Codecs
Imports CSCore.SoundOut
Imports CSCore.Streams
Imports System.Drawing.Imaging
Imports System.Net.Sockets
Imports CSCore.Streams.Effects
Imports Vlc.DotNet.Core
Imports Vlc.DotNet.Core.Interops.Signatures
Imports System.Text.RegularExpressions
Imports CSCore.Utils.Buffer
Imports Vlc
Imports System.Collections.Concurrent

Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    'STOP SONG A PLAYBACK 
    Private Sub ButA_Close()

        ' The main output is stopped before it is disposed, and the field is then cleared, so code
        ' that checks for Nothing treats deck A as idle.
        If Not _soundOutA Is Nothing Then
            _soundOutA.Stop()
            _soundOutA.Dispose()
            _soundOutA = Nothing
        End If

        ' The headphone output is a separate object from the main output, so it is released the
        ' same way.
        If Not _soundOutAH Is Nothing Then
            _soundOutAH.Stop()
            _soundOutAH.Dispose()
            _soundOutAH = Nothing
        End If

        ' INTERRUPT SPECTRUM
        StopRenderA()

        ' The spectrum work is signalled and stopped only when a cancellation source exists.
        If Not fftTaskCTSA Is Nothing Then
            fftTaskCTSA.Cancel()
            Call StopFFTBackgroundProcessing()
        End If

        ' Setting the playback position to zero and redrawing leaves the progress bar empty.
        _currentPlaybackX = 0
        Call DrawProgress(pictureBoxTop)
        ColA = Color.White
        ColCountA = 0
        ' Detaching Timer_Tick means a later AddHandler of the same method gives one call per tick
        ' instead of two.
        _timer.Stop()

        If _timer IsNot Nothing Then
            RemoveHandler _timer.Tick, AddressOf Timer_Tick
        End If



        ' The shared _timerA is stopped only when deck B has no main output, so a playing deck B
        ' keeps it running.
        If Not _soundOutB Is Nothing Then
        Else
            _timerA.Stop()
            If _timerA IsNot Nothing Then
                RemoveHandler _timerA.Tick, AddressOf TimerA_Tick
            End If

        End If


        'labels reset
        PictureBox2.BackColor = Color.Black
        PictureBox3.BackColor = Color.Black
        ' beatIndexA goes back to -1, which is below any zero-based index.
        beatIndexA = -1

        For i As Integer = 0 To 3
            ' LabelA1 to LabelA4 are found by name in the form's Controls, and the cast needs each
            ' name to exist there as a Label.
            CType(Me.Controls("LabelA" & (i + 1)), Label).BackColor = Color.Black
        Next

        Loop1.BackColor = Color.FromArgb(40, 40, 40)
        ' The shifters are disposed only after both outputs have stopped, so no output is still
        ' reading from them.
        If Not _pitchShifterA Is Nothing Then _pitchShifterA.Dispose() : _pitchShifterA = Nothing
        If Not _pitchShifterAH Is Nothing Then _pitchShifterAH.Dispose() : _pitchShifterAH = Nothing

        'Reset Vertical Bar (VU)
        Using g As Graphics = VerticalBar.CreateGraphics()
            Dim h As Integer = VerticalBar.Height
            Dim w As Integer = VerticalBar.Width - 6
            Dim lineHeight As Integer = 7
            Dim gap As Integer = 3

            ' Repaints the LED rows black from the bottom up. Each row is 7 pixels high with a
            ' 3-pixel gap, stepping by 10 and inset 3 pixels on each side. For a 100-pixel-high
            ' bar the rows start at y = 93, 83, … 3, and the next step, -7, ends the loop.
            For y As Integer = h - lineHeight To 0 Step -(lineHeight + gap)
                g.FillRectangle(Brushes.Black, 3, y, w, lineHeight)
            Next
        End Using
        'RESET PEAK METER
        Using g As Graphics = Me.MasterPeakL.CreateGraphics()
            ' Clearing each peak meter to its back color blanks any level that was drawn on it.
            g.Clear(Me.MasterPeakL.BackColor)
        End Using

        Using g As Graphics = Me.MasterPeakR.CreateGraphics()
            g.Clear(Me.MasterPeakR.BackColor)
        End Using

        volumeLeft = -60
        volumeRight = -60
        levelPercentR = -60
        levelPercentL = -60
        ' Detaching OnSingleBlockRead stops the old stream from feeding deck A's meters, while
        ' notificationStream itself keeps its reference.
        If notificationStream IsNot Nothing Then
            RemoveHandler notificationStream.SingleBlockRead, AddressOf OnSingleBlockRead
        End If

        ' Setting PitchA to 100 raises PitchA_ValueChanged, and with both shifters already Nothing
        ' that handler changes no tempo.
        PitchA.Value = 100
        SongAcheck = ""
        StartA1 = 0.0
        EndA1 = 0.0

        PictureBox2.Image = Nothing

        ' DISPOSE LEFT WAVE BAR
        If _backBuffer IsNot Nothing Then _backBuffer?.Dispose()
        ' Setting the field to Nothing after Dispose keeps later code from reaching the disposed
        ' buffer.
        _backBuffer = Nothing

        ' CLEAR WAVEFORM PICTURE BOX
        Using g As Graphics = PictureBox4.CreateGraphics()
            g.Clear(PictureBox4.BackColor)
        End Using


        _visualOffset = 0

        ' A forced collection and a wait for finalizers run after everything is released, so the
        ' freed objects are reclaimed now rather than at some later collection.
        GC.Collect()
        GC.WaitForPendingFinalizers()

        ' The label shows zero elapsed and zero total time in hours:minutes:seconds.
        LblTime.Text = "00:00:00/00:00:00"
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Call ButB_Close()
    End Sub

    ''' <summary>
    ''' Follows the same order as ButA_Close but uses deck B's fields, _timer2, notificationStream2
    ''' and OnSingleBlockRead2, and it clears PictureBox3 and PictureBox5 instead of PictureBox4.
    ''' </summary>
    Private Sub ButB_Close()
        If Not _soundOutB Is Nothing Then
            _soundOutB.Stop()
            _soundOutB.Dispose()
            _soundOutB = Nothing
        End If
        If Not _soundOutBH Is Nothing Then
            _soundOutBH.Stop()
            _soundOutBH.Dispose()
            _soundOutBH = Nothing
        End If

        ' INTERRUPT SPECTRUM
        StopRenderB()

        If Not fftTaskCTSB Is Nothing Then
            fftTaskCTSB.Cancel()
            StopFFTBackgroundProcessing2()
        End If
        _currentPlaybackX1 = 0
        Call DrawProgress2(pictureBoxTop2)
        ColB = Color.White
        ColCountB = 0
        _timer2.Stop()

        If _timer2 IsNot Nothing Then
            RemoveHandler _timer2.Tick, AddressOf Timer2_Tick
        End If


        ' The shared _timerA stops only if deck A has no main output, which mirrors the check in
        ' ButA_Close.
        If Not _soundOutA Is Nothing Then
        Else
            _timerA.Stop()
            If _timerA IsNot Nothing Then
                RemoveHandler _timerA.Tick, AddressOf TimerA_Tick
            End If

        End If

        'labels reset
        PictureBox2.BackColor = Color.Black
        PictureBox3.BackColor = Color.Black
        beatIndexB = -1


        For i As Integer = 0 To 3
            ' LabelB1 to LabelB4 must exist in Controls as Labels for the cast to succeed.
            CType(Me.Controls("LabelB" & (i + 1)), Label).BackColor = Color.Black
        Next
        Loop2.BackColor = Color.FromArgb(40, 40, 40)

        If Not _pitchShifterB Is Nothing Then _pitchShifterB.Dispose() : _pitchShifterB = Nothing
        If Not _pitchShifterBH Is Nothing Then _pitchShifterBH.Dispose() : _pitchShifterBH = Nothing
        'Reset Vertical Bar (VU)

        Using g As Graphics = VerticalBar2.CreateGraphics()
            Dim h As Integer = VerticalBar2.Height
            Dim w As Integer = VerticalBar2.Width - 6
            Dim lineHeight As Integer = 7
            Dim gap As Integer = 3

            For y As Integer = h - lineHeight To 0 Step -(lineHeight + gap)
                g.FillRectangle(Brushes.Black, 3, y, w, lineHeight)
            Next
        End Using
        'RESET PEAK METER
        Using g As Graphics = Me.MasterPeakL.CreateGraphics()
            g.Clear(Me.MasterPeakL.BackColor)
        End Using

        Using g As Graphics = Me.MasterPeakR.CreateGraphics()
            g.Clear(Me.MasterPeakR.BackColor)
        End Using

        volumeLeft2 = -60
        volumeRight2 = -60
        levelPercentR2 = -60
        levelPercentL2 = -60

        If notificationStream2 IsNot Nothing Then
            RemoveHandler notificationStream2.SingleBlockRead, AddressOf OnSingleBlockRead2
        End If

        ' Both B shifters are already Nothing here, so the ValueChanged raised by this line
        ' updates no tempo.
        PitchB.Value = 100
        SongBcheck = ""
        StartB1 = 0.0
        EndB1 = 0.0


        PictureBox3.Image = Nothing

        ' CLEAR WAVEFORM PICTURE BOX
        Using g As Graphics = PictureBox3.CreateGraphics()
            g.Clear(PictureBox3.BackColor)
        End Using
        ' RESET WAVEFORM DATA
        _backBuffer2 = Nothing

        ' CLEAR WAVEFORM PICTURE BOX
        Using g As Graphics = PictureBox5.CreateGraphics()
            g.Clear(PictureBox5.BackColor)
        End Using

        _visualOffset1 = 0

        GC.Collect()
        GC.WaitForPendingFinalizers()

        LblTime2.Text = "00:00:00/00:00:00"

    End Sub

    ''' <summary>
    ''' Returns the active capture endpoint whose friendly name contains My.Settings.Djmic. Each
    ''' non-matching device checked before a match sets the default console capture device, and a
    ''' match overwrites it and ends the loop. With no active capture devices the loop never runs
    ''' and Nothing is returned.
    ''' </summary>
    Private Function GetMicrophoneDevice() As MMDevice
        Using enumerator As New MMDeviceEnumerator()
            Dim devices As MMDeviceCollection = enumerator.EnumAudioEndpoints(DataFlow.Capture, DeviceState.Active)
            Dim Outdevice As MMDevice = Nothing
            Dim selectedMicIndex As Integer = -1
            Dim outputDeviceName As String = My.Settings.Djmic

            For i As Integer = 0 To devices.Count - 1
                If devices(i).FriendlyName.Contains(outputDeviceName) Then
                    selectedMicIndex = i
                    ' The matched index i is looked up in a second, separate enumeration of active
                    ' capture endpoints, and ElementAtOrDefault gives Nothing if that list has
                    ' fewer than i + 1 entries.
                    Outdevice = MMDeviceEnumerator.EnumerateDevices(DataFlow.Capture, DeviceState.Active).ElementAtOrDefault(selectedMicIndex)

                    Exit For
                Else
                    Outdevice = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Capture, Role.Console)
                End If
            Next

            Return Outdevice
        End Using
    End Function
    ''' <summary>
    ''' Runs the same search over render endpoints using My.Settings.Djplayback, with the default
    ''' console render device as the fallback and Nothing when no render device is active.
    ''' </summary>
    Private Function GetPlaybackDevice() As MMDevice
        Using enumerator As New MMDeviceEnumerator()
            Dim devices As MMDeviceCollection = enumerator.EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)
            Dim Outdevice As MMDevice = Nothing
            Dim selectedMicIndex As Integer = -1 ' Initialize with -1 (no selection)
            Dim outputDeviceName As String = My.Settings.Djplayback

            ' Iterate over available playback devices
            For i As Integer = 0 To devices.Count - 1
                If devices(i).FriendlyName.Contains(outputDeviceName) Then
                    ' Device with the desired name found, set its index
                    selectedMicIndex = i
                    Outdevice = MMDeviceEnumerator.EnumerateDevices(DataFlow.Render, DeviceState.Active).ElementAtOrDefault(selectedMicIndex)

                    Exit For
                Else
                    Outdevice = MMDeviceEnumerator.DefaultAudioEndpoint(DataFlow.Render, Role.Console)
                End If
            Next

            Return Outdevice
        End Using
    End Function
    Private Function GetHeadphonesDevice() As MMDevice
        Using enumerator As New MMDeviceEnumerator()
            Dim devices As MMDeviceCollection = enumerator.EnumAudioEndpoints(DataFlow.Render, DeviceState.Active)

            ' This lookup has no default-device fallback: if no active render device's name
            ' contains My.Settings.Djheadphones, FirstOrDefault returns Nothing.
            Dim Outdevice = devices.
                    FirstOrDefault(Function(d) d.FriendlyName.Contains(My.Settings.Djheadphones))

            Return Outdevice
        End Using
    End Function

    ''' <summary>
    ''' Toggles the microphone mute. A muted mic is unmuted, the slider is set to its volume, and
    ''' capture starts with a 50 ms meter timer. An unmuted mic has its meter handler detached, its
    ''' read thread aborted and its meter picture cleared before it is muted.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try


            Dim device As MMDevice = GetMicrophoneDevice()
            micVolume = AudioEndpointVolume.FromDevice(device)
            If micVolume IsNot Nothing Then
                If micVolume.IsMuted = True Then

                    ' InStrRev finds the last '{' and Mid takes everything from there; with both
                    ' braces removed, the final braced segment of DeviceID is what New Guid
                    ' parses, and text that is not valid GUID text makes it throw.
                    Dim index As Integer = InStrRev(device.DeviceID, "{")
                    Dim deviceId As String = Mid(device.DeviceID, index).Replace("{", "").Replace("}", "")
                    Dim guid As Guid = New Guid(deviceId)

                    ' Not IsMuted is True in this branch, so the call unmutes. The slider then
                    ' shows the 0 to 1 scalar volume scaled to 0 to 100, so 0.5 becomes 50.
                    micVolume.SetMute(Not micVolume.IsMuted, guid)
                    SliderMic.Value = micVolume.MasterVolumeLevelScalar * 100
                Else

                    Dim index As Integer = InStrRev(device.DeviceID, "{")
                    Dim deviceId As String = Mid(device.DeviceID, index).Replace("{", "").Replace("}", "")


                    ' The meter pipeline is shut down before muting: the block-read handler is
                    ' detached and a live read thread is aborted.
                    If notificationSourceMic IsNot Nothing Then
                        RemoveHandler notificationSourceMic.SingleBlockRead, AddressOf OnVolumeRead
                    End If

                    If Not readThread Is Nothing AndAlso readThread.IsAlive Then
                        readThread.Abort()
                    End If


                    Dim guid As Guid = New Guid(deviceId)
                    micVolume.SetMute(Not micVolume.IsMuted, guid)
                    _timerMic.Stop()
                    Using g As Graphics = Me.PictureBox1.CreateGraphics()
                        g.Clear(Me.PictureBox1.BackColor)
                    End Using

                    ' Exit Sub skips StartMic below, so the muting path never restarts capture.
                    Exit Sub
                End If

            End If

            ' Reached when the mic has just been unmuted or when micVolume is Nothing; capture
            ' starts and the mic meter timer fires every 50 ms.
            StartMic()
            _timerMic.Interval = 50
            AddHandler _timerMic.Tick, AddressOf TimerMic_Tick
            _timerMic.Start()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SliderMic_Scroll(sender As Object, e As ScrollEventArgs) Handles SliderMic.Scroll

        If micVolume IsNot Nothing Then
            ' The 0 to 100 slider maps onto the 0.0 to 1.0 scalar, so 75 sets 0.75. Nothing
            ' happens until Button1 has set micVolume.
            micVolume.MasterVolumeLevelScalar = Convert.ToSingle(SliderMic.Value) / 100
        End If
    End Sub

    Private Sub PlaybackOutput_DropDownOpening(ByVal sender As Object,
                                           ByVal e As System.EventArgs) _
                                           Handles PlaybackOutput.DropDownOpening
        ' The menu is rebuilt each time it opens: old items are cleared, and one item per render
        ' endpoint name is added and wired to MenuSubItem1_Click.
        PlaybackOutput.DropDownItems.Clear()
        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eRender)
        For Each mic In mics
            Dim item As New ToolStripMenuItem(mic.FriendlyName)
            PlaybackOutput.DropDownItems.Add(item)
            AddHandler item.Click, AddressOf MenuSubItem1_Click
        Next
        ' Check marks are updated only when the sender is a ToolStripMenuItem. The check uses
        ' exact text equality with Djplayback, while GetPlaybackDevice matches by Contains.
        If TypeOf sender Is ToolStripMenuItem Then
            For Each item As ToolStripMenuItem In PlaybackOutput.DropDownItems
                item.Checked = False
                If item.Text = My.Settings.Djplayback Then
                    item.Checked = True
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' The clicked text is saved as Djplayback only if it still equals a current render endpoint
    ''' name, and settings are persisted at once. Other items' checks are reset at the next menu
    ''' opening.
    ''' </summary>
    Public Sub MenuSubItem1_Click(ByVal sender As Object,
                              ByVal e As System.EventArgs)
        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eRender)
        For Each mic In mics
            If CType(sender, ToolStripMenuItem).Text = mic.FriendlyName Then
                CType(sender, ToolStripMenuItem).Checked = True
                My.Settings.Djplayback = mic.FriendlyName
                My.Settings.Save()
                Exit For
            End If
        Next
    End Sub

    Private Sub HeadphonesOutput_DropDownOpening(ByVal sender As Object,
                                           ByVal e As System.EventArgs) _
                                           Handles HeadphonesOutput.DropDownOpening
        ' Same rebuild as the playback menu, with items wired to MenuSubItem2_Click and checked
        ' against Djheadphones.
        HeadphonesOutput.DropDownItems.Clear()

        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eRender)
        For Each mic In mics
            Dim item As New ToolStripMenuItem(mic.FriendlyName)
            HeadphonesOutput.DropDownItems.Add(item)
            AddHandler item.Click, AddressOf MenuSubItem2_Click
        Next
        If TypeOf sender Is ToolStripMenuItem Then
            For Each item As ToolStripMenuItem In HeadphonesOutput.DropDownItems
                item.Checked = False
                If item.Text = My.Settings.Djheadphones Then
                    item.Checked = True
                End If
            Next
        End If
    End Sub
    Public Sub MenuSubItem2_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs)

        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eRender)
        For Each mic In mics
            If CType(sender, ToolStripMenuItem).Text = mic.FriendlyName Then
                CType(sender, ToolStripMenuItem).Checked = True
                ' The saved name is later matched by substring in GetHeadphonesDevice.
                My.Settings.Djheadphones = mic.FriendlyName
                My.Settings.Save()
                Exit For
            End If
        Next
    End Sub
    Private Sub MicrophoneInput_DropDownOpening(ByVal sender As Object,
                                           ByVal e As System.EventArgs) _
                                           Handles MicrophoneInput.DropDownOpening

        ' Lists capture endpoints instead of render ones; items go to MenuSubItem3_Click and are
        ' checked against Djmic.
        MicrophoneInput.DropDownItems.Clear()
        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eCapture)
        For Each mic In mics
            Dim item As New ToolStripMenuItem(mic.FriendlyName)
            MicrophoneInput.DropDownItems.Add(item)
            AddHandler item.Click, AddressOf MenuSubItem3_Click
        Next
        If TypeOf sender Is ToolStripMenuItem Then
            For Each item As ToolStripMenuItem In MicrophoneInput.DropDownItems
                item.Checked = False
                If item.Text = My.Settings.Djmic Then
                    item.Checked = True
                End If
            Next
        End If
    End Sub
    Public Sub MenuSubItem3_Click(ByVal sender As Object,
                                  ByVal e As System.EventArgs)
        Dim mics As EndPointDeviceInfo() = AudioEndpoints.GetEndPointNames(AudioEndpoints.EDataFlow.eCapture)
        For Each mic In mics
            If CType(sender, ToolStripMenuItem).Text = mic.FriendlyName Then
                CType(sender, ToolStripMenuItem).Checked = True
                ' The saved name is what GetMicrophoneDevice searches for on the next toggle.
                My.Settings.Djmic = mic.FriendlyName
                My.Settings.Save()
                Exit For
            End If
        Next

    End Sub

    Private Sub OnTop_Click(sender As Object, e As EventArgs) Handles OnTop.Click
        ' The menu check and the form's TopMost are flipped together, so they stay in agreement as
        ' long as they start that way.
        If Me.OnTop.Checked = True Then
            Me.OnTop.Checked = False
            Me.TopMost = False
        Else
            Me.OnTop.Checked = True
            Me.TopMost = True
        End If
    End Sub

    Private Sub PitchA_DoubleClick(sender As Object, e As EventArgs) Handles PitchA.DoubleClick
        ' Also raises PitchA_ValueChanged; the label then shows the base ChangeBpmA because TempoA
        ' is 1.
        PitchA.Value = 100
        TempoA = 1
        LBpm1.Text = String.Format("{0:F2}", CDbl(ChangeBpmA * TempoA))
    End Sub

    Private Sub PitchA_ValueChanged(sender As Object, e As EventArgs) Handles PitchA.ValueChanged
        ' Slider 100 gives a tempo of 1.0, and 110 gives 1.1 with a tooltip of 0.10, the offset
        ' from normal speed.
        Dim newPitchSettingA As Single = Convert.ToSingle(PitchA.Value) / 100

        ' TempoA and the tooltip change only when the main shifter exists. The BPM label is
        ' rewritten only while deck A's main output exists, as ChangeBpmA times the tempo: 120 ×
        ' 1.1 gives 132.00.
        If Not _pitchShifterA Is Nothing Then
            _pitchShifterA.Tempo = newPitchSettingA
            TempoA = newPitchSettingA
            ToolTip1.SetToolTip(PitchA, $"{newPitchSettingA - 1:F2}")
            If Not _soundOutA Is Nothing Then
                LBpm1.Text = String.Format("{0:F2}", CDbl(ChangeBpmA * _pitchShifterA.Tempo))
            End If

        End If

        If Not _pitchShifterAH Is Nothing Then
            ' The headphone shifter gets the same tempo, so cue and main playback run at the same
            ' speed.
            _pitchShifterAH.Tempo = newPitchSettingA
        End If
    End Sub
    Private Sub PitchB_DoubleClick(sender As Object, e As EventArgs) Handles PitchB.DoubleClick
        PitchB.Value = 100
        TempoB = 1
        LBpm2.Text = String.Format("{0:F2}", CDbl(ChangeBpmB * TempoB))
    End Sub
    Private Sub PitchB_ValueChanged(sender As Object, e As EventArgs) Handles PitchB.ValueChanged
        ' Uses the same mapping as PitchA, but the value is kept in a Double.
        Dim newPitchSetting As Double = Convert.ToSingle(PitchB.Value) / 100

        If Not _pitchShifterB Is Nothing Then
            _pitchShifterB.Tempo = newPitchSetting
            TempoB = newPitchSetting
            ToolTip1.SetToolTip(PitchB, $"{newPitchSetting - 1:F2}")
            If Not _soundOutB Is Nothing Then
                LBpm2.Text = String.Format("{0:F2}", CDbl(ChangeBpmB * _pitchShifterB.Tempo))
            End If
        End If

        If Not _pitchShifterBH Is Nothing Then
            _pitchShifterBH.Tempo = newPitchSetting
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Toggles deck A's headphone output between silent and the ColorSlider1 level, so slider
        ' 80 gives 0.8. Any volume other than 0 counts as on and is silenced.
        If Not _soundOutAH Is Nothing Then
            If _soundOutAH.Volume = 0 Then
                _soundOutAH.Volume = Convert.ToSingle(ColorSlider1.Value / 100)
            Else
                _soundOutAH.Volume = 0
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Does the same for deck B's headphone output, using ColorSlider2.
        If Not _soundOutBH Is Nothing Then
            If _soundOutBH.Volume = 0 Then
                _soundOutBH.Volume = Convert.ToSingle(ColorSlider2.Value / 100)
            Else
                _soundOutBH.Volume = 0
            End If
        End If
    End Sub

    Private Sub MenuStrip1_MouseDown(sender As Object, e As MouseEventArgs) Handles MenuStrip1.MouseDown
        If e.Button = MouseButtons.Left Then
            ' ReleaseCapture followed by WM_NCLBUTTONDOWN with HTCAPTION makes Windows treat the
            ' press as one on the title bar, so dragging the menu strip moves the form.
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        End If
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()

    End Sub

    Private Sub BtnMinimize_Click(sender As Object, e As EventArgs) Handles BtnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub OnTopWin_MouseEnter(sender As Object, e As EventArgs) Handles OnTopWin.MouseEnter
        OnTopWin.ForeColor = Color.Black
        SetTool.ForeColor = Color.White
    End Sub

    Private Sub OnTopWin_MouseLeave(sender As Object, e As EventArgs) Handles OnTopWin.MouseLeave
        ' The white color comes back only once the drop-down is closed, so an open submenu keeps
        ' the hover color.
        If Not OnTopWin.DropDown.Visible Then
            OnTopWin.ForeColor = Color.White
        End If
    End Sub

    Private Sub SimplyMixer_MouseDown(sender As Object, e As MouseEventArgs) Handles SimplyMixer.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' Same title-bar drag as MenuStrip1_MouseDown.
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        End If
    End Sub

    Private Sub Ico1_MouseDown(sender As Object, e As MouseEventArgs) Handles Ico1.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' Same title-bar drag as MenuStrip1_MouseDown.
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
        End If
    End Sub

    Private Sub MusicPlayer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Load memorized Drives In Treeview And File Formats
        LoadDrives()

        ListView2.View = View.Details
        ListView2.FullRowSelect = True
        ListView2.Columns.Add("❋", 40, HorizontalAlignment.Left)
        ' Song takes the list width minus 500, so a 1000-pixel list gives it 500 pixels; the other
        ' nine columns have fixed widths.
        ListView2.Columns.Add("Song", ListView2.Width - 500, HorizontalAlignment.Left)
        ListView2.Columns.Add("Bpm", 60, HorizontalAlignment.Center)
        ListView2.Columns.Add("Key", 40, HorizontalAlignment.Center)
        ListView2.Columns.Add("Start", 75, HorizontalAlignment.Center)
        ListView2.Columns.Add("Finishing", 75, HorizontalAlignment.Center)
        ListView2.Columns.Add("Duration", 75, HorizontalAlignment.Right)
        ListView2.Columns.Add("Genre", 75, HorizontalAlignment.Left)
        ListView2.Columns.Add("Time Zone", 80, HorizontalAlignment.Center)
        ListView2.Columns.Add("AutoMix Mode", 120, HorizontalAlignment.Center)

        ' The saved playlist is one string: songs are separated by ChrW(160), and the fields of
        ' each song by '❋'. Empty pieces, such as the one after a trailing separator, are skipped.
        Dim content As String = My.Settings.SMPlayList
        Dim _ind4 As Integer = 1
        ' Split the content on the non-breaking space to get a list of songs
        Dim songsList As String() = content.Split(ChrW(160))
        ' Iterate through the songs and add them to the ListView
        For Each song As String In songsList

            ' Ensure the song is not empty before adding it to the ListView
            If song.Length > 0 Then
                ' Field 0 goes into the item's Tag, and fields 1 to 9 fill the nine columns after
                ' the row number in order. A song with fewer than ten fields makes the parts index
                ' throw.
                Dim parts As String() = song.Split("❋"c)
                ' _ind4 numbers the rows from 1 and is converted to text for the first column.
                Dim itemy As New ListViewItem() With {.Text = _ind4, .Tag = parts(0)}
                ListView2.Items.Add(itemy)

                itemy.SubItems.Add(parts(1))
                itemy.SubItems.Add(parts(2))
                itemy.SubItems.Add(parts(3))
                itemy.SubItems.Add(parts(4))
                itemy.SubItems.Add(parts(5))
                itemy.SubItems.Add(parts(6))
                itemy.SubItems.Add(parts(7))
                itemy.SubItems.Add(parts(8))
                itemy.SubItems.Add(parts(9))
                _ind4 += 1
            End If

        Next
        Label43.ForeColor = Color.Lime

        CreateLedBackground()

    End Sub
    ''' <summary>
    ''' Draws the LED rows once into a bitmap sized from VerticalBar, using the same 7-pixel rows,
    ''' 3-pixel gap and 3-pixel inset as the repaint in the close routines. The one bitmap becomes
    ''' the background of both bars, so VerticalBar2's rows are spaced from VerticalBar's height.
    ''' </summary>
    Private Sub CreateLedBackground()
        Dim gridBitmap As New Bitmap(VerticalBar.Width, VerticalBar.Height)

        Using g As Graphics = Graphics.FromImage(gridBitmap)
            Dim height As Integer = gridBitmap.Height
            Dim width As Integer = gridBitmap.Width - 6
            Dim lineHeight As Integer = 7
            Dim gap As Integer = 3

            For y As Integer = height - lineHeight To 0 Step -(lineHeight + gap)
                g.FillRectangle(Brushes.Black, 3, y, width, lineHeight)
            Next
        End Using

        VerticalBar2.BackgroundImage = gridBitmap
        VerticalBar.BackgroundImage = gridBitmap
    End Sub

    Private Sub PlaybackOutput_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles PlaybackOutput.DropDownItemClicked
        ' Picking any device item resets the SetTool color set on hover.
        SetTool.ForeColor = Color.White
    End Sub

    Private Sub HeadphonesOutput_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles HeadphonesOutput.DropDownItemClicked
        SetTool.ForeColor = Color.White
    End Sub

    Private Sub MicrophoneInput_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MicrophoneInput.DropDownItemClicked
        SetTool.ForeColor = Color.White
    End Sub

    Private Sub OnTopWin_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles OnTopWin.DropDownItemClicked
        OnTopWin.ForeColor = Color.White
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Matches deck A's tempo to deck B's BPM. Both branches compute the same tempo and slider
        ' value, and only the branch where deck A has a main output also writes the headphone
        ' shifter directly.
        If Not _soundOutA Is Nothing Then
            If LBpm1.Text <> "-" And LBpm2.Text <> "-" Then
                ' The tempo is the ratio of the BPMs. For B at 128 and A's base at 120, TempoA is
                ' 1.0667 and PitchA 107. LBpm2.Text is converted implicitly, so any text other
                ' than "-" must parse as a number.
                Dim semitonesChange As Double = LBpm2.Text - ChangeBpmA
                ' The match is refused when the BPMs differ by 50 or more. For example, A at 120
                ' and B at 175 differ by 55, so nothing changes.
                If Math.Abs(semitonesChange) < 50 Then
                    TempoA = CDbl(LBpm2.Text) / ChangeBpmA
                    ' CInt rounds 106.67 to 107. The resulting PitchA_ValueChanged puts the
                    ' rounded 1.07 into TempoA and the shifters if a shifter exists, and it writes
                    ' ChangeBpmA × 1.07 into the label.
                    PitchA.Value = CInt(TempoA * 100)
                    ToolTip1.SetToolTip(PitchA, $"{Convert.ToSingle(PitchA.Value) / 100 - 1:F2}")
                    ' The label is then overwritten with B's BPM, replacing the 128.40 that
                    ' ValueChanged may have just written from the rounded tempo.
                    LBpm1.Text = String.Format("{0:F2}", CDbl(LBpm2.Text))
                    If Not _soundOutAH Is Nothing Then
                        ' The headphone shifter gets the exact ratio TempoA, overriding the
                        ' rounded tempo that ValueChanged set a moment earlier.
                        _pitchShifterAH.Tempo = TempoA
                    End If
                End If
            End If


        Else
            ' With no main output on deck A, this branch never writes the headphone shifter
            ' directly.
            If LBpm1.Text <> "-" And LBpm2.Text <> "-" Then
                Dim semitonesChange As Double = LBpm2.Text - ChangeBpmA
                If Math.Abs(semitonesChange) < 50 Then
                    TempoA = CDbl(LBpm2.Text) / ChangeBpmA
                    PitchA.Value = CInt(TempoA * 100)
                    ToolTip1.SetToolTip(PitchA, $"{Convert.ToSingle(PitchA.Value) / 100 - 1:F2}")
                    LBpm1.Text = String.Format("{0:F2}", CDbl(LBpm2.Text))
                End If
            End If
        End If
    End Sub

End Class
