Option Strict Off
Option Explicit On

Imports System.Xml

''' <summary>
''' The entry object of the library: holds one vendor definition store, answers the licence
''' questions and creates the message, analyzer, folder-processor, log-file and licence objects,
''' handing itself over to each of them.
''' </summary>
Public Class HL7Vendor

    ''' <summary>
    ''' Vendor definition store: the identity, encoding, table and segment members below all read
    ''' through it, so opening another vendor changes what each of them returns.
    ''' </summary>
    Private VDS As New EHVendorDataClass()
    ''' <summary>
    ''' Licence object created once with this vendor; the constructor links it back here, and every
    ''' licence property and factory check below asks it.
    ''' </summary>
    Private LIC As New ProductLicense()
    ''' <summary>
    ''' Set by ReadLicense so the registration file is read at most once; setting VendorPath puts it
    ''' back to False so the next licence query reads the file again.
    ''' </summary>
    Private blnLicenseRead As Boolean = False
    ''' <summary>
    ''' Counts failed activation attempts; a single failure is enough to refuse every later attempt
    ''' for the life of this object.
    ''' </summary>
    Private nActivationFailures As Long = 0
    Private bInternallyActivated As Boolean = False
    Private m_sLastError As String = ""
    Private m_oUtilities As New HL7Utilities()
    ''' <summary>
    ''' Cache of blank-segment XML keyed by segment name. All access locks on the collection itself,
    ''' and it is emptied whenever a vendor is opened or VendorPath changes, since the cached XML
    ''' belongs to the previous vendor.
    ''' </summary>
    Friend ReadOnly collBlanks As New Microsoft.VisualBasic.Collection()

    Public Sub New()
        ' Links the licence object back to this vendor before any licence query can run.
        LIC.oVendor = Me
        LIC.OpenedByVendor = True
    End Sub

#Region "Errors and utilities"

    Public ReadOnly Property LastError() As String
        Get
            Return m_sLastError
        End Get
    End Property

    Public ReadOnly Property IsError() As Boolean
        Get
            ' Most public members reset the error with SetError("") on entry, so this reflects
            ' only the latest call rather than any earlier failure.
            Return Len(m_sLastError) > 0
        End Get
    End Property

    Private Sub SetError(ByVal sError As String)
        ' Appending "" turns Nothing into "", so LastError never returns Nothing.
        m_sLastError = sError & ""
    End Sub

    Public ReadOnly Property Utilities() As HL7Vendor.HL7Utilities
        Get
            Return m_oUtilities
        End Get
    End Property

    Public Class HL7Utilities
        Public Sub New()
        End Sub

        Public Sub BlockAndWaitFor(ByVal nMilliseconds As Integer)
            ' Blocks the calling thread; -1 waits forever, and any other negative value makes
            ' Thread.Sleep throw ArgumentOutOfRangeException.
            System.Threading.Thread.Sleep(nMilliseconds)
        End Sub
    End Class

#End Region

