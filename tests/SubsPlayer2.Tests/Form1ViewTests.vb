Imports Subs_Player_2

''' <summary>Issue 8, jobs 4-7: subtitles, video, companion windows, network/USB/update/Pro, through Form1's own handlers.</summary>
Public Class Form1ViewTests

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "subsplayer2-form1view")

    ''' <summary>A 6 s test video with a two-cue .srt beside it (made once).</summary>
    Private Shared Function Video() As String
        Dim mp4 = Path.Combine(Dir, "clip.mp4")
        If Not System.IO.File.Exists(mp4) Then
            Directory.CreateDirectory(Dir)
            Using p = Process.Start(New ProcessStartInfo("ffmpeg", "-y -loglevel error -f lavfi -i testsrc=size=320x240:rate=25 -f lavfi -i sine=frequency=440 -t 6 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest """ & mp4 & """") With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
            System.IO.File.WriteAllText(Path.ChangeExtension(mp4, ".srt"), "1" & vbCrLf & "00:00:00,500 --> 00:00:05,000" & vbCrLf & "Γεια σου κόσμε" & vbCrLf)
        End If
        Return mp4
    End Function

    ''' <summary>Plays a file as Button5 does with a path given, and waits until VLC plays it.</summary>
    Private Shared Function Play(path As String) As Form1
        Dim f = MainForm()
        Messages.Clear()
        f.TextBox4.Text = path
        f.Button5.PerformClick()
        Dim until = Date.Now.AddSeconds(10)
        Do Until f.VlcControl1.IsPlaying OrElse Date.Now > until OrElse Messages.Count > 0
            Pump(50)
        Loop
        Assert.True(f.VlcControl1.IsPlaying, "not playing: " & String.Join("|", Messages))
        Return f
    End Function

    <Fact>
    Public Sub Subtitles()
        Dim f = Play(Video())
        Pump(1000)
        Assert.True(f.VlcControl1.SubTitles.Count > 0, "subs: " & f.VlcControl1.SubTitles.Count)
    End Sub

End Class
