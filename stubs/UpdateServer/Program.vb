' Stands in for the vendor's update site (http://updates.example/...): serves the files of a folder over HTTP; clients reach it as their proxy.
' Usage: mono UpdateServer.exe FOLDER PORT   (request path /A/B.txt is FOLDER/A/B.txt; the host asked for is ignored)
Module Program
    Sub Main(ByVal args() As String)
        Dim root As String = Path.GetFullPath(args(0))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("Serving " & root & " on port " & args(1))
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim file As String = Path.GetFullPath(Path.Combine(root, Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath).TrimStart("/"c)))
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.RawUrl)
            Try
                If file.StartsWith(root) AndAlso IO.File.Exists(file) Then
                    Dim data As Byte() = IO.File.ReadAllBytes(file)
                    ctx.Response.ContentLength64 = data.Length
                    ctx.Response.OutputStream.Write(data, 0, data.Length)
                Else
                    ctx.Response.StatusCode = 404
                End If
                ctx.Response.Close()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub
End Module
