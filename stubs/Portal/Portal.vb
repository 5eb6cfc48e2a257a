' Stand-in for the catalogue portal and the update server (web servers not available here): serves the files of a folder on 127.0.0.1, with basic authentication when a user and password are given.
' Command line: Portal.exe <port> <folder> [<user> <password>]; prints one line when ready and runs until killed.
Module Server

    Sub Main(args As String())
        Dim folder = args(1)
        Dim login = If(args.Length >= 4, "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(args(2) & ":" & args(3))), Nothing)
        Dim prefix = "http://127.0.0.1:" & args(0) & "/"
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("listening on " & prefix)
        Do
            Dim context = listener.GetContext()
            Dim response = context.Response
            Try
                Dim file = IO.Path.Combine(folder, Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart("/"c))
                If login IsNot Nothing AndAlso context.Request.Headers("Authorization") <> login Then
                    response.StatusCode = 401
                    response.AddHeader("WWW-Authenticate", "Basic realm=""Portal""")
                ElseIf IO.File.Exists(file) Then
                    Using stream = IO.File.OpenRead(file)
                        response.ContentLength64 = stream.Length
                        stream.CopyTo(response.OutputStream)
                    End Using
                Else
                    response.StatusCode = 404
                End If
                response.Close()
            Catch ex As Exception
                ' A client that breaks off a download must not end the server.
                Console.Error.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

End Module
