''' <summary>
''' Box and circle design parameters are read from a space-separated property line into lengths
''' through DecodeLength, and written back by Mac.Write as a "Desparam" line; the cover plate and
''' double-section classes only hold strings. Assign reads the tokens at index 1 and 3, so prop
''' needs at least four tokens.
''' </summary>
Public Class _Box
    Public Depth, Width As Double
    Public Function Assign(ByVal prop As String, ByVal MembIndex As Integer)
        'desparam depth, width
        'DESPARAM 60 225 0 mm
        Dim prp() As String
        prp = Split(prop, " ")

        Depth = DecodeLength(prp(1))
        Width = DecodeLength(prp(3))
    End Function

    Public Function WriteFile()
        Mac.Write("Desparam " & Depth & " " & Width)
    End Function

End Class
Public Class _Circle
    Public Diameter As Double
    Dim Thick As Short
    Public Function assign(ByVal prop As String, ByVal MembIndex As Integer)
        'desparam diameter
        Dim prp() As String
        prp = Split(prop, " ")
        ' Token 0 is the keyword, so the diameter is the second token; a one-token line fails
        ' here.
        Diameter = DecodeLength(prp(1))
    End Function
    Public Function WriteFile()
        Mac.Write("Desparam " & Diameter)
    End Function
End Class
Public Class _CoverPlateInfor
    Public TopPlate, BottomPlate, TopBottomPlate As String
End Class
Public Class _DoubelScInfor
    Public DoubChannel, DoubLongAng, DoubShortAng As String
End Class
