' Holds the program's shared state and helpers: product details read from product.ini, the parsed
' model arrays with their counters, unit tables, the two section-database connections, and
' text-to-number and message-box helpers. Startup runs through main, which reads the command line,
' then the ini file, then either checks the license or shows the splash dialog. Parsing code
' elsewhere reads and writes the module fields directly, so Initialize must reset them before each
' new input file. The messages report errors using the current Line and linenumber.
Imports System.Globalization.CultureInfo
Imports system.Console
Imports Microsoft.Win32
Imports System.IO


Module General


  Public Zvertical As Boolean

  ''' <summary>
  ''' This module-level array is hidden inside ReadProductIni by a local of the same name, so
  ''' ReadProductIni never fills it.
  ''' </summary>
  Public details() As String
  Public FlagStandard As String

  Public ProductName As String = "STPRO2PDMS"
  Public LicenseServer As String = Environ("SSTLM")
  Public pcode As Long = 1126

  Public Product As String = "SOFTWARE\STPRO2PDMS"
  Public Install As New _Install
  Public License As New _License

  Public splash As New _Splash

  Public MainForm As New _MainForm
  Public about As New _frmAbout
  Public stpro2pdms As New _StPro2PDMS

  Public StPro As New _File
  Public Mac As New _File

  Public LogFile As New _File
  Public ReadStPro As New _ReadStPro
  Public process As New _Process

  ''' <summary>
  ''' Each model array starts with a single slot at index 0, and Initialize shrinks it back to that
  ''' size.
  ''' </summary>
  Public nodes(0) As _JtCoord
  Public sections(0) As _Section
  Public shells(0) As _Shells

  Public ProductDesc As String
  Public ProductType As String
  Public ProductVer As String
  Public ProductVendor As String
  Public ReadMe As String
  Public SerialNo As String

  Public Findex As Int32
  Public Logindex As Int32
  Public Line As String
  Public linenumber As Int64

  Public unit As String
  ''' <summary>
  ''' Indexes LengthConv, using the MMS to FEET constants below.
  ''' </summary>
  Public Lunit As Byte

  Public bFrameWork As Boolean
  Public bSubFrameWork As Boolean
  Public Glob_FrameWorkName As String
  Public Glob_SubFrameWork As String
  Public LogFileName As String

  Public numsctns As Integer
  Public numnodes As Integer
  Public numshells As Integer
  Public sctnArray() As Integer
  Public NodesArray() As Integer
  Public ShellArray() As Integer
  Public NodesIndex As Integer
  Public SctnIndex As Integer
  Public ShellIndex As Integer

  Public arguments() As String

  ''' <summary>
  ''' This is the working directory when the module is first used, not necessarily the folder of the
  ''' executable; product.ini and the mapping databases are looked up here.
  ''' </summary>
  Public app As String = System.IO.Directory.GetCurrentDirectory()

  Public StConnection As New OleDb.OleDbConnection
  Public UserConnection As New OleDb.OleDbConnection

  Public Lengthunits() As String = New String() {"MMS", "CM", "DME", "METER", "KM", "INCH", "FEET"}

  ''' <summary>
  ''' These are factors to millimetres, in the same order as Lengthunits; for example INCH is index
  ''' 5 and converts with 25.4.
  ''' </summary>
  Public LengthConv() As Double = New Double() {1, 10, 100, 1000, 1000 * 1000, 25.4, 304.8}

  Public Const COMMENT As Byte = 0
  Public Const VXIS As Byte = 1
  Public Const UNIT_STAAD As Byte = 2
  Public Const JOINT_COORDINATE As Byte = 3
  Public Const MEMBER_INCIDENCES As Byte = 4
  Public Const ELEMENT_INCIDENCES As Byte = 5
  Public Const ELEMENT_PROPERTY As Byte = 6
  Public Const NONSTANDARD_MEMBER As Byte = 7
  Public Const STANDARD_MEMBER As Byte = 8
  Public Const MEMBER_OFFSET As Byte = 9
  Public Const MEMBER_RELEASE As Byte = 10
  Public Const MEMBER_CONSTANTS As Byte = 11
  Public Const MEMBER_TRUSS As Byte = 12
  Public Const MEMBER_SUPPORTS As Byte = 13
  Public Const FINISH As Int16 = 1000
  Public Const ST As Byte = 1
  Public Const TC_BC_TB As Byte = 2

  Public Const D_SD_LD As Byte = 3
  Public Const RA As Byte = 4
  Public Const UPTABLE As Byte = 5
  Public Const ASSIGN As Byte = 6
  Public Const TEE_Standard As Byte = 7
  Public Const UNKNOWN As Byte = 8

  Public Const OFFSET_START As Byte = 1
  Public Const OFFSET_END As Byte = 2


  Public Const START_RELEASE As Byte = 1
  Public Const END_RELEASE As Byte = 2
  Public Const BOTH_RELEASE As Byte = 3


  Public Const FIXED As Byte = 1
  Public Const PINNED As Byte = 2
  Public Const SUPPORT_BUT As Byte = 3
  Public Const ENFORCED As Byte = 4
  Public Const MULTILINEAR As Byte = 5
  Public Const FOUNDATION As Byte = 6
  Public Const INCLINED As Byte = 7

  Public Const PI As Double = 3.141592654

  ''' <summary>
  ''' These indexes match the positions in Lengthunits and LengthConv.
  ''' </summary>
  Public Const MMS As Integer = 0
  Public Const CM As Integer = 1
  Public Const DME As Integer = 2
  Public Const METER As Integer = 3
  Public Const KM As Integer = 4
  Public Const INCH As Integer = 5
  Public Const FEET As Integer = 6

  ' For TT->PDMS

  Public Const SEPERATOR As String = ";"

  Public Const SPACE As String = " "

  Public Const TAPERED As Integer = 20
  Public Const CIRCLE As Integer = 30
  Public Const BOX As Integer = 40
  Public Const TEE_Nonstandard As Integer = 50
  Public Const TRAPEZ As Integer = 60
  Public Const TAPEREDTUBE As Integer = 70
  Public Const GENER As Integer = 100

  Public Const ROUND As Integer = 1
  Public Const HDC As Integer = 2
  Public Const DOD As Integer = 3
  Public Const OCT As Integer = 4
  Public Const HEX As Integer = 5
  Public Const SQU As Integer = 6


  'This function reads the details of the product to be installed

  Function ReadProductIni()
    Dim details() As String
    Dim num As Integer = 0

    ' File number 1 is hard-coded, so no other code may hold number 1 open while this runs.
    FileOpen(1, app + "\product.ini", OpenMode.Input)

    Do While Not EOF(1)
      ReDim Preserve details(num)
      details(num) = LineInput(1)
      num = num + 1
    Loop

    ProductDesc = details(1).Substring(7)
    ProductType = details(2).Substring(15)
    ProductVer = details(3).Substring(10)
    ProductVendor = "(for " + details(4).Substring(9) + " )"
    ReadMe = details(5).Substring(9)
    SerialNo = details(6).Substring(9)
    FileClose(1)

  End Function

    'This function fetches the command line arguments from the command line
    Function GetCommandLineArgs() As String()
        ' Storing text passed in through the the command line 
        Dim Delim As String = " "
        Dim commandline As String = Command()
        ' Each single space is a separator, so two spaces in a row give an empty entry. An empty
        ' command line gives one empty string, so arguments(0) always exists.
        Return commandline.Split(Delim.ToCharArray())

    End Function

    'Program starts from this function
    <STAThread()> Sub main()
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("")

        Try
            arguments = GetCommandLineArgs()

            ' This must run before any message box, since ProductDesc is used as the caption of
            ' every dialog.
            ReadProductIni()

            ' The match is case-insensitive. Any result that contains "Error" is shown with the
            ' "Error, " prefix removed, and startup ends without showing the splash dialog.
            If arguments(0).ToLower = "productkey" Then
                Dim res As String = License.CheckLicense(Product, pcode)

                If Not res.IndexOf("Error") = -1 Then
                    MsgBox(res.Replace("Error, ", ""), MsgBoxStyle.Critical, ProductDesc)
                    Exit Sub
                End If
            Else
                splash.ShowDialog()

            End If

        Catch ex As SystemException
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Public Sub Initialize()
        ' ReDim Preserve keeps element 0 and also rebuilds an array that DeleteGlobVar set to
        ' Nothing. sctnArray, NodesArray and ShellArray are not rebuilt here.
        ReDim Preserve nodes(0)
        ReDim Preserve sections(0)
        ReDim Preserve shells(0)
        FlagStandard = ""
        Line = ""
        linenumber = 0
        numnodes = 0
        numsctns = 0
        numshells = 0
        NodesIndex = 0
        SctnIndex = 0
        ShellIndex = 0
    End Sub

    Public Sub DeleteGlobVar()
        sections = Nothing
        nodes = Nothing
        shells = Nothing
        sctnArray = Nothing
        NodesArray = Nothing
        ShellArray = Nothing
    End Sub

    'to open databases for different shapes
    Public Sub OpenDataBase()
        Dim mcats As String = app + "\mapping\standardsection.mdb"
        Dim UserCats As String = app + "\mapping\UserDefinedSection.mdb"

        ' Both connections point to database files in the mapping subfolder of app.
        StConnection.ConnectionString = _
         "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + mcats + ";Persist Security Info=True"

        UserConnection.ConnectionString = _
        "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + UserCats + ";Persist Security Info=True"
        Try
            StConnection.Open()
            UserConnection.Open()
        Catch ex As OleDb.OleDbException
            ' After a failure both connections are closed again, so callers find them closed and
            ' not half open.
            ShowError(ex.Message & "Error code :" & ex.ErrorCode & vbNewLine & "The program will terminate.")
            StConnection.Close()
            UserConnection.Close()
        End Try
    End Sub

    'to close the databases
    Public Sub CloseDataBase()
        StConnection.Close()
        UserConnection.Close()
    End Sub

    'This function decodes a string to a float value applying the correct unit conversion
    Public Function DecodeLength(ByVal x As String) As Single
        Try
            ' The text is converted to millimetres and rounded to three decimals; for example
            ' "2.5" with Lunit = METER gives 2.5 × 1000 = 2500. If conversion fails, the error is
            ' shown and the function returns 0.
            Return Math.Round(Convert.ToDouble(x) * LengthConv(Lunit), 3)
        Catch ex As Exception
            ShowError("Invalid length " + x + vbNewLine + "Error in Line " + linenumber.ToString + vbNewLine + Line)
        End Try
    End Function

    'This function decodes a string to a integer 
    Public Function DecodeInteger(ByVal x As String) As Int32
        Try
            ' On bad input the error is shown and the function returns 0, so callers cannot tell a
            ' failure from a real zero.
            Return Convert.ToInt32(x)
        Catch ex As Exception
            ShowError("Invalid number " + x + vbNewLine + "Error in Line " + linenumber.ToString + vbNewLine + Line)
        End Try
    End Function


    'SPlits the string baced on the Space
    Public Function SplitStr(ByVal StrVal As String, ByVal Delimiter As String) As String()
        Dim StrArray(0) As String
        Dim j As Int16 = 1
        Dim ArCnt As Integer = 0
        ' Leading spaces are always skipped, whatever the delimiter. Each run of delimiters closes
        ' one element, so "  a  b" with " " gives {"a", "b"}.
        If StrVal <> (" ") Then
            Do While Mid(StrVal, j, 1) = (" ")
                j = j + 1
            Loop
            ReDim Preserve StrArray(ArCnt)
            Do While j <= Len(StrVal)
                If Mid(StrVal, j, 1) <> Delimiter Then
                    StrArray(ArCnt) = StrArray(ArCnt) + Mid(StrVal, j, 1)
                    j = j + 1
                End If
                If Mid(StrVal, j, 1) = Delimiter Then
                    ArCnt = ArCnt + 1
                    ReDim Preserve StrArray(ArCnt)
                    Do While Mid(StrVal, j, 1) = Delimiter
                        j = j + 1
                        ' Stopping at the last character lets the outer loop handle that
                        ' character, so a single token at the end of the string is still read.
                        If j = Len(StrVal) Then Exit Do
                    Loop
                End If
            Loop
        End If
        Return StrArray
    End Function

    'Dispalys the Warning, Info and Error messages
    Public Function ShowMessage(ByVal msg As String)
        MessageBox.Show(msg, ProductDesc, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Function

    Public Function ShowWarning(ByVal msg As String, ByVal ref As String)
        MessageBox.Show(ref + " " + msg, ProductDesc, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Function

    Public Function ShowError(ByVal msg As String)
        MessageBox.Show(msg, ProductDesc, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    Public Function ShowError(ByVal Block As String, ByVal ref As String, ByVal content As String)
        ' This message names both the referenced block and the block being read, then adds the
        ' current line number and text.
        MessageBox.Show(ref + " is not a valid " + Block + " reference in " + content + vbNewLine + "Check " + Block + " definition for index " + ref + vbNewLine + "Error in line " + linenumber.ToString + vbNewLine + Line, ProductDesc, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Function

    Public Function ShowError(ByVal Block As String, ByVal ref As String)
        ' The hint always points to the Member Incidences definition, whatever Block is.
        MessageBox.Show(ref + " is not a valid " + Block + " reference " + vbNewLine + "Check Member Incidences definition for index " + ref + vbNewLine + "Error in line " + linenumber.ToString + vbNewLine + Line, ProductDesc, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    Public Function Confirm(ByVal msg As String) As System.Windows.Forms.DialogResult
        ' Returns Yes or No, so callers branch on the user's choice.
        Return MessageBox.Show(msg, ProductDesc, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    End Function


End Module
