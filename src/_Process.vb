' Builds a structural model macro line by line through Mac.Write, from shared arrays of nodes,
' sections and shells and their index lists. PDMSMac runs a fixed sequence: framework creation,
' primary nodes, section offsets, sections, then shells. ApplyOffset and WriteBeta change
' sections() in place, and later writers read the shifted end points and adjusted Beta, so this
' order has to be kept. Section references come from OleDb lookups: standard tables on
' StConnection, and the UserDefined table on UserConnection. Plate and doubled-section output
' reads points from the current element !!ce, so it is written right after that section's spref
' line.
Imports System.Data.OleDb
Imports System.IO
Public Class _Process
    ''' <summary>
    ''' Standard names whose lookup errors GetSectionType and GetSpref report through ShowError. For
    ''' any other name, a database error is handled quietly, and GetSpref logs it and returns
    ''' /UNSET.
    ''' </summary>
    Dim StandardsArr() As String = {"American", "Australian", "British", "Chinese", "European", "Indian", "UserBuilt"}

    ''' <summary>
    ''' Gates StartMacro. While True, plate output first stores the current element in !w, so
    ''' CreateBox can make it current again.
    ''' </summary>
    Public Flag As Boolean = True

#Region "Defining PDMS Macro"

    ''' <summary>
    ''' ApplyOffset must shift ixs/ixe before CreateSections writes them and before VerticalAxis
    ''' tests them. An exception anywhere in the chain stops the remaining steps, shows one error
    ''' and returns False.
    ''' </summary>
    Public Function PDMSMac() As Boolean
        Try
            DefineFrameWork()
            DefinePrimaryNode()
            ApplyOffset()
            CreateSections()
            CreateShells()
        Catch ex As Exception
            ShowError("Unable to write to the macro file. Conversion Failed.")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Goes to the framework by name and relies on the macro's error handling. Error (2,109) leads
    ''' to creating the FRMW, and a nested (41,8) handler alerts and returns. The no-error branch
    ''' asks before replacing an existing FRMW.
    ''' </summary>
    Sub WriteErrorHandle()
        Mac.Write("/" & Glob_FrameWorkName)
        Mac.Write("Handle(2,109)")
        Mac.Write("New FRMW /" & Glob_FrameWorkName)
        Mac.Write("Handle(41,8)")
        Mac.Write("!!alert.message('Please navigate to STRU Level and Proceed...')")
        Mac.Write("Return")
        Mac.Write("Endhandle")
        Mac.Write("elsehandle NONE")
        Mac.Write("if(!!alert.confirm('FRMW already exists with this name. o you want to overwrite?') eq 'NO')then")
        Mac.Write("Return")
        Mac.Write("EndIf")
        ' On the overwrite path the existing FRMW is selected again, deleted and created anew
        ' under the same name.
        Mac.Write("/" & Glob_FrameWorkName)
        Mac.Write("delete FRMW")
        Mac.Write("New FRMW /" & Glob_FrameWorkName)
        Mac.Write("Endhandle")
    End Sub

    ''' <summary>
    ''' Both flags can be set. The sub-framework line is then written after the whole framework
    ''' block.
    ''' </summary>
    Sub DefineFrameWork()
        If bFrameWork Then
            WriteErrorHandle()
        End If

        If bSubFrameWork Then
            Mac.Write("New SBFRMW /" & Glob_SubFrameWork)
        End If
    End Sub

    ''' <summary>
    ''' Nodes go into a companion -PNODE frame. It is a FRMW when only the framework flag is set,
    ''' and an SBFRMW whenever the sub-framework flag is set. With neither flag, no container line
    ''' is written.
    ''' </summary>
    Function DefinePrimaryNode()
        If bFrameWork And Not bSubFrameWork Then
            Mac.Write("New FRMW /" & Glob_FrameWorkName & "-PNODE")
        End If

        If bSubFrameWork Then
            Mac.Write("New SBFRMW /" & Glob_SubFrameWork & "-PNODE")
        End If

        'Writing Primary node to PDMS file
        For i = 1 To numnodes
            ' NodesArray maps loop positions 1..numnodes to indices in nodes(), so only listed
            ' nodes are written, in list order.
            Dim index As Integer = NodesArray(i)

            Define("Pnode")
            CreateNode(nodes(index))
            ' FIXITY is written only when the node has a fixity value; otherwise the line is
            ' omitted.
            If Not nodes(index).Fixity Is Nothing Then
                Mac.Write("FIXITY '" & nodes(index).Fixity & "'")
            End If


        Next
    End Function

    ''' <summary>
    ''' Shifts each listed section's start (ixs by Soff) and end (ixe by eoff) in place. With a Z-up
    ''' model the offset is added axis for axis. Otherwise dy goes to z and dz goes to y with its
    ''' sign flipped, matching how the model's Y becomes world up. Example: ixs (10,10,10) with Soff
    ''' (1,2,3) and Zvertical False gives (11,7,12). Because the change is in place, each run adds
    ''' the offsets again.
    ''' </summary>
    Function ApplyOffset()
        For i = 1 To numsctns

            Dim j As Integer = sctnArray(i)

            If Zvertical = True Then
                If Not sections(j).Soff Is Nothing Then

                    sections(j).ixs.x = sections(j).ixs.x + sections(j).Soff.dx
                    sections(j).ixs.y = sections(j).ixs.y + sections(j).Soff.dy
                    sections(j).ixs.z = sections(j).ixs.z + sections(j).Soff.dz

                End If

                If Not sections(j).eoff Is Nothing Then
                    sections(j).ixe.x = sections(j).ixe.x + sections(j).eoff.dx
                    sections(j).ixe.y = sections(j).ixe.y + sections(j).eoff.dy
                    sections(j).ixe.z = sections(j).ixe.z + sections(j).eoff.dz

                End If
            End If

            ' Y-up model: the offsets go through the same axis swap as the coordinates.
            If Zvertical = False Then
                If Not sections(j).Soff Is Nothing Then
                    sections(j).ixs.x = sections(j).ixs.x + sections(j).Soff.dx
                    sections(j).ixs.y = sections(j).ixs.y - sections(j).Soff.dz
                    sections(j).ixs.z = sections(j).ixs.z + sections(j).Soff.dy
                End If
                If Not sections(j).eoff Is Nothing Then
                    sections(j).ixe.x = sections(j).ixe.x + sections(j).eoff.dx
                    sections(j).ixe.y = sections(j).ixe.y - sections(j).eoff.dz
                    sections(j).ixe.z = sections(j).ixe.z + sections(j).eoff.dy
                End If
            End If
        Next


    End Function

    ''' <summary>
    ''' Before the loop, the macro goes to the framework, or to the sub-framework when that flag is
    ''' set, so the new SCTN elements are created under it.
    ''' </summary>
    Sub CreateSections()


        If bFrameWork And Not bSubFrameWork Then
            Mac.Write("/" & Glob_FrameWorkName)
        End If
        If bSubFrameWork Then
            Mac.Write("/" & Glob_SubFrameWork)
        End If
        Dim j As Integer

        Dim index As Integer
        For j = 1 To numsctns
            ' sctnArray maps loop positions to sections() indices. The writers below are passed
            ' the section's own index field and address sections() through it.
            index = sctnArray(j)

            ' Order matters here. WriteBeta changes Beta and may write Bangle. WriteStanSctn
            ' writes spref and then plate and doubled-section output that reads points of the
            ' current section, so POSS, POSE and spref must come first.
            Define("Sctn")
            CreateNode(sections(index).ixs, "POSS")
            CreateNode(sections(index).ixe, "POSE")
            WriteBeta(sections(index).index)
            WriteStanSctn(sections(index).index)
            WriteNonStanSctn(sections(index).index)
            WriteRelease(sections(index).index)
            WriteTruss(sections(index).index)

        Next

    End Sub

    ''' <summary>
    ''' Shells get their own -SHELL frame, chosen by the same flag rules as the node frame. Each
    ''' listed shell is written by a new _Panels instance.
    ''' </summary>
    Sub CreateShells()
        If bFrameWork And Not bSubFrameWork Then
            Mac.Write("New FRMW /" & Glob_FrameWorkName & "-SHELL")
        End If
        If bSubFrameWork Then
            Mac.Write("New SBFRMW /" & Glob_SubFrameWork & "-SHELL")
        End If

        Dim index As Integer
        For j = 1 To numshells
            index = ShellArray(j)
            AssignShellVert(index, j)
        Next


    End Sub

    Function Define(ByVal obj As String)
        Mac.Write("New " & obj)
    End Function


    ' PRIMARY NODES
    Private Sub CreateNode(ByVal Node As _JtCoord)
        ' Used for primary nodes. The _Position overload below writes section end points with a
        ' caller-given keyword.
        Mac.Write("Npos E " & Node.x & " N " & Node.y & " U " & Node.z & " wrt world")
    End Sub

    Sub AssignShellVert(ByVal ShellInx As Integer, ByVal inx As Integer)
        Dim DoPan As _Panels
        DoPan = New _Panels
        DoPan.WriteFile(ShellInx)

    End Sub

    Private Sub CreateNode(ByVal Pos As _Position, ByVal NodeType As String)
        ' NodeType is the leading keyword, POSS or POSE as passed from CreateSections.
        Mac.Write(NodeType & " E " & Pos.x & " N " & Pos.y & " U " & Pos.z & " wrt world")
    End Sub

    ''' <summary>
    ''' Runs only for standard sections that have a name. When GetSpref yields /UNSET, from no
    ''' matching row or a handled database error, the miss is logged and no spref line is written.
    ''' Plate and doubled-section output is then skipped, since it reads plstart/plend points of the
    ''' current section.
    ''' </summary>
    Function WriteStanSctn(ByVal inx As Integer)
        If sections(inx).StandardSect And Not sections(inx).Scname Is Nothing Then
            Dim spref As String = GetSpref(sections(inx).Standard, sections(inx).Scname, sections(inx).TeeSect)

            If spref = "/UNSET" Then
                stpro2pdms.WriteToLogFile("SPREF corresponding to STAAD.Pro " & sections(inx).Standard & " Section " & inx & " with name " & sections(inx).Scname & " is not available.")
            Else
                Mac.Write("spref " & spref)

            End If

            ' To create Plate Section

            If spref <> "/UNSET" Then
                ValidWritePlate(inx)
                ValidWriteDoubScType(inx)
            End If


        End If

    End Function

    Function ValidWritePlate(ByVal inx As Integer)

        ' Without FlagForPlate nothing is written, not even the StartMacro line.
        If Not sections(inx).FlagForPlate Then
            Exit Function
        End If

        ' Saves the current section in !w so CreateBox can make it current again after NEW BOX.
        StartMacro()
        Dim PlateWidth As Double = sections(inx).PlateInfo.PlateWidth
        Dim PlateThick As Double = sections(inx).PlateInfo.PlateThick
        ' Plate length is the distance between the end points after ApplyOffset has shifted them.
        Dim Lengthm As Double = GetLength(sections(inx).ixs, sections(inx).ixe)

        ' The three codes are checked independently, so a section carrying more than one gets each
        ' plate set written.
        If sections(inx).CoverPlaInfo.TopPlate = "TC" Then
            CreateTopPlate(Lengthm, PlateWidth, PlateThick)
        End If

        If sections(inx).CoverPlaInfo.BottomPlate = "BC" Then
            CreateBottomPlate(Lengthm, PlateWidth, PlateThick)
        End If

        If sections(inx).CoverPlaInfo.TopBottomPlate = "TB" Then
            CreateTopBottomPlate(Lengthm, PlateWidth, PlateThick)
        End If
    End Function

    ''' <summary>
    ''' Each doubled-section code is checked on its own, and all of them use the gap stored in
    ''' Space.
    ''' </summary>
    Function ValidWriteDoubScType(ByVal inx As Integer)
        If sections(inx).FlagForDoubScType = True Then
            If sections(inx).DoubelScInfo.DoubChannel = "D" Then
                CreateDoubChan(sections(inx).Space, inx)
            End If

            If sections(inx).DoubelScInfo.DoubLongAng = "LD" Then
                CreateDoubLongAng(sections(inx).Space, inx)
            End If

            If sections(inx).DoubelScInfo.DoubShortAng = "SD" Then
                CreateDoubShortAng(sections(inx).Space, inx)
            End If

        End If

    End Function


    Function WriteNonStanSctn(ByVal inx As Integer)
        If Not sections(inx).StandardSect And Not sections(inx).NonStdSctn Is Nothing Then
            CreateNonStandardSctn(inx)
        End If

    End Function

    ''' <summary>
    ''' Writes the spref looked up in the UserDefined table by type name, then the member's own
    ''' geometry. A type matching none of these checks writes no spref, but still reaches WriteFile
    ''' unless it is GENER.
    ''' </summary>
    Function CreateNonStandardSctn(ByVal inx As Integer)
        If sections(inx).NstdScType = TAPERED Then
            Mac.Write("spref " & GetUserDefinedSec("TAPERED"))
        End If

        If sections(inx).NstdScType = CIRCLE Then
            Mac.Write("spref " & GetUserDefinedSec("CIRCLE"))
        End If

        If sections(inx).NstdScType = BOX Then
            Mac.Write("spref " & GetUserDefinedSec("BOX"))
        End If

        If sections(inx).NstdScType = TEE_Nonstandard Then
            Mac.Write("spref " & GetUserDefinedSec("TEE"))
        End If

        If sections(inx).NstdScType = TRAPEZ Then
            Mac.Write("spref " & GetUserDefinedSec("TRAPEZ"))
        End If

        ' TAPEREDTUBE selects its reference by TaperedPris ROUND to SQU. Any other value writes no spref.
        If sections(inx).NstdScType = TAPEREDTUBE Then
            Select Case sections(inx).TaperedPris
                Case ROUND
                    Mac.Write("spref " & GetUserDefinedSec("ROUND"))
                Case HDC
                    Mac.Write("spref " & GetUserDefinedSec("HDC"))
                Case DOD
                    Mac.Write("spref " & GetUserDefinedSec("DOD"))
                Case OCT
                    Mac.Write("spref " & GetUserDefinedSec("OCT"))
                Case HEX
                    Mac.Write("spref " & GetUserDefinedSec("HEX"))
                Case SQU
                    Mac.Write("spref " & GetUserDefinedSec("SQU"))
            End Select
        End If
        ' GENER writes no geometry from NonStdSctn.
        If sections(inx).NstdScType <> GENER Then
            ' NonStdSctn is set here, because WriteNonStanSctn calls this only when it is not
            ' Nothing.
            sections(inx).NonStdSctn.WriteFile()
        End If

    End Function

    Function WriteTruss(ByVal inx As Integer)
        ' Any non-zero Truss value marks the member as a truss member.
        If sections(inx).Truss <> 0 Then
            Mac.Write("Function 'TRUSS MEMBER'")
        End If
    End Function

    Function WriteRelease(ByVal inx As Integer)
        ' Start and end releases are written verbatim, each only when present.
        If Not sections(inx).SRlease Is Nothing Then
            Mac.Write("Srelease " & sections(inx).SRlease)
        End If
        If Not sections(inx).ERlease Is Nothing Then
            Mac.Write("Erelease " & sections(inx).ERlease)
        End If

    End Function


    ''' <summary>
    ''' Builds up sections(inx).Beta from the looked-up section type and the member direction, folds
    ''' it into -180..180, and writes Bangle when it is non-zero. Doubled angles (LD/SD) skip the
    ''' angle correction and the write here. Their Bangle comes later from CreateDoubLongAng or
    ''' CreateDoubShortAng.
    ''' </summary>
    Function WriteBeta(ByVal inx As Integer)
        If Not sections(inx).Scname Is Nothing Then
            ' Nothing comes back when no row matches, and such a section then matches none of the
            ' type checks below.
            Dim SectionType As String = GetSectionType(sections(inx).Scname, sections(inx).Standard, sections(inx).TeeSect)
            If SectionType = "I" Then
                Dim Vertical As Boolean = VerticalAxis(inx)

                If Vertical Then
                    sections(inx).Beta += 90
                End If
            End If

            ' Channel correction per case: Z-up vertical +90, Y-up horizontal +180, Y-up vertical
            ' -90, Z-up horizontal unchanged.
            If SectionType = "CHANNEL" Then
                Dim Vertical As Boolean = VerticalAxis(inx)

                If Zvertical = True And Vertical = True Then
                    sections(inx).Beta += 90
                End If


                If Zvertical = False And Vertical = False Then
                    sections(inx).Beta += 180
                End If

                If Zvertical = False And Vertical = True Then
                    sections(inx).Beta -= 90
                End If
            End If

            ' For angle writing beta angle
            'finding tan alpha for angle
            If Not (sections(inx).DoubelScInfo.DoubLongAng = "LD" Or sections(inx).DoubelScInfo.DoubShortAng = "SD") Then

                ' RA is tested apart from the looked-up type, so a section marked RA goes through
                ' ValidateSectCondi even when its type is not ANGLE.
                If SectionType = "ANGLE" Or sections(inx).RA = "RA" Then
                    sections(inx).Beta += 0
                    Dim TanAlpha As Double = GetTanAlpha(sections(inx).Scname, sections(inx).Standard)
                    ValidateSectCondi(inx, SectionType, CStr(TanAlpha))
                End If
            End If

        End If

        ' Tapered and non-standard tee members get their own vertical correction, whether or not
        ' they have a name.
        If sections(inx).NstdScType = TAPERED Then
            Dim Vertical As Boolean = VerticalAxis(inx)
            If Vertical Then
                sections(inx).Beta += 90
            End If
        End If

        If sections(inx).NstdScType = TEE_Nonstandard Then
            Dim Vertical As Boolean = VerticalAxis(inx)
            If Vertical Then
                sections(inx).Beta -= 90
            End If
        End If


        ' Folds Beta into -180..180 by whole turns. Example: 270 becomes -90, -200 becomes 160,
        ' and exactly 180 or -180 is left as is.
        While Math.Abs(sections(inx).Beta) > 180
            If sections(inx).Beta > 0 Then
                sections(inx).Beta -= 360
            Else
                sections(inx).Beta += 360
            End If
        End While


        ' Same LD/SD test as above. Those sections get their Bangle from the doubled-angle
        ' writers, and a zero Beta writes no line.
        If Not (sections(inx).DoubelScInfo.DoubLongAng = "LD" Or sections(inx).DoubelScInfo.DoubShortAng = "SD") Then
            If sections(inx).Beta <> 0 Then
                Mac.Write("Bangle " & sections(inx).Beta)
            End If
        End If
    End Function

    ' Checks whether a section passed in the function is vertical. Returns boolean value if a section is vertiacal or not
    Function VerticalAxis(ByVal inx As Integer) As Boolean

        ' Uses exact equality on the offset end points. A member counts as vertical only when its
        ' x and y differences are precisely zero and z differs, so any tiny horizontal difference
        ' makes it non-vertical. Since ApplyOffset moves model Y into z for Y-up models, z is
        ' world up in both cases.
        Dim x As Double = sections(inx).ixe.x - sections(inx).ixs.x
        Dim y As Double = sections(inx).ixe.y - sections(inx).ixs.y
        Dim z As Double = sections(inx).ixe.z - sections(inx).ixs.z
        Dim bVal As Boolean
        If x = 0 And y = 0 And z <> 0 Then
            bVal = True
        Else
            bVal = False
        End If


        Return bVal
    End Function


    ''' <summary>
    ''' Adds the angle whose tangent is TanAlpha, in degrees, plus a fixed turn chosen by
    ''' orientation. Example: TanAlpha 1 gives 45, so a Z-up vertical ANGLE changes Beta by 45 - 180
    ''' = -135. When both the ANGLE and RA conditions hold, both corrections are added.
    ''' </summary>
    Function ValidateSectCondi(ByVal inx As Integer, ByVal Sctype As String, ByVal TanAlpha As String)
        Dim Vertical As Boolean = VerticalAxis(inx)


        If Sctype = "ANGLE" Then

            If Zvertical = True And Vertical = True Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI - 180
            End If

            If Zvertical = True And Vertical = False Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI - 270
            End If

            If Zvertical = False And Vertical = True Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI
            End If

            If Zvertical = False And Vertical = False Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI - 90
            End If
        End If

        If sections(inx).RA = "RA" Then

            If Zvertical = True And Vertical = True Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI - 90
            End If

            If Zvertical = True And Vertical = False Then
                sections(inx).Beta = sections(inx).Beta + 180 * Math.Atan(CDbl(TanAlpha)) / PI - 180
            End If

            If Zvertical = False And Vertical = True Then
                ' For a Y-up vertical RA section the tangent term is subtracted, unlike in the
                ' other cases.
                sections(inx).Beta = sections(inx).Beta - 180 * Math.Atan(CDbl(TanAlpha)) / PI + 90
            End If

            If Zvertical = False And Vertical = False Then
                sections(inx).Beta += 180 * Math.Atan(CDbl(TanAlpha)) / PI
            End If
        End If


    End Function

    ''' <summary>
    ''' Reads SECTIONTYPE for a name from the table named by Standard, with ']' removed so the name
    ''' cannot close the brackets. Tee lookups must match SECTIONTYPE 'TEE'; other lookups are
    ''' limited to the listed types. If several rows match, the last one read wins, and no row gives
    ''' Nothing.
    ''' </summary>
    Function GetSectionType(ByVal StaadName As String, ByVal Standard As String, ByVal TeeSec As String) As String
        Dim rsSectype As OleDbDataReader
        Dim objsectypecmd As New OleDbCommand
        Dim SecType As String

        objsectypecmd.Connection = StConnection
        If TeeSec = "TEE" Then
            ' OleDb binds '?' placeholders by position, so parameters must be added in placeholder
            ' order; the names are not used for matching.
            objsectypecmd.CommandText = "Select SECTIONTYPE From [" & Replace(Standard, "]", "") & "] where STAADNAME = ? and  SECTIONTYPE = ?"
            objsectypecmd.Parameters.AddWithValue("@StaadName", If(StaadName, ""))
            objsectypecmd.Parameters.AddWithValue("@SectionType", TeeSec)
        Else
            objsectypecmd.CommandText = "Select SECTIONTYPE From [" & Replace(Standard, "]", "") & "] where STAADNAME = ? And SECTIONTYPE IN('I','CHANNEL','ANGLE','RECTANGLE','PIPE','TUBE')"
            objsectypecmd.Parameters.AddWithValue("@StaadName", If(StaadName, ""))
        End If

        Try
            rsSectype = objsectypecmd.ExecuteReader()
            While rsSectype.Read
                SecType = rsSectype.GetString(0)
            End While


        Catch Exp As OleDbException
            ' For a standard outside StandardsArr the error is silent and Nothing is returned.
            ' Listed standards show the message and also end up returning Nothing.
            If Array.IndexOf(StandardsArr, Standard) = -1 Then
                Exit Function
            End If
            ShowError(Exp.Message)

        Finally
            ' The reader is Nothing when ExecuteReader threw, so it is closed only if it was
            ' opened.
            If Not rsSectype Is Nothing Then rsSectype.Close()
        End Try
        Return SecType
    End Function


    ''' <summary>
    ''' Returns 0 when no row matches or the query fails. atan(0) then adds no tangent term in
    ''' ValidateSectCondi.
    ''' </summary>
    Function GetTanAlpha(ByVal StaadName As String, ByVal Standard As String) As Double
        Dim rsSectype As OleDbDataReader
        Dim objsectypecmd As New OleDbCommand
        Dim TanAlpha As Double

        objsectypecmd.Connection = StConnection
        objsectypecmd.CommandText = "Select TANALPHA From [" & Replace(Standard, "]", "") & "] where STAADNAME = ?"
        objsectypecmd.Parameters.AddWithValue("@StaadName", If(StaadName, ""))

        Try
            rsSectype = objsectypecmd.ExecuteReader()
            While rsSectype.Read
                TanAlpha = Convert.ToDouble(rsSectype.GetValue(0))

            End While

        Catch Exp As OleDbException
            ShowError(Exp.Message)

        Finally
            If Not rsSectype Is Nothing Then rsSectype.Close()
        End Try
        Return TanAlpha
    End Function

    ''' <summary>
    ''' The result always starts with a slash: a stored value X gives /X, and an empty or missing
    ''' value gives /UNSET. WriteStanSctn tests for /UNSET to skip the section.
    ''' </summary>
    Function GetSpref(ByVal Standard As String, ByVal StaadName As String, ByVal TeeSec As String) As String

        Dim rsSpref As OleDbDataReader
        Dim objSprefCmd As New OleDbCommand
        Dim Spref As String = ""
        objSprefCmd.Connection = StConnection
        If TeeSec = "TEE" Then
            objSprefCmd.CommandText = "Select SPREF From [" & Replace(Standard, "]", "") & "] where STAADNAME = ? and  SECTIONTYPE = ?"
            objSprefCmd.Parameters.AddWithValue("@StaadName", If(StaadName, ""))
            objSprefCmd.Parameters.AddWithValue("@SectionType", TeeSec)
        Else
            objSprefCmd.CommandText = "Select SPREF From [" & Replace(Standard, "]", "") & "] where STAADNAME = ? And SECTIONTYPE IN('I','CHANNEL','ANGLE','RECTANGLE','PIPE','TUBE')"
            objSprefCmd.Parameters.AddWithValue("@StaadName", If(StaadName, ""))

        End If

        Try
            rsSpref = objSprefCmd.ExecuteReader()
            While rsSpref.Read

                Spref = rsSpref.GetString(0)

            End While

        Catch Exp As OleDbException
            ' Errors for standards outside StandardsArr are logged once per run of the same
            ' standard. FlagStandard holds the last logged name, so alternating between two
            ' standards logs again each time.
            If Array.IndexOf(StandardsArr, Standard) = -1 Then
                If FlagStandard <> Standard Then
                    FlagStandard = Standard
                    stpro2pdms.WriteToLogFile("The " & Standard & " standard sections are not transfered.")
                End If

                Return "/UNSET"
            Else
                ' Listed standards show the error, then fall through with an empty Spref and
                ' return /UNSET.
                ShowError(Exp.Message)
            End If

        Finally
            If Not rsSpref Is Nothing Then rsSpref.Close()
        End Try

        If Spref = "" Then
            Spref = "UNSET"
        End If
        Return "/" & Spref
    End Function

    ''' <summary>
    ''' Looks up MEMBERTYPE in the UserDefined table on UserConnection. A missing or empty value
    ''' gives /UNSET, while a database error returns UNSET without the slash.
    ''' </summary>
    Function GetUserDefinedSec(ByVal StaadName As String) As String
        Dim Spref As String = ""
        Dim rsSpref As OleDbDataReader
        Dim objSpref As New OleDbCommand
        objSpref.CommandText = "Select SPREF From UserDefined where MEMBERTYPE = ?"
        objSpref.Parameters.AddWithValue("@MemberType", If(StaadName, ""))
        objSpref.Connection = UserConnection
        Try
            rsSpref = objSpref.ExecuteReader()
            While rsSpref.Read
                Spref = rsSpref.GetString(0)

            End While
        Catch Exp As OleDbException
            Return "UNSET"
        Finally
            If Not rsSpref Is Nothing Then rsSpref.Close()
        End Try

        If Spref = "" Then
            Spref = "UNSET"
        End If
        Return "/" & Spref
    End Function

    ''' <summary>
    ''' Straight-line distance between two points that have x, y and z members. The parameters are
    ''' untyped, so the members are resolved at run time. Example: (0,0,0) to (3,4,0) gives 5.
    ''' </summary>
    Function GetLength(ByVal PosS, ByVal PosE) As Double

        GetLength = Math.Sqrt((PosE.x - PosS.x) ^ 2 + (PosE.y - PosS.y) ^ 2 + (PosE.z - PosS.z) ^ 2)

    End Function

    ' This Sub creates Box
    Function CreateBox(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        ' Expects the caller to have set !x1, !x2, !y1 and !y2. The box is oriented by directions
        ' built from them and placed at the midpoint of !x1 and !x2, moved half of Depth along
        ' !d1. With Z along !d1 and Zlength equal to Depth, one face passes through that midpoint.
        ' Restoring !!ce from !w returns to the section saved by StartMacro.
        Mac.Write("NEW BOX")
        Mac.Write("Xlength " & Length)
        Mac.Write("Ylength " & Width)
        Mac.Write("Zlength " & Depth)
        Mac.Write("!d1 = !y1.direction(!x1)")
        Mac.Write("!d2 = !y2.direction(!x1)")
        Mac.Write("!p1 = !x1.midpoint(!x2)")
        Mac.Write("!p2 = !p1.offset(!d1,  " & Depth / 2 & "  )")
        Mac.Write("ori z is $!d1 and y is $!d2")
        Mac.Write("pos $!p2 ")
        Mac.Write("!!ce = !w")
    End Function
    'For Top Bottom Plate in the Case of Two Boxes 
    Function CreateBoxForTB1(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        ' Same box as CreateBox, but it leaves the new box current. CreateBoxForTB2 then works
        ' from the second set of variables and does the restore.
        Mac.Write("NEW BOX")
        Mac.Write("Xlength " & Length)
        Mac.Write("Ylength " & Width)
        Mac.Write("Zlength " & Depth)
        Mac.Write("!d1 = !y1.direction(!x1)")
        Mac.Write("!d2 = !y2.direction(!x1)")
        Mac.Write("!p1 = !x1.midpoint(!x2)")
        Mac.Write("!p2 = !p1.offset(!d1,  " & Depth / 2 & "  )")
        Mac.Write("ori z is $!d1 and y is $!d2")
        Mac.Write("pos $!p2 ")
    End Function

    Function CreateBoxForTB2(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        ' Uses the !x11 set of variables, so both boxes are built from points read while the
        ' section was still current.
        Mac.Write("NEW BOX")
        Mac.Write("Xlength " & Length)
        Mac.Write("Ylength " & Width)
        Mac.Write("Zlength " & Depth)
        Mac.Write("!d11 = !y11.direction(!x11)")
        Mac.Write("!d21 = !y21.direction(!x11)")
        Mac.Write("!p11 = !x11.midpoint(!x21)")
        Mac.Write("!p21 = !p11.offset(!d11,  " & Depth / 2 & "  )")
        Mac.Write("ori z is $!d11 and y is $!d21")
        Mac.Write("pos $!p21 ")
        Mac.Write("!!ce = !w")
    End Function

    Function CreateTopPlate(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        ' Top plate points: TOS at both ends, plus NA and RTOS at the start for the orientation
        ' directions.
        Mac.Write("!x1 = !!ce.plstart.tos.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.tos.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.na.wrt(world)")
        Mac.Write("!y2 = !!ce.plstart.rtos.wrt(world)")
        CreateBox(Length, Width, Depth)

    End Function

    Function CreateBottomPlate(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        Mac.Write("!x1 = !!ce.plstart.bos.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.bos.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.na.wrt(world)")
        Mac.Write("!y2 = !!ce.plstart.rbos.wrt(world)")
        CreateBox(Length, Width, Depth)

    End Function

    Function CreateTopBottomPlate(ByVal Length As Double, ByVal Width As Double, ByVal Depth As Double)
        ' All eight points are read before either box is made. After the first NEW BOX the box is
        ' current, so !!ce.plstart would no longer refer to the section.
        Mac.Write("!x1 = !!ce.plstart.tos.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.tos.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.na.wrt(world)")
        Mac.Write("!y2 = !!ce.plstart.rtos.wrt(world)")
        Mac.Write("!x11 = !!ce.plstart.bos.wrt(world)")
        Mac.Write("!x21 = !!ce.plend.bos.wrt(world)")
        Mac.Write("!y11 = !!ce.plstart.na.wrt(world)")
        Mac.Write("!y21 = !!ce.plstart.rbos.wrt(world)")
        CreateBoxForTB1(Length, Width, Depth)
        CreateBoxForTB2(Length, Width, Depth)
    End Function
    'CREATING DOUBLE CHANNEL !FOR SHORT LEG CREATED
    Function CreateDoubChan(ByVal space As Double, ByVal inx As Integer)
        ' Three steps sharing macro variables: ExtrctInfoChan sets !p1, !p2, !p11 and !p12, and
        ' the node and section writers then use them.
        ExtrctInfoChan(space)
        CreateNodeDoubCha()
        CreateSctnDoubCha(inx)
    End Function


    Function ExtrctInfoChan(ByVal space As Double)

        Mac.Write("!x1 = !!ce.plstart.foc.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.foc.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.na.wrt(world)")
        Mac.Write("!y2 = !!ce.plend.na.wrt(world)")
        Mac.Write("!z1 = !!ce.plstart.ioc.wrt(world)")
        Mac.Write("!z2 = !!ce.plend.ioc.wrt(world)")
        Mac.Write("!d1 = !y1.direction(!x1)")
        Mac.Write("!d2 = !y2.direction(!x2)")
        Mac.Write("!d11 = !z1.direction(!y1)")
        Mac.Write("!d12 = !z2.direction(!y2)")
        ' !M is the point distance plus half the gap. Example: distance 50 and space 20 give !M =
        ' 60, while the second pair of points is offset only by the half gap, 10.
        Mac.Write("!M =    distance(!x1,!y1) + " & space / 2 & "  ")
        Mac.Write("!p1 = !y1.offset(!d1,!M)")
        Mac.Write("!p2 = !y2.offset(!d1,!M)")
        Mac.Write("!p11 = !y1.offset(!d11," & space / 2 & " )")
        Mac.Write("!p12 = !y2.offset(!d12," & space / 2 & ")")


    End Function

    Function CreateNodeDoubCha()
        Define("Pnode")
        Mac.Write("Npos $!p1")
        Define("Pnode")
        Mac.Write("Npos $!p2")
        Define("Pnode")
        Mac.Write("Npos $!p11")
        Define("Pnode")
        Mac.Write("Npos $!p12")
    End Function

    ''' <summary>
    ''' Creates the second member from !p1 to !p2 and assigns its properties. prev sctn then steps
    ''' back to the preceding SCTN, and the following poss/pose lines give that section !p11 and
    ''' !p12.
    ''' </summary>
    Function CreateSctnDoubCha(ByVal inx As Integer)
        Mac.Write("new sctn")
        Mac.Write("poss $!p1")
        Mac.Write("pose $!p2")
        AssigMemPropNewCha(inx)
        Mac.Write("prev sctn")
        Mac.Write("poss $!p11")
        Mac.Write("pose $!p12")
    End Function

    Function AssigMemPropNewCha(ByVal inx As Integer)
        Mac.Write("spref " & GetSpref(sections(inx).Standard, sections(inx).Scname, sections(inx).TeeSect))
        WriteTruss(inx)
        WriteRelease(inx)
        ' The copy is turned by a half turn. The loop only subtracts, which is enough because
        ' WriteBeta has already folded Beta into -180..180. Example: Beta 90 gives 270, written as
        ' -90.
        Dim BetaAngle As Integer = sections(inx).Beta + 180
        While True
            If BetaAngle > 180 Then
                BetaAngle -= 360
            Else
                Exit While
            End If
        End While

        Mac.Write("Bangle " & BetaAngle)

    End Function


    ''' <summary>
    ''' WriteBeta wrote no Bangle for long-leg doubled angles, so this adds the orientation turn
    ''' first. The turns are Z-up horizontal +180, Z-up vertical -90, Y-up vertical +90, and Y-up
    ''' horizontal none. It then folds Beta into -180..180 and writes Bangle for the current section
    ''' before building the pair.
    ''' </summary>
    Function CreateDoubLongAng(ByVal space As Double, ByVal inx As Integer)

        Dim Vertical As Boolean = VerticalAxis(inx)
        If Zvertical = True And Vertical = False Then
            sections(inx).Beta += 180
        End If

        If Zvertical = True And Vertical = True Then
            sections(inx).Beta -= 90
        End If


        If Zvertical = False And Vertical = True Then
            sections(inx).Beta += 90
        End If


        While Math.Abs(sections(inx).Beta) > 180
            If sections(inx).Beta > 0 Then
                sections(inx).Beta -= 360
            Else
                sections(inx).Beta += 360
            End If
        End While

        Mac.Write("Bangle " & sections(inx).Beta)
        ExtrctInfoLongAng(space)
        CreateNodeDoubAng()
        CreateSctnDoubLgAng(inx)
    End Function


    Function ExtrctInfoLongAng(ByVal space As Double)

        Mac.Write("!x1 = !!ce.plstart.NAL.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.NAL.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.NA.wrt(world)")
        Mac.Write("!y2 = !!ce.plend.NA.wrt(world)")
        Mac.Write("!z1 = !!ce.plstart.NAR.wrt(world)")
        Mac.Write("!z2 = !!ce.plend.NAR.wrt(world)")
        Mac.Write("!M =   distance(!x1,!y1) + " & space / 2 & " ")
        Mac.Write("!d1 = !y1.direction(!x1)")
        Mac.Write("!d2 = !y2.direction(!x2)")
        Mac.Write("!d11 = !z1.direction(!y1)")
        Mac.Write("!d12 = !z2.direction(!y2)")
        Mac.Write("!p1 = !y1.offset(!d1,!M)")
        Mac.Write("!p2 = !y2.offset(!d1,!M)")
        ' Unlike the channel, both pairs are offset from NA by the full !M.
        Mac.Write("!p11 = !y1.offset(!d11,!M )")
        Mac.Write("!p12 = !y2.offset(!d12,!M )")


    End Function

    Function CreateNodeDoubAng()
        Define("Pnode")
        Mac.Write("Npos $!p1")
        Define("Pnode")
        Mac.Write("Npos $!p2")
        Define("Pnode")
        Mac.Write("Npos $!p11")
        Define("Pnode")
        Mac.Write("Npos $!p12")

    End Function

    Function CreateSctnDoubLgAng(ByVal inx As Integer)
        Mac.Write("new sctn")
        Mac.Write("poss $!p2")
        Mac.Write("pose $!p1")
        AssigMemPropNewLgAng(inx)
        Mac.Write("prev sctn")
        Mac.Write("poss $!p11")
        Mac.Write("pose $!p12")

    End Function

    ''' <summary>
    ''' The new member gets the negative of the current section's corrected Beta.
    ''' </summary>
    Function AssigMemPropNewLgAng(ByVal inx As Integer)
        Mac.Write("spref " & GetSpref(sections(inx).Standard, sections(inx).Scname, sections(inx).TeeSect))
        WriteTruss(inx)

        WriteRelease(inx)
        Mac.Write("Bangle " & -sections(inx).Beta)
    End Function


    Function CreateDoubShortAng(ByVal space As Double, ByVal inx As Integer)
        Dim Vertical As Boolean = VerticalAxis(inx)
        ' BetaAngle keeps Beta from before this method's correction. AssigMemPropNewStAng derives
        ' the second member's angle from it, not from the corrected value.
        Dim BetaAngle As Integer = sections(inx).Beta

        If Zvertical = True And Vertical = False Then
            sections(inx).Beta = sections(inx).Beta + 90
        End If

        If Zvertical = True And Vertical = True Then
            sections(inx).Beta -= 180
        End If


        If Zvertical = False And Vertical = False Then
            BetaAngle = sections(inx).Beta
            sections(inx).Beta -= 90
        End If

        If Zvertical = False And Vertical = True Then
            sections(inx).Beta += 0
        End If


        While Math.Abs(sections(inx).Beta) > 180
            If sections(inx).Beta > 0 Then
                sections(inx).Beta -= 360
            Else
                sections(inx).Beta += 360
            End If
        End While


        Mac.Write("Bangle " & sections(inx).Beta)

        ' Points are read only for a named section, while the node and section writers run in
        ' either case.
        If sections(inx).Scname <> "" Then
            ExtrctInfoshortAng(space)
        End If

        CreateNodeDoubAng()
        CreateSctnDoubStAng(inx, BetaAngle)
    End Function

    Function ExtrctInfoshortAng(ByVal space As Double)

        Mac.Write("!x1 = !!ce.plstart.NAT.wrt(world)")
        Mac.Write("!x2 = !!ce.plend.NAT.wrt(world)")
        Mac.Write("!y1 = !!ce.plstart.NA.wrt(world)")
        Mac.Write("!y2 = !!ce.plend.NA.wrt(world)")
        Mac.Write("!z1 = !!ce.plstart.NAB.wrt(world)")
        Mac.Write("!z2 = !!ce.plend.NAB.wrt(world)")
        Mac.Write("!d1 = !y1.direction(!x1)")
        Mac.Write("!d2 = !y2.direction(!x2)")
        Mac.Write("!d11 = !z1.direction(!y1)")
        Mac.Write("!d12 = !z2.direction(!y2)")
        Mac.Write("!M =    distance(!x1,!y1) + " & space / 2 & " ")
        Mac.Write("!p1 = !y1.offset(!d1,!M)")
        ' The end point uses !d2 here, where the long-leg version uses !d1 for both ends.
        Mac.Write("!p2 = !y2.offset(!d2,!M)")
        Mac.Write("!p11 = !y1.offset(!d11,!M )")
        Mac.Write("!p12 = !y2.offset(!d12,!M )")

    End Function


    Function CreateSctnDoubStAng(ByVal inx As Integer, ByVal BetaAngle As Integer)
        Mac.Write("new sctn")
        Mac.Write("poss $!p2")
        Mac.Write("pose $!p1")
        AssigMemPropNewStAng(inx, BetaAngle)
        Mac.Write("prev sctn")
        Mac.Write("poss $!p11")
        Mac.Write("pose $!p12")
    End Function

    ''' <summary>
    ''' The second member's angle comes from the pre-correction BetaAngle b. It is 90 - b for Z-up
    ''' horizontal, -b for Z-up vertical, -90 - b for Y-up horizontal, and 180 - b for Y-up
    ''' vertical. Example: Y-up vertical with b = -30 gives 210, written as -150.
    ''' </summary>
    Function AssigMemPropNewStAng(ByVal inx As Integer, ByVal BetaAngle As Integer)
        Dim Vertical As Boolean = VerticalAxis(inx)

        Mac.Write("spref " & GetSpref(sections(inx).Standard, sections(inx).Scname, sections(inx).TeeSect))
        WriteTruss(inx)
        WriteRelease(inx)
        Dim FinalBeta As Double

        ' The four cases cover every combination, so FinalBeta is always assigned before the fold.
        If Zvertical = True And Vertical = False Then
            FinalBeta = 90 - BetaAngle
        End If

        If Zvertical = True And Vertical = True Then
            FinalBeta = -BetaAngle
        End If

        If Zvertical = False And Vertical = False Then
            FinalBeta = -90 - BetaAngle
        End If

        If Zvertical = False And Vertical = True Then
            FinalBeta = 180 - BetaAngle
        End If
        While Math.Abs(FinalBeta) > 180
            If FinalBeta > 0 Then
                FinalBeta -= 360
            Else
                FinalBeta += 360
            End If
        End While

        Mac.Write("Bangle " & FinalBeta)

    End Function
    'Flag is for avoid unneccesary starting of macro
    Function StartMacro()

        ' Flag starts True and nothing in this class changes it, so each plate run writes the save
        ' line.
        If Flag = True Then
            Mac.Write("!w =!!ce")
        End If
    End Function

#End Region

End Class
