Module WebModule
    ''' <summary>
    ''' URL prefix of the item pictures, from the settings.
    ''' </summary>
    Public MWeb_URL_Items As String = ""
End Module
