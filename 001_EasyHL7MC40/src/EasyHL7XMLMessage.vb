Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO

''' <summary>
''' Makes it easier to parse/build hl7 messages using a conventional XML style DOM model.
''' NOTE: This class cannot be instantiated directly from VB or other development language.
''' To create an instance of this class, you must access the message object from an object 
''' created from the HL7Vendor object foound in this library.
''' </summary>
''' <remarks>
''' For more information, see the help file provided in the help folder of your 
''' EasyHL7 installation.  To access clear examples of this object call MSDN online. 
''' Start here:
''' http://msdn.microsoft.com/en-us/library/z1zx9t92.aspx
''' #OFFLINE VERSION# default.htm#efe1009c-9b2e-4f90-a54d-205de0b72ceb.htm
''' </remarks>
Public Class EasyHL7XMLMessage
    ''' <summary>
    ''' Holds the message's own delimiters. The encoding characters are read by position: component,
    ''' repeat, escape, then sub-component.
    ''' </summary>
    Private Class LocalMessageEncoders
        Public EncodingChars As String = ""
        Public FieldSeparator As String = ""
        Public ComponentDelimiter As String = ""
        Public EscapeDelimiter As String = ""
        Public RepeatDelimiter As String = ""
        Public SubComponentDelimiter As String = ""

        Public Function SetValues(ByVal sEncoders As String, sFieldSep As String) As Boolean
            Try

                EncodingChars = sEncoders
                FieldSeparator = sFieldSep
                ' "^~\&" gives "^" for components, "~" for repeats, "\" for escape and "&" for
                ' sub-components.
                ComponentDelimiter = oVB.Left(sEncoders, 1)
                RepeatDelimiter = oVB.Mid(sEncoders, 2, 1)
                EscapeDelimiter = oVB.Mid(sEncoders, 3, 1)
                SubComponentDelimiter = oVB.Mid(sEncoders, 4, 1)
            Catch ex As Exception
                ' These defaults are used only when reading the positions throws.
                EncodingChars = "^~\&"
                FieldSeparator = "|"
                ComponentDelimiter = "^"
                RepeatDelimiter = "~"
                EscapeDelimiter = "\"
                SubComponentDelimiter = "&"

            End Try
        End Function
    End Class

    Private MyEncoders As New LocalMessageEncoders
    Private blnOpenedByVendor As Boolean = False
    Private bSaveBOMEOM As Boolean = True
    Private bShowAllComponents As Boolean = False
    Private bInternallyActivated As Boolean = False

    Private sControlNum1 As String = ""
    Private nControlNum2 As Long

    Private mRD As String = ""       'Record Delimiter
    Private mFD As String = ""       'Field Delimiter
    Private mCD As String = ""       'Component delimiter
    Private mCCD As String = ""      'Sub-Component delimiter
    Private mRPT As String = ""      'Repeat delimiter
    Private mESC As String = ""      'Escape Delimiter
    Private mVendorID As String = ""         'Vendor ID
    Private mIsError As Boolean = False     'Last error present
    Private mLastError As String = ""       'Last error encountered
    Private mIncludeAnnotations As Boolean = False
    Private myXMLObj As MC40XML
    Private myRT As XmlElement
    Private myMSH As XmlElement
    Private mbTruncate As Boolean = True
    Private oVendors As HL7Vendor

    ''' <summary>
    ''' Counts failed activation attempts.  Once an attempt has failed,
    ''' later activation attempts are refused.  Initialized to 0.
    ''' </summary>             
    Private nActivationFailures As Long

#Region "Events"
    ''' <summary>
    ''' This event is used to signal any anomalies in the 
    ''' parsing of messages.  This includes anomalies in field
    ''' properties or in any other objects.  The only warnings that
    ''' can occur that do not fire this event are warnings for required 
    ''' fields.   This event is fired also if the vendor source has a 
    ''' broken message definition.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event GeneralErrorEvent()
#End Region

#Region "Internal Related Properties and Methods"
    Friend Function GetBlankSegmentXML(ByVal strSegmentName As String) As String
        Try
            ' Any failure, including an unknown segment name, gives "".
            GetBlankSegmentXML = oVendors.GetBlankSegment(strSegmentName).XMLValue
        Catch ex As Exception
            GetBlankSegmentXML = ""
        End Try

    End Function

#End Region

