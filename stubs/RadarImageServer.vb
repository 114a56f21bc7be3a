' Stand-in for the weather agency's radar image server, which can't be reached here. It is not
' part of the program: it answers each GET with the file of the same name (the last segment of
' the request's path) from a folder, as image/png, or 404 where the folder has no such file.
' Usage: mono RadarImageServer.exe PORT FOLDER. The program reaches it through http_proxy.
Imports System.IO
Imports System.Net

Public Module RadarImageServer
    Public Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Serving " & args(1) & " on port " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim fileName As String = Path.GetFileName(context.Request.Url.AbsolutePath)
            Dim filePath As String = Path.Combine(args(1), fileName)
            If fileName <> "" AndAlso File.Exists(filePath) Then
                Dim data As Byte() = File.ReadAllBytes(filePath)
                context.Response.ContentType = "image/png"
                context.Response.ContentLength64 = data.Length
                context.Response.OutputStream.Write(data, 0, data.Length)
            Else
                context.Response.StatusCode = 404
            End If
            Console.WriteLine(context.Request.HttpMethod & " " & context.Request.Url.ToString() & " " & context.Response.StatusCode)
            context.Response.Close()
        Loop
    End Sub
End Module
