''' <summary>
''' Pairs a key name with a Double score, holding data without any behavior.
''' </summary>
Public Class KeyScore
    Public Property KeyName As String
    Public Property Score As Double
End Class
