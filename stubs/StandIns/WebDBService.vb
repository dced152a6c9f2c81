Imports OEUPDTSLS_IXVOTIA

' Stand-in for the web database service: /PATH/getdata?sql= answers the rows as DataSet XML and
' /PATH/execsql?sql= answers "" or the error text, running the SQL through the program's own
' DBFunctions on the connection of its settings.
Module WebDBService
    Sub Serve(ByVal port As String)
        DLLModule.LoadSettings()
        DLLModule.sPref_webservice = ""
        Listen(port, Function(req)
                         Dim sql As String = req.QueryString("sql")
                         If req.Url.AbsolutePath.EndsWith("/execsql") Then Return DBFunctions.exec_sql(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, sql)
                         Dim ds As New DataSet("Reply")
                         ds.Tables.Add(DBFunctions.getdata(DBFunctions.dsnCompType, DBFunctions.dsnCompStr, sql))
                         Dim sw As New IO.StringWriter
                         ds.WriteXml(sw, XmlWriteMode.WriteSchema)
                         Return sw.ToString
                     End Function)
    End Sub
End Module