#Region "Identity and store"

    Public ReadOnly Property VendorID() As String
        Get
            ' Stays "" until the store reports an opened vendor; the encoding properties below
            ' treat this empty ID as "no vendor open" and return "".
            If VDS.VendorInfo.blnOpened Then Return VDS.VendorInfo.VendorGUID
            Return ""
        End Get
    End Property

    Public ReadOnly Property VendorName() As String
        Get
            Return VDS.VendorInfo.VendorName
        End Get
    End Property

    Public ReadOnly Property VendorVersion() As String
        Get
            Return VDS.VendorInfo.VendorVersion
        End Get
    End Property

    Public ReadOnly Property VendorDescription() As String
        Get
            Return VDS.VendorInfo.VendorDescription
        End Get
    End Property

    Public ReadOnly Property VendorAnnotation() As String
        Get
            Return VDS.VendorInfo.Notes
        End Get
    End Property

    Public Property VendorPath() As String
        Get
            Return VDS.VendorPath & ""
        End Get
        Set(ByVal value As String)
            ' Cached blanks are dropped and the licence is marked unread, so both are rebuilt from
            ' the new location on next use.
            ClearBlanks()
            VDS.VendorPath = value & ""
            blnLicenseRead = False
        End Set
    End Property

    Public Function OpenVendor(ByVal strVendorID As String) As Boolean
        ' Resets the error, drops blanks cached for the previous vendor, then copies the store's
        ' error text only when opening fails.
        SetError("")
        ClearBlanks()
        OpenVendor = VDS.OpenVendorByID(strVendorID)
        If Not OpenVendor Then SetError(VDS.LastError)
    End Function

    Public Function OpenVendor(ByVal strVendorName As String, ByVal strVendorVersion As String) As Boolean
        SetError("")
        ClearBlanks()
        OpenVendor = VDS.OpenVendor(strVendorName, strVendorVersion)
        If Not OpenVendor Then SetError(VDS.LastError)
    End Function

    ''' <summary>
    ''' An empty ID means the name and version were not found; the store's error text is copied in
    ''' that case.
    ''' </summary>
    Public Function GetVendorID(ByVal strVendorName As String, ByVal strVendorVersion As String) As String
        SetError("")
        GetVendorID = VDS.GetVendorID(strVendorName, strVendorVersion)
        If Len(GetVendorID) = 0 Then SetError(VDS.LastError)
    End Function

    Public Function CreateVendor(ByVal strNewName As String, ByVal strNewVersion As String, ByVal strSourceVendorID As String, ByVal blnFlag As Boolean, ByVal strNewDescription As String) As String
        SetError("")
        Try
            ' On success the new vendor's ID is returned; on any failure the result is "" and
            ' LastError is set.
            If Not VDS.CloneVendor(strSourceVendorID, strNewName, strNewVersion, strNewDescription) Then
                SetError(VDS.LastError)
                ' Fallback text when the store gives no reason, so a failed clone always leaves
                ' IsError True.
                If Not IsError Then SetError("Unable to create vendor " & strNewName & " " & strNewVersion)
                Return ""
            End If
            ' The lookup uses the trimmed name and version, e.g. " ADT " is looked up as "ADT".
            CreateVendor = VDS.GetVendorID(Trim(strNewName), Trim(strNewVersion))
            If Len(CreateVendor) = 0 Then SetError(VDS.LastError)
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    Public ReadOnly Property VendorsXML() As String
        Get
            SetError("")
            Try
                Dim dt As DataTable = VDS(VDSTableIdentifier.EN_VendorsTable)
                If dt Is Nothing Then SetError(VDS.LastError) : Return ""
                Dim ds As New DataSet("EASYHL7VENDORS")
                ' A DataTable can belong to only one DataSet and Tables.Add throws for a table
                ' that already has one, so a copy is added instead of the store's own table.
                ds.Tables.Add(dt.Copy)
                ' GetXml writes the rows as elements under EASYHL7VENDORS, without a schema.
                Return ds.GetXml
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property SegmentsXML() As String
        Get
            SetError("")
            SegmentsXML = VDS.SegmentsXML
            If Len(SegmentsXML) = 0 Then SetError(VDS.LastError)
        End Get
    End Property

    Public ReadOnly Property SegmentsList() As String
        Get
            SetError("")
            SegmentsList = VDS.SegmentList
            If Len(SegmentsList) = 0 Then SetError(VDS.LastError)
        End Get
    End Property

    Public ReadOnly Property HL7TablesXML() As String
        Get
            ' Gives e.g. <HL7TABLES><TABLE TABLEID="…" TABLENAME="…"/>…</HL7TABLES>, one TABLE
            ' element per row.
            Return RowsToXML(VDSTableIdentifier.EN_TableNames, "HL7TABLES", "TABLE", "", "TableID", "TABLEID", "TableName", "TABLENAME")
        End Get
    End Property

    Public Function HL7DataTypesXML(ByVal strDataType As String) As String
        Dim strFilter As String = ""
        ' With no data type given the filter stays "", and Select("") returns every row, so all
        ' data types are listed.
        If Len(strDataType) > 0 Then strFilter = "HL7Type = " & SQuote(strDataType)
        Return RowsToXML(VDSTableIdentifier.EN_DataTypes, "HL7DATATYPES", "DATATYPE", strFilter, "HL7Type", "HL7TYPE", "Description", "DESCRIPTION")
    End Function

    ' One child element per row of a vendor table, with two columns as attributes.
    Private Function RowsToXML(ByVal enTable As VDSTableIdentifier, ByVal strRoot As String, ByVal strChild As String, ByVal strFilter As String,
                               ByVal strCol1 As String, ByVal strAttr1 As String, ByVal strCol2 As String, ByVal strAttr2 As String) As String
        SetError("")
        Try
            Dim dt As DataTable = VDS(enTable)
            If dt Is Nothing Then SetError(VDS.LastError) : Return ""
            Dim oXML As New MC40XML
            ' Starts from an empty root element and appends one child element per selected row.
            oXML.OpenFromString("<" & strRoot & "></" & strRoot & ">")
            Dim rootElem As XmlElement = oXML.GetRootElement
            ' An invalid filter expression makes Select throw; the Catch below turns that into ""
            ' with LastError set.
            For Each row As DataRow In dt.Select(strFilter)
                Dim ns As XmlElement = oXML.XMLAddNode(rootElem, "<" & strChild & "></" & strChild & ">")
                ' DBNull.ToString gives "", so a null column becomes an empty attribute instead of
                ' failing.
                oXML.SetAttribute(ns, strAttr1, row(strCol1).ToString)
                oXML.SetAttribute(ns, strAttr2, row(strCol2).ToString)
            Next
            Return oXML.XML
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

