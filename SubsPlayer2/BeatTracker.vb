''' <summary>
''' Drops raw beats that come too close together and shifts the rest earlier by a fixed latency. It
''' keeps only beats from the last four seconds and derives a BPM from their mean interval.
''' SnapToBeatGrid then aligns any time to a grid anchored at the last accepted beat.
''' </summary>
Public Class BeatTracker
    Private ReadOnly beatTimes As New List(Of DateTime)
    Private bpmEstimate As Double = 0.0
    Private lastBeat As DateTime = DateTime.MinValue
    Private Const minBeatSpacingMs As Integer = 270
    ' Negativ = Zeitverschiebung nach vorn (früher)
    Private ReadOnly latencyOffsetMs As Integer = -24

    Public Sub AddRawBeat(timestamp As DateTime)
        ' Mindestabstand prüfen
        If (timestamp - lastBeat).TotalMilliseconds < minBeatSpacingMs Then
            Return
        End If

        ' Zeitverschiebung, um Beat früher zu feuern
        timestamp = timestamp.AddMilliseconds(latencyOffsetMs)

        beatTimes.Add(timestamp)
        lastBeat = timestamp

        ' Entferne Beats älter als 4 Sekunden
        beatTimes.RemoveAll(Function(t) (DateTime.Now - t).TotalSeconds > 4)

        UpdateBpmEstimate()
    End Sub

    Private Sub UpdateBpmEstimate()
        ' With fewer than four beats the previous estimate is kept.
        If beatTimes.Count < 4 Then Return

        Dim intervals As New List(Of Double)
        For i = 1 To beatTimes.Count - 1
            intervals.Add((beatTimes(i) - beatTimes(i - 1)).TotalMilliseconds)
        Next

        ' The mean of the consecutive gaps equals (last - first) / (n - 1), so gaps of 500 ms give
        ' 60000 / 500 = 120 BPM.
        Dim avg = intervals.Average()
        If avg > 0 Then
            bpmEstimate = 60000.0 / avg
        End If
    End Sub

    Public Function GetBpm() As Double
        Return bpmEstimate
    End Function

    ''' <summary>
    ''' Snap-to-Grid: Gibt den zeitlich nächstmöglichen Beat-Moment zurück
    ''' </summary>
    Public Function SnapToBeatGrid(rawTime As DateTime) As DateTime
        If bpmEstimate <= 0 Then Return rawTime

        Dim intervalMs = 60000.0 / bpmEstimate
        Dim offsetMs = (rawTime - lastBeat).TotalMilliseconds
        ' Rounding picks the nearest grid point, before or after the time: at 120 BPM, a time 1300
        ' ms after lastBeat gives 2.6, which snaps to lastBeat + 1500 ms.
        Dim beatsSinceStart = Math.Round(offsetMs / intervalMs)

        Return lastBeat.AddMilliseconds(beatsSinceStart * intervalMs)
    End Function
End Class
