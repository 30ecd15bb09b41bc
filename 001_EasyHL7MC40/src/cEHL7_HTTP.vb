Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Posts activation requests to the vendor's web service and returns its XML reply. The
''' service address is read from the host program's configuration (appSettings key
''' EasyHL7ActivationURL, a value ending in "?Action="). A reply whose root is EXCEPTION is a
''' failure: its ERRORMESSAGE becomes LastError.
''' </summary>
Friend Class cEHL7_HTTP
    ''' <summary>
    ''' True only while Post runs; the Finally block resets it even when the request throws.
    ''' </summary>
    Private m_blnBusy As Boolean = False
    Private m_sLastError As String = ""

    Public Sub New()
    End Sub

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return m_blnBusy
        End Get
    End Property

    Public ReadOnly Property LastError() As String
        Get
            Return m_sLastError
        End Get
    End Property

    Public ReadOnly Property MyActionURL() As String
        Get
            Return System.Configuration.ConfigurationManager.AppSettings("EasyHL7ActivationURL") & ""
        End Get
    End Property

    Public Function Post(ByVal strURL As String, ByVal strXML As String, ByVal strCaption As String) As String
        m_sLastError = ""
        ' Refuses before any network traffic when either the target or the configured service
        ' address is empty.
        If Len(strURL) = 0 OrElse Len(MyActionURL) = 0 Then m_sLastError = "No activation service address is configured." : Return ""
        m_blnBusy = True
        Try
            ' WebRequest.Create returns an HttpWebRequest only for http and https addresses; any
            ' other scheme fails the conversion, and the Catch below reports that.
            Dim oRequest As HttpWebRequest = WebRequest.Create(strURL)
            oRequest.Method = "POST"
            oRequest.ContentType = "text/xml; charset=utf-8"
            Dim bData() As Byte = Encoding.UTF8.GetBytes(strXML & "")
            ' ContentLength must be set before GetRequestStream; HttpWebRequest rejects the change
            ' once the request has started.
            oRequest.ContentLength = bData.Length
            Using oStream As Stream = oRequest.GetRequestStream()
                oStream.Write(bData, 0, bData.Length)
            End Using
            Dim strReply As String
            ' GetResponse throws a WebException for error statuses, so such replies end in the
            ' Catch with its message in LastError.
            Using oResponse As WebResponse = oRequest.GetResponse()
                Using oReader As New StreamReader(oResponse.GetResponseStream(), Encoding.UTF8)
                    strReply = oReader.ReadToEnd()
                End Using
            End Using
            Dim oXML As New MC40XML
            ' Only a reply that opens as XML with an EXCEPTION root counts as a refusal; any other
            ' reply is returned unchanged.
            If oXML.OpenFromString(strReply) AndAlso UCase(oXML.GetRootElement.Name) = "EXCEPTION" Then
                m_sLastError = oXML.GetAttributeValue(oXML.GetRootElement, "ERRORMESSAGE", "The server refused the request.")
                Return ""
            End If
            Return strReply
        Catch ex As Exception
            m_sLastError = ex.Message
            Return ""
        Finally
            m_blnBusy = False
        End Try
    End Function

    ' A reply that is not a refusal is the service's answer: for PostSQL the rows, in the form
    ' that Recordset.Save writes.
    Public Function PostSQL(ByVal strSQL As String, ByRef rs As ADODB.Recordset, ByVal strCaption As String) As Boolean
        Dim strReply As String = PostSQLText("POSTSQL", strSQL, strCaption)
        If Len(m_sLastError) > 0 Then Return False
        ' Recordset.Open reads a file, so the reply goes through a temp file that Finally deletes
        ' even on failure; if Open throws, rs is left as a new unopened recordset.
        Dim strFile As String = Path.GetTempFileName()
        Try
            File.WriteAllText(strFile, strReply)
            rs = New ADODB.Recordset
            rs.Open(strFile)
            Return True
        Catch ex As Exception
            m_sLastError = ex.Message
            Return False
        Finally
            File.Delete(strFile)
        End Try
    End Function

    Public Function PostExecSQL(ByVal strSQL As String, ByVal strCaption As String) As Boolean
        ' The reply text is discarded; success means only that no error was recorded.
        PostSQLText("POSTEXECSQL", strSQL, strCaption)
        Return Len(m_sLastError) = 0
    End Function

    Private Function PostSQLText(ByVal strAction As String, ByVal strSQL As String, ByVal strCaption As String) As String
        ' SecurityElement.Escape turns <, >, &, " and ' into entities, so e.g. "a<b" becomes
        ' "a&lt;b" and cannot break the SQL element.
        Return Post(MyActionURL & strAction, "<SQL>" & System.Security.SecurityElement.Escape(strSQL) & "</SQL>", strCaption)
    End Function
End Class