#End Region

#Region "Encoding characters"

    ''' <summary>
    ''' The four delimiter properties below take characters 1 to 4 of this string; with "^~\&amp;"
    ''' the component delimiter is ^, repeat ~, escape \ and subcomponent &amp;.
    ''' </summary>
    Public ReadOnly Property EncodingChars() As String
        Get
            If Len(VendorID) = 0 Then Return ""
            Return VDS.VendorInfo.EncodingCharacters
        End Get
    End Property

    Public ReadOnly Property FieldSeparator() As String
        Get
            If Len(VendorID) = 0 Then Return ""
            Return VDS.VendorInfo.FieldSeparator
        End Get
    End Property

    Public ReadOnly Property ComponentDelimiter() As String
        Get
            ' Mid returns "" for an empty or too-short string, so every delimiter is "" while no
            ' vendor is open.
            Return Mid(EncodingChars, 1, 1)
        End Get
    End Property

    Public ReadOnly Property RepeatDelimiter() As String
        Get
            Return Mid(EncodingChars, 2, 1)
        End Get
    End Property

    Public ReadOnly Property EscapeDelimiter() As String
        Get
            Return Mid(EncodingChars, 3, 1)
        End Get
    End Property

    Public ReadOnly Property SubComponentDelimiter() As String
        Get
            Return Mid(EncodingChars, 4, 1)
        End Get
    End Property

    Public ReadOnly Property SegmentDelimiter() As String
        Get
            If Len(VendorID) = 0 Then Return ""
            Return VDS.VendorInfo.SOM
        End Get
    End Property

    Public ReadOnly Property BOM() As String
        Get
            If Len(VendorID) = 0 Then Return ""
            Return VDS.VendorInfo.BOM
        End Get
    End Property

    Public ReadOnly Property EOM() As String
        Get
            If Len(VendorID) = 0 Then Return ""
            Return VDS.VendorInfo.EOM
        End Get
    End Property

#End Region

