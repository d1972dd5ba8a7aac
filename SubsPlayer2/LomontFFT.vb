''' <summary>
''' Simple FFT
''' Note: size must be a power of 2.
''' </summary>
Public Class LomontFFT
    ''' <summary>
    ''' This computes an in-place complex-to-complex FFT
    ''' </summary>
    ''' <param name="data">  Takes as input n complex numbers  n real, n imaginary doubles
    '''   interleaved, hence 2n data
    '''  Output is interleaved as well</param>
    ''' <param name="forward"></param>
    Public Sub RealFFT(data As Double(), forward As Boolean)
        ' Number of complex values: half the array length, which must be a power of two.
        Dim dataLength = data.Length \ 2
        Dim numBits As Integer = CInt(Math.Log(dataLength, 2))

        ' Bit-reverse
        Dim j = 0
        For i = 0 To dataLength - 1
            If j > i Then
                Dim tempRe = data(2 * i)
                Dim tempIm = data(2 * i + 1)
                data(2 * i) = data(2 * j)
                data(2 * i + 1) = data(2 * j + 1)
                data(2 * j) = tempRe
                data(2 * j + 1) = tempIm
            End If
            Dim bitReversal = dataLength >> 1
            While bitReversal >= 1 AndAlso j >= bitReversal
                j -= bitReversal
                bitReversal >>= 1
            End While
            j += bitReversal
        Next


        ' Danielson-Lanczos
        Dim RealOfCos = If(forward, -1, 1)

        Dim m = 1
        While dataLength > m
            Dim doublem = m << 1
            Dim theta = RealOfCos * Math.PI / m

            ' wpr equals cos(theta) - 1. The recurrence below rotates w by theta through small
            ' increments.
            Dim wpr = -2 * Math.Sin(0.5 * theta) ^ 2
            Dim wpi = Math.Sin(theta)

            Dim wr = 1.0
            Dim wi = 0.0

            For i = 0 To m - 1

                Dim j1 = 2 * i
                ' Butterfly partners are 2 * m doubles apart, and blocks repeat every 2 * doublem
                ' doubles.
                For j2 = j1 To 2 * dataLength - 1 Step 2 * doublem

                    Dim k = j2 + 2 * m

                    Dim tempr = wr * data(k) - wi * data(k + 1)
                    Dim tempi = wr * data(k + 1) + wi * data(k)

                    data(k) = data(j2) - tempr
                    data(k + 1) = data(j2 + 1) - tempi

                    data(j2) += tempr
                    data(j2 + 1) += tempi

                Next

                Dim wtemp = wr
                wr = wr * wpr - wi * wpi + wr
                wi = wi * wpr + wtemp * wpi + wi

            Next
            m = doublem
        End While

        ' Only the inverse divides by the complex count, so forward followed by inverse restores
        ' the input.
        If Not forward Then
            For i = 0 To data.Length - 1
                data(i) /= dataLength
            Next
        End If
    End Sub
End Class
