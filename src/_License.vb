Imports System.Threading
Imports System.Net.Sockets
Imports System.Text

Public Class _License

    ''' <summary>
    ''' Numeric command codes: each request sent through StartClient begins with one of these,
    ''' followed by comma-separated arguments.
    ''' </summary>
    Public Const TERM = -1
    Public Const RELEASE_LICENSE = 0
    Public Const CHECK_CONNECTION = 10
    Public Const CHECK_PRODUCT = 20
    Public Const GENERATE_PRODUCTKEY = 30
    Public Const INSTALL_LICENSE = 40
    Public Const CHECK_LICENSE = 50
    Public Const GETLICENSE_INFO = 60
    Public Const RENEW_LICENSE = 70
    Public Const CHECK_BORROWED = 1000
    Public Const BORROW_LICENSE = 2000
    Public Const REGISTER_BORROW = 3000
    Public Const RETURN_BORROW = 4000


    ''' <summary>
    ''' Runs a fixed sequence of requests against LicenseServer: connection, product, optional key
    ''' generation, renewal, then the license check itself. It returns the first reply containing
    ''' "Error", an exception message, or the final CHECK_LICENSE reply, which callers pass to
    ''' DecodeRetVal.
    ''' </summary>
    Public Function CheckLicense(ByVal ProductName As String, ByVal ProductCode As Integer) As String
        Try


            Dim cmd, Result As String

            ' An empty LicenseServer stops here, before any network request is made.
            If LicenseServer = "" Then
                Return "Error, Environmental variable QUAROTO not defined"
            Else
                cmd = CHECK_CONNECTION.ToString
                Result = StartClient(LicenseServer, cmd)

                'check for error, if error then return error message
                If Result.IndexOf("Error") <> -1 Then
                    Return Result
                End If

                cmd = CHECK_PRODUCT & "," & ProductName
                Result = StartClient(LicenseServer, cmd)

                'check for error, if error then return error message
                If Result.IndexOf("Error") <> -1 Then
                    Return Result
                End If
                ' Decode returns 22 for a reply such as "2D2" (hex "2D" is 45, and 45 - 23 = 22);
                ' that value asks for a product key to be generated and installed.
                If Decode(Result) = 22 Then
                    cmd = GENERATE_PRODUCTKEY & "," & ProductName & "," & ProductCode
                    Result = StartClient(LicenseServer, cmd)
                    If Result.IndexOf("Error") <> -1 Then
                        Return Result
                    End If
                    ' The generated key is shown in the modal Install dialog with ShowMessage
                    ' switched off, and ShowMessage is restored to True afterwards.
                    Install.PrKey.Text = Result
                    Install.ShowMessage = False
                    Install.ShowDialog()
                    Install.ShowMessage = True
                End If

                cmd = RENEW_LICENSE & "," & ProductName
                Result = StartClient(LicenseServer, cmd)

                ' Any renewal reply that has no "Error" and is not "Nil" is offered to the user as
                ' a new key; errors at this step do not end the sequence.
                If Result.IndexOf("Error") = -1 And Result <> "Nil" Then
                    Dim ans As MsgBoxResult
                    ans = MsgBox("License expired. Would you like to renew?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ProductDesc)

                    If ans = MsgBoxResult.Yes Then
                        Install.PrKey.Text = Result
                        Install.ShowMessage = False
                        Install.ShowDialog()
                        Install.ShowMessage = True
                    End If
                End If

                ' The current user name from the environment goes with the request, so the server
                ' can tie the license to that user.
                cmd = CHECK_LICENSE & "," & ProductName & "," & ProductCode & "," & Environ("UserName")
                Result = StartClient(LicenseServer, cmd)

                'check for error, if error then return error message
                If Result.IndexOf("Error") <> -1 Then
                    Return Result
                End If
                Return Result
            End If

        Catch ex As Exception
            Return ex.Message.ToString
        End Try
    End Function

    ''' <summary>
    ''' Connects over TCP to port 12000, sends the request, and waits while pumping UI messages
    ''' until data arrives. It reads a single chunk of at most 1025 bytes and returns the characters
    ''' before the first zero byte. If the connection fails, it returns an "Error, ..." text
    ''' instead; ContactLicServer chooses which wording is used.
    ''' </summary>
    Public Function StartClient(ByVal Server As String, ByVal Request As String, Optional ByVal ContactLicServer As Boolean = False) As String
        'create client to make connection with server, read the data and return through form
        Dim data(1024) As Byte
        Dim temp As String
        Dim ptr As Integer = 1
        Dim Ret As String = ""
        Dim Port As Integer = 12000
        Dim ct As Thread = Thread.CurrentThread
        Dim tName As String = ct.Name     'tell who we are

        Dim tcpClient As New TcpClient

        Dim ErrMsg As String = "Error, Not able to contact remote machine " & _
        Server & ". Possible causes are " & vbCrLf & "1. QUAROTO service is not running in server " & _
         Server & " or" & vbCrLf & "2. You might be running an old version of QUAROTO " & _
        "in the Server " & Server

        If ContactLicServer Then  'this routine contacts license server so set the appropraite error mssage
            ErrMsg = "Error, Not able to contact remote machine " & _
                 Server & ". Possible causes are " & vbCrLf & "1. License Server is not running in server " & _
                  Server & " or" & vbCrLf & "2. You do not have internet access to this machine"
        End If

        Try
            tcpClient.Connect(Server, Port)
        Catch ex As Exception
            SyncLock (ct)
                Return ErrMsg
            End SyncLock
        End Try

        ' The ",<EOF>" suffix marks the end of the request for the server.
        Request = Request & ",<EOF>"
        'create byte stream to write to socket
        Dim bytesSend() As Byte = ASCIIEncoding.Default.GetBytes(Request.ToCharArray)

        'now write the request out into network
        tcpClient.GetStream.Write(bytesSend, 0, bytesSend.Length)

        ' This loop keeps the UI responsive and goes on waiting for as long as the server sends
        ' nothing.
        Do Until tcpClient.GetStream.DataAvailable
            Application.DoEvents()
        Loop

        'wait for user to check for data availability in the network stream
        ' read until non-zero byte, the first byte will always be a non-zero byte
        ' now read the streams
        If tcpClient.GetStream.DataAvailable Then
            tcpClient.GetStream.Read(data, 0, data.Length)
            temp = ASCIIEncoding.Default.GetString(data)

            ' this loop is used to form the string from the feedback byte stream we get.
            While Asc(Mid(temp, ptr, 1)) <> 0
                Ret = Ret + Mid(temp, ptr, 1)
                ptr += 1
            End While
            SyncLock (ct)
            End SyncLock
        End If
        tcpClient.Close()
        Return Ret

    End Function

    ''' <summary>
    ''' Sends RELEASE_LICENSE with the product and user name, and does nothing when no server is
    ''' set. Any error is shown without its "Error, " prefix, and no value is returned.
    ''' </summary>
    Public Function ReleaseLicense(ByVal ProductName As String)
        Dim Result, cmd As String
        If LicenseServer = "" Then Exit Function
        cmd = RELEASE_LICENSE & "," & ProductName & "," & Environ("UserName")
        Result = StartClient(LicenseServer, cmd)
        If Result.IndexOf("Error") <> -1 Then
            MsgBox(Result.Replace("Error, ", ""), MsgBoxStyle.Critical, ProductDesc)
        End If
    End Function

    ''' <summary>
    ''' The last character gives how many leading hex digits to read, and 23 is taken from their
    ''' value. For "2D2", it reads "2D" = 45, which gives 22.
    ''' </summary>
    Public Function Decode(ByVal x As String) As Integer
        Dim PackLen As Integer
        Dim HexNum As Long
        PackLen = CInt(Right(x, 1))
        HexNum = CLng("&H" + Mid(x, 1, PackLen))
        Decode = CInt(HexNum - 23)
    End Function

    ''' <summary>
    ''' The last three characters must be digits, and the third of them sets the length of the hex
    ''' prefix. For example, "E8002" reads "E8" = 232, and 232 - 200 + 68 = 100, which must equal
    ''' pcode. Any conversion failure shows a message box and returns False.
    ''' </summary>
    Public Function DecodeRetVal(ByVal Ecode As String) As Boolean
        Try
            Dim ht As Object
            Dim i As Object
            Dim RetVal(4) As Short

            Dim Packed As Object

            Packed = Right(Ecode, 3)
            For i = 1 To 3
                RetVal(i) = CShort(Mid(Packed, i, 1))
            Next i

            ht = CInt("&H" + Mid(Ecode, 1, RetVal(3))) - 200 + 68
            If ht = pcode Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, ProductDesc)
            Return False

        End Try
    End Function

End Class