#Region "Property Methods"
    ''' <summary>
    ''' This method sets the delimiters (encoding characters) used in this message the 
    ''' same ones used by your Vendor.
    ''' 
    ''' <listheader>
    '''     <h2>Example</h2>
    ''' </listheader>
    ''' <code>
    ''' Example 1: Set all defaults
    ''' 
    ''' If VendorMessage.ResetVendorEncoding() = False Then
    '''     msgbox "Error reseting vendor encoding: " &amp; HL7Message.LastError
    '''     
    '''     '...
    ''' End If
    '''
    ''' </code>
    ''' <p></p>
    ''' </summary>
    ''' <returns>Returns True if the reset completes ok, otherwise returns false.
    '''  On failure this method will set the .IsError and .LastError properties (so 
    ''' clear errors before trying this function).</returns>
    ''' <remarks></remarks>
    Public Function ResetVendorEncoding() As Boolean
        '******************************************************************************
        'Purpose:   This method changes the message encoders to the vendor ones.
        'Inputs  :  None
        'Outputs :  <True/False>
        '******************************************************************************
        Try
            'Change the message setting to the vendor ones
            MyEncoders.SetValues(oVendors.EncodingChars, oVendors.FieldSeparator)
            ' The message delimiters are copied from the refreshed encoders, which HL7XMLToString
            ' also uses for MSH-2. mRD is left unchanged.
            With MyEncoders
                mFD = .FieldSeparator
                mESC = .EscapeDelimiter
                mCD = .ComponentDelimiter
                mRPT = .RepeatDelimiter
                mCCD = .SubComponentDelimiter
            End With

            ResetVendorEncoding = True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    '''  Returns True if the message encoding characters are the same as the vendor.
    '''  This is a read-only property
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property IsVendorEncoded() As Boolean
        '******************************************************************************
        'Purpose:   Returns True if this message is encoded, false if the vendor messages
        '           don't match the parent object
        'Inputs  :  None
        'Outputs :  <True/false)
        '******************************************************************************
        Get
            Try
                If OpenedByVendor = False Then
                    SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.")
                    Return False
                End If

                ' Both sides are compared as separator plus encoding characters, for example
                ' "|^~\&".
                Dim sVen As String = oVendors.FieldSeparator & oVendors.EncodingChars
                Dim sMsg As String = MyEncoders.FieldSeparator & MyEncoders.EncodingChars
                If sVen <> sMsg Then
                    Return False

                Else
                    Return True

                End If

            Catch ex As Exception
                Return False
            End Try

        End Get

    End Property

    ''' <summary>
    '''  Save the current message to the path-file indicated. 
    ''' </summary>
    ''' <returns><paramref name="sFileName"/>
    ''' The full path-file name to save the message to.</returns>
    Public Function Save(ByVal sFileName As String) As Boolean
        Try
            Save = False
            If OpenedByVendor = False Then
                SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.")
                Exit Function
            End If


            Select Case sFileName
                Case ""
                    SetError("Invalid file name")
                    Exit Function
            End Select
            Dim strHL7 = HL7XMLToString()
            ' An empty serialization writes nothing. LastError was already set by HL7XMLToString.
            If strHL7 = "" Then Return False

            ' A new path is created. An existing file is appended to, so repeated saves to one
            ' path accumulate messages.
            If IsFile(sFileName) = False Then

                Dim fsSave As New FileStream(sFileName, FileMode.Create, FileAccess.Write)
                Dim writer As New BinaryWriter(fsSave)
                ' Get the Default Encoding instance for this system
                If SaveBOM_EOM = False Then
                    ' No BOM to HL7 Message 
                    writer.Write(System.Text.Encoding.[Default].GetBytes(strHL7))
                Else

                    ' Add BOM to HL7 Message (If Any)
                    strHL7 = oVendors.BOM & strHL7 & oVendors.EOM
                    ' BOM goes before and EOM after the message. Encoding.Default is the system
                    ' ANSI code page, so characters it cannot represent are replaced.
                    writer.Write(System.Text.Encoding.[Default].GetBytes(strHL7))
                End If

                writer.Close()
                fsSave.Close()
            Else

                Dim readStream As New FileStream(sFileName, FileMode.Append, FileAccess.Write, FileShare.None)
                Dim writer As New BinaryWriter(readStream)
                If SaveBOM_EOM = False Then
                    writer.Write(System.Text.Encoding.[Default].GetBytes(strHL7))
                Else
                    strHL7 = oVendors.BOM & strHL7 & oVendors.EOM
                    writer.Write(System.Text.Encoding.[Default].GetBytes(strHL7))
                End If

                writer.Close()

                'Release file
                readStream.Close()
            End If

            'Save operation completed OK
            Save = True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    '''  Save the current EasyHL7 XML message value to the path-file indicated. 
    ''' </summary>
    ''' <returns><paramref name="strFileName"/>
    ''' The full path-file name to save the message to.</returns>
    ''' <remarks>The save function will save the message in raw hl7 form. This function will save the message in easyhl7 xml form.</remarks>
    Public Function SaveXML(ByVal strFileName As String) As Boolean
        Try
            SaveXML = False

            Dim sTmp As String = strFileName
            SaveXML = myXMLObj.Save(sTmp, True)

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function


    '****************************************************
    'Make a control number
    '****************************************************
    Private Function locMakeControlNumber() As String

        ' The prefix is one letter offset from "A" by the two-digit year, followed by
        ' yyMMddHHmmss. Year digits 07 give Chr(65 + 7) = "H".
        Dim sChar As String = oVB.Chr(CInt(oVB.Asc("A") + CLng(Format(oVB.MyNow(), "yy")))) & Format(oVB.MyNow(), "yyMMddHHmmss")
        ' The counter restarts at 1 whenever the timestamp string changes and grows within one
        ' second. Calls in the same second therefore end in 000001, 000002 and so on. The counter
        ' lives in this instance only, so two message objects can produce the same number.
        If sChar <> sControlNum1 Then
            sControlNum1 = sChar
            nControlNum2 = 1
        Else
            nControlNum2 = nControlNum2 + 1
        End If
        ' The counter is left-padded with zeros to six digits.
        Return sControlNum1 & PadLeft(nControlNum2, "0", 6)
    End Function

    ''' <summary>
    '''  Activates this class module.  
    ''' </summary>
    ''' <param name="nDBL">
    ''' This value is unique to your company and was sent to
    ''' you with this product when you purchased it.  It is linked to your
    ''' registration with the product.  It should be passed
    ''' in as a double.
    ''' </param>
    ''' <remarks>
    ''' This method must be called before this class module can be used.
    ''' 
    ''' You call this method to activate this class as follows:
    ''' 
    ''' HL7Message.HT__09HTActivate( my activation key )
    ''' 
    ''' </remarks>
    Public Function HT__09HTActivate(nDBL As Double) As Boolean

        Try
            ClearErrors()
            ' Once activated, every later call returns True.
            If bInternallyActivated Then
                HT__09HTActivate = True
                Exit Function
            End If
            ' After any failed attempt, including one that threw, every later call returns False
            ' for the life of this instance.
            If nActivationFailures > 0 Then
                HT__09HTActivate = False
                bInternallyActivated = False
                Exit Function

            End If
            If VerifyActivationKey(nDBL) = False Then
                HT__09HTActivate = False
                bInternallyActivated = False
                nActivationFailures += 1
            Else
                bInternallyActivated = True
                HT__09HTActivate = True

            End If
        Catch ex As Exception
            SetError(ex.Message)
            nActivationFailures += 1
            Return False
        End Try
    End Function

    'Create a new HL7 message
    ''' <summary>
    '''  Initializes a new message.  
    ''' </summary>
    ''' <param name="bIncludeDefault">
    ''' If this optional flag is set, then the default values for 
    '''   all fields and components that have defaults will be added automatically when
    '''   each segment is created.
    ''' </param>
    ''' <remarks>
    ''' Example:
    ''' <example>
    ''' Creates a new empty message in XML format for later use.  To actually send this create 
    '''    the message in XML using this method, add segments and parse XML, 
    '''    then call the HL7 property to get the HL7 form of the message.
    ''' 
    '''    VB Sample code:
    '''    '----------------------------------------------------
    '''    Dim myHL7Message As HL7Message = myVendor.NewHL7Message
    '''    '...
    '''    msgbox(myHL7Message.CreateMessage())
    '''    '...
    ''' </example>
    ''' </remarks>
    Public Function CreateMessage(Optional ByVal bIncludeDefault As Boolean = False) As XmlElement

        Try
            CreateMessage = Nothing
            If OpenedByVendor = False Then
                SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.")
                CreateMessage = Nothing
                Exit Function
            End If

            ' When the vendor has changed since this object last used it, cached segments and the
            ' tree are discarded before the delimiters are reloaded.
            With oVendors
                If .VendorID <> mVendorID Then
                    oVendors.ClearCachedSegments()
                    ClearALL()
                    mVendorID = .VendorID
                End If
                mFD = .FieldSeparator
                ' The message encoders, which HL7XMLToString writes as MSH-2, are the vendor's too.
                MyEncoders.SetValues(.EncodingChars, .FieldSeparator)
                Dim sEnc As String = .EncodingChars
                mCD = oVB.Left(sEnc, 1)
                mRPT = oVB.Mid(sEnc, 2, 1)
                ' The sub-component delimiter is taken as the last encoding character. mESC is not
                ' set here.
                mCCD = oVB.Right(sEnc, 1)
                mRD = .SegmentDelimiter
            End With 'oVendor

            '-- Create an MSH if one is not defined --------------------------------------------
            Dim sMSH As String
            ' The vendor's cached blank MSH is tried first, and BlankSegmentXML is the fallback.
            sMSH = oVendors.GetBlankSegment("MSH").XMLValue
            If sMSH = "" Then
                sMSH = oVendors.BlankSegmentXML("MSH", False, False)
                If sMSH = "" Then
                    SetError("Error retrieving MSH segment from vendor object")
                    Exit Function
                End If
            End If

            With myXMLObj
                Dim sTmp As String
                sTmp = "<HL7MESSAGE></HL7MESSAGE>"
                ' OpenFromString replaces the whole tree, so CreateMessage always starts a message
                ' that holds only MSH.
                .OpenFromString(sTmp)

                myRT = .GetRootElement
                .SetAttribute(myRT, "APP", "EASYHL7")
                .SetAttribute(myRT, "VENDOR", mVendorID)

                myMSH = .XMLAddNode(myRT, sMSH)
                ' MSH positions written here are: 1 is the field separator, 2 the encoding
                ' characters, 7 the timestamp as yyyyMMddHHmmss, 10 the control number, 12 the
                ' vendor version, and 13 is set to "1".
                SetFieldValue(oVendors.FieldSeparator, myMSH, 1, 1)
                SetFieldValue(oVendors.EncodingChars, myMSH, 2, 1)
                SetFieldValue(Format(oVB.MyNow(), "yyyyMMddHHmmss"), myMSH, 7, 1)
                SetFieldValue(locMakeControlNumber(), myMSH, 10, 1)
                SetFieldValue(oVendors.VendorVersion, myMSH, 12, 1)
                SetFieldValue("1", myMSH, 13, 1)
                ' Defaults are applied after the fixed values. A non-empty DEFAULT on fields 1, 2,
                ' 7, 10, 12 or 13 replaces the value set above.
                If bIncludeDefault Then
                    Dim oSegments As XmlNodeList
                    oSegments = myMSH.ChildNodes
                    'Add defaults if specified
                    Dim strDefault As String
                    Dim l As Long
                    ' Child index l is taken as field l+1. Component 0 spreads the default over
                    ' components split on mCD.
                    For l = 0 To oSegments.Count - 1 Step 1
                        strDefault = .GetAttributeValue(oSegments(l), "DEFAULT", "")
                        If strDefault <> "" Then
                            SetFieldValue(strDefault, myMSH, l + 1, 0)
                        End If
                    Next
                End If
            End With


            Return myMSH

        Catch ex As Exception
            SetError("Error retrieving MSH segment from vendor object")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    '''  Initializes this message object to the state contained in the supplied 
    '''  EasyHL7 XML string.  <b>NOTE:</b> This function does not import HL7
    '''  form messages.  Use the <code>CreateFromHL7</code> for importing
    '''  HL7 formatted messages.
    ''' </summary>
    ''' <param name="strEasyHL7XML">The easyhl7 XML form of the message.</param>
    ''' <returns></returns>
    Public Function CreateFromXML(ByVal strEasyHL7XML As String) As Boolean

        CreateFromXML = False
        Try

            Dim sVal As String = ""
            sVal = strEasyHL7XML

            ' An empty VendorID is refused before any state changes.
            If oVendors.VendorID = "" Then
                CreateFromXML = False
                SetError("Vendor object not initialized")
                Exit Function
            End If

            With oVendors
                If .VendorID <> mVendorID Then
                    ClearALL()
                    mVendorID = .VendorID
                End If
                mFD = .FieldSeparator
                ' The message encoders, which HL7XMLToString writes as MSH-2, are the vendor's too.
                MyEncoders.SetValues(.EncodingChars, .FieldSeparator)
                Dim sEnc As String = .EncodingChars
                mCD = oVB.Left(sEnc, 1)
                mRPT = oVB.Mid(sEnc, 2, 1)
                mCCD = oVB.Right(sEnc, 1)
                mRD = .SegmentDelimiter
            End With 'oVendors
            Dim root As XmlElement
            ' The string is parsed once into a scratch object to check the APP marker, so a
            ' rejected string leaves the current tree untouched.
            Dim myXML As New MC40XML()
            myXML.OpenFromString(sVal)
            root = myXML.GetRootElement()
            If myXML.GetAttributeValue(root, "APP", "") <> "EASYHL7" Then

                SetError("Not an EasyHL7 XML File")
                CreateFromXML = False
                Exit Function
            End If
            With myXMLObj
                .OpenFromString(sVal)
                myRT = .GetRootElement
                ' VENDOR is overwritten with the current vendor ID, whatever the string held.
                .SetAttribute(myRT, "VENDOR", mVendorID)
                ' MSH is taken as the first root child, so the string must hold MSH first.
                myMSH = myRT.ChildNodes(0)
            End With

            CreateFromXML = True
        Catch ex As Exception
            SetError("Error retrieving MSH segment from vendor object")
            CreateFromXML = False
        End Try
    End Function

    '******************************************************************************
    'Purpose:   This sub will convert a message with a certain set 
    '           of encoding characters to another set.  It also
    '           corrects the order of the encoding characters.
    '           and takes escapes into consideration.
    'Inputs  :  Pass in the hl7 message and the target encoders: Enc,Esc,Rep,Conc
    'Outputs :  Returns the correctly translated message
    '******************************************************************************
    Private Function TransFormHL7(pv_sInMessage As String, pv_sTargetEncoders As String) As String


        'Source 
        Dim l As Long, a As Long
        Dim sSrcEnc(4) As String       'Current sub components found in this message
        Dim sTarEnc As String = ""
        Dim sTarEnch(4) As String      'Components to be substituted with existing sub components                                          
        sTarEnc = oVB.Mid(pv_sInMessage, 4, 5)


        'If encoding chars are the same as destination then skip function
        If sTarEnc = pv_sTargetEncoders Then Return pv_sInMessage
        sSrcEnc(0) = oVB.Mid(sTarEnc, 1, 1)
        sSrcEnc(1) = oVB.Mid(sTarEnc, 2, 1)
        sSrcEnc(2) = oVB.Mid(sTarEnc, 3, 1)
        sSrcEnc(3) = oVB.Mid(sTarEnc, 4, 1)
        sSrcEnc(4) = oVB.Mid(sTarEnc, 5, 1)
        sTarEnch(0) = oVB.Mid(pv_sTargetEncoders, 1, 1)
        sTarEnch(1) = oVB.Mid(pv_sTargetEncoders, 2, 1)
        sTarEnch(2) = oVB.Mid(pv_sTargetEncoders, 3, 1)
        sTarEnch(3) = oVB.Mid(pv_sTargetEncoders, 4, 1)
        sTarEnch(4) = oVB.Mid(pv_sTargetEncoders, 5, 1)

        'HL7 Spec encoding chars
        '***********************************
        Dim sHL7Encoders(4) As String
        sHL7Encoders(0) = "F"
        sHL7Encoders(1) = "S"
        sHL7Encoders(2) = "R"
        sHL7Encoders(3) = "E"
        sHL7Encoders(4) = "T"
        '***********************************

        'Guillemots
        '***********************************
        Dim sGuillemots(4) As String
        sGuillemots(0) = oVB.Chr(171) & oVB.Chr(188) & oVB.Chr(187)
        sGuillemots(1) = oVB.Chr(171) & oVB.Chr(189) & oVB.Chr(187)
        sGuillemots(2) = oVB.Chr(171) & oVB.Chr(190) & oVB.Chr(187)
        sGuillemots(3) = oVB.Chr(171) & oVB.Chr(191) & oVB.Chr(187)
        sGuillemots(4) = oVB.Chr(171) & oVB.Chr(192) & oVB.Chr(187)
        '***********************************

        'ESC Sequence strings
        '***********************************
        Dim sSrcESC(4) As String
        Dim sTarESC(4) As String
        sSrcESC(0) = sSrcEnc(3) & sHL7Encoders(0) & sSrcEnc(3)
        sSrcESC(1) = sSrcEnc(3) & sHL7Encoders(1) & sSrcEnc(3)
        sSrcESC(2) = sSrcEnc(3) & sHL7Encoders(2) & sSrcEnc(3)
        sSrcESC(3) = sSrcEnc(3) & sHL7Encoders(3) & sSrcEnc(3)
        sSrcESC(4) = sSrcEnc(3) & sHL7Encoders(4) & sSrcEnc(3)
        '***********************************

        For l = 0 To 4
            'Update existing encoding characters to HL7 ones
            If sSrcEnc(l) = sTarEnch(l) Then

                sTarESC(l) = sGuillemots(3) & sHL7Encoders(l) & sGuillemots(3)
            Else
                'TARGET: Change the sub-components to the guillemets
                a = oVB.Instr(sTarEnc, sTarEnch(l), clsVB.CompareMethod.CompMethodBinary)
                If a > 0 Then

                    '1. If the source encoding character exists in the target 
                    '   turn it into a guillemot so it is not confused
                    sTarESC(l) = sGuillemots(3) & sHL7Encoders(a - 1) & sGuillemots(3)

                End If
            End If
        Next

        'SOURCE: Change the source escape sequences to the guillemets
        For l = 0 To 4
            If sTarESC(l) <> "" Then
                pv_sInMessage = oVB.MyReplace(pv_sInMessage, sSrcESC(l), sTarESC(l))

            End If
        Next

        'SOURCE: Change the source encoding characters to the guillemets
        For l = 0 To 4
            pv_sInMessage = oVB.MyReplace(pv_sInMessage, sSrcEnc(l), sGuillemots(l))
        Next

        'TARGET: Convert the target encoding characters to the HL7 ones
        For l = 0 To 4
            pv_sInMessage = oVB.MyReplace(pv_sInMessage, sTarEnch(l), sGuillemots(3) & sHL7Encoders(l) & sGuillemots(3))
        Next

        'TARGET: Convert the source encoders to the HL7 ones
        For l = 0 To 4
            pv_sInMessage = oVB.MyReplace(pv_sInMessage, sSrcEnc(3) & sHL7Encoders(l) & sSrcEnc(3), sSrcEnc(l))

        Next

        'TARGET: Convert the HL7 ones to the target encoding characters
        For l = 0 To 4
            pv_sInMessage = oVB.MyReplace(pv_sInMessage, sGuillemots(l), sTarEnch(l))
        Next

        Return pv_sInMessage

    End Function

    '******************************************************************************
    'Purpose:   Empty the vendor and message segments
    '           Essentially when creating a new message.
    'Inputs  :  None
    'Outputs :  None
    '******************************************************************************
    Private Sub ClearALL()

        'Remove any old myXMLObj
        myXMLObj = Nothing
        myRT = Nothing

        myMSH = Nothing
        ' A fresh tree and encoders reset from the vendor. The delimiter fields mFD and the others
        ' are set by the callers afterwards.
        myXMLObj = New MC40XML
        MyEncoders.SetValues(oVendors.EncodingChars, oVendors.FieldSeparator)
        With myXMLObj
            Dim sTmp As String
            sTmp = "<HL7MESSAGE></HL7MESSAGE>"

            .OpenFromString(sTmp)
            myRT = .GetRootElement
            ' The same root attributes as the constructor. CreateFromXML requires APP="EASYHL7".
            .SetAttribute(myRT, "APP", "EASYHL7")
            .SetAttribute(myRT, "VENDOR", mVendorID)

        End With


    End Sub
    '******************************************************************************
    'Purpose:   Parse an HL7 message and populate objects
    'Inputs  :  The HL7 message string
    'Outputs :  <True/False>
    '******************************************************************************
    Friend Function ImportHL7(ByVal strHL7Message As String) As Boolean

        ' Rebuilds the whole message from raw HL7 text by reopening the tree through
        ' OpenFromString, then adds segments in input order. Returns False with LastError set when
        ' the text is shorter than 12 characters, does not start with "MSH", has fewer than three
        ' MSH pieces, or AddSegment fails. Errors from single fields are cleared so that one bad
        ' field does not stop the import.
        Try
            Dim sMOut(4) As String
            Dim sMacro(4) As String
            ImportHL7 = False
            If OpenedByVendor = False Then
                SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.")
                Exit Function
            End If

            Dim l As Long, ll As Long
            Dim i As Long

            Dim oElement As XmlElement

            Dim sSegmentValue As String
            Dim buffArr() As String
            Dim FieldArr() As String
            Dim ComponentArr() As String

            Dim sBuff As String = strHL7Message

            ' Every occurrence of the vendor BOM and EOM strings is removed, not only the leading
            ' and trailing one.
            If oVendors.BOM <> "" Then sBuff = oVB.MyReplace(sBuff, oVendors.BOM, "")
            If oVendors.EOM <> "" Then sBuff = oVB.MyReplace(sBuff, oVendors.EOM, "")
            ' Text under 12 characters is rejected before the header characters are read.
            Select Case oVB.Len(sBuff)
                Case Is < 12
                    SetError("Invalid hl7 message")
                    Exit Function
            End Select
            ' The "MSH" test is case-sensitive.
            Select Case oVB.Left(sBuff, 3)
                Case Is <> "MSH"
                    SetError("Invalid hl7 message")
                    Exit Function
            End Select

            'Get encoding characters

            Select Case oVB.Mid(sBuff, 4, 1)
                ' Character 4 is the field separator and character 9 must be the same character,
                ' because the four encoding characters sit between them, as in "MSH|^~\&|". A
                ' mismatch only records the error, and the import goes on.
                Case Is <> oVB.Mid(sBuff, 9, 1)
                    SetError("Invalid hl7 message: Error in encoding characters.")
            End Select

            With oVendors
                If .VendorID <> mVendorID Then
                    ClearALL()
                    mVendorID = .VendorID

                End If
                mFD = .FieldSeparator
                mESC = .EscapeDelimiter
                mCD = .ComponentDelimiter
                mRPT = .RepeatDelimiter
                mCCD = .SubComponentDelimiter
                'Look for our encoding characters
                Dim strEnc As String = oVB.Mid(sBuff, 4, 5)
                ' strEnc is the field separator plus the four encoding characters, for example
                ' "|^~\&". Mid from position 2 passes "^~\&" and Left passes "|". These become the
                ' message's own encoders, which HL7XMLToString later writes out as MSH-2.
                MyEncoders.SetValues(oVB.Mid(strEnc, 2), oVB.Left(strEnc, 1))
                ' If message encoding characters differ from our vendor encoding process this message
                ' with the message's own field and component delimiters.
                Dim strVendorEnc As String = .FieldSeparator & .EncodingChars
                ' When the header's separator and encoding characters differ from the vendor's,
                ' the message is parsed with its own delimiters. The segment delimiter mRD always
                ' comes from the vendor.
                If strEnc <> strVendorEnc Then
                    With MyEncoders
                        mFD = .FieldSeparator
                        mESC = .EscapeDelimiter
                        mCD = .ComponentDelimiter
                        mRPT = .RepeatDelimiter
                        mCCD = .SubComponentDelimiter
                    End With
                End If

                ' With a CR segment delimiter, every LF is removed so that CRLF line ends still
                ' split into clean segments. LF characters inside field data are removed as well.
                If .SegmentDelimiter = oVB.Chr(13) Then
                    If oVB.Instr(sBuff, oVB.VBLF, clsVB.CompareMethod.CompMethodBinary) > 0 Then
                        sBuff = oVB.MyReplace(sBuff, oVB.VBLF, "")
                    End If
                End If

                mRD = .SegmentDelimiter
            End With 'oVendors


            'Get MSH Segment
            sSegmentValue = oVendors.GetBlankSegment("MSH").XMLValue
            ' CreateMessage
            With myXMLObj
                Dim sTmp As String
                sTmp = "<HL7MESSAGE></HL7MESSAGE>"

                .OpenFromString(sTmp)
                myRT = .GetRootElement
                .SetAttribute(myRT, "APP", "EASYHL7")
                .SetAttribute(myRT, "VENDOR", mVendorID)

                myMSH = .XMLAddNode(myRT, sSegmentValue)

                '--------------------------------------------------------------------------------
                buffArr = oVB.MySplit(sBuff, mRD, -1, clsVB.CompareMethod.CompMethodBinary)
                Dim sSeg As String
                'Import Segments
                For l = 0 To oVB.UBound(buffArr)
                    ' The first piece is always treated as MSH. Its "MSH" prefix was already
                    ' checked above.
                    If l = 0 Then
                        FieldArr = oVB.MySplit(buffArr(l), mFD, -1, clsVB.CompareMethod.CompMethodBinary)
                        ' At least "MSH", the encoding characters and one more field are needed.
                        If oVB.UBound(FieldArr) < 2 Then

                            SetError("Invalid hl7 message")
                            Exit Function
                        End If

                        Dim nFieldOut As Long = CLng(.GetAttributeValue(myMSH, "FIELDCOUNT", "0")) + 1
                        ' FieldArr(0) is "MSH" and FieldArr(1) holds the encoding characters, so
                        ' piece ll is MSH field ll+1. In "MSH|^~\&|APP", FieldArr(2) = "APP"
                        ' becomes MSH-3. Pieces 0 and 1 are never written here.
                        For ll = 2 To oVB.UBound(FieldArr)
                            ' Only the component delimiter splits a field here. Repeat, escape and
                            ' sub-component characters stay inside the component text.
                            If oVB.Instr(FieldArr(ll), mCD, clsVB.CompareMethod.CompMethodBinary) = 0 Then
                                SetFieldValue(FieldArr(ll), myMSH, ll + 1, 1)
                                ' Field errors are cleared so the remaining fields still load.
                                ' This also clears any error recorded earlier in this import.
                                If IsError Then
                                    ClearErrors()
                                End If

                            Else
                                ComponentArr = oVB.MySplit(FieldArr(ll), mCD, -1, clsVB.CompareMethod.CompMethodBinary)
                                For i = 0 To oVB.UBound(ComponentArr)
                                    SetFieldValue(ComponentArr(i), myMSH, ll + 1, i + 1)
                                    If IsError Then
                                        ClearErrors()
                                    End If
                                Next
                            End If
                        Next
                    Else
                        ' Pieces of three characters or fewer are skipped. This drops the empty
                        ' piece after the final delimiter and segments that hold only a name.
                        If oVB.Len(buffArr(l)) > 3 Then
                            ' Names are upper-cased so lower-case input still finds its
                            ' definition.
                            sSeg = oVB.Ucase(oVB.Left(buffArr(l), 3))
                            ' An unknown name gets a generated one-field definition. If AddSegment
                            ' fails, the import ends with False and the segments added so far stay
                            ' in the tree.
                            oElement = AddSegment(sSeg, False)
                            If IsError Then Exit Function
                            FieldArr = Split(buffArr(l), mFD)
                            If UBound(FieldArr) > 0 Then
                                Dim nFieldOut As Long = CLng(.GetAttributeValue(oElement, "FIELDCOUNT", "0")) + 1
                                'Add fields
                                For ll = 1 To UBound(FieldArr)
                                    If oVB.Instr(FieldArr(ll), mCD, clsVB.CompareMethod.CompMethodBinary) = 0 Then
                                        SetFieldValue(FieldArr(ll), oElement, ll, 1)
                                        If IsError Then
                                            ClearErrors()
                                        End If
                                    Else
                                        ComponentArr = Split(FieldArr(ll), mCD)
                                        For i = 0 To UBound(ComponentArr)
                                            SetFieldValue(ComponentArr(i), oElement, ll, i + 1)


                                            If IsError Then
                                                ClearErrors()
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        End If
                    End If

                Next
            End With

            Return True

        Catch ex As Exception

            SetError(ex.Message)
            Return False
        End Try
    End Function

    '******************************************************************************
    'Purpose:   Parse an HL7 message and populate objects
    'Inputs  :  The HL7 message string
    'Outputs :  <True/False>
    '******************************************************************************
    Public Function CreateFromHL7(ByVal strHL7 As String) As Boolean

        Try
            Return ImportHL7(strHL7)
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a segment to this message.  You must add segments in the same order
    ''' as the message spec - otherwise you will have to reposition the segments as
    ''' needed.
    ''' </summary>
    ''' <param name="strSegmentName">The name of the segment to add.</param>
    ''' <param name="blnIncludeDefault">If set to true, then any defaults specified 
    ''' in the segment definition of the vendor will be used.</param>
    ''' <returns></returns>
    Public Function AddSegment(ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As XmlElement

        Try
            Dim sSegDef As String
            Dim lngFO As Long
            Dim sDefault As String
            Dim oElement As XmlElement
            Dim sSegName As String
            Dim oSegments As XmlNodeList
            AddSegment = Nothing

            sSegName = strSegmentName
            Dim bIncludeDefaults As Boolean = blnIncludeDefault

            ' Undefined names fall back to a generated definition. CreateUndefinedSegment accepts
            ' only three-character names.
            sSegDef = oVendors.GetBlankSegment(sSegName).XMLValue
            If sSegDef = "" Then
                sSegDef = CreateUndefinedSegment(sSegName)
                If IsError Then
                    SetError("Segment definition does not exist (" & sSegName & ")")
                    Exit Function
                End If

            End If

            With myXMLObj
                ' AddSegment always appends at the end of the root.
                oElement = .XMLAddNode(myRT, sSegDef)
                ' Child index lngFO is taken as field lngFO+1. Component 0 spreads each default
                ' over components split on mCD.
                If bIncludeDefaults Then
                    oSegments = oElement.ChildNodes
                    'Add defaults if specified

                    For lngFO = 0 To oSegments.Count - 1
                        sDefault = .GetAttributeValue(oSegments(lngFO), "DEFAULT", "")
                        If sDefault <> "" Then
                            SetFieldValue(sDefault, oElement, lngFO + 1, 0)
                        End If
                    Next
                End If
                AddSegment = oElement
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

#Region "Insert Segment Related Methods"
    ''' <summary>
    ''' Adds a segment after the specified segment.  Null is returned if the method fails.
    ''' </summary>
    ''' <param name="oSegment">The segment after which the new segment is added</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddSegmentAfter(ByVal oSegment As XmlElement, ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As XmlElement
        '******************************************************************************
        'Purpose:   Adds a segment after an existing segment
        'Inputs  :  <AddSegmentAfter>
        '           <oSegment> - Pass in the segment to add after here
        '           <strSegmentName> - Pass in the name of the segment here
        '           <blnIncludeDefault> - Pass in whether or not to include the segment defaults
        '           </AddSegmentAfter>
        'Outputs :  <Nothing/the XMLElement of the segment added>
        '******************************************************************************
        Try
            Dim sSegDef As String
            Dim lngFO As Long
            Dim sDefault As String
            Dim oElement As XmlElement
            Dim sSegName As String = ""
            AddSegmentAfter = Nothing
            ClearErrors()

            Dim bIncludeDefaults As Boolean = blnIncludeDefault

            sSegName = strSegmentName
            sSegDef = oVendors.GetBlankSegment(sSegName).XMLValue
            If sSegDef = "" Then
                sSegDef = CreateUndefinedSegment(sSegName)
                If IsError Then
                    SetError("Segment definition does not exist (" & sSegName & ")")
                    Exit Function
                End If
                ' The generated definition is stored in collBlanks under the segment name.
                oVendors.collBlanks.Add(sSegDef, sSegName)

            End If

            With myXMLObj

                Dim MyNewObj As New MC40XML
                MyNewObj.OpenFromString(sSegDef)
                ' If the reference is the last segment, the new one is appended. Otherwise it is
                ' inserted before the reference's next sibling.
                If oSegment.NextSibling Is Nothing Then
                    'Add at the end
                    oElement = .XMLAddNode(myRT, sSegDef)
                    If bIncludeDefaults = True Then
                        Dim oSegments = oElement.ChildNodes

                        'Add defaults if specified
                        For lngFO = 0 To oSegments.Count - 1
                            sDefault = .GetAttributeValue(oSegments(lngFO), "DEFAULT", "")
                            If sDefault <> "" Then
                                SetFieldValue(sDefault, oElement, lngFO + 1, 0)
                            End If
                        Next
                    End If

                Else
                    oElement = myRT.InsertBefore(myRT.OwnerDocument.ImportNode(MyNewObj.GetRootElement, True), oSegment.NextSibling)

                    MyNewObj = Nothing

                    If bIncludeDefaults = True Then
                        Dim oSegments = oElement.ChildNodes

                        'Add defaults if specified
                        For lngFO = 0 To oSegments.Count - 1
                            sDefault = .GetAttributeValue(oSegments(lngFO), "DEFAULT", "")
                            If sDefault <> "" Then
                                SetFieldValue(sDefault, oElement, lngFO + 1, 0)
                            End If
                        Next
                    End If
                End If
                AddSegmentAfter = oElement
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns a copy of a segment that is not bound in the message.
    ''' </summary>
    ''' <param name="oSegment">The segment that is to be cloned</param>
    ''' <returns>The object that holds the cloned segment.</returns>
    Public Function CloneSegment(ByVal oSegment As XmlElement) As XmlElement
        ' The copy belongs to its own document. Edits to it do not reach the message until it is
        ' inserted.
        Try
            Dim MyNewObj As New MC40XML
            MyNewObj.OpenFromString(oSegment.OuterXml)
            Return MyNewObj.GetRootElement
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts a segment at the end of the parent segments. Null is returned if the method fails.
    ''' </summary>
    ''' <param name="oSegment">A segment to insert.</param>
    ''' <returns>The inserted segment if successful, otherwise returns nothing.</returns>
    ''' <remarks></remarks>
    Public Function InsertSegment(ByVal oSegment As XmlElement) As XmlElement
        Try

            ' A copy built from OuterXml is appended. Later edits must go to the returned element,
            ' not to oSegment.
            Return myXMLObj.XMLAddNode(myRT, oSegment.OuterXml)

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Inserts a segment after a segment reference. 
    ''' </summary>
    ''' <param name="oSegment">A segment to insert. You can use the CloneSegment()
    ''' function to obtain a segment to insert.</param>
    ''' <param name="oSegmentRef">The segment in existence in the message tree
    ''' that the new segment will be inserted AFTER.  You can use the GetSegment().</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertSegmentAfter(ByVal oSegment As XmlElement, ByVal oSegmentRef As XmlElement) As XmlElement
        Try
            Dim MyNewObj As New MC40XML

            With myXMLObj
                ' If the reference is the last segment, the copy is appended. Otherwise it is
                ' inserted before the reference's next sibling.
                If oSegmentRef.NextSibling Is Nothing Then
                    Return .XMLAddNode(myRT, oSegment.OuterXml)
                Else
                    MyNewObj.OpenFromString(oSegment.OuterXml)
                    Return myRT.InsertBefore(myRT.OwnerDocument.ImportNode(MyNewObj.GetRootElement, True), oSegmentRef.NextSibling)
                End If
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Replaces a segment with a new segment value.  For the
    ''' change to be successful the new segment value must be the
    ''' the same SegmentName/type as the original.
    ''' </summary>
    ''' <param name="oSegment">The segment you wish to replace in the message
    ''' object.</param>
    ''' <param name="strSegmentValue">The new segment value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReplaceSegment(ByVal oSegment As XmlElement, ByVal strSegmentValue As String) As XmlElement
        Try
            Dim sSegment = strSegmentValue
            Dim MyNewObj As New MC40XML
            Dim oSeg As XmlElement
            Dim oNewSeg As XmlElement
            ReplaceSegment = Nothing

            sSegment = strSegmentValue
            With MyNewObj
                If .OpenFromString(sSegment) = False Then
                    SetError("Invalid XML Segment Value")
                    Exit Function
                End If
                oSeg = .GetRootElement
                ' The root must be a SEGMENT element whose NAME matches the segment being
                ' replaced.
                Select Case oSeg.Name
                    Case "SEGMENT"
                    Case Else
                        SetError("Invalid XML Segment Value")
                        Exit Function
                End Select
            End With
            'Check the segment type (same?)
            Select Case SegmentName(oSegment)
                Case SegmentName(oSeg)
                Case Else
                    SetError("Replaced segments must have the same type/name.")
                    Exit Function
            End Select
            'Insert the new segment before

            oNewSeg = Me.InsertSegmentBefore(oSeg, oSegment)
            If Not oNewSeg Is Nothing Then
                If locDeleteSegment(oSegment.ParentNode, oSegment) = False Then

                    Exit Function
                End If
                If Me.SegmentName(oNewSeg) = "MSH" Then
                    myMSH = oNewSeg
                End If
                'Worked
                ReplaceSegment = oNewSeg
            End If
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts a segment before the specified segment.
    ''' </summary>
    ''' <param name="oSegment">The segment to insert</param>
    ''' <param name="oSegmentRef">The segment to insert before.  You cannot insert a segment 
    ''' before the MSH segment. If you attempt to do this you will receive an error.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertSegmentBefore(ByVal oSegment As XmlElement, ByVal oSegmentRef As XmlElement) As XmlElement
        Try
            Dim MyNewObj As New MC40XML
            InsertSegmentBefore = Nothing
            ' The default of "MSH" means a reference without a NAME attribute counts as MSH and is
            ' refused.
            If myXMLObj.GetAttributeValue(oSegmentRef, "NAME", "MSH") = "MSH" Then
                SetError("You cannot insert segments before the MSH segment")
                Exit Function
            End If
            MyNewObj.OpenFromString(oSegment.OuterXml)
            Return myRT.InsertBefore(myRT.OwnerDocument.ImportNode(MyNewObj.GetRootElement, True), oSegmentRef)

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try

    End Function


#End Region
    ''' <summary>
    '''  Retrieves a Datatype object that is a general object that encapsulates
    '''  the specified data type.
    ''' </summary>
    ''' <param name="strDataTypeName"></param>
    ''' <returns></returns>
    Public Function GetDataType(strDataTypeName As String) As HL7DataType

        Try
            If OpenedByVendor = False Then
                SetError("Message object not created correctly")
                GetDataType = Nothing
                Exit Function
            End If
            GetDataType = oVendors.GetDataType(strDataTypeName)

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds a segment before the reference segment specified.
    ''' </summary>
    ''' <param name="oSegment"></param>
    ''' <param name="strSegmentName"></param>
    ''' <returns></returns>
    Public Function AddSegmentBefore(ByVal oSegment As XmlElement, ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As XmlElement
        Try
            Dim sSegDef As String
            Dim lngFO As Long
            Dim sDefault As String = ""
            Dim oElement As XmlElement
            Dim sSegName As String = ""
            Dim bIncludeDefaults As Boolean = False

            AddSegmentBefore = Nothing

            sSegName = strSegmentName
            bIncludeDefaults = blnIncludeDefault

            ' As in InsertSegmentBefore, a reference without a NAME attribute counts as MSH and is
            ' refused.
            If myXMLObj.GetAttributeValue(oSegment, "NAME", "MSH") = "MSH" Then
                SetError("You cannot insert segments before the MSH segment")
                Exit Function
            End If
            sSegDef = oVendors.GetBlankSegment(sSegName).XMLValue
            If sSegDef = "" Then
                sSegDef = CreateUndefinedSegment(sSegName)
                If IsError Then
                    SetError("Segment definition does not exist (" & sSegName & ")")
                    Exit Function
                End If

                oVendors.collBlanks.Add(sSegDef, sSegName)

            End If

            With myXMLObj
                Dim MyNewObj As New MC40XML

                MyNewObj.OpenFromString(sSegDef)
                oElement = myRT.InsertBefore(myRT.OwnerDocument.ImportNode(MyNewObj.GetRootElement, True), oSegment)
                MyNewObj = Nothing
                If bIncludeDefaults Then
                    Dim oSegments As XmlNodeList
                    oSegments = oElement.ChildNodes
                    'Add defaults if specified
                    For lngFO = 0 To oSegments.Count - 1
                        sDefault = .GetAttributeValue(oSegments(lngFO), "DEFAULT", "")
                        If sDefault <> "" Then
                            SetFieldValue(sDefault, oElement, lngFO + 1, 0)
                        End If
                    Next
                End If
                AddSegmentBefore = oElement
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Pauses the current thread for the given number of milliseconds.
    ''' </summary>
    ''' <param name="intHowLongMS"></param>
    ''' <returns></returns>
    Private Function Yield(Optional ByVal intHowLongMS As Integer = 0) As Boolean
        Try
            Threading.Thread.Sleep(intHowLongMS)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    '''  Deletes a segment from the message and XML tree.
    ''' </summary>
    ''' <param name="oSegment">The segment to delete.</param>    
    ''' <remarks></remarks>
    Public Function DeleteSegment(ByVal oSegment As XmlElement) As Boolean

        Try
            'Find it's parent
            Dim myParent As XmlElement = oSegment.ParentNode

            ' A one-segment message is refused before the MSH test.
            If myParent.ChildNodes.Count <= 1 Then
                SetError("You cannot delete the only segment in a message")
                Return False
            End If

            'You can't delete the MSH segment
            Select Case SegmentName(oSegment)
                ' Refusing MSH returns False, the default result.
                Case "MSH"
                    SetError("You cannot delete the MSH segment in a message")
                    Exit Function
            End Select
            Return locDeleteSegment(myParent, oSegment)
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Internal: Deletes a segment from the message and XML tree.
    ''' </summary>
    ''' <param name="oParent">The parent of the segment to delete.</param>
    ''' <param name="oChild">The segment to delete.</param>
    Friend Function locDeleteSegment(ByVal oParent As XmlElement, ByVal oChild As XmlElement) As Boolean
        '******************************************************************************
        'Purpose:   This function will remove a segment from the tree
        'Inputs  :  <oParent - The parent segment> , <oChild - The Child XML>
        'Outputs :  <one of <True/False>
        '******************************************************************************
        Try
            Dim deletedElement As XmlElement
            locDeleteSegment = False

            deletedElement = oParent.RemoveChild(oChild)
            locDeleteSegment = True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    'Rebuild an undefined segment for the user as we need this feature to apply to all
    'vendors.
    Friend Function CreateUndefinedSegment(ByVal strSegname As String) As String
        ' Builds a SEGMENT with one FIELD1 of type ST and length 50 holding one COMPONENT1, each
        ' with a new ITEMGUID. Returns the XML text, or "" with an error set.
        Try
            Dim strSegmentName As String = ""
            Dim oSegElement As XmlElement
            Dim oFieldElement As XmlElement
            Dim oComponentElement As XmlElement
            Dim MyNewObj As New MC40XML
            Dim sTmp As String
            CreateUndefinedSegment = ""
            strSegmentName = strSegname
            'Validate the segment

            If oVB.Len(strSegmentName) <> 3 Then
                ' The name must be exactly three characters. It is upper-cased when stored.
                SetError("Invalid segment name: " & strSegmentName)
                Exit Function
            End If


            With MyNewObj
                sTmp = "<SEGMENT></SEGMENT>"
                .OpenFromString(sTmp)

                oSegElement = .GetRootElement()

                .SetAttribute(oSegElement, "NAME", oVB.Ucase(strSegmentName))
                .SetAttribute(oSegElement, "DESCRIPTION", "Segment not defined")
                .SetAttribute(oSegElement, "FLAG", "0")
                .SetAttribute(oSegElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())
                .SetAttribute(oSegElement, "FIELDCOUNT", "1")
                .SetAttribute(oSegElement, "ANNOTATION", "")
                'Add 1 field element
                sTmp = "<FIELD1></FIELD1>"
                oFieldElement = .XMLAddNode(oSegElement, sTmp)
                .SetAttribute(oFieldElement, "DESCRIPTION", "Undefined Field")
                .SetAttribute(oFieldElement, "DATATYPE", "ST")
                .SetAttribute(oFieldElement, "REQUIRED", "0")
                .SetAttribute(oFieldElement, "FIELDLEN", "50")
                .SetAttribute(oFieldElement, "TABLEID", "0")
                .SetAttribute(oFieldElement, "COMPONENTS", "1")
                .SetAttribute(oFieldElement, "DEFAULT", "")
                .SetAttribute(oFieldElement, "PROPERTIES", "")
                .SetAttribute(oFieldElement, "FLAG", "0")
                .SetAttribute(oFieldElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())
                .SetAttribute(oFieldElement, "ANNOTATION", "")


                'Add 1 component element to our element
                sTmp = "<COMPONENT1></COMPONENT1>"
                oComponentElement = .XMLAddNode(oFieldElement, sTmp)
                .SetAttribute(oComponentElement, "DATATYPE", "ST")
                .SetAttribute(oComponentElement, "DESCRIPTION", "Undefined Component")
                .SetAttribute(oComponentElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())

                CreateUndefinedSegment = .XML

            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    '''  Retrieves a specified segment from the message.
    ''' </summary>
    ''' <param name="strSegmentName">The name of the segment you want to retrieve.</param>
    ''' <param name="lngIndex">This is the optional instance of the segment you want to
    ''' reterieve.  The default value is 1, which is the first instance from the top.</param>
    ''' <returns></returns>
    Public Function GetSegment(ByVal strSegmentName As String, Optional ByVal lngIndex As Long = 1) As XmlElement
        Dim oSegs As XmlNodeList
        Dim l As Long
        Try
            'Set the default value of our variables
            Dim sTmp As String = ""
            sTmp = strSegmentName
            Dim lngI As Long = lngIndex
            ' Matches are counted from 1 and compared case-insensitively. Any lngIndex of 1 or
            ' less returns the first match. Fewer matches than lngIndex returns Nothing with no
            ' error set.
            Dim lngC As Long = 1
            GetSegment = Nothing

            'Return our segment
            Dim sNODE As String
            With myXMLObj
                oSegs = .GetRootChildren()
                For l = 0 To oSegs.Count - 1
                    sNODE = oVB.Ucase(.GetAttributeValue(oSegs(l), "NAME", ""))
                    If oVB.Ucase(sNODE) = oVB.Ucase(sTmp) Then
                        If lngC >= lngI Then
                            GetSegment = oSegs(l)
                            Exit Function
                        Else
                            lngC = lngC + 1
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the segment at the specified segment index (1 based)
    ''' </summary>
    ''' <param name="lngIndex"></param>
    ''' <returns></returns>
    Public Function GetSegmentByIDX(ByVal lngIndex As Long) As XmlElement
        Dim oSegs As XmlNodeList

        Try
            ClearErrors()

            ' The index is 1-based. An index out of range returns Nothing with errors cleared.
            Select Case lngIndex
                Case Is <= 0
                    Return Nothing
            End Select

            'Return our segment
            With myXMLObj
                oSegs = .GetRootChildren()
                Select Case lngIndex
                    Case Is > oSegs.Count
                        Return Nothing
                End Select
                Return oSegs(lngIndex - 1)
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    '''  Returns the segment name for the indicated segment.
    ''' </summary>
    ''' <param name="oSegment">The segment object that you want the name of.</param>
    ''' <returns></returns>
    Public Function SegmentName(ByVal oSegment As XmlElement) As String

        Try
            SegmentName = ""

            ' Only elements named SEGMENT have a segment name. Anything else gives "".
            Select Case oSegment.Name.ToString().ToUpper()
                Case "SEGMENT"
                    Try
                        SegmentName = myXMLObj.GetAttributeValue(oSegment, "NAME", "").ToUpper()
                    Catch
                        SegmentName = ""
                    End Try
                Case Else
            End Select
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    '''  Returns the segment's following segment's name or an empty string.
    ''' </summary>
    ''' <param name="oSegment">The XML segment element</param>
    ''' <returns></returns>
    Public Function NextSegmentName(ByVal oSegment As XmlElement) As String

        Try
            NextSegmentName = ""
            Select Case oSegment.Name.ToString().ToUpper()
                Case "SEGMENT"
                    Try
                        Dim xe As XmlElement
                        xe = oSegment.NextSibling
                        If xe Is Nothing Then
                            Return ""
                        End If
                        NextSegmentName = myXMLObj.GetAttributeValue(xe, "NAME", "").ToUpper()
                    Catch
                        NextSegmentName = ""
                        Exit Function
                    End Try
                Case Else
                    Exit Function
            End Select

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' This property returns the segment's length in fields.  Use this property 
    ''' with caution because if a segment contains multiple occurrences of the same field
    ''' ensure that your field count takes this into account.
    ''' </summary>
    ''' <param name="oSegment">This is the segment element for which you are trying
    ''' to retrieve the field count.</param>
    ''' <returns></returns>
    Public Function SegmentFieldCount(ByVal oSegment As XmlElement) As Long
        Try
            ClearErrors()
            ' This counts every field child, including fields padded in by the setters.
            If oSegment.HasChildNodes Then
                Return oSegment.ChildNodes.Count
            Else
                Return 0
            End If
        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the previous segment as an XML element.
    ''' </summary>
    ''' <param name="oSegment">This is the segment for which you want to 
    ''' retrieve the preceding segment.</param>
    ''' <returns></returns>
    Public Function PreviousSegment(ByVal oSegment As XmlElement) As XmlElement

        Try
            PreviousSegment = Nothing
            Select Case oVB.Ucase(oSegment.Name)
                Case "SEGMENT"
                    Try
                        ' For the first segment, the previous sibling is Nothing.
                        PreviousSegment = oSegment.PreviousSibling
                    Catch
                        PreviousSegment = Nothing
                        Exit Function
                    End Try
                Case Else
            End Select
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    '''  Returns the segment after the one you are asking about.
    ''' </summary>
    ''' <param name="oSegment">Specifies the segment that preceeds the segment
    ''' you wish to retrieve.</param>
    ''' <returns></returns>
    Public Function NextSegment(ByVal oSegment As XmlElement) As XmlElement
        Try
            NextSegment = Nothing
            Select Case oSegment.Name.ToString().ToUpper()
                Case "SEGMENT"
                    Try
                        NextSegment = oSegment.NextSibling
                    Catch
                        NextSegment = Nothing
                        Exit Function
                    End Try
                Case Else
                    NextSegment = Nothing
                    Exit Function
            End Select
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the name of the segment that preceeds the specified segment.
    ''' </summary>
    ''' <param name="oSegment">The segment whose previous segment name you wish
    ''' to obtain.</param>
    ''' <returns></returns>
    Public Function PreviousSegmentName(ByVal oSegment As XmlElement) As String

        Try
            PreviousSegmentName = ""
            Select Case oVB.Ucase(oSegment.Name)
                Case "SEGMENT"
                    Try
                        Dim xNode = oSegment.PreviousSibling
                        If xNode Is Nothing Then
                            PreviousSegmentName = ""
                            Exit Function
                        End If
                        PreviousSegmentName = myXMLObj.GetAttributeValue(xNode, "NAME", "").ToUpper()
                    Catch
                        PreviousSegmentName = ""
                        Exit Function
                    End Try
            End Select
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    '''  Returns True if a segment of the name specified exists.
    ''' </summary>
    ''' <param name="strSegmentName">The segment whose existence we want to determine.  Returns
    ''' True if it exists and False if it does not.</param>
    ''' <returns></returns>
    Public Function SegmentExists(ByVal strSegmentName As String) As Boolean
        Try
            Dim oSegs As XmlNodeList
            Dim l As Long

            'Set the default value of our variables
            Dim sTmp As String = ""
            sTmp = strSegmentName
            SegmentExists = False

            Dim sNODE As String
            With myXMLObj
                If .GetRootElement.HasChildNodes = False Then Return False

                oSegs = .GetRootChildren()
                For l = 0 To oSegs.Count - 1
                    sNODE = oVB.Ucase(.GetAttributeValue(oSegs(l), "NAME", ""))
                    If oVB.Ucase(sNODE) = oVB.Ucase(sTmp) Then
                        'We found it
                        SegmentExists = True
                        Exit Function
                    End If
                Next

            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    '''  Returns the number of instances of the segment name passed in.  If a zero length string
    ''' is passed in then the number of segments in the message are returned.
    ''' </summary>
    ''' <param name="strSegmentName">The name of the segment you wish to obtain the instance
    ''' count for.  If you specify an empty string you will instead receive the count of 
    ''' every segment in the message.</param>
    ''' <returns></returns>
    Public Function SegmentCount(Optional ByVal strSegmentName As String = "") As Long

        Try
            Dim oSegs As XmlNodeList
            Dim l As Long, lngC As Long

            'Set the default value of our variables
            Dim sTmp As String = ""
            sTmp = strSegmentName
            SegmentCount = 0
            lngC = 0

            With myXMLObj
                If .GetRootElement.HasChildNodes = False Then
                    Return 0
                End If
                oSegs = .GetRootChildren
                ' An empty name counts every segment.
                If strSegmentName = "" Then
                    Return oSegs.Count
                Else
                    Dim sNODE As String
                    For l = 0 To oSegs.Count - 1
                        sNODE = oVB.Ucase(.GetAttributeValue(oSegs(l), "NAME", ""))

                        If oVB.Ucase(sNODE) = oVB.Ucase(sTmp) Then
                            'We found it
                            lngC = lngC + 1

                        End If
                    Next
                End If
            End With

            Return lngC

        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the segment list for this message as a string with the segments to be
    ''' spearated with a pipe (|) symbol.
    ''' </summary>
    ''' <returns></returns>
    Public Function SegmentList() As String

        Try
            SegmentList = ""
            Dim oSegs As XmlNodeList
            'Set the default value of our variables
            Dim sVal As String = ""

            With myXMLObj
                If .GetRootElement.HasChildNodes = False Then Return ""
                'Return all segment names
                oSegs = .GetRootChildren()
                For l As Integer = 0 To oSegs.Count - 1
                    If sVal = "" Then
                        sVal = .GetAttributeValue(oSegs(l), "NAME", "")
                    Else
                        ' The list always uses a literal "|", not the message field separator.
                        sVal = sVal & "|" & .GetAttributeValue(oSegs(l), "NAME", "")
                    End If
                Next
                Return sVal
            End With                     'End With myXMLObj

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function


    '****************************************************************
    'Sets a component value after escaping it with the vendor
    'escape rules.
    '****************************************************************
    Public Function SetEscFieldValue(ByVal sRawData As String, ByRef oSegment As XmlElement, ByVal lngFieldNumber As Long, ByVal lngComponent As Long) As Boolean

        Dim sEscVal As String                   'Escaped value of input

        Dim nChild As Long                      'The child count of field

        'loop vars
        Dim oSegments As XmlNodeList            'Segment components
        Dim oFields As XmlNodeList              'Field components

        Dim oField As XmlElement                'This field
        Dim oComponent As XmlElement            'This component

        'Init these in case of error
        SetEscFieldValue = False

        Try
            With myXMLObj

                If oVendors.VendorID = "" Then
                    SetError("Vendor object not initialized")
                    Return False
                End If

                ' Unlike SetFieldValue, this only writes to existing structure. The component must
                ' be 1 or more and within the field's COMPONENTS attribute.
                If lngComponent <= 0 Then

                    SetError("Invalid component number (" & lngComponent & ")")
                    Return False
                End If

                ' The raw value is escaped with the vendor rules before it is stored.
                sEscVal = oVendors.VendorEscData(sRawData)

                'Add the data to the component
                oSegments = oSegment.ChildNodes
                oField = .GetChildNode(oSegments, "FIELD" & lngFieldNumber)


                If oField Is Nothing Then

                    SetError("Field " & lngFieldNumber & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Return False

                End If


                If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) < lngComponent Then

                    SetError("Component " & lngComponent & " does not exist in field " & lngFieldNumber & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Return False

                End If
                oFields = oField.ChildNodes
                oComponent = .GetChildNode(oFields, "COMPONENT" & lngComponent)

                If oComponent Is Nothing Then

                    SetError("Field component " & lngComponent & " does not exist in field " & lngFieldNumber & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Return False

                End If
                oComponent.InnerText = sEscVal

                'Update the component length
                If sEscVal <> "" Then
                    ' The loop runs upward, so the last non-empty component wins: "A","","C" gives
                    ' MAXCOMPONENT 3. An empty value leaves MAXCOMPONENT unchanged.
                    For nChild = 0 To oFields.Count - 1 Step 1
                        If oFields(nChild).InnerText <> "" Then .SetAttribute(oField, "MAXCOMPONENT", nChild + 1)
                    Next
                End If

            End With
            Return True
        Catch ex As Exception
            SetError(ex.Message)
        End Try



    End Function
    ''' <summary>
    ''' Sets the field subcomponent to the specified value.  When setting a field value
    ''' the default value of lngSubComponent of 1.  If the XML structure does not yet have
    ''' a component specified for the referenced location then the necessary structure is
    ''' automatically created.  The default length for the field is set to 50 so the field
    ''' should be validated before transmission.
    ''' </summary>
    ''' <param name="sValue">The subcomponent value you wish to set in this location</param>
    ''' <param name="oSegment">The segment that contains the field you wish to assign data to.</param>
    ''' <param name="lngFieldNumber">The field number you want to assign to.</param>
    ''' <param name="lngComponent">The field's component number you want to assign to.</param>
    ''' <param name="lngSubComponent">The field's subcomponent number you want to assign to.
    ''' If not supplied this value will default to 1.</param>
    ''' <returns>True if successful, False otherwise.</returns>
    Public Function SetSubFieldValue(ByVal sValue As String, ByRef oSegment As XmlElement, ByVal lngFieldNumber As Long, ByVal lngComponent As Long, Optional ByVal lngSubComponent As Long = 1) As Boolean
        '******************************************************************************
        'Purpose:   Sets the value for a field/sub-component
        'Inputs  :  <sValue> - The value to set
        '           <lngFieldNumber> - Pass in the Field Number
        '           <lngComponent> - The component
        '           <lngSubComponent> - The sub-component
        'Outputs :  <True/False>
        '******************************************************************************
        Dim sSubComponents() As String

        Dim sData As String
        Dim sComponent As String

        'Loop variables
        Dim oSegments As XmlNodeList            'Segment components
        Dim oFields As XmlNodeList              'Field components

        Dim oField As XmlElement                'This field
        Dim oComponent As XmlElement            'This component
        Dim blnMarker As Boolean
        Dim sTmp As String
        'Initialize variables
        SetSubFieldValue = False

        Try

            sData = sValue

            If mCD = "" Then mCD = oVendors.ComponentDelimiter

            ' Field numbers must be between 1 and 1000, and components 1 or more.
            If lngFieldNumber > 1000 Then
                SetError("Only up to 1000 fields are supported in this version of EasyHL7")
                Exit Function
            End If

            If lngFieldNumber <= 0 Then

                SetError("Field " & lngFieldNumber & " does not exist")
                Exit Function
            End If

            If lngComponent <= 0 Then
                SetError("Invalid field component")
                Exit Function
            End If

            With myXMLObj

                'Create anything necessary to get to this point
                If oSegment.ChildNodes.Count < lngFieldNumber Then
                    'Create our blank object - update the segment counter
                    Dim oElement As XmlElement
                    Dim oComponentElement As XmlElement
                    'Make sure we have a field
                    Dim lngOLen As Long
                    lngOLen = oSegment.ChildNodes.Count


                    ' Missing fields are padded exactly as in SetFieldValue, and FIELDCOUNT is set
                    ' to the requested number.
                    Do Until oSegment.ChildNodes.Count >= lngFieldNumber
                        lngOLen = lngOLen + 1
                        sTmp = "<FIELD" & lngOLen & "></FIELD" & lngOLen & ">"
                        oElement = .XMLAddNode(oSegment, sTmp)
                        .SetAttribute(oElement, "DESCRIPTION", "Undefined Field")
                        .SetAttribute(oElement, "DATATYPE", "ST")
                        .SetAttribute(oElement, "REQUIRED", "0")
                        .SetAttribute(oElement, "FIELDLEN", "50")
                        .SetAttribute(oElement, "TABLEID", "0")
                        .SetAttribute(oElement, "COMPONENTS", "1")
                        .SetAttribute(oElement, "DEFAULT", "")
                        .SetAttribute(oElement, "PROPERTIES", "")
                        .SetAttribute(oElement, "FLAG", "0")
                        .SetAttribute(oElement, "ITEMGUID", modAlraRixCommon.modCreateGuid)
                        .SetAttribute(oElement, "ANNOTATION", "")
                        sTmp = "<COMPONENT1></COMPONENT1>"
                        oComponentElement = .XMLAddNode(oElement, sTmp)
                        .SetAttribute(oComponentElement, "DATATYPE", "ST")
                        .SetAttribute(oComponentElement, "DESCRIPTION", "Undefined Component")
                        .SetAttribute(oComponentElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())

                    Loop
                    .SetAttribute(oSegment, "FIELDCOUNT", lngFieldNumber)

                End If


                'Add the data to the subcomponent
                oSegments = oSegment.ChildNodes
                oField = .GetChildNode(oSegments, "FIELD" & lngFieldNumber)

                If oField Is Nothing Then

                    SetError("Field " & lngFieldNumber & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Return False

                End If
                ' One component past COMPONENTS is allowed. It is created below and COMPONENTS is
                ' raised to the child count.
                If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) + 1 < lngComponent Then

                    SetError("Component " & lngComponent & " does not exist in field " & lngFieldNumber & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Return False

                End If

                oFields = oField.ChildNodes
                oComponent = .GetChildNode(oFields, "COMPONENT" & lngComponent)

                If oComponent Is Nothing Then
                    sTmp = "<COMPONENT" & lngComponent & "></COMPONENT" & lngComponent & ">"
                    oComponent = .XMLAddNode(oField, sTmp)
                    .SetAttribute(oComponent, "DATATYPE", "ST")
                    .SetAttribute(oComponent, "DESCRIPTION", "Unknown")
                    ' This raw value is overwritten below by the escaped, joined sub-components.
                    oComponent.InnerText = sData
                    .SetAttribute(oField, "COMPONENTS", oField.ChildNodes.Count)
                    oFields = oField.ChildNodes
                End If
                sComponent = oComponent.InnerText
                'Assign this subcomponent
                If sComponent = "" Then
                    ' For an empty component the array is sized to the requested position, and
                    ' earlier slots stay empty. Sub-component 3 set to "X" gives "&&X" with an "&"
                    ' delimiter.
                    ReDim sSubComponents(lngSubComponent - 1)
                    sSubComponents(lngSubComponent - 1) = oVendors.VendorEscData(sData)
                Else
                    ' Split and join use the vendor sub-component delimiter, not one read from an
                    ' imported message. Setting sub-component 4 of "A&B" to "X" gives "A&B&&X".
                    sSubComponents = oVB.MySplit(sComponent, oVendors.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
                    If oVB.UBound(sSubComponents) < (lngSubComponent - 1) Then
                        ReDim Preserve sSubComponents(lngSubComponent - 1)
                    End If
                    sSubComponents(lngSubComponent - 1) = oVendors.VendorEscData(sData)
                End If
                oComponent.InnerText = oVB.MyJoin(sSubComponents, oVendors.SubComponentDelimiter)

                'Update the component length
                If oComponent.InnerText <> "" Then
                    blnMarker = False
                    ' lngFieldNumber is reused as the loop counter, scanning from the last
                    ' component so the first non-empty one found is the highest.
                    For lngFieldNumber = oFields.Count - 1 To 0 Step -1
                        If oFields(lngFieldNumber).InnerText <> "" Then
                            .SetAttribute(oField, "MAXCOMPONENT", lngFieldNumber + 1)
                            blnMarker = True
                            Exit For
                        End If
                    Next
                    If blnMarker = False Then .SetAttribute(oField, "MAXCOMPONENT", "0")
                End If

            End With
            Return True


        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    '******************************************************************************
    'Methods   : Set and Validate Field
    'Purpose   : Set or validate the value of a message field
    '______________________________________________________________________________
    'Set Field Value Arguements :
    '     sValue               The value of the field to be set.
    '     oSegment             ByRef object ,Segment  Numeric or Alpha Name
    'Note   :  any HL7 ESC sequences must be replaced within the external application before processing which means after the field is set.
    '          to add ESC Sequences use the SetEscFieldValue Method!
    '     lngFieldNumber       Numeric field Value,  Indicates field position in Segment.
    '     lngComponent         Default 1, Numeric Sub Component value indicating position in component.
    '           for most basic value types one subcomponent is enough but often they type of value
    '           and its component counts will resemble a structure like:
    '           |XXX/YYY^XXX^|   Here the subcomponents are actually indicated by the data field content.
    '           and must be setby the developer using the SetFieldValue Method. see the sample application.
    'Return Value     :Method Returns true if operation completed without errors
    '   Data types should be checked on set and handling data types is the responsibility of the developer.
    '     The EasyHL7 Library does not handle custom datatype validations or anything like it. All types can
    '     be sent and however receiving systems decide to validate and/or convert types should be handled within
    '     the application.
    '******************************************************************************
    'Purpose:   Sets the value for a field/component/non-existing
    '           subcomponent as an UNKNOWN datatype.  It will assume
    '           ST datatype for these fields.
    'Inputs  :  <sValue> - The value to set
    '           <lngFieldNumber> - Pass in the Field Number
    '           <lngComponent> - The component (0 sets the whole field)
    '******************************************************************************
    Public Function SetFieldValue(ByVal sValue As String, ByRef oSegment As XmlElement, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As Boolean
        ' The value is stored as given, with no escaping. Use SetEscFieldValue to escape. Field
        ' numbers are not range-checked here.
        Try
            SetFieldValue = False
            Dim l As Long
            'Component Info
            Dim sData As String
            'Loop variables
            Dim oSegments As XmlNodeList            'Segment components
            Dim oFields As XmlNodeList              'Field components
            Dim oComponents As XmlNodeList
            Dim oField As XmlElement                'This field
            Dim oComponent As XmlElement            'This component
            Dim blnMarker As Boolean
            Dim oElement As XmlElement = Nothing
            sData = sValue

            If mCD = "" Then mCD = oVendors.ComponentDelimiter

            'Now set the text of the component and subcomponent being affected:

            With myXMLObj

                'Create anything necessary to get to this point
                If oSegment.ChildNodes.Count < lngFieldNumber Then
                    'Create our blank object - update the segment counter

                    'Make sure we have a field
                    Dim lngOLen As Long
                    lngOLen = oSegment.ChildNodes.Count
                    Dim ssTmp As String
                    ' Missing fields up to lngFieldNumber are appended as undefined ST fields of
                    ' length 50, numbered after the last existing child. FIELDCOUNT is then set to
                    ' the requested number.
                    Do Until oSegment.ChildNodes.Count >= lngFieldNumber
                        lngOLen = lngOLen + 1
                        ssTmp = "<FIELD" & lngOLen & "></FIELD" & lngOLen & ">"
                        oElement = .XMLAddNode(oSegment, ssTmp)
                        .SetAttribute(oElement, "DESCRIPTION", "Undefined Field")
                        .SetAttribute(oElement, "DATATYPE", "ST")
                        .SetAttribute(oElement, "REQUIRED", "0")
                        .SetAttribute(oElement, "FIELDLEN", "50")
                        .SetAttribute(oElement, "TABLEID", "0")
                        .SetAttribute(oElement, "COMPONENTS", "1")
                        .SetAttribute(oElement, "DEFAULT", "")
                        .SetAttribute(oElement, "PROPERTIES", "")
                        .SetAttribute(oElement, "FLAG", "0")
                        .SetAttribute(oElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())
                        .SetAttribute(oElement, "ANNOTATION", "")
                        ssTmp = "<COMPONENT1></COMPONENT1>"
                        Dim oComponentElement As XmlElement
                        oComponentElement = .XMLAddNode(oElement, ssTmp)
                        .SetAttribute(oComponentElement, "DATATYPE", "ST")
                        .SetAttribute(oComponentElement, "DESCRIPTION", "Undefined Component")
                        .SetAttribute(oComponentElement, "ITEMGUID", modAlraRixCommon.modCreateGuid())

                    Loop
                    .SetAttribute(oSegment, "FIELDCOUNT", lngFieldNumber)

                End If

                ' Component 0 sets the whole field. The value is split on mCD and written to
                ' components in order. Components beyond the split count keep their text:
                ' components "A","B","C" set to "X^Y" become "X","Y","C".
                If lngComponent = 0 Then
                    'Now, build up this segment's TOTAL set of fields and components:
                    'Add the data to the component
                    Dim sSub() As String
                    sSub = oVB.MySplit(sData, mCD, -1, clsVB.CompareMethod.CompMethodBinary)
                    oSegments = oSegment.ChildNodes
                    ' The field is found by its FIELDn name. If no child has that name, the
                    ' ChildNodes call fails and the error is caught.
                    oField = .GetChildNode(oSegments, "FIELD" & lngFieldNumber)
                    oComponents = oField.ChildNodes
                    'Now loop through the components
                    For l = 0 To UBound(sSub)
                        oComponent = .GetChildNode(oComponents, "COMPONENT" & l + 1)
                        If oComponent Is Nothing Then
                            Dim sComp As String = "<COMPONENT" & l + 1 & "></COMPONENT" & l + 1 & ">"
                            oComponent = .XMLAddNode(oField, sComp)
                            .SetAttribute(oComponent, "DATATYPE", "ST")
                            .SetAttribute(oComponent, "DESCRIPTION", "Unknown")
                            oComponent.InnerText = sSub(l)
                            .SetAttribute(oField, "COMPONENTS", oField.ChildNodes.Count.ToString)
                        Else
                            oComponent.InnerText = sSub(l)
                        End If
                    Next
                    oComponents = oField.ChildNodes
                    blnMarker = False
                    ' MAXCOMPONENT is recomputed from the end even for empty input. It becomes 0
                    ' when every component is empty.
                    For l = oComponents.Count - 1 To 0 Step -1
                        If oComponents(l).InnerText <> "" Then
                            .SetAttribute(oField, "MAXCOMPONENT", l + 1)
                            blnMarker = True
                            Exit For
                        End If
                    Next
                    If blnMarker = False Then .SetAttribute(oField, "MAXCOMPONENT", "0")
                    SetFieldValue = True
                    Exit Function
                End If

                'Set a single component of this field
                '----------------------------------------------------------------------
                'Begin setting this field's value:
                oSegments = oSegment.ChildNodes
                oField = .GetChildNode(oSegments, "FIELD" & lngFieldNumber)

                ' This branch is reached when no child is named FIELDn, for example a field number
                ' of 0 or less. The new field gets DATATYPE "*".
                If oField Is Nothing Then
                    Dim ssTmp As String = "<FIELD" & lngFieldNumber.ToString & "></FIELD" & lngFieldNumber.ToString & ">"
                    oField = .XMLAddNode(oSegment, ssTmp)
                    .SetAttribute(oField, "DESCRIPTION", "Unknown")
                    .SetAttribute(oField, "DATATYPE", "*")
                    .SetAttribute(oField, "FIELDLEN", "50")
                    .SetAttribute(oField, "TABLEID", "0")
                    .SetAttribute(oField, "COMPONENTS", "1")
                    .SetAttribute(oField, "DEFAULT", "")
                    .SetAttribute(oField, "ANNOTATION", "")
                    .SetAttribute(oField, "PROPERTIES", "")
                    .SetAttribute(oField, "FLAG", "0")
                End If
                'Ok we have assured a field, please add the component now.
                oFields = oField.ChildNodes
                oComponent = .GetChildNode(oFields, "COMPONENT" & lngComponent)

                ' A missing component is appended after the existing children, with any missing
                ' ones before it added empty first, so its position matches its number. COMPONENTS
                ' then becomes the child count.
                If oComponent Is Nothing Then
                    For l = oFields.Count + 1 To lngComponent - 1
                        oElement = .XMLAddNode(oField, "<COMPONENT" & l & "></COMPONENT" & l & ">")
                        .SetAttribute(oElement, "DATATYPE", "ST")
                        .SetAttribute(oElement, "DESCRIPTION", "Unknown")
                    Next
                    Dim sCom As String = "<COMPONENT" & lngComponent & "></COMPONENT" & lngComponent & ">"
                    oComponent = .XMLAddNode(oField, sCom)
                    .SetAttribute(oComponent, "DATATYPE", "ST")
                    .SetAttribute(oComponent, "DESCRIPTION", "Unknown")
                    oComponent.InnerText = sData
                    .SetAttribute(oField, "COMPONENTS", oField.ChildNodes.Count)
                    oFields = oField.ChildNodes

                Else
                    'The component exists, we just need to set its value now.
                    oComponent.InnerText = sData

                End If

                'Update the component length
                If sData <> "" Then

                    blnMarker = False
                    ' lngFieldNumber is reused as the loop counter from here on and no longer
                    ' holds the field number.
                    For lngFieldNumber = oFields.Count - 1 To 0 Step -1
                        If oFields(lngFieldNumber).InnerText <> "" Then
                            .SetAttribute(oField, "MAXCOMPONENT", lngFieldNumber + 1)
                            blnMarker = True
                            Exit For
                        End If
                        If blnMarker = False Then .SetAttribute(oField, "MAXCOMPONENT", "0")
                    Next

                End If

            End With
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    Public Function GetFieldDefaultValue(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 0) As String
        '******************************************************************************
        'Purpose:   Retrieves the default values of a field or of one of its
        '           components from the segment definition.
        'Inputs  :  <oSegment - The segment from this message object to retrieve defaults from>
        '           <lngFieldNumber - The Field Number>
        '           <lngComponent - The optional component number>
        'Outputs :  <string>
        '******************************************************************************

        Try
            Dim oSegments As XmlNodeList            'Segment components
            Dim oField As XmlElement                'This field
            Dim sCompVals() As String
            Dim sSegDef As String
            Dim sgTmp As String
            Dim lngF As Long, lngC As Long
            lngF = lngFieldNumber
            lngC = lngComponent
            GetFieldDefaultValue = ""
            sSegDef = ""
            sgTmp = ""

            Dim myXML As MC40XML

            ' Component 0 returns the field's whole DEFAULT. Fields are taken by position here,
            ' not by FIELDn name.
            If lngC = 0 Then
                'Check the default value of this field
                myXML = myXMLObj
                oSegments = oSegment.ChildNodes
                Select Case oSegments.Count
                    Case Is < lngF
                        SetError("Field " & lngF & " not found in this segment.")
                        Exit Function
                End Select
                oField = oSegments(lngF - 1)
                If Not (oField Is Nothing) Then
                    'Get the attributes for the field
                    GetFieldDefaultValue = myXML.GetAttributeValue(oField, "DEFAULT", "")
                    Exit Function
                Else
                    GetFieldDefaultValue = ""
                    SetError("Error accessing field: " & lngF)
                    Exit Function
                End If

            Else
                With myXMLObj

                    oSegments = oSegment.ChildNodes

                    Select Case oSegments.Count
                        Case Is < lngF
                            SetError("Field " & lngF & " not found in this segment.")
                            Exit Function
                    End Select

                    ' The component default comes from splitting the field's DEFAULT on mCD. "A^B"
                    ' gives "B" for component 2, and "" with an error for component 3. An empty
                    ' DEFAULT gives "" with no error.
                    oField = oSegments(lngF - 1)

                    If oField Is Nothing Then
                        SetError("Field " & lngF & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If

                    'Check the default value of this component
                    sgTmp = .GetAttributeValue(oField, "DEFAULT", "")

                    'Exit function before reporting lngComponent not found if the default field is empty
                    'always return empty default fields as that is the primary focus of this method
                    If sgTmp = "" Then Exit Function

                    'At this point the field has some default value
                    sCompVals = oVB.MySplit(sgTmp, mCD, -1, clsVB.CompareMethod.CompMethodBinary)
                    'Check that the requested Component is less than the number of default components
                    If oVB.UBound(sCompVals) < (lngC - 1) Then
                        'Default value not found because component not found.
                        SetError("Component: " & lngC & " of Field " & lngF & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    'Otherwise return the component
                    GetFieldDefaultValue = sCompVals(lngC - 1)

                End With
            End If

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the unescaped value of a field or of one of its components.
    ''' </summary>
    ''' <param name="oSegment">XML form of a hl7 segment tag. Generally this will come from any element
    ''' in the segment collection provided by the hl7 message object.</param>
    ''' <param name="lngFieldNumber">The hl7 message field number.</param>
    ''' <param name="lngComponent">The optional component for the field specified to retreive.</param>
    ''' <returns></returns>
    Public Function GetEscFieldValue(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As String

        Try
            Dim sTmp As String = ""

            Dim oSegments As XmlNodeList            'Segment components
            Dim oFields As XmlNodeList              'Field components
            Dim oField As XmlElement                'This field
            Dim oComponent As XmlElement            'This component
            Dim sCompVal As String, l, i As Long

            Dim sValue As String, lngFN As Long, lngC As Long
            GetEscFieldValue = ""
            lngFN = lngFieldNumber
            lngC = lngComponent
            sValue = ""
            sCompVal = ""
            If mCD = "" Then mCD = oVendors.ComponentDelimiter
            ' Component 0 joins every component, each unescaped, with mCD. If all are empty the
            ' result is "". This path finds the field by FIELDn name, while a single component is
            ' found by position.
            If lngC = 0 Then


                'Now, build up this segment's TOTAL set of fields and components:
                oSegments = oSegment.ChildNodes
                '///////////////////////////////////////////////////////////////////////
                oField = myXMLObj.GetChildNode(oSegments, "FIELD" & lngFN)
                oFields = oField.ChildNodes
                'loop each component adding the field value
                For i = 0 To oFields.Count - 1
                    sTmp = sTmp & oFields(i).InnerText
                    If i = 0 Then
                        sCompVal = oVendors.VendorUnEscData(oFields(i).InnerText, False)
                    Else
                        sCompVal = sCompVal & mCD & oVendors.VendorUnEscData(oFields(i).InnerText, False)
                    End If

                Next
                If sTmp = "" Then
                    sCompVal = ""

                End If
                Return sCompVal
            Else
                'return a specific component value
                With myXMLObj

                    oSegments = oSegment.ChildNodes
                    'Find the field
                    If oSegments.Count < lngFN Then
                        SetError("Field " & lngFN & " not found in this segment.")
                        Exit Function
                    End If

                    oField = oSegments(lngFN - 1)
                    If oField Is Nothing Then
                        SetError("Field " & lngFN & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) < lngC Then
                        SetError("Component " & lngC & " does not exist in field " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    oFields = oField.ChildNodes
                    'Get the sub-components for this field
                    If oFields.Count < lngC Then
                        SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function

                    End If

                    oComponent = oFields(lngC - 1)

                    If oComponent Is Nothing Then
                        SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    ' The stored escaped text is unescaped with the vendor rules.
                    sCompVal = oVendors.VendorUnEscData(oComponent.InnerText, False)
                    Return sCompVal


                End With
            End If
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    '''  Retrieves the value that is set in the field component specified. 
    '''  This function is acceptable for any types, but preferably used for
    '''  basic types.  Composite values can be read component by component.
    '''  If the component number is 0 the whole field is returned with its
    '''  components joined by the component delimiter.
    ''' </summary>
    ''' <param name="oSegment">The xml element of the segment you want the value from.</param>
    ''' <param name="lngFieldNumber">The field number you want the value from.</param>
    ''' <param name="lngComponent">The optional component number, default 1.</param>
    ''' <returns></returns>
    Public Function GetFieldValue(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As String
        '******************************************************************************
        'Purpose:   Gets the value contains within a field component of a message segment.
        'Inputs  :  <oSegment - The segment XML that the field or component is contained in>
        '           <lngFieldNumber - The Field number to get the value from>
        '           <lngComponent - The (optional) component number to retrieve from the field>
        'Outputs :  <string>
        '******************************************************************************
        Try
            Dim sTmp As String = ""

            Dim oSegments As XmlNodeList            'Segment components
            Dim oFields As XmlNodeList              'Field components
            Dim oField As XmlElement                'This field
            Dim oComponent As XmlElement            'This component
            Dim sCompVal As String = ""
            Dim sValue As String
            Dim lngFN As Long, lngC As Long
            Dim l, i As Long
            GetFieldValue = ""
            lngFN = lngFieldNumber
            lngC = lngComponent
            sTmp = ""
            sValue = ""
            sCompVal = ""
            If mCD = "" Then mCD = oVendors.ComponentDelimiter
            ' The raw stored text is returned with no unescaping. Component 0 keeps empty
            ' components: "A","","C" gives "A^^C", and "A","" gives "A^".
            If lngC = 0 Then


                'Now, build up this segment's TOTAL set of fields and components:
                oSegments = oSegment.ChildNodes
                oField = myXMLObj.GetChildNode(oSegments, "FIELD" & lngFN)
                oFields = oField.ChildNodes

                For i = 0 To oFields.Count - 1
                    sTmp = sTmp & oFields(i).InnerText
                    If i = 0 Then
                        sCompVal = oFields(i).InnerText
                    Else
                        sCompVal = sCompVal & mCD & oFields(i).InnerText
                    End If

                Next
                If sTmp = "" Then
                    sCompVal = ""

                End If
                Return sCompVal
            Else
                'Search By Field name
                With myXMLObj
                    oSegments = oSegment.ChildNodes


                    'Find the field
                    If oSegments.Count < lngFN Then
                        SetError("Field " & lngFN & " not found in this segment.")
                        Exit Function
                    End If
                    oField = oSegments(lngFN - 1)
                    If oField Is Nothing Then
                        SetError("Field " & lngFN & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    ' The COMPONENTS attribute is checked before the child count, and both must
                    ' cover lngC.
                    If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) < lngC Then
                        SetError("Component " & lngC & " does not exist in field " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If

                    oFields = oField.ChildNodes


                    'Get the sub-components for this field
                    If oFields.Count < lngC Then
                        SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function

                    End If

                    oComponent = oFields(lngC - 1)

                    If oComponent Is Nothing Then
                        SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                        Exit Function
                    End If
                    sCompVal = oComponent.InnerText
                    Return sCompVal

                End With
            End If
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    '******************************************************************************
    'Methods   : GetSubFieldValue
    'Purpose   : Get the value of a message sub-component (field component).
    'Arguements :
    '     oSegment             oSegment object
    '     lngFieldNumber       Numeric field Value
    '     lngComponent         Numeric component value
    '     lngSubComponent      Optional, Default 1 Numeric Sub Component value.
    'Return Value     :Method Returns a string value containing the field value.
    '******************************************************************************
    ''' <summary>
    ''' This function will retrieve the value stored in a subcomponent of an HL7 field.
    ''' </summary>
    ''' <param name="oSegment">The segment object.</param>
    ''' <param name="lngFieldNumber">The field number you are looking for.</param>
    ''' <param name="lngComponent">The precise component you are looking for.</param>
    ''' <param name="lngSubComponent">The optional sub-component value, which defaults to 1.</param>
    ''' <returns></returns>
    Public Function GetSubFieldValue(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long, ByVal lngComponent As Long, Optional ByVal lngSubComponent As Long = 1) As String

        Try
            Dim oSegments As XmlNodeList            'Segment components
            Dim oFields As XmlNodeList              'Field components
            Dim oField As XmlElement                'This field
            Dim oComponent As XmlElement            'This component


            Dim sTmp As String = ""


            Dim sValue As String
            Dim sCompValue As String
            Dim lngFN As Long, lngC As Long, lngSC As Long
            Dim sSubs() As String
            sTmp = ""
            lngFN = lngFieldNumber
            lngC = lngComponent
            lngSC = lngSubComponent

            'Init these in case of error
            GetSubFieldValue = ""
            sValue = ""
            sCompValue = ""
            If mCD = "" Then mCD = oVendors.ComponentDelimiter

            If lngC <= 0 Then
                SetError("Component does not exist")
                Exit Function
            End If


            If lngSC <= 0 Then
                SetError("SubComponent " & lngSC & " does not exist")
                Exit Function
            End If


            With myXMLObj

                oSegments = oSegment.ChildNodes


                'Find the field
                If oSegments.Count < lngFN Then
                    SetError("Field " & lngFN & " not found in this segment.")
                    Exit Function
                End If
                oField = oSegments(lngFN - 1)
                If oField Is Nothing Then
                    SetError("Field " & lngFN & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If
                If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) < lngC Then
                    SetError("Component " & lngC & " does not exist in field " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If
                oFields = oField.ChildNodes


                'Get the sub-components for this field
                If oFields.Count < lngC Then
                    SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function

                End If

                oComponent = oFields(lngC - 1)

                If oComponent Is Nothing Then
                    SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If

                'Get the sub-component for this component
                sCompValue = oComponent.InnerText
                ' An empty component gives "" for any sub-component.
                If sCompValue = "" Then
                    GetSubFieldValue = sCompValue
                    Exit Function
                End If

                ' Split uses the vendor sub-component delimiter. A position past the end gives ""
                ' with no error: sub-component 3 of "A&B" is "".
                sSubs = oVB.MySplit(sCompValue, oVendors.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
                If oVB.UBound(sSubs) < lngSC - 1 Then
                    'Return an empty string
                    sCompValue = ""
                Else
                    sCompValue = sSubs(lngSC - 1)
                End If
                Return sCompValue


            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try


    End Function

    '******************************************************************************
    'Methods   : SubComponentCount
    'Purpose   : To determine the number of sub-components in a field component.
    'Arguements :
    '     oSegment             oSegment object
    '     lngFieldNumber       Numeric field Value
    '     lngComponent         Numeric component value
    'Return Value     :Method Returns the number of sub-components.
    '******************************************************************************
    ''' <summary>
    ''' Returns the number of subcomponents in the selected <paramref name="lngFieldNumber">field</paramref>.
    ''' </summary>
    ''' <param name="oSegment"></param>
    ''' <param name="lngFieldNumber"></param>
    ''' <param name="lngComponent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubComponentCount(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long, ByVal lngComponent As Long) As Long

        Try
            Dim oSegments As XmlNodeList            'Segment components
            Dim oFields As XmlNodeList              'Field components
            Dim oField As XmlElement                'This field
            Dim oComponent As XmlElement            'This component

            Dim sCompValue As String = ""
            Dim lngFN As Long, lngC As Long
            Dim sSubs() As String
            SubComponentCount = 0

            If mCD = "" Then mCD = oVendors.ComponentDelimiter

            lngFN = lngFieldNumber
            lngC = lngComponent

            If lngC <= 0 Then
                SetError("Component does not exist")
                Exit Function
            End If


            With myXMLObj

                oSegments = oSegment.ChildNodes


                'Find the field
                If oSegments.Count < lngFN Then
                    SetError("Field " & lngFN & " not found in this segment.")
                    Exit Function
                End If
                oField = oSegments(lngFN - 1)
                If oField Is Nothing Then
                    SetError("Field " & lngFN & " does not exist in segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If
                If CLng(.GetAttributeValue(oField, "COMPONENTS", "0")) < lngC Then
                    SetError("Component " & lngC & " does not exist in field " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If
                oFields = oField.ChildNodes


                'Get the sub-components for this field
                If oFields.Count < lngC Then
                    SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function

                End If

                oComponent = oFields(lngC - 1)

                If oComponent Is Nothing Then
                    SetError("Field component " & lngC & " does not exist in " & lngFN & " of segment " & myXMLObj.GetAttributeValue(oSegment, "NAME", ""))
                    Exit Function
                End If

                'Get the sub-component for this component
                sCompValue = oComponent.InnerText
                ' An empty component counts as one sub-component, and "A&B" counts as 2.
                If sCompValue = "" Then
                    Return 1
                End If

                sSubs = oVB.MySplit(sCompValue, oVendors.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
                Return oVB.UBound(sSubs) + 1

            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try


    End Function

    '--------------------------------------------------------------------------
    'Purpose:   Returns the last component of a field that holds data, as
    '           recorded in the field's MAXCOMPONENT attribute.
    'Inputs  :  <The segment and the field number you are interested in>
    'Outputs :  <The last used component number, or -1 on error>
    '--------------------------------------------------------------------------
    Public Function LastComponent(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As Long
        LastComponent = -1
        Dim oFields As XmlNodeList
        Try
            Dim oField As XmlElement
            Dim i As Integer

            i = CInt(lngFieldNumber)
            With myXMLObj

                oFields = oSegment.ChildNodes
                Select Case oFields.Count
                    Case Is < i
                        SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                        Exit Function
                End Select
                oField = oFields(i - 1)
                ' Gives 0 when MAXCOMPONENT was never set, and -1 on error.
                LastComponent = CLng(.GetAttributeValue(oField, "MAXCOMPONENT", "0"))
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Returns the number of components in this field
    ''' </summary>
    ''' <param name="oSegment">The segment element to do the query on</param>
    ''' <param name="lngFieldNumber">The field number of the oSegment that you want to retrieve the component count on</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetComponentCount(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As Long
        '******************************************************************************
        'Purpose:   Returns the number of components in this field
        'Inputs  :  <oSegment - The segment to do the query on>, <lngFieldNumber - The field number you want the component count for>
        'Outputs :  <Long>
        '******************************************************************************
        Try
            ClearErrors()

            Dim oField As XmlElement
            Dim oFields As XmlNodeList
            Dim i As Integer
            GetComponentCount = 0
            i = CInt(lngFieldNumber)
            With myXMLObj
                oFields = oSegment.ChildNodes
                oField = .GetChildNode(oFields, "FIELD" & i)

                If oField Is Nothing Then
                    SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                    Exit Function
                End If
                ' This is the COMPONENTS attribute, not ChildNodes.Count.
                GetComponentCount = CLng(.GetAttributeValue(oField, "COMPONENTS", "0"))

            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the length of the field for the specified segment.
    ''' </summary>
    ''' <param name="oSegment">a Segment object</param>
    ''' <param name="lngFieldNumber">the field number to return the length of</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFieldLength(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As Long
        '******************************************************************************
        'Purpose:   Returns the length value from the oSegment object
        'Inputs  :  <oSegment - The segment object to query>,<lngFieldNumber - the field length to return>
        'Outputs :  <Long (size of field)>
        '******************************************************************************
        Try
            GetFieldLength = 0

            Dim oFields As XmlNodeList
            Dim oField As XmlElement
            Dim i As Integer

            i = CInt(lngFieldNumber)
            With myXMLObj
                oFields = oSegment.ChildNodes
                oField = .GetChildNode(oFields, "FIELD" & i)

                If oField Is Nothing Then
                    SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                    Exit Function
                End If
                GetFieldLength = CLng(.GetAttributeValue(oField, "FIELDLEN", "0"))

            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Returns the table ID value from the oSegment object
    ''' </summary>
    ''' <param name="oSegment">a Segment object</param>
    ''' <param name="lngFieldNumber">the field number to return the table ID of</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetHL7TableID(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As Long

        Try
            Dim oFields As XmlNodeList
            Dim oField As XmlElement
            Dim i As Integer

            i = CInt(lngFieldNumber)
            GetHL7TableID = 0
            With myXMLObj
                oFields = oSegment.ChildNodes
                oField = .GetChildNode(oFields, "FIELD" & i)
                If oField Is Nothing Then
                    SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                    Exit Function
                End If
                GetHL7TableID = CLng(.GetAttributeValue(oField, "TABLEID", "0"))
            End With


        Catch ex As Exception
            SetError(ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the data type for the specified field in this message object.
    ''' </summary>
    ''' <param name="oSegment"></param>
    ''' <param name="lngFieldNumber"></param>
    ''' <returns></returns>
    Public Function GetFieldType(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As String
        '******************************************************************************
        'Purpose:   Returns the data type value from the oSegment object
        'Inputs  :  <oSegment - The segment object to query>,<lngFieldNumber - The field type to return>
        'Outputs :  <String (The data type of the field)>
        '******************************************************************************
        Try
            Dim oFields As XmlNodeList
            Dim oField As XmlElement
            Dim i As Integer

            i = CInt(lngFieldNumber)
            GetFieldType = ""

            With myXMLObj

                oFields = oSegment.ChildNodes
                oField = .GetChildNode(oFields, "FIELD" & i)

                If oField Is Nothing Then
                    SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                    Exit Function
                End If
                GetFieldType = .GetAttributeValue(oField, "DATATYPE", "")

            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the data description for the specified field in this message object.
    ''' </summary>
    ''' <param name="oSegment"></param>
    ''' <param name="lngFieldNumber"></param>
    ''' <returns></returns>
    Public Function GetFieldDescription(ByVal oSegment As XmlElement, ByVal lngFieldNumber As Long) As String
        '******************************************************************************
        'Purpose:   Returns the field description for the field number specified from the
        '           top parent oSegment.  This description is based on the original
        '           documentation of the segment specification.
        'Inputs  :  <oSegment - The segment containing the Field to return the description>, <LngFieldNumber - A number specifying the node to extract the description from>
        'Outputs :  <String>
        '******************************************************************************
        Try
            Dim oFields As XmlNodeList
            Dim oField As XmlElement
            Dim i As Integer

            i = CInt(lngFieldNumber)

            GetFieldDescription = ""

            With myXMLObj
                oFields = oSegment.ChildNodes
                oField = .GetChildNode(oFields, "FIELD" & i)
                If oField Is Nothing Then
                    SetError("Field " & i & " does not exist in segment " & oSegment.Name)
                    Exit Function
                End If
                GetFieldDescription = .GetAttributeValue(oField, "DESCRIPTION", "")
            End With

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns those fields in this segment that are listed as required
    ''' based on the ORIGINAL message specifications.  If
    ''' edits are made to this segment they are not reflected here.
    ''' </summary>
    ''' <param name="oSegment">The segment whose required fields you want to obtain</param>
    ''' <returns>
    ''' This value is a string of field numbers, for example "1,4,5".
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetRequiredFieldNumbers(ByVal oSegment As XmlElement) As String
        Try
            GetRequiredFieldNumbers = ""

            ' Returns the segment's REQUIRED attribute text as stored, or "" when it is absent.
            GetRequiredFieldNumbers = myXMLObj.GetAttributeValue(oSegment, "REQUIRED", "")

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
#End Region

#Region "XML Conversion Methods"


    ''' <summary>
    ''' Serializes the tree in root-child order: each segment name, then its fields joined by mFD,
    ''' then mRD after every segment, including the last one. Returns "" with LastError set when the
    ''' object was not opened by the vendor or when building fails.
    ''' </summary>
    Friend Function HL7XMLToString() As String
        '******************************************************************************
        'Purpose:   Convert the XML structure into an HL7 message
        'Inputs  :  None
        'Outputs :  A string containing an HL7 message or empty if the message cannot be built.
        '******************************************************************************

        Try
            HL7XMLToString = ""
            Dim strMessageBuff As String
            Dim sTmp As String        'String we are working on

            If OpenedByVendor = False Then
                SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.")
                Exit Function
            End If

            Dim oSegments As XmlNodeList
            Dim oFields As XmlNodeList
            Dim oComponents As XmlNodeList
            Dim l, ll, i, lMC As Long


            Dim strSegName As String
            With myXMLObj


                oSegments = .GetRootChildren()
                strMessageBuff = ""
                For l = 0 To oSegments.Count - 1
                    strSegName = .GetAttributeValue(oSegments(l), "NAME", "")
                    ' MSH-1 and MSH-2 are written here from mFD and the message encoders. For that
                    ' reason the field loop below starts at index 2 for MSH. The vendor encoding
                    ' characters are used only when the message encoders are empty.
                    If strSegName = "MSH" Then
                        'Add in MSH - 2
                        If Len(MyEncoders.EncodingChars) > 0 Then
                            strMessageBuff = strMessageBuff & ("MSH" & mFD & MyEncoders.EncodingChars)
                        Else
                            strMessageBuff = strMessageBuff & ("MSH" & mFD & oVendors.EncodingChars)
                        End If
                    Else
                        strMessageBuff = strMessageBuff & (oVB.Ucase(strSegName))
                    End If
                    oFields = oSegments(l).ChildNodes
                    'Add the fields that are set up

                    For ll = oVB.IIF(strSegName = "MSH", 2, 0) To oFields.Count - 1 Step 1
                        'Loop thru fields

                        lMC = CLng(.GetAttributeValue(oFields(ll), "MAXCOMPONENT", "1"))

                        ' With one used component only the first child is emitted, so trailing
                        ' empty components add no delimiters.
                        If lMC = 1 And ShowAllComponents <> True Then

                            oComponents = oFields(ll).ChildNodes

                            strMessageBuff = strMessageBuff & (mFD & oComponents(0).InnerText)
                        Else
                            oComponents = oFields(ll).ChildNodes
                            sTmp = ""
                            ' The loop stops after lMC components. A field with five components
                            ' and MAXCOMPONENT 3 gives "A^B^C". With MAXCOMPONENT 0 it stops after
                            ' the first component, which gives an empty field.
                            For i = 0 To oComponents.Count - 1

                                If i = 0 Then
                                    sTmp = oComponents(i).InnerText
                                Else
                                    sTmp = sTmp & mCD & oComponents(i).InnerText

                                End If
                                'Stop after the last used component unless all are shown
                                If i >= lMC - 1 And ShowAllComponents <> True Then Exit For
                            Next
                            strMessageBuff = strMessageBuff & (mFD & sTmp)

                        End If

                    Next
                    'Flag to truncate empty fields (normal behavior)
                    If mbTruncate Then strMessageBuff = TruncateTheEmptyFields(strMessageBuff, mFD)

                    'Builds the proper HL7 record
                    strMessageBuff = strMessageBuff & (mRD)

                Next

            End With


            HL7XMLToString = strMessageBuff

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' This function returns an entire DOM structure of the message in EasyHL7
    ''' XML format.  This function will return an empty string if the message 
    ''' cannot be retrieved.
    ''' </summary>
    ''' <value>
    ''' Property returns a string value representing an string DOM containing an 
    ''' instantiated HL7 message.
    ''' </value>
    ''' <remarks></remarks>
    Public ReadOnly Property HL7XML() As String
        Get
            Try
                Return myXMLObj.XML
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns the MSH object
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property MSHObject() As XmlElement
        Get
            Try
                If myXMLObj.GetRootElement.HasChildNodes = False Then
                    SetError("No Message Created")
                    Return Nothing
                End If
                ' This is the first root child, not the cached myMSH.
                Return myXMLObj.GetRootChildren()(0)

            Catch ex As Exception
                SetError(ex.Message)
                Return Nothing
            End Try
        End Get


    End Property

    Public ReadOnly Property ProductID As String
        Get
            Try
                Return oVendors.ProductID
            Catch
                ' Used only when the vendor object cannot supply a product ID.
                Dim plic As New ProductLicense
                Return plic.MakeProductID
            End Try

        End Get

    End Property
    ''' <summary>
    '''   Retrieves an HL7 form of this message.
    ''' </summary>
    ''' <value>
    ''' This is a read-only property.
    ''' </value>
    ''' <returns>Returns the HL7 string form of the message.</returns>
    Public ReadOnly Property HL7() As String
        Get
            Try
                If OpenedByVendor = False Then
                    SetError("Message not created correctly")
                    Return ""
                End If
                Return HL7XMLToString()
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Returns the unique name you provided this vendor during the definition process.
    ''' </summary>
    ''' <value>The unique vendor ID string.</value>
    ''' <returns></returns>
    Public ReadOnly Property VendorID() As String
        Get
            Try
                Return oVendors.VendorID
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the installation path for EasyHL7 applications (startup path)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EasyInstallationFolder As String
        Get
            Dim sPath = ApplicationPath()
            Return sPath
        End Get
    End Property


    Default Public ReadOnly Property SegmentValue(oSegment As XmlElement) As String
        Get
            Try
                Return oSegment.OuterXml
            Catch
                Return ""
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Controls whether or not the final message is delivered with empty fields if they
    ''' are present in the body of the message.
    ''' </summary>
    ''' <value>
    ''' Specifies whether empty fields are to be truncated at the
    ''' end of each segment.  If set to True then trailing empty fields are removed
    ''' and when this value is False empty fields are not removed.
    ''' </value>
    ''' <remarks>
    ''' For receivers that use fieldwise parsing routines instead of segment
    ''' parsing you may need to set this property to False.
    ''' </remarks>
    Public Property TruncateEmptyFields As Boolean
        Get
            Return mbTruncate
        End Get
        Set(value As Boolean)
            Try
                mbTruncate = value
            Catch ex As Exception
                SetError(ex.Message)
            End Try
        End Set
    End Property
#Region "Raw Output Functions"

    Public ReadOnly Property SegmentHL7(oSegment As XmlElement) As String
        Get


            Try
                Return getSegmentHL7(oSegment)
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get


    End Property

    ''' <summary>
    ''' Removes a run of trailing field separators and keeps one of them. For example, "PID|1|||"
    ''' becomes "PID|1|". Text that does not end with the separator is returned unchanged. So is any
    ''' call whose delimiter is not exactly one character.
    ''' </summary>
    Private Function TruncateTheEmptyFields(sMsgBuff As String, sDelim As String) As String
        Try
            If oVB.Len(sDelim) <> 1 Then Return sMsgBuff
            Dim x1 = oVB.Len(sMsgBuff)
            Dim j As Long = x1
            Dim numMarks As Long = 0
            ' The scan stops above position 4, so the segment name and the first separator are
            ' never cut.
            While j > 4


                If oVB.Mid(sMsgBuff, j, 1) <> sDelim Then
                    If numMarks <> 0 Then Exit While
                    Return sMsgBuff
                Else
                    numMarks += 1
                End If
                j = j - 1
            End While
            ' This moves j back onto the first separator of the run, which Left keeps.
            j += 1
            If j < x1 Then
                Return oVB.Left(sMsgBuff, j)
            Else
                Return sMsgBuff
            End If

        Catch ex As Exception
            SetError(ex.Message)
            Return sMsgBuff
        End Try
    End Function

    ''' <summary>
    ''' Uses the same layout as HL7XMLToString for a single segment, with two differences. MSH-2
    ''' always comes from the vendor encoding characters, and ShowAllComponents is not applied.
    ''' </summary>
    Private Function getSegmentHL7(oSegment As XmlElement) As String
        Try
            Dim strMessageBuff As String = "", strSegName As String
            getSegmentHL7 = strMessageBuff
            Dim oSegments As XmlNodeList, oFields As XmlNodeList, strFIELD As String, m As Long, ll As Long
            With myXMLObj

                strMessageBuff = ""
                strSegName = .GetAttributeValue(oSegment, "NAME", "")
                If strSegName = "MSH" Then
                    'Add in MSH - 2, from the message encoders as in HL7XMLToString
                    strMessageBuff = strMessageBuff & ("MSH" & mFD & oVB.IIF(Len(MyEncoders.EncodingChars) > 0, MyEncoders.EncodingChars, oVendors.EncodingChars))
                Else
                    strMessageBuff = strMessageBuff & (oVB.Ucase(strSegName))
                End If
                oFields = oSegment.ChildNodes
                'Add the fields that are set up

                For ll = oVB.IIF(strSegName = "MSH", 2, 0) To oFields.Count - 1 Step 1
                    'Loop thru fields


                    Dim ms As Long = CLng(.GetAttributeValue(oFields(ll), "MAXCOMPONENT", "1"))


                    ' A field with MAXCOMPONENT 1 or no attribute writes only its first component.
                    ' Otherwise it writes components up to MAXCOMPONENT.
                    If ms = 1 Then
                        oSegments = oFields(ll).ChildNodes
                        strMessageBuff = strMessageBuff & (mFD & oSegments(0).InnerText)
                    Else
                        oSegments = oFields(ll).ChildNodes
                        strFIELD = ""
                        For m = 0 To oSegments.Count - 1

                            If m = 0 Then
                                strFIELD = oSegments(m).InnerText
                            Else
                                strFIELD = strFIELD & mCD & oSegments(m).InnerText

                            End If
                            If m >= ms - 1 Then Exit For
                        Next
                        strMessageBuff = strMessageBuff & (mFD & strFIELD)

                    End If

                Next
                If mbTruncate Then strMessageBuff = TruncateTheEmptyFields(strMessageBuff, mFD)
                'Builds the proper HL7 record
                strMessageBuff = strMessageBuff & (mRD)

            End With


            getSegmentHL7 = strMessageBuff

        Catch ex As Exception
            SetError(ex.Message)
            getSegmentHL7 = ""
        End Try
    End Function
#End Region


    Public Property ShowAllComponents As Boolean
        Get
            ShowAllComponents = bShowAllComponents
        End Get
        Set(value As Boolean)

            Try
                bShowAllComponents = value
            Catch ex As Exception
                SetError(ex.Message)
            End Try
        End Set
    End Property

#Region "Error Properties"
    ''' <summary>
    '''  Returns True if an error was set in this object/method.
    '''  This value is read-only.
    ''' </summary>
    ''' <value></value>
    ''' <returns> Returns True if an error was set in this object/method.</returns>
    Public ReadOnly Property IsError As Boolean
        Get
            Return mIsError
        End Get

    End Property


    ''' <summary>
    ''' Returns the last error encountered in this object.  <u>This value is read-only.</u>
    ''' </summary>
    ''' <value></value>
    ''' <returns>The last error that occurred.</returns>
    Public ReadOnly Property LastError As String
        Get
            Return mLastError
        End Get
    End Property

#End Region

    ''' <summary>
    '''  Resets the IsError and LastError properties in this object
    '''  to empty (zero length strings).  Be sure to consult
    '''  the IsError and LastError Properties when errors occur.
    ''' </summary>
    ''' <returns>
    ''' Returns true if resetting the error values in this object is successful.</returns>
    Public Function ClearErrors() As Boolean
        ClearErrors = True
        ' SetError("") clears the state without raising GeneralErrorEvent.
        SetError("")
    End Function

    '******************************************************************************
    'Purpose:   Sets the IsError and LastError properties
    'Inputs  :  The error message string
    'Outputs :  None
    '******************************************************************************
    Private Sub SetError(ByVal strError As String)

        'Set the error condition if the string is not empty
        mIsError = (strError.Length <> 0)

        'Set the string value to the error condition
        mLastError = strError

        ' Only non-empty text raises the event, so clearing never raises it.
        If mIsError Then
            RaiseEvent GeneralErrorEvent()
        End If
    End Sub


    Public Property SaveBOM_EOM As Boolean
        Get
            Return bSaveBOMEOM
        End Get
        Set(value As Boolean)

            Try
                bSaveBOMEOM = value
            Catch ex As Exception
                SetError(ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    '''  Returns True if this class was instantiated through the HL7Vendor Object
    '''  NewHL7Message() method.  This property is only accesible within the library.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property OpenedByVendor As Boolean
        Get
            Return blnOpenedByVendor
        End Get
        Set(value As Boolean)
            blnOpenedByVendor = value
        End Set
    End Property

    '******************************************************************************
    'Purpose:   This is the standard class constructor for the EasyHL7 message object.
    'Inputs  :  <The vendor object whose definitions the message uses>
    'Outputs :  A message object with an empty HL7MESSAGE root.
    '******************************************************************************
    Public Sub New(ByRef EasyHL7VendorObject As HL7Vendor)

        ' OpenedByVendor stays False here. Most public methods refuse to work until the library
        ' sets it.
        mbTruncate = True
        mIncludeAnnotations = True
        myXMLObj = New MC40XML

        'Store this for later use
        oVendors = EasyHL7VendorObject

        ' The vendor ID is cached so that later calls can detect a change of vendor and rebuild.
        mVendorID = oVendors.VendorID


        With myXMLObj
            Dim sTmp As String
            sTmp = "<HL7MESSAGE></HL7MESSAGE>"

            .OpenFromString(sTmp)
            myRT = .GetRootElement
            .SetAttribute(myRT, "APP", "EASYHL7")
            .SetAttribute(myRT, "VENDOR", mVendorID)

        End With

    End Sub

End Class
