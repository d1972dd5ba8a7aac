''' <summary>
''' Synchronous BPM analysis of one file, for callers that run it on a pool thread.
''' </summary>
Public Class AudioAnalyser

    Public Shared Function AnalyzeBpmSync(path As String) As Double
        Using detector As New BPMDetectorAsync(path)
            Return detector.AnalyzeBPM()
        End Using
    End Function

End Class
