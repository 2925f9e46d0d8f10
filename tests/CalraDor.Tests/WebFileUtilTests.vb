Imports System.Net
Imports System.Net.Sockets

Public Class WebFileUtilTests

    Private Shared Function FreePort() As Integer
        ' Port 0 asks the system for a free port, which is read from the bound endpoint and
        ' released for the caller.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub GetDownloadFileText(ByVal isTimeout As Boolean)
        Dim url As String = "http://127.0.0.1:" & FreePort() & "/list.txt"
        Using server As New HttpListener()
            ' HttpListener prefixes must end in a slash, so the file name is cut off to leave the
            ' root.
            server.Prefixes.Add(url.Replace("list.txt", ""))
            server.Start()
            ' Answers a single request asynchronously with a UTF-8 body, so the blocking download
            ' below can finish.
            server.BeginGetContext(Sub(result)
                                       Dim context As HttpListenerContext = server.EndGetContext(result)
                                       Dim body As Byte() = Text.Encoding.UTF8.GetBytes("ツール一覧")
                                       context.Response.OutputStream.Write(body, 0, body.Length)
                                       context.Response.Close()
                                   End Sub, Nothing)

            ' Both timeout modes must return the same decoded text.
            Assert.Equal("ツール一覧", WebFileUtil.GetDownloadFileText(url, isTimeout))
        End Using
    End Sub

    <Fact>
    Public Sub NothingWhenNothingListens()
        ' Nothing listens on the released port, so the helper is expected to return Nothing
        ' instead of throwing.
        Assert.Null(WebFileUtil.GetDownloadFileText("http://127.0.0.1:" & FreePort() & "/list.txt", False))
    End Sub

End Class
