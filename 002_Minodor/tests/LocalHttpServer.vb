Imports System.Net
Imports System.Threading

' Test helper: a small HTTP server on 127.0.0.1 that answers the program's requests (the Chilkat
' stand-in sends them here through MINODOR_HTTP_HOST) from a table of path -> (status, body).
Public NotInheritable Class LocalHttpServer
    Implements IDisposable

    Private ReadOnly Listener As New HttpListener
    ''' <summary>
    ''' Keys are request paths without a query, compared without regard to case. Add replaces any
    ''' earlier entry for the same path.
    ''' </summary>
    Public ReadOnly Pages As New Dictionary(Of String, Tuple(Of Integer, Byte()))(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Records the path and query of every request in arrival order, including requests answered
    ''' with 404.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Origin As String

    Public Sub New()
        ' The port is chosen at random from 20000 to 39999, because the upper bound of Next is
        ' exclusive.
        Dim port = New Random().Next(20000, 40000)
        Origin = "http://127.0.0.1:" & port
        Listener.Prefixes.Add(Origin & "/")
        Listener.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
        ' While this variable is set, the program sends its HTTP requests to this server.
        Environment.SetEnvironmentVariable("MINODOR_HTTP_HOST", Origin)
    End Sub

    Public Sub Add(path As String, body As String, Optional status As Integer = 200)
        Pages(path) = Tuple.Create(status, Text.Encoding.UTF8.GetBytes(body))
    End Sub

    Private Sub Serve()
        While Listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Listener.GetContext()
            Catch
                Return
            End Try
            SyncLock Requests
                Requests.Add(ctx.Request.Url.PathAndQuery)
            End SyncLock
            Dim page As Tuple(Of Integer, Byte()) = Nothing
            ' The lookup uses AbsolutePath, so a request such as "path?prgversion=..." still finds
            ' the page stored for the bare path. Unknown paths get 404 with the body "not found".
            If Not Pages.TryGetValue(ctx.Request.Url.AbsolutePath, page) Then page = Tuple.Create(404, Text.Encoding.UTF8.GetBytes("not found"))
            ctx.Response.StatusCode = page.Item1
            ctx.Response.OutputStream.Write(page.Item2, 0, page.Item2.Length)
            ctx.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("MINODOR_HTTP_HOST", Nothing)
        ' Closing the listener makes the blocked GetContext throw, and Serve then returns.
        Listener.Close()
    End Sub
End Class
