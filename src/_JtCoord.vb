''' <summary>
''' Extends _Position with two public string fields, index and Fixity, and no behaviour.
''' </summary>
Public Class _JtCoord
    Inherits _Position

    Public index As String
    Public Fixity As String
End Class
