' Holds the state of a two-deck player form: most settings come in A/B pairs, such as song paths,
' twelve integer EQ fields with a dB ceiling, beat indexes, sample queues, FFT providers, meter
' values and mix modes. Windows Forms timers drive the periodic work and run on the UI thread, so
' their handlers share these fields with control events. Separate lock objects guard the level
' values, which other threads may also touch. The constructor builds the designer controls, and
' Dispose releases them before the base form.
Imports CSCore.SoundOut
Imports System.Collections.Concurrent

Partial Public Class MusicPlayer
    Inherits Form


#Region "Variables/Declarations"
    'DECLARE
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may touch controls
    ''' directly but blocks the window while it runs.
    ''' </summary>
    Private WithEvents _renderTimerA As New System.Windows.Forms.Timer()
    ''' <summary>
    ''' Deck B's render timer. WithEvents lets handlers elsewhere in the class attach with Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents _renderTimerB As New System.Windows.Forms.Timer()
    Private lastValue As Integer = 0
    Private lastValueL As Integer = 0
    Private lastValueR As Integer = 0
    ''' <summary>
    ''' Each value has its own ReadOnly lock, so the lock reference cannot be swapped out while a
    ''' thread holds it. A reassigned lock field would let two threads enter the same section.
    ''' </summary>
    Private ReadOnly valueLock As New Object()
    Private lastValue2 As Integer = 0
    Private ReadOnly valueLock2 As New Object()
    Private ReadOnly valueLockL As New Object()
    Private ReadOnly valueLockR As New Object()
    Private _currentPlaybackX As Integer = 0
    Private _currentPlaybackX1 As Integer = 0
    Private volumeLeft As Single = -60.0F ' Default to minimum dB
    Private volumeRight As Single = -60.0F ' Default to minimum dB
    Private volumeLeft2 As Single = -60.0F ' Default to minimum dB
    Private volumeRight2 As Single = -60.0F ' Default to minimum dB
    Public SongA As String = ""
    Public SongB As String = ""
    Private SongAcheck As String = ""
    Private SongBcheck As String = ""
    Private MaxDBA As Integer = 20
    Private EqA0 As Integer = 0
    Private EqA1 As Integer = 0
    Private EqA2 As Integer = 0
    Private EqA3 As Integer = 0
    Private EqA4 As Integer = 0
    Private EqA5 As Integer = 0
    Private EqA6 As Integer = 0
    Private EqA7 As Integer = 0
    Private EqA8 As Integer = 0
    Private EqA9 As Integer = 0
    Private EqA10 As Integer = 0
    Private EqA11 As Integer = 0
    Private MaxDBB As Integer = 20
    Private EqB0 As Integer = 0
    Private EqB1 As Integer = 0
    Private EqB2 As Integer = 0
    Private EqB3 As Integer = 0
    Private EqB4 As Integer = 0
    Private EqB5 As Integer = 0
    Private EqB6 As Integer = 0
    Private EqB7 As Integer = 0
    Private EqB8 As Integer = 0
    Private EqB9 As Integer = 0
    Private EqB10 As Integer = 0
    Private EqB11 As Integer = 0
    Private AutoPlayPlaylist As Boolean = False
    Private beatIndexA As Integer = -1
    Private beatIndexB As Integer = -1
    ''' <summary>
    ''' A ConcurrentQueue lets one thread enqueue samples while another dequeues them without an
    ''' extra lock.
    ''' </summary>
    Private ReadOnly sampleQueueA As New ConcurrentQueue(Of Single)
    Private ReadOnly beatlockA As New Object
    Private ReadOnly beatlockB As New Object
    Private ReadOnly beatLockAB As New Object
    Private ReadOnly sampleQueueB As New ConcurrentQueue(Of Single)
    ''' <summary>
    ''' Each deck has its own provider, so samples from one deck never enter the other deck's
    ''' analysis.
    ''' </summary>
    Private ReadOnly fftProviderA As New MyFftProvider(11) ' For Deck A
    Private ReadOnly fftProviderB As New MyFftProvider(11)
    Public ButtonEnabled As Boolean = True
    Private ColA As Color = Color.White
    Private BmpWid As Integer = 0
    Private ColB As Color = Color.White
    Private BmpWid2 As Integer = 0
    Private isDraggingA As Boolean = False
    Private _forceRenderA As Boolean = False
    Private prevX As Integer = -1
    Private isDraggingB As Boolean = False
    Private _forceRenderB As Boolean = False
    Private prevX1 As Integer = -1
    Private ReadOnly _timer As New System.Windows.Forms.Timer
    Private ReadOnly bandpass As BiQuadFilterPro = BiQuadFilterPro.BandPassFilter(44100, 102, 1.3)
    Private ReadOnly _timerA As New System.Windows.Forms.Timer
    Private ReadOnly _timer2 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Unlike bandpass, this deck's filter is not ReadOnly, so it can be replaced after
    ''' construction.
    ''' </summary>
    Private bandpass2 As BiQuadFilterPro = BiQuadFilterPro.BandPassFilter(44100, 102, 1.3)
    ''' <summary>
    ''' The displayed and level values start at -60, the same floor as the volume defaults, so
    ''' meters begin at their lowest reading.
    ''' </summary>
    Private displayedValue As Integer = -60
    Private displayedValueL As Integer = -60
    Private displayedValueR As Integer = -60
    Private levelPercentL As Integer = -60
    Private levelPercentR As Integer = -60
    Private ColCountA As Integer = 0
    Private lastError As Boolean = False
    Private displayedValue2 As Integer = -60
    Private displayedValueL2 As Integer = -60
    Private displayedValueR2 As Integer = -60
    Private levelPercentL2 As Integer = -60
    Private levelPercentR2 As Integer = -60
    Private ColCountB As Integer = 0
    Private ReadOnly _timerMic As New System.Windows.Forms.Timer
    Private WithEvents TimerMixA As New System.Windows.Forms.Timer
    Private WithEvents TimerMixB As New System.Windows.Forms.Timer
    ''' <summary>
    ''' The long-press timers and their flags come in pairs, one per button path, so each tracks its
    ''' press on its own.
    ''' </summary>
    Private WithEvents longPressTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private isLongPress As Boolean = False 'Flag to track if it is a long press
    Private WithEvents longPressTimer1 As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private isLongPress1 As Boolean = False 'Flag to track if it is a long press

    Private PreviousPathFind As String = ""
    Private CurrentPathFind As String = ""
    Private WithEvents lvToolTip As New System.Windows.Forms.ToolTip()

    Private ZX As Integer = 0
    Private ZX1 As Integer = 0

    Private AddBpm As Boolean = False
    Private AddKey As Boolean = False

    Private MixModeA As String = "Normal"
    Private MixModeB As String = "Normal"

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
