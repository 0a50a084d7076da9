' Stand-in for the verification servers, which can't be had here. It listens on 127.0.0.1 at the
' port it is given and keeps, for each server a request names (host and port of its URL), a count
' of upgrades from 0: ?shengjijy adds one and answers "true", ?yanzhengxinxjyg answers the count,
' anything else "false". Proxy-form requests (an absolute URL) are taken too, so addresses the
' program names reach it through http_proxy. Nothing is kept after it stops.

Public Module fuwuqi
    Public Sub Main(ByVal args() As String)
        Dim counts As New Dictionary(Of String, Integer)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Dim host As String = ""
                Dim line As String = reader.ReadLine()
                Do While line <> ""
                    If line.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Then host = line.Substring(5).Trim()
                    line = reader.ReadLine()
                Loop
                Dim url As New Uri(If(target.StartsWith("/"), "http://" & host & target, target))
                Dim count As Integer = 0
                counts.TryGetValue(url.Authority, count)
                Dim answer As String = "false"
                If url.Query = "?shengjijy" Then
                    counts(url.Authority) = count + 1
                    answer = "true"
                ElseIf url.Query = "?yanzhengxinxjyg" Then
                    answer = count.ToString()
                End If
                Dim reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & answer.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & answer)
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub
End Module
