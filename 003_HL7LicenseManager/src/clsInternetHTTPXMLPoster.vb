Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Posts an XML string to a URL over HTTP and keeps the reply body. Only a missing HTTP response
''' (refused, timed out, bad URL) makes PostXML return False.
''' </summary>
Public Class clsInternetHTTPXMLPoster
    Private _URLToPostTO As String = ""
    Private _XMLToPost As String = ""
    Private _TimeOutSeconds As Integer = 60
    Private _PostResult As String = ""
    Private _InternetConnectionEstablished As Boolean = False
    Private _LocalExceptionOccurred As Boolean = False

    Public Sub New(ByVal strURL As String, ByVal strXML As String)
        _URLToPostTO = strURL
        _XMLToPost = strXML
    End Sub

    Public Property URLToPostTO() As String
        Get
            Return _URLToPostTO
        End Get
        Set(ByVal value As String)
            _URLToPostTO = value
        End Set
    End Property

    Public Property XMLToPost() As String
        Get
            Return _XMLToPost
        End Get
        Set(ByVal value As String)
            _XMLToPost = value
        End Set
    End Property

    Public Property TimeOutSeconds() As Integer
        Get
            Return _TimeOutSeconds
        End Get
        Set(ByVal value As Integer)
            _TimeOutSeconds = value
        End Set
    End Property

    ''' <summary>
    ''' The reply body, or the error text when no response came.
    ''' </summary>
    Public ReadOnly Property PostResult() As String
        Get
            Return _PostResult
        End Get
    End Property

    Public ReadOnly Property InternetConnectionEstablished() As Boolean
        Get
            Return _InternetConnectionEstablished
        End Get
    End Property

    Public ReadOnly Property LocalExceptionOccurred() As Boolean
        Get
            Return _LocalExceptionOccurred
        End Get
    End Property

    ''' <summary>
    ''' The flag is not used. A non-2xx reply still counts as a response and its body is read.
    ''' </summary>
    Public Function PostXML(ByVal blnFlag As Boolean) As Boolean
        _PostResult = ""
        _InternetConnectionEstablished = False
        _LocalExceptionOccurred = False

        Dim oResponse As HttpWebResponse = Nothing
        Try
            Dim oRequest As HttpWebRequest = CType(WebRequest.Create(URLToPostTO), HttpWebRequest)
            Dim intTimeOut As Integer = TimeOutSeconds * 1000
            If intTimeOut <= 0 Then intTimeOut = 60000
            With oRequest
                .Method = "POST"
                .ContentType = "text/xml; charset=utf-8"
                .Timeout = intTimeOut
                .ReadWriteTimeout = intTimeOut
                .Proxy = Nothing
                .KeepAlive = False
            End With

            Dim bytBody() As Byte = New UTF8Encoding(False).GetBytes(XMLToPost & "")
            oRequest.ContentLength = bytBody.Length
            Using oStream As Stream = oRequest.GetRequestStream()
                oStream.Write(bytBody, 0, bytBody.Length)
            End Using

            Try
                oResponse = CType(oRequest.GetResponse(), HttpWebResponse)
            Catch wex As WebException
                If wex.Response Is Nothing Then Throw
                oResponse = CType(wex.Response, HttpWebResponse)
            End Try

        Catch ex As Exception
            _LocalExceptionOccurred = True
            _PostResult = ex.Message
            Return False
        End Try

        _InternetConnectionEstablished = True
        Try
            Using oReader As New StreamReader(oResponse.GetResponseStream(), Encoding.UTF8)
                _PostResult = oReader.ReadToEnd()
            End Using
        Catch ex As Exception
            ' A response arrived but its body could not be read: the caller sees an empty reply.
            _LocalExceptionOccurred = True
            _PostResult = ""
        Finally
            oResponse.Close()
        End Try
        Return True
    End Function

End Class
