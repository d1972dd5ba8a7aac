' Holds the state of a Windows Forms player form with two playback chains, A and B. Each chain has
' a public output, a private H output and a SoundTouch pitch shifter for each output. The form
' also holds notification streams, waveform bitmaps, a WASAPI microphone capture with its endpoint
' volume, and cancellation sources for background work. Win32 and DWM imports are declared for
' window handling.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent
Imports CSCore
Imports CSCore.Streams
Imports CSCore.CoreAudioAPI
Imports CSCore.SoundOut
Imports CSCore.SoundIn

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MusicPlayer
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label

    ''' <summary>
    ''' A CSCore stream that raises an event for each block of samples read through it.
    ''' notificationStream2 is the B-chain counterpart.
    ''' </summary>
    Private notificationStream As SingleBlockNotificationStream


    Private notificationStream2 As SingleBlockNotificationStream


    Private _waveformBitmap As Bitmap
    Private _extwaveformBitmapA As Bitmap
    Private _waveformBitmap2 As Bitmap
    Private _extwaveformBitmap2B As Bitmap


    Private micVolume As AudioEndpointVolume
    ''' <summary>
    ''' The A and B outputs are public so that code outside this form can reach them. The H outputs
    ''' stay private.
    ''' </summary>
    Public _soundOutA As ISoundOut
    Private _soundOutAH As ISoundOut
    Public _soundOutB As ISoundOut
    Private _soundOutBH As ISoundOut

    Private _pitchShifterA As SoundTouchWrapper.SoundTouchSampleSource
    Private _pitchShifterAH As SoundTouchWrapper.SoundTouchSampleSource
    Private _pitchShifterB As SoundTouchWrapper.SoundTouchSampleSource
    Private _pitchShifterBH As SoundTouchWrapper.SoundTouchSampleSource


    Private capture1 As WasapiCapture
    Private volumeSource As ISampleSource

    Private meter As Single

    Private readThread As Thread

    Private notificationSourceMic As SingleBlockNotificationStream


    Private OffsetA As DateTime
    Private OffsetB As DateTime

    Private Const beatCount As Integer = 4

    ''' <summary>
    ''' There is one source per chain, so cancelling A leaves B's tasks running. A cancelled source
    ''' cannot be reset, so a new one is needed before work is restarted.
    ''' </summary>
    Private fftTaskCTSA As CancellationTokenSource

    Private fftTaskCTSB As CancellationTokenSource

    Private offset As Double


    ''' <summary>
    ''' These are the Win32 values 0xA1 and 2. Sending WM_NCLBUTTONDOWN with HTCAPTION after
    ''' ReleaseCapture makes Windows treat a click as a title-bar press, which starts a window drag.
    ''' </summary>
    Const WM_NCLBUTTONDOWN As Integer = &HA1
    Const HTCAPTION As Integer = &H2


    ''' <summary>
    ''' The attribute is passed by reference, and cbAttribute gives its size in bytes, which is 4
    ''' for an Integer. The function returns an HRESULT, where 0 means success.
    ''' </summary>
    <DllImport("dwmapi.dll", EntryPoint:="DwmSetWindowAttribute")>
    Private Shared Function DwmSetWindowAttribute(hWnd As IntPtr, dwAttribute As Integer, ByRef pvAttribute As Integer, cbAttribute As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As Integer, lParam As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function





    Private lastSample As Single
    Private lastSample2 As Single

    Private cancelSync As CancellationTokenSource


    Private posCue As Double

    Private posCue1 As Double


    Private _listViewCts As CancellationTokenSource

    Private lastItem As ListViewItem

End Class
