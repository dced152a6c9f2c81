' Stand-in for the SMS gateway: GET ?to=&mask=&msg= appends "number<TAB>mask<TAB>text" to FILE and
' answers with that message's line number in the file.
Module SmsGateway
    Sub Serve(ByVal port As String, ByVal sFile As String)
        Listen(port, Function(req)
                         Dim q = req.QueryString
                         SyncLock sFile
                             IO.File.AppendAllText(sFile, q("to") & vbTab & q("mask") & vbTab & Replace(q("msg"), vbLf, " ") & vbLf)
                             Return CStr(IO.File.ReadAllLines(sFile).Length)
                         End SyncLock
                     End Function)
    End Sub
End Module
