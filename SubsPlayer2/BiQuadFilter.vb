''' <summary>
''' Second-order IIR filter in direct form I. A Set method loads coefficients divided by 1 + alpha,
''' and Process filters each sample using the last two inputs and outputs. Until a Set method is
''' called, the filter passes samples through unchanged.
''' </summary>
Public Class BiQuadFilter
    Private b0, b1, b2, a1, a2 As Double
    Private x1, x2, y1, y2 As Double

    Public Sub New()
        b0 = 1.0
        b1 = 0
        b2 = 0
        a1 = 0
        a2 = 0
        x1 = 0
        x2 = 0
        y1 = 0
        y2 = 0
    End Sub

    ''' <summary>
    ''' Gain at freq is 1, and q sets the bandwidth. The history fields are not reset, so retuning
    ''' mid-stream carries on from earlier samples.
    ''' </summary>
    Public Sub SetBandpass(sampleRate As Double, freq As Double, q As Double)
        Dim omega As Double = 2.0 * Math.PI * freq / sampleRate
        Dim alpha As Double = Math.Sin(omega) / (2.0 * q)
        Dim cs As Double = Math.Cos(omega)

        Dim norm As Double = 1.0 + alpha

        b0 = alpha / norm
        b1 = 0
        b2 = -alpha / norm
        a1 = -2.0 * cs / norm
        a2 = (1.0 - alpha) / norm
    End Sub

    Public Sub SetLowpass(sampleRate As Double, freq As Double, q As Double)
        Dim omega As Double = 2 * Math.PI * freq / sampleRate
        Dim alpha As Double = Math.Sin(omega) / (2 * q)
        Dim cosw0 As Double = Math.Cos(omega)

        Dim norm As Double = 1 + alpha

        ' Example: freq = sampleRate / 4 gives cos 0, so b0 = b2 = 0.5 / norm, b1 = 1 / norm and
        ' a1 = 0.
        b0 = (1 - cosw0) / 2 / norm
        b1 = (1 - cosw0) / norm
        b2 = (1 - cosw0) / 2 / norm
        a1 = -2 * cosw0 / norm
        a2 = (1 - alpha) / norm
    End Sub

    Public Sub SetHighpass(sampleRate As Double, freq As Double, q As Double)
        Dim omega As Double = 2 * Math.PI * freq / sampleRate
        Dim alpha As Double = Math.Sin(omega) / (2 * q)
        Dim cosw0 As Double = Math.Cos(omega)

        Dim norm As Double = 1 + alpha

        b0 = (1 + cosw0) / 2 / norm
        b1 = -(1 + cosw0) / norm
        b2 = (1 + cosw0) / 2 / norm
        a1 = -2 * cosw0 / norm
        a2 = (1 - alpha) / norm
    End Sub

    Public Function Process(sample As Double) As Double
        ' The feedback terms are subtracted because a1 and a2 hold the denominator coefficients
        ' with their own sign.
        Dim result As Double = b0 * sample + b1 * x1 + b2 * x2 - a1 * y1 - a2 * y2

        ' Order matters here: x2 must take x1 before x1 is overwritten, and likewise for y.
        x2 = x1
        x1 = sample
        y2 = y1
        y1 = result

        Return result
    End Function
End Class
