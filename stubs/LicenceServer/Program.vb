' Stand-in for the licence server that AgentUtilities.IsmisUserCode asks (it is not reachable here).
' A plain HTTP server on 127.0.0.1 that the run names as http_proxy: every request, whatever
' address, user code or key it names, gets the answer "False", so every user code is refused.
' Usage: LicenceServer [port (8765)] [seconds to run (3600)]; it stops by itself after that time.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Program
    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8765)
        Dim seconds As Integer = If(args.Length > 1, CInt(args(1)), 3600)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("licence server stand-in on 127.0.0.1:" & port & " for " & seconds & " s")
        Dim deadline As Date = Date.UtcNow.AddSeconds(seconds)
        While Date.UtcNow < deadline
            Dim accepted = listener.AcceptTcpClientAsync()
            If Not accepted.Wait(deadline - Date.UtcNow) Then Exit While
            Dim client As TcpClient = accepted.Result
            Threading.Tasks.Task.Run(Sub() Refuse(client))
        End While
        listener.Stop()
    End Sub

    ' Reads the request head (up to the blank line) and answers False.
    Private Sub Refuse(client As TcpClient)
        Try
            Using client
                Dim stream = client.GetStream()
                stream.ReadTimeout = 10000
                Dim head As New StringBuilder()
                While Not head.ToString().Contains(vbCrLf & vbCrLf)
                    Dim b = stream.ReadByte()
                    If b < 0 Then Exit While
                    head.Append(ChrW(b))
                End While
                Dim reply = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf &
                    "Content-Length: 5" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & "False")
                stream.Write(reply, 0, reply.Length)
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Module
