Imports System.Net
Imports System.Net.Sockets

Public Class UpdateTests

    <Fact>
    Public Sub UrlIsValidOnlyForAUrlTheServerAnswersWithSuccess()
        ' Binding to port 0 lets the system choose a free port, and stopping the listener releases
        ' it so the HttpListener below can claim it.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = DirectCast(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        ' This second port is released and left unbound, so a request to it is expected to fail.
        Dim unserved As New TcpListener(IPAddress.Loopback, 0)
        unserved.Start()
        Dim nobody As Integer = DirectCast(unserved.LocalEndpoint, IPEndPoint).Port
        unserved.Stop()

        Using server As New HttpListener()
            server.Prefixes.Add("http://127.0.0.1:" & port & "/")
            server.Start()
            ' The callback is declared before it is assigned so the lambda can refer to itself and
            ' re-arm the listener for the next request.
            Dim answer As AsyncCallback = Nothing
            answer = Sub(result)
                         Try
                             Dim context As HttpListenerContext = server.EndGetContext(result)
                             ' Only this exact path gets 200; any other path, including the older
                             ' version, gets 404.
                             context.Response.StatusCode = If(context.Request.Url.AbsolutePath = "/addin_updates/TQ.1.0.txt", 200, 404)
                             context.Response.Close()
                             server.BeginGetContext(answer, Nothing)
                         Catch ex As ObjectDisposedException
                         Catch ex As HttpListenerException
                         End Try
                     End Sub
            server.BeginGetContext(answer, Nothing)

            Assert.True(UrlIsValid("http://127.0.0.1:" & port & "/addin_updates/TQ.1.0.txt"))
            Assert.False(UrlIsValid("http://127.0.0.1:" & port & "/addin_updates/TQ.0.9.txt"))
            ' No server listens on this port.
            Assert.False(UrlIsValid("http://127.0.0.1:" & nobody & "/"))
        End Using
    End Sub

    <Fact>
    Public Sub NoUpdateIsOfferedWhenTheUpdateSiteCannotBeReached()
        Fresh()
        ' Before the app starts, the update check must report no update.
        Assert.False(CheckUpdates())
        Dim app As F_App = StartApp()
        ' Running the app's update check must yield an empty result.
        Assert.Empty(Answering(Sub() app.CheckUpdates1()))
        Run(Sub() app.Close())
    End Sub

End Class
