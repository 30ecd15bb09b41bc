''' <summary>
''' Wraps one XmlDocument held in _Document, which OpenFromString, OpenFromFile or the XML setter
''' load, the lookup, attribute and append methods read and edit, and Save writes back out. Each
''' load clears XmlResolver, so external resources referenced by the markup are not fetched.
''' Failures are not thrown: most methods record the exception message through SetError and return
''' False, Nothing or a default, so callers check IsError and LastError afterwards. Only the open
''' methods and XMLAddNode reset the error state first, so any other call leaves an earlier error in
''' place until ClearErrors runs.
''' </summary>
Public Class MC40XML
    Private _Document As New Xml.XmlDocument
    Private _ISError As Boolean = False
    Private _LastError As String = ""
    Public Function OpenFromString(ByVal strXML As String) As Boolean
        Try
            ClearErrors()
            _Document.XmlResolver = Nothing
            _Document.LoadXml(strXML)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Public Function GetChildNode(ByVal ndList As Xml.XmlNodeList, ByVal strNodeName As String) As Xml.XmlElement
        Try
            Dim iFound As Integer
            Dim strKeyValue As String
            ' Only the requested name has spaces turned into underscores, and both sides are
            ' uppercased, so "Patient Name" matches an element named PATIENT_NAME or patient_name.
            ' The first match in list order wins; no match, or a null list, gives Nothing without
            ' recording an error.
            strKeyValue = strNodeName.ToString.ToUpper.Replace(" ", "_")
            For iFound = 0 To ndList.Count - 1
                If ndList.Item(iFound).Name.ToString.ToUpper = strKeyValue Then
                    Return ndList.Item(iFound)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function   'GetChildNode

    Public Function OpenFromFile(ByVal strFileName As String) As Boolean
        Try
            ClearErrors()
            If System.IO.File.Exists(strFileName) = False Then
                SetError("File not found")
                Return False
            End If
            _Document.XmlResolver = Nothing
            _Document.Load(strFileName)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Public Function Save(ByVal strFileName As String, Optional ByVal blnOverWriteIfExists As Boolean = True) As Boolean
        Try
            Dim blnExists As Boolean
            blnExists = System.IO.File.Exists(strFileName)
            With _Document
                If blnOverWriteIfExists = True Then
                    If System.IO.File.Exists(strFileName) Then
                        ' The format "N" gives 32 hex digits with no hyphens. Writing a uniquely
                        ' named temp file first means a failure during serialization leaves the
                        ' existing file untouched; it is replaced only after the full write
                        ' succeeds.
                        Dim strTempFile As String = strFileName & "." & Guid.NewGuid().ToString("N") & ".tmp"
                        .Save(strTempFile)
                        System.IO.File.Delete(strFileName)
                        System.IO.File.Move(strTempFile, strFileName)
                        Return True
                    End If
                ElseIf blnExists Then
                    SetError("File already exists!")
                    Return False
                End If
                .Save(strFileName)
            End With
            Return True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function  'Save

    ''' <summary>
    ''' Does the same lookup as GetAttribute but can only be called from within the assembly.
    ''' </summary>
    Friend Function GetAttributeValue(ByVal iNode As Xml.XmlElement, ByVal strAttribute As String, Optional ByVal strDefaultValue As String = "") As String
        Try
            Return GetAttribute(iNode, strAttribute, strDefaultValue)
        Catch ex As Exception
            SetError(ex.Message)
            Return strDefaultValue
        End Try
    End Function        'GetAttributeValue
    Public Function GetAttribute(ByVal iNode As Xml.XmlElement, ByVal strAttribute As String, Optional ByVal strDefaultValue As String = "") As String
        Try
            With iNode
                ' Tries the exact name, then all uppercase, then all lowercase. Asking for "Id"
                ' finds "Id", "ID" or "id", but not "iD". A null node lands in the catch and gives
                ' the default.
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
        Catch
            Return strDefaultValue
        End Try
    End Function        'GetAttribute

    Public Function SetAttribute(ByVal iNode As Xml.XmlElement, ByVal strAttribute As String, ByVal strValue As String) As Boolean
        Try
            ' Uses the name exactly as given, unlike the case-tolerant GetAttribute, so setting
            ' "ID" on an element that has "id" adds a second attribute.
            iNode.SetAttribute(strAttribute, strValue)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function    'setAttribute


    Public Function XMLAddNode(ByVal ixmlParent As Xml.XmlElement, ByVal strXML As String) As Xml.XmlElement
        Try
            Dim xmlFragment As Xml.XmlDocument
            Dim xmlNode As Xml.XmlNode
            ClearErrors()
            xmlFragment = New Xml.XmlDocument
            xmlFragment.XmlResolver = Nothing
            ' Markup that fails to parse, including text with more than one root, throws here and
            ' is recorded as an error.
            xmlFragment.LoadXml(strXML)
            ' The node must be imported to belong to this document before it can be appended. Only
            ' the fragment's root element is taken, and anything else is dropped.
            xmlNode = _Document.ImportNode(xmlFragment.DocumentElement, True)
            xmlFragment = Nothing
            ' ixmlParent must belong to _Document, because the imported node is owned by it; a
            ' parent from another document makes AppendChild throw.
            Return ixmlParent.AppendChild(xmlNode)
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function        'XMLAddNode

    Public Function GetRootChildren() As Xml.XmlNodeList
        Try
            ' Before any load, DocumentElement is Nothing, so this throws and Nothing is returned
            ' with the error recorded. The list also holds text and comment nodes, not just
            ' elements.
            Return GetRootElement.ChildNodes
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try

    End Function    'GetRootChildren
    Public Function GetRootElement() As Xml.XmlElement
        Try
            Return _Document.DocumentElement
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function    'GetRootElement

    Public Property XML() As String
        Get
            Try
                ' Gives only the root element's markup, without the XML declaration or anything
                ' else outside the root.
                Return _Document.DocumentElement.OuterXml
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' The result of the load is discarded, so a caller must check IsError after setting
            ' this.
            OpenFromString(value)
        End Set
    End Property

    Public Sub ClearErrors()
        Try
            SetError("")
        Catch ex As Exception
        End Try
    End Sub    'ClearErrors
    Private Sub SetError(ByVal strMessage As String)
        Try
            _LastError = strMessage
            ' IsError comes from the message length, which is why ClearErrors passing an empty
            ' string resets both fields.
            _ISError = (Len(_LastError) <> 0)
        Catch ex As Exception

        End Try
    End Sub      'SetError
    Public ReadOnly Property IsError() As Boolean
        Get
            Return _ISError
        End Get
    End Property
    Public ReadOnly Property LastError() As String
        Get
            Return _LastError
        End Get
    End Property

End Class
