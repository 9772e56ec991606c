''' <summary>
''' Assign joins continuation lines: while the property text ends with "-", it removes that dash and
''' appends the next input line. ReadStPro.Read_Line loads that line into the global Line. Assign
''' then logs that this general section's geometry is not transferred.
''' </summary>
Public Class _GenSection

  Public Ax As Double
  Public Ay As Double
  Public Az As Double
  Public Ix As Double
  Public Iy As Double
  Public Iz As Double
  Public Yd As Double
  Public Zd As Double
  Public Yb As Double
  Public Zb As Double

  Public Function Assign(ByVal prop As String, ByVal MembIndex As Integer)
    While prop.EndsWith("-")
      Dim index As Int16 = prop.LastIndexOf("-")
      prop = prop.Remove(index, 1)
      ReadStPro.Read_Line()
      prop = prop + (Line)
    End While
    WriteFile(MembIndex)
  End Function

  Public Function WriteFile(ByVal MembIndex As Integer)
    stpro2pdms.WriteToLogFile("The Geometry of the General section <" & MembIndex & "> is not transferred.")
  End Function
End Class
