Option Strict Off
Option Explicit On

Imports System.Text

''' <summary>
''' Sends bodiless POST requests to the configured web service and returns either the reply text or
''' a data table.
''' </summary>
Module WebDBFunctions


    ''' <summary>
    ''' Returns "" when no service is set, the exception message if the request stream cannot be
    ''' opened, otherwise the reply body.
    ''' </summary>
    Function ExecSQLWeb(ByVal m_url) As String

        Dim reply As String
        Dim sUrl As String
        Dim iSendErr As Integer
        Dim webRequest As Net.HttpWebRequest

        If Len(Trim$(sPref_webservice)) <= 0 Then Return ""

        sDBFErr = 0
        sDBFErrMsg = ""
        ' For example, "svc", "app" and "run?id=5" give "svc/app/run?id=5".
        sUrl = sPref_webservice & "/" & SWebProjPath & "/" & m_url


        '  initialization
        reply = ""
        iSendErr = 0

        'Defining request to be used.
        Dim sBody As String = ""

        Dim requestWriter As IO.StreamWriter = Nothing

        'Defining use of proper method(POST), content-length(0) and content type.
        '//This is important
        webRequest = Net.HttpWebRequest.Create(sUrl)
        'Setting method incase not defined above.
        webRequest.Method = "POST"
        'Setting content length
        webRequest.ContentLength = Encoding.UTF8.GetByteCount(sBody)
        'Setting content type.
        webRequest.ContentType = "application/x-www-form-urlencoded"


        reply = "Query Executed Successfully!"

        Try
            ' A failure here is counted in iSendErr and returned as text instead of being thrown.
            requestWriter = New IO.StreamWriter(webRequest.GetRequestStream)

            requestWriter.Write(sBody)
        Catch ex As Exception
            iSendErr = iSendErr + 1
            reply = ex.Message
        End Try
        ' Keeps the form responsive while the request is in flight.
        Application.DoEvents()

        ' Closing the writer ends the zero-length body before GetResponse is called.
        If requestWriter IsNot Nothing Then requestWriter.Close()


        'Sending Web Request.
        If iSendErr <= 0 Then

            ' Get response  
            Dim response As Net.HttpWebResponse = webRequest.GetResponse()
            Using reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
                'Reading completion from post request.
                reply = reader.ReadToEnd()

                reader.Close()
            End Using

        End If

        Return reply

    End Function


    ''' <summary>
    ''' Reads the reply as XML and returns its first table, or an empty table when no service is
    ''' set.
    ''' </summary>
    Function GetDataWeb(ByVal m_url) As DataTable

        Dim dTable As DataTable = New DataTable
        Dim reply As String
        Dim repString As String
        Dim requestWriter As IO.StreamWriter
        Dim iSendErr As Integer
        Dim webRequest As Net.HttpWebRequest
        Dim sBody As String
        Dim sUrl As String
        Dim dset As DataSet
        Dim sr As System.IO.StringReader

        If Len(Trim$(sPref_webservice)) <= 0 Then Return dTable

        sDBFErr = 0
        sDBFErrMsg = ""
        sUrl = sPref_webservice & "/" & SWebProjPath & "/" & m_url


        '  initialization
        iSendErr = 0

        'Defining request to be used.
        sBody = ""
        requestWriter = Nothing
        'Defining use of proper method(POST), content-length(0) and content type.
        '//This is important
        webRequest = Net.HttpWebRequest.Create(sUrl)
        'Setting method incase not defined above.
        webRequest.Method = "POST"
        'Setting content length
        webRequest.ContentLength = Encoding.UTF8.GetByteCount(sBody)
        'Setting content type.
        webRequest.ContentType = "application/x-www-form-urlencoded"

        ' The connection is closed after each call rather than reused.
        webRequest.KeepAlive = False

        reply = "Query Executed Successfully!"


        Try
            requestWriter = New IO.StreamWriter(webRequest.GetRequestStream)

            ' Writing post data.
            requestWriter.Write(sBody)


        Catch ex As Exception

            iSendErr = iSendErr + 1
            reply = ex.Message
        End Try
        Application.DoEvents()
        ' A request that could not be sent is reported as such, not parsed as a reply.
        If iSendErr > 0 Then sDBFErr = 1 : sDBFErrMsg = reply : Return dTable

        'Sending Web Request.
        If iSendErr <= 0 Then

            requestWriter.Close()
            ' Get response  
            Dim response As Net.HttpWebResponse = webRequest.GetResponse()
            Using reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream())
                'Reading completion from post request.
                reply = reader.ReadToEnd()
                reader.Close()
            End Using
        End If

        ' Line breaks are removed before the reply is parsed as XML.
        repString = Replace(reply, vbCrLf, "")

        sr = New System.IO.StringReader(repString)
        dset = New DataSet
        dset.ReadXml(sr)

        ' Any further tables in the reply are dropped; a reply with no table gives an empty one.
        If dset.Tables.Count > 0 Then dTable = dset.Tables(0)

        Return dTable

    End Function


End Module
