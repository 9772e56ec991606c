''' <summary>
''' Holds three public double components, dx, dy and dz, with no behaviour.
''' </summary>
Public Class _Offset
    Public dx As Double
    Public dy As Double
    Public dz As Double
End Class
