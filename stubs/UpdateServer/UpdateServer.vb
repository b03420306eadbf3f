' Stand-in for the update server that Check for Updates asks (frmnetsimmain.CheckExamEngineUpdates, which
' reads netsims.xml at the address in the setting UpdateUrl, and frmdownload, which fetches the file it names).
' It serves the files under a folder over HTTP on 127.0.0.1: the path of the address is the path under the folder.
' Run: mono UpdateServer.exe <folder> <port>; it serves until stopped (Ctrl+C, or kill).
Imports System.Net

Public Class UpdateServer
    Private ReadOnly listener As New HttpListener
    Private ReadOnly folder As String

    Public Sub New(folder As String, port As Integer)
        Me.folder = folder
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Serve, Nothing)
    End Sub

    Private Sub Serve(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
        Catch ex As Exception
            Return ' stopped
        End Try
        listener.BeginGetContext(AddressOf Serve, Nothing)
        Dim file = IO.Path.Combine(folder, Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c))
        If IO.File.Exists(file) Then
            Dim data = IO.File.ReadAllBytes(file)
            ctx.Response.ContentLength64 = data.Length
            ctx.Response.OutputStream.Write(data, 0, data.Length)
        Else
            ctx.Response.StatusCode = HttpStatusCode.NotFound
        End If
        ctx.Response.Close()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Public Shared Sub Main(args As String())
        Dim server As New UpdateServer(args(0), CInt(args(1)))
        Console.WriteLine("Serving " & args(0) & " on http://127.0.0.1:" & args(1) & "/ (Ctrl+C or kill stops)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Class