#Region "Blank segments"

    ''' <summary>
    ''' Asks the store for the segment's blank XML and caches it under the segment name; an empty
    ''' result counts as failure and nothing is cached.
    ''' </summary>
    Public Function BlankSegmentXML(ByVal strSegmentName As String, Optional ByVal bIncludeGUID As Boolean = False, Optional ByVal blnForceRebuild As Boolean = False) As String
        SetError("")
        Try
            BlankSegmentXML = VDS.BlankSegmentXML(strSegmentName, bIncludeGUID, blnForceRebuild)
            If Len(BlankSegmentXML) = 0 Then SetError(VDS.LastError) : Exit Function
            SyncLock collBlanks
                ' Collection.Add throws on a duplicate key, so any older entry is removed first
                ' and the fresh XML replaces it.
                If collBlanks.Contains(strSegmentName) Then collBlanks.Remove(strSegmentName)
                collBlanks.Add(BlankSegmentXML, strSegmentName)
            End SyncLock
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    Friend Function SegmentIsCached(ByVal strSegmentName As String) As Boolean
        SyncLock collBlanks
            Return collBlanks.Contains(strSegmentName)
        End SyncLock
    End Function

    Private Sub ClearBlanks()
        SyncLock collBlanks
            collBlanks.Clear()
        End SyncLock
    End Sub

    Friend Sub ClearCachedSegments()
        ClearBlanks()
        ' Clears this object's cache and the store's own cached segment XML, so the next request
        ' rebuilds both.
        VDS.ClearCachedXMLSegments()
    End Sub

    ''' <summary>
    ''' Builds a segment object holding the blank XML and the default value of each field, loading
    ''' the blank into the cache on first use.
    ''' </summary>
    Friend Function GetBlankSegment(ByVal strSegmentName As String) As clsUtilityObject
        Dim oSeg As New clsUtilityObject
        Dim strXML As String = ""

        ' A failed load leaves no cache entry, which the empty-XML branch below reports as an
        ' undefined segment.
        If Not SegmentIsCached(strSegmentName) Then BlankSegmentXML(strSegmentName, True, False)
        SyncLock collBlanks
            If collBlanks.Contains(strSegmentName) Then strXML = collBlanks(strSegmentName)
        End SyncLock

        If Len(strXML) = 0 Then
            ' Only the description is set here; Initialized is not set to True on this path.
            oSeg.segDescription = "Undefined Segment: " & strSegmentName
            Return oSeg
        End If

        Try
            Dim oXML As New MC40XML
            oXML.OpenFromString(strXML)
            Dim rootElem As XmlElement = oXML.GetRootElement
            With oSeg
                .XMLValue = strXML
                .segName = oXML.GetAttributeValue(rootElem, "NAME", "")
                .segDescription = oXML.GetAttributeValue(rootElem, "DESCRIPTION", "")
                ' Val turns a missing or non-numeric FIELDCOUNT into 0, which leaves the field
                ' collection empty.
                .segFieldCount = Val(oXML.GetAttributeValue(rootElem, "FIELDCOUNT", "0"))
                .segID = oXML.GetAttributeValue(rootElem, "ITEMGUID", "")
                .segNotes = oXML.GetAttributeValue(rootElem, "ANNOTATION", "")
                .oCollection1 = New Collection
                ' Fields are 1-based children FIELD1…FIELDn; a missing child adds "" so position i
                ' always matches field i, e.g. FIELDCOUNT 3 with only FIELD1 and FIELD3 gives
                ' (default1, "", default3).
                For i As Long = 1 To .segFieldCount
                    Dim ns As XmlElement = oXML.GetChildNode(rootElem.ChildNodes, "FIELD" & i)
                    If ns Is Nothing Then
                        .oCollection1.Add("")
                    Else
                        .oCollection1.Add(oXML.GetAttributeValue(ns, "DEFAULT", ""))
                    End If
                Next
                .Initialized = True
            End With
        Catch ex As Exception
            ' A parse error is recorded, but the partly filled object is still returned, without
            ' Initialized being set to True here.
            SetError(ex.Message)
        End Try
        Return oSeg
    End Function

#End Region

