''' <summary>
''' Holds what the model reader gathers for one member (_Section) or one shell element (_Shells).
''' ReadMember fills the end positions, other blocks set offsets, beta, truss and releases, and
''' ReadProperty rebuilds the property fields while copying those across.
''' </summary>
Public Class _Section
    Public index As Integer
    Public ixs As New _Position
    Public ixe As New _Position
    Public Soff As _Offset
    Public eoff As _Offset
    Public Beta As Double
    Public Scname As String
    Public Standard As String
    Public TeeSect As String
    Public RA As String
    Public StandardSect As Boolean
    Public NonStdSctn As Object
    Public NstdScType As Integer
    Public TaperedPris As Integer
    Public Truss As Integer
    Public SRlease As String
    Public ERlease As String
    Public FlagForPlate As Boolean
    Public PlateInfo As New _PlateInfo
    Public CoverPlaInfo As New _CoverPlateInfor
    Public FlagForDoubScType As Boolean
    Public DoubelScInfo As New _DoubelScInfor
    Public Space As Double
End Class
Public Class _Shells
    Public Jtnum(3) As Integer
    Public Thickness As Double
    Public FlagQuadrilat As Boolean
End Class
