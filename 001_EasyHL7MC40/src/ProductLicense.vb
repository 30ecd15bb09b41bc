Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports System.Threading

Public Class ProductLicense

    ''' <summary>
    ''' Backing field for ExtendedActivation. Every public status property and most license getters
    ''' check it first, so a True value overrides whatever the license file said. A fresh instance
    ''' starts False, so the file-based path is the default.
    ''' </summary>
    Private _bInternallyActivated As Boolean
    'This property manages the activation of the object  from within compiled code
    'objects that have been compiled from older libraries  and source code.
    Friend Property ExtendedActivation() As Boolean
        Get
            Return _bInternallyActivated
        End Get
        Set(ByVal Value As Boolean)
            _bInternallyActivated = Value
            ' Setting True also writes registered, development and non-demo flags into MyManager
            ' and clears its error text. ReadRegistrationFile later replaces MyManager with a new
            ' instance, which drops these flags. The getters still report an activated state
            ' because they test ExtendedActivation before reading MyManager.
            If _bInternallyActivated Then
                SetDemo(False)
                SetDevelopment(True)
                SetRegistered(True)
                SetRegistrationError("")
            End If
        End Set
    End Property

    Friend Property Notes() As String
        Get
            ' Notes is the only MyManager-backed property here without an ExtendedActivation
            ' branch, so it always reflects MyManager.m_Notes.
            Notes = MyManager.m_Notes
        End Get
        Set(ByVal Value As String)
            MyManager.m_Notes = Value
        End Set
    End Property
    ''' <summary>
    ''' The contact and customer properties that follow share one pattern. Under ExtendedActivation
    ''' the getter returns a fixed literal; otherwise it returns the MyManager field that
    ''' ReadRegistrationFile filled from the decrypted license XML. Setters only change the
    ''' in-memory value, which the next ReadRegistrationFile or Refresh overwrites.
    ''' </summary>
    Friend Property ContactEmail() As String
        Get
            If ExtendedActivation Then
                Return "support@vendor.example"
            Else
                Return MyManager.m_ContactEmail
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_ContactEmail = Value
        End Set
    End Property
    Friend Property ContactName() As String
        Get
            If ExtendedActivation Then
                Return "AlraRix Customer Service"
            Else
                Return MyManager.m_ContactName
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_ContactName = Value
        End Set
    End Property
    Friend Property ContactFax() As String
        Get
            If ExtendedActivation Then
                Return ""
            Else
                Return MyManager.m_ContactFax
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_ContactFax = Value
        End Set
    End Property
    Friend Property ContactPhone() As String
        Get
            If ExtendedActivation Then
                Return ""
            Else
                Return MyManager.m_ContactPhone
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_ContactPhone = Value
        End Set
    End Property
    Friend Property ContactAddress() As String
        Get
            If ExtendedActivation Then
                Return "New Zealand"
            Else
                Return MyManager.m_ContactAddress
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_ContactAddress = Value
        End Set
    End Property
    Friend Property CustomerName() As String
        Get
            If ExtendedActivation Then
                Return "INTERNAL"
            Else
                Return MyManager.m_CustomerName
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_CustomerName = Value
        End Set
    End Property
    Friend Property AccountNumber() As String
        Get
            If ExtendedActivation Then
                Return "00000000"
            Else
                Return MyManager.m_AccountNumber
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_AccountNumber = Value
        End Set
    End Property
    Friend Property CustomerID() As String
        Get
            If ExtendedActivation Then
                Return "support@vendor.example"
            Else
                Return MyManager.m_CustomerID
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_CustomerID = Value
        End Set
    End Property
    Friend Property DevLicenseCount() As Long
        Get
            If ExtendedActivation Then
                Return 1
            Else
                Return MyManager.m_DevLicenseCount
            End If
        End Get
        Set(ByVal Value As Long)
            MyManager.m_DevLicenseCount = Value
        End Set
    End Property
    ''' <summary>
    ''' Under ExtendedActivation the result is the current time, not a stored value. The "hh"
    ''' specifier is a 12-hour hour with no AM/PM marker, so 14:05:09 is returned as "02:05:09".
    ''' </summary>
    Friend Property RegistrationDate() As String
        Get
            If ExtendedActivation Then
                Return Now.ToString("yyyy-MM-dd hh:mm:ss")
            Else
                Return MyManager.m_RegistrationDate
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_RegistrationDate = Value
        End Set
    End Property
    Friend Property RegistrationType() As String
        Get
            If ExtendedActivation Then
                Return "DEVELOPMENT"
            Else
                Return MyManager.m_RegistrationType
            End If
        End Get
        Set(ByVal Value As String)
            MyManager.m_RegistrationType = Value
        End Set
    End Property
    Friend ReadOnly Property LicenseFileType() As EHLF_FileTypeEnum
        Get
            ' Maps to the same enum that ReadRegistrationFile stores in MyManager.enLicenseType.
            ' Before any successful read this is EHLF_Unregistered, and after an exception during
            ' a read it is EHLF_Error.
            If ExtendedActivation Then
                Return EHLF_FileTypeEnum.EHLF_Development
            Else
                Return MyManager.enLicenseType
            End If
        End Get
    End Property
    ''' <summary>
    ''' Checks an arbitrary license file path and reports which kind it is, without touching the
    ''' MyManager state that the status properties read. Failures return EHLF_Error for file-level
    ''' problems and EHLF_Unregistered when the inner payload cannot be read or names another
    ''' machine. In both cases the message goes to SetError.
    ''' </summary>
    Friend Function TestRegistrationFile(ByVal strFileName As String) As EHLF_FileTypeEnum
        Dim strFile As String = ""
        Dim strDIRLic As String = ""
        Dim oLicXML As MC40XML
        Dim MyRoot As Xml.XmlElement
        Dim DIRStr As MyManagerClass = New MyManagerClass()
        Dim strRoot As String = ""
        Dim blnIsDemo As Boolean = True
        Dim blnIsDev As Boolean = True
        Dim lDays As Long
        Dim eResults As EHLF_FileTypeEnum = EHLF_FileTypeEnum.EHLF_Error

        ' Assigning the function name first matters: each "Exit Function" below returns this
        ' EHLF_Error value. The decryption and product-ID failures instead return
        ' EHLF_Unregistered explicitly.
        TestRegistrationFile = EHLF_FileTypeEnum.EHLF_Error
        If ExtendedActivation Then Return EHLF_FileTypeEnum.EHLF_Development

        Try
            If Not IsFile(strFileName) Then SetError("File not found") : Exit Function
            strFile = GetFileName(strFileName).ToUpper()

            ' The name comparison is case-insensitive because strFile was upper-cased. Only
            ' "EASYHL7.LIC" or "<ProductID>.MC.LIC" pass, so a copy of a license renamed for
            ' another machine is rejected before the file is even opened.
            If (Not (strFile = "EASYHL7.LIC")) And (Not (strFile = ProductID.ToString().ToUpper() + ".MC.LIC")) Then SetError("Invalid license file name: " + GetFileName(strFileName)) : Exit Function
            strDIRLic = strFileName
            oLicXML = New MC40XML()
            With oLicXML
                If Not .OpenFromFile(strDIRLic) Then SetError("Invalid License File: " + FileName) : Exit Function
                MyRoot = .GetRootElement()
            End With

            ' A product-specific file must have an HL7CODEOBJECTS root. Its APPTYPE attribute
            ' selects the key: "RUNTIME" in any case gives runtime, and anything else, including a
            ' missing attribute (default "DEMO"), is treated as demo.
            If strFile = (ProductID.ToString().ToUpper() + ".MC.LIC") Then
                With oLicXML
                    If oVB.Ucase(MyRoot.Name) <> "HL7CODEOBJECTS" Then SetError("Invalid License File: " + strDIRLic) : Exit Function
                    If .GetAttributeValue(MyRoot, "APPTYPE", "DEMO").ToUpper() = "RUNTIME" Then
                        eResults = EHLF_FileTypeEnum.EHLF_Runtime
                        strRoot = "<RUNTIME_LICENSE_KEY>"
                        blnIsDev = True
                        blnIsDemo = False
                    Else
                        eResults = EHLF_FileTypeEnum.EHLF_Demo
                        blnIsDev = True
                        blnIsDemo = True
                        strRoot = "<DEMO_LICENSE_KEY>"
                    End If
                End With
            ElseIf strFile = "EASYHL7.LIC" Then
                eResults = EHLF_FileTypeEnum.EHLF_Development
                strRoot = "<DEVELOPMENT_LICENSE_KEY>"
                blnIsDemo = False
                blnIsDev = False
            End If
            With oLicXML
                Dim tmp As String = ""
                tmp = MyRoot.InnerText
                ' The root element's text is decrypted with the key string chosen above and then
                ' parsed directly as XML. ReadRegistrationFile adds a PUB_DecodeBase64 step
                ' between these two.
                tmp = EHSimDeCrypt(tmp, strRoot)
                If Not .OpenFromString(tmp) Then eResults = EHLF_FileTypeEnum.EHLF_Unregistered : SetError("Invalid License File: " + FileName) : Return eResults
                MyRoot = .GetRootElement()
                ' The decrypted payload must carry a PRODUCTID equal to this machine's ProductID,
                ' which is derived from the computer name. A license produced for another computer
                ' therefore fails here.
                If .GetAttributeValue(MyRoot, "PRODUCTID", "") <> ProductID Then eResults = EHLF_FileTypeEnum.EHLF_Unregistered : SetError("The license file is not valid for this computer!") : Return eResults
            End With

            With DIRStr
                .blnIsDemo = blnIsDemo
                If blnIsDev Then
                    .blnIsDevelopment = blnIsDemo
                Else
                    .blnIsDevelopment = True
                End If

                If blnIsDemo Then
                    ' Demo expiry counts EXPIRES days (default 1) from a fixed base date in the
                    ' code, not from today. For example, EXPIRES="30" gives the base date plus 30
                    ' days. Non-demo licenses get ten years from now.
                    lDays = oLicXML.GetAttributeValue(MyRoot, "EXPIRES", "1")
                    .m_dtLicenseExpires = oVB.DateAdd(DateInterval.Day, lDays, "2008-01-01 08:30:00")
                Else
                    .m_dtLicenseExpires = oVB.DateAdd(DateInterval.Year, 10, oVB.MyNow())
                End If

                .m_AccountNumber = oLicXML.GetAttributeValue(MyRoot, "ACCOUNTNUMBER", "")
                .m_ContactEmail = oLicXML.GetAttributeValue(MyRoot, "CONTACTEMAIL", "")
                .m_ContactName = oLicXML.GetAttributeValue(MyRoot, "CONTACTNAME", "")
                .m_CreatedDate = oLicXML.GetAttributeValue(MyRoot, "CREATEDDATE", "")
                .m_ContactAddress = oLicXML.GetAttributeValue(MyRoot, "CONTACTADDRESS", "")
                .m_CustomerID = oLicXML.GetAttributeValue(MyRoot, "CUSTOMERID", "")
                .m_CustomerName = oLicXML.GetAttributeValue(MyRoot, "CUSTOMERNAME", "")
                .m_DevLicenseCount = oLicXML.GetAttributeValue(MyRoot, "DEVLICENSECOUNT", "0")
                .m_ContactPhone = oLicXML.GetAttributeValue(MyRoot, "CONTACTPHONE", "")
                .m_ContactFax = oLicXML.GetAttributeValue(MyRoot, "CONTACTFAX", "")
            End With
            Return eResults
        Catch ex As System.Exception
            SetError("System Error")
            eResults = EHLF_FileTypeEnum.EHLF_Error
            Return eResults
        End Try
    End Function
    Private Function NoFileErrorMessage() As String
        If ExtendedActivation Then Return "Activated Internally"
        ' Builds the message shown when no license file is found. It names the application folder
        ' and both accepted file names so the user knows where to put a license.
        NoFileErrorMessage = _
            "A valid license file was not found in the folder " & _
            SQuote(ApplicationPath()) & ". " & _
            "For the EasyHL7 managed code objects to function they must first be registered for this computer. " & _
            "The license file name will either be [EasyHL7.lic] (for a developer's license) OR [" & ProductID & ".mc.lic] (a runtime or demo license). " & _
            "Refer to the product documentation or contact support for more information. There is no charge for registration and 'demonstration only' licenses."
    End Function
    ''' <summary>
    ''' Accepts a pasted activation key and tries each key type in a fixed order: development, then
    ''' runtime, then demo. The first type whose decrypted text parses as XML is saved to its
    ''' matching file name, and the result of ReadRegistrationFile is returned. If none parses, it
    ''' sets an error and returns False.
    ''' </summary>
    Public Function ImportActivationKey(ByVal strActivationKey As String) As Boolean
        Dim MyDemoX As MC40XML
        Dim strFile As String = ""
        Dim strRoot As String = ""
        Dim strKey As String = ""
        Dim strDecrypted As String = ""

        ImportActivationKey = False
        Try

            strKey = strActivationKey
            If strKey.Length = 0 Then SetError("Invalid Activation Key")
            ' Trimming and removing CR, LF and tab characters lets a key that was wrapped across
            ' lines in a mail or text file be pasted as-is.
            strKey = strKey.Trim()
            strKey = strKey.Replace(oVB.Chr(13), "")
            strKey = strKey.Replace(oVB.Chr(10), "")
            strKey = strKey.Replace(oVB.Chr(9), "")

            MyDemoX = New MC40XML()
            With MyDemoX
                ' If the file is a DEVELOPMENT key test it now
                strRoot = "<DEVELOPMENT_LICENSE_KEY>"
                ' The order of attempts decides the license type. The first key string whose
                ' decrypted output is well-formed XML wins, and development is tried first.
                strDecrypted = EHSimDeCrypt(strKey, strRoot)
                If .OpenFromString(strDecrypted) Then
                    If Not .Save(ApplicationPath() & "EasyHL7.lic", True) Then SetError("Error saving Developer's license " & ApplicationPath() & "EasyHL7.lic") : Exit Function
                    Return ReadRegistrationFile()
                End If

                strRoot = "<RUNTIME_LICENSE_KEY>"
                strDecrypted = EHSimDeCrypt(strKey, strRoot)
                ' The runtime and demo keys share one target name, "<ProductID>.mc.lic", which
                ' FileName also searches for. The type is distinguished later only by the file's
                ' contents.
                strFile = ApplicationPath() & ProductID & ".mc.lic"
                If .OpenFromString(strDecrypted) Then
                    If Not .Save(strFile, True) Then SetError("Error saving license: " & strFile) : Exit Function
                    Return ReadRegistrationFile()
                End If

                strRoot = "<DEMO_LICENSE_KEY>"
                strDecrypted = EHSimDeCrypt(strKey, strRoot)
                If .OpenFromString(strDecrypted) Then
                    If Not .Save(strFile, True) Then SetError("Error saving license: " & strFile) : Exit Function
                    Return ReadRegistrationFile()
                End If

            End With
            SetError("ImportActivationKey Failed")
            ImportActivationKey = False
        Catch ex As System.Exception
            SetError("System Error")
            ImportActivationKey = False
        End Try
    End Function
    ''' <summary>
    ''' Reflects the last ReadRegistrationFile. It stays False until a license file has been read
    ''' successfully, and an exception during reading resets it to False.
    ''' </summary>
    Public ReadOnly Property IsRegistered() As Boolean
        Get
            If ExtendedActivation Then Return True
            Return MyManager.blnIsRegistered
        End Get
    End Property
    Friend Sub SetRegistered(ByVal Value As Boolean)
        MyManager.blnIsRegistered = Value
    End Sub
    Friend Sub SetDemo(ByVal Value As Boolean)
        MyManager.blnIsDemo = Value
    End Sub
    Friend Sub SetDevelopment(ByVal Value As Boolean)
        MyManager.blnIsDevelopment = Value
    End Sub
    Friend Sub SetRegistrationError(ByVal Value As String)
        MyManager.m_ErrorMessage = Value
    End Sub

    Public ReadOnly Property RegistrationErrorMessage() As String
        Get
            Return MyManager.m_ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' An unregistered machine counts as demo. Otherwise the demo flag from the last file read is
    ''' used. The result is False under ExtendedActivation.
    ''' </summary>
    Public ReadOnly Property IsDemo() As Boolean
        Get
            If ExtendedActivation Then Return False
            If Not MyManager.blnIsRegistered Then Return True

            Return MyManager.blnIsDemo

        End Get
    End Property

    ''' <summary>
    ''' True only for a registered license that is neither demo nor development.
    ''' ReadRegistrationFile produces that combination only for a product file whose APPTYPE is
    ''' "RUNTIME".
    ''' </summary>
    Public ReadOnly Property IsRuntime() As Boolean
        Get
            If ExtendedActivation Then Return False
            With MyManager
                If Not .blnIsRegistered Then Return False
                If .blnIsDemo Then Return False
                If .blnIsDevelopment Then Return False

                Return True

            End With
        End Get
    End Property

    ''' <summary>
    ''' Flag trace from ReadRegistrationFile: development file gives demo=False, development=True,
    ''' so this is True. Runtime file gives demo=False, development=False, so False. Demo file gives
    ''' demo=True, so False.
    ''' </summary>
    Public ReadOnly Property IsDevelopment() As Boolean
        Get
            If ExtendedActivation Then Return True
            With MyManager
                If Not .blnIsRegistered Then Return False
                If Not .blnIsDemo Then Return .blnIsDevelopment
                Return False
            End With
        End Get
    End Property

    ''' <summary>
    ''' Re-reads the license from disk. Any exception message becomes LastError and the result is
    ''' False.
    ''' </summary>
    Public Function Refresh() As Boolean
        Try
            Return ReadRegistrationFile()
        Catch ex As System.Exception
            SetError(ex.Message)
            Refresh = False
        End Try
    End Function
    ''' <summary>
    ''' Turns a response XML whose root has a KEY attribute into a license file that
    ''' ReadRegistrationFile can read. strDemo must be exactly "DEVELOPMENT", "DEMO" or "RUNTIME"
    ''' (case-sensitive), and any other value fails. Each early Exit Function returns False.
    ''' </summary>
    Friend Function SaveRuntimeFile(ByVal strXML As String, Optional ByVal strDemo As String = "DEMO") As Boolean
        Try
            Dim oRuntimeXML As MC40XML
            Dim root As Xml.XmlElement
            Dim strKey As String
            Dim strPath As String
            Dim strDeKey As String = ""
            oRuntimeXML = New MC40XML()
            With oRuntimeXML
                If Not .OpenFromString(strXML) Then SetError("Error opening xml.") : Exit Function
                root = .GetRootElement()
                ' The KEY attribute holds the encrypted key text, for example from a server
                ' response or from ActivateFromClipboard's <CB> wrapper. An empty or missing
                ' attribute stops the save.
                strKey = .GetAttributeValue(root, "KEY", "")
                If strKey.Length = 0 Then SetError("Invalid XML (No Activation Key)") : Exit Function

                If strDemo = "DEVELOPMENT" Then
                    strDeKey = "<DEVELOPMENT_LICENSE_KEY>"
                ElseIf strDemo = "DEMO" Then
                    strDeKey = "<DEMO_LICENSE_KEY>"
                ElseIf strDemo = "RUNTIME" Then
                    strDeKey = "<RUNTIME_LICENSE_KEY>"
                Else
                    SetError("Invalid license type: " + strDemo)
                    Exit Function
                End If

                ' These three steps are the reverse of ReadRegistrationFile's read path. The key
                ' is decrypted, Base64-encoded with PUB_EncodeBase64, and re-encrypted with the
                ' same key string. ReadRegistrationFile then decrypts and runs PUB_DecodeBase64 to
                ' recover the payload XML.
                strKey = EHSimDeCrypt(strKey, strDeKey)
                strKey = PUB_EncodeBase64(strKey).StringOut
                strKey = EHSimEncrypt(strKey, strDeKey)

                If strDemo = "DEVELOPMENT" Then
                    ' A development license is written as EasyHL7.lic with an APPNAME attribute.
                    ' ReadRegistrationFile identifies the development type from that file name and
                    ' does not check this root's name.
                    strPath = "<ALRARIX></ALRARIX>"
                    .OpenFromString(strPath)
                    root = .GetRootElement()
                    .SetAttribute(root, "APPNAME", "TOOLKIT")
                    root.InnerText = strKey
                    strPath = ApplicationPath() & "EasyHL7.lic"
                    If Not .Save(strPath, True) Then SetError("Error saving runtime file: " & strPath) : Exit Function
                Else
                    ' Runtime and demo licenses use an HL7CODEOBJECTS root whose APPTYPE is the
                    ' strDemo text. ReadRegistrationFile requires this root name and uses APPTYPE
                    ' to choose the decryption key string, so the two values written here must
                    ' match.
                    strPath = "<HL7CODEOBJECTS></HL7CODEOBJECTS>"
                    .OpenFromString(strPath)
                    root = .GetRootElement()
                    .SetAttribute(root, "APPTYPE", strDemo)
                    root.InnerText = strKey
                    strPath = ApplicationPath() & ProductID.ToString().ToUpper & ".MC.LIC"
                    If Not .Save(strPath, True) Then SetError("Error saving runtime file: " & strPath) : Exit Function
                End If

                Return True
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the activation dialog modally with any supplied account, password and comment
    ''' prefilled. It returns True unless the dialog reports it was cancelled. What the dialog
    ''' itself does is up to frmActivate1.
    ''' </summary>
    Public Function ShowActivation1(Optional ByVal strAccount As String = "", Optional ByVal strPassword As String = "", Optional ByVal strComment As String = "", Optional ByVal blnShowDevelopment As Boolean = False) As Boolean
        Dim strAcct As String = ""
        Dim strPWD As String = ""
        Dim strCmnt As String = ""
        Dim blnShowDev As Boolean
        Dim fNewActivation As frmActivate1 = New frmActivate1()
        SetError("")
        Try
            blnShowDev = blnShowDevelopment
            strAcct = strAccount
            strPWD = strPassword
            strCmnt = strComment
            With fNewActivation
                .strComment = strCmnt
                .strAccount = strAcct
                .strPassword = strPWD
                .blnShowDevelopment = blnShowDev
                .ShowDialog()
                If .blnCancelled Then ShowActivation1 = False Else ShowActivation1 = True
            End With
            fNewActivation = Nothing
        Catch ex As Exception
            SetError(ex.Message)
            ShowActivation1 = False
            fNewActivation = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Reverses MakeProductID to recover the ten characters of the computer name. Dashes are
    ''' removed and exactly 20 hex digits are required. Each byte minus its 1-based position gives
    ''' the character. For example, pair "51" at position 1 gives 81-1=80, which is "P".
    ''' </summary>
    Friend Function ReadProductID(ByVal strProductID As String) As String
        Dim ndx As Long
        Dim n1 As Long
        Dim strChar As String
        Dim strProdID As String
        Dim strOut As String
        Dim strPairs(9) As String

        strProdID = oVB.MyReplace(strProductID, "-", "")
        If oVB.Len(strProdID) <> 20 Then SetError("Invalid ProductID: " & strProductID) : Return ""
        strPairs(0) = oVB.Left(strProdID, 2)
        strPairs(1) = oVB.Mid(strProdID, 3, 2)
        strPairs(2) = oVB.Mid(strProdID, 5, 2)
        strPairs(3) = oVB.Mid(strProdID, 7, 2)
        strPairs(4) = oVB.Mid(strProdID, 9, 2)
        strPairs(5) = oVB.Mid(strProdID, 11, 2)
        strPairs(6) = oVB.Mid(strProdID, 13, 2)
        strPairs(7) = oVB.Mid(strProdID, 15, 2)
        strPairs(8) = oVB.Mid(strProdID, 17, 2)
        strPairs(9) = oVB.Mid(strProdID, 19, 2)

        strOut = ""
        For ndx = 1 To 10
            ' Assigning the "&H"-prefixed text to a Long relies on VB's string-to-number
            ' conversion, which reads it as hexadecimal.
            n1 = "&H" + strPairs(ndx - 1)
            strChar = oVB.Chr(n1 - ndx)
            strOut = strOut + strChar
        Next
        Return strOut

    End Function

    Dim m_MyComputerName As String = ""
    ''' <summary>
    ''' Holds the license file document from the last ReadRegistrationFile. It is set to Nothing on
    ''' every failure path, so a non-Nothing value means the last read got at least past opening the
    ''' file.
    ''' </summary>
    Dim myXML As MC40XML

    ''' <summary>
    ''' Raised by SetError whenever a non-empty message is recorded, so a listener can react to
    ''' every failure of every method in this class.
    ''' </summary>
    Public Event GeneralErrorEvent()

    ''' <summary>
    ''' Main loader behind Refresh and every activation path. It replaces MyManager with a new
    ''' instance, so all license data and any cached authentication are reset. It then finds the
    ''' file through FileName and fills MyManager from the decrypted payload. Each failure copies
    ''' LastError into MyManager.m_ErrorMessage so RegistrationErrorMessage can report it.
    ''' </summary>
    Friend Function ReadRegistrationFile() As Boolean
        'Purpose       : Reads a license file
        'Inputs        : None
        'Outputs       : True/False based on the read status of the license file
        Dim strFile As String = ""
        Dim eFileType As EHLF_FileTypeEnum = EHLF_FileTypeEnum.EHLF_Unregistered

        ReadRegistrationFile = False
        MyManager = New MyManagerClass()
        MyManager.enLicenseType = eFileType

        myXML = Nothing
        SetError("")

        ' OpenedByVendor must be True before anything else works. Every activation method and
        ' FileName also check it.
        If Not OpenedByVendor Then SetError("Object not created correctly. Use the NewProductLicense() method of the HL7Vendor Object.") : Return False
        ' Under ExtendedActivation the read reports success without touching any file. The new
        ' MyManager keeps its unregistered defaults, but the public status properties return
        ' activated values first.
        If ExtendedActivation Then Return True
        ' FileName returns an empty string when no license file exists in either searched folder.
        ' The user then gets the long explanatory message rather than a file error.
        If FileName.ToString().Length = 0 Then SetError(NoFileErrorMessage()) : MyManager.m_ErrorMessage = LastError : Exit Function
        Try
            Dim MyRoot As Xml.XmlElement
            Dim blnIsDemo As Boolean = True
            Dim blnIsDev As Boolean = True
            Dim lDays As Long
            Dim strMyKey As String = ""

            If Not IsFile(FileName) Then SetError(NoFileErrorMessage()) : MyManager.m_ErrorMessage = LastError : Exit Function
            myXML = New MC40XML()
            With myXML
                If Not .OpenFromFile(FileName) Then SetError("Invalid License File: " & FileName) : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
                MyRoot = .GetRootElement()
            End With

            strFile = GetFileName(FileName.ToString().ToUpper())

            If strFile = (ProductID.ToString().ToUpper() + ".MC.LIC") Then
                With myXML
                    If oVB.Ucase(MyRoot.Name) <> "HL7CODEOBJECTS" Then SetError("Invalid License File: " & FileName) : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
                    If .GetAttributeValue(MyRoot, "APPTYPE", "DEMO").ToUpper() = "RUNTIME" Then
                        strMyKey = "<RUNTIME_LICENSE_KEY>"
                        blnIsDev = True
                        blnIsDemo = False
                    Else
                        blnIsDev = True
                        blnIsDemo = True
                        strMyKey = "<DEMO_LICENSE_KEY>"
                    End If
                End With
            ElseIf strFile = "EASYHL7.LIC" Then
                strMyKey = "<DEVELOPMENT_LICENSE_KEY>"
                blnIsDemo = False
                blnIsDev = False
            End If
            If strMyKey.Length = 0 Then SetError("Invalid License File: " & FileName) : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
            Dim tmp As String = ""
            Dim PB As EHStringManagerType
            tmp = MyRoot.InnerText
            ' The stored text is decrypted with the key string for its type and then
            ' Base64-decoded. A non-zero nErrorNumber from PUB_DecodeBase64 usually means the
            ' wrong key string or a damaged file, and the read stops with a decryption error.
            tmp = EHSimDeCrypt(tmp, strMyKey)
            PB = PUB_DecodeBase64(tmp)
            If PB.nErrorNumber <> 0 Then SetError("Invalid License File (Decryption Error): " & FileName) : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
            tmp = PB.StringOut
            With myXML
                If Not .OpenFromString(tmp) Then SetError("Invalid License File: " & FileName) : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
                MyRoot = .GetRootElement()
                If .GetAttributeValue(MyRoot, "PRODUCTID", "") <> ProductID Then SetError("The license file is not valid for this computer!") : myXML = Nothing : MyManager.m_ErrorMessage = LastError : Exit Function
            End With


            With MyManager
                .blnIsDemo = blnIsDemo
                If blnIsDev Then
                    If blnIsDemo Then
                        .blnIsDevelopment = True
                    Else
                        .blnIsDevelopment = False
                    End If
                Else
                    .blnIsDevelopment = True
                End If

                If blnIsDemo Then
                    ' Same expiry rule as TestRegistrationFile: demo expires EXPIRES days (default
                    ' 1) after a fixed base date, and the other types expire ten years from the
                    ' moment of reading. So a runtime or development expiry moves forward on every
                    ' Refresh.
                    lDays = myXML.GetAttributeValue(MyRoot, "EXPIRES", "1")
                    .m_RegistrationType = "DEMO"
                    .m_dtLicenseExpires = oVB.DateAdd(DateInterval.Day, lDays, "2008-01-01 08:30:00")
                Else
                    If .blnIsDevelopment Then
                        .m_RegistrationType = "DEVELOPMENT"
                    Else
                        .m_RegistrationType = "RUNTIME"
                    End If
                    .m_dtLicenseExpires = oVB.DateAdd(DateInterval.Year, 10, oVB.MyNow())
                End If

                .m_AccountNumber = myXML.GetAttributeValue(MyRoot, "ACCOUNTNUMBER", "")
                .m_ContactEmail = myXML.GetAttributeValue(MyRoot, "CONTACTEMAIL", "")
                .m_ContactName = myXML.GetAttributeValue(MyRoot, "CONTACTNAME", "")
                .m_CreatedDate = myXML.GetAttributeValue(MyRoot, "CREATEDDATE", "")
                .m_ContactAddress = myXML.GetAttributeValue(MyRoot, "CONTACTADDRESS", "")
                .m_CustomerID = myXML.GetAttributeValue(MyRoot, "CUSTOMERID", "")
                .m_CustomerName = myXML.GetAttributeValue(MyRoot, "CUSTOMERNAME", "")
                .m_DevLicenseCount = myXML.GetAttributeValue(MyRoot, "DEVLICENSECOUNT", "0")
                .m_ContactPhone = myXML.GetAttributeValue(MyRoot, "CONTACTPHONE", "")
                .m_ContactFax = myXML.GetAttributeValue(MyRoot, "CONTACTFAX", "")
                .m_RegistrationDate = myXML.GetAttributeValue(MyRoot, "REGISTRATIONDATE", "")
            End With
            MyManager.blnIsRegistered = True
            ' Demo is tested before development because a demo file sets both flags. Reversing the
            ' order would report demo licenses as development.
            If MyManager.blnIsDemo Then
                MyManager.enLicenseType = EHLF_FileTypeEnum.EHLF_Demo
            ElseIf MyManager.blnIsDevelopment Then
                MyManager.enLicenseType = EHLF_FileTypeEnum.EHLF_Development
            Else
                MyManager.enLicenseType = EHLF_FileTypeEnum.EHLF_Runtime
            End If
            MyManager.m_ErrorMessage = ""
            Return True

        Catch ex As System.Exception
            ' Any unexpected exception leaves an unregistered demo state with EHLF_Error as the
            ' type. IsRegistered and IsRuntime then return False and IsDemo returns True.
            SetError(ex.Message)
            With MyManager
                .blnIsRegistered = False
                .blnIsDemo = True
                .blnIsDevelopment = False
            End With
            MyManager.enLicenseType = EHLF_FileTypeEnum.EHLF_Error
            myXML = Nothing
            MyManager.m_ErrorMessage = LastError
        End Try
    End Function
    ''' <summary>
    ''' Finds the license file by checking, in order, EasyHL7.lic and then
    ''' "&lt;ProductID&gt;.mc.lic" in the application folder, then the same two names in the vendor
    ''' folder. It returns the first that exists. A development license therefore takes precedence
    ''' when both kinds are present, and an empty string means none was found.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            FileName = ""
            Try
                'Purpose       : Returns the name and path of the license file
                'Inputs        : None
                'Outputs       : True/False
                Dim strResults As String = ""
                Dim strPath As String = ApplicationPath()
                ' "Exit Property" returns the empty string assigned above, which
                ' ReadRegistrationFile treats as "no license file".
                If Not OpenedByVendor = True Then SetError("License object not created properly!") : Exit Property

                ' This test allows for testing while in DEVELOPMENT
                strResults = strPath + "EasyHL7.lic"
                If IsFile(strResults) Then Return strResults

                strResults = strPath + ProductID + ".mc.lic"
                If IsFile(strResults) Then Return strResults

                ' The vendor folder is checked only when it exists, and only after both
                ' application-folder names are missing.
                If IsFolder(oVendor.VendorPath) Then
                    strPath = oVendor.VendorPath()
                    strResults = strPath + ("EasyHL7.lic")
                    If IsFile(strResults) Then Return strResults
                    strResults = strPath + ProductID + ".mc.lic"
                    If IsFile(strResults) Then Return strResults
                End If
            Catch ex As Exception
                ' Exceptions while searching are swallowed and LastError is cleared, so the caller
                ' sees only an empty result.
                SetError("")
            End Try
        End Get
    End Property

    Public ReadOnly Property Expired() As Boolean
        Get
            If ExtendedActivation Then Return False
            ' Compares the stored expiry with the current time. A fresh MyManager sets expiry one
            ' year in the past, so before any successful read this is True.
            Expired = (MyManager.m_dtLicenseExpires <= oVB.MyNow())
        End Get
    End Property
    Public ReadOnly Property ExpiresOn() As String
        Get
            If ExtendedActivation Then
                ' Under ExtendedActivation the expiry is always one year from the moment of the
                ' call. It uses the same 12-hour "hh" format as RegistrationDate.
                Dim dtVAL As DateTime = DateTime.Now
                dtVAL = dtVAL.AddYears(1)
                Return dtVAL.ToString("yyyy-MM-dd hh:mm:ss")
            End If
            Return MyManager.m_dtLicenseExpires.ToString("yyyy-MM-dd hh:mm:ss")
        End Get
    End Property

    Public ReadOnly Property ExpiresOnDate() As Date
        Get
            If ExtendedActivation Then Return DateTime.Now.AddYears(1)
            Return MyManager.m_dtLicenseExpires
        End Get
    End Property
    Friend Property OpenedByVendor() As Boolean
        Get
            ' Backing value comes from blnOpenedByVendor, which starts False. Until something sets
            ' it True, ReadRegistrationFile, FileName and the three Activate methods all refuse to
            ' run.
            Return blnOpenedByVendor
        End Get
        Set(ByVal Value As Boolean)
            blnOpenedByVendor = Value
        End Set
    End Property


    ''' <summary>
    ''' Clears LastError and IsError without raising GeneralErrorEvent, because SetError raises it
    ''' only for non-empty text.
    ''' </summary>
    Public Function ClearErrors() As Boolean
        SetError("")
        ClearErrors = True
    End Function
    Private m_bIsError As Boolean
    Private m_sLastError As String = ""
    ''' <summary>
    ''' Shared state for every license and authentication property. It is created here and in New,
    ''' and replaced by each ReadRegistrationFile, so references to an older instance must not be
    ''' kept.
    ''' </summary>
    Private MyManager As New MyManagerClass()
    Friend oVendor As HL7Vendor
    Friend blnOpenedByVendor As Boolean = False
    ''' <summary>
    ''' HTTP helper used for the SQL queries and key-generation posts. WithEvents lets this class
    ''' handle its events.
    ''' </summary>
    Friend WithEvents oHTTP As New cEHL7_HTTP

    Public Sub New()
        MyManager = New MyManagerClass()
    End Sub

    Public ReadOnly Property LastError() As String
        Get
            Return m_sLastError
        End Get

    End Property


    Public ReadOnly Property IsError() As Boolean
        Get
            Return m_bIsError
        End Get
    End Property

    Friend Sub SetError(ByVal sError As String)
        m_sLastError = sError
        ' IsError is derived from the message length. Passing "" is the only way to reset it, and
        ' only non-empty messages raise GeneralErrorEvent.
        m_bIsError = (sError.Length <> 0)
        If m_bIsError Then RaiseEvent GeneralErrorEvent()
    End Sub

    ''' <summary>
    ''' Builds a machine identifier from the computer name. The name is repeated until it has at
    ''' least ten characters and then cut to ten. Each character's code plus its 1-based position is
    ''' written in hex, and the 20 digits are grouped in fives. Example: "PC" becomes "PCPCPCPCPC";
    ''' P(80)+1=81 gives "51" and C(67)+2=69 gives "45".
    ''' </summary>
    Friend Function MakeProductID() As String
        Dim ndx As Long
        Dim ProdID As String
        Dim strMyName As String
        Dim strOut As String

        strMyName = MyComputerName()
        If oVB.Len(strMyName) < 10 Then
            Do While oVB.Len(strMyName) < 10
                strMyName = strMyName + MyComputerName()
            Loop
        ElseIf oVB.Len(strMyName) > 10 Then
            strMyName = oVB.Left(strMyName, 10)
        End If
        ' Needed after the padding loop. A seven-character name doubles to 14, and the ElseIf
        ' above is not reached on that path, so this trims it back to ten.
        If oVB.Len(strMyName) > 10 Then strMyName = oVB.Left(strMyName, 10)

        strOut = ""
        For ndx = 1 To 10

            'Convert the character to 2 digit hexidecimal numbers
            ProdID = oVB.Mid(strMyName, ndx, 1)
            strOut = strOut + oVB.Hex(ndx + oVB.Asc(ProdID))

        Next
        ' Splits the 20 hex digits as 5-5-5-5, for example "51454..." becoming
        ' "51454-...-...-...". ReadProductID removes these dashes before decoding.
        ProdID = oVB.Left(strOut, 5) + ("-")
        ProdID = ProdID + oVB.Mid(strOut, 6, 5)
        ProdID = ProdID + ("-")
        ProdID = ProdID + oVB.Mid(strOut, 11, 5)
        ProdID = ProdID + ("-")
        ProdID = ProdID + oVB.Right(strOut, 5)
        Return ProdID

    End Function
    Public ReadOnly Property ProductID() As String
        Get
            ' Computed on first use and cached in MyManager. Since ReadRegistrationFile replaces
            ' MyManager, it is rebuilt afterwards from the same computer name and so yields the
            ' same value.
            If MyManager.m_MyProductID.Length = 0 Then MyManager.m_MyProductID = MakeProductID()
            Return MyManager.m_MyProductID
        End Get
    End Property

    ''' <summary>
    ''' Blocks the calling thread for about nSeconds by sleeping in 100 ms steps until the target
    ''' time has passed. The authentication paths use it to slow down repeated failed or successful
    ''' attempts.
    ''' </summary>
    Private Sub DoAPause(ByVal nSeconds As Long)
        Dim dtMyTestDate As Date = oVB.DateAdd(DateInterval.Second, nSeconds, oVB.MyNow())
        Do While dtMyTestDate >= oVB.MyNow()
            [Yield](100)
        Loop
    End Sub
    Private Function [Yield](Optional ByVal intHowLongMS As Integer = 0) As Boolean
        Try
            ' A sleep of 0 (the default) only gives up the rest of the time slice. Any exception
            ' during the sleep makes the result False instead of propagating.
            Thread.Sleep(intHowLongMS)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Makes sure the authenticated customer has a runtime-key product row. When none exists, one
    ''' is inserted with a count of 20 and zero keys granted. It needs strAuthCustomerID from a
    ''' prior Authenticate. It returns False after a posting failure (with a 3 s pause) or an
    ''' exception (with a 2 s pause).
    ''' </summary>
    Friend Function GenerateLicensePack() As Boolean
        Dim strSQL As String = ""
        Try
            strSQL = "If Not Exists (Select * From CustomerProducts Where CustomerID = " & SQuote(MyManager.strAuthCustomerID) & " AND ProductCode = 'EH711_MCRUNTIME') " & Environment.NewLine
            strSQL = strSQL & "Insert Into CustomerProducts " & Environment.NewLine
            strSQL = strSQL & "(CustomerID,ProductCode,LicenseCount,KeysGranted) " & Environment.NewLine
            strSQL = strSQL & "VALUES " & Environment.NewLine
            strSQL = strSQL & "(" & SQuote(MyManager.strAuthCustomerID) & ",'EH711_MCRUNTIME',20,0)"
            With oHTTP
                If Not .PostExecSQL(strSQL, "Secure Data Posting") Then SetError(.LastError) : DoAPause(3) : Exit Function
            End With
            ' Updates the cached count so callers see 20 available keys without another query. The
            ' activation methods call this only when the count was 0.
            If MyManager.nAuthRuntimeKeys = 0 Then MyManager.nAuthRuntimeKeys = 20
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            DoAPause(2)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the account by number, reading its password, toolkit license count and runtime key
    ''' totals in one query. Unknown accounts and wrong passwords both fail with the same message
    ''' after a 10 s pause. On success the results and a timestamp are cached in MyManager for
    ''' IsAuthenticated, with an optional 5 s pause.
    ''' </summary>
    Friend Function Authenticate(ByVal strAccount As String, ByVal strPassword As String, Optional ByVal blnPause As Boolean = True) As Boolean
        Dim strSQL As String = ""
        Dim [oR] As New ADODB.Recordset()
        Dim strCustomerID As String = ""

        Dim nToolkitLicenses As Long
        Dim nMCKeysCount As Long
        Dim nMCKeysGranted As Long
        Dim PWD As String

        Authenticate = False

        ' Get the account status and look for toolkit or runtime
        Try
            ' The LEFT JOINs keep the customer row even when a product row is missing. IsNull
            ' turns the missing counts into 0, so the CLng conversions below always receive
            ' numbers.
            strSQL = "Select a.CustomerID,a.Password,IsNull(b.LicenseCount,0) As LicenseCount, " & _
                     "IsNull(c.LicenseCount,0) As MCKeysCount, IsNull(c.KeysGranted,0) As MCKeysGranted " & _
                     "From Customers a LEFT JOIN (Select CustomerID, LicenseCount From CustomerProducts Where ProductCode = 'EH711') b ON a.CustomerID = b.CustomerID LEFT JOIN " & _
                     "(Select CustomerID, LicenseCount, KeysGranted From CustomerProducts Where ProductCode = 'EH711_MCRUNTIME') c ON a.CustomerID = c.CustomerID " & _
                     "Where a.Account_Number = " & SQuote(strAccount) & " "
            With oHTTP
                If Not .PostSQL(strSQL, [oR], "Secure Data Posting") Then SetError(.LastError) : DoAPause(1) : Exit Function
                If [oR] Is Nothing Then
                    DoAPause(1)
                    SetError("Server connection error")
                    Exit Function
                End If
            End With

            If [oR].EOF Then  ' EOF indicates an incorrect account number
                DoAPause(10)
                SetError("Authentication failed. Verify that your Account Number and Password are correct and try again.")
                Exit Function
            End If
            strCustomerID = [oR].Fields("CustomerID").Value
            nToolkitLicenses = CLng([oR].Fields("LicenseCount").Value)
            nMCKeysCount = CLng([oR].Fields("MCKeysCount").Value)
            nMCKeysGranted = CLng([oR].Fields("MCKeysGranted").Value)
            PWD = [oR].Fields("Password").Value
            [oR].Close()
            ' The password is compared in upper case on the client, so the check ignores case.
            If PWD.ToUpper <> strPassword.ToUpper Then
                DoAPause(10)
                SetError("Authentication failed. Verify that your Account Number and Password are correct and try again.")
                Exit Function
            End If
            With MyManager
                .strAuthAccountNumber = strAccount
                .strAuthCustomerID = strCustomerID
                .strAuthPassword = strPassword
                .nAuthToolkitLicenses = nToolkitLicenses
                .nAuthRuntimeKeys = nMCKeysCount
                .nAuthRuntimeGranted = nMCKeysGranted
                .blnAuthenticated = True
                .dtLastAuthenticated = oVB.MyNow()
            End With
            Authenticate = True
            ' Runs after Authenticate is already set to True, so the caller gets True only once
            ' the pause has finished.
            If blnPause Then DoAPause(5)
            Exit Function

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Activates from an encrypted key copied to the clipboard. It tries the runtime, then demo,
    ''' then development key strings, stopping at the first whose decrypted text parses and is
    ''' saved. The original clipboard text is passed to SaveRuntimeFile inside a &lt;CB
    ''' KEY="..."&gt; wrapper and the license is then re-read. If saving fails, the next key type is
    ''' tried.
    ''' </summary>
    Public Function ActivateFromClipboard() As Boolean
        Dim strxmlKey As String = ""
        Dim strKey As String = ""
        Dim strCryptKey As String = ""

        Dim MyRoot As Xml.XmlElement

        ActivateFromClipboard = False

        Try
            SetError("")

            If Not My.Computer.Clipboard.ContainsText(TextDataFormat.Text) Then SetError("No 'Text' data on the clipboard") : Exit Function
            strxmlKey = My.Computer.Clipboard.GetText(TextDataFormat.Text)
            ' Prefixing a space before Trim means a Nothing result from GetText becomes an empty
            ' string. VB string concatenation treats Nothing as "", so the length check below
            ' catches it.
            strxmlKey = " " + strxmlKey
            strxmlKey = strxmlKey.Trim
            strxmlKey = strxmlKey.Replace(oVB.Chr(10), "")
            strxmlKey = strxmlKey.Replace(oVB.Chr(13), "")
            strxmlKey = strxmlKey.Replace(oVB.Chr(9), "")
            If strxmlKey.Length = 0 Then SetError("Invalid 'Text' data on the clipboard") : Exit Function

            ' If this is a RUNTIME file
            strCryptKey = "<RUNTIME_LICENSE_KEY>"
            Dim oClipXML As New MC40XML()
            strKey = EHSimDeCrypt(strxmlKey, strCryptKey)
            With oClipXML
                If .OpenFromString(strKey) Then
                    MyRoot = .GetRootElement()
                    If .GetAttributeValue(MyRoot, "PRODUCTID", "") <> ProductID Then SetError("The RUNTIME key on the clipboard is not for this computer") : Exit Function
                    ' A runtime key is refused when a development license is active, so a
                    ' development registration is never downgraded from the clipboard.
                    If IsRegistered And IsDevelopment Then SetError("This computer is currently licensed with a DEVELOPMENT license. You cannot overwrite a DEVELOPMENT license with a RUNTIME license.") : Exit Function
                    .OpenFromString("<CB></CB>")
                    MyRoot = .GetRootElement()
                    ' The undecrypted clipboard text is stored, not the decrypted XML.
                    ' SaveRuntimeFile decrypts the KEY attribute itself before re-encoding it for
                    ' the file.
                    .SetAttribute(MyRoot, "KEY", strxmlKey)
                    If SaveRuntimeFile(oClipXML.XML, "RUNTIME") Then Return ReadRegistrationFile()
                End If

                ' If this is a DEMO file
                strCryptKey = "<DEMO_LICENSE_KEY>"
                strKey = EHSimDeCrypt(strxmlKey, strCryptKey)
                If .OpenFromString(strKey) Then
                    ' A demo key is refused whenever any license is registered, including another
                    ' demo license.
                    If IsRegistered Then SetError("This computer is already registered. No need to overwrite the current license with a DEMO license.") : Exit Function
                    MyRoot = .GetRootElement()
                    If .GetAttributeValue(MyRoot, "PRODUCTID", "") <> ProductID Then SetError("The DEMO key on the clipboard is not for this computer") : Exit Function
                    .OpenFromString("<CB></CB>")
                    MyRoot = .GetRootElement()
                    .SetAttribute(MyRoot, "KEY", strxmlKey)
                    If SaveRuntimeFile(oClipXML.XML, "DEMO") Then Return ReadRegistrationFile()
                End If

                ' If this is a Development file
                strCryptKey = "<DEVELOPMENT_LICENSE_KEY>"
                strKey = EHSimDeCrypt(strxmlKey, strCryptKey)
                If .OpenFromString(strKey) Then
                    MyRoot = .GetRootElement()
                    If .GetAttributeValue(MyRoot, "PRODUCTID", "") <> ProductID Then SetError("The DEMO key on the clipboard is not for this computer") : Exit Function
                    .OpenFromString("<CB></CB>")
                    MyRoot = .GetRootElement()
                    .SetAttribute(MyRoot, "KEY", strxmlKey)
                    If SaveRuntimeFile(oClipXML.XML, "DEVELOPMENT") Then Return ReadRegistrationFile()
                End If
            End With
            ' Reached when no key type both parsed and saved. A specific message from a failed
            ' save is kept, and the generic message is used only when no error was recorded.
            If Not IsError Then SetError("Invalid TEXT data on the clipboard") : Exit Function
            Return False
        Catch ex As Exception
            SetError(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Requests a demo key from the server for this machine. The steps are: validate input, refuse
    ''' if any license is active, authenticate (reusing a recent login), enforce the demo limit for
    ''' accounts without a toolkit license, post the request, save the returned key as a demo file,
    ''' and re-read it.
    ''' </summary>
    Public Function ActivateComputerForDemo(ByVal strAccountNumber As String, ByVal strPassword As String, ByVal strOwnerComment As String) As Boolean

        Dim strAcct As String
        Dim strPWD As String
        Dim strCmnt As String
        Dim strSQL As String = ""

        Dim oKeyXML As MC40XML
        Dim MyRoot As Xml.XmlElement

        Dim strData As String
        Dim oRs As New ADODB.Recordset()
        Dim [oR] As New ADODB.Recordset()

        ActivateComputerForDemo = False

        Try
            If Not OpenedByVendor Then SetError("Object not created correctly. Use the NewProductLicense() method of the HL7Vendor Object.") : Exit Function
            ClearErrors()

            strAcct = oVB.Trim(strAccountNumber)
            strPWD = oVB.Trim(strPassword)
            strCmnt = oVB.Trim(strOwnerComment)

            ' Inputs are checked after trimming. Account and password may have up to 20
            ' characters, and the comment 1 to 50.
            If strAcct.Length = 0 Or strPWD.Length = 0 Or strCmnt.Length = 0 Then SetError("You must enter your Account Number, Password and a Comment") : Exit Function
            If strAcct.Length > 20 Then SetError("Invalid account number") : Exit Function
            If strPWD.Length > 20 Then SetError("Invalid Password") : Exit Function
            If strCmnt.Length > 50 Then SetError("Comments are a maximum of 50 characters") : Exit Function
            If strCmnt.Length = 0 Then SetError("An identifying comment is required!") : Exit Function

            If oVendor.IsRegistered Then SetError("This computer already has an active license at: " & oVendor.LicenseFileName) : Exit Function

            ' Need to do account authentication
            MyManager.strAuthComment = strCmnt
            ' A login for the same account and password within about the last two minutes is
            ' reused. Otherwise a busy HTTP helper stops the call, and a full Authenticate with
            ' its pauses runs.
            If Not MyManager.IsAuthenticated(strAcct, strPWD) Then
                If oHTTP.IsBusy Then SetError("The server connection is busy, try again later.") : Exit Function
                If Not Authenticate(strAcct, strPWD, True) Then Exit Function
            End If

            ' Verify that the account can actually generate 
            If MyManager.nAuthToolkitLicenses <= 0 Then
                ' Applies only to accounts with no toolkit licenses. Their existing demo keys for
                ' the runtime product are counted, and five or more blocks another demo
                ' activation.
                strSQL = "Select Count(RecordID) As DemoCount From CustomerMCKeys WHERE CustomerID = " & SQuote(MyManager.strAuthCustomerID) & " AND ProductCode = 'EH711_MCRUNTIME' AND IsDemo <> 0 "
                If Not oHTTP.PostSQL(strSQL, oRs, "Validating Account") Then SetError(oHTTP.LastError) : Exit Function
                If CLng(oRs.Fields("DemoCount").Value) >= 5 Then oRs.Close() : SetError("You cannot activate more than 5 computers in demo mode without purchasing a developers license.") : Exit Function
                oRs.Close()
            End If

            ' ok to proceed 
            strData = "<KEY></KEY>"
            ' The request is a <KEY> element whose attributes carry the cached customer ID and
            ' password, this machine's ProductID, the product code and the comment. The reply text
            ' must be XML, and an empty reply means the post failed.
            oKeyXML = New MC40XML()
            With oKeyXML
                .OpenFromString(strData)
                MyRoot = .GetRootElement()
                .SetAttribute(MyRoot, "CUSTOMERID", MyManager.strAuthCustomerID)
                .SetAttribute(MyRoot, "PWD", MyManager.strAuthPassword)
                .SetAttribute(MyRoot, "PRODID", ProductID)
                .SetAttribute(MyRoot, "APPEXENAME", "EH711_MCRUNTIME")
                .SetAttribute(MyRoot, "COMMENT", strCmnt)
                strData = oHTTP.Post(oHTTP.MyActionURL + "GETDEMOKEY", .XML, "Generating Demo Key")
                If strData.Length = 0 Then SetError(oHTTP.LastError) : Exit Function
            End With
            With oKeyXML
                If Not .OpenFromString(strData) Then SetError("Invalid XML returned from the server. It may be down or unable to process the request at this time.") : Exit Function
                MyRoot = .GetRootElement()
                ' A missing ERRORCODE counts as "0". Any other value means the server refused, and
                ' the element text becomes the error message.
                If .GetAttributeValue(MyRoot, "ERRORCODE", "0") <> "0" Then
                    SetError(MyRoot.InnerText)
                    Exit Function
                End If
            End With
            ' SaveRuntimeFile reads the KEY attribute from the server reply root. The demo file is
            ' then loaded so the status properties reflect it right away.
            If SaveRuntimeFile(oKeyXML.XML, "DEMO") Then
                ActivateComputerForDemo = ReadRegistrationFile()
            Else
                SetError("Error saving DEMO license file") : ActivateComputerForDemo = False : Exit Function
            End If
            Exit Function

        Catch ex As Exception
            SetError(ex.Message)
            ActivateComputerForDemo = False
        End Try

    End Function
    ''' <summary>
    ''' Requests a runtime key. The steps and checks match ActivateComputerForDemo, with three
    ''' differences. A demo license may be replaced. The account must own at least one toolkit
    ''' license. A runtime key pack is created first when the account has none cached.
    ''' </summary>
    Public Function ActivateComputerForRuntime(ByVal strAccountNumber As String, ByVal strPassword As String, ByVal strOwnerComment As String) As Boolean
        Dim strAcct As String
        Dim strPWD As String
        Dim strCmnt As String
        Dim [oR] As New ADODB.Recordset()
        ActivateComputerForRuntime = False

        Dim strData As String

        Try
            If Not OpenedByVendor Then SetError("Object not created correctly. Use the NewProductLicense() method of the HL7Vendor Object.") : Exit Function
            ClearErrors()

            strAcct = oVB.Trim(strAccountNumber)
            strPWD = oVB.Trim(strPassword)
            strCmnt = oVB.Trim(strOwnerComment)

            If strAcct.Length = 0 Or strPWD.Length = 0 Or strCmnt.Length = 0 Then SetError("You must enter your Account Number, Password and a Comment") : Exit Function
            If strAcct.Length > 20 Then SetError("Invalid account number") : Exit Function
            If strPWD.Length > 20 Then SetError("Invalid Password") : Exit Function
            If strCmnt.Length > 50 Then SetError("Comments are a maximum of 50 characters") : Exit Function
            If strCmnt.Length = 0 Then SetError("An identifying comment is required!") : Exit Function

            ' Only a registered non-demo license blocks this call, so a machine running a demo
            ' license can be upgraded to runtime.
            If oVendor.IsRegistered AndAlso Not oVendor.IsDemo Then SetError("This computer already has an active license at: " & oVendor.LicenseFileName) : Exit Function

            ' Need to do account authentication
            MyManager.strAuthComment = strCmnt
            If Not MyManager.IsAuthenticated(strAcct, strPWD) Then
                If oHTTP.IsBusy Then SetError("The server connection is busy, try again later.") : Exit Function
                If Not Authenticate(strAcct, strPWD, True) Then Exit Function
            End If

            ' Verify that the account can actually generate 
            If MyManager.nAuthToolkitLicenses <= 0 Then
                ' The 5 s pause applies even for a correctly authenticated account that lacks a
                ' toolkit license, before the error is reported.
                DoAPause(5)
                SetError("Account #" & strAcct & " cannot activate this computer for runtime. A developer's license is required!")
                Exit Function
            End If

            ' nAuthRuntimeKeys comes from Authenticate's MCKeysCount column. A 0 there means no
            ' runtime product row was found, so GenerateLicensePack inserts one before the key
            ' request.
            If MyManager.nAuthRuntimeKeys = 0 Then
                If Not GenerateLicensePack() Then Exit Function
            End If

            strData = "<KEY></KEY>"
            Dim oKeyXML As MC40XML = New MC40XML()
            Dim MyRoot As Xml.XmlElement
            With oKeyXML
                .OpenFromString(strData)
                MyRoot = .GetRootElement()
                .SetAttribute(MyRoot, "CUSTOMERID", MyManager.strAuthCustomerID)
                .SetAttribute(MyRoot, "PWD", MyManager.strAuthPassword)
                .SetAttribute(MyRoot, "PRODID", ProductID)
                .SetAttribute(MyRoot, "APPEXENAME", "EH711_MCRUNTIME")
                .SetAttribute(MyRoot, "COMMENT", strCmnt)
                strData = oHTTP.Post(oHTTP.MyActionURL + "GETRUNTIMEKEY", .XML, "Generating Runtime Key")
                If strData.Length = 0 Then SetError(oHTTP.LastError) : Exit Function
            End With
            With oKeyXML
                If Not .OpenFromString(strData) Then SetError("Invalid XML returned from the server. It may be down or unable to process the request at this time.") : Exit Function
                MyRoot = .GetRootElement()
                If .GetAttributeValue(MyRoot, "ERRORCODE", "0") <> "0" Then
                    SetError(MyRoot.InnerText)
                    Exit Function
                End If
            End With

            If SaveRuntimeFile(oKeyXML.XML, "RUNTIME") Then
                ActivateComputerForRuntime = ReadRegistrationFile()
            Else
                SetError("Error saving runtime license file") : ActivateComputerForRuntime = False : Exit Function
            End If
            Exit Function


        Catch ex As Exception
            SetError(ex.Message)
            ActivateComputerForRuntime = False
        End Try

    End Function

    ''' <summary>
    ''' Requests a developer license and saves it as EasyHL7.lic. It follows the same validation,
    ''' authentication and server-reply handling as the runtime path.
    ''' </summary>
    Public Function ActivateComputerForDevelopment(ByVal strAccountNumber As String, ByVal strPassword As String, ByVal strOwnerComment As String) As Boolean

        Dim strAcct As String
        Dim strPWD As String
        Dim strCmnt As String

        Dim [oR] As New ADODB.Recordset()

        ActivateComputerForDevelopment = False

        Dim strData As String

        Try
            If Not OpenedByVendor Then SetError("Object not created correctly. Use the NewProductLicense() method of the HL7Vendor Object.") : Exit Function
            ClearErrors()

            strAcct = oVB.Trim(strAccountNumber)
            strPWD = oVB.Trim(strPassword)
            strCmnt = oVB.Trim(strOwnerComment)

            If strAcct.Length = 0 Or strPWD.Length = 0 Or strCmnt.Length = 0 Then SetError("You must enter your Account Number, Password and a Comment") : Exit Function
            If strAcct.Length > 20 Then SetError("Invalid account number") : Exit Function
            If strPWD.Length > 20 Then SetError("Invalid Password") : Exit Function
            If strCmnt.Length > 50 Then SetError("Comments are a maximum of 50 characters") : Exit Function
            If strCmnt.Length = 0 Then SetError("An identifying comment is required!") : Exit Function

            ' Only an existing non-demo development license blocks this call, so a demo or runtime
            ' registration can be replaced by a development one.
            If oVendor.IsRegistered AndAlso (oVendor.IsDevelopment And Not oVendor.IsDemo) Then SetError("This computer already has an active license at: " & oVendor.LicenseFileName) : Exit Function

            ' Need to do account authentication
            MyManager.strAuthComment = strCmnt
            If Not MyManager.IsAuthenticated(strAcct, strPWD) Then
                If oHTTP.IsBusy Then SetError("The server connection is busy, try again later.") : Exit Function
                If Not Authenticate(strAcct, strPWD, True) Then Exit Function
            End If

            ' Verify that the account can actually generate 
            If MyManager.nAuthToolkitLicenses <= 0 Then
                DoAPause(5)
                SetError("Account #" & strAcct & " does not own a developer's license!")
                Exit Function
            End If

            'Perform the generate license pack function
            If MyManager.nAuthRuntimeKeys = 0 Then
                If Not GenerateLicensePack() Then Exit Function
            End If

            strData = "<KEY></KEY>"
            Dim oKeyXML As MC40XML = New MC40XML()
            Dim MyRoot As Xml.XmlElement
            With oKeyXML
                .OpenFromString(strData)
                MyRoot = .GetRootElement()
                .SetAttribute(MyRoot, "CUSTOMERID", MyManager.strAuthCustomerID)
                .SetAttribute(MyRoot, "PWD", MyManager.strAuthPassword)
                .SetAttribute(MyRoot, "PRODID", ProductID)
                ' Unlike the demo and runtime requests, the product code here is "EH711". That is
                ' the same code Authenticate counts as toolkit licenses.
                .SetAttribute(MyRoot, "APPEXENAME", "EH711")
                .SetAttribute(MyRoot, "COMMENT", strCmnt)
                strData = oHTTP.Post(oHTTP.MyActionURL + "GETREGKEY", .XML, "Generating Developer License")
                If strData.Length = 0 Then SetError(oHTTP.LastError) : Exit Function
            End With
            With oKeyXML
                If Not .OpenFromString(strData) Then SetError("Invalid XML returned from the server. It may be down or unable to process the request at this time.") : Exit Function
                MyRoot = .GetRootElement()
                If .GetAttributeValue(MyRoot, "ERRORCODE", "0") <> "0" Then
                    SetError(MyRoot.InnerText)
                    Exit Function
                End If
            End With
            If SaveRuntimeFile(oKeyXML.XML, "DEVELOPMENT") Then
                ActivateComputerForDevelopment = ReadRegistrationFile()
            Else
                SetError("Error saving development license file") : ActivateComputerForDevelopment = False : Exit Function
            End If
            Exit Function

        Catch ex As Exception
            SetError(ex.Message)
            ActivateComputerForDevelopment = False
        End Try
    End Function
    Friend ReadOnly Property MyComputerName() As String
        Get
            ' Cached in MyManager the first time it is needed. MakeProductID calls it repeatedly
            ' while padding, and this avoids querying the system name each time.
            If oVB.Len(MyManager.m_MyComputerName) = 0 Then MyManager.m_MyComputerName = My.Computer.Name.ToString
            Return MyManager.m_MyComputerName
        End Get
    End Property

    Friend Enum EHLF_FileTypeEnum
        ''' <summary>
        ''' EHLF_Error and EHLF_Unregistered are the two failure results of TestRegistrationFile.
        ''' Development, Demo and Runtime match the three file types that ReadRegistrationFile
        ''' recognises.
        ''' </summary>
        EHLF_Error = -1
        EHLF_Development = 0
        EHLF_Demo = 1
        EHLF_Runtime = 2
        EHLF_ActiveX = 3
        EHLF_Unregistered = 4
    End Enum

    ''' <summary>
    ''' Holds one license read plus the authentication cache in plain fields. ReadRegistrationFile
    ''' creates a new instance each time, so a failed read leaves the defaults: unregistered, demo
    ''' flag set, type EHLF_Unregistered and expiry in the past.
    ''' </summary>
    Private Class MyManagerClass
        Public dtLastAuthenticated As Date
        Public enLicenseType As EHLF_FileTypeEnum = EHLF_FileTypeEnum.EHLF_Unregistered
        Public m_DevLicenseCount As Long
        Public m_dtLicenseExpires As Date
        Public m_MyComputerName As String = ""
        Public m_MyProductID As String = ""
        Public blnFileOpened As Boolean = False
        Public blnIsDemo As Boolean = True
        Public blnIsRegistered As Boolean = False
        Public blnIsDevelopment As Boolean = False
        Public m_RegistrationType As String = New String("")
        Public m_RegistrationDate As String = New String("")
        Public m_ProductID As String = New String("")
        Public m_CustomerID As String = New String("")
        Public m_CustomerName As String = New String("")
        Public m_ContactAddress As String = New String("")
        Public m_ContactPhone As String = New String("")
        Public m_ContactFax As String = New String("")
        Public m_AccountNumber As String = New String("")
        Public m_ContactName As String = New String("")
        Public m_ContactEmail As String = New String("")
        Public m_Notes As String = New String("")
        Public m_ErrorMessage As String = New String("")
        Public m_CreatedDate As String = New String("")
        Public strAuthAccountNumber As String = ""
        Public strAuthCustomerID As String = ""
        Public strAuthPassword As String = ""
        Public strAuthComment As String = ""
        Public nAuthToolkitLicenses As Long = 0
        Public nAuthRuntimeKeys As Long = 0
        Public nAuthRuntimeGranted As Long = 0
        Public blnAuthenticated As Boolean = False
        Public Function IsAuthenticated(ByVal AcctNumber As String, ByVal AcctPassword As String) As Boolean
            IsAuthenticated = False
            ' The cached login counts only within about two minutes of the last Authenticate.
            ' After that the call falls through and returns False, without clearing
            ' blnAuthenticated.
            If DateDiff(Microsoft.VisualBasic.DateInterval.Minute, dtLastAuthenticated, oVB.MyNow()) <= 2 Then
                If blnAuthenticated Then
                    If AcctNumber.ToUpper() = strAuthAccountNumber.ToUpper() And AcctPassword.ToUpper() = strAuthPassword.ToUpper() Then
                        IsAuthenticated = True
                    Else
                        ' Passing different credentials while the cache is fresh clears the flag.
                        ' A later call with the original credentials then also fails until
                        ' Authenticate runs again.
                        blnAuthenticated = False
                    End If
                End If
            End If
        End Function
        Public Sub New()
            ' Setting the last login a day back makes IsAuthenticated fail until Authenticate
            ' runs. Setting expiry a year back makes Expired report True before any license is
            ' read.
            dtLastAuthenticated = oVB.DateAdd(DateInterval.Day, -1, oVB.MyNow())
            m_dtLicenseExpires = oVB.DateAdd(DateInterval.Year, -1, oVB.MyNow())
            m_RegistrationType = "UNREGISTERED"
            m_ErrorMessage = ""
        End Sub
    End Class

End Class
