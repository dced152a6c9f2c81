Imports System.IO

Module ImageHelper
    ''' <summary>
    ''' The image encoded in the given format, as base64 text for a data URI.
    ''' </summary>
    Function ImageToBase64String(ByVal img As Image, ByVal fmt As Imaging.ImageFormat) As String
        Using ms As New MemoryStream
            img.Save(ms, fmt)
            Return Convert.ToBase64String(ms.ToArray)
        End Using
    End Function
End Module
