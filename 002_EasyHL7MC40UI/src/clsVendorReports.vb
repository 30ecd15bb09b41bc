' Builds rich-text reports on an HL7 vendor definition, using the formatting calls inherited from
' RTFBuilder (rtFormat, AddText, AddLine, AddLabelData, RTF). A caller first runs one of the
' Initialize overloads, which stores the vendor's ID, path, name, version and description and
' loads an EHVendorDataClass for that vendor. The three report functions then read its tables
' through filtered DataViews and write a heading and rows into the builder. Each report returns
' the accumulated RTF text, or "" with LastError set when a check fails or an exception is caught.
' Error state is kept in mIsError and mLastError, and ClearErrors resets it at the start of most
' steps.
Imports EasyHL7MC40_UI.modInternalUseOnly
Imports EasyHL7MC40


Friend Class clsVendorReports
  Inherits RTFBuilder
  Private _StrVendorPath As String = "" ' holds the current vendor path
  Private _StrVendorID As String = "" ' holds the current vendor ID
  Private _StrVendorName As String = "" ' holds the current vendor name
  Private _StrVendorVersion As String = "" ' holds the current vendor version
  Private _StrVendorDescription As String = "" ' holds the current vendor description
  ''' <summary>
  ''' Vendor data loaded by Initialize. ClearData(True) sets it to Nothing, and it is replaced only
  ''' when the vendor ID is non-empty, so the reports need a successful Initialize first.
  ''' </summary>
  Private oVDS As EHVendorDataClass

  'error information
  Dim mIsError As Boolean
  Dim mLastError As String = New String("")

  'Methods
  Public Sub New()
    MyBase.New()
  End Sub
  ''' <summary>
  ''' The vendor data object is dropped only when blnResetVDS is True, which Initialize(HL7Vendor)
  ''' passes, so one vendor's tables cannot carry over into the next vendor's reports.
  ''' </summary>
  Private Sub ClearData(Optional ByVal blnResetVDS As Boolean = False)
    Try
      ' purpose: To clear the data to prepare for new data
      ClearErrors()
      Clear()
      _StrVendorPath = ""                           ' reset the vendor path
      _StrVendorID = ""                             ' reset the vendor id
      _StrVendorName = ""
      _StrVendorVersion = ""
      _StrVendorDescription = ""                    ' reset the vendor descr
      If blnResetVDS Then oVDS = Nothing

    Catch ex As Exception
      SetError(ex.Message())

    End Try
  End Sub

  ''' <summary>
  ''' Opens the vendor by name and version in a new HL7Vendor, then hands that object to the other
  ''' overload. An empty vendor ID and a failed OpenVendor set the same message naming the vendor
  ''' and version.
  ''' </summary>
  Friend Function Initialize(ByVal sVendorName As String, _
                             ByVal sVendorVersion As String, _
                             ByVal sVendorPath As String) As Boolean
    Try
      Dim oHL7Vendor As New EasyHL7MC40.HL7Vendor
      With oHL7Vendor
        .HT__09HTActivate(ActivationKey)
        .VendorPath = sVendorPath
        Dim strVendorID As String = .GetVendorID(sVendorName, sVendorVersion)
        ' An empty ID counts as not found and stops before OpenVendor is tried.
        If (Len(strVendorID) = 0) Then
          SetError("Error opening HL7 Vendor: " & sVendorName & " Version: " & sVendorVersion)
          Return False
        End If
        If Not .OpenVendor(strVendorID) Then
          SetError("Error opening HL7 Vendor: " & sVendorName & " Version: " & sVendorVersion)
          Return False
        End If
      End With
      ' The overload that takes an HL7Vendor copies the opened vendor's properties and loads its
      ' data, and its result becomes this call's result.
      Return Initialize(oHL7Vendor)

    Catch ex As Exception
      SetError(ex.Message())
      Return False
    End Try
  End Function

  Friend Function Initialize(ByVal objVendor As EasyHL7MC40.HL7Vendor) As Boolean
    'purpose: Initialize this gateway with an
    '       : already active EasyHL7.HL7Vendor object.

    ClearErrors()
    Try
      ' Clearing first means that a failure later in this method leaves empty fields rather than a
      ' mix of old and new vendor values.
      ClearData(True)
      _StrVendorID = objVendor.VendorID          'Set the _StrvendorID variable to this vendor id
      _StrVendorPath = objVendor.VendorPath       'Set the locale path variable to this vendor
      _StrVendorDescription = objVendor.VendorDescription
      _StrVendorName = objVendor.VendorName
      _StrVendorVersion = objVendor.VendorVersion

      ' When VendorID is empty, oVDS stays Nothing and the method still returns True.
      ' HL7TableReport and DataTypeReport then stop at their own empty-vendor-ID check.
      If (Len(_StrVendorID) > 0) Then
        oVDS = New EHVendorDataClass
        oVDS.VendorPath = objVendor.VendorPath
        oVDS.OpenVendorByID(objVendor.VendorID)
        ' OpenVendorByID reports failure through IsError and LastError rather than a return value,
        ' so its message is copied into this object's error.
        If oVDS.IsError Then
          SetError(oVDS.LastError)
          Return False
        End If
      End If

      Return True
    Catch ex As Exception
      SetError(ex.Message())
      Return False
    End Try
  End Function

  ''' <summary>
  ''' The argument is a vendor GUID matched against ITEMGUID, or "ALL VENDORS" or a blank string for
  ''' every row. For example, " abc " becomes "ABC" and filters ITEMGUID against that value.
  ''' </summary>
  Friend Function VendorsReport(Optional ByVal strVendorID As String = "ALL VENDORS") As String
    'purpose: returns the vendor definitions report
    ClearErrors()
    Try
      ' Uppercasing and trimming before the comparison means " all vendors " also selects every
      ' vendor.
      Dim sVendorID As String = strVendorID.ToUpper.Trim
      Dim strCriteria As String = ""
      Dim strText As String = ""

      If Len(sVendorID) = 0 Then sVendorID = "ALL VENDORS"

      ' The path is checked before anything is formatted, so an invalid path returns "" and leaves
      ' the builder's contents untouched.
      If Not CommonFunctions.IsFolder(_StrVendorPath) Then
        SetError("Invalid vendor path")
        Return ""
      End If

      If sVendorID <> "ALL VENDORS" Then
        strCriteria = "ITEMGUID = " & CommonFunctions.SQuote(sVendorID)
      End If

      Clear()
      rtColor = Color.Black
      rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
      strText = "HL7 Vendor Definitions Report"
      AddLine(strText)
      AddLine("")

      rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
      ' This check uses the unfiltered table. A GUID that matches no row still passes here and
      ' gives a report with only the title.
      If oVDS._HL7VendorsTable.Rows.Count = 0 Then
        strText = "No data found in folder [" & _StrVendorPath & "] for Vendor ID: " & sVendorID
        AddLine(strText)
        Return RTF
      End If

      Dim oDV As New DataView()
      oDV.Table = oVDS._HL7VendorsTable
      oDV.RowFilter = strCriteria
      ' Rows are listed by vendor name, then by version within each name.
      oDV.Sort = "Vendor ASC, Version ASC"
      For D0 As Integer = 0 To oDV.Count - 1
        rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
        AddText("Name: ", False)
        ' Label and value alternate between Bold and Regular within one line, and only the last
        ' AddText passes True.
        rtFontStyle = FontStyle.Regular
        AddText(oDV(D0)("Vendor"), False)
        rtFontStyle = FontStyle.Bold
        AddText("  HL7 Version: ", False)
        rtFontStyle = FontStyle.Regular
        AddText(oDV(D0)("Version"), True)
        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
        AddLabelData("Description: ", oDV(D0)("Description") & "", True)
        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 20, 0)

        '---->Field separator
        rtFontStyle = FontStyle.Bold
        AddText("Field Separator: ", False)
        rtFontStyle = FontStyle.Regular
        AddText(oDV(D0)("FIELDSEPARATOR"), True)

        '---->Encoding Chars
        rtFontStyle = FontStyle.Bold
        AddText("Encoding Characters: ", False)
        rtFontStyle = FontStyle.Regular
        AddText(oDV(D0)("ENCODINGCHARS"), True)

        '---->BOM/EOM/SOM Separators as Ascii Codes
        Dim vExtendedChars() As String = Split(oDV(D0)("EXTENDEDCHARS"), "|")
        ' EXTENDEDCHARS holds '|'-separated groups of comma-separated codes: group 0 is BOM, group
        ' 1 is EOM and group 2 is SOM. Any further group is ignored by the Select Case. Each code
        ' gets a "0x" prefix, so "0B,1C" prints as "0x0B,0x1C", and an empty group prints as "0x".
        For D1 As Integer = 0 To UBound(vExtendedChars)
          Dim vTempChars() As String = Split(vExtendedChars(D1), ",")
          Dim D2 As Integer
          Select Case D1
            Case 0 'BOM (Begin Message
              For D2 = 0 To UBound(vTempChars)
                vTempChars(D2) = "0x" & vTempChars(D2)
              Next
              strText = Join(vTempChars, ",")
              AddLabelData("BOM (Begin Message): ", strText, True)
            Case 1 'EOM (End Message
              For D2 = 0 To UBound(vTempChars)
                vTempChars(D2) = "0x" & vTempChars(D2)
              Next
              strText = Join(vTempChars, ",")
              AddLabelData("EOM (End Message): ", strText, True)
            Case 2 'SOM (HL7 Segement Separator)
              For D2 = 0 To UBound(vTempChars)
                vTempChars(D2) = "0x" & vTempChars(D2)
              Next
              strText = Join(vTempChars, ",")
              AddLabelData("SOM (HL7 Segment Delimiter): ", strText, True)
          End Select
        Next

        '---->Notes
        Dim sNotes As String = oDV(D0)("NOTES") & ""
        ' Notes appear only when they hold non-space characters. Appending "" before this check
        ' turns a DBNull into an empty string.
        If Len(Trim(sNotes)) > 0 Then
          AddLine("")
          AddLabelData("Annotation: ", sNotes, True)
        End If

        CommonFunctions.DoubleSpace()
      Next

      Return RTF
    Catch ex As Exception
      SetError(ex.Message())
      Return ""
    End Try

  End Function
  ''' <summary>
  ''' Uses three views: view 0 is the vendor row matched by name and version, view 1 is the table
  ''' name matched by TableID, and view 2 is the table's items sorted by HL7Code. A missing vendor
  ''' returns "" with an error. A missing table or an empty table returns the partial RTF without
  ''' setting an error.
  ''' </summary>
  Friend Function HL7TableReport(ByVal intTableID As Integer) As String
    'purpose: vender report for a table
    Try
      ClearErrors()
      If Len(_StrVendorID) = 0 Then
        SetError("Invalid vendor")
        Return ""
      End If

      Dim strText As String = ""
      Dim StrCriteria As String = "TableID = " & intTableID.ToString()
      Dim oDV(2) As DataView
      For dv As Integer = 0 To 2
        oDV(dv) = New DataView
      Next

      'setup the data view
      With oVDS
        oDV(0).Table = .Item(VDSTableIdentifier.EN_AllVendors)
        ' The vendor is matched by stored name and version, not by ID.
        oDV(0).RowFilter = "Vendor = " & CommonFunctions.SQuote(_StrVendorName) & " And Version = " & CommonFunctions.SQuote(_StrVendorVersion)
        oDV(1).Table = .Item(VDSTableIdentifier.EN_TableNames)
        oDV(1).RowFilter = StrCriteria
        oDV(2).Table = .Item(VDSTableIdentifier.EN_TableDetails)
        oDV(2).RowFilter = StrCriteria : oDV(2).Sort = "HL7Code"
      End With

      '-->check to see if the specified vendor exists
      If oDV(0).Count = 0 Then
        ' _StrVendorID is non-empty here, so the message names the ID even though the lookup used
        ' name and version.
        SetError("Vendor ID: " & _StrVendorID & " not found!")
        Return ""
      End If

      '-->format the rtf report data
      Clear()
      rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
      AddLabelData("Vendor: " & oDV(0)(0)("Vendor") & " (Version " & _
                                oDV(0)(0)("Version") & ") ", _
                                oDV(0)(0)("Description") & "", True)
      AddLine("")
      ' A missing table is reported inside the document, with no error set.
      If oDV(1).Count = 0 Then
        AddLine("")
        AddLine("Tablie ID " & intTableID.ToString() & " not found!")
        Return Me.RTF
      End If

      'output the table information
      rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
      strText = "HL7 Table ID [" & intTableID.ToString() & "] " & oDV(1)(0)("TABLENAME") & ""
      AddLine(strText)

      'caculate table numbers
      rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Center, 0, 0)
      ' An empty table stops before the owner line and the column header are written.
      If oDV(2).Count = 0 Then
        strText = "This table contains no items"
        AddLine(strText)
        Return Me.RTF
      End If
      strText = " (" & oDV(2).Count.ToString() & " items)"
      AddLabelData("Owner: ", oDV(1)(0)("SYSUSER") & "" & strText, True)
      rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)

      'find out the maximum code string length and chearact length
      Dim lLen As Integer = 0
      ' lMaxLen is the longest HL7CODE among the items. It pads the code column so the
      ' tab-separated values line up in the fixed-width Courier New font. For example, codes "A",
      ' "FIN" and "M" give 3, so "A" is written as "A  ".
      Dim lMaxLen As Integer = 0
      For D1 As Integer = 0 To oDV(2).Count - 1
        lLen = Len(oDV(2)(D1)("HL7CODE") & "")
        If (lLen > lMaxLen) Then lMaxLen = lLen
      Next

      '-->the details of the table
      rtFormat("Courier New", 10, FontStyle.Bold, HorizontalAlignment.Left, 0, 0)
      AddLine("")
      strText = "Code".PadLeft(lMaxLen) & vbTab & "Value"
      rtFontStyle = FontStyle.Underline Or FontStyle.Bold
      AddLine(strText)
      AddLine("")
      rtFontStyle = FontStyle.Regular
      For D1 As Integer = 0 To oDV(2).Count - 1
        strText = oDV(2)(D1)("HL7CODE").ToString.PadRight(lMaxLen, " ") & vbTab & _
                  oDV(2)(D1)("CODEDESCRIPTION") & ""
        AddLine(strText)
      Next
      Return RTF

    Catch ex As Exception
      SetError(ex.Message())
      Return ""
    End Try
  End Function
  ''' <summary>
  ''' Writes one section per data type. The argument is uppercased and trimmed, a blank string or
  ''' "ALL DATA TYPES" selects every row, and any other value filters HL7TYPE. The component rows
  ''' for each type come from a separate view keyed on that type's HL7TYPE.
  ''' </summary>
  Friend Function DataTypeReport(Optional ByVal strDataTp As String = "ALL DATA TYPES") As String
    Try
      Dim strDtp As String = strDataTp.ToUpper.Trim()
      Dim strText As String = ""

      If Len(strDtp) = 0 Then strDtp = "ALL DATA TYPES"
      ClearErrors()
      If Len(_StrVendorID) = 0 Then
        SetError("Invalid vendor")
        Return ""
      End If

      'define the filters and query the tables
      Dim oDVAllVendors As New DataView()
      With oVDS
        oDVAllVendors.Table = .Item(VDSTableIdentifier.EN_AllVendors)
        oDVAllVendors.RowFilter = "Vendor = " & CommonFunctions.SQuote(_StrVendorName) & " And Version = " & CommonFunctions.SQuote(_StrVendorVersion)
      End With

      Dim StrCriteria As String = ""
      If strDtp.ToUpper <> "ALL DATA TYPES" Then StrCriteria = "HL7TYPE = " & CommonFunctions.SQuote(strDtp)
      Dim oDVDataTypes As New DataView
      With oVDS
        oDVDataTypes.Table = .Item(VDSTableIdentifier.EN_DataTypes)
        oDVDataTypes.RowFilter = StrCriteria : oDVDataTypes.Sort = "HL7Type"
      End With

      '-->format the rtf report data
      Clear()
      rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
      AddLabelData("Vendor: " & oDVAllVendors(0)("Vendor") & " (Version " & _
                                oDVAllVendors(0)("Version") & ") ", _
                                oDVAllVendors(0)("Description") & "", True)
      AddLine("")
      ' When no type matches, the heading shows the requested name, followed by a message, and the
      ' RTF is returned without an error.
      If oDVDataTypes.Count = 0 Then
        rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
        strText = "HL7 Data Type [" & strDtp & "]"
        AddLine(strText)
        AddLine("")
        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
        AddLine("The selected vendor definition contains no information on this data type!")
        Return RTF
      End If
      Dim L0 As Integer
      For L0 = 0 To oDVDataTypes.Count - 1
        'output the table information
        rtFormat("Tahoma", 12, FontStyle.Bold, HorizontalAlignment.Center, 0, 0)
        strText = "HL7 Data Type [" & oDVDataTypes(L0)("HL7Type") & "]"
        AddLine(strText)
        AddLine(oDVDataTypes(L0)("Description") & "")

        'caculate table numbers
        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)

        AddLabelData("Components: ", oDVDataTypes(L0)("MAXCOMPONENTS").ToString(), True)
        AddLabelData("Base Type: ", oDVDataTypes(L0)("BASETYPE").ToString(), True)

        '---->Component Data Types
        StrCriteria = "HL7TYPE = " & CommonFunctions.SQuote(oDVDataTypes(L0)("HL7TYPE").ToString())
        ' The component view is rebuilt for each data type and filtered to the current HL7TYPE, so
        ' each section lists only its own components.
        Dim oDVCompTypes As New DataView()
        oDVCompTypes.Table = oVDS.Item(VDSTableIdentifier.EN_ComponentDataTypes)
        oDVCompTypes.RowFilter = StrCriteria : oDVCompTypes.Sort = "Component"
        If oDVCompTypes.Count > 0 Then
          rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 10, 0)
          oDVCompTypes.Sort = "COMPONENT ASC"
          For L1 As Integer = 0 To oDVCompTypes.Count - 1
            AddLabelData("Component " & oDVCompTypes(L1)("COMPONENT").ToString() & " [Type " & oDVCompTypes(L1)("COMPONENTTYPE") & "] ", oDVCompTypes(L1)("DESCRIPTION") & "", True)
          Next
        End If

        '---->Data Type Instructions
        AddLine("")
        rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
        ' Appending "" turns a DBNull into an empty string, so the instructions label is written
        ' only when text is present.
        strText = oDVDataTypes(L0)("Instructions") & ""
        If Len(strText) > 0 Then
          AddLabelData("Default Instructions: ", strText, True) : AddLine("")
        End If
      Next
      Return RTF
    Catch ex As Exception
      SetError(ex.Message())
      Return ""
    End Try
  End Function

  'error information
  Public Property IsError() As Boolean
    Get
      IsError = mIsError
    End Get
    Set(ByVal Value As Boolean)
      Try
        mIsError = Value
      Catch ex As Exception
      End Try
    End Set
  End Property
  Public Property LastError() As String
    Get
      LastError = mLastError
    End Get
    Set(ByVal Value As String)
      Try
        mLastError = Value
        ' Assigning LastError also derives IsError from its length, so setting "" clears both
        ' fields.
        IsError = Len(mLastError) <> 0
      Catch ex As Exception
      End Try
    End Set
  End Property
  ''' <summary>
  ''' Always returns True. Clearing goes through the LastError setter, which also resets IsError.
  ''' </summary>
  Public Function ClearErrors() As Boolean
    LastError = ""
    ClearErrors = True
  End Function
  ''' <summary>
  ''' Always returns True, whatever the message. An empty message leaves the object with no error.
  ''' </summary>
  Friend Function SetError(ByVal sMessage As String) As Boolean
    Dim blnResult As Boolean = True
    Try
      LastError = sMessage
      IsError = (sMessage.Length <> 0)
    Catch ex As Exception
    End Try
    Return blnResult
  End Function

End Class
