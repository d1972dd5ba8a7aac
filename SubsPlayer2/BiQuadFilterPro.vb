''' <summary>
''' Biquad filter built through shared factory methods that compute low-, high- or band-pass
''' coefficients, divide them by a0 and store a0 as 1. Process runs a transposed direct form II
''' structure that needs only two state values, z1 and z2. An instance created directly with New has
''' all-zero coefficients and outputs zero.
''' </summary>
Public Class BiQuadFilterPro
    Private a0, a1, a2 As Double
    Private b0, b1, b2 As Double
    Private z1, z2 As Double ' Zustandsspeicher

    Public Shared Function LowPassFilter(sampleRate As Integer, cutoffFreq As Double, q As Double) As BiQuadFilterPro
        Dim filter As New BiQuadFilterPro()
        Dim w0 As Double = 2 * Math.PI * cutoffFreq / sampleRate
        Dim alpha As Double = Math.Sin(w0) / (2 * q)
        Dim cosW0 As Double = Math.Cos(w0)

        ' These locals shadow the fields of the same names, so the fields are set through filter
        ' below.
        Dim b0 As Double = (1 - cosW0) / 2
        Dim b1 As Double = 1 - cosW0
        Dim b2 As Double = (1 - cosW0) / 2
        Dim a0 As Double = 1 + alpha
        Dim a1 As Double = -2 * cosW0
        Dim a2 As Double = 1 - alpha

        filter.b0 = b0 / a0
        filter.b1 = b1 / a0
        filter.b2 = b2 / a0
        ' After normalization a0 is stored only as 1, and Process never reads it.
        filter.a0 = 1
        filter.a1 = a1 / a0
        filter.a2 = a2 / a0

        Return filter
    End Function

    Public Shared Function HighPassFilter(sampleRate As Integer, cutoffFreq As Double, q As Double) As BiQuadFilterPro
        Dim filter As New BiQuadFilterPro()
        Dim w0 As Double = 2 * Math.PI * cutoffFreq / sampleRate
        Dim alpha As Double = Math.Sin(w0) / (2 * q)
        Dim cosW0 As Double = Math.Cos(w0)

        Dim b0 As Double = (1 + cosW0) / 2
        Dim b1 As Double = -(1 + cosW0)
        Dim b2 As Double = (1 + cosW0) / 2
        Dim a0 As Double = 1 + alpha
        Dim a1 As Double = -2 * cosW0
        Dim a2 As Double = 1 - alpha

        filter.b0 = b0 / a0
        filter.b1 = b1 / a0
        filter.b2 = b2 / a0
        filter.a0 = 1
        filter.a1 = a1 / a0
        filter.a2 = a2 / a0

        Return filter
    End Function

    Public Shared Function BandPassFilter(sampleRate As Integer, centerFreq As Double, q As Double) As BiQuadFilterPro
        Dim filter As New BiQuadFilterPro()
        Dim w0 As Double = 2 * Math.PI * centerFreq / sampleRate
        Dim alpha As Double = Math.Sin(w0) / (2 * q)
        Dim cosW0 As Double = Math.Cos(w0)

        ' Gain at centerFreq is 1, and a larger q makes alpha smaller and the band narrower.
        Dim b0 As Double = alpha
        Dim b1 As Double = 0
        Dim b2 As Double = -alpha
        Dim a0 As Double = 1 + alpha
        Dim a1 As Double = -2 * cosW0
        Dim a2 As Double = 1 - alpha

        filter.b0 = b0 / a0
        filter.b1 = b1 / a0
        filter.b2 = b2 / a0
        filter.a0 = 1
        filter.a1 = a1 / a0
        filter.a2 = a2 / a0

        Return filter
    End Function

    Public Function Process(sample As Double) As Double
        ' z1 holds the partial sum that the previous call prepared for this sample.
        Dim result As Double = b0 * sample + z1
        ' z1 must read z2 before the next line overwrites it, or the older input and output terms
        ' would be lost.
        z1 = b1 * sample + z2 - a1 * result
        z2 = b2 * sample - a2 * result
        Return result
    End Function
End Class
