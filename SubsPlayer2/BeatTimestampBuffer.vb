''' <summary>
''' Keeps the most recent beat timestamps in a fixed-size ring and overwrites the oldest once it is
''' full. Add moves a write index forward and raises a count that stops at capacity. GetAll uses
''' both to rebuild oldest-to-newest order, and CountBeatsPerMinute and GetLatest rely on that
''' order.
''' </summary>
Public Class BeatTimestampBuffer
    Private ReadOnly capacity As Integer
    Private timestamps As DateTime()
    Private index As Integer = 0
    Private count As Integer = 0

    Public Sub New(bufferSize As Integer)
        capacity = bufferSize
        ' bufferSize must be at least 1, because Add writes into this array and takes Mod
        ' capacity.
        ReDim timestamps(capacity - 1)
    End Sub

    ''' <summary>
    ''' Beat hinzufügen
    ''' </summary>
    ''' <param name="timestamp"></param>
    Public Sub Add(timestamp As DateTime)
        timestamps(index) = timestamp
        ' index always points at the next slot to write, which is the oldest entry once the ring
        ' is full.
        index = (index + 1) Mod capacity
        If count < capacity Then count += 1
    End Sub

    ''' <summary>
    ''' Alle timestamps zurückgeben
    ''' </summary>
    ''' <returns></returns>
    Public Function GetAll() As List(Of DateTime)
        Dim result As New List(Of DateTime)(count)
        For i As Integer = 0 To count - 1
            ' Reading starts count slots behind index: with capacity 4 after 6 adds, index is 2,
            ' so i = 0 reads slot 2, the oldest entry.
            Dim pos = (index - count + i + capacity) Mod capacity
            result.Add(timestamps(pos))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Beats pro Minute zählen
    ''' </summary>
    ''' <returns></returns>
    Public Function CountBeatsPerMinute() As Double
        Dim allBeats = GetAll()
        If allBeats.Count < 2 Then Return 0

        Dim first = allBeats.First()
        Dim last = allBeats.Last()
        Dim totalSeconds = (last - first).TotalSeconds
        ' n timestamps span n - 1 intervals, so 5 beats over 2 s give 4 / 2 * 60 = 120 BPM.
        Dim beatCount = allBeats.Count - 1

        If totalSeconds <= 0 Then Return 0

        Return (beatCount / totalSeconds) * 60
    End Function

    Public Function GetLatest() As DateTime?
        If count = 0 Then Return Nothing
        ' The newest entry sits in the slot before index, which wraps to capacity - 1 when index
        ' is 0.
        Return timestamps((index - 1 + capacity) Mod capacity)
    End Function
End Class
