' Stand-in for the licence service that _License.StartClient asks (TCP port 12000 of the host in
' SSTLM). The real service cannot be had here, so this one listens on this machine only, reads
' each request up to its ",<EOF>" and answers it with a refusal in the protocol's error form.
' It never grants, generates or installs anything: the licence check stays in force.
Module LicenseServer

    Const Refusal As String = "Error, The licence is refused: this licence service stand-in grants no licence."

    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 12000)
        listener.Start()
        Console.WriteLine("Licence service stand-in listening on 127.0.0.1:12000; every request is refused.")
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim request As String = ""
                Dim data(1023) As Byte
                Do Until request.EndsWith(",<EOF>")
                    Dim count As Integer = stream.Read(data, 0, data.Length)
                    If count = 0 Then Exit Do
                    request = request & Encoding.ASCII.GetString(data, 0, count)
                Loop
                Console.WriteLine("Refused: " & request)
                Dim reply() As Byte = Encoding.ASCII.GetBytes(Refusal)
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub
End Module
