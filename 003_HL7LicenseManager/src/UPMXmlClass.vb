' Wraps a single XmlDocument with loaders from a string, a UTF-8 string, a stream and a file, plus
' a save routine and helpers to read and write attributes and append elements. Every loader and
' XMLAddNode clears the previous error first, then records any exception message through SetError,
' so IsError and LastError describe the latest such call. SetAttribute and Save record failures
' without clearing, so an older error can remain visible. Loading replaces the document's content,
' and XML returns only the root element's markup.
Imports System.Xml
Imports System.IO
Friend Class UPMXmlClass
    Private _Document As New XmlDocument
    Private _ISError As Boolean = False
    Private _LastError As String = ""

    Public Sub New()
        ' Turns off resolution of external resources such as DTDs and external entities for
        ' everything this document loads.
        _Document.XmlResolver = Nothing
    End Sub

    Public Function OpenFromString(ByVal strXMLValue As String) As Boolean
        Dim t As System.IO.StringReader = Nothing
        Try
            Dim vTrim As String = strXMLValue.Trim
            ClearErrors()
            ' Anything shorter than four characters after trimming is rejected before parsing.
            If Len(vTrim) < 4 Then
                SetError("Invalid XML")
                Return False
            End If
            ' One wrapping double quote is stripped at each end, checked separately, e.g. "<a/>"
            ' in quotes becomes <a/>.
            If Left(vTrim, 1) = Chr(34) Then vTrim = Mid(vTrim, 2).Trim
            If Right(vTrim, 1) = Chr(34) Then vTrim = Left(vTrim, Len(vTrim) - 1).Trim

            _Document.LoadXml(vTrim)
            ' Success is judged by the XML property, i.e. a non-empty outer XML of the root after
            ' loading.
            Return Len(XML) > 0
        Catch ex As Exception
            SetError(ex.Message)
            If t IsNot Nothing Then
                Try
                    t.Close()
                Catch ex2 As Exception
                End Try
            End If
            Return False
        End Try
    End Function

    Public Function OpenFromUTF8String(ByVal strXMLValue As String) As Boolean
        Dim t As System.IO.StringReader = Nothing
        Try
            Dim vTrim As String = strXMLValue.Trim
            ClearErrors()
            If Len(vTrim) < 4 Then
                SetError("Invalid XML")
                Return False
            End If
            If Left(vTrim, 1) = Chr(34) Then vTrim = Mid(vTrim, 2).Trim
            If Right(vTrim, 1) = Chr(34) Then vTrim = Left(vTrim, Len(vTrim) - 1).Trim

            With _Document
                ' The text is turned into UTF-8 bytes and read back through a StreamReader rather
                ' than passed to LoadXml.
                Dim sr As New StreamReader(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(vTrim)))
                .Load(sr)
                sr.Close()
            End With
            Return Len(XML) > 0
        Catch ex As Exception
            SetError(ex.Message)
            If t IsNot Nothing Then
                Try
                    t.Close()
                Catch ex2 As Exception
                End Try
            End If
            Return False
        End Try
    End Function

    Public Function StringToStream(ByVal layoutString As String) As Stream
        'send back a stream to layout.xml 
        If String.IsNullOrEmpty(layoutString) Then
            Return Nothing
        Else

            ' The writer is left undisposed because disposing it would also close the MemoryStream
            ' that is returned.
            Dim sw As New StreamWriter(New MemoryStream())

            sw.Write(layoutString)
            sw.Flush()

            ' The stream's position is left at the end of the written text, so a reader must seek
            ' to 0 before OpenFromStream can parse it.
            Return sw.BaseStream
        End If
    End Function

    Public Function OpenFromStream(ByVal oStream As Stream) As Boolean
        Try
            ClearErrors()
            _Document.Load(oStream)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    Public Function OpenFromFile(ByVal strFileName As String) As Boolean
        Try
            ClearErrors()
            ' This check runs first so a missing file gives a plain message instead of a load
            ' exception.
            If Not IO.File.Exists(strFileName) Then
                SetError("File not found")
                Return False
            End If

            _Document.Load(strFileName)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With overwrite on, an existing file is replaced only after the document has been saved
    ''' beside it, so a failed save leaves the old file.
    ''' </summary>
    Public Function Save(ByVal strFileName As String, Optional ByVal blnOverWriteIfExists As Boolean = True) As Boolean
        Try
            Dim FileExists As Boolean = IO.File.Exists(strFileName)
            With _Document
                If blnOverWriteIfExists Then
                    If IO.File.Exists(strFileName) Then
                        ' Example: for data.xml the temporary file is data.xml.<32 hex digits>.tmp
                        ' in the same folder, so the later Move stays within one directory.
                        Dim strTempFile As String = strFileName & "." & Guid.NewGuid().ToString("N") & ".tmp"
                        .Save(strTempFile)
                        IO.File.Delete(strFileName)
                        IO.File.Move(strTempFile, strFileName)
                        Return True
                    End If
                ElseIf FileExists Then
                    ' With overwrite off, an existing file is an error and is left untouched.
                    SetError("File already exists!")
                    Return False
                End If
                ' This is reached only when the file does not exist yet, whatever the overwrite
                ' setting.
                .Save(strFileName)
            End With
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    Friend Function GetAttributeValue(ByVal iNode As XmlElement, ByVal strAttribute As String, Optional ByVal strDefaultValue As String = "") As String
        Try
            ' Unlike GetAttribute, an exception here yields an empty string instead of
            ' strDefaultValue.
            Return GetAttribute(iNode, strAttribute, strDefaultValue)
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    Public Function GetAttribute(ByVal iNode As XmlElement, ByVal strAttribute As String, Optional ByVal strDefaultValue As String = "") As String
        Try
            With iNode
                ' The name is tried as given, then in upper case, then in lower case: for "Id" it
                ' matches Id, ID or id, but not iD.
                If .HasAttribute(strAttribute) Then
                    Return .Attributes(strAttribute).InnerText
                ElseIf .HasAttribute(strAttribute.ToUpper) Then
                    Return .Attributes(strAttribute.ToUpper).InnerText
                ElseIf .HasAttribute(strAttribute.ToLower) Then
                    Return .Attributes(strAttribute.ToLower).InnerText
                Else
                    Return strDefaultValue
                End If
            End With
        Catch ex As Exception
            ' A Nothing node lands here and yields the default.
            Return strDefaultValue
        End Try
    End Function

    Public Function SetAttribute(ByVal iNode As XmlElement, ByVal strAttribute As String, ByVal strValue As String) As Boolean
        Try
            ' XmlElement.SetAttribute adds the attribute or replaces its value; an invalid name
            ' throws and is recorded as the error.
            iNode.SetAttribute(strAttribute, strValue)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' strXML must be a single well-formed element. Its root element is imported because nodes
    ''' cannot move between documents; a leading declaration or comment is dropped.
    ''' </summary>
    Public Function XMLAddNode(ByVal ixmlParent As Xml.XmlElement, ByVal strXML As String) As Xml.XmlElement
        Try
            ClearErrors()
            Dim node As XmlNode
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.LoadXml(strXML)
            node = _Document.ImportNode(doc.DocumentElement, True)
            doc = Nothing
            ' AppendChild returns the appended node, which is the imported copy owned by this
            ' document.
            Return ixmlParent.AppendChild(node)
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function GetRootChildren() As XmlNodeList
        Try
            ' With no document loaded the root is Nothing, so this access throws and the error is
            ' recorded; ChildNodes also includes text and comment nodes.
            Return GetRootElement.ChildNodes
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function GetRootElement() As XmlElement
        Try
            ' DocumentElement is Nothing before anything is loaded, and that case returns Nothing
            ' without setting an error.
            Return _Document.DocumentElement()
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Property XML() As String
        Get
            Try
                ' OuterXml of the root omits any XML declaration; with no root the exception path
                ' returns an empty string.
                Return _Document.DocumentElement.OuterXml
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' OpenFromString's result is discarded here, so failures show only through IsError and
            ' LastError.
            OpenFromString(Value)
        End Set
    End Property

    Public Sub ClearErrors()
        Try
            SetError("")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetError(strMessage As String)
        Try
            _LastError = strMessage
            ' The flag follows the message, so SetError with an empty string is how ClearErrors
            ' resets both.
            _ISError = Len(_LastError) <> 0
        Catch ex As Exception
        End Try
    End Sub

    Public ReadOnly Property IsError As Boolean
        Get
            Return _ISError
        End Get
    End Property

    Public ReadOnly Property LastError As String
        Get
            Return _LastError
        End Get
    End Property

End Class
