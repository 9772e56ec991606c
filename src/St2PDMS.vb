''' <summary>
''' Writes shell elements from the shared General.shells and General.nodes tables as text commands
''' through General.Mac. _Panels.WriteFile first calls GetShellOrient, which fills the DirX, dirY
''' and DirZ fields from the shell's corner nodes. It then writes an origin, a height equal to the
''' shell thickness, and one vertex per corner, each moved half a thickness against DirZ.
''' _PolyHedron instead writes the stored corner coordinates as polygon points. Both classes write
''' three corners, plus a fourth when FlagQuadrilat is set.
''' </summary>
Public Class _PlateInfo
    Public PlateWidth As Double
    Public PlateThick As Double
End Class
Public Class _Position
    Public x As Double
    Public y As Double
    Public z As Double
        Public Sub New()

        End Sub
End Class
Public Class _Panels
    ''' <summary>
    ''' These axes belong to the shell last passed to GetShellOrient, and each WriteFile call
    ''' overwrites them.
    ''' </summary>
    Public DirX As New _Position
    Public dirY As New _Position
    Public DirZ As New _Position
    
    Public Function WriteFile(ByVal ShellInx As Integer)
        Dim CenPos As New _Position
        General.Mac.Write("NEW PANE")
        Call GetShellOrient(ShellInx)

        ' Corner 0 is moved half the thickness against the unit normal; e.g. z 100, thickness 20
        ' and DirZ (0,0,1) give z 90.
        CenPos.x = General.nodes(General.shells(ShellInx).Jtnum(0)).x - General.shells(ShellInx).Thickness / 2 * DirZ.x
        CenPos.y = General.nodes(General.shells(ShellInx).Jtnum(0)).y - General.shells(ShellInx).Thickness / 2 * DirZ.y
        CenPos.z = General.nodes(General.shells(ShellInx).Jtnum(0)).z - General.shells(ShellInx).Thickness / 2 * DirZ.z

        General.Mac.Write("POS E " & CenPos.x & " N " & CenPos.y & " U " & CenPos.z & " wrt /*")
        General.Mac.Write("NEW PLOOP")
        General.Mac.Write("Hei " & General.shells(ShellInx).Thickness)

        Call AssignVertex(ShellInx)
    End Function
    Public Sub AssignVertex(ByVal index As Integer)
        Dim i As Byte
        Dim VertexPos As New _Position

        For i = 0 To 3
            ' A triangular shell has three corners, so the loop leaves before index 3 and Jtnum(3)
            ' is never read.
            If i = 3 And General.shells(index).FlagQuadrilat = False Then
                Exit Sub
            End If
            ' The vertices get the same half-thickness shift as the origin, so both lie in one
            ' plane; unlike the origin, they are rounded to three decimals.
            VertexPos.x = General.nodes(General.shells(index).Jtnum(i)).x - General.shells(index).Thickness / 2 * DirZ.x
            VertexPos.y = General.nodes(General.shells(index).Jtnum(i)).y - General.shells(index).Thickness / 2 * DirZ.y
            VertexPos.z = General.nodes(General.shells(index).Jtnum(i)).z - General.shells(index).Thickness / 2 * DirZ.z
            General.Mac.Write("NEW PAVE POS " & VertexPosition(VertexPos))
        Next
    End Sub
    Public Function VertexPosition(ByVal pos As _Position) As String
        VertexPosition = "E " & Conv3Deci(pos.x) & " N " & Conv3Deci(pos.y) & " U " & Conv3Deci(pos.z) & " wrt /*"
    End Function
    'Direction of panel
    Private Sub GetShellOrient(ByVal index As Integer)
        ' The edge from corner 0 to 1 is the local X axis; the second edge runs to corner 2, or to
        ' corner 3 for a quadrilateral.
        DirX = GetDirection(General.shells(index).Jtnum(0), General.shells(index).Jtnum(1))
        dirY = GetDirection(General.shells(index).Jtnum(0), General.shells(index).Jtnum(2))
        If General.shells(index).FlagQuadrilat Then
            dirY = GetDirection(General.shells(index).Jtnum(0), General.shells(index).Jtnum(3))
        End If
        ' DirZ is the cross product of the two edge directions, so it is normal to the shell
        ' plane; it is scaled to unit length, as the edges need not be perpendicular.
        DirZ = GetDirection(DirX, dirY)
        Dim MagZ As Double = GetMag(New _Position, DirZ)
        DirZ.x = DirZ.x / MagZ
        DirZ.y = DirZ.y / MagZ
        DirZ.z = DirZ.z / MagZ
        ' DirZ × DirX gives a Y axis at right angles to both, so the three axes are orthonormal
        ' even when the two edges are not perpendicular.
        dirY = GetDirection(DirZ, DirX)

        General.Mac.Write("!DirectionY = OBJECT DIRECTION()")
        General.Mac.Write("!DirectionY.ORIGIN = WORLD !DirectionY.EAST = " & Conv3Deci(dirY.x) & " !DirectionY." & _
        "NORTH = " & Conv3Deci(dirY.y) & " !DirectionY.UP = " & Conv3Deci(dirY.z))

        General.Mac.Write("!DirectionZ = OBJECT DIRECTION()")
        General.Mac.Write("!DirectionZ.ORIGIN = WORLD !DirectionZ.EAST = " & Conv3Deci(DirZ.x) & " !DirectionZ." & _
        "NORTH = " & Conv3Deci(DirZ.y) & " !DirectionZ.UP = " & Conv3Deci(DirZ.z))

        General.Mac.Write("Orientation Y is $!DirectionY and Z is $!DirectionZ")
    End Sub
    ''' <summary>
    ''' Returns the unnormalised cross product DirX × DirY; e.g. (1,0,0) × (0,1,0) = (0,0,1).
    ''' </summary>
    Private Function GetDirection(ByVal DirX As _Position, ByVal DirY As _Position) As _Position
        GetDirection = New _Position
        GetDirection.x = DirY.z * DirX.y - DirX.z * DirY.y
        GetDirection.y = -(DirX.x * DirY.z) + DirY.x * DirX.z
        GetDirection.z = DirX.x * DirY.y - DirY.x * DirX.y
    End Function

    ''' <summary>
    ''' Gives the unit vector from node FstInx to node LastInx by dividing each coordinate
    ''' difference by the distance that GetMag returns.
    ''' </summary>
    Private Function GetDirection(ByVal FstInx As Integer, ByVal LastInx As Integer) As _Position
        Dim MagPos As Single
        GetDirection = New _Position
        MagPos = GetMag(General.nodes(FstInx), General.nodes(LastInx))
        GetDirection.x = (General.nodes(LastInx).x - General.nodes(FstInx).x) / MagPos
        GetDirection.y = (General.nodes(LastInx).y - General.nodes(FstInx).y) / MagPos
        GetDirection.z = (General.nodes(LastInx).z - General.nodes(FstInx).z) / MagPos
    End Function
    ''' <summary>
    ''' The parameters are untyped, so any objects with x, y and z work; with a new _Position at
    ''' (0,0,0) as PosS, the result is the length of PosE.
    ''' </summary>
    Public Function GetMag(ByVal PosS, ByVal PosE) As Double
        GetMag = Math.Sqrt((PosE.x - PosS.x) ^ 2 + (PosE.y - PosS.y) ^ 2 + (PosE.z - PosS.z) ^ 2)
    End Function
    'Converts given value into 3 decimal digits
    Public Function Conv3Deci(ByVal val As Double) As Double
        ' For example, 1.23456 becomes 1.235.
        Conv3Deci = Math.Round(val, 3)
    End Function
End Class
Public Class _PolyHedron
    Public Function WriteFile(ByVal ShellInx As Integer, ByVal inx As Integer)
        Call DefineHeader(inx)
        General.Mac.Write("NEW POGO")
        ' Corners are written as stored, with no thickness offset and no rounding.
        General.Mac.Write("NEW POINT POS " & VertexPosition(General.nodes(General.shells(ShellInx).Jtnum(0))))
        General.Mac.Write("NEW POINT POS " & VertexPosition(General.nodes(General.shells(ShellInx).Jtnum(1))))
        General.Mac.Write("NEW POINT POS " & VertexPosition(General.nodes(General.shells(ShellInx).Jtnum(2))))
        If General.shells(ShellInx).FlagQuadrilat Then
            General.Mac.Write("NEW POINT POS " & VertexPosition(General.nodes(General.shells(ShellInx).Jtnum(3))))
        End If
    End Function
    Private Function VertexPosition(ByVal pos As _Position) As String
        VertexPosition = "E " & pos.x & " N " & pos.y & " U " & pos.z & " wrt /*"
    End Function

    Private Function DefineHeader(ByVal inx As Integer) As Object
        ' The header is written only when (inx - 1) Mod 100 is 0, that is for inx 1, 101, 201 and
        ' so on.
        Select Case (inx - 1) Mod 100
            Case 0
                General.Mac.Write("NEW POHE ")
        End Select
    End Function
End Class
