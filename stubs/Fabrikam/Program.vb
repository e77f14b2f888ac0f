' Stands in for the Fabrikam web server: answers each request with the file of a folder at the
' request's path, or 404. Usage: Fabrikam.exe PORT FOLDER
Module Program
    Sub Main(ByVal args() As String)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Do
            Dim context = listener.GetContext()
            Dim file = IO.Path.Combine(args(1), context.Request.Url.AbsolutePath.TrimStart("/"c))
            If IO.File.Exists(file) Then
                Dim data = IO.File.ReadAllBytes(file)
                context.Response.OutputStream.Write(data, 0, data.Length)
            Else
                context.Response.StatusCode = 404
            End If
            context.Response.Close()
        Loop
    End Sub
End Module
