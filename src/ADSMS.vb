Imports System.Net
Imports System.Web

Module ADSMS
    ''' <summary>
    ''' Hands the message to the SMS gateway named in the settings and returns its reply, or the
    ''' error text when the gateway cannot be reached.
    ''' </summary>
    Function SendSMS(ByVal mobile As String, ByVal mask As String, ByVal msg As String) As String
        Try
            Using wc As New WebClient
                Return wc.DownloadString(sSMSGateway & "?to=" & HttpUtility.UrlEncode(mobile) & "&mask=" & HttpUtility.UrlEncode(mask) & "&msg=" & HttpUtility.UrlEncode(msg))
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Module
