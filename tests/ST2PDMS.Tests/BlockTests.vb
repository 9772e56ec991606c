''' <summary>
''' Runs whole models through Transfer and checks the macro lines the non-property blocks produce,
''' and that an undefined reference in any block stops the transfer with one message.
''' </summary>
Public Class BlockTests

    <Fact>
    Public Sub ConstantsReleasesTrussOffsetsSupportsAndShells()
        ' No SET Z UP appears, so the model is read Y up: its y becomes up and its z a negated
        ' north.
        Dim mac() As String = Transfer("blocks", "UNIT METER KN" & vbLf & "JOINT COORDINATES" & vbLf &
            "1 0 0 0; 2 0 3 0; 3 4 3 0; 4 4 0 0; 5 0 3 4; 6 4 3 4" & vbLf &
            "MEMBER INCIDENCES" & vbLf & "1 1 2; 2 2 3; 3 3 4" & vbLf &
            "ELEMENT INCIDENCES SHELL" & vbLf & "10 2 3 6 5; 11 2 6 5; 12 1 3 6" & vbLf &
            "ELEMENT PROPERTY" & vbLf & "10 TO 12 THICKNESS 0.02" & vbLf &
            "MEMBER RELEASE" & vbLf & "2 START MY MZ" & vbLf & "3 BOTH MZ" & vbLf &
            "MEMBER TRUSS" & vbLf & "3" & vbLf & "MEMBER OFFSET" & vbLf & "1 START 0 0 0.1" & vbLf &
            "CONSTANTS" & vbLf & "E 2.05e8 ALL" & vbLf & "BETA 30 MEMB 2" & vbLf &
            "SUPPORTS" & vbLf & "1 FIXED" & vbLf & "4 PINNED" & vbLf & "FINISH")
        ' Each FIXITY line follows its joint's Npos line, and only joints 1 and 4 get one.
        Assert.Equal({"Npos E 0 N 0 U 0 wrt world", "FIXITY 'FIXED'"}, mac.SkipWhile(Function(l) Not l.StartsWith("Npos")).Take(2).ToArray())
        Assert.Equal({"Npos E 4000 N 0 U 0 wrt world", "FIXITY 'PINNED'"}, mac.SkipWhile(Function(l) l <> "Npos E 4000 N 0 U 0 wrt world").Take(2).ToArray())
        Assert.Equal(2, mac.Count(Function(l) l.StartsWith("FIXITY")))
        ' A Y-up model's z offset moves the start north, against its sign.
        Assert.Equal({"POSS E 0 N -100 U 0 wrt world", "POSE E 0 N 0 U 3000 wrt world"}, Section(mac, 1))
        Assert.Equal({"Bangle 30", "Srelease MY MZ"}, Section(mac, 2).Skip(2).ToArray())
        Assert.Equal({"Srelease MZ", "Erelease MZ", "Function 'TRUSS MEMBER'"}, Section(mac, 3).Skip(2).ToArray())
        ' Three elements give three panels, loops and heights, the 0.02 thickness showing as Hei
        ' 20.
        Assert.Equal(3, mac.Count(Function(l) l = "NEW PANE"))
        Assert.Equal(3, mac.Count(Function(l) l = "NEW PLOOP"))
        Assert.Equal(3, mac.Count(Function(l) l = "Hei 20"))
        Dim paves() As Integer = mac.Select(Function(l, i) i).Where(Function(i) mac(i).StartsWith("NEW PAVE")).ToArray()
        ' The quadrilateral gives four vertices and each triangle three, ten in all.
        Assert.Equal(10, paves.Length)
        ' The fifth vertex opens the second element, whose loop line sits two lines above it.
        Assert.Equal("NEW PLOOP", mac(paves(4) - 2))
        ' A sloped triangle's vertices move from their own joints half its thickness against its unit normal.
        Assert.Equal({"NEW PAVE POS E -6 N 0 U 8 wrt /*", "NEW PAVE POS E 3994 N 0 U 3008 wrt /*", "NEW PAVE POS E 3994 N -4000 U 3008 wrt /*"},
                     paves.Skip(7).Select(Function(i) mac(i)).ToArray())
    End Sub

    <Fact>
    Public Sub UndefinedReferencesStopTheTransfer()
        ' Each case names a number the frame never defines; the expected texts carry "in" and a
        ' block only where content was passed.
        Dim cases(,) As String = {
            {"MEMBER PROPERTY" & vbLf & "9 TABLE ST W12X26", "9 is not a valid Member reference "},
            {"SUPPORTS" & vbLf & "8 FIXED", "8 is not a valid Joint reference in Supports"},
            {"ELEMENT INCIDENCES" & vbLf & "1 1 2 7", "7 is not a valid Joint reference in Element Incidences"},
            {"ELEMENT PROPERTY" & vbLf & "5 TH 0.1", "5 is not a valid Element reference in Element Property"}}
        For i As Integer = 0 To cases.GetUpperBound(0)
            ' A failed read makes Transfer return Nothing with exactly one message shown.
            Assert.Null(Transfer("undefined", PropertyTests.Frame & cases(i, 0) & vbLf & "FINISH"))
            Assert.StartsWith(cases(i, 1), Messages.Single())
        Next
    End Sub
End Class
