Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Xml

''' <summary>
''' Posts XML to a web service and records the outcome in flags that every Execute call overwrites.
''' </summary>
Public Class myXMLPoster

    ''' <summary>
    ''' The round-trip time is PingFinishTime minus PingStartTime, e.g. a start at 10:00:00.2 and a
    ''' finish at 10:00:01.7 gives 1.5 seconds.
    ''' </summary>
    Private _PingStartTime As Date = Date.Now
    Private _PingFinishTime As Date = Date.Now
    Private _InternetConnectionEstablished As Boolean
    Private _WebServiceRespondedWithXML As Boolean
    Private _WebServiceRespondedWithAnException As Boolean
    ''' <summary>
    ''' This is in seconds and is used whenever Execute is given no positive timeout.
    ''' </summary>
    Private _WebServiceTimeout As Integer = 60
    Private _MyWebException As New HTWebServiceExceptionClass()
    Private _XMLResult As String = ""
    Private _RawResult As String = ""

    Public Property PingStartTime() As Date
        Get
            Return _PingStartTime
        End Get
        Set(ByVal Value As Date)
            _PingStartTime = Value
        End Set
    End Property
    Public Property PingFinishTime() As Date
        Get
            Return _PingFinishTime
        End Get
        Set(ByVal Value As Date)
            _PingFinishTime = Value
        End Set
    End Property
    Public Property InternetConnectionEstablished() As Boolean
        Get
            Return _InternetConnectionEstablished
        End Get
        Set(ByVal Value As Boolean)
            _InternetConnectionEstablished = Value
        End Set
    End Property
    Public Property WebServiceRespondedWithXML() As Boolean
        Get
            Return _WebServiceRespondedWithXML
        End Get
        Set(ByVal Value As Boolean)
            _WebServiceRespondedWithXML = Value
        End Set
    End Property
    Public Property WebServiceRespondedWithAnException() As Boolean
        Get
            Return _WebServiceRespondedWithAnException
        End Get
        Set(ByVal Value As Boolean)
            _WebServiceRespondedWithAnException = Value
        End Set
    End Property
    Public Property WebServiceTimeout() As Integer
        Get
            Return _WebServiceTimeout
        End Get
        Set(ByVal Value As Integer)
            _WebServiceTimeout = Value
        End Set
    End Property
    Public Property MyWebException() As HTWebServiceExceptionClass
        Get
            Return _MyWebException
        End Get
        Set(ByVal Value As HTWebServiceExceptionClass)
            _MyWebException = Value
        End Set
    End Property
    Public Property XMLResult() As String
        Get
            Return _XMLResult
        End Get
        Set(ByVal value As String)
            _XMLResult = value
        End Set
    End Property
    Public Property RawResult() As String
        Get
            Return _RawResult
        End Get
        Set(ByVal value As String)
            _RawResult = value
        End Set
    End Property

    ''' <summary>
    ''' Clears every result first so a failed call never leaves data from the previous call behind.
    ''' </summary>
    Private Sub ResetDataForPosting()
        Try
            'Reset our flags
            XMLResult = ""
            MyWebException.Clear()
            ' Reset explicitly so an earlier local failure is not reported again.
            MyWebException.IsLocalException = False
            RawResult = ""
            WebServiceRespondedWithAnException = False
            InternetConnectionEstablished = False
            WebServiceRespondedWithXML = False
            PingStartTime = Date.Now
            PingFinishTime = Date.Now

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the reply is well-formed XML. A True result can still be a server
    ''' exception document, so callers must also check WebServiceRespondedWithAnException.
    ''' </summary>
    Public Function Execute(ByVal strURLToPostTo As String, ByVal strXmlToPost As String, _
        Optional ByVal strExpectedRootName As String = "", Optional ByVal intWebServiceTimeout As Integer = 0) As Boolean

        Try
            ResetDataForPosting()
            Dim myPoster As New clsInternetHTTPXMLPoster(strURLToPostTo, strXmlToPost)

            Dim intTimeOut As Integer = 0
            ' A timeout of zero or less falls back to the WebServiceTimeout property.
            If intWebServiceTimeout > 0 Then
                intTimeOut = intWebServiceTimeout
            Else
                intTimeOut = WebServiceTimeout
            End If

            'Added some code for when we are pinging the front page
            Dim strXML As String = strXmlToPost
            ' An empty body is replaced by a minimal root element so a well-formed document is
            ' always sent.
            If Len(strXmlToPost) = 0 Then strXML = "<ANY></ANY>"

            With myPoster
                .TimeOutSeconds = intTimeOut
                .URLToPostTO = strURLToPostTo
                .XMLToPost = strXML
                PingStartTime = Date.Now
                PingFinishTime = Date.Now

                If Not (.PostXML(True)) Then
                    'No Internet connection
                    PingFinishTime = Date.Now
                    RawResult = .PostResult
                    ' The catch block uses the same code 99112, and IsLocalException stays False
                    ' here, so that flag is what tells the two cases apart.
                    MyWebException.SetException("Error connecting to secure server", "SecureDataPost()", RawResult, 99112)
                    Return False
                End If

                'At this point we have a connection to the internet
                PingFinishTime = Date.Now
                RawResult = myPoster.PostResult
                'We have something.. but it may be an exception, our own XML structure or good XML from a 3rd party
                'We can at least verify that some data was posted.

                InternetConnectionEstablished = .InternetConnectionEstablished
                If Not InternetConnectionEstablished Then
                    'This is odd but we should anticipate it... maybe a DNS situation
                    MyWebException.SetException("Unable to verify internet connection", "SecureDataPost()", RawResult, 55431)
                    Return False
                End If

                If Len(RawResult) = 0 Then
                    'Well we have an internet connection but no XML was returned
                    'We should have gotten an exception but.. this happens
                    '.. we should always get something even if it is an exception
                    MyWebException.SetException("No data returned from secure server", "SecureDataPost()", "", 99331)
                    ' The poster's own local-exception state is carried over only for the
                    ' empty-reply case.
                    MyWebException.IsLocalException = myPoster.LocalExceptionOccurred
                    Return False
                End If

                ' The root check is a case-insensitive prefix test. For "License", a reply must
                ' start with "<LICENSE", so a leading XML declaration or whitespace fails it.
                If Not Len(strExpectedRootName) = 0 Then
                    Dim sCheck As String = "<" & strExpectedRootName.ToUpper
                    Dim sTmp As String = VBLeft(RawResult, Len(sCheck)).ToUpper
                    If sTmp.ToUpper <> sCheck Then
                        'not the right XML.. for historical reasons ..if an exception is thrown.. it could be XML then
                        Dim strExceptionCheck As String = "<EXCEPTION"
                        ' Exception documents are let through here so the parse below can read
                        ' their error attributes.
                        If VBLeft(RawResult, Len(strExceptionCheck)).ToUpper = strExceptionCheck Then
                            'Do nothing... allow processing to continue.. we got an exception
                        Else
                            WebServiceRespondedWithXML = False
                            ' Set True even though this is not a server exception document.
                            WebServiceRespondedWithAnException = True
                            MyWebException.SetException("Invalid XML returned from the Web Server", "SecureDataPost()", RawResult, 99911)
                            Return False
                        End If
                    End If
                End If
            End With


            'Potential states at this point...
            'We have a connection
            'We have data
            'but what is it...
            '1)              Raw data that needs to be checked for correctness
            '2)              if we checked and it is good XML
            '                                a)      it could be an exception thrown from our web server
            '                                b)      it could be good data which this routine simply hands off
            '                                        to another property for the calling routine to deal with

            'Use UPMXmlClass to verify it is XML

            Dim XMLPsmxml As UPMXmlClass = New UPMXmlClass
            '1) Is the Raw Data good XML
            If XMLPsmxml.OpenFromString(RawResult) Then
                ' XMLResult is filled only once the reply parses.
                WebServiceRespondedWithXML = True
                'We have XML saved. it should contain either * an exception or * STD structure
                XMLResult = RawResult
            Else
                'Not good or valid XML
                MyWebException.SetException("Invalid data returned. Verify internet connection and secure server status", "SecureDataPost()", RawResult, 99113)
                WebServiceRespondedWithAnException = True
                WebServiceRespondedWithXML = False
                Return False
            End If

            '2) we have good XML so now what is it?
            '.. an exception or something we are to process or just return

            'Grab the root element and check whether it is an exception or good data
            Dim myElement As XmlElement = XMLPsmxml.GetRootElement()
            Dim strElemName As String = myElement.Name.ToUpper

            ' * an exception thrown document...
            If strElemName = "EXCEPTION" Then
                'This is an Exception Doc.. we need to return this
                WebServiceRespondedWithAnException = True
                Dim strMethod As String = XMLPsmxml.GetAttribute(myElement, "METHOD", "")
                Dim strAdditional As String = XMLPsmxml.GetAttribute(myElement, "ADDITIONAL", "")
                Dim strErrorMessage As String = XMLPsmxml.GetAttribute(myElement, "ERRORMESSAGE", "")
                ' A missing ERRORCODE gives "0", and -1 is passed as the fallback for a code that
                ' is not a number.
                Dim strErrorCode As String = XMLPsmxml.GetAttribute(myElement, "ERRORCODE", "0")
                MyWebException.SetException(strErrorMessage, strMethod, strAdditional, ConvertToInteger(strErrorCode, -1))

            Else
                WebServiceRespondedWithAnException = False
            End If

            'Clean up our XML Processor
            XMLPsmxml = Nothing

            ' Reached for both good data and server exception documents.
            Return True

        Catch ex As Exception
            XMLResult = ""
            InternetConnectionEstablished = False
            WebServiceRespondedWithXML = False
            WebServiceRespondedWithAnException = True
            ' Any unexpected error is reported as a local exception with code 99112.
            MyWebException.SetException(ex.Message, "SecureDataPost()", "Local Exception", 99112)
            MyWebException.IsLocalException = True
            Return False
        End Try
    End Function


End Class
