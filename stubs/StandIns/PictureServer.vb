' Stand-in for the item picture server (MWeb_URL_Items): GET of any path ending in a file name
' answers that file of DIR, and 404 when DIR holds no such file.
Module PictureServer
    Sub Serve(ByVal port As String, ByVal sDir As String)
        Listen(port, Function(req)
                         Dim sFile As String = IO.Path.Combine(sDir, IO.Path.GetFileName(req.Url.AbsolutePath))
                         Return If(IO.File.Exists(sFile), IO.File.ReadAllBytes(sFile), Nothing)
                     End Function)
    End Sub
End Module
