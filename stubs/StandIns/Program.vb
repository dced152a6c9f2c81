' Stand-ins for two servers that cannot be had here, listening on 127.0.0.1:
'   StandIns.exe sms PORT FILE   the SMS gateway: records each message and answers its number
'   StandIns.exe webdb PORT      the web database service: runs the SQL through the program's DBFunctions
'   StandIns.exe pictures PORT DIR   the item picture server: answers the files of DIR
Module Program
    Sub Main(ByVal args() As String)
        If args(0) = "sms" Then
            SmsGateway.Serve(args(1), args(2))
        ElseIf args(0) = "pictures" Then
            PictureServer.Serve(args(1), args(2))
        Else
            WebDBService.Serve(args(1))
        End If
    End Sub

    ''' <summary>
    ''' Answers each request on 127.0.0.1:port with the reply that answer gives for it: a text, the
    ''' bytes of a file, or Nothing for 404.
    ''' </summary>
    Sub Listen(ByVal port As String, ByVal answer As Func(Of HttpListenerRequest, Object))
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim reply As Object
            Try
                reply = answer(ctx.Request)
            Catch ex As Exception
                reply = ex.Message
            End Try
            If reply Is Nothing Then ctx.Response.StatusCode = 404 : reply = "Not found"
            Dim body() As Byte = If(TypeOf reply Is Byte(), reply, Text.Encoding.UTF8.GetBytes(reply))
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub
End Module
