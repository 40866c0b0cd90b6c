''' <summary>
''' Checks that a client gets the sign only while a server runs, and that top stories are the feed
''' titles in order, read through a loopback proxy set as the process-wide default.
''' </summary>
Public Class CommonTests
    <Fact>
    Public Sub ClientReachesTheSignOnlyWhileTheServerRuns()
        Dim s As New Server()
        s.StartServer()
        Try
            Assert.IsType(Of Torsafen.Thirdparty.BetaBrite.Sign)(New Client("localhost").Sign)
        Finally
            s.StopServer()
        End Try
        ' Once the server is stopped, getting the sign must throw.
        Assert.ThrowsAny(Of Exception)(Function() New Client("localhost").Sign)
    End Sub

    <Fact>
    Public Sub TopStoriesAreTheFeedTitlesInOrder()
        Assert.Equal("<newline>Café – First<newline>Second",
                     ServeFeed("<item><title>Café – First</title></item><item><title>Second</title></item>"))
    End Sub

    ' Serves one RSS with these items on 127.0.0.1 as the proxy, and reads the top stories through it.
    Private Function ServeFeed(ByVal items As String) As String
        ' Port 0 lets the system choose a free port, which is read back for the proxy.
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim serving = Threading.Tasks.Task.Run(
            Sub()
                Using connection = listener.AcceptTcpClient(), stream = connection.GetStream()
                    Dim reader As New IO.StreamReader(stream)
                    ' Skips the request headers up to the blank line; closing the connection ends
                    ' the reply, which has no length.
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim body = Text.Encoding.UTF8.GetBytes(
                        "HTTP/1.0 200 OK" & vbCrLf & vbCrLf & "<rss><channel>" & items & "</channel></rss>")
                    stream.Write(body, 0, body.Length)
                End Using
            End Sub)
        Dim previous = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port)
        Try
            Return GetTopStories()
        Finally
            ' Restores the shared default proxy even if the read throws, then waits for the server
            ' task.
            WebRequest.DefaultWebProxy = previous
            serving.Wait()
            listener.Stop()
        End Try
    End Function
End Class
