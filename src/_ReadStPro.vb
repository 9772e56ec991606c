''' <summary>
''' Parses a line-based model text into General's shared arrays of joints, members and shell
''' elements. Read drives the loop: it drops lines starting with "*", joins lines ending in "-",
''' splits each line at SEPERATOR into entries and passes each entry's words to ReadEntry. ReadEntry
''' treats command words as a switch of the Block field and hands data words to one reader per
''' block, so what a command line sets governs the data lines after it. Joints must come before the
''' members and elements that name them, because every reference is checked through Defined against
''' what is already stored.
''' </summary>
Public Class _ReadStPro
    ' The block now being read: a code of General's first group (COMMENT for commands not read).
    Dim Block As Int16
    ' The country of the current MEMBER PROPERTY block, spelt as _Process.StandardsArr spells it.
    Dim Country As String

    'Reads the next line of the model into Line
    Public Sub Read_Line()
        ' Each call advances linenumber, which the error report in Read uses to name the failing
        ' line; a joined line is reported by the number of its last physical line.
        Line = StPro.Read()
        linenumber = linenumber + 1
    End Sub

    'Reads the open model file to its end or FINISH and fills General's arrays
    Public Function Read() As Boolean
        ' Each Read starts Y up, in MMS and in no block, so an earlier model's settings never
        ' carry over; data lines before the first recognised command fall into COMMENT and are
        ' ignored.
        Zvertical = False
        Lunit = MMS
        Block = COMMENT
        Try
            ' The loop ends at end of file or, through the Return below, at the first FINISH
            ' entry.
            Do While Not EOF(Findex)
                Read_Line()
                ' A line starting with "*" is dropped whole, even when it ends in "-".
                If Not Line.StartsWith("*") Then
                    ' A line ending in "-" goes on in the next line.
                    Do While Line.EndsWith("-") And Not EOF(Findex)
                        ' Example: "1 TO 5 -" followed by "9" becomes "1 TO 5 " & SPACE & "9"; at
                        ' end of file the join stops and a last "-" stays in the line.
                        Dim head As String = Line.Remove(Line.Length - 1)
                        Read_Line()
                        Line = head & SPACE & Line
                    Loop
                    ' One line can hold several entries, such as the tests' "1 0 0 0; 2 0 3 0";
                    ' blank entries, as after a trailing separator, are skipped.
                    For Each entry As String In Line.Split(SEPERATOR)
                        If entry.Trim <> "" Then
                            ' A False from a reader, which has already shown its error, ends the
                            ' whole read at once.
                            If Not ReadEntry(SplitStr(entry.Trim, SPACE)) Then Return False
                            ' Anything after FINISH in the file is never read.
                            If Block = FINISH Then Return True
                        End If
                    Next
                End If
            Loop
        Catch ex As Exception
            ' Any exception while parsing, such as a missing word or a word that is not a number,
            ' lands here and is reported with the line number and the line as joined.
            ShowError(ex.Message + vbNewLine + "Error in Line " + linenumber.ToString + vbNewLine + Line)
            Return False
        End Try
        ' Reaching end of file without FINISH still counts as success.
        Return True
    End Function

    ''' <summary>
    ''' Returns False only when a block reader does; command lines, and data of blocks with no
    ''' reader, always give True.
    ''' </summary>
    Private Function ReadEntry(ByVal w() As String) As Boolean
        ' Data lines start with a number or ALL; CONSTANTS data lines start with their own words.
        If Not (IsNumeric(w(0)) Or w(0) = "ALL" Or Block = MEMBER_CONSTANTS And w(0) = "BETA") Then
            ' Example: in CONSTANTS, "E 2.05e8 ALL" gives COMMENT and Block stays
            ' MEMBER_CONSTANTS, so a later "BETA 30 MEMB 2" still reaches ReadBeta; an unknown
            ' command elsewhere sets COMMENT and its numeric data lines are then ignored.
            Dim code As Int16 = GetBlock(w)
            ' CONSTANTS goes on over its lines that are not read (E, DENSITY, MATERIAL ...).
            If Not (Block = MEMBER_CONSTANTS And code = COMMENT) Then Block = code
            Return True
        End If
        ' Blocks with no case here, COMMENT and FINISH among them, accept data lines without
        ' storing anything.
        Select Case Block
            Case JOINT_COORDINATE
                Return ReadJoint(w)
            Case MEMBER_INCIDENCES
                Return ReadMember(w)
            Case STANDARD_MEMBER
                Return ReadProperty(w)
            Case MEMBER_CONSTANTS
                Return ReadBeta(w)
            Case MEMBER_RELEASE
                Return ReadRelease(w)
            Case MEMBER_TRUSS
                Return ReadTruss(w)
            Case MEMBER_OFFSET
                Return ReadOffset(w)
            Case MEMBER_SUPPORTS
                Return ReadSupport(w)
            Case ELEMENT_INCIDENCES
                Return ReadShell(w)
            Case ELEMENT_PROPERTY
                Return ReadThickness(w)
        End Select
        Return True
    End Function

    'Returns the block a command starts; UNIT and SET Z UP act at once and keep the block
    Private Function GetBlock(ByVal w() As String) As Int16
        ' Every word is tried and the last unit word wins, so "UNIT METER KN" sets METER and skips
        ' the force word; a line with no known unit leaves Lunit as it was.
        If w(0) = "UNIT" Then
            For Each u As String In w
                Select Case u
                    Case "MMS", "MM" : Lunit = MMS
                    Case "CM" : Lunit = CM
                    Case "DME" : Lunit = DME
                    Case "METER", "METERS", "METRE", "METRES", "M" : Lunit = METER
                    Case "KM" : Lunit = KM
                    Case "INCH", "INCHES", "IN" : Lunit = INCH
                    Case "FEET", "FOOT", "FT" : Lunit = FEET
                End Select
            Next
            Return Block
        End If
        ' Neither UNIT nor SET Z UP changes Block, so data lines after them still belong to the
        ' block they interrupted.
        If Key(w, 0, "SET") And Key(w, 1, "Z") And Key(w, 2, "UP") Then
            Zvertical = True
            Return Block
        End If
        If Key(w, 0, "JOINT") And Key(w, 1, "COORDINATES") Then Return JOINT_COORDINATE
        If Key(w, 0, "MEMBER") And Key(w, 1, "INCIDENCES") Then Return MEMBER_INCIDENCES
        If Key(w, 0, "MEMBER") And Key(w, 1, "PROPERTY") Then
            ' Example: "MEMBER PROPERTY JAPANESE" gives "Japanese"; with no third word the country
            ' is "American". SetTable stamps this value on each TABLE section until the next
            ' header.
            Country = If(UBound(w) >= 2, StrConv(w(2), VbStrConv.ProperCase), "American")
            Return STANDARD_MEMBER
        End If
        If Key(w, 0, "MEMBER") And Key(w, 1, "OFFSET") Then Return MEMBER_OFFSET
        If Key(w, 0, "MEMBER") And Key(w, 1, "RELEASE") Then Return MEMBER_RELEASE
        If Key(w, 0, "MEMBER") And Key(w, 1, "TRUSS") Then Return MEMBER_TRUSS
        If Key(w, 0, "ELEMENT") And Key(w, 1, "INCIDENCES") Then Return ELEMENT_INCIDENCES
        If Key(w, 0, "ELEMENT") And Key(w, 1, "PROPERTY") Then Return ELEMENT_PROPERTY
        If Key(w, 0, "CONSTANTS") Then Return MEMBER_CONSTANTS
        If Key(w, 0, "SUPPORTS") Then Return MEMBER_SUPPORTS
        If Key(w, 0, "FINISH") Then Return FINISH
        ' Any other command, a misspelt one included, becomes COMMENT.
        Return COMMENT
    End Function

    'A keyword matches on its first four letters (MEMB PROP, MEMBER INCIDENCE ...)
    Private Function Key(ByVal w() As String, ByVal i As Integer, ByVal word As String) As Boolean
        ' Left returns a short string whole, so a keyword under four letters such as "Z" or "UP"
        ' must match exactly, while a longer one matches any word sharing its first four letters;
        ' an index past the last word gives False without reading w.
        Return i <= UBound(w) AndAlso Left(w(i), 4) = Left(word, 4)
    End Function

    ''' <summary>
    ''' Reads "j x y [z]", z taking 0 when absent, and stores a new joint at index j.
    ''' </summary>
    Private Function ReadJoint(ByVal w() As String) As Boolean
        Dim j As Integer = DecodeInteger(w(0))
        Dim x As Double = DecodeLength(w(1))
        Dim y As Double = DecodeLength(w(2))
        Dim z As Double = 0
        If UBound(w) >= 3 Then z = DecodeLength(w(3))
        Keep(nodes, NodesArray, numnodes, j, New _JtCoord)
        nodes(j).index = CStr(j)
        nodes(j).x = x
        ' East, north, up: a Y-up model's -z is north (0 - z keeps a zero positive).
        If Zvertical Then
            nodes(j).y = y
            nodes(j).z = z
        Else
            ' Example: joint 5 at 0 3 4 in a Y-up model becomes x 0, y -4, z 3.
            nodes(j).y = 0 - z
            nodes(j).z = y
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads "m start end"; the member is kept only after both joints pass the check, so a bad
    ''' joint leaves no partial member.
    ''' </summary>
    Private Function ReadMember(ByVal w() As String) As Boolean
        Dim m As Integer = DecodeInteger(w(0))
        Dim sctn As New _Section
        sctn.index = m
        For i As Integer = 1 To 2
            Dim j As Integer = DecodeInteger(w(i))
            ' Joints are checked one at a time, so the error names the first missing one with
            ' "Member Incidences" as its content.
            If Not Defined({j}, nodes, "Joint", "Member Incidences") Then Return False
            ' The member's own copy of the joint, which ApplyOffset moves.
            Dim pos As _Position = If(i = 1, sctn.ixs, sctn.ixe)
            pos.x = nodes(j).x
            pos.y = nodes(j).y
            pos.z = nodes(j).z
        Next
        Keep(sections, sctnArray, numsctns, m, sctn)
        Return True
    End Function

    ''' <summary>
    ''' Reads "e j1 j2 j3 [j4]", taking at most four joint numbers and ignoring later words; every
    ''' joint must exist before the element is kept.
    ''' </summary>
    Private Function ReadShell(ByVal w() As String) As Boolean
        Dim e As Integer = DecodeInteger(w(0))
        Dim shell As New _Shells
        For i As Integer = 1 To Math.Min(UBound(w), 4)
            shell.Jtnum(i - 1) = DecodeInteger(w(i))
            If Not Defined({shell.Jtnum(i - 1)}, nodes, "Joint", "Element Incidences") Then Return False
        Next
        ' Example: "10 2 3 6 5" has five words and is a quadrilateral; "11 2 6 5" has four and is
        ' a triangle whose fourth Jtnum stays 0.
        shell.FlagQuadrilat = UBound(w) >= 4
        Keep(shells, ShellArray, numshells, e, shell)
        Return True
    End Function

    Private Function ReadThickness(ByVal w() As String) As Boolean
        Dim k As Integer = 0
        ' Example: "10 TO 12 THICKNESS 0.02" gives the list 10, 11, 12 with k left at "THICKNESS";
        ' ALL gives every element in input order.
        Dim list As List(Of Integer) = ReadList(w, k, ShellArray, numshells)
        ' All numbers are checked before any element changes, so one undefined element leaves
        ' every thickness on the line untouched.
        If Not Defined(list, shells, "Element", "Element Property") Then Return False
        For Each e As Integer In list
            ' Only the first two letters count, so TH and THICKNESS both take the next word; any
            ' other word leaves the elements as they were.
            If Left(w(k), 2) = "TH" Then shells(e).Thickness = DecodeLength(w(k + 1))
        Next
        Return True
    End Function

    Private Function ReadSupport(ByVal w() As String) As Boolean
        Dim k As Integer = 0
        Dim list As List(Of Integer) = ReadList(w, k, NodesArray, numnodes)
        If Not Defined(list, nodes, "Joint", "Supports") Then Return False
        For Each j As Integer In list
            ' Example: "1 FIXED" stores "FIXED" on joint 1; all words after the list are kept as
            ' one string, replacing an earlier fixity.
            nodes(j).Fixity = Rest(w, k)
        Next
        Return True
    End Function

    Private Function ReadProperty(ByVal w() As String) As Boolean
        Dim k As Integer = 0
        ' The list ends at the first word that is neither a number, TO nor ALL; that word, w(k),
        ' is the section kind and the words after it are its data.
        Dim list As List(Of Integer) = ReadList(w, k, sctnArray, numsctns)
        ' No content is passed, so the error carries only the Member reference and number.
        If Not Defined(list, sections, "Member") Then Return False
        Dim spec As String = w(k)
        Dim prop As String = Rest(w, k + 1)
        For Each m As Integer In list
            ' A later property line replaces what an earlier one gave the member; what other blocks gave it stays.
            Dim old As _Section = sections(m)
            Dim sctn As New _Section With {.index = m, .ixs = old.ixs, .ixe = old.ixe, .Soff = old.Soff, .eoff = old.eoff,
                                           .Beta = old.Beta, .Truss = old.Truss, .SRlease = old.SRlease, .ERlease = old.ERlease}
            sections(m) = sctn
            If spec = "TABLE" Or spec = "TA" Then
                ' k still points at the kind word, so SetTable finds the type at k + 1 and the
                ' name at k + 2.
                SetTable(sctn, w, k)
            ElseIf spec = "UPTABLE" Then
                sctn.StandardSect = True
                sctn.Standard = "UserBuilt"
                ' The word at k + 1 is passed over and the name is the word after it.
                sctn.Scname = w(k + 2)
            ElseIf spec = "ASSIGN" Then
                sctn.StandardSect = True
            ElseIf spec = "TAPERED" Then
                sctn.NstdScType = TAPERED
                sctn.NonStdSctn = New _Tapered
            ElseIf spec = "PR" Or Left(spec, 4) = "PRIS" Then
                Dim p() As String = Split(prop, SPACE)
                ' A shape word sets TaperedPris to its place in this list counted from 1, ROUND 1
                ' to SQU 6; IndexOf gives -1 for any other word, which makes 0.
                sctn.TaperedPris = Array.IndexOf(New String() {"ROUND", "HDC", "DOD", "OCT", "HEX", "SQU"}, p(0)) + 1
                If sctn.TaperedPris > 0 Then
                    sctn.NstdScType = TAPEREDTUBE
                    sctn.NonStdSctn = New _TaperedTube
                ElseIf Array.IndexOf(p, "AX") >= 0 Or Array.IndexOf(p, "IX") >= 0 Or Array.IndexOf(p, "IY") >= 0 Or Array.IndexOf(p, "IZ") >= 0 Then
                    sctn.NstdScType = GENER
                    sctn.NonStdSctn = New _GenSection
                ElseIf Array.IndexOf(p, "YB") >= 0 Then
                    sctn.NstdScType = TEE_Nonstandard
                    sctn.NonStdSctn = New _Tee
                ElseIf Array.IndexOf(p, "ZB") >= 0 Then
                    sctn.NstdScType = TRAPEZ
                    sctn.NonStdSctn = New _Trapezoidal
                ElseIf Array.IndexOf(p, "ZD") >= 0 Then
                    sctn.NstdScType = BOX
                    sctn.NonStdSctn = New _Box
                Else
                    sctn.NstdScType = CIRCLE
                    sctn.NonStdSctn = New _Circle
                End If
            End If
            ' Only the PRIS and TAPERED branches set NonStdSctn, since the rebuilt section starts
            ' without one; those sections parse their own data words for member m.
            If Not sctn.NonStdSctn Is Nothing Then
                sctn.StandardSect = False
                sctn.NonStdSctn.Assign(prop, m)
            End If
        Next
        Return True
    End Function

    'TABLE type name [WP w TH t | SP s]
    Private Sub SetTable(ByVal sctn As _Section, ByVal w() As String, ByVal k As Integer)
        Select Case w(k + 1)
            Case "ST"
            Case "T" : sctn.TeeSect = "TEE"
            Case "TC" : sctn.CoverPlaInfo.TopPlate = "TC"
            Case "BC" : sctn.CoverPlaInfo.BottomPlate = "BC"
            Case "TB" : sctn.CoverPlaInfo.TopBottomPlate = "TB"
            Case "D" : sctn.DoubelScInfo.DoubChannel = "D"
            Case "LD" : sctn.DoubelScInfo.DoubLongAng = "LD"
            Case "SD" : sctn.DoubelScInfo.DoubShortAng = "SD"
            Case "RA" : sctn.RA = "RA"
            Case Else
                Exit Sub
        End Select
        sctn.StandardSect = True
        sctn.Scname = w(k + 2)
        sctn.Standard = Country
        sctn.FlagForPlate = Array.IndexOf(New String() {"TC", "BC", "TB"}, w(k + 1)) >= 0
        sctn.FlagForDoubScType = Array.IndexOf(New String() {"D", "LD", "SD"}, w(k + 1)) >= 0
        ' Stopping one word short of the end keeps w(i + 1) inside the array, so a keyword with no
        ' value is ignored. Example: "TABLE TC W12X26 WP 0.2 TH 0.01" sets the top plate and
        ' FlagForPlate, then reads WP and TH.
        For i As Integer = k + 3 To UBound(w) - 1
            Select Case w(i)
                Case "WP" : sctn.PlateInfo.PlateWidth = DecodeLength(w(i + 1))
                Case "TH" : sctn.PlateInfo.PlateThick = DecodeLength(w(i + 1))
                Case "SP" : sctn.Space = DecodeLength(w(i + 1))
            End Select
        Next
    End Sub

    'BETA angle MEMB list | BETA angle ALL
    Private Function ReadBeta(ByVal w() As String) As Boolean
        If w(0) <> "BETA" Then Return True
        Dim k As Integer = 2
        ' Example: "BETA 30 MEMB 2" moves k to 3 and lists member 2; "BETA 30 ALL" starts the list
        ' at w(2).
        If Key(w, 2, "MEMBER") Then k = 3
        Dim list As List(Of Integer) = ReadList(w, k, sctnArray, numsctns)
        If Not Defined(list, sections, "Member") Then Return False
        For Each m As Integer In list
            ' The angle is taken as written, not through DecodeLength, and replaces any earlier
            ' beta.
            sections(m).Beta = Convert.ToDouble(w(1))
        Next
        Return True
    End Function

    Private Function ReadRelease(ByVal w() As String) As Boolean
        Dim k As Integer = 0
        Dim list As List(Of Integer) = ReadList(w, k, sctnArray, numsctns)
        If Not Defined(list, sections, "Member") Then Return False
        For Each m As Integer In list
            ' Example: "2 START MY MZ" gives member 2 the start release "MY MZ"; "3 BOTH MZ" gives
            ' member 3 "MZ" at both ends; any other word after the list changes nothing.
            If w(k) = "START" Or w(k) = "BOTH" Then sections(m).SRlease = Rest(w, k + 1)
            If w(k) = "END" Or w(k) = "BOTH" Then sections(m).ERlease = Rest(w, k + 1)
        Next
        Return True
    End Function

    Private Function ReadTruss(ByVal w() As String) As Boolean
        ' Each listed member is marked a truss; words after the list are ignored.
        Dim list As List(Of Integer) = ReadList(w, 0, sctnArray, numsctns)
        If Not Defined(list, sections, "Member") Then Return False
        For Each m As Integer In list
            sections(m).Truss = 1
        Next
        Return True
    End Function

    'list START|END [LOCAL] dx [dy [dz]]
    Private Function ReadOffset(ByVal w() As String) As Boolean
        Dim k As Integer = 0
        Dim list As List(Of Integer) = ReadList(w, k, sctnArray, numsctns)
        If Not Defined(list, sections, "Member") Then Return False
        Dim d(2) As Double
        ' Example: "1 START 0 0 0.1" gives d = 0, 0, 0.1 for member 1's start; missing values stay
        ' 0 and a LOCAL word is passed over.
        Dim i As Integer = k + 1
        If i <= UBound(w) AndAlso w(i) = "LOCAL" Then i = i + 1
        For n As Integer = 0 To 2
            If i + n <= UBound(w) Then d(n) = DecodeLength(w(i + n))
        Next
        For Each m As Integer In list
            ' Each member gets its own _Offset object, so the listed members never share one.
            Dim off As New _Offset
            off.dx = d(0)
            off.dy = d(1)
            off.dz = d(2)
            If w(k) = "START" Then sections(m).Soff = off
            If w(k) = "END" Then sections(m).eoff = off
        Next
        Return True
    End Function

    'Puts item at arr(n) and n at the end of order, the numbers in input order
    Private Sub Keep(Of T)(ByRef arr() As T, ByRef order() As Integer, ByRef count As Integer, ByVal n As Integer, ByVal item As T)
        ' Arrays grow to fit n and slot 0 is never written, so order is 1-based. Example: joints
        ' 1, 2 and 5 leave nodes with upper bound 5 and order holding 1, 2, 5 at positions 1 to 3,
        ' which ReadList walks for ALL.
        If n > UBound(arr) Then ReDim Preserve arr(n)
        arr(n) = item
        count = count + 1
        ReDim Preserve order(count)
        order(count) = n
    End Sub

    'Reads a list such as 1 3 TO 7, 1 TO 10 BY 2 or ALL from w(k) on, leaving k at the word after it
    Private Function ReadList(ByVal w() As String, ByRef k As Integer, ByVal all() As Integer, ByVal count As Integer) As List(Of Integer)
        Dim list As New List(Of Integer)
        Do While k <= UBound(w)
            If w(k) = "ALL" Then
                For n As Integer = 1 To count
                    list.Add(all(n))
                Next
            ElseIf w(k) = "TO" And list.Count > 0 And k < UBound(w) Then
                Dim first As Integer = list(list.Count - 1)
                Dim last As Integer = DecodeInteger(w(k + 1))
                Dim stp As Integer = 1
                k = k + 1
                If k + 2 <= UBound(w) AndAlso w(k + 1) = "BY" Then
                    stp = DecodeInteger(w(k + 2))
                    k = k + 2
                End If
                ' The range starts one step after the number already added. Example: "1 TO 10 BY
                ' 2" adds 1, then 3, 5, 7, 9, and leaves k on the word after 2.
                For n As Integer = first + stp To last Step stp
                    list.Add(n)
                Next
            ElseIf IsNumeric(w(k)) Then
                ' Numbers are not checked here; Defined later refuses any with no stored item,
                ' such as a gap inside a TO range.
                list.Add(DecodeInteger(w(k)))
            Else
                Exit Do
            End If
            k = k + 1
        Loop
        Return list
    End Function

    'Shows the first number of the list that arr does not define, as a Block reference in content
    Private Function Defined(ByVal list As IEnumerable(Of Integer), ByVal arr As Array, ByVal Block As String, Optional ByVal content As String = "") As Boolean
        For Each n As Integer In list
            ' Slot 0 is never filled, so zero, negatives, numbers past the array and gaps are all
            ' refused; only the first bad number is shown. Block here is this parameter's label,
            ' not the field.
            If n <= 0 OrElse n > arr.GetUpperBound(0) OrElse arr.GetValue(n) Is Nothing Then
                ' Without content the message holds only the block name and number.
                If content = "" Then
                    ShowError(Block, CStr(n))
                Else
                    ShowError(Block, CStr(n), content)
                End If
                Return False
            End If
        Next
        Return True
    End Function

    'The words from w(k) on, as one string
    Private Function Rest(ByVal w() As String, ByVal k As Integer) As String
        If k > UBound(w) Then Return ""
        ' Example: w = {"2", "START", "MY", "MZ"} with k = 2 gives "MY" & SPACE & "MZ".
        Return String.Join(SPACE, w, k, w.Length - k)
    End Function
End Class