#Region "Data types and escaping"

    Public Function GetDataType(ByVal strDataTypeName As String) As HL7DataType
        SetError("")
        Try
            Dim ds As DataSet = VDS.GetHL7DataTypeFromCache(strDataTypeName)
            ' An empty or missing result is reported as "not found" and Nothing is returned.
            If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
                SetError("Data Type " & VDS.BracketIt(strDataTypeName) & " not found")
                Return Nothing
            End If
            Dim row As DataRow = ds.Tables(0).Rows(0)
            GetDataType = New HL7DataType
            With GetDataType
                ' Concatenating "" turns DBNull column values into "", and Val("") gives 0
                ' components.
                .Name = row("HL7Type") & ""
                .Description = row("Description") & ""
                .Components = Val(row("MaxComponents") & "")
                .Instructions = row("Instructions") & ""
                .BaseTypeDescription = row("BaseType") & ""
                .m_InternalID = row("ItemGUID") & ""
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function VendorEscData(ByVal strRawData As String) As String
        Dim sEsc As String = EscapeDelimiter
        If Len(sEsc) = 0 Or Len(strRawData) = 0 Then Return strRawData & ""
        ' The escape character is replaced first; replacing it later would also rewrite the escape
        ' characters inserted for the other delimiters.
        VendorEscData = Replace(strRawData, sEsc, eh_Esc("E", sEsc))
        VendorEscData = Replace(VendorEscData, FieldSeparator, eh_Esc("F", sEsc))
        VendorEscData = Replace(VendorEscData, ComponentDelimiter, eh_Esc("S", sEsc))
        VendorEscData = Replace(VendorEscData, SubComponentDelimiter, eh_Esc("T", sEsc))
        VendorEscData = Replace(VendorEscData, RepeatDelimiter, eh_Esc("R", sEsc))
    End Function

    ''' <summary>
    ''' Scans left to right; text between an escape character and the next one is a sequence, e.g.
    ''' with \ as escape "a\F\b" gives "a|b" when | is the field separator.
    ''' </summary>
    Public Function VendorUnEscData(ByVal strData As String, Optional ByVal blnFlag As Boolean = True) As String
        Dim sEsc As String = EscapeDelimiter
        ' Nothing to decode when no vendor is open or the text holds no escape character, so the
        ' input is returned as it is.
        If Len(sEsc) = 0 OrElse InStr(strData & "", sEsc) = 0 Then Return strData & ""
        Dim sb As New System.Text.StringBuilder
        Dim nPos As Integer = 1
        Do While nPos <= Len(strData)
            Dim c As String = Mid(strData, nPos, 1)
            Dim nEnd As Integer = 0
            ' nEnd stays 0 when no closing escape character follows, so a lone escape character is
            ' copied literally.
            If c = sEsc Then nEnd = InStr(nPos + 1, strData, sEsc)
            If nEnd = 0 Then
                sb.Append(c)
                nPos += 1
            Else
                Dim sSeq As String = Mid(strData, nPos + 1, nEnd - nPos - 1)
                Select Case sSeq
                    Case "E" : sb.Append(sEsc)
                    Case "F" : sb.Append(FieldSeparator)
                    Case "S" : sb.Append(ComponentDelimiter)
                    Case "T" : sb.Append(SubComponentDelimiter)
                    Case "R" : sb.Append(RepeatDelimiter)
                    Case Else
                        ' Hex sequences need X plus a nonzero, even count of hex digits; each pair
                        ' becomes one character, e.g. "X4142" gives "AB". Unknown sequences are
                        ' kept unchanged, both escape characters included.
                        If Len(sSeq) > 1 AndAlso UCase(Left(sSeq, 1)) = "X" AndAlso (Len(sSeq) - 1) Mod 2 = 0 AndAlso IsHexString(Mid(sSeq, 2)) Then
                            For i As Integer = 2 To Len(sSeq) Step 2
                                sb.Append(Chr(CInt("&H" & Mid(sSeq, i, 2))))
                            Next
                        Else
                            sb.Append(sEsc & sSeq & sEsc)
                        End If
                End Select
                ' Resumes after the closing escape character, so that character is never taken as
                ' the opener of the next sequence.
                nPos = nEnd + 1
            End If
        Loop
        Return sb.ToString
    End Function

    Private Function IsHexString(ByVal s As String) As Boolean
        For Each c As Char In s
            ' Uri.IsHexDigit accepts 0-9, a-f and A-F only.
            If Not Uri.IsHexDigit(c) Then Return False
        Next
        Return True
    End Function

#End Region

