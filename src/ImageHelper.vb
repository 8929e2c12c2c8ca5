Imports System.Drawing.Imaging
Imports System.IO

Public Class ImageHelper

    ''' <summary>
    ''' Saves the image into a memory stream in the requested format and returns the bytes as Base64
    ''' text. No return type is declared, so callers receive an Object.
    ''' </summary>
    Public Shared Function ImageToBase64String(image As Image, imageFormat As ImageFormat)

        Using ms As MemoryStream = New MemoryStream()
            image.Save(ms, imageFormat)
            Dim base64String = Convert.ToBase64String(ms.ToArray())
            ms.Close()
            Return base64String
        End Using

    End Function

    ''' <summary>
    ''' Turns Base64 text back into a Bitmap. Invalid Base64 makes Convert.FromBase64String throw
    ''' FormatException before any image is built.
    ''' </summary>
    Public Shared Function ImageFromBase64String(base64 As String)

        Using ms = New MemoryStream(Convert.FromBase64String(base64))
            ' A copy, so the image does not depend on the stream closed below.
            Dim img = New Bitmap(Image.FromStream(ms))
            ms.Close()
            Return img
        End Using

    End Function

End Class
