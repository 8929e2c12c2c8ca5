Imports System.Net

Module WebModule

    Public MSystem_FTP_HostName As String = "ftp://ftp.vendor-updates.example"
    Public MSystem_FTP_UserName As String = "ftpuser@vendor-updates.example"
    Public MSystem_FTP_Password As String = "<FTP_PASSWORD>"

    Public sPref_webservice As String = "http://updates.vendor-updates.example"
    Public SWebProjPath As String = "smarterp"

    Public MFTP_HostName_Docs As String = ""

    Public MFTP_UserName_Docs As String = ""

    Public MFTP_Password_Docs As String = ""

    Public MWeb_URL_Docs As String = ""

    Public MFTP_HostName_items As String = ""

    Public MFTP_UserName_items As String = ""

    Public MFTP_Password_items As String = ""

    Public MWeb_URL_Items As String = ""

    ''' <summary>
    ''' Names match the OAuth 2.0 password-grant token fields, so renaming them changes the request.
    ''' </summary>
    Public Class JSON_Post
        Property username As String
        Property password As String
        Property client_id As String
        Property client_secret As String
        Property grant_type As String
    End Class

    ''' <summary>
    ''' Totals are strings here, while line items hold Double amounts, so callers format totals
    ''' themselves.
    ''' </summary>
    Public Class Invoice

        Property InvoiceNumber As String
        Property POSID As String
        Property USIN As String
        Property DateTime As String
        Property BuyerPNTN As String
        Property BuyerCNIC As String
        Property BuyerName As String
        Property BuyerPhoneNumber As String
        Property PaymentMode As String
        Property TotalSaleValue As String
        Property TotalQuantity As String
        Property TotalBillAmount As String
        Property TotalTaxCharged As String
        Property Discount As String
        Property FurtherTax As String
        Property InvoiceType As String
        Property RefUSIN As String

        Public Items As New List(Of InvoiceItems)

    End Class
    Public Class InvoiceItems
        Property ItemCode As String
        Property ItemName As String
        Property Quantity As String
        Property TotalAmount As Double
        Property SaleValue As Double
        Property TaxCharged As Double
        Property TaxRate As Double
        Property PCTCode As String
        Property Discount As Double
        Property FurtherTax As Double
        Property InvoiceType As Integer
        Property RefUSIN As String

    End Class

    Public Function DownloadFile(ByVal downloadpath As String, ByVal ftpuri As String, ByVal ftpusername As String, ByVal ftppassword As String) As String
        Dim srcFTPuri = ftpuri
        Dim myWebClient As New WebClient()
        Dim filepath As String = downloadpath
        myWebClient.Credentials = New NetworkCredential(ftpusername, ftppassword)

        ' DownloadData runs outside the Try, so a failed transfer throws to the caller. Only
        ' errors while writing the local file come back as the returned message.
        Dim contentBytes() As Byte = myWebClient.DownloadData(srcFTPuri)
        Dim newFile As System.IO.FileStream = Nothing
        Try
            ' File.Create truncates an existing file at this path, so a previous download is
            ' replaced.
            newFile = System.IO.File.Create(filepath)
            newFile.Write(contentBytes, 0, contentBytes.Length)
            newFile.Close()
        Catch ex As Exception
            If newFile IsNot Nothing Then newFile.Close()
            Return ex.Message
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns an empty string on success, otherwise the exception message. The local file is
    ''' opened before the Try, so a missing file throws instead.
    ''' </summary>
    Public Function UploadFile(ByVal _FileName As String, ByVal _UploadPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String) As String
        Dim _FileInfo As New System.IO.FileInfo(_FileName)

        ' Create FtpWebRequest object from the Uri provided
        Dim _FtpWebRequest As System.Net.FtpWebRequest = CType(System.Net.FtpWebRequest.Create(New Uri(_UploadPath)), System.Net.FtpWebRequest)

        ' Provide the WebPermission Credintials
        _FtpWebRequest.Credentials = New System.Net.NetworkCredential(_FTPUser, _FTPPass)

        ' By default KeepAlive is true, where the control connection is not closed
        ' after a command is executed.
        _FtpWebRequest.KeepAlive = False

        ' set timeout for 20 seconds
        _FtpWebRequest.Timeout = 20000

        ' Specify the command to be executed.
        _FtpWebRequest.Method = System.Net.WebRequestMethods.Ftp.UploadFile

        ' Specify the data transfer type.
        _FtpWebRequest.UseBinary = True

        ' Notify the server about the size of the uploaded file
        _FtpWebRequest.ContentLength = _FileInfo.Length

        ' The buffer size is set to 2kb
        Dim buffLength As Integer = 2048
        ' VB array bounds are inclusive, so this gives exactly 2048 bytes.
        Dim buff(buffLength - 1) As Byte

        ' Opens a file stream (System.IO.FileStream) to read the file to be uploaded
        Dim _FileStream As System.IO.FileStream = _FileInfo.OpenRead()
        Dim strError As String = ""
        Try
            ' Stream to which the file to be upload is written
            Dim _Stream As System.IO.Stream = _FtpWebRequest.GetRequestStream()


            ' Read from the file stream 2kb at a time
            Dim contentLen As Integer = _FileStream.Read(buff, 0, buffLength)

            ' Till Stream content ends
            Do While contentLen <> 0
                ' Write Content from the file stream to the FTP Upload Stream
                _Stream.Write(buff, 0, contentLen)
                ' A zero-byte read marks end of file. Shorter reads write only contentLen bytes,
                ' so the last partial chunk is not padded. An empty file sends no data.
                contentLen = _FileStream.Read(buff, 0, buffLength)
            Loop

            ' Close the file stream and the Request Stream
            _Stream.Close()
            _Stream.Dispose()
            _FileStream.Close()
            _FileStream.Dispose()

        Catch ex As Exception
            strError = ex.Message
            ' The request, with its stream, is aborted and the file released.
            _FtpWebRequest.Abort()
            _FileStream.Close()
        End Try
        Return strError
    End Function
    Public Function IsConnectionAvailable() As Boolean

        Dim objUrl As New System.Uri("http://www.google.com/")
        Dim objWebReq As System.Net.WebRequest
        objWebReq = System.Net.WebRequest.Create(objUrl)
        ' Clearing the proxy tests a direct connection rather than the system proxy route.
        objWebReq.Proxy = Nothing
        Dim objResp As System.Net.WebResponse
        Try
            ' GetResponse also throws on HTTP error statuses, so any non-success reply counts as
            ' unreachable. The call can block for the request's default timeout.
            objResp = objWebReq.GetResponse
            objResp.Close()

            objWebReq = Nothing
            Return True
        Catch ex As Exception

            objWebReq = Nothing
            Return False

        End Try

    End Function

End Module
