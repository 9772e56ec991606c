' Each class turns a space-separated property string into section dimensions and writes them back
' as one "Desparam" line through Mac.Write. Assign or assign splits the string on single spaces
' and decodes chosen tokens with DecodeLength into the public fields. WriteFile then joins those
' fields in its own order. Assign must run first, or WriteFile emits the fields' default values.
Option Explicit On
Imports ST2PDMS.General

Public Class _Tapered
    Dim comments As Short
    Public StDepth As Double
    Public WebTk As Double
    Public EnDepth As Double
    Public WidTopFl As Double
    Public DepTopFl As Double
    Public WidBotFl As Double
    Public DepBotFl As Double
    Dim UnitWeight As Double
    Dim RootRadius As Double
    Dim SctnArea As Double
    Dim DepBetweFill As Double

    ''' <summary>
    ''' Tokens 0 to 6 are read in sequence, so a string with fewer than seven tokens throws before
    ''' DepBetweFill is computed.
    ''' </summary>
    Function Assign(ByVal prop As String, ByVal MembIndex As Integer)
        Dim TStr() As String
        TStr = Split(prop, " ")

        StDepth = DecodeLength(TStr(0))
        WebTk = DecodeLength(TStr(1))
        EnDepth = DecodeLength(TStr(2))
        WidTopFl = DecodeLength(TStr(3))
        DepTopFl = DecodeLength(TStr(4))
        WidBotFl = DecodeLength(TStr(5))
        DepBotFl = DecodeLength(TStr(6))
        ' Clear depth between flanges subtracts both flange depths; for example, a start depth of
        ' 500 with flanges of 20 and 30 gives 450.
        DepBetweFill = StDepth - DepTopFl - DepBotFl

    End Function

    ''' <summary>
    ''' The output order differs from the parse order: start depth, top flange width, web thickness,
    ''' top flange depth, then end depth and bottom flange width, and two literal zeros close the
    ''' line.
    ''' </summary>
    Function WriteFile()
        Mac.Write("Desparam " & StDepth & " " & WidTopFl & " " & WebTk & " " & DepTopFl & " " & UnitWeight & " " & RootRadius & " " & SctnArea & " " & DepBetweFill & " " & EnDepth & " " & WidBotFl & " " & 0 & " " & 0)

    End Function

End Class

Public Class _TaperedTube

    Public DepthStart As Double
    Public DepthEnd As Double
    Public Thickness As Double

    ''' <summary>
    ''' Only tokens 2, 4 and 6 are decoded, so token 0 and the odd tokens are skipped; at least
    ''' seven tokens are needed.
    ''' </summary>
    Function assign(ByVal prop As String, ByVal MembIndex As Integer)
        Dim TStr() As String
        TStr = Split(prop, " ")

        DepthStart = DecodeLength(TStr(2))
        DepthEnd = DecodeLength(TStr(4))
        Thickness = DecodeLength(TStr(6))

    End Function

    Function WriteFile()
        Mac.Write("Desparam " & DepthStart & " " & DepthEnd & " " & Thickness)

    End Function
End Class

Public Class _Tee


    Public SectionDepth As Double

    Public FlangeWidth As Double

    Public WebDepth As Double

    Public WebThick As Double

    Dim FlngeThick As Double

    Dim DisToNA, UnitWeight, RootRadi, NomiaWid, NomiaDep, OriWidth, OriDepth, OriWeight As Short

    Dim BachMark

    ''' <summary>
    ''' Only the odd tokens 1, 3, 5 and 7 are decoded, so the string needs at least eight tokens.
    ''' </summary>
    Function assign(ByVal prop As String, ByVal MembIndex As Integer)
        Dim TStr() As String
        TStr = Split(prop, " ")
        SectionDepth = DecodeLength(TStr(1))
        FlangeWidth = DecodeLength(TStr(3))
        WebDepth = DecodeLength(TStr(5))
        WebThick = DecodeLength(TStr(7))
        ' For example, a section depth of 300 and a web depth of 280 give a flange thickness of
        ' 20.
        FlngeThick = SectionDepth - WebDepth

    End Function

    Function WriteFile()
        Dim STRR As String
        ' Flange width is written before section depth, the reverse of the parse order, and
        ' BachMark follows the trailing space.
        STRR = "Desparam " & FlangeWidth & " " & SectionDepth & " " & WebThick & " " & FlngeThick & " " & DisToNA & " " & UnitWeight & " " & RootRadi & " " & NomiaWid & " " & NomiaDep & " " & OriWidth & " " & OriDepth & " " & OriWeight & " "
        STRR = STRR & BachMark
        Mac.Write(STRR)
    End Function

End Class

Public Class _Trapezoidal
    Public TopWidth As Double
    Public BottomWidth As Double
    Public SectionDepth As Double

    ''' <summary>
    ''' Only the odd tokens 1, 3 and 5 are decoded, so at least six tokens are needed.
    ''' </summary>
    Function assign(ByVal prop As String, ByVal MembIndex As Integer)
        Dim TStr() As String
        TStr = Split(prop, " ")

        TopWidth = DecodeLength(TStr(1))
        BottomWidth = DecodeLength(TStr(3))
        SectionDepth = DecodeLength(TStr(5))

    End Function

    Function WriteFile()
        Mac.Write("Desparam " & TopWidth & " " & BottomWidth & " " & SectionDepth)
    End Function

End Class
