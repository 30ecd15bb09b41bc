' Loads a license activation request, either from clipboard text or from a Base64-encoded file,
' and turns it into properties plus an RTF summary report. Both constructors decode the text,
' parse it with UPMXmlClass and pass the parsed object to ReadKeyXML, whose result becomes
' IsValidKeyXML. ReadKeyXML reads the outer request, decrypts its inner payload with the request
' GUID and copies account data from the shared license manager. It then checks the customer's
' activations for the same computer key and finally calls GenerateKeyReport. GenerateKeyReport
' writes every report line through LabelData and also computes KFKeysAvailable, so that value only
' exists after a read reaches it. Failures found by the constructors go through SetError, while
' failures inside ReadKeyXML and GenerateKeyReport are shown in message boxes instead.
Imports System.Data
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports HL7LicenseManager.clsMyLicenseManager
Imports EasyHL7MC40_UI
Imports EasyHL7MC40_UI.RTFBuilder
Imports EasyHL7MC40_UI.Win32API
Public Class clsActivationKeyFile

    'Primary Properties for Object
    Private _FileName As String = ""
    ''' <summary>
    ''' Neither constructor assigns this; it only holds a value a caller sets.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property
    Private _ActivationKeyXML As String = ""
    ''' <summary>
    ''' After a successful ReadKeyXML this holds the decrypted inner XML, not the outer request
    ''' document. It is reset to an empty string when ReadKeyXML throws.
    ''' </summary>
    Public Property ActivationKeyXML() As String
        Get
            Return _ActivationKeyXML
        End Get
        Set(ByVal value As String)
            _ActivationKeyXML = value
        End Set
    End Property
    Private _KFActivationKeyReport As String = ""
    ''' <summary>
    ''' RTF text built by GenerateKeyReport. It is emptied at the start of each read and after any
    ''' report failure.
    ''' </summary>
    Public Property KFActivationKeyReport() As String
        Get
            Return _KFActivationKeyReport
        End Get
        Set(ByVal Value As String)
            _KFActivationKeyReport = Value
        End Set
    End Property

    'Exposed Key Properties
    Private _KFUserComment As String
    Friend Property KFUserComment() As String
        Get
            Return _KFUserComment
        End Get
        Set(ByVal Value As String)
            _KFUserComment = Value
        End Set
    End Property
    Private _KFUserNote As String
    Friend Property KFUserNote() As String
        Get
            Return _KFUserNote
        End Get
        Set(ByVal Value As String)
            _KFUserNote = Value
        End Set
    End Property
    Private _KFContactName As String
    Friend Property KFContactName() As String
        Get
            Return _KFContactName
        End Get
        Set(ByVal Value As String)
            _KFContactName = Value
        End Set
    End Property
    Private _KFContactPhone As String
    Friend Property KFContactPhone() As String
        Get
            Return _KFContactPhone
        End Get
        Set(ByVal Value As String)
            _KFContactPhone = Value
        End Set
    End Property
    Private _KFContactEmail As String
    Friend Property KFContactEmail() As String
        Get
            Return _KFContactEmail
        End Get
        Set(ByVal Value As String)
            _KFContactEmail = Value
        End Set
    End Property
    Private _KFLicenseFileTitle As String
    Friend Property KFLicenseFileTitle() As String
        Get
            Return _KFLicenseFileTitle
        End Get
        Set(ByVal Value As String)
            _KFLicenseFileTitle = Value
        End Set
    End Property
    Private _KFGUID As String
    ''' <summary>
    ''' Read from the outer ACTIVATION element and used as the decryption key for the inner payload,
    ''' so an empty value makes ReadKeyXML reject the request.
    ''' </summary>
    Friend Property KFGUID() As String
        Get
            Return _KFGUID
        End Get
        Set(ByVal Value As String)
            _KFGUID = Value
        End Set
    End Property
    Private _KFProductName As String
    Friend Property KFProductName() As String
        Get
            Return _KFProductName
        End Get
        Set(ByVal Value As String)
            _KFProductName = Value
        End Set
    End Property
    Private _KFComputerKey As String
    Friend Property KFComputerKey() As String
        Get
            Return _KFComputerKey
        End Get
        Set(ByVal Value As String)
            _KFComputerKey = Value
        End Set
    End Property
    Private _KFComputerName As String
    Friend Property KFComputerName() As String
        Get
            Return _KFComputerName
        End Get
        Set(ByVal Value As String)
            _KFComputerName = Value
        End Set
    End Property
    Private _KFProductID As String
    Friend Property KFProductID() As String
        Get
            Return _KFProductID
        End Get
        Set(ByVal Value As String)
            _KFProductID = Value
        End Set
    End Property
    Private _KFProductFamily As String
    Friend Property KFProductFamily() As String
        Get
            Return _KFProductFamily
        End Get
        Set(ByVal Value As String)
            _KFProductFamily = Value
        End Set
    End Property
    Private _KFExpiresOn As Date
    ''' <summary>
    ''' Parsed with CDate from the decrypted EXPIRESON attribute, so the accepted text follows the
    ''' current culture's date parsing.
    ''' </summary>
    Friend Property KFExpiresOn() As Date
        Get
            Return _KFExpiresOn
        End Get
        Set(ByVal Value As Date)
            _KFExpiresOn = Value
        End Set
    End Property
    Private _KFExpired As Boolean = False
    ''' <summary>
    ''' Not read from the request: set when KFExpiresOn is earlier than the current date and time.
    ''' </summary>
    Friend Property KFExpired() As Boolean
        Get
            Return _KFExpired
        End Get
        Set(ByVal value As Boolean)
            _KFExpired = value
        End Set
    End Property
    Private _KFUseLegacyProductID As Boolean
    Friend Property KFUseLegacyProductID() As Boolean
        Get
            Return _KFUseLegacyProductID
        End Get
        Set(ByVal Value As Boolean)
            _KFUseLegacyProductID = Value
        End Set
    End Property
    Private _KFProductVersion As String
    Friend Property KFProductVersion() As String
        Get
            Return _KFProductVersion
        End Get
        Set(ByVal value As String)
            _KFProductVersion = value
        End Set
    End Property
    Private _KFAccountNumber As String
    Friend Property KFAccountNumber() As String
        Get
            Return _KFAccountNumber
        End Get
        Set(ByVal value As String)
            _KFAccountNumber = value
        End Set
    End Property
    Private _KFAccountCustomerID As String
    Friend Property KFAccountCustomerID() As String
        Get
            Return _KFAccountCustomerID
        End Get
        Set(ByVal value As String)
            _KFAccountCustomerID = value
        End Set
    End Property
    Private _KFAccountContact As String
    Friend Property KFAccountContact() As String
        Get
            Return _KFAccountContact
        End Get
        Set(ByVal value As String)
            _KFAccountContact = value
        End Set
    End Property
    Private _KFAccountCompany As String
    Friend Property KFAccountCompany() As String
        Get
            Return _KFAccountCompany
        End Get
        Set(ByVal value As String)
            _KFAccountCompany = value
        End Set
    End Property
    Private _KFKeysAvailable As Integer = 0
    ''' <summary>
    ''' Computed in GenerateKeyReport as licenses owned minus keys granted across the product
    ''' family, clamped at zero. It stays 0 until a report has been built.
    ''' </summary>
    Friend Property KFKeysAvailable() As Integer
        Get
            Return _KFKeysAvailable
        End Get
        Set(ByVal value As Integer)
            _KFKeysAvailable = value
        End Set
    End Property
    Private _KFHasPriorInstallations As Boolean = False
    ''' <summary>
    ''' Derived by ReadKeyXML: True when the customer's activation table already holds a row with
    ''' this request's computer key.
    ''' </summary>
    Friend Property KFHasPriorInstallations() As Boolean
        Get
            Return _KFHasPriorInstallations
        End Get
        Set(ByVal value As Boolean)
            _KFHasPriorInstallations = value
        End Set
    End Property
    'Error Handling
    Private m_bIsError As Boolean = False
    Private m_sLastError As String = ""
    ''' <summary>
    ''' Clearing works because SetError treats an empty message as no error. The True result is
    ''' returned as an untyped Object.
    ''' </summary>
    Public Function ClearErrors()
        SetError("")
        Return True
    End Function
    ''' <summary>
    ''' Untyped, so callers receive the message as Object.
    ''' </summary>
    Public ReadOnly Property LastError()
        Get
            Return m_sLastError
        End Get
    End Property
    ''' <summary>
    ''' Untyped, so callers receive the flag as Object.
    ''' </summary>
    Public ReadOnly Property IsError()
        Get
            Return m_bIsError
        End Get
    End Property
    Public Sub SetError(ByVal sError As String)
        m_sLastError = sError
        ' The Length is converted implicitly to Boolean. Any non-empty message gives True and an
        ' empty one gives False, so SetError("") also resets the flag.
        m_bIsError = sError.Length
    End Sub

    'Status
    Public Property IsValidKeyXML As Boolean = False

    ''' <summary>
    ''' The Boolean argument only selects this overload; its value is never read. The clipboard text
    ''' is expected to be a Base64-encoded request.
    ''' </summary>
    Public Sub New(ByVal BlnLoadFromClipboard As Boolean)
        Try
            Dim sRawKey As String = System.Windows.Forms.Clipboard.GetText
            ' Clipboard.GetText yields an empty string when the clipboard holds no text, so that
            ' case stops here before any decoding.
            If Len(sRawKey) = 0 Then
                SetError("Invalid key on the clipboard")
                Return
            End If
            ' The request travels as Base64 text, so it has to be decoded before it can be parsed
            ' as XML.
            Dim sKeyXML As String = ModMain.MyLicenseManager.Local_DecodeBase64(sRawKey)
            Dim oXML As UPMXmlClass = New UPMXmlClass()
            ' The decoded text must parse as XML before ReadKeyXML can walk it.
            If Not oXML.OpenFromString(sKeyXML) Then
                SetError("Invalid Activate Request XML file")
                Return
            End If
            IsValidKeyXML = ReadKeyXML(oXML)
        Catch expn As Exception
            ' Exceptions are shown but not passed to SetError, so IsError stays False while
            ' IsValidKeyXML also stays False.
            MessageBox.Show(expn.Message, "Error:Inializing")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the clipboard constructor, except that the encoded text is read from a file.
    ''' </summary>
    Public Sub New(ByVal sFileName As String)
        Try
            ' A missing file is recorded through SetError before any read is attempted.
            If Not IsFile(sFileName) Then
                SetError("File not found")
                Return
            End If
            Dim mgr As EHStringManagerType = ReadBase64FileToString(sFileName, 264000L)
            ' ReadBase64FileToString reports failure through its result object, so Success is
            ' checked and sLastError copied before StringOut is used.
            If Not mgr.Success Then
                SetError(mgr.sLastError)
                Return
            End If
            Dim sKeyXML As String = ModMain.MyLicenseManager.Local_DecodeBase64(mgr.StringOut)
            Dim oXML As UPMXmlClass = New UPMXmlClass()
            If Not oXML.OpenFromString(sKeyXML) Then
                SetError("Invalid Activate Request XML file")
                Return
            End If
            IsValidKeyXML = ReadKeyXML(oXML)
        Catch expn As Exception
            ' As in the clipboard constructor, an exception only shows a message and leaves
            ' IsValidKeyXML False.
            MessageBox.Show(expn.Message, "Error:Inializing")
        End Try
    End Sub
    ''' <summary>
    ''' Reads the outer request, decrypts and reloads the inner key document, fills the properties,
    ''' then builds the report. It returns False on a structural problem or an exception and True
    ''' otherwise, even if the report itself fails.
    ''' </summary>
    Private Function ReadKeyXML(ByVal oXML As UPMXmlClass) As Boolean
        Try
            ' Derived values are reset first so that a failed read does not keep values left from
            ' an earlier request.
            KFActivationKeyReport = ""
            KFHasPriorInstallations = False
            KFKeysAvailable = 0
            KFExpired = False
            Dim nodLicDtls As XmlElement
            With oXML
                Dim sUserNote As String = ""
                nodLicDtls = .GetRootElement
                '*******************************
                '* Read the Hidden Product File
                '*******************************
                If Not nodLicDtls.HasChildNodes Then
                    ' A root element with no children has no encrypted payload to read.
                    MessageBox.Show("Invalid Activation Key Request XML structure!", "Invalid Key Request XML", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' The first child is taken before the name check; its inner text is the encrypted
                ' payload decrypted below.
                Dim nodKeyDtls As XmlNode = nodLicDtls.ChildNodes(0)
                ' Both sides are upper-case, so a root named Activation or activation also passes.
                If nodLicDtls.Name.ToUpper <> "ACTIVATION" Then
                    MessageBox.Show("Invalid Activation Key Request XML structure!", "Invalid Key Request XML", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                KFGUID = .GetAttribute(nodLicDtls, "GUID", "")
                KFContactEmail = .GetAttribute(nodLicDtls, "CONTACTEMAIL", "")
                KFContactName = .GetAttribute(nodLicDtls, "CONTACTNAME", "")
                KFContactPhone = .GetAttribute(nodLicDtls, "CONTACTPHONE", "")
                ' USERNOTE holds Base64 text inside the attribute. An empty attribute is kept as
                ' an empty note instead of being decoded.
                sUserNote = .GetAttribute(nodLicDtls, "USERNOTE", "")
                If Len(sUserNote) > 0 Then
                    KFUserNote = ModMain.MyLicenseManager.Local_DecodeBase64(sUserNote)
                Else
                    KFUserNote = ""
                End If
                ' The GUID is required because it is the key for decrypting the payload.
                If Len(KFGUID) = 0 Then
                    MessageBox.Show("Invalid Activation Key Request XML structure!", "Invalid Key Request XML", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' DecodeAndDecrypt turns the payload back into XML text using KFGUID. The same
                ' oXML object is then reloaded with that text, so every later GetAttribute call
                ' reads the inner document and the outer one is no longer reachable.
                Dim ClearKey As String = ModMain.MyLicenseManager.DecodeAndDecrypt(nodKeyDtls.InnerText, KFGUID)
                'LOAD IN the ActivationKeyFile                           'EXTRACT the call reference data
                If Not oXML.OpenFromString(ClearKey) Then
                    MessageBox.Show("Invalid Activation Key Request XML structure!", "Invalid Key Request XML", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False                                        'FAIL and exit if bad
                End If
                ' Root of the decrypted document. A missing EXPIRESON hands CDate an empty string,
                ' which throws and ends the read through the Catch below.
                nodLicDtls = .GetRootElement
                '*******************************
                '* Get Key Expiration Date
                '*****************************
                KFExpiresOn = CDate(.GetAttribute(nodLicDtls, "EXPIRESON", ""))
                ' The comparison includes the time of day, so an expiry date with no time part
                ' counts as midnight and is already expired for the whole of that day.
                If KFExpiresOn < Date.Now Then
                    KFExpired = True
                Else
                    KFExpired = False
                End If
                KFComputerName = .GetAttribute(nodLicDtls, "COMPUTERNAME", "")
                KFProductFamily = .GetAttribute(nodLicDtls, "PRODUCTFAMILY", "")
                KFProductName = .GetAttribute(nodLicDtls, "PRODUCTNAME", "")
                KFProductVersion = .GetAttribute(nodLicDtls, "VERSION", "")
                KFLicenseFileTitle = .GetAttribute(nodLicDtls, "FILENAME", "")
                KFProductID = .GetAttribute(nodLicDtls, "PRODUCTID", "")
                KFUserComment = .GetAttribute(nodLicDtls, "USERCOMMENT", "")
                ' The attribute text is converted implicitly to Boolean, so it must read as True,
                ' False or a number. An empty attribute cannot be converted and ends the read
                ' through the Catch.
                KFUseLegacyProductID = .GetAttribute(nodLicDtls, "USELEGACYPRODUCTID", "")
                KFComputerKey = .GetAttribute(nodLicDtls, "COMPUTERKEY", "")
                ' At this point oXML holds the decrypted document, so this stores the inner key
                ' XML.
                ActivationKeyXML = oXML.XML

            End With
            ' Account fields come from the license manager's current customer record, not from the
            ' request.
            With ModMain.MyLicenseManager.MyCustomer
                KFAccountNumber = .Account_Number
                KFAccountCustomerID = .CustomerID
                KFAccountCompany = .CompanyName
                KFAccountContact = .ContactName
            End With
            ' SQuote supplies the quoted computer key for the RowFilter expression. Any matching
            ' activation row, on any product, counts as a prior installation.
            Dim dv As New DataView(ModMain.MyLicenseManager.CustomerActivationsTable) With {.RowFilter = "ComputerKey = " & SQuote(KFComputerKey)}
            If dv.Count > 0 Then
                KFHasPriorInstallations = True
            Else
                KFHasPriorInstallations = False
            End If
            ' The report runs last because it reads every field set above and also sets
            ' KFKeysAvailable. It catches its own errors, so a report failure does not change this
            ' method's True result.
            GenerateKeyReport()
            Return True
        Catch expn As Exception
            ' Any exception here, such as an unparseable expiry date, clears ActivationKeyXML and
            ' makes the method return False.
            MessageBox.Show(expn.Message, "Error:ReadKeyXML()")
            ActivationKeyXML = ""
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the report in five sections: the request summary, other request details, account
    ''' information, license availability and previous installations. Headers set font and color
    ''' explicitly rather than relying on whatever the lines before them left set.
    ''' </summary>
    Private Sub GenerateKeyReport()
        Try
            Dim Ltr As New RTFBuilder
            With Ltr
                .rtFormat("Arial", 9, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                .rtColor = Drawing.Color.Black
                .AddLine("License Activation Request For:")
                .rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                .AddLine(KFProductName)
                .AddLine("")
                .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                Call LabelData("Activating:", KFProductName, Ltr)
                Call LabelData("Version:", KFProductVersion, Ltr)
                Call LabelData("For Computer:", KFComputerName, Ltr)
                Call LabelData("Product ID:", KFProductID, Ltr)
                Call LabelData("Computer Key:", KFComputerKey, Ltr)
                ' An expired request gets an extra red warning line. Color goes back to black
                ' before the labelled date, so later lines are not written in red.
                If KFExpired Then
                    .rtColor = Drawing.Color.Red
                    .rtFontStyle = FontStyle.Regular
                    .AddLine("This Activation Request Expired: " & KFExpiresOn.ToShortDateString)
                    .rtColor = Drawing.Color.Black
                    Call LabelData("Key Expires:", KFExpiresOn.ToShortDateString, Ltr)
                Else
                    Call LabelData("Key Request Expires:", KFExpiresOn.ToShortDateString, Ltr)
                End If
                .AddLine("")
                .rtFormat("Arial", 9, FontStyle.Bold Or FontStyle.Underline, HorizontalAlignment.Center, 0, 0)
                .rtColor = Drawing.Color.Black
                .AddLine("Other Information Contained in the Activation Request")
                .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                Call LabelData("Contact:", KFContactName, Ltr)
                Call LabelData("Email:", KFContactEmail, Ltr)
                Call LabelData("Phone:", KFContactPhone, Ltr)
                Call LabelData("'Your Note' Field:", KFUserComment, Ltr)
                Call LabelData("Personal Message:", KFUserNote, Ltr)
                .AddLine("")
                .AddLine("")
                .rtFormat("Arial", 9, FontStyle.Bold Or FontStyle.Underline, HorizontalAlignment.Center, 0, 0)
                .rtColor = Drawing.Color.Black
                .AddLine("Your Account Information")
                .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                Call LabelData("Company:", KFAccountCompany, Ltr)
                Call LabelData("Customer ID:", KFAccountCustomerID, Ltr)
                Call LabelData("Account #:", KFAccountNumber, Ltr)
                Call LabelData("Contact:", KFAccountContact, Ltr)

                .rtFormat("Arial", 9, FontStyle.Bold Or FontStyle.Underline, HorizontalAlignment.Center, 0, 0)
                .rtColor = Drawing.Color.Black
                .AddLine("License Availability")
                .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                ' Availability is computed from the product shadow table, not from the request.
                Dim oView As DataView = New DataView(ModMain.MyLicenseManager.MyProducts.MyShadowTable)
                ' Distributor rows are excluded, and only products in the request's family are
                ' counted.
                oView.RowFilter = "IsDistributor = 0 AND FamilyCode = " & SQuote(KFProductFamily)
                oView.Sort = "ProductName"
                ' With no matching products, KFKeysAvailable stays 0 and only a warning line is
                ' written.
                If oView.Count = 0 Then
                    KFKeysAvailable = 0
                    .rtColor = Drawing.Color.Red
                    .rtFontStyle = FontStyle.Bold
                    .AddLine("You own no licenses for this product which can be activated.")
                    .rtColor = Drawing.Color.Black
                    .rtFontStyle = FontStyle.Regular
                    .AddLine("")
                Else
                    Dim IntOwned As Integer = 0
                    Dim IntUsed As Integer = 0
                    KFKeysAvailable = 0
                    ' Example: two rows with LicenseCount 5 and 2 and KeysGranted 3 and 1 give 7
                    ' owned and 4 used, so 3 keys are available. Each row is also listed with its
                    ' own counts.
                    For I As Integer = 0 To oView.Count - 1
                        IntOwned += oView.Item(I).Item("LicenseCount")
                        IntUsed += oView.Item(I).Item("KeysGranted")
                        Dim sPrName As String = CStr(oView.Item(I).Item("ProductName"))
                        Dim sNotes As String = "Owned: " & oView.Item(I).Item("LicenseCount").ToString &
                            " Used: " & oView.Item(I).Item("KeysGranted").ToString
                        Call LabelData(sPrName, sNotes, Ltr)
                    Next
                    KFKeysAvailable = IntOwned - IntUsed
                    ' Clamped so that more grants than licenses, such as 4 owned and 6 used,
                    ' reports 0 instead of -2.
                    If KFKeysAvailable < 0 Then KFKeysAvailable = 0
                    Call LabelData("Licenses Available to Activate:", KFKeysAvailable.ToString, Ltr)
                    .AddLine("")
                End If

                '**********************************
                '* Clear Oview & Show Prior Installations
                oView = New DataView(ModMain.MyLicenseManager.MyProductKeys.MyShadowTable)
                ' This lists every key row in the product family, not just rows for this computer,
                ' unlike KFHasPriorInstallations, which matches on computer key.
                oView.RowFilter = "FamilyCode = " & SQuote(KFProductFamily)
                ' Sorting by ProductName keeps rows for the same product together, which the
                ' heading logic below depends on.
                oView.Sort = "ProductName,UserComment"
                ' The whole section is left out when the family has no recorded keys.
                If oView.Count > 0 Then
                    .rtFormat("Arial", 9, FontStyle.Bold Or FontStyle.Underline, HorizontalAlignment.Center, 0, 0)
                    .rtColor = Drawing.Color.Black
                    .AddLine("Previous Installations")
                    .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                    .AddLine("")
                    Dim sLastProduct As String = ""
                    For I As Integer = 0 To oView.Count - 1
                        Dim sThisProduct As String = CStr(oView.Item(I).Item("ProductName"))
                        Dim sProdNote As String = CStr(oView.Item(I).Item("UserComment"))
                        Dim sProdID As String = CStr(oView.Item(I).Item("ProductID"))
                        ' CStr and CDate throw on null column values. That would end the report
                        ' through the Catch and leave it empty.
                        Dim dWriteDate As Date = CDate(oView.Item(I).Item("Created"))
                        ' A product heading is written only when the name changes from the
                        ' previous row, so each product appears once above its entries.
                        If sThisProduct <> sLastProduct Then
                            sLastProduct = sThisProduct
                            .rtFormat("Arial", 9, FontStyle.Bold Or FontStyle.Underline, HorizontalAlignment.Left, 0, 0)
                            .rtColor = Drawing.Color.Black
                            .AddLine(sLastProduct)
                            .rtFormat("Arial", 8, FontStyle.Regular, HorizontalAlignment.Left, 15, 0)
                        End If
                        Call LabelData("'Your Note' Field:", sProdNote, Ltr)
                        Call LabelData("Activated:", dWriteDate.ToShortDateString, Ltr)
                        Call LabelData("Product ID:", sProdID, Ltr)
                        .rtColor = Drawing.Color.Black
                        .rtFontStyle = FontStyle.Regular
                        ' Each entry ends with a plain black separator line, since LabelData
                        ' leaves the color black and the style is reset here.
                        .AddLine("---------------------------")
                    Next
                    .AddLine("")
                End If
                '***********************************************************
                '* We are done with the Activation Report - get it saved out
                .AddLine("")
                ' The RTF is stored only after every section has been written; a failure anywhere
                ' leaves the report empty through the Catch.
                KFActivationKeyReport = .RTF
            End With
        Catch expn As Exception
            MessageBox.Show(expn.Message, "Error:GenerateActivationReport")
            ' An empty report signals the failure to callers, because no error is recorded through
            ' SetError here.
            KFActivationKeyReport = ""
        End Try
    End Sub
    ''' <summary>
    ''' Writes one label and value line. AddText writes the bold black label with a trailing space,
    ''' then AddLine ends the line with the value in regular blue. Color goes back to black and the
    ''' style stays Regular, so later AddLine calls that set neither write plain black text.
    ''' </summary>
    Private Sub LabelData(ByVal sLabel As String, ByVal sData As String, ByVal oRTF As RTFBuilder)
        With oRTF
            .rtColor = Drawing.Color.Black
            .rtFontStyle = FontStyle.Bold
            .AddText(sLabel & " ", False)
            .rtFontStyle = FontStyle.Regular
            .rtColor = Drawing.Color.Blue
            .AddLine(sData)
            .rtColor = Drawing.Color.Black
        End With
    End Sub
End Class
