' Renders HL7 vendor definitions and parsed HL7 messages as formatted RTF reports inside a
' RichTextBox subclass. Each public report follows the same path: clear the control and the shared
' RTFBuilder, return a stored RTF string when CacheID names one, refuse when ReportingEnabled is
' false, read DataViews over the vendor tables held in oVDS, write through the private formatting
' wrappers, copy the builder's RTF into the control, store it under CacheID and raise the report
' events. Assigning EasyHL7Vendor validates the vendor, builds oVDS and sets ReportingEnabled, so
' it must happen before any report or LoadHL7Message call can succeed; changing it empties both
' caches. The nested VendorSegmentObject, VendorSegmentField and SegmentFieldComponent classes
' form a template of a segment's defined fields and components, which the message segment reports
' fill with values from a parsed segment.
Option Explicit On
Option Strict Off
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports EasyHL7MC40
''' <summary>
''' Errors from every path are recorded through SetError and read back through LastVendorError and
''' IsVendorError. Report methods also write the message as plain text into the control, so the user
''' sees it where the report would have been.
''' </summary>
Public Class EasyHL7RichTextBox
    Inherits System.Windows.Forms.RichTextBox

    '/Customization Section
    Private _BlnIncludeProductInReports As Boolean = False
    Private _BlnIncludeWebsiteInReports As Boolean = False
    Private _BlnIncludeHelpURLInReports As Boolean = False

    '/Error Section
    Private _VendorVerifyError As String = ""

    '/Simple HL7 Caching System
    Private _CacheSize As Long
    ''' <summary>
    ''' Maps a CacheID string to a finished report's RTF text. Data-type blocks built by
    ''' MakeDTInsert share this list under keys beginning "_DTINSERT.", so CachedReportCount and
    ''' CacheSize include them. _CacheSize, declared above, is kept equal to the total Len of all
    ''' stored strings by AddReportToCache and RemoveReportFromCache.
    ''' </summary>
    Private _RTFCache As New SortedList()
    ''' <summary>
    ''' Maps an HL7 data type name to a template VendorSegmentField carrying that type's components.
    ''' FillFieldCache fills it on first use, BlankSegmentField hands out copies, and it is emptied
    ''' whenever the vendor changes or is validated.
    ''' </summary>
    Private _BlankFieldCache As New Collections.SortedList()

    ''' <summary>
    ''' Vendor object supplied through EasyHL7Vendor. The vendor reports read its name, version and
    ''' delimiters, and ValidateVendor decides from it whether reporting is enabled.
    ''' </summary>
    Private MyVendor As EasyHL7MC40.HL7Vendor

    '/Empty Message
    Private _HL7 As String = ""

    ''' <summary>
    ''' Parsed form of the message most recently passed to LoadHL7Message, created by the vendor's
    ''' NewHL7Message. It is rebuilt from _HL7 whenever a valid vendor is assigned.
    ''' </summary>
    Private MyHL7Message As EasyHL7MC40.EasyHL7Message = Nothing
    ''' <summary>
    ''' Source of the vendor definition tables, indexed by VDSTableIdentifier; every report builds
    ''' its DataViews over these tables. It is created only in ValidateVendor, so it stays Nothing
    ''' until a vendor validates, and any report that reaches it earlier throws into its own Catch.
    ''' </summary>
    Friend oVDS As EHVendorDataClass

    '/Private variables
    Private _ReportingEnabled As Boolean = False
    ''' <summary>
    ''' _ShowAllInstructions backs IncludeVendorInstructions and _ShowAllAnnotations backs
    ''' IncludeVendorAnnotations; both are off by default, so instructions and notes stay out of the
    ''' reports until a caller turns them on.
    ''' </summary>
    Private _ShowAllInstructions As Boolean = False
    Private _ShowAllAnnotations As Boolean = False
    ''' <summary>
    ''' Receives every piece of the report being built. The private formatting members below only
    ''' forward to it, and each report ends by copying its RTF into the control. Every report clears
    ''' it first, so only one report can be in progress in it at a time.
    ''' </summary>
    Private myRTFBuilder As New RTFBuilder()
    ''' <summary>
    ''' Character limits for the raw segment line and the raw field lines. A longer value is cut to
    ''' this length and labelled "[Truncated]". Exposed as MaxHl7SegmentRawSize and
    ''' MaxHl7FieldRawSize.
    ''' </summary>
    Private _MaxSegmentDisplaySize As Integer = 512
    Private _MaxFieldDisplaySize As Integer = 512
    ''' <summary>
    ''' Separate builder used by MakeDTInsert, so a data-type block can be built on its own, taken
    ''' out as RTF, cached, and then appended to myRTFBuilder.
    ''' </summary>
    Private myScratchBuilder As New RTFBuilder()

    ''' <summary>
    ''' Starting is raised before a report is built or served from cache, Generating once per item
    ''' while building, and Completed after the RTF is in the control. Error carries the message
    ''' when a report is refused or fails; those paths do not raise Completed.
    ''' </summary>
    Public Event VendorReportStarting()
    Public Event VendorReportCompleted()
    Public Event VendorReportGenerating()
    Public Event VendorReportError(ByVal strErrorMessage As String)

    ''' <summary>
    ''' Text shown in report headers and footers when the Include...InReports flags ask for it.
    ''' </summary>
    Private _ProductName As String = ""
    Private _HelpURL As String = ""
    Private _Website As String = ""
    Private _AboutString As String = ""
    ''' <summary>
    ''' _IsError and _LastError hold the last error set through SetError. _IsEnabled backs
    ''' ReportingEnabled and starts True, so before a vendor is assigned ReportingEnabled reads True
    ''' while oVDS is still Nothing.
    ''' </summary>
    Private _IsError As Boolean = False
    Private _LastError As String = ""
    Private _IsEnabled As Boolean = True

    Public Property IncludeHelpURLInReports As Boolean
        Get
            Return _BlnIncludeHelpURLInReports
        End Get
        Set(value As Boolean)
            _BlnIncludeHelpURLInReports = value
        End Set
    End Property

    Public Property IncludeWebsiteInReports As Boolean
        Get
            Return _BlnIncludeWebsiteInReports
        End Get
        Set(value As Boolean)
            _BlnIncludeWebsiteInReports = value
        End Set
    End Property

    Public Property IncludeProductNameInReports As Boolean
        Get
            Return _BlnIncludeProductInReports
        End Get
        Set(value As Boolean)
            _BlnIncludeProductInReports = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or a negative value hides the raw field line in both segment reports.
    ''' </summary>
    Public Property MaxHl7FieldRawSize As Integer
        Get
            Return Me._MaxFieldDisplaySize
        End Get
        Set(ByVal value As Integer)
            _MaxFieldDisplaySize = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or less hides the raw segment block in the two segment reports. MessageManifestReport
    ''' instead shows the full raw segment without truncation in that case.
    ''' </summary>
    Public Property MaxHl7SegmentRawSize As Integer
        Get
            Return Me._MaxSegmentDisplaySize
        End Get
        Set(ByVal value As Integer)
            _MaxSegmentDisplaySize = value
        End Set
    End Property

    ''' <summary>
    ''' Generates a report of HL7 data values ONLY
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function MessageSegmentReportDataOnly(ByVal obSegment As EasyHL7MC40.HL7MessageSegment, Optional ByVal CacheID As String = "") As Boolean
        ' Builds a template from the segment's vendor definition and widens it to cover every
        ' field and component the message actually has. It then copies the message values in and
        ' prints only fields whose value is non-empty, each with its components up to the count
        ' found in the message. Returns True on success or on a cache hit. Returns False when
        ' reporting is off or anything throws; a message then replaces the control's text.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strData As String = ""

            '/Loop Counters
            Dim intCount As Integer     'generic loop counter
            Dim intCount2 As Integer    'generic loop counter
            Dim intCount3 As Integer    'generic loop counter
            Dim intCount4 As Integer    'generic loop counter

            Dim intNumHL7DataFields As Integer = 0 'Total number of HL7 data fields

            Dim strSegmentName As String
            Dim SegmentTemplate As VendorSegmentObject
            Dim i As Integer

            ' A stored report for a non-empty CacheID short-circuits everything, including the
            ' ReportingEnabled check, so a cached report is still served after reporting is
            ' disabled.
            If (Len(CacheID) > 0) Then
                strData = RetrieveReportFromCache(CacheID)
                If (Len(strData) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strData
                    RaiseEvent VendorReportCompleted()
                    MessageSegmentReportDataOnly = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Me.ReportingEnabled = False) Then
                SetError("Reports are disabled. " & _VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                MessageSegmentReportDataOnly = False
                Exit Function
            End If

            intCount = 0 'Reset loop Counter
            intCount2 = 0
            strSegmentName = obSegment.SegmentName
            ' VendorSegment loads a fresh template on every call. It returns Nothing when
            ' reporting is off or the name is not three characters; the FieldCount read below then
            ' throws and the Catch reports the failure. A segment missing from the vendor tables
            ' yields a template with zero fields rather than Nothing.
            SegmentTemplate = Me.VendorSegment(strSegmentName)
            '/Make sure the message does not stop earlier
            If (obSegment.FieldCount <= SegmentTemplate.FieldCount) Then
                ' intCount4 becomes the smaller of the two field counts, so the next loop only
                ' touches fields present in both the message and the template. For example, 12
                ' message fields against 30 defined gives 12.
                intCount4 = obSegment.FieldCount
            Else
                intCount4 = SegmentTemplate.FieldCount
            End If

            ' MSH-1 and MSH-2 hold the field separator and encoding characters themselves rather
            ' than data, so component and value processing starts at field 3 for MSH.
            If (strSegmentName = "MSH") Then 'We need to float to field #3 because MSH-1, MSH-2 are reserved
                intCount3 = 3
            Else
                intCount3 = 1
            End If

            '/Make sure that all compoenents of the original HL7 are visible after custom segments are expanded
            For intCount = intCount3 To intCount4
                ' When the message splits a defined field into more components than the vendor
                ' defines, placeholder ST components are appended to the template. This gives the
                ' copy loop below a slot for every value; for example, 3 defined and 5 present
                ' adds components 4 and 5.
                If (obSegment.Field(intCount).MaxComponent > SegmentTemplate.Field(intCount).ComponentCount) Then
                    Dim intX As Integer = SegmentTemplate.Field(intCount).ComponentCount + 1
                    ' intCount3 is reused as the inner counter. VB evaluates a For loop's bounds
                    ' once on entry, so this does not move the outer loop's start. The
                    ' ComponentNumber set below is overwritten by VendorSegmentField.Add with the
                    ' position, which equals intCount3 here because numbering continues from
                    ' ComponentCount + 1.
                    For intCount3 = intX To obSegment.Field(intCount).MaxComponent
                        Dim f As New SegmentFieldComponent
                        f.Description = "Undefined Component"
                        f.DataType = "ST"
                        f.ComponentNumber = intCount3
                        f.IsDefined = False
                        SegmentTemplate.Field(intCount).Add(f)
                    Next
                End If
            Next

            ' Message fields beyond the last defined field are appended as undefined fields, so
            ' they still appear in the report. With 5 defined and 8 present, fields 6 to 8 are
            ' added and Add numbers them 6, 7 and 8. For a segment unknown to the vendor the
            ' template is empty, so every field arrives this way.
            If (obSegment.FieldCount > SegmentTemplate.FieldCount) Then
                '/Allows us to view all of the fields that were loaded but not defined in the TPL
                intCount4 = obSegment.FieldCount
                intCount3 = SegmentTemplate.FieldCount + 1
                For intCount = intCount3 To intCount4
                    Dim f As New VendorSegmentField
                    f.Description = "Field Not Defined"
                    f.DataType = "*"
                    f.DataTypeDescription = "N/A"
                    f.Annotations = "This field is not contained in the HL7 vendor definition"
                    f.IsDefined = False
                    Dim oMSF As HL7MessageField
                    oMSF = obSegment.Field(intCount)
                    '/Set the value for field level
                    f.Value = oMSF.Value(0)
                    ' A field with no components still gets one empty placeholder component, so
                    ' the appended field object always has at least one component to list.
                    If (oMSF.MaxComponent = 0) Then
                        Dim oComponent As New SegmentFieldComponent
                        'The field is there in the message the component value is also there even though it is not widely known
                        ' However, xcomponent may not have been defined in the TPL as a reprted MC40 feature
                        '/Assign a default value for the component.
                        oComponent.DataType = "ST"
                        oComponent.Description = "Unknown Data"
                        oComponent.Value = ""
                        oComponent.IsDefined = False
                        f.Add(oComponent)
                    Else
                        Dim intComp As Integer
                        Dim intMax As Integer

                        intMax = oMSF.MaxComponent
                        For intComp = 1 To intMax
                            Dim oComponent As New SegmentFieldComponent
                            'The field is there in the message the component value is also there even though it is not widely known
                            ' However, xcomponent may not have been defined in the TPL as a reprted MC40 feature
                            '/Assign a default value for the component.
                            oComponent.DataType = "ST"
                            oComponent.Description = "Unknown Data"
                            oComponent.Value = oMSF.Value(intComp)
                            oComponent.IsDefined = False
                            f.Add(oComponent)
                        Next
                    End If
                    SegmentTemplate.Add(f)
                    oMSF = Nothing
                Next
            End If

            '/Make sure that all defined compoents are put in afer custom segments are expanded
            intCount4 = obSegment.FieldCount
            If (strSegmentName = "MSH") Then 'We need to float to field #3 because MSH-1, MSH-2 are reserved
                intCount3 = 3
            Else
                intCount3 = 1
            End If
            ' By now the template holds at least obSegment.FieldCount fields, so every index here
            ' is valid. The loop copies the whole field text into the template field and records
            ' the message's component count in MaxComponent. It counts non-empty fields for the
            ' heading and copies components 1 to MaxComponent, all of which exist because of the
            ' widening step above.
            For intCount = intCount3 To intCount4
                Dim oCH As HL7MessageField
                oCH = obSegment.Field(intCount)
                SegmentTemplate(intCount).Value = oCH.Value(0)
                SegmentTemplate(intCount).MaxComponent = oCH.MaxComponent
                If (Len(SegmentTemplate(intCount).Value) > 0) Then
                    intNumHL7DataFields += 1
                End If
                For intCount2 = 1 To oCH.MaxComponent
                    SegmentTemplate(intCount)(intCount2).Value = oCH.Value(intCount2)
                Next
                oCH = Nothing
            Next

            ' Both the control and the builder are emptied again right before writing, so the
            ' report starts from a blank document.
            Clear()
            myRTFBuilder.Clear()

            '/Block 1 -- the segment definition header
            rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
            AlignCenter()
            fSize = 12
            rtFontStyle = FontStyle.Bold
            ' The segment's raw text is kept on the template so the raw block below reads it from
            ' the same object as the field data.
            SegmentTemplate.Value = obSegment.Value

            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)

            AddLine(strSegmentName & " - " & SegmentTemplate.Description)
            fSize = 10
            rtFontStyle = FontStyle.Regular

            ' The three counts come from different stages. The first is the template's field count
            ' after undefined fields were appended, the second is the message's field count, and
            ' the third is the non-empty fields found while copying. For example, a PID with 30
            ' defined fields, 13 present and 5 filled reads "(30 defined fields. 13 fields in the
            ' segment. 5 fields contain data)".
            AddLine("(" & SegmentTemplate.FieldCount.ToString & " defined fields. " & obSegment.FieldCount.ToString & " fields in the segment. " & intNumHL7DataFields.ToString & " fields contain data)")
            AddLine("(Only HL7 fields which contain data are displayed)")
            AlignLeft()

            '/Raw value 
            fSize = 8
            ' CR and LF are stripped so the raw segment prints as one paragraph, then the text is
            ' cut at MaxHl7SegmentRawSize. With the default 512, a 700-character segment shows its
            ' first 512 characters under the Truncated label.
            If (Me.MaxHl7SegmentRawSize > 0) Then
                InsertSeparator()
                strData = SegmentTemplate.Value
                strData = RemoveLFs(strData)
                If (Len(strData) > Me.MaxHl7SegmentRawSize) Then
                    strData = strData.Substring(0, Me.MaxHl7SegmentRawSize)
                    AddLabelData("Raw Value [Truncated]: ", strData, True)
                Else
                    AddLabelData("Raw Value: ", strData, True)
                End If
                InsertSeparator()
            End If
            fSize = 10

            '/Post segment definition block declaration 
            'show segment notes in the bottom 
            With SegmentTemplate
                If (Len(.Annotations) > 0) Then
                    AddLabelData("Annotations: ", .Annotations, True)
                    AddLn("")
                End If
            End With

            ' i is the first field printed. For MSH it becomes 3, and two fixed bold lines stand
            ' in for MSH-1 and MSH-2.
            i = 1
            If (strSegmentName = "MSH") Then
                'Ignore the two reserved fields
                i = 3
                'post-Block2 implied
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                'Put some description and data about MSH-1 and MSH-1
                BoldOn()
                rtIndent = 0
                strData = "MSH-1: RESERVED (Field Delimiter)"
                AddLn(strData)
                strData = "MSH-2: RESERVED (Encoding Characters)"
                AddLn(strData)
            End If

            '/Track if data has been added for this segment.
            'If not addedthen a default line which states so will be added.
            Dim blnWriteData As Boolean = False
            ' Walks every template field, including appended undefined ones, but writes only those
            ' with a non-empty value. VendorReportGenerating is raised once for each field
            ' examined.
            For intCount = i To SegmentTemplate.FieldCount
                RaiseEvent VendorReportGenerating()
                If (Len(SegmentTemplate(intCount).Value) > 0) Then
                    blnWriteData = True
                    With SegmentTemplate(intCount)

                        '/Post-Block2
                        '/Basic Data and annotations
                        strData = strSegmentName & "-" & intCount.ToString & ": " & .Description
                        BoldOn()
                        AddText(strData, False)
                        BoldOff()

                        ' ComponentCount here is the number of component objects in the template:
                        ' the defined ones plus any placeholders added during widening.
                        strData = " [" & .DataType & "] [" & .ComponentCount.ToString & " components] "
                        AddText(strData, True)


                        '/Raw value if the field has components
                        rtIndent = 20
                        ' The raw field line appears only when MaxHl7FieldRawSize is positive and
                        ' the message split the field into more than one component. The line is
                        ' cut to that size, 512 characters by default.
                        If Me.MaxHl7FieldRawSize > 0 AndAlso Len(.Value) > 0 AndAlso (SegmentTemplate(intCount).MaxComponent > 1) Then
                            rtIndent = 0
                            fSize = 8
                            strData = .Value
                            If Len(strData) > Me.MaxHl7FieldRawSize Then
                                strData = strData.Substring(0, Me.MaxHl7FieldRawSize)
                                AddLabelData("Raw Value [Truncated]: ", strData, True)
                            Else
                                AddLabelData("Raw Value: ", strData, True)
                            End If
                        End If

                        ' The component list stops at the count found in the message, not at the
                        ' template's defined count. Trailing defined components the message never
                        ' sent are therefore left out of this data-only report.
                        Dim intMax As Integer = .MaxComponent

                        fSize = 10

                        '/Post-Block 3
                        rtIndent = 20 'Set the indentaton
                        For intCount2 = 1 To intMax
                            Dim sCH As SegmentFieldComponent = SegmentTemplate(intCount)(intCount2)
                            ' Each component line shows number, data type and description in the
                            ' current colour, then the value in blue on the same line, before the
                            ' colour goes back to black.
                            strData = "#" & sCH.ComponentNumber.ToString & " [" & sCH.DataType & "] " & sCH.Description & ": "
                            AddText(strData, False)
                            rtColor = Color.Blue
                            AddLn(sCH.Value)
                            rtColor = Color.Black
                            sCH = Nothing
                        Next
                        rtIndent = 0
                        fSize = 10
                    End With
                End If 'We only add fields containing meaningful data
            Next

            ' When no field passed the non-empty test, a red notice takes the place of the field
            ' list.
            If (Not blnWriteData) Then
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                rtColor = Color.Red
                AddLn("This segment contains no fields with data!")
                rtColor = Color.Black
            End If

            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            ' The finished RTF goes to the base control and, when a CacheID was given, is stored,
            ' so the next call with the same ID goes straight to display.
            MyBase.Rtf = myRTFBuilder.RTF

            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, myRTFBuilder.RTF)
            End If
            RaiseEvent VendorReportCompleted()
            MessageSegmentReportDataOnly = True
        Catch oError As Exception
            ' Any exception ends here, including one caused by a Nothing template or a missing
            ' component. The error is recorded, the message replaces the control's text and
            ' VendorReportError fires; VendorReportCompleted is not raised.
            SetError(oError.Message)
            MyBase.Text = "Error generating message segment report: " & oError.Message
            RaiseEvent VendorReportError("Error generating message segment report: " & oError.Message)
            MessageSegmentReportDataOnly = False
        End Try
    End Function

    ''' <summary>
    ''' List of technical description of message segments following the MC40 ASCII Flavor 
    ''' </summary>
    ''' <param name="oHL7Message">Instance of a Class EasyHL7Message</param>
    ''' <returns>Boolean</returns>
    Public Function MessageManifestReport(ByVal oHL7Message As EasyHL7MC40.EasyHL7Message, Optional ByVal CacheID As String = "") As Boolean
        ' Prints one entry per segment of a parsed message, in message order. Each entry shows the
        ' segment's name and vendor description, in red when the vendor tables lack the segment,
        ' followed by its raw text between separators. Follows the same cache, enabled check,
        ' build and cache-store sequence as the other reports.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strData As String = ""
            Dim strX As String      'This is a general purpose string variable.
            Dim f As DataView
            Dim intCount As Integer

            If (Len(CacheID) > 0) Then
                strData = RetrieveReportFromCache(CacheID)
                If (Len(strData) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strData
                    RaiseEvent VendorReportCompleted()
                    MessageManifestReport = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Me.ReportingEnabled = False) Then
                SetError("Reports are disabled. " & _VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                MessageManifestReport = False
                Exit Function
            End If

            f = New DataView()
            ' Segment descriptions come from the vendor's segment table. The same DataView serves
            ' every segment; only its RowFilter changes inside the loop.
            f.Table = oVDS(VDSTableIdentifier.EN_Segments)
            f.Sort = "Segment"


            Clear()

            rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
            AlignCenter()
            fSize = 12
            BoldOn()
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            strData = "HL7 Message Manifest Report"
            AddLine(strData)

            fSize = 10

            Try
                ' The control ID is read from component 1 of MSH-10. A message without an MSH, or
                ' without that field, throws here, and the inner Catch writes a line saying the ID
                ' is missing instead of failing the report.
                strData = "(" & oHL7Message.SegmentCount("").ToString & " segments) Control ID [" & oHL7Message.MSHObject.Field(10).Value(1) & "]"
            Catch ex As Exception
                strData = "(" & oHL7Message.SegmentCount("").ToString & " segments) Control ID is missing from the MSH segment"
            End Try
            BoldOff()
            AddLn(strData)
            fSize = 8
            AddLine(DateTime.Now.ToLongDateString)
            AddLn("")
            fSize = 10
            AddLn("")

            'Scan all segments defined in the message
            'Loop through all segments in the message
            AlignLeft()
            With oHL7Message
                ' Segments are fetched by 1-based position, so the listing follows message order
                ' even though the lookup view is sorted by segment name.
                For intCount = 1 To .SegmentCount("")
                    rtColor = Color.Black
                    Dim oSegment As HL7MessageSegment = .GetSegmentByIDX(intCount)
                    With oSegment
                        strData = "#" & intCount.ToString & " " & oSegment.SegmentName
                        ' The segment name goes through SQuote before it enters the RowFilter
                        ' expression. f(0) below is read only when the filter matched at least one
                        ' row.
                        f.RowFilter = "SEGMENT = " & SQuote(oSegment.SegmentName)
                        BoldOn()
                        If (f.Count = 0) Then
                            BoldOff()
                            strData = strData & " - (Segment not found) "
                            rtColor = Color.Red
                            AddLn(strData)
                        Else
                            strData = strData & " - " & f(0)("Description") & " "
                            rtColor = Color.Black
                            AddLn(strData)
                        End If
                        BoldOff()
                        rtIndent = 20
                        rtIndentRight = 20
                        fSize = 8
                        InsertSeparator(55)
                        strX = .Value
                        strX = RemoveLFs(strX)
                        ' Unlike the segment reports, a MaxHl7SegmentRawSize of zero or less does
                        ' not hide this block. The AndAlso only skips truncation, so the full raw
                        ' text is shown.
                        If (Me.MaxHl7SegmentRawSize > 0 AndAlso Len(strX) > Me.MaxHl7SegmentRawSize) Then
                            strX = strX.Substring(0, Me.MaxHl7SegmentRawSize)
                            AddLabelData("Raw Value [Truncated]:", strX, True)
                        Else
                            AddLabelData("Raw Value:", strX, True)
                        End If
                        InsertSeparator(55)
                        fSize = 10
                        rtIndent = 0
                    End With
                Next
            End With

            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, myRTFBuilder.RTF)
            End If
            RaiseEvent VendorReportCompleted()
            MessageManifestReport = True
        Catch oError As Exception
            SetError(oError.Message)
            MyBase.Text = "Error generating message manifest report: " & oError.Message
            RaiseEvent VendorReportError("Error generating message manifest report: " & oError.Message)
            MessageManifestReport = False
        End Try
    End Function

    ''' <summary>
    ''' Removes every CR and every LF wherever they occur, not only paired line ends. For example,
    ''' A, CR, LF, B, CR, C becomes "ABC". Any failure returns the input unchanged.
    ''' </summary>
    Private Function RemoveLFs(ByVal sbuff As String) As String
        Try
            Dim strx As String = sbuff
            If (InStr(strx, vbCr) > 0) Then strx = Replace(strx, vbCr, "", 1, -1, CompareMethod.Binary)
            If (InStr(strx, vbLf) <> 0) Then strx = Replace(strx, vbLf, "", 1, -1, CompareMethod.Binary)
            RemoveLFs = strx
        Catch ex As Exception
            Return sbuff
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of field structures of a segment in a HL7 message
    ''' </summary>
    Public Function MessageSegmentReport(ByVal obSegment As EasyHL7MC40.HL7MessageSegment, Optional ByVal CacheID As String = "") As Boolean
        ' Builds the same widened template as MessageSegmentReportDataOnly, but prints every
        ' template field whether or not it holds data. For each field it lists all template
        ' components (ComponentCount) rather than only those present in the message. Values
        ' missing from the message print as empty text after their labels.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strData As String = ""

            '/Loop Counters
            Dim intCount As Integer     'generic loop counter
            Dim intCount2 As Integer    'generic loop counter
            Dim intCount3 As Integer    'generic loop counter
            Dim intCount4 As Integer    'generic loop counter

            Dim intNumHL7DataFields As Integer = 0 'Total number of HL7 data fields

            Dim strSegmentName As String
            Dim SegmentTemplate As VendorSegmentObject
            Dim i As Integer

            ' The cache lookup comes before the ReportingEnabled check, so a stored report is
            ' shown even while reporting is disabled.
            If (Len(CacheID) > 0) Then
                strData = RetrieveReportFromCache(CacheID)
                If (Len(strData) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strData
                    RaiseEvent VendorReportCompleted()
                    MessageSegmentReport = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Me.ReportingEnabled = False) Then
                SetError("Reports are disabled. " & _VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                MessageSegmentReport = False
                Exit Function
            End If

            intCount = 0 'Reset loop Counter
            intCount2 = 0
            strSegmentName = obSegment.SegmentName
            ' The template is reloaded on every call, so the widening below never carries over
            ' into later reports. Nothing comes back when reporting is off or the name is not
            ' three letters, and the Catch then handles the exception that follows.
            SegmentTemplate = Me.VendorSegment(strSegmentName)
            '/Make sure the message does not stop earlier
            If (obSegment.FieldCount <= SegmentTemplate.FieldCount) Then
                ' Only fields present in both the message and the template are checked for extra
                ' components.
                intCount4 = obSegment.FieldCount
            Else
                intCount4 = SegmentTemplate.FieldCount
            End If

            If (strSegmentName = "MSH") Then 'We need to float to field #3 because MSH-1, MSH-2 are reserved
                intCount3 = 3
            Else
                intCount3 = 1
            End If

            '/Make sure that all compoenents of the original HL7 are visible after custom segments are expanded
            For intCount = intCount3 To intCount4
                ' Extra message components become placeholder ST components, numbered on from the
                ' defined ones.
                If (obSegment.Field(intCount).MaxComponent > SegmentTemplate.Field(intCount).ComponentCount) Then
                    Dim intX As Integer = SegmentTemplate.Field(intCount).ComponentCount + 1
                    For intCount3 = intX To obSegment.Field(intCount).MaxComponent
                        Dim f As New SegmentFieldComponent
                        f.Description = "Undefined Component"
                        f.DataType = "ST"
                        f.ComponentNumber = intCount3
                        f.IsDefined = False
                        SegmentTemplate.Field(intCount).Add(f)
                    Next
                End If
            Next

            ' Message fields past the vendor definition are appended as undefined fields carrying
            ' their own values, so none of them are hidden from the report.
            If (obSegment.FieldCount > SegmentTemplate.FieldCount) Then
                '/Allows us to view all of the fields that were loaded but not defined in the TPL
                intCount4 = obSegment.FieldCount
                intCount3 = SegmentTemplate.FieldCount + 1
                For intCount = intCount3 To intCount4
                    Dim f As New VendorSegmentField
                    f.Description = "Field Not Defined"
                    f.DataType = "*"
                    f.DataTypeDescription = "N/A"
                    f.Annotations = "This field is not contained in the HL7 vendor definition"
                    f.IsDefined = False
                    Dim oMSF As HL7MessageField
                    oMSF = obSegment.Field(intCount)
                    '/Set the value for field level
                    f.Value = oMSF.Value(0)
                    If (oMSF.MaxComponent = 0) Then
                        Dim oComponent As New SegmentFieldComponent
                        'The field is there in the message the component value is also there even though it is not widely known
                        ' However, xcomponent may not have been defined in the TPL as a reprted MC40 feature
                        '/Assign a default value for the component.
                        oComponent.DataType = "ST"
                        oComponent.Description = "Unknown Data"
                        oComponent.Value = ""
                        oComponent.IsDefined = False
                        f.Add(oComponent)
                    Else
                        Dim intComp As Integer
                        Dim intMax As Integer

                        intMax = oMSF.MaxComponent
                        For intComp = 1 To intMax
                            Dim oComponent As New SegmentFieldComponent
                            'The field is there in the message the component value is also there even though it is not widely known
                            ' However, xcomponent may not have been defined in the TPL as a reprted MC40 feature
                            '/Assign a default value for the component.
                            oComponent.DataType = "ST"
                            oComponent.Description = "Unknown Data"
                            oComponent.Value = oMSF.Value(intComp)
                            oComponent.IsDefined = False
                            f.Add(oComponent)
                        Next
                    End If
                    SegmentTemplate.Add(f)
                    oMSF = Nothing
                Next
            End If

            '/Make sure that all defined compoents are put in afer custom segments are expanded
            intCount4 = obSegment.FieldCount
            If (strSegmentName = "MSH") Then 'We need to float to field #3 because MSH-1, MSH-2 are reserved
                intCount3 = 3
            Else
                intCount3 = 1
            End If


            ' Copies field text, component count and component values from the message. Template
            ' fields beyond the message's field count keep empty values and are still printed
            ' below.
            For intCount = intCount3 To intCount4
                Dim oCH As HL7MessageField
                oCH = obSegment.Field(intCount)
                SegmentTemplate(intCount).Value = oCH.Value(0)
                If (Len(SegmentTemplate(intCount).Value) > 0) Then
                    intNumHL7DataFields += 1
                End If
                SegmentTemplate(intCount).MaxComponent = oCH.MaxComponent
                For intCount2 = 1 To oCH.MaxComponent
                    SegmentTemplate(intCount)(intCount2).Value = oCH.Value(intCount2)
                Next
                oCH = Nothing
            Next

            Clear()
            myRTFBuilder.Clear()

            '/Block 1 -- the segment definition header
            rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
            AlignCenter()
            fSize = 12
            rtFontStyle = FontStyle.Bold
            SegmentTemplate.Value = obSegment.Value

            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)

            AddLine(strSegmentName & " - " & SegmentTemplate.Description)
            fSize = 10
            rtFontStyle = FontStyle.Regular

            ' Unlike the data-only variant, there is no note about hiding empty fields, because
            ' every field is printed.
            AddLine("(" & SegmentTemplate.FieldCount.ToString & " defined fields. " & obSegment.FieldCount.ToString & " fields in the segment. " & intNumHL7DataFields.ToString & " fields contain data)")
            AlignLeft()

            '/Raw value 
            fSize = 8
            If (Me.MaxHl7SegmentRawSize > 0) Then
                InsertSeparator()
                strData = SegmentTemplate.Value
                strData = RemoveLFs(strData)
                If (Len(strData) > Me.MaxHl7SegmentRawSize) Then
                    strData = strData.Substring(0, Me.MaxHl7SegmentRawSize)
                    AddLabelData("Raw Value [Truncated]: ", strData, True)
                Else
                    AddLabelData("Raw Value: ", strData, True)
                End If
                InsertSeparator()
            End If
            fSize = 10

            '/Post segment definition block declaration 
            RaiseEvent VendorReportGenerating()
            'show segment notes in the bottom 
            With SegmentTemplate
                If (Len(.Annotations) > 0) Then
                    AddLabelData("Annotations: ", .Annotations, True)
                    AddLn("")
                End If
            End With

            i = 1
            If (strSegmentName = "MSH") Then
                'Ignore the two reserved fields
                i = 3
                'post-Block2 implied
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                'Put some description and data about MSH-1 and MSH-1
                BoldOn()
                rtIndent = 0
                strData = "MSH-1: RESERVED (Field Delimiter)"
                AddLn(strData)
                strData = "MSH-2: RESERVED (Encoding Characters)"
                AddLn(strData)
            End If

            ' Every field from i to the end is printed. There is no empty-value filter and no red
            ' no-data notice in this variant.
            For intCount = i To SegmentTemplate.FieldCount
                RaiseEvent VendorReportGenerating()
                With SegmentTemplate(intCount)

                    '/Post-Block2
                    '/Basic Data and annotations
                    strData = strSegmentName & "-" & intCount.ToString & ": " & .Description
                    BoldOn()
                    AddText(strData, False)
                    BoldOff()

                    strData = " [" & .DataType & "] [" & .ComponentCount.ToString & " components] "
                    AddText(strData, True)


                    '/Raw value if the field has components
                    rtIndent = 20
                    If Me.MaxHl7FieldRawSize > 0 AndAlso Len(.Value) > 0 AndAlso (SegmentTemplate(intCount).MaxComponent > 1) Then
                        rtIndent = 0
                        fSize = 8
                        strData = .Value
                        If Len(strData) > Me.MaxHl7FieldRawSize Then
                            strData = strData.Substring(0, Me.MaxHl7FieldRawSize)
                            AddLabelData("Raw Value [Truncated]: ", strData, True)
                        Else
                            AddLabelData("Raw Value: ", strData, True)
                        End If
                    End If

                    ' ComponentCount covers every defined component plus any placeholders, so
                    ' components the message lacks print with empty values.
                    Dim intMax As Integer = .ComponentCount

                    fSize = 10

                    '/Post-Block 3
                    rtIndent = 20 'Set the indentaton
                    For intCount2 = 1 To intMax
                        Dim sCH As SegmentFieldComponent = SegmentTemplate(intCount)(intCount2)
                        strData = "#" & sCH.ComponentNumber.ToString & " [" & sCH.DataType & "] " & sCH.Description & ": "
                        AddText(strData, False)
                        rtColor = Color.Blue
                        AddLn(sCH.Value)
                        rtColor = Color.Black
                        sCH = Nothing
                    Next
                    rtIndent = 0
                    fSize = 10
                End With
            Next

            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            MyBase.Rtf = myRTFBuilder.RTF

            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, myRTFBuilder.RTF)
            End If
            RaiseEvent VendorReportCompleted()
            MessageSegmentReport = True
        Catch oError As Exception
            SetError(oError.Message)
            MyBase.Text = "Error generating message segment report: " & oError.Message
            RaiseEvent VendorReportError("Error generating message segment report: " & oError.Message)
            MessageSegmentReport = False
        End Try
    End Function

    '/###################################################################
    '/System level code for caching
    '/###################################################################
    Default Friend ReadOnly Property VendorSegment(ByVal strSegmentName As String) As VendorSegmentObject
        Get
            ' Default indexer: Me("PID") returns a newly loaded VendorSegmentObject on every read,
            ' so callers can change it freely. It returns Nothing, with the error set, when
            ' reporting is disabled or LoadSegment fails.
            Dim myVSO As VendorSegmentObject
            If (Not Me.ReportingEnabled) Then
                SetError("Vendor functions are disabled! " & Me._VendorVerifyError)
                Return Nothing
            Else
                myVSO = New VendorSegmentObject(Me)
                If (Not myVSO.LoadSegment(strSegmentName)) Then
                    SetError(myVSO.LastError)
                    Return Nothing
                End If
                VendorSegment = myVSO
            End If
        End Get
    End Property

    Public ReadOnly Property CacheSize() As Long
        Get
            ' Sum of Len over all stored strings, so it counts characters rather than bytes, and
            ' it includes the data-type blocks.
            CacheSize = _CacheSize
        End Get
    End Property

    Public ReadOnly Property CachedReportCount() As Integer
        Get
            CachedReportCount = _RTFCache.Count
        End Get
    End Property

    ''' <summary>
    ''' Shows a stored report without raising any events. A missing ID leaves a plain-text notice in
    ''' the control and returns False without setting an error.
    ''' </summary>
    Public Function LoadReportFromCache(ByVal CacheID As String) As Boolean
        Try
            Dim strData As String = ""
            strData = Me.RetrieveReportFromCache(CacheID)
            If (Len(strData) = 0) Then
                MyBase.Text = "Cached Report [Cache ID: " & CacheID & "] not found"
                Return False
            End If
            MyBase.Rtf = strData
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string for an empty CacheID, an unknown one, or any failure. Callers treat
    ''' the empty string as a miss, so a report stored as an empty string cannot be told apart from
    ''' a missing one.
    ''' </summary>
    Public Function RetrieveReportFromCache(ByVal CacheID As String) As String
        Try
            If (Len(CacheID) = 0) Then Return ""
            With _RTFCache
                If (.IndexOfKey(CacheID) < 0) Then Return ""
                RetrieveReportFromCache = CStr(.Item(CacheID))
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function CachedReportExists(ByVal CacheID As String) As Boolean
        Try
            If (Len(CacheID) = 0) Then Return False
            If (_RTFCache.IndexOfKey(CacheID) >= 0) Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores whatever RTF the control currently shows under CacheID, including any edits made in
    ''' the box. Errors are swallowed.
    ''' </summary>
    Public Sub AddCurrentContentToCache(ByVal CacheID As String)
        Try
            Dim strContent As String = Me.Rtf

            AddReportToCache(CacheID, strContent)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces any existing entry and keeps _CacheSize in step. Storing 100 characters under "A"
    ''' gives 100; storing 40 under "A" again removes the old 100 and leaves 40. An empty CacheID is
    ''' ignored and failures are swallowed.
    ''' </summary>
    Public Sub AddReportToCache(ByVal CacheID As String, ByVal strReport As String)
        Try
            If (CacheID.Length = 0) Then Exit Sub
            Dim tBuff As String = RetrieveReportFromCache(CacheID)
            With _RTFCache
                ' The old entry is removed first because SortedList.Add throws on a duplicate key.
                If (Len(tBuff) > 0) Then
                    .Remove(CacheID)
                    _CacheSize = _CacheSize - Len(tBuff)
                End If
                _CacheSize = _CacheSize + Len(strReport)
                .Add(CacheID, strReport)
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties every entry, reports and data-type blocks alike, and resets the size counter to
    ''' zero.
    ''' </summary>
    Public Sub ClearCachedReports()
        Try
            _RTFCache.Clear()
            _CacheSize = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True even when the ID is absent, so True means the entry is not stored afterwards
    ''' rather than that something was removed. The size is clamped at zero after the subtraction.
    ''' </summary>
    Public Function RemoveReportFromCache(ByVal CacheID As String) As Boolean
        Try
            If (_RTFCache.IndexOfKey(CacheID) < 0) Then Return True
            '/convert the recieved object to string and then get the length. 
            Dim strTemp As String = Me.RetrieveReportFromCache(CacheID)
            _CacheSize = _CacheSize - Len(strTemp)
            If (_CacheSize < 0) Then _CacheSize = 0
            _RTFCache.Remove(CacheID)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of HL7 internal tables list sorted by table id
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function GenerateTablesSummaryByTableID(Optional CacheID As String = "") As Boolean
        ' If the call throws, the function leaves the Try without a Return, so it yields the
        ' Boolean default False.
        Try
            Return GenerateTablesSummary(1, CacheID)
        Catch ex As Exception
            'Intentionally suppressed
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of HL7 internal tables list sorted by table name
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function GenerateTablesSummaryByName(Optional CacheID As String = "") As Boolean
        Try
            Return GenerateTablesSummary(0, CacheID)
        Catch ex As Exception
            'Intentionally suppressed
        End Try
    End Function

    ''' <summary>
    ''' /Simple function to generate the internal tables summary 
    ''' </summary>
    ''' <param name="intSort">intSort=0 -> Sort by table name, intSort=1 -> Sort by table id</param>
    ''' <returns>Boolean</returns>
    Private Function GenerateTablesSummary(Optional ByVal intSort As Integer = 0, Optional ByVal CacheID As String = "") As Boolean
        ' Lists every row of the vendor's table-name table as an ID and name pair. Rows are sorted
        ' by name when intSort is 0 and by ID for any other value.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strx As String = ""
            Dim t As DataView
            Dim strPrll As String
            Dim i As Integer

            If (Len(CacheID) > 0) Then
                strx = RetrieveReportFromCache(CacheID)
                If (Len(strx) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strx
                    RaiseEvent VendorReportCompleted()
                    GenerateTablesSummary = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateTablesSummary = False
                Exit Function
            End If

            t = New DataView()
            t.Table = oVDS(VDSTableIdentifier.EN_TableNames)
            With oVDS
                ' An empty table produces a one-line notice and returns True without storing
                ' anything in the cache, so a later call with the same CacheID rebuilds the
                ' report.
                If (t.Count = 0) Then
                    'Proceed with Vendor Summary Report
                    rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                    AddLine("No HL7 tables found in this vendor definition!")
                    MyBase.Rtf = myRTFBuilder.RTF
                    RaiseEvent VendorReportCompleted()
                    GenerateTablesSummary = True
                    Exit Function
                End If
                If (intSort = 0) Then
                    t.Sort = "TableName"
                Else
                    t.Sort = "TableID"
                End If
                rtFormat("Times New Roman", 14, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)

                rtFormat("Times New Roman", 14, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                ' The vendor line reads name and version from the vendor object, not from the
                ' table rows below.
                strx = Me.EasyHL7Vendor.VendorName & " (Version " & Me.EasyHL7Vendor.VendorVersion & ")"
                AddLn(strx)
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AlignCenter()
                strx = t.Count.ToString & " Internal HL7 Tables"
                If (intSort = 0) Then
                    strx = strx & " (sorted by table name)"
                Else
                    strx = strx & " (sorted by the internal table id)"
                End If
                AddLn(strx)
                AddLn("")

                rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                ' The header is padded to 65 characters so the bold underline runs the full width
                ' of the listing. "Table ID     Table Name" is 23 characters and gets 42 spaces.
                strPrll = "Table ID     Table Name"
                If (Len(strPrll) < 65) Then
                    strPrll = strPrll & Spc(65 - Len(strPrll))
                End If
                AddLine(strPrll)
                AddLn("")
                rtFontStyle = FontStyle.Regular
                For i = 0 To t.Count - 1
                    RaiseEvent VendorReportGenerating()
                    ' Each row is a leading space, the ID padded to 12 characters, then the name,
                    ' so names start in column 13, under the "Table Name" heading (8 characters of
                    ' "Table ID" plus 5 spaces). An ID longer than 12 characters is cut. Appending
                    ' "" turns DBNull columns into empty strings.
                    strx = " " & PadRight(t(i)("TABLEID") & "", 12, " ") & t(i)("TABLENAME") & ""
                    AddLn(strx)
                Next
            End With
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            GenerateTablesSummary = True
        Catch ex As Exception
            SetError(ex.Message)
            MyBase.Text = "Error generating table summary by name report: " & ex.Message
            RaiseEvent VendorReportError("Error generating table summary by name report: " & ex.Message)
            GenerateTablesSummary = False
        End Try
    End Function

    ''' <summary>
    ''' /Generates a table report 
    ''' </summary>
    ''' <returns>is essentially a boolean</returns>
    Public Function GenerateTableReport(ByVal intTableID As Integer, Optional ByVal CacheID As String = "")
        ' Declared without an As clause, so it returns Object; every exit returns a Boolean.
        ' Prints the code and description pairs of one vendor table, with the code column sized to
        ' the longest code.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strx As String = ""
            Dim t As DataView
            Dim tt As DataView
            Dim intMaxVal As Integer
            Dim intStep As Integer
            Dim strLine As String
            Dim intCount As Integer

            If (Len(CacheID) > 0) Then
                strx = RetrieveReportFromCache(CacheID)
                If (Len(strx) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strx
                    RaiseEvent VendorReportCompleted()
                    Return True
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                Return False
            End If

            t = New DataView()
            t.Table = oVDS(VDSTableIdentifier.EN_TableNames)
            ' t finds the table's name row and tt its value rows, both filtered by the numeric
            ' table ID. tt is sorted by HL7 code for the listing.
            t.RowFilter = "TableID = " & intTableID.ToString

            '/Get the largest value
            tt = New DataView()
            tt.Table = oVDS(VDSTableIdentifier.EN_TableDetails)
            tt.Sort = "HL7Code"
            tt.RowFilter = "TableID = " & intTableID.ToString

            With oVDS
                ' An unknown table ID yields a notice and True, but the result is not cached.
                If (t.Count = 0) Then
                    'Proceed with Vendor Summary Report
                    rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                    If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                    If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
                    AddLine("HL7 table id [" & intTableID.ToString & "] was not found in this vendor definition!")
                    '/Assemble the Help URL if needed
                    If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                        rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                        AddLine("")
                        AddLine("")
                        AddLine("")
                        AddLabelData("Additional Information: ", Me.HelpURL, True)
                    End If
                    MyBase.Rtf = myRTFBuilder.RTF
                    RaiseEvent VendorReportCompleted()
                    Return True
                End If
                intMaxVal = 0
                With oVDS
                    ' intMaxVal becomes the length of the longest trimmed code; for codes "A", "M"
                    ' and "ABC" it is 3.
                    If (tt.Count > 0) Then
                        '/Get the largest value in the table
                        For intStep = 0 To tt.Count - 1
                            strx = Trim(tt(intStep)("HL7CODE") & "")
                            If (Len(strx) > intMaxVal) Then
                                intMaxVal = Len(strx)
                            End If
                        Next
                    End If
                End With

                rtFormat("Times New Roman", 14, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
                strx = "HL7 Internal Table Report"
                AddLn(strx)
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                rtFontStyle = FontStyle.Bold

                AlignCenter()
                strx = "Table #" & intTableID.ToString & " - " & t(0)("TABLENAME") & ""
                AddLn(strx)
                rtFontStyle = FontStyle.Regular
                AlignLeft()
                AddLn("(" & tt.Count & " table items)")
                fSize = 8
                strx = "Vendor: " & Me.EasyHL7Vendor.VendorName & " (Version " & Me.EasyHL7Vendor.VendorVersion & ")"
                AddLn(strx)
                rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLn("")

                ' A table that has a name but no rows is reported as empty and, unlike the
                ' not-found case, is cached.
                If (tt.Count = 0) Then
                    AddLn("")
                    strx = "This table contains no values."
                    AddLn(strx)
                    '/Assemble the Help URL if needed
                    If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                        rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                        AddLine("")
                        AddLine("")
                        AddLine("")
                        AddLabelData("Additional Information: ", Me.HelpURL, True)
                    End If
                    MyBase.Rtf = myRTFBuilder.RTF
                    If (Len(CacheID) > 0) Then
                        AddReportToCache(CacheID, MyBase.Rtf)
                    End If
                    RaiseEvent VendorReportCompleted()
                    Return True
                End If

                rtFormat("Courier New", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)

                ' The code column is intMaxVal + 3 wide, leaving at least three spaces after the
                ' longest code. With intMaxVal 3, the heading is "Code" plus two spaces then
                ' "Value", and code "A" is padded to six characters. The heading is then padded to
                ' 65 characters so the underline spans the table.
                strLine = PadRight("Code", intMaxVal + 3, " ") & "Value"
                If (Len(strLine) < 65) Then strLine = strLine & Spc(65 - Len(strLine))
                rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                AddLn(strLine)
                rtFontStyle = FontStyle.Regular
                AddLn("")
                For intCount = 0 To tt.Count - 1
                    strx = PadRight(tt(intCount)("HL7CODE") & "", intMaxVal + 3, " ") & tt(intCount)("CODEDESCRIPTION") & ""
                    AddLn(strx)
                Next
            End With
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            MyBase.Text = "Error generating table detail report: " & ex.Message
            RaiseEvent VendorReportError("Error generating table summary by name report: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates segment structure presented in a tabular form
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function GenerateSegmentSummaryReport(ByVal strHL7SegmentName As String, Optional CacheID As String = "") As Boolean
        ' Prints a fixed-width table of a segment's defined fields from the vendor tables, without
        ' any message data. When IncludeVendorAnnotations is set, each field's notes are shown
        ' under its row.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strx As String = ""
            Dim t As DataView
            Dim tt As DataView
            Dim stmp As String
            Dim strLine As String
            Dim intCount As Integer

            If (Len(CacheID) > 0) Then
                strx = RetrieveReportFromCache(CacheID)
                If (Len(strx) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strx
                    RaiseEvent VendorReportCompleted()
                    GenerateSegmentSummaryReport = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateSegmentSummaryReport = False
                Exit Function
            End If

            ' An empty segment name is refused before any lookup.
            If (Len(strHL7SegmentName) = 0) Then
                SetError("Error: Segment name not provided")
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateSegmentSummaryReport = False
                Exit Function
            End If

            t = New DataView()
            ' The name is uppercased before filtering, so "pid" finds PID. The same filter string
            ' is applied to both the segment table and the field table.
            stmp = "SEGMENT = " & SQuote(strHL7SegmentName.ToUpper)
            t.Table = oVDS(VDSTableIdentifier.EN_Segments)
            t.RowFilter = stmp
            tt = New DataView()
            tt.Table = oVDS(VDSTableIdentifier.EN_Fields)
            tt.RowFilter = stmp
            tt.Sort = "FieldNumber"

            With oVDS
                ' Unknown segments, and segments with no field rows, produce a red notice and
                ' return True without caching.
                If (t.Count = 0) Then
                    rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                    If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                    If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
                    rtColor = Color.Red
                    AddLine("Segment [" & strHL7SegmentName.ToUpper & "] not found!")
                    rtColor = Color.Black
                    '/Assemble the Help URL if needed
                    If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                        rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                        AddLine("")
                        AddLine("")
                        AddLine("")
                        AddLabelData("Additional Information: ", Me.HelpURL, True)
                    End If
                    MyBase.Rtf = myRTFBuilder.RTF
                    RaiseEvent VendorReportCompleted()
                    Return True
                End If

                rtFormat("Times New Roman", 14, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
                AddLine("Segment: " & t(0)("SEGMENT") & " - " & t(0)("DESCRIPTION") & "")
                fSize = 12
                rtFontStyle = FontStyle.Regular

                If (tt.Count = 0) Then
                    rtColor = Color.Red
                    AddLine("No segment elements found!")
                    '/Assemble the Help URL if needed
                    If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                        rtColor = Color.Black
                        rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                        AddLine("")
                        AddLine("")
                        AddLine("")
                        AddLabelData("Additional Information: ", Me.HelpURL, True)
                    End If
                    MyBase.Rtf = myRTFBuilder.RTF
                    RaiseEvent VendorReportCompleted()
                    Return True
                End If

                AddLine("(" & tt.Count & " HL7 Fields)")
                AddLn("")

                If (Me.IncludeVendorAnnotations) Then
                    stmp = t(0)("NOTES") & ""
                    If (Len(stmp) > 0) Then
                        rtFormat("Times New Roman", 9, FontStyle.Bold, HorizontalAlignment.Left, 40, 40)
                        rtColor = Color.Black
                        AddText("Annotation: ", False)
                        rtFontStyle = FontStyle.Regular
                        rtColor = Color.Blue
                        AddText(stmp, True)
                        rtColor = Color.Black
                        AddLn("")
                        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                    End If
                End If

                rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)

                rtFontStyle = FontStyle.Bold Or FontStyle.Underline

                ' The heading columns line up with the rows built below. " #" plus 2 spaces puts
                ' Description at column 4, and 26 spaces after it put Len at 41. Type then falls
                ' at 49, Table at 56 and #Comp at 63 (0-based).
                strx = " #" & Spc(2) & "Description" & Spc(26) & "Len" & Spc(5) & "Type" & Spc(3) & "Table" & Spc(2) & "#Comp"

                AddLine(strx)
                AddLn("")
                rtFontStyle = FontStyle.Regular

                stmp = ""
                For intCount = 0 To tt.Count - 1
                    strLine = ""
                    ' Row layout: field number zero-padded to 3 ("7" becomes "007"), a space, and
                    ' the description padded or cut to 37, giving 41 characters. Next comes the
                    ' length padded to 4 (longer values are kept whole and push later columns
                    ' right), 4 spaces, the data type padded or cut to 3, 4 spaces, the table ID
                    ' padded or cut to 3, 4 spaces and the component count. With a short length
                    ' this lands Type at 49, Table at 56 and #Comp at 63, matching the heading.
                    strLine = strLine & PadLeft(tt(intCount)("FIELDNUMBER") & "", 3, "0")
                    strLine = strLine & Spc(1) & PadRight(tt(intCount)("DESCRIPTION") & "", 37, " ")
                    stmp = tt(intCount)("FIELDLEN") & ""
                    If (Len(stmp) < 4) Then
                        strLine = strLine & PadRight(stmp, 4, " ")
                    Else
                        strLine = strLine & stmp
                    End If
                    ' Padding to the current length plus 4 simply appends four spaces.
                    strLine = PadRight(strLine, Len(strLine) + 4, " ")
                    stmp = tt(intCount)("HL7DATATYPE") & ""
                    strLine = strLine & PadRight(stmp, 3, " ")
                    strLine = PadRight(strLine, Len(strLine) + 4, " ")
                    stmp = tt(intCount)("TABLEID") & ""
                    strLine = strLine & PadRight(stmp, 3, " ")
                    strLine = PadRight(strLine, Len(strLine) + 4, " ")
                    strLine = strLine & tt(intCount)("MAXCOMPONENTS") & ""
                    AddLine(strLine)
                    stmp = tt(intCount)("NOTES") & ""
                    If (Len(stmp) > 0) Then
                        ' Field annotations use a smaller proportional font indented 40 on both
                        ' sides. The rtFormat at the end of each row restores the 10-point Courier
                        ' table font whether or not an annotation was written.
                        If (Me.IncludeVendorAnnotations) Then
                            rtFormat("Times New Roman", 8, FontStyle.Regular, HorizontalAlignment.Left, 40, 40)
                            rtColor = Color.Black
                            rtFontStyle = FontStyle.Bold
                            AddText("Annotation: ", False)
                            rtColor = Color.Blue
                            rtFontStyle = FontStyle.Regular
                            AddText(stmp, True)
                            rtColor = Color.Black
                            rtIndent = 0
                            rtIndentRight = 0
                            fSize = 10
                        End If
                    End If
                    rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                Next
            End With
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF

            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            MyBase.Text = "Error generating segment summary report: " & ex.Message
            RaiseEvent VendorReportError("Error generating segment summary report: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes a bold, 8-point, left-aligned line of nLen "=" characters straight to myRTFBuilder;
    ''' the length is 60 by default and 55 in the manifest. The caller's font style and alignment
    ''' are restored afterwards, but the size stays at 8, which is why callers set fSize again after
    ''' a separator.
    ''' </summary>
    Private Sub InsertSeparator(Optional ByVal nLen As Integer = 60)
        Try
            Dim eFont As FontStyle
            Dim nSize As Integer
            Dim eAlign As HorizontalAlignment
            Dim oTextBox As RTFBuilder
            Dim strData As String = MakeStr("=", nLen)

            eFont = Me.rtFontStyle
            nSize = Me.myRTFBuilder.rtFontSize
            eAlign = Me.rtAlignment
            oTextBox = myRTFBuilder
            With oTextBox
                AlignLeft()
                .rtFontSize = 8
                .rtFontStyle = FontStyle.Bold
                .AddLine(strData)
                .rtFontStyle = eFont
                .rtAlignment = eAlign
            End With
        Catch ex As Exception

        End Try
    End Sub

    'Make an inserted data type 
    Private Function MakeDTInsert(ByVal strDataTypeName As String) As Boolean
        ' Appends to the current report a framed list of the components of one HL7 data type. The
        ' block is built in myScratchBuilder and cached under "_DTINSERT." plus the type name, so
        ' later fields of the same type reuse the stored RTF instead of querying again. Returns
        ' True when a block was appended, even a not-found notice, and False when an exception
        ' produced an error block instead.
        Try
            Dim strSeparator As String
            Dim sRTF As String
            Dim strData As String
            Dim t As DataView
            Dim strCache As String
            Dim intCount As Integer
            Dim intComponent As Integer

            strSeparator = MakeStr("=", 60)
            myScratchBuilder.Clear()
            ' The key uses the name as passed while the lookup below uppercases it, so "cx" and
            ' "CX" are cached separately. Any CacheID starting with this prefix shares the same
            ' namespace and is removed by ClearDataTypeInserts.
            strCache = "_DTINSERT." & strDataTypeName
            sRTF = RetrieveReportFromCache(strCache)
            If (Len(sRTF) > 0) Then
                myRTFBuilder.AddRTF(sRTF)
                Return True
            End If

            Dim oTextBox As RTFBuilder = myScratchBuilder
            t = New DataView()
            strData = "HL7TYPE = " & SQuote(strDataTypeName.ToUpper)
            t.Table = oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
            t.RowFilter = strData
            t.Sort = "Component"

            myScratchBuilder.rtFormat("Courier New", 9, FontStyle.Regular, HorizontalAlignment.Left, 30, 0)
            oTextBox.rtColor = Color.Black
            ' A type with no component rows gets a red centred notice, which is cached like a
            ' normal block, so the missing type is not looked up again.
            If (t.Count = 0) Then
                With oTextBox
                    .rtColor = Color.Red
                    .rtFontStyle = FontStyle.Bold
                    .rtAlignment = HorizontalAlignment.Center
                    myScratchBuilder.AddLine("No details exist for data type [" & strDataTypeName.ToUpper & "]")
                    .rtColor = Color.Black
                    .rtFontStyle = FontStyle.Regular
                    .rtAlignment = HorizontalAlignment.Left
                    sRTF = myScratchBuilder.GetSelectedRTF()
                    myRTFBuilder.AddRTF(sRTF)
                    AddReportToCache(strCache, sRTF)
                End With
                Return True
            End If

            oTextBox.rtIndent = 40
            intCount = 0
            oTextBox.rtFontSize = 8
            oTextBox.rtFontStyle = FontStyle.Bold
            oTextBox.AddLine(strSeparator)
            oTextBox.rtFontStyle = FontStyle.Regular

            ' intCount numbers components 1, 2, 3 in the sort order of the Component column,
            ' whatever values that column holds.
            For intComponent = 0 To t.Count - 1
                intCount = intCount + 1
                RaiseEvent VendorReportGenerating()
                Dim strH As String = "Component #" & intCount.ToString & " [" & t(intComponent)("COMPONENTTYPE") & "]"
                Dim strD As String = t(intComponent)("DESCRIPTION") & ""
                oTextBox.AddLabelData(strH, strD, False)
            Next

            oTextBox.rtFontStyle = FontStyle.Bold
            oTextBox.AddLine(strSeparator)
            oTextBox.rtFontStyle = FontStyle.Regular

            sRTF = myScratchBuilder.GetSelectedRTF()
            myRTFBuilder.AddRTF(sRTF)
            If (Len(strCache) > 0) Then AddReportToCache(strCache, sRTF)
            oTextBox = Nothing
            Return True
        Catch ex As Exception
            Dim strCache As String = "_DTINSERT." & strDataTypeName.ToUpper
            Dim strMsg As String = ex.Message
            ' On failure an error block is built from scratch and appended but not cached, so the
            ' next call for the same type tries the lookup again.
            With myScratchBuilder
                .Clear()
                .rtColor = Color.Red
                .rtFontStyle = FontStyle.Bold
                .rtAlignment = HorizontalAlignment.Center
                myScratchBuilder.AddLine("System Error extracting details for data type [" & strDataTypeName.ToUpper & "]")
                .rtColor = Color.Black
                .rtFontStyle = FontStyle.Regular
                .AddLine(strMsg)
                .rtAlignment = HorizontalAlignment.Left
                myRTFBuilder.AddRTF(myScratchBuilder.GetSelectedRTF)
            End With
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates the segment detail of a segment part of the HL7 vendor definition file
    ''' </summary>
    ''' <param name="CacheID">a unique value to identifiy the report being generated for purposes of caching large reports</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateSegmentDetailReport(ByVal strHL7SegmentName As String, Optional CacheID As String = "") As Boolean
        ' Produces the same fixed-width field table as GenerateSegmentSummaryReport. After each
        ' field row it appends the component breakdown of that field's data type through
        ' MakeDTInsert, which caches the breakdown per type.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strx As String = ""
            Dim stmp As String
            Dim strLine As String
            Dim intCount As Integer
            Dim s As DataView
            Dim t As DataView

            If (Len(CacheID) > 0) Then
                strx = RetrieveReportFromCache(CacheID)
                If (Len(strx) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strx
                    RaiseEvent VendorReportCompleted()
                    GenerateSegmentDetailReport = True
                    Exit Function
                End If
            End If

            RaiseEvent VendorReportStarting()
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateSegmentDetailReport = False
                Exit Function
            End If

            If (Len(strHL7SegmentName) = 0) Then
                SetError("Error: Segment name not provided")
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateSegmentDetailReport = False
                Exit Function
            End If

            stmp = "SEGMENT = " & SQuote(strHL7SegmentName.ToUpper)
            s = New DataView()
            s.Table = oVDS(VDSTableIdentifier.EN_Segments)
            s.RowFilter = stmp

            t = New DataView()
            t.Table = oVDS(VDSTableIdentifier.EN_Fields)
            t.RowFilter = stmp

            ' For a segment that is not found, the report shows a red notice and returns True
            ' without caching; this path also leaves out the help URL footer.
            If (s.Count = 0) Then
                rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
                If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
                If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
                rtColor = Color.Red
                AddLine("Segment [" & strHL7SegmentName.ToUpper & "] not found!")
                MyBase.Rtf = myRTFBuilder.RTF
                RaiseEvent VendorReportCompleted()
                Return True
            End If

            rtFormat("Times New Roman", 14, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddLine("Segment Details: " & s(0)("SEGMENT") & " - " & s(0)("DESCRIPTION") & "")
            fSize = 12
            rtFontStyle = FontStyle.Regular

            If (t.Count = 0) Then
                rtColor = Color.Red
                AddLine("No segment elements found!")
                '/Assemble the Help URL if needed
                If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                    rtColor = Color.Black
                    rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                    AddLine("")
                    AddLine("")
                    AddLine("")
                    AddLabelData("Additional Information: ", Me.HelpURL, True)
                End If
                MyBase.Rtf = myRTFBuilder.RTF
                RaiseEvent VendorReportCompleted()
                Return True
            End If

            t.Sort = "FieldNumber"
            AddLine("(" & t.Count & " HL7 Fields)")

            If (Me.IncludeVendorAnnotations) Then
                stmp = s(0)("NOTES") & ""
                If (Len(stmp) > 0) Then
                    rtFormat("Times New Roman", 9, FontStyle.Bold, HorizontalAlignment.Left, 40, 40)
                    rtColor = Color.Black
                    AddText("Segment Annotation: ", False)
                    rtFontStyle = FontStyle.Regular
                    rtColor = Color.Blue
                    AddText(stmp, True)
                    rtColor = Color.Black
                    AddLn("")
                    rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                Else : AddLn("")
                End If
            Else
                AddLn("")
            End If

            rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
            rtFontStyle = FontStyle.Bold Or FontStyle.Underline
            strx = " #" & Spc(2) & "Description" & Spc(26) & "Len" & Spc(5) & "Type" & Spc(3) & "Table" & Spc(2) & "#Comp"
            AddLine(strx)
            AddLn("")
            rtFontStyle = FontStyle.Regular

            stmp = ""
            Dim strDataType As String
            For intCount = 0 To t.Count - 1
                strLine = ""
                strLine = strLine & PadLeft(t(intCount)("FIELDNUMBER") & "", 3, "0")
                strLine = strLine & Spc(1) & PadRight(t(intCount)("DESCRIPTION") & "", 37, " ")
                stmp = t(intCount)("FIELDLEN") & ""
                If (Len(stmp) < 4) Then
                    strLine = strLine & PadRight(stmp, 4, " ")
                Else
                    strLine = strLine & stmp
                End If
                strLine = PadRight(strLine, Len(strLine) + 4, " ")
                stmp = t(intCount)("HL7DATATYPE") & ""
                ' strDataType keeps the data type before stmp is reused, so MakeDTInsert receives
                ' the type of the row just written.
                strDataType = stmp
                strLine = strLine & PadRight(stmp, 3, " ")
                strLine = PadRight(strLine, Len(strLine) + 4, " ")
                stmp = t(intCount)("TABLEID") & ""
                strLine = strLine & PadRight(stmp, 3, " ")
                strLine = PadRight(strLine, Len(strLine) + 4, " ")
                strLine = strLine & t(intCount)("MAXCOMPONENTS") & ""
                AddLine(strLine)
                stmp = t(intCount)("NOTES") & ""
                If (Len(stmp) > 0 And Me.IncludeVendorAnnotations) Then
                    rtFormat("Times New Roman", 8, FontStyle.Regular, HorizontalAlignment.Left, 40, 40)
                    rtColor = Color.Black
                    rtFontStyle = FontStyle.Bold
                    AddText("Annotation: ", False)
                    rtColor = Color.Blue
                    rtFontStyle = FontStyle.Regular
                    AddText(stmp, True)
                    rtColor = Color.Black
                    rtIndent = 0
                    rtIndentRight = 0
                End If
                rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                ' The return value is ignored. A failed lookup still leaves an error block in the
                ' report, and the loop continues with the next field.
                MakeDTInsert(strDataType)
            Next intCount
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            MyBase.Rtf = myRTFBuilder.RTF

            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            GenerateSegmentDetailReport = True
        Catch ex As Exception
            SetError(ex.Message)
            MyBase.Text = "Error generating segment detail report: " & ex.Message
            RaiseEvent VendorReportError("Error generating segment detail report: " & ex.Message)
            GenerateSegmentDetailReport = False
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of all vendor definitions loaded in the current HL7 library path
    ''' </summary>
    ''' <param name="CacheID">a unique value to identifiy the report being generated for purposes of caching large reports</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateAllVendorsReport(Optional ByVal CacheID As String = "") As Boolean
        ' Lists every vendor definition in the vendor library folder, sorted by vendor and
        ' version. Each entry shows separators, encoding characters, framing bytes and optional
        ' notes.
        Try
            Clear()
            myRTFBuilder.Clear()

            Dim t As DataView
            Dim strData As String = ""
            Dim k() As String
            Dim l() As String
            Dim intCount As Integer
            Dim intStep As Integer
            Dim intStep2 As Integer

            If (Len(CacheID) > 0) Then
                strData = RetrieveReportFromCache(CacheID)
                If (Len(strData) > 0) Then
                    RaiseEvent VendorReportStarting()
                    Rtf = strData
                    RaiseEvent VendorReportCompleted()
                    GenerateAllVendorsReport = True
                    Exit Function
                End If
            End If

            ' This report checks ReportingEnabled before raising VendorReportStarting, so a
            ' disabled control raises only VendorReportError. A cache hit above still bypasses the
            ' check.
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateAllVendorsReport = False
                Exit Function
            End If
            t = New DataView()
            t.Table = oVDS(VDSTableIdentifier.EN_AllVendors)

            RaiseEvent VendorReportStarting()
            MyBase.Text = ""
            t.Sort = "Vendor, Version"

            Me.Clear()
            AlignCenter()
            rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddLine("HL7 Vendors Report")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            AddText("Folder: ", False)
            rtFontStyle = FontStyle.Regular
            ' The folder shown is the current vendor's VendorPath; the listed definitions come
            ' from the all-vendors table.
            AddText(Me.EasyHL7Vendor.VendorPath, True)
            rtFontStyle = FontStyle.Regular
            AddLn(DateTime.Now.ToLongDateString)
            fSize = 8
            AddLine("(" & t.Count.ToString & " HL7 definitions installed)")
            AlignLeft()
            AddLn("")
            For intCount = 0 To t.Count - 1
                RaiseEvent VendorReportGenerating()
                fSize = 10
                AddLn("")
                AddLD("Vendor Name: ", t(intCount)("VENDOR") & "  ")
                AddLD("HL7 Version: ", t(intCount)("VERSION"))
                AddLn("")
                fSize = 10
                AddLD("Description: ", tStr(t(intCount)("DESCRIPTION")))
                AddLn("")
                AddLD("Field Separator: ", "[ " & t(intCount)("FieldSeparator") & " ] ")
                AddLD("Encoding Characters: ", "[ " & t(intCount)("EncodingChars") & " ]")
                AddLn("")

                ' EXTENDEDCHARS holds groups separated by "|", each a comma list of values. Every
                ' value gets a "0x" prefix, and the groups are labelled BOM, EOM and Segment
                ' Delimiter in that order; any further group is ignored. For example, "A1,B2|C3"
                ' prints BOM [ 0xA1,0xB2 ] and EOM [ 0xC3 ].
                strData = tStr(t(intCount)("EXTENDEDCHARS"))
                k = Split(strData, "|")
                intStep = 0
                intStep2 = 0
                For intStep = 0 To UBound(k)
                    l = Split(k(intStep), ",")
                    strData = ""
                    For intStep2 = 0 To UBound(l)
                        If (Len(strData) = 0) Then
                            strData = "0x" & l(intStep2)
                        Else
                            strData = strData & ",0x" & l(intStep2)
                        End If
                    Next
                    Select Case intStep
                        Case 0
                            AddLD("BOM: ", "[ " & strData & " ]")
                        Case 1
                            AddLD("EOM: ", "[ " & strData & " ]")
                        Case 2
                            AddLD("Segment Delimiter: ", "[ " & strData & " ]")
                        Case Else
                    End Select
                Next
                If (Me.IncludeVendorAnnotations) Then
                    AddLn("")
                    strData = tStr(t(intCount)("NOTES"))
                    If (Len(strData) > 0) Then
                        rtIndent = 0
                        rtFontStyle = FontStyle.Bold
                        AddText("Annotations:", True)
                        rtIndent = 20
                        rtColor = Color.Blue
                        rtFontStyle = FontStyle.Regular
                        fSize = 8
                        AddText(strData, True)
                        fSize = 10
                        rtIndent = 0
                        rtColor = Color.Black
                    End If
                End If
                AddLn("")
            Next

            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            GenerateAllVendorsReport = True
        Catch ex As Exception
            SetError(ex.Message)
            MyBase.Text = "Error generating All Vendors Report: " & ex.Message
            RaiseEvent VendorReportError(ex.Message)
            GenerateAllVendorsReport = False
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of the current vendor definition file specified as a property of Vendor i.e The EasyHL7Vendor Property
    ''' </summary>
    ''' <param name="CacheID">a unique value to identifiy the report being generated for purposes of caching large reports</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateVendorSummaryReport(Optional ByVal CacheID As String = "") As Boolean
        ' Reports the properties of the vendor set through EasyHL7Vendor, read straight from
        ' MyVendor rather than from the definition tables. ReportingEnabled is checked before the
        ' cache here, so a disabled control does not serve cached copies.
        Try
            Clear()
            myRTFBuilder.Clear()
            Dim strData As String
            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                RaiseEvent VendorReportError(_LastError)
                MyBase.Text = _LastError
                Return False
            End If

            ClearVendorErrors()
            ' With an empty CacheID the lookup returns an empty string, so the report is built and
            ' nothing is cached at the end.
            strData = RetrieveReportFromCache(CacheID)
            If (Len(strData) > 0) Then
                RaiseEvent VendorReportStarting()
                MyBase.Rtf = strData
                RaiseEvent VendorReportCompleted()
                Return True
            End If
            RaiseEvent VendorReportStarting()
            '/Proceed with Vendor Summary Report
            rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddLine("HL7 Vendor Definition Report")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Len(Me.MyProductName) > 0) Then AddLn(Me.MyProductName)
            fSize = 8
            AddLine(DateTime.Now.ToLongDateString)
            rtAlignment = HorizontalAlignment.Left
            fSize = 10
            AddLn("")
            rtFontStyle = FontStyle.Bold Or FontStyle.Underline
            AddLn("Vendor Properties")
            AddLn("")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Left, 20, 0)
            AddLD("Vendor Name: ", Me.MyVendor.VendorName & "  ")
            AddLD("HL7 Version: ", Me.MyVendor.VendorVersion)
            AddLn("")
            fSize = 10
            AddLD("Description: ", Me.MyVendor.VendorDescription)
            AddLn("")
            AddLD("Installed In: ", Me.MyVendor.VendorPath)
            AddLn("")
            AddLD("Field Separator: ", "[ " & Me.MyVendor.FieldSeparator & " ] ")
            AddLD("Encoding Characters: ", "[ " & Me.MyVendor.EncodingChars & " ]")
            AddLn("")
            ' The segment delimiter and framing characters pass through MakeLongHexString before
            ' display, while the separator and encoding characters print as they are.
            AddLD("Segment Delimiter: ", "[ " & MakeLongHexString(Me.MyVendor.SegmentDelimiter) & " ]  ")
            AddLD("BOM: ", "[ " & MakeLongHexString(Me.MyVendor.BOM) & " ]  ")
            AddLD("EOM: ", "[ " & MakeLongHexString(Me.MyVendor.EOM) & " ]  ")
            RaiseEvent VendorReportGenerating()
            If (Me.IncludeVendorAnnotations AndAlso Len(Me.MyVendor.VendorAnnotation) > 0) Then
                AddLn("")
                rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
                fSize = 10
                rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                AddText("Annotations:", True)
                AddLn("")
                rtIndent = 20
                rtColor = Color.Blue
                rtFontStyle = FontStyle.Regular
                fSize = 8
                AddText(Me.MyVendor.VendorAnnotation, True)
                fSize = 10
                rtIndent = 0
                rtColor = Color.Black
            End If
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            '/Inform the application the session has closed
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            RaiseEvent VendorReportError(ex.Message)
            MyBase.Text = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates a report of the current vendor definition file specified as a property of Vendor i.e The EasyHL7Vendor Property
    ''' </summary>
    ''' <param name="CacheID">a unique value to identifiy the report being generated for purposes of caching large reports</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateVendorDetailReport(Optional ByVal CacheID As String = "") As Boolean
        ' Shows the vendor properties as in the summary, plus the vendor's segment list with
        ' optional per-segment notes. MyBase.Text is emptied at the start, and Clear is called
        ' only after the checks.
        Try
            MyBase.Text = ""
            myRTFBuilder.Clear()
            Dim blnAddDetails As Boolean = True
            Dim strData As String

            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                RaiseEvent VendorReportError(_LastError)
                MyBase.Text = _LastError
                Return False
            End If
            strData = RetrieveReportFromCache(CacheID)
            If (Len(strData) > 0) Then
                RaiseEvent VendorReportStarting()
                MyBase.Rtf = strData
                RaiseEvent VendorReportCompleted()
                Return True
            End If

            ClearVendorErrors()
            RaiseEvent VendorReportStarting()
            Me.Clear()
            '/Proceed with Vendor Summary Report
            rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddLine("HL7 Vendor Definition Report")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Len(Me.MyProductName) > 0) Then AddLn(Me.MyProductName)
            rtAlignment = HorizontalAlignment.Left
            fSize = 10
            AddLn("")
            rtFontStyle = FontStyle.Bold Or FontStyle.Underline
            AddLn("Vendor Properties")
            AddLn("")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Left, 20, 0)
            AddLD("Vendor Name: ", Me.MyVendor.VendorName & "  ")
            AddLD("HL7 Version: ", Me.MyVendor.VendorVersion)
            AddLn("")
            fSize = 10
            AddLD("Description: ", Me.MyVendor.VendorDescription)
            AddLn("")
            AddLD("Field Separator: ", "[ " & Me.MyVendor.FieldSeparator & " ] ")
            AddLD("Encoding Characters: ", "[ " & Me.MyVendor.EncodingChars & " ]")
            AddLn("")
            AddLD("Segment Delimiter: ", "[ " & MakeLongHexString(Me.MyVendor.SegmentDelimiter) & " ]  ")
            AddLD("BOM: ", "[ " & MakeLongHexString(Me.MyVendor.BOM) & " ]  ")
            AddLD("EOM: ", "[ " & MakeLongHexString(Me.MyVendor.EOM) & " ]  ")

            ' blnAddDetails is fixed at True, so the segment section is always written.
            If (blnAddDetails) Then
                Dim t As DataView
                Dim stmp As String
                Dim strAnnotations As String
                Dim intCount As Integer

                t = New DataView()
                t.Table = oVDS(VDSTableIdentifier.EN_Segments)
                ' Only segment rows whose VENDOR and VERSION match the current vendor are listed,
                ' sorted by segment name.
                stmp = "VENDOR = " & SQuote(Me.MyVendor.VendorName) & " And VERSION = " & SQuote(Me.MyVendor.VendorVersion)
                t.RowFilter = stmp
                t.Sort = "Segment"

                rtIndent = 0
                fSize = 10
                AddLn("")
                rtFontStyle = FontStyle.Bold
                AlignLeft()
                AddLn("")
                rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                AddLn("HL7 Segments (" & t.Count.ToString & ")")
                rtFormat("Courier New", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                rtIndent = 20
                rtFontStyle = FontStyle.Regular
                fSize = 8
                AddLn("")
                ' All segment lines are collected in one string and written with a single AddLn.
                ' The whole list therefore shares the 8-point Courier format set just above, with
                ' Environment.NewLine putting one segment on each line.
                Dim oSegmentList As New clsMyString
                For intCount = 0 To t.Count - 1
                    RaiseEvent VendorReportGenerating()
                    oSegmentList.Add(t(intCount)("SEGMENT"), 1)
                    oSegmentList.Add(" - ", 1)
                    oSegmentList.Add(t(intCount)("DESCRIPTION"), 1)
                    oSegmentList.Add(Environment.NewLine, 1)
                    If (Me.IncludeVendorAnnotations) Then
                        strAnnotations = t(intCount)("NOTES") & ""
                        If (Len(strAnnotations) > 0) Then oSegmentList.Add("Annotation: " & strAnnotations & Environment.NewLine, 1)
                    End If
                Next
                AddLn(oSegmentList.Value)
            End If

            If (Me.IncludeVendorAnnotations AndAlso Len(Me.MyVendor.VendorAnnotation) > 0) Then
                AddLn("")
                rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
                fSize = 10
                rtFontStyle = FontStyle.Bold Or FontStyle.Underline
                AddText("Annotations:", True)
                AddLn("")
                rtIndent = 20
                rtColor = Color.Blue
                rtFontStyle = FontStyle.Regular
                fSize = 8
                AddText(Me.MyVendor.VendorAnnotation, True)
                fSize = 10
                rtIndent = 0
                rtColor = Color.Black
            End If

            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If

            MyBase.Rtf = myRTFBuilder.RTF

            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            '/Inform the application the session has closed
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            RaiseEvent VendorReportError(ex.Message)
            MyBase.Text = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates a data type summary report showing all properties of the data type and the component list that it stands for
    ''' without details exposing the components. For instance it may state that the PID(3) field is of type CX, while not
    ''' exposing the CX components themselves
    ''' </summary>
    ''' <param name="strDataTypeName">the name of the HL7 data type to report on</param>
    ''' <param name="CacheID">a unique value to identify the cache to be used</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateHL7DataTypeSummary(ByVal strDataTypeName As String, Optional ByVal CacheID As String = "") As Boolean
        ' Shows one data type with its category, optional instructions and numbered components.
        ' ReportingEnabled is checked before the cache.
        Try
            MyBase.Text = ""
            myRTFBuilder.Clear()
            Dim t As DataView
            Dim tt As DataView
            Dim strData As String
            Dim strX As String
            Dim intNum As Integer
            Dim intCount As Integer

            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateHL7DataTypeSummary = False
                Exit Function
            End If

            strData = RetrieveReportFromCache(CacheID)
            If (Len(strData) > 0) Then
                RaiseEvent VendorReportStarting()
                MyBase.Rtf = strData
                RaiseEvent VendorReportCompleted()
                GenerateHL7DataTypeSummary = True
                Exit Function
            End If

            ClearVendorErrors()
            ' An empty type name is not treated as an error: a plain-text notice is shown and True
            ' is returned.
            If (Len(strDataTypeName) = 0) Then
                RaiseEvent VendorReportStarting()
                MyBase.Text = "No HL7 Data Type provided!"
                RaiseEvent VendorReportCompleted()
                Return True
            End If

            RaiseEvent VendorReportStarting()
            t = New DataView()
            tt = New DataView()
            strData = "HL7TYPE = " & SQuote(strDataTypeName.ToUpper)
            t.Table = oVDS(VDSTableIdentifier.EN_DataTypes)
            t.RowFilter = strData

            tt.Table = oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
            tt.RowFilter = strData
            ' The type must exist in both the data-type table and the component table. A type
            ' without components fails here with an error, while GenerateHL7DataTypesReport
            ' tolerates the same case per type.
            If (t.Count = 0 Or tt.Count = 0) Then
                SetError("Data Type [" & strDataTypeName & "] not found!")
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateHL7DataTypeSummary = False
                Exit Function
            End If
            tt.Sort = "COMPONENT"

            rtFormat("Courier New", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddText("Type: " & t(0)("HL7TYPE") & " - " & t(0)("DESCRIPTION") & "" & " (" & tt.Count.ToString & " Components)", True)
            fSize = 10
            rtIndent = 20
            AddLabelData("Category: ", t(0)("BASETYPE") & "", True)
            If (Me.IncludeVendorInstructions) Then AddLabelData("Instructions: ", t(0)("INSTRUCTIONS") & "", True)
            rtIndent = 40
            intNum = 0
            For intCount = 0 To tt.Count - 1
                intNum = intNum + 1
                RaiseEvent VendorReportGenerating()
                ' Components are numbered by position after sorting on COMPONENT, for example
                ' "Component 2[ST]".
                strX = "Component " & intNum.ToString & "[" & tt(intCount)("COMPONENTTYPE") & "]"
                strData = tt(intCount)("DESCRIPTION") & ""
                AddLabelData(strX, strData, True)
            Next
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            GenerateHL7DataTypeSummary = True
        Catch ex As Exception
            SetError(ex.Message)
            RaiseEvent VendorReportError(ex.Message)
            MyBase.Text = ex.Message
            GenerateHL7DataTypeSummary = False
        End Try
    End Function

    ''' <summary>
    ''' Generates a HL7 data types report which will list all expected data types
    ''' written in the vendor definition file and list all components for each 
    ''' </summary>
    ''' <param name="CacheID">a unique value to identifiy the report being generated for purposes of caching large reports</param>
    ''' <returns>Boolean value indicating the result of the report</returns>
    Public Function GenerateHL7DataTypesReport(Optional ByVal CacheID As String = "") As Boolean
        ' Lists every data type in the vendor tables, sorted by name, each with its category,
        ' optional instructions and components.
        Try
            MyBase.Text = ""
            myRTFBuilder.Clear()
            Dim t As DataView
            Dim tt As DataView
            Dim intCount As Integer
            Dim strData As String

            If (Not Me.ReportingEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateHL7DataTypesReport = False
                Exit Function
            End If

            strData = RetrieveReportFromCache(CacheID)
            If (Len(strData) > 0) Then
                RaiseEvent VendorReportStarting()
                MyBase.Rtf = strData
                RaiseEvent VendorReportCompleted()
                GenerateHL7DataTypesReport = True
                Exit Function
            End If

            ClearVendorErrors()
            RaiseEvent VendorReportStarting()

            t = New DataView()
            tt = New DataView()
            t.Table = oVDS(VDSTableIdentifier.EN_DataTypes)
            t.Sort = "HL7Type"
            tt.Table = oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
            ' The whole report fails only when either table is empty overall. A single type
            ' without components gets an inline error line and the loop continues.
            If (t.Count = 0 Or tt.Count = 0) Then
                SetError("Error Loading Data Types")
                MyBase.Text = Me._LastError
                RaiseEvent VendorReportError(_LastError)
                GenerateHL7DataTypesReport = False
                Exit Function
            End If

            rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
            If (Me.IncludeProductNameInReports And Len(Me.MyProductName) > 0) Then AddLine(Me.MyProductName)
            If (Me.IncludeWebsiteInReports And Len(Me.Website) > 0) Then AddLine(Me.Website)
            AddLine("HL7 Data Types Report " & "(" & t.Count.ToString & " data types)")
            fSize = 8
            AddLine(DateTime.Now.ToLongDateString)
            rtAlignment = HorizontalAlignment.Left
            fSize = 10
            AddLn("")
            rtFontStyle = FontStyle.Bold Or FontStyle.Underline
            AddLn("Vendor Properties")
            AddLn("")
            rtFormat("Tahoma", 10, FontStyle.Bold, HorizontalAlignment.Left, 20, 0)
            AddLD("Vendor Name: ", Me.MyVendor.VendorName & "  ")
            AddLD("HL7 Version: ", Me.MyVendor.VendorVersion)
            AddLn("")
            fSize = 10
            AddLabelData("Description: ", Me.MyVendor.VendorDescription, True)
            AlignCenter()
            AddLine("-----------------------------------------------------------")
            AlignLeft()
            AddLn("")

            RaiseEvent VendorReportGenerating()
            Dim strType As String
            Dim ttt As DataView
            Dim intComponents As Integer
            Dim intStep As Integer
            For intCount = 0 To t.Count - 1
                strType = t(intCount)("HL7TYPE")
                ' A separate view for each type keeps the filtered component rows apart from tt,
                ' which serves only the emptiness check above.
                ttt = New DataView()
                ttt.Table = oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
                ttt.RowFilter = "HL7TYPE = " & SQuote(strType)
                ttt.Sort = "Component"
                RaiseEvent VendorReportGenerating()

                rtFormat("Courier New", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
                AddText("Type: " & strType & " - " & t(intCount)("DESCRIPTION") & "" & " (" & ttt.Count.ToString & " Components)", True)
                fSize = 10
                rtIndent = 20
                AddLabelData("Category: ", t(intCount)("BASETYPE") & "", True)
                If (Me.IncludeVendorInstructions) Then AddLabelData("Instructions: ", t(intCount)("INSTRUCTIONS") & "", True)

                If (ttt.Count = 0) Then
                    strData = "Error Loading Data Type components for [" & strType & "]"
                    AddLabelData("Error: ", strData, True)
                Else
                    rtIndent = 40
                    intComponents = 0
                    For intStep = 0 To ttt.Count - 1
                        intComponents = intComponents + 1
                        Dim strX As String = "Component " & intComponents.ToString & "[" & ttt(intStep)("COMPONENTTYPE") & "]"
                        Dim strD As String = ttt(intStep)("DESCRIPTION") & ""
                        AddLabelData(strX, strD, True)
                    Next intStep
                    AddLine("")
                End If
            Next	' Next Data Type
            '/Assemble the Help URL if needed
            If (Me.IncludeHelpURLInReports And Len(Me.HelpURL) > 0) Then
                rtColor = Color.Black
                rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                AddLine("")
                AddLine("")
                AddLine("")
                AddLabelData("Additional Information: ", Me.HelpURL, True)
            End If
            MyBase.Rtf = myRTFBuilder.RTF
            If (Len(CacheID) > 0) Then
                AddReportToCache(CacheID, MyBase.Rtf)
            End If
            RaiseEvent VendorReportCompleted()
            GenerateHL7DataTypesReport = True
        Catch ex As Exception
            SetError(ex.Message)
            RaiseEvent VendorReportError(ex.Message)
            MyBase.Text = ex.Message
            GenerateHL7DataTypesReport = False
        End Try
    End Function

    ''' <summary>
    ''' Sets the value of ths object to the HL7 message provided
    ''' </summary>
    ''' <param name="strHL7Message">Raw HL7 message in ASCII format</param>
    ''' <returns>Boolean indicating success or failure</returns>
    Public Function LoadHL7Message(ByVal strHL7Message As String) As Boolean
        ' Parses strHL7Message with the current vendor and keeps it as the control's message. It
        ' requires a validated vendor and at least 10 characters; for example, "MSH|^~\&|" has 9
        ' and is rejected. _HL7 is set only after parsing yields an MSH object, so
        ' HL7MessageLoaded is False after every failure.
        Try
            Me.ClearVendorErrors()
            If (Me.ReportingEnabled = False) Then
                SetError("LoadHL7Message() Failed. Reporting is not enabled because the Vendor object has not been instantiated properly. Error=" & _VendorVerifyError)
                _HL7 = "" : Return False
            End If
            If (Len(strHL7Message) < 10) Then
                SetError("Invalid HL7 message (" & strHL7Message & ")")
                _HL7 = "" : Return False
            End If
            With Me
                _HL7 = "" '/Set the _HL7 field to (nothing) to have it reset properly
                With .MyVendor
                    ' A new message object replaces the previous one on every load, and its errors
                    ' are cleared before parsing.
                    MyHL7Message = .NewHL7Message("")
                    With MyHL7Message
                        .ClearErrors() '/Clear all error of previously loaded message
                        .CreateFromHL7(strHL7Message)
                        ' A missing MSH object is the only parse check made here. MyHL7Message
                        ' still holds the rejected message afterwards, while _HL7 stays empty.
                        If (.MSHObject Is Nothing) Then
                            SetError("Cannot render the HL7 message")
                            Return False
                        End If
                    End With
                End With

                _HL7 = strHL7Message
            End With
            Return True
        Catch ex As Exception
            _HL7 = "" : SetError(ex.Message) : Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the MsgEasyHL7XML message to the Me.HL7 object 
    ''' </summary>
    ''' <param name="objEasyHL7XMLMessage">A reference to an instance of EasyHL7XMLMessage</param>
    ''' <returns>Boolean indicating success or failure</returns>
    Friend Function LoadHL7Message(ByVal objEasyHL7XMLMessage As EasyHL7MC40.EasyHL7XMLMessage) As Boolean
        ' Passes the XML message's HL7 text through the string overload. A Nothing argument throws
        ' and is reported as a failure.
        Try
            Return Me.LoadHL7Message(objEasyHL7XMLMessage.HL7)
        Catch ex As Exception
            _HL7 = "" : SetError(ex.Message) : Return False
        End Try
    End Function


    ''' <summary>
    ''' Inserts HL7 message instance to be manipulated by the vendor class rendering
    ''' </summary>
    ''' <param name="objEasyHL7Message">A reference to an instance of EasyHL7Message</param>
    ''' <returns>Boolean indicating success or failure</returns>
    Public Function LoadHL7Message(ByVal objEasyHL7Message As EasyHL7MC40.EasyHL7Message) As Boolean
        ' Reloads from the message's HL7 text, so the control keeps its own parsed copy rather
        ' than the caller's object. A Nothing argument throws and returns False.
        Try
            Return Me.LoadHL7Message(objEasyHL7Message.HL7)
        Catch ex As Exception
            _HL7 = "" : SetError(ex.Message) : Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates a n-length string based on the same input character
    ''' </summary>
    ''' <returns>a string with given length</returns>
    Private Function MakeStr(ByVal chrValue As String, ByVal nLen As Integer) As String
        ' Asks clsMyString for nLen copies of chrValue. A count of 1 or less returns chrValue
        ' itself, so MakeStr("=", 0) still gives one "="; PadLeft and PadRight only call it with
        ' counts of 1 or more.
        Try
            Dim strResult As New clsMyString("")
            With strResult
                If (nLen <= 1) Then Return chrValue
                .Add(chrValue, nLen)
                Return .Value
            End With
        Catch ex As Exception
            Return chrValue
        End Try
    End Function

    '/Left padding function
    Private Function PadLeft(ByVal strValue As String, ByVal nToPad As Integer, Optional ByVal sPadChr As String = "") As String
        ' Fits strValue to exactly nToPad characters: longer text keeps its first nToPad
        ' characters, and shorter text gets pad characters in front. PadLeft("7", 3, "0") gives
        ' "007", and PadLeft("1234", 3, "0") gives "123". The pad character defaults to an empty
        ' string, so the callers here always pass one.
        Try
            Dim sTemp = strValue, L0 As Integer, sX As String
            '/Return last string if it matches the length to pad.
            If Len(sTemp) = nToPad Then PadLeft = sTemp : Exit Function
            '/Trim if the string is too long
            If (Len(sTemp)) > nToPad Then
                sTemp = sTemp.Substring(0, nToPad)
            Else '/Pad it friend 
                L0 = Len(sTemp)
                sX = MakeStr(sPadChr, (nToPad - L0))
                sTemp = sX & sTemp
            End If
            PadLeft = sTemp : Exit Function
        Catch ex As Exception
            Return strValue
        End Try
    End Function

    '/Right padding function
    Private Function PadRight(ByVal strValue As String, ByVal nToPad As Integer, Optional ByVal sPadChr As String = " ") As String
        ' Fits text the same way as PadLeft but pads on the right with a space by default.
        ' PadRight("CX", 3) gives "CX " and PadRight("Patient", 5) gives "Patie". The report
        ' columns rely on this cutting to stay aligned.
        Try
            Dim sTemp As String = strValue
            Dim L0 As Integer
            Dim sX As String
            If Len(sTemp) = nToPad Then
                PadRight = sTemp
                Exit Function
            End If

            '/Trim if the string is too long
            If Len(sTemp) > nToPad Then
                sTemp = sTemp.Substring(0, nToPad)
            Else
                '/Pad it friend 
                L0 = Len(sTemp)
                sX = MakeStr(sPadChr, nToPad - L0)
                sTemp = sTemp & sX
            End If
            PadRight = sTemp
            Exit Function
        Catch ex As Exception
            Return strValue
        End Try
    End Function

    ''' <summary>
    ''' Space raises an error for a negative count, which is turned into an empty string here, so
    ''' Spc(-2) yields "".
    ''' </summary>
    Private Function Spc(ByVal nSize As Integer) As String
        Try
            Spc = Space(CInt(nSize))
            Exit Function
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub AddLabelData(ByVal sLabel As String, ByVal sData As String, Optional ByVal blnBoldLabel As Boolean = True)
        Try
            myRTFBuilder.AddLabelData(sLabel, sData, blnBoldLabel)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes a bold label and a regular value on the current line without a line break, leaving
    ''' the builder in Regular style. Callers end the line with AddLn.
    ''' </summary>
    Private Sub AddLD(ByVal sLabel As String, ByVal sData As String)
        Try
            With myRTFBuilder
                .rtFontStyle = FontStyle.Bold
                .AddText(sLabel, False)
                .rtFontStyle = FontStyle.Regular
                .AddText(sData, False)
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddText(ByVal strText As String, Optional ByVal blnAddNewLine As Boolean = False)
        Try
            myRTFBuilder.AddText(strText, blnAddNewLine)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' These rt* properties and fSize forward to myRTFBuilder. Report code treats them as the
    ''' current formatting that stays in force until changed, which is why most blocks set a value,
    ''' write, and set it back.
    ''' </summary>
    Private Property rtAlignment() As HorizontalAlignment
        Get
            Return myRTFBuilder.rtAlignment
        End Get
        Set(ByVal value As HorizontalAlignment)
            myRTFBuilder.rtAlignment = value
        End Set
    End Property

    Private Property rtIndentRight() As Integer
        Get
            Return myRTFBuilder.RightIndent
        End Get
        Set(ByVal value As Integer)
            myRTFBuilder.RightIndent = value
        End Set
    End Property

    Private Property rtColor() As Color
        Get
            Return myRTFBuilder.rtColor
        End Get
        Set(ByVal value As Color)
            myRTFBuilder.rtColor = value
        End Set
    End Property

    Private Property rtIndent() As Integer
        Get
            Return myRTFBuilder.rtIndent
        End Get
        Set(ByVal value As Integer)
            myRTFBuilder.rtIndent = value
        End Set
    End Property

    Private Property rtFontStyle() As FontStyle
        Get
            rtFontStyle = myRTFBuilder.rtFontStyle
        End Get
        Set(ByVal Value As FontStyle)
            myRTFBuilder.rtFontStyle = Value
        End Set
    End Property

    Private Sub AddLine(ByVal strText As String)
        Try
            myRTFBuilder.AddLine(strText)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub rtFormat(Optional ByVal sFontName As String = "Tahoma", Optional ByVal nSize As Single = 10, Optional ByVal eStyle As FontStyle = FontStyle.Regular, Optional ByVal eAlignment As HorizontalAlignment = HorizontalAlignment.Left, Optional ByVal nIndent As Integer = 0, Optional nRightIndent As Integer = 0)
        Try
            myRTFBuilder.rtFormat(sFontName, nSize, eStyle, eAlignment, nIndent, nRightIndent)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' AddLine and AddLn both forward to the builder's AddLine. AddLn without text adds a blank
    ''' line.
    ''' </summary>
    Private Sub AddLn(Optional ByVal strLine As String = "")
        Try
            myRTFBuilder.AddLine(strLine)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BoldOff()
        Try
            rtFontStyle = FontStyle.Regular
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' BoldOn and BoldOff replace the whole font style, so they also clear any underline set
    ''' earlier.
    ''' </summary>
    Private Sub BoldOn()
        Try
            rtFontStyle = FontStyle.Bold
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    Private Property fSize() As Single
        Get
            fSize = myRTFBuilder.rtFontSize
            Exit Property
        End Get
        Set(ByVal Value As Single)
            myRTFBuilder.rtFontSize = Value
            Exit Property
        End Set
    End Property

    Private Sub AlignCenter()
        myRTFBuilder.rtAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub AlignRight()
        myRTFBuilder.rtAlignment = HorizontalAlignment.Right
    End Sub

    Private Sub AlignLeft()
        myRTFBuilder.rtAlignment = HorizontalAlignment.Left
    End Sub

    ''' <summary>
    ''' Appending "" turns DBNull and Nothing column values into an empty string; anything that
    ''' fails to convert yields an empty string as well.
    ''' </summary>
    Private Function tStr(ByVal oValue As Object) As String
        Try
            tStr = oValue & ""
            Exit Function
        Catch ex As Exception
            Return ""
        End Try
    End Function

#Region "Private data members that keep state of the current control"

    Friend ReadOnly Property HL7MessageLoaded() As Boolean
        Get
            ' True only after LoadHL7Message succeeded, because _HL7 is assigned only at the end
            ' of a successful load and is emptied by an invalid vendor.
            Return Len(_HL7) > 0
        End Get
    End Property

    Friend ReadOnly Property HL7() As String
        Get
            Return _HL7
        End Get
    End Property

    Public Property IncludeVendorInstructions() As Boolean
        Get
            IncludeVendorInstructions = _ShowAllInstructions
        End Get
        Set(ByVal Value As Boolean)
            _ShowAllInstructions = Value
        End Set
    End Property

    Public Property IncludeVendorAnnotations() As Boolean
        Get
            Return _ShowAllAnnotations
        End Get
        Set(ByVal Value As Boolean)
            _ShowAllAnnotations = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a vendor clears the error and revalidates. When the vendor is valid, MyHL7Message
    ''' is rebuilt from the stored HL7 text; an invalid vendor discards the loaded message. Report
    ''' and blank-field caches are emptied in every case, since both were built from the previous
    ''' definition.
    ''' </summary>
    Public Property EasyHL7Vendor() As EasyHL7MC40.HL7Vendor
        Get
            Return MyVendor
        End Get
        Set(ByVal Value As EasyHL7MC40.HL7Vendor)
            MyVendor = Value
            Me.SetError("")
            If (ValidateVendor()) Then
                With Me
                    If (Len(.HL7) > 0) Then
                        .MyHL7Message = .MyVendor.NewHL7Message(.HL7)
                    Else
                        .MyHL7Message = .MyVendor.NewHL7Message("")
                    End If
                End With
            Else
                _HL7 = ""
                MyHL7Message = Nothing
            End If
            '/Discard existing reports when a new vendor is set
            Me.ClearCachedReports()
            _BlankFieldCache.Clear()

        End Set
    End Property

    Public Property MyProductName() As String
        Get
            Return _ProductName
        End Get
        Set(ByVal Value As String)
            _ProductName = Value
        End Set
    End Property


    Public Property AboutString() As String
        Get
            Return Me._AboutString
        End Get
        Set(ByVal Value As String)
            _AboutString = Value
        End Set
    End Property

    Public Property Website() As String
        Get
            Return Me._Website
        End Get
        Set(ByVal Value As String)
            _Website = Value
        End Set
    End Property

    Public Property HelpURL() As String
        Get
            Return Me._HelpURL
        End Get
        Set(ByVal Value As String)
            _HelpURL = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors _IsEnabled, which ValidateVendor and SwitchVendor maintain.
    ''' </summary>
    Public ReadOnly Property ReportingEnabled() As Boolean
        Get
            Return Me._IsEnabled
        End Get
    End Property

    Public ReadOnly Property LastVendorError() As String
        Get
            Return Me._LastError
        End Get
    End Property

    Public ReadOnly Property IsVendorError() As Boolean
        Get
            Return Me._IsError
        End Get
    End Property

    ''' <summary>
    ''' An empty message clears the error flag, so SetError("") acts as a reset.
    ''' </summary>
    Friend Sub SetError(ByVal strErrorMessage As String)
        Try
            _LastError = strErrorMessage
            If (Len(strErrorMessage) > 0) Then
                _IsError = True
            Else
                _IsError = False
            End If
        Catch
        End Try
    End Sub

    Public Sub ClearVendorErrors()
        Try
            _IsError = False
            _LastError = ""
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Checks, in order, that a vendor is assigned, its license has not expired, VendorPath is an
    ''' existing folder, and a vendor is open (non-empty VendorID). The first failed check records
    ''' its message in both _LastError and _VendorVerifyError, which later "Reports are disabled."
    ''' messages append. Only after all checks pass is oVDS rebuilt, and its IsError decides
    ''' _IsEnabled.
    ''' </summary>
    Private Function ValidateVendor() As Boolean
        Try
            ' Reporting is switched off up front, so any early exit or exception leaves it off.
            _IsEnabled = False
            _BlankFieldCache.Clear()
            'Let's make sure our vendor object is valid
            If (MyVendor Is Nothing) Then
                SetError("Vendor Object Not Initialized")
                Me._VendorVerifyError = Me.LastVendorError
                Me._IsEnabled = False
                Return False
            End If

            With MyVendor
                If (.LicenseExpired) Then
                    SetError("Invalid Vendor Object. License expired on " & .LicenseExpiresOn.ToString)
                    Me._VendorVerifyError = Me.LastVendorError
                    Me._IsEnabled = False
                    Return False
                End If
                If (Not IsFolder(.VendorPath)) Then
                    SetError("Invalid Vendor Object. Vendor Path property is not valid [" & .VendorPath & "]")
                    Me._VendorVerifyError = Me.LastVendorError
                    Me._IsEnabled = False
                    Return False
                End If
                If (Len(.VendorID) = 0) Then
                    SetError("Invalid Vendor Object. No Vendor is open")
                    Me._VendorVerifyError = Me.LastVendorError
                    Me._IsEnabled = False
                    Return False
                End If
            End With
            ' A fresh data source is built from the vendor's name, version and path, replacing the
            ' previous one.
            oVDS = New EHVendorDataClass(MyVendor.VendorName, MyVendor.VendorVersion, MyVendor.VendorPath)
            With oVDS
                'Loading of vendor information is now complete. Let's check for errors
                If (.IsError = True) Then
                    SetError("OVDSError:ValidateVendor() " & .LastError)
                    Me._VendorVerifyError = Me.LastVendorError
                    Me._IsEnabled = False
                Else
                    Me._VendorVerifyError = ""
                    Me._IsEnabled = True
                End If
            End With
            Return Me._IsEnabled
        Catch ex As Exception
            SetError(ex.Message)
            Me._VendorVerifyError = Me.LastVendorError
            Me._IsEnabled = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens another vendor definition on the current vendor object, optionally under a new library
    ''' path, then revalidates. Reporting must already be enabled; a failed OpenVendor disables
    ''' reporting and records the vendor's error.
    ''' </summary>
    Friend Function SwitchVendor(ByVal strVendorID As String, Optional ByVal strVendorPath As String = "") As Boolean
        Try
            If (Not Me._IsEnabled) Then
                SetError("Reports are disabled. " & Me._VendorVerifyError)
                Return False
            End If
            With MyVendor
                ' The path is changed before OpenVendor, so the new ID is looked up there; the
                ' path stays changed even when opening fails.
                If (Len(strVendorPath) > 0) Then .VendorPath = strVendorPath '/override the current vendor library path
                If (Not .OpenVendor(strVendorID)) Then
                    Me._IsEnabled = False
                    SetError(.LastError)
                    Me._VendorVerifyError = LastVendorError
                    Return False
                End If
            End With
            ' ValidateVendor reloads the definition data and resets the blank-field cache. The
            ' cached data-type blocks are dropped, but reports cached under a CacheID are not
            ' touched here, so a CacheID used before the switch still returns the report built
            ' for the earlier vendor.
            ClearDataTypeInserts()
            Return ValidateVendor()
        Catch ex As Exception
            SetError(ex.Message)
            Me._IsEnabled = False
            Me._VendorVerifyError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keys are copied to an array first because removing from the SortedList while enumerating its
    ''' Keys would break the enumeration. An empty cache gives a zero-length array with upper bound
    ''' -1. Removal goes through RemoveReportFromCache, so _CacheSize drops by each block's length.
    ''' </summary>
    Private Sub ClearDataTypeInserts()
        Dim oKeys(_RTFCache.Count - 1) As Object
        _RTFCache.Keys.CopyTo(oKeys, 0)
        For Each oKey As Object In oKeys
            If CStr(oKey).StartsWith("_DTINSERT.") Then RemoveReportFromCache(CStr(oKey))
        Next
    End Sub

    ''' <summary>
    ''' Builds one template field per data type. Components come from the component table ordered by
    ''' Component, or a single ST component is used when none are listed. Nothing is built when
    ''' reporting is off. A duplicate HL7TYPE makes SortedList.Add throw, which stops the fill at
    ''' that point with the error recorded.
    ''' </summary>
    Friend Sub FillFieldCache()
        Try
            Me._BlankFieldCache.Clear()
            If (Not Me.ReportingEnabled) Then
                Exit Sub
            End If
            ClearVendorErrors()
            Dim dvTypes As New DataView()
            dvTypes.Table = Me.oVDS(VDSTableIdentifier.EN_DataTypes)
            dvTypes.Sort = "HL7Type"
            For intStep As Integer = 0 To dvTypes.Count - 1
                Dim oField As New VendorSegmentField
                With oField
                    .FieldNumber = 1
                    .DataType = CStr(dvTypes(intStep)("HL7TYPE"))
                    .DataTypeDescription = CStr(dvTypes(intStep)("DESCRIPTION"))
                    .Description = "Blank " & .DataType & " Field"
                    .IsDefined = False

                    Dim ttt As New DataView()
                    ttt.Table = Me.oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
                    ttt.Sort = "HL7Type, Component"
                    ttt.RowFilter = "HL7TYPE = " & SQuote(.DataType)
                    If ttt.Count = 0 Then
                        Dim oComponent As SegmentFieldComponent
                        oComponent = New SegmentFieldComponent
                        oComponent.DataType = "ST"
                        oComponent.Description = "String Data"
                        oComponent.IsDefined = False
                        oField.Add(oComponent)
                    Else
                        Dim intX As Integer
                        For intX = 0 To ttt.Count - 1
                            Dim oComponent As New SegmentFieldComponent
                            oComponent.Description = CStr(ttt(intX)("DESCRIPTION"))
                            oComponent.IsDefined = True
                            oComponent.DataType = CStr(ttt(intX)("COMPONENTTYPE"))
                            ' The table's ComponentNumber is overwritten by Add with the position,
                            ' so gaps in the table's numbering are closed.
                            oComponent.ComponentNumber = CInt(ttt(intX)("COMPONENT"))
                            oField.Add(oComponent)
                        Next intX
                    End If
                End With
                _BlankFieldCache.Add(dvTypes(intStep)("HL7TYPE"), oField)
            Next intStep
        Catch ex As Exception
            SetError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a copy of the cached template for strForDataType, so callers can set values without
    ''' altering the cache, which fills on first use. An unknown type, or a cache that stays empty,
    ''' gives a bare VendorSegmentField with no components; a disabled control gives Nothing.
    ''' </summary>
    Friend Function BlankSegmentField(ByVal strForDataType As String) As VendorSegmentField
        Try
            If Not ReportingEnabled Then Return Nothing
            If _BlankFieldCache.Count = 0 Then
                Me.FillFieldCache()
                If (_BlankFieldCache.Count = 0) Then
                    Return New VendorSegmentField
                End If
            End If

            Dim myS As VendorSegmentField = CType(_BlankFieldCache(strForDataType), VendorSegmentField)
            If myS Is Nothing Then
                Return New VendorSegmentField
            End If

            ' The fields and components are copied into new objects. LoadSegment sets size, type
            ' and description on what it receives, so handing out myS itself would change the
            ' template seen by every later field of that type.
            Dim myField As VendorSegmentField = New VendorSegmentField
            With myField
                .Annotations = myS.Annotations
                .DataType = myS.DataType
                .DataTypeDescription = myS.DataTypeDescription
                .DefinedSize = myS.DefinedSize
                .Description = myS.Description
                .FieldNumber = 1
                .IsDefined = False
                .TableID = myS.TableID
                .Value = ""

                '/Copy the components of the base types
                Dim intCount As Integer = 0
                If (myS.ComponentCount = 0) Then
                    Dim myComponent As New SegmentFieldComponent()
                    myComponent.DataType = "ST"
                    myComponent.Description = "String Data"
                    myComponent.ComponentNumber = 1
                    myField.Add(myComponent)
                    Return myField
                End If

                Dim intMaxComp As Integer = myS.ComponentCount
                For intCount = 1 To intMaxComp
                    Dim sCH As SegmentFieldComponent = myS(intCount)
                    Dim sN As New SegmentFieldComponent
                    sN.ComponentNumber = sCH.ComponentNumber
                    sN.DataType = sCH.DataType
                    sN.Description = sCH.Description
                    sN.IsDefined = True
                    sN.Value = ""
                    myField.Add(sN)
                Next intCount

                Return myField

            End With
        Catch
            Return New VendorSegmentField
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Holds one segment's fields as VendorSegmentField objects keyed by their position as text
    ''' ("1", "2", ...), with the description and notes from the vendor's segment table. oParent
    ''' supplies the data source and the blank-field templates.
    ''' </summary>
    Friend Class VendorSegmentObject
        Private oParent As EasyHL7RichTextBox
        Private _SegmentName As String = ""
        Private _Exists As Boolean
        Private _SegmentAnnotations As String = ""
        Private _SegmentDescription As String = "Undefined Segment"
        Private _SegmentFields As New Collection()
        '/Private data fields
        Private _Value As String
        '/Error and state management functions
        Private _IsError As Boolean = False
        Private _LastError As String = ""

        Public Property Value() As String
            Get
                Return _Value
            End Get
            Friend Set(ByVal Value As String)
                _Value = Value
            End Set
        End Property

        ''' <summary>
        ''' 1-based. Outside 1 to FieldCount it returns Nothing and sets the error instead of
        ''' throwing, so a caller that reads a member of the result gets a NullReferenceException.
        ''' </summary>
        Default Friend ReadOnly Property Field(ByVal index As Integer) As VendorSegmentField
            Get
                If (index <= 0 Or index > FieldCount) Then
                    SetError("Invalid Field Index")
                    Field = Nothing
                    Exit Property
                End If
                Field = CType(_SegmentFields.Item(index.ToString), VendorSegmentField)
            End Get
        End Property

        ''' <summary>
        ''' Appends blank fields until there are intCount; for example, with 3 fields
        ''' FillFieldsTo(5) adds fields 4 and 5. Accepts 1 to 249, and a count at or below the
        ''' current one changes nothing and returns True. An exception leaves the function returning
        ''' the default False.
        ''' </summary>
        Public Function FillFieldsTo(ByVal intCount As Integer) As Boolean
            Try
                ClearErrors()
                If (intCount >= 250) Then
                    SetError("Only up to 250 fields are supported")
                    Return False
                End If

                If (intCount <= 0) Then
                    SetError("Invalid number value")
                    Return False
                End If

                While (_SegmentFields.Count < intCount)
                    Dim newF As New VendorSegmentField
                    Add(newF)
                End While
                Return True
            Catch ex As Exception

            End Try
        End Function

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return _SegmentFields.Count
            End Get
        End Property

        Public Property Description() As String
            Get
                Return Me._SegmentDescription
            End Get
            Set(ByVal Value As String)
                _SegmentDescription = Value
            End Set
        End Property

        Public Property Annotations() As String
            Get
                Return Me._SegmentAnnotations
            End Get
            Set(ByVal Value As String)
                _SegmentAnnotations = Value
            End Set
        End Property

        Public ReadOnly Property SegmentName() As String
            Get
                Return _SegmentName
            End Get
        End Property

        Public Sub Clear()
            Try
                Me.ClearErrors()
                _Exists = False
                _SegmentName = ""
                _SegmentAnnotations = ""
                _SegmentDescription = "Undefined Segment"
                _SegmentFields.Clear()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Sets FieldNumber to the next position and uses it as the Collection key. Keys therefore
        ''' always run from 1 to Count, Field(index) finds the field added in that position, and any
        ''' FieldNumber set earlier is overwritten.
        ''' </summary>
        Friend Function Add(ByVal oField As VendorSegmentField) As Boolean
            Try
                oField.FieldNumber = _SegmentFields.Count + 1
                _SegmentFields.Add(oField, oField.FieldNumber.ToString)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The name is trimmed and uppercased and must then be exactly three characters, so " pid"
        ''' becomes "PID". A segment absent from the table still succeeds, with no fields and the
        ''' description "Undefined Segment". Each field row becomes a copy of the blank template for
        ''' its data type and then takes the row's size, type, notes, description and table ID.
        ''' </summary>
        Public Function LoadSegment(ByVal strSegmentName As String) As Boolean
            Try
                Me.Clear()
                _SegmentName = UCase(Trim(strSegmentName))
                If (Len(_SegmentName) <> 3) Then
                    SetError("Invalid Segment")
                    Return False
                End If

                Dim t As DataView
                t = New DataView()
                t.Table = Me.oParent.oVDS(VDSTableIdentifier.EN_Segments)
                t.RowFilter = "SEGMENT = " & SQuote(_SegmentName)
                If (t.Count = 0) Then
                    '/No error state occurs here
                    Return True
                End If

                With Me.oParent.oVDS
                    _SegmentDescription = t(0)("DESCRIPTION") & ""
                    _SegmentAnnotations = t(0)("NOTES") & ""
                    Dim ss As DataView
                    ss = New DataView()
                    ss.Table = oParent.oVDS(VDSTableIdentifier.EN_Fields)
                    ss.RowFilter = "SEGMENT = " & SQuote(_SegmentName)
                    ss.Sort = "FieldNumber"
                    Dim intX As Integer
                    Dim newF As VendorSegmentField
                    If (ss.Count > 0) Then
                        For intX = 0 To ss.Count - 1
                            newF = New VendorSegmentField()
                            newF = Me.oParent.BlankSegmentField(ss(intX)("HL7DATATYPE") & "")

                            '/Expect a macimun length
                            If (newF Is Nothing) Then newF = New VendorSegmentField
                            ' Add replaces this number with the field's position, so the two agree
                            ' only when the sorted rows number fields 1, 2, 3 without gaps.
                            newF.FieldNumber = CInt(ss(intX)("FIELDNUMBER"))
                            ' CLng and CInt on a DBNull FIELDLEN or TABLEID throw, which makes
                            ' LoadSegment fail with that message.
                            newF.DefinedSize = CLng(ss(intX)("FIELDLEN"))
                            newF.DataType = ss(intX)("HL7DATATYPE") & ""
                            newF.Annotations = ss(intX)("NOTES") & ""
                            newF.Description = ss(intX)("DESCRIPTION") & ""
                            newF.TableID = CInt(ss(intX)("TABLEID"))
                            newF.IsDefined = True
                            ' A data type with no template components still gets one ST component,
                            ' so every loaded field has at least one.
                            If (newF.ComponentCount = 0) Then
                                Dim NewD As New SegmentFieldComponent
                                NewD.Description = "String Data"
                                NewD.DataType = "ST"
                                newF.Add(NewD)
                            End If
                            Add(newF)
                        Next
                    End If
                End With
                Return True
            Catch ex As Exception
                SetError(ex.Message)
                Return False
            End Try
        End Function

        Friend Sub New(ByVal myParent As EasyHL7RichTextBox)
            Me.oParent = myParent
        End Sub

#Region "Error and state functions to comply with member document"
        Public ReadOnly Property LastError() As String
            Get
                Return Me._LastError
            End Get
        End Property

        Public ReadOnly Property IsError() As Boolean
            Get
                Return Me._IsError
            End Get
        End Property

        Friend Sub SetError(ByVal strErrorMessage As String)
            Try
                _LastError = strErrorMessage
                If (Len(strErrorMessage) > 0) Then
                    _IsError = True
                Else
                    _IsError = False
                End If
            Catch
            End Try
        End Sub

        Public Sub ClearErrors()
            Try
                _IsError = False
                _LastError = ""
            Catch
            End Try
        End Sub
#End Region
    End Class


    ''' <summary>
    ''' One field of a segment template: defined metadata from the vendor tables plus, once filled
    ''' by a segment report, the message's field text, its component count and its component values.
    ''' </summary>
    Friend Class VendorSegmentField

        Private _MaxComponent As Integer = 0
        Private _FieldNumber As Integer = 0
        Private _Exists As Boolean = False
        Private _DefinedMaxLen As Long = 0
        Private _Description As String = "Undefined Field"
        Private _DataType As String = "*"
        Private _DataTypeDesc As String = "Unknown"
        ''' <summary>
        ''' Components are keyed by their number as text. Lookups go by key, so the SortedList's
        ''' text ordering ("10" before "2") does not affect Component(index).
        ''' </summary>
        Private _Components As New Collections.SortedList()
        Private _ComponentCount As Integer = 0
        Private _TableID As Integer = 0
        Private _Value As String = ""
        Private _Annotations As String = ""

        Private _IsError As Boolean = False
        Private _LastError As String = ""

        Public Sub Clear()
            ClearErrors()
            Me._DataTypeDesc = "Unknown"
            Me._FieldNumber = 0
            Me._DefinedMaxLen = 0
            Me._Description = "Undefined Field"
            Me._DataType = "*"
            Me._Annotations = ""
            Me._ComponentCount = 0
            Me._Components.Clear()
            Me._Value = ""
        End Sub

        ''' <summary>
        ''' 1-based; an out-of-range index returns Nothing with the error set. Each read clears any
        ''' previous error first.
        ''' </summary>
        Default Public ReadOnly Property Component(ByVal index As Integer) As SegmentFieldComponent
            Get
                Try
                    SetError("")
                    If index <= 0 Then
                        SetError("Invalid Component Index")
                        Component = Nothing
                        Exit Property
                    End If

                    If index < 1 Or index > _Components.Count Then
                        SetError("Invalid Component Index")
                        Component = Nothing
                        Exit Property
                    End If

                    Component = CType(_Components.Item(index.ToString), SegmentFieldComponent)
                Catch ex As Exception
                    SetError(ex.Message)
                    Component = Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The component count the message had for this field, set by the segment reports;
        ''' ComponentCount is instead the number of component objects the template holds, and the
        ''' two differ when the message sends fewer components than are defined. Typed Object, so
        ''' comparisons with it rely on Option Strict Off late binding.
        ''' </summary>
        Public Property MaxComponent() As Object
            Get
                Return _MaxComponent
            End Get
            Set(ByVal Value As Object)
                _MaxComponent = Value
            End Set
        End Property

        ''' <summary>
        ''' Renumbers the component to Count + 1 and keys it by that text, so components are always
        ''' numbered from 1 to Count in the order they were added.
        ''' </summary>
        Public Function Add(ByVal oComponent As SegmentFieldComponent) As Boolean
            Try
                oComponent.ComponentNumber = _Components.Count + 1
                _Components.Add(oComponent.ComponentNumber.ToString, oComponent)
                Return True
            Catch ex As Exception
                SetError(ex.Message)
                Return False
            End Try
        End Function

        Public Property Value() As String
            Get
                Return _Value
            End Get
            Set(ByVal Value As String)
                _Value = Value
            End Set
        End Property

        Public Property Annotations() As String
            Get
                Return Me._Annotations
            End Get
            Set(ByVal Value As String)
                _Annotations = Value
            End Set
        End Property

        Public Property TableID() As Integer
            Get
                Return _TableID
            End Get
            Set(ByVal Value As Integer)
                _TableID = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                _Description = Value
                Exit Property
            End Set
        End Property

        Public ReadOnly Property ComponentCount() As Integer
            Get
                Return Me._Components.Count
            End Get
        End Property

        Public Property DefinedSize() As Long
            Get
                Return Me._DefinedMaxLen
            End Get
            Set(ByVal Value As Long)
                _DefinedMaxLen = Value
            End Set
        End Property

        Public Property IsDefined() As Boolean
            Get
                Return _Exists
            End Get
            Set(ByVal Value As Boolean)
                _Exists = Value
            End Set
        End Property

        Public Property FieldNumber() As Integer
            Get
                FieldNumber = _FieldNumber : Exit Property
            End Get
            Friend Set(ByVal Value As Integer)
                _FieldNumber = Value : Exit Property
            End Set
        End Property

        Public Property DataType() As String
            Get
                DataType = Me._DataType : Exit Property
            End Get
            Set(ByVal Value As String)
                _DataType = Value : Exit Property
            End Set
        End Property

        Public Property DataTypeDescription() As String
            Get
                DataTypeDescription = Me._DataTypeDesc : Exit Property
            End Get
            Set(ByVal Value As String)
                _DataTypeDesc = Value : Exit Property
            End Set
        End Property

        Public ReadOnly Property LastError() As String
            Get
                LastError = _LastError
            End Get
        End Property

        Public ReadOnly Property IsError() As Boolean
            Get
                IsError = _IsError
                Exit Property
            End Get
        End Property

        Friend Sub SetError(ByVal strErrorMessage As String)
            Try
                _LastError = strErrorMessage
                If (Len(strErrorMessage) > 0) Then _IsError = True Else _IsError = False
                Exit Sub
            Catch
            End Try
        End Sub

        Public Sub ClearErrors()
            Try
                _IsError = False
                _LastError = ""
                Exit Sub
            Catch
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' One component: its number, data type, description, whether the vendor defines it, and the
    ''' value copied from the message. Value is typed Object but is stored in a String field, so
    ''' assigned values are converted to text.
    ''' </summary>
    Friend Class SegmentFieldComponent
        Private _Description As String = "Undefined Component"
        Private _Value As String = ""
        Private _Exists As Boolean = False
        Private _DT As String = "*"
        Private _ComponentNumber As Integer = 1

        Public Sub Clear()
            _Exists = False
            _Description = "Undefined Component"
            _Value = ""
            _ComponentNumber = 1
            _DT = "*"
        End Sub

        Public Property IsDefined() As Boolean
            Get
                IsDefined = _Exists : Exit Property
            End Get
            Friend Set(ByVal Value As Boolean)
                _Exists = Value : Exit Property
            End Set
        End Property

        Public Property Value() As Object
            Get
                Value = _Value : Exit Property
            End Get
            Set(ByVal Value As Object)
                _Value = Value : Exit Property
            End Set
        End Property

        Public Property DataType() As String
            Get
                DataType = _DT : Exit Property
            End Get
            Set(ByVal Value As String)
                _DT = Value : Exit Property
            End Set
        End Property

        Public Property ComponentNumber() As Integer
            Get
                ComponentNumber = _ComponentNumber : Exit Property
            End Get
            Friend Set(ByVal Value As Integer)
                _ComponentNumber = Value : Exit Property
            End Set
        End Property

        Public Property Description() As String
            Get
                Description = _Description : Exit Property
            End Get
            Set(ByVal Value As String)
                _Description = Value : Exit Property
            End Set
        End Property
    End Class

End Class
