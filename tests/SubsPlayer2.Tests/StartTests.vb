Imports Subs_Player_2

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's windows, opened as the program opens them: Form1 is the default instance that
''' MyApplication makes its main form, and the companions come from Form1's own handlers.
''' </summary>
Public Module App

    ''' <summary>Texts of the message boxes the program showed; each box is closed as it opens.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Closer As New Timer With {.Interval = 50}

    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    ''' <summary>The main form, shown once for the whole run as MyApplication shows it.</summary>
    Public Function MainForm() As Form1
        Closer.Start()
        Dim f = Global.Subs_Player_2.My.MyProject.Forms.Form1
        If Not f.Visible Then
            ' Each run starts as a first start: the settings a former run saved are cleared.
            Global.Subs_Player_2.My.MySettings.Default.Reset()
            f.Show()
        End If
        Pump()
        Return f
    End Function

    ''' <summary>Lets the message loop run, so timers, Invoke calls and Shown events happen.</summary>
    Public Sub Pump(Optional milliseconds As Integer = 200)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < until
    End Sub

    ''' <summary>Runs the message loop until the condition holds or the seconds are up; returns the condition.</summary>
    Public Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim limit = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > limit
            Pump(50)
        Loop
        Return condition()
    End Function

    Public Function IsOpen(Of T As Form)() As Boolean
        Return Application.OpenForms().OfType(Of T).Any
    End Function

End Module

Public Class StartTests

    <Fact>
    Public Sub MainFormStartsWithItsControlsAndMenus()
        Dim f = MainForm()
        Assert.True(f.Visible)
        Assert.NotNull(f.VlcControl1)
        Assert.True(f.TrackBar1.Created And f.TrackBar2.Created)
        Assert.Equal("Αρχείο", f.MenuStrip1.Items(0).Text)
        Assert.StartsWith("Subs Player v", f.LabelTitle.Text)
    End Sub

    <Fact>
    Public Sub CompanionWindowsOpenFromForm1()
        Dim f = MainForm()
        f.SimplyMixer.PerformClick()
        Pump()
        Assert.True(IsOpen(Of MusicPlayer)(), "MusicPlayer " & String.Join("|", Messages))
        f.Button9.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Explorer1)(), "Explorer1 " & String.Join("|", Messages))
        f.Button8.PerformClick()
        Pump()
        Assert.True(IsOpen(Of FormList)(), "FormList " & String.Join("|", Messages))
        f.MenuToolStripMenuItem.PerformClick()
        Pump()
        Assert.True(IsOpen(Of Form4)(), "Form4 " & String.Join("|", Messages))
        f.MenuToolStripMenuItem.PerformClick()
        Pump()
    End Sub

End Class
