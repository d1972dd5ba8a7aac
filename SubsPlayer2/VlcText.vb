''' <summary>
''' On-screen message ("Play", "Pause", "Speed:1.10x") over the player. The callers set Label1,
''' show it 210 px in from Form1's right edge and 80 px down, and Form1.Timer5 closes it.
''' </summary>
Partial Public Class VlcText

    ' Shown without taking the focus, so the keys keep going to the player.
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

End Class