#Region "Factories"

    ' A factory refuses when the computer is not registered or a demo licence has expired.
    Private Function LicenseDenied() As Boolean
        ' Reads the licence once, then refuses when the computer is not registered or a demo
        ' licence has expired, leaving the denial text in LastError.
        SetError("")
        ReadLicense()
        If Not LIC.IsRegistered OrElse (LIC.IsDemo AndAlso LIC.Expired) Then
            SetError(modRegistration.DenyAccessMessage())
            Return True
        End If
        Return False
    End Function

    Private Sub ReadLicense()
        If blnLicenseRead Then Exit Sub
        ' The flag is set before reading, so a failing read is not retried on each call until
        ' VendorPath resets it.
        blnLicenseRead = True
        LIC.ReadRegistrationFile()
    End Sub

    Public Function NewHL7Message(Optional ByVal strHL7Message As String = "") As EasyHL7Message
        ' A refusal returns Nothing with LastError set; the message is parsed only when text is
        ' supplied, and any exception also yields Nothing.
        If LicenseDenied() Then Return Nothing
        Try
            NewHL7Message = New EasyHL7Message(Me)
            NewHL7Message.OpenedByVendor = True
            If Len(strHL7Message) > 0 Then NewHL7Message.CreateFromHL7(strHL7Message)
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    Public Function NewHL7XMLMessage() As EasyHL7XMLMessage
        If LicenseDenied() Then Return Nothing
        ' Unlike NewHL7Message, the factories below have no Try, so an exception from construction
        ' reaches the caller.
        NewHL7XMLMessage = New EasyHL7XMLMessage(Me)
        NewHL7XMLMessage.OpenedByVendor = True
    End Function

    Public Function NewFileAnalyzer() As HL7FileAnalyzer
        If LicenseDenied() Then Return Nothing
        NewFileAnalyzer = New HL7FileAnalyzer
        NewFileAnalyzer.InitObject(Me)
        NewFileAnalyzer.OpenedByVendor = True
    End Function

    Public Function NewFolderProcessor() As HL7FolderProcessor
        If LicenseDenied() Then Return Nothing
        NewFolderProcessor = New HL7FolderProcessor
        NewFolderProcessor.InitObject(Me)
        NewFolderProcessor.OpenedByVendor = True
    End Function

    Public Function NewLogFile() As EasyHL7LogFile
        If LicenseDenied() Then Return Nothing
        Return New EasyHL7LogFile(Me)
    End Function

    ''' <summary>
    ''' Not gated by the licence check, so it works on an unregistered computer; each call reads the
    ''' registration file into a new object separate from this vendor's own LIC.
    ''' </summary>
    Public Function NewProductLicense() As ProductLicense
        SetError("")
        NewProductLicense = New ProductLicense
        NewProductLicense.oVendor = Me
        NewProductLicense.OpenedByVendor = True
        NewProductLicense.ReadRegistrationFile()
    End Function

#End Region

#Region "Licence"

    Public Function HT__09HTActivate(ByVal nDBL As Double) As Boolean
        Try
            ' Once activated, the vendor stays activated; after any failure it stays refused.
            If bInternallyActivated Then Return True
            ' An exception while checking also counts as a failure and records its message in
            ' LastError.
            If nActivationFailures > 0 Then Return False
            If Not modInternalUseOnly.VerifyActivationKey(nDBL) Then
                nActivationFailures += 1
                Return False
            End If
            bInternallyActivated = True
            ' Only this vendor's own licence object is marked; objects from NewProductLicense are
            ' not.
            LIC.ExtendedActivation = True
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            nActivationFailures += 1
            Return False
        End Try
    End Function

    Public ReadOnly Property IsRegistered() As Boolean
        Get
            ' Licence properties read the registration file on first use; LicenseFileName and
            ' ProductID below do not, so they return whatever LIC holds before that read.
            ReadLicense()
            Return LIC.IsRegistered
        End Get
    End Property

    Public ReadOnly Property IsDemo() As Boolean
        Get
            ReadLicense()
            Return LIC.IsDemo
        End Get
    End Property

    Public ReadOnly Property IsDevelopment() As Boolean
        Get
            ReadLicense()
            Return LIC.IsDevelopment
        End Get
    End Property

    Public ReadOnly Property LicenseExpired() As Boolean
        Get
            ReadLicense()
            Return LIC.Expired
        End Get
    End Property

    Public ReadOnly Property LicenseExpiresOn() As String
        Get
            ReadLicense()
            Return LIC.ExpiresOn
        End Get
    End Property

    Public ReadOnly Property LicenseFileName() As String
        Get
            Return LIC.FileName
        End Get
    End Property

    Public ReadOnly Property NeedsNagScreen() As Boolean
        Get
            ' Same value as IsDemo, so the reminder form is needed exactly when the licence is a
            ' demo.
            Return IsDemo
        End Get
    End Property

    Public ReadOnly Property ProductID() As String
        Get
            Return LIC.ProductID
        End Get
    End Property

#End Region

End Class
