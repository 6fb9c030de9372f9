' Stand-in for the DCC server that drives the command station: a host that cannot be had here.
' It listens on 127.0.0.1 at the port given as the first argument (8000 when none is given). For
' each connection it reads the one command, prints it, replies "number:code:OK" when the code is
' SL, TH, FG1, FG2A or FG2B with that code's number of fields, else "number:ERR", and closes.
Module DCCServer

    Sub Main(ByVal args() As String)
        Dim intPort As Integer = 8000
        If args.Length > 0 Then intPort = CInt(args(0))
        Dim listener As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, intPort)
        listener.Start()
        Console.WriteLine("DCC server stand-in listening on 127.0.0.1:" & intPort)
        Do
            Using client As System.Net.Sockets.TcpClient = listener.AcceptTcpClient()
                Dim received(1023) As Byte
                Dim intLength As Integer = client.GetStream.Read(received, 0, received.Length)
                Dim strCommand As String = System.Text.Encoding.Default.GetString(received, 0, intLength)
                Console.WriteLine(strCommand)
                Dim sendBytes As Byte() = System.Text.Encoding.Default.GetBytes(Reply(strCommand))
                client.GetStream.Write(sendBytes, 0, sendBytes.Length)
            End Using
        Loop
    End Sub

    ' Fields: ip:number:code:address, then speed and steps (TH) or function and state (FG1, FG2A, FG2B).
    Function Reply(ByVal strCommand As String) As String
        Dim strFields() As String = strCommand.Split(":"c)
        Dim strNumber As String = If(strFields.Length > 1, strFields(1), "")
        If strFields.Length > 2 Then
            Select Case strFields(2)
                Case "SL"
                    If strFields.Length = 4 Then Return strNumber & ":SL:OK"
                Case "TH", "FG1", "FG2A", "FG2B"
                    If strFields.Length = 6 Then Return strNumber & ":" & strFields(2) & ":OK"
            End Select
        End If
        Return strNumber & ":ERR"
    End Function

End Module
