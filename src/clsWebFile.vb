' Downloads one remote file to a local path in fixed-size blocks, reporting the running byte count
' through an optional callback. The request address is the base URL, then test/ when TestMode is
' on, then the web file name, joined with no separator, so the base URL needs its own trailing
' slash. The Download overloads only copy their arguments into the properties and call the
' parameterless Download, so values such as TimeOut and TestMode carry over into later calls that
' do not pass them. FileSize asks the same address for its length.
Imports System.IO
Imports System.Net
Public Class clsWebFile
    ''' <summary>
    ''' Invoked after each written block with the running total as sender and an empty EventArgs.
    ''' </summary>
    Private _oDownloadingFile As System.EventHandler

    Private _strURL As String = ""
    Private _strWebFileName As String = ""
    Private _strLocalFileName As String = ""
    ''' <summary>
    ''' Request timeout in milliseconds, as HttpWebRequest.Timeout expects; both constructors
    ''' default it to 1800000, which is 30 minutes.
    ''' </summary>
    Private _nTimeOut As Integer = 0
    Private _strErrorMessage As String = ""
    Private _bTestMode As Boolean = False
    ''' <summary>
    ''' Used as the upper bound of the read buffer, which in Visual Basic makes it 1025 bytes long,
    ''' and as the divisor in FileSize.
    ''' </summary>
    Private _nBlockSize As Integer = 1024

    Public Sub New()
        _strURL = ""
        _strWebFileName = ""
        _strLocalFileName = ""
        _nTimeOut = 1800000
        _bTestMode = False
    End Sub
    Public Sub New(ByVal pstrURL As String, ByVal pstrWebFileName As String, ByVal pstrLocalFileName As String, Optional pnTimeOut As Integer = 1800000, Optional pbTestmode As Boolean = False)
        _strURL = pstrURL
        _strWebFileName = pstrWebFileName
        _strLocalFileName = pstrLocalFileName
        _nTimeOut = pnTimeOut
        _bTestMode = pbTestmode
    End Sub

    ''' <summary>
    ''' Returns the bytes written. An empty remote file and a failed transfer both return 0, so
    ''' callers tell them apart by ErrorMessage. Errors from the request, the response or creating
    ''' the local file are thrown rather than recorded.
    ''' </summary>
    Public Function Download() As ULong
        Dim lFileSize As ULong
        Dim oArgs As New System.EventArgs

        _strErrorMessage = ""

        Dim strRequestUrl As String = _strURL
        If TestMode Then strRequestUrl &= "test/"
        strRequestUrl &= _strWebFileName
        Dim oReq As HttpWebRequest = CType(HttpWebRequest.Create(strRequestUrl), HttpWebRequest)

        Dim oStream As Stream = Nothing
        ' Proxy set to Nothing sends the request directly, skipping any system proxy; KeepAlive
        ' off and the short idle time keep connections from lingering after the download.
        oReq.ServicePoint.ConnectionLimit = 40
        oReq.KeepAlive = False
        oReq.Timeout = _nTimeOut
        oReq.Proxy = Nothing
        oReq.ServicePoint.MaxIdleTime = 5000

        Dim oResp As HttpWebResponse = oReq.GetResponse()
        Dim oStrm As Stream = oResp.GetResponseStream()
        Try
            ' Any existing local file is removed first, with failures ignored, because CreateNew
            ' below refuses to open a file that already exists.
            System.IO.File.Delete(_strLocalFileName)
        Catch
        End Try
        Dim buff(_nBlockSize) As Byte
        Dim oFS As FileStream
        Try
            ' If the file cannot be created, the response is closed before the exception goes to
            ' the caller.
            oFS = New FileStream(_strLocalFileName, FileMode.CreateNew)
        Catch
            oResp.Close()
            Throw
        End Try
        Dim nBytesRead As Integer = 0
        Do
            Try
                nBytesRead = oStrm.Read(buff, 0, buff.Length)
                If nBytesRead = 0 Then Exit Do
                oFS.Write(buff, 0, nBytesRead)
                lFileSize += nBytesRead
                ' The sender is the cumulative count, e.g. 2050 after two full blocks of 1025
                ' bytes.
                If Not _oDownloadingFile Is Nothing Then _oDownloadingFile.Invoke(lFileSize, oArgs)
            Catch ex As Exception
                ' A failed read or write leaves a partial file: it is removed and 0 returned, so no
                ' caller takes it for a download.
                _strErrorMessage = ex.Message
                lFileSize = 0
                Exit Do
            End Try
        Loop
        oFS.Close()
        oResp.Close()
        oStrm.Close()
        oReq.Abort()
        If _strErrorMessage.Length > 0 Then System.IO.File.Delete(_strLocalFileName)
        System.GC.Collect()
        Return lFileSize
    End Function

    ''' <summary>
    ''' Uses one name for both the remote file and the local copy.
    ''' </summary>
    Public Function Download(ByVal pstrURL As String, ByVal pstrFileName As String) As ULong
        URL = pstrURL
        WebFileName = pstrFileName
        LocalFileName = pstrFileName
        Return Download()
    End Function
    Public Function Download(ByVal pstrURL As String, ByVal pstrFileName As String, ByVal pbTestMode As Boolean) As ULong
        URL = pstrURL
        WebFileName = pstrFileName
        LocalFileName = pstrFileName
        TestMode = pbTestMode
        Return Download()
    End Function
    Public Function Download(ByVal pstrURL As String, ByVal pstrWebFileName As String, ByVal pstrLocalFileName As String) As ULong
        URL = pstrURL
        WebFileName = pstrWebFileName
        LocalFileName = pstrLocalFileName
        Return Download()
    End Function
    Public Function Download(ByVal pstrURL As String, ByVal pstrWebFileName As String, ByVal pstrLocalFileName As String, ByVal pbTestMode As Boolean) As ULong
        URL = pstrURL
        WebFileName = pstrWebFileName
        LocalFileName = pstrLocalFileName
        TestMode = pbTestMode
        Return Download()
    End Function

    Public Function Download(ByVal pstrURL As String, ByVal pstrWebFileName As String, ByVal pstrLocalFileName As String, ByVal pnTimeOut As Integer) As ULong
        URL = pstrURL
        WebFileName = pstrWebFileName
        LocalFileName = pstrLocalFileName
        TimeOut = pnTimeOut
        Return Download()
    End Function
    Public Function Download(ByVal pstrURL As String, ByVal pstrWebFileName As String, ByVal pstrLocalFileName As String, ByVal pnTimeOut As Integer, ByVal pbTestMode As Boolean) As ULong
        URL = pstrURL
        WebFileName = pstrWebFileName
        LocalFileName = pstrLocalFileName
        TimeOut = pnTimeOut
        TestMode = pbTestMode
        Return Download()
    End Function
    Public Property DownloadingFile As System.EventHandler
        Get
            Return _oDownloadingFile
        End Get
        Set(ByVal value As System.EventHandler)
            _oDownloadingFile = value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage As String
        Get
            Return _strErrorMessage
        End Get
    End Property
    ''' <summary>
    ''' Reports the length in whole 1024-byte blocks, not bytes: a ContentLength of 5000 gives 4.
    ''' Any failure returns 0. It issues a full GET and disposes the response after reading the
    ''' length header.
    ''' </summary>
    Public Function FileSize() As ULong
        Dim nFileSize As ULong = 0
        Try
            Dim strRequestUrl As String = _strURL
            If TestMode Then strRequestUrl &= "test/"
            strRequestUrl &= _strWebFileName
            Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(strRequestUrl)
            req.Method = "GET"

            Using res As WebResponse = req.GetResponse()
                nFileSize = Int(res.ContentLength / _nBlockSize)
            End Using

        Catch ex As Exception

        End Try
        Return nFileSize
    End Function
    Public Property LocalFileName As String
        Get
            Return _strLocalFileName
        End Get
        Set(ByVal value As String)
            _strLocalFileName = value
        End Set
    End Property
    Public Property TestMode As Boolean
        Get
            Return _bTestMode
        End Get
        Set(ByVal value As Boolean)
            _bTestMode = value
        End Set
    End Property
    Public Property TimeOut As Integer
        Get
            Return _nTimeOut
        End Get
        Set(ByVal value As Integer)
            _nTimeOut = value
        End Set
    End Property
    Public Property URL As String
        Get
            Return _strURL
        End Get
        Set(ByVal value As String)
            _strURL = value
        End Set
    End Property
    Public Property WebFileName As String
        Get
            Return _strWebFileName
        End Get
        Set(ByVal value As String)
            _strWebFileName = value
        End Set
    End Property
End Class
