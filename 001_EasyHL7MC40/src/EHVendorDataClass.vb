' Manages a folder of HL7 vendor definitions saved as DataSet XML files with embedded schemas.
' HL7_Vendors.nml lists every vendor, and each vendor has one <name>.<version>.nml file holding
' its segment, field, data type, message type and lookup tables. VendorPath selects the folder.
' Validate and OpenDataStore load the list into _HL7VendorsTable only when needed, and
' OpenVendorByID loads one vendor's tables into _HL7VendorDS, which ShadowTable, the cache
' properties and BlankSegmentXML then read. Edits change the in-memory tables first and then
' rewrite the affected tables in the vendor's file, while install, import, export, clone and
' legacy ADODB .zml/.ehv conversion write whole files. Per-segment, per-type and per-lookup
' results are cached in SortedLists that must be evicted when the underlying rows change, and
' failures are reported through LastError and IsError instead of exceptions.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Xml


''' <summary>
''' One instance holds at most one open vendor at a time; _VendorInfo.blnOpened gates every member
''' that reads the vendor's tables, and the vendors list in _HL7VendorsTable is shared by all
''' vendors under VendorPath.
''' </summary>
Friend Class EHVendorDataClass
    '=============================================================
    '==========  MEMBER VARIABLES
    '=============================================================
    Friend VendorDefinitionVersion As String = "1.0"
    '----- classes & objects ----
    Private _VendorInfo As New EHVDC_VendorInformation
    ''' <summary>
    ''' Maps an upper-cased segment name to the XML string built by BlankSegmentXML; entries are
    ''' replaced on a rebuild and dropped by DeleteHL7SegmentField, ClearCachedXMLSegments and
    ''' ClearAll.
    ''' </summary>
    Private _XMLSegmentCache As New SortedList
    ''' <summary>
    ''' Maps an upper-cased data type name to the DataSet built by GetHL7DataTypeFromCache; a name
    ''' that was looked up and not found is stored as a DataSet with no tables, so the miss is
    ''' remembered too.
    ''' </summary>
    Private _VendorDataTypes As New SortedList
    ''' <summary>
    ''' Maps an Integer lookup table ID to the DataSet built by GetHL7LUTables; every key added here
    ''' is an Integer, so lookups must pass the ID as an Integer.
    ''' </summary>
    Private _VendorLUTables As New SortedList
    ''' <summary>
    ''' Maps an upper-cased segment name to a DataSet holding that segment's definition rows and
    ''' field rows, filled by GetSegmentTablesFromCache and reused by BlankSegmentXML.
    ''' </summary>
    Private _SegmentTablesCache As New SortedList
    ''' <summary>
    ''' In-memory copy of the HL7_VENDORS table from HL7_Vendors.nml; nearly every member treats
    ''' zero rows as not yet loaded and calls OpenDataStore before searching it.
    ''' </summary>
    Friend _HL7VendorsTable As New DataTable
    ''' <summary>
    ''' Replaced whole by OpenVendorByID and by ClearAll; ShadowTable hands out its tables by
    ''' reference, so edits made through those tables change this DataSet directly until they are
    ''' written back to the vendor file.
    ''' </summary>
    Friend _HL7VendorDS As New DataSet   ' *** VENDOR DEFINITION DATTSET - HOLDS ALL THE FLESH OF THE NML OR ZML FILES
    '----- CONSTS ----
    Private _VendorPath As String = ""
    ''' <summary>
    ''' Reset at the start of every Validate call and set only when HL7_Vendors.nml is missing, a
    ''' legacy HL7_Vendors.zml exists, and ConvertAllVendors fails.
    ''' </summary>
    Private _NeedsConversion As Boolean = False ' *** NEW FILE FORMAT/STRUCTURE
    ''' <summary>
    ''' The only characters _AlphaNumformat keeps besides the caller's extra characters; every other
    ''' character is dropped from the result.
    ''' </summary>
    Private Const conAlphaNumericValues As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"

    '=============================================================
    '==========  PUBLIC ROUTINES
    '=============================================================
    '*****************************************************************************
    ' ROUTINE: InstallDefaultVendors()
    ' TASK:    Installs the "Default" vendor definitions from the Vendor cache
    '          to the application's default vendor path.
    '          Default vendors are stored in the assemblies resource library as
    '          normal nml text files.
    '*****************************************************************************
    Friend Function InstallDefaultVendors(Optional blnOverWrite As Boolean = False, Optional blnCreateFolder As Boolean = False) As Boolean
        ' Writes the vendors list and the six built-in Default definitions (2.2, 2.3, 2.4, 2.5,
        ' 2.5.1, 2.6) into VendorPath. An exception stops the sequence at that point and leaves
        ' the files already written in place.
        Try
            ' Validate returns True only when HL7_Vendors.nml exists or was just converted from
            ' .zml, so without blnOverWrite an existing store is left untouched.
            If blnOverWrite = False Then
                If Validate() = True Then
                    LastError = "Vendors exist in folder"
                    Return False
                End If
            End If
            If Not _IsFolder(VendorPath) Then
                If blnCreateFolder = False Then
                    LastError = "Invalid vendor path"
                    Return False
                End If
                ' _IsFolder already returns False for an empty path, so this check is what stops
                ' Directory.CreateDirectory from being called with an empty string.
                If Len(VendorPath) = 0 Then
                    LastError = "Invalid vendor path"
                    Return False
                End If
                Directory.CreateDirectory(VendorPath)
                ' Checked again so that a folder that still does not exist after creation is
                ' reported here, not later as a failed WriteXml.
                If Not _IsFolder(VendorPath) Then
                    LastError = "Unable to create VendorPath [" & VendorPath & "]"
                    Return False
                End If
            End If
            ' *** We'll load each of the default vendor definitions from the assembly resource library, replace resource "tokens"
            ' *** with their true values, then save the data as regular NML text file in the vendor path
            ' *** This is a bit of a manual process since the resource data names are 
            ' *** inconsistent with the file names and vendor names in order to maintain backward compatibility
            ' *** with v1.0 of the product.
            ' *********************************************
            ' *** PROCESS THE DEFAULT VENDORS MASTER FILE
            ' *********************************************
            Dim strData As String = Encoding.Default.GetString(My.Resources.NML_HL7_Vendors)
            ' Each resource is raw bytes decoded with the system default code page and then parsed
            ' with its embedded schema. A parse failure gives an empty DataSet with LastError set,
            ' and the table lookups below then fail into the Catch.
            Dim mds As DataSet = LoadDataSetFromXML(strData)
            Dim tarName As String
            Dim rowVendor As DataRow
            Dim tarVendorTable As DataTable = mds.Tables("HL7_Vendors")
            ' Older vendor lists lack DefinitionVersion, so the column is added and every row is
            ' stamped with VendorDefinitionVersion ("1.0"). AcceptChanges then marks the rows
            ' unchanged before the file is written.
            If DataTableColumnExists(mds.Tables("HL7_Vendors"), "DefinitionVersion") = False Then
                tarVendorTable.Columns.Add("DefinitionVersion", System.Type.GetType("System.String", True, True))
                For Each rowVendor In tarVendorTable.Rows
                    rowVendor("DefinitionVersion") = VendorDefinitionVersion
                Next
                tarVendorTable.AcceptChanges()
            End If
            ' Notes is added in the same way and filled with empty strings, so the editors never
            ' read DBNull from a vendor row.
            If DataTableColumnExists(mds.Tables("HL7_Vendors"), "Notes") = False Then
                tarVendorTable.Columns.Add("Notes", System.Type.GetType("System.String", True, True))
                For Each rowVendor In tarVendorTable.Rows
                    rowVendor("Notes") = ""
                Next
                tarVendorTable.AcceptChanges()
            End If
            tarVendorTable = Nothing
            ' VerifyDataSet adds any Notes, DefinitionVersion, DefaultValue or Instructions
            ' columns that are still missing, so every file this class writes carries the columns
            ' the rest of the class reads.
            VerifyDataSet(mds)
            ' The VendorPath setter always appends a trailing backslash, so plain concatenation
            ' gives a valid file path here and everywhere else a file name is built.
            tarName = VendorPath & "HL7_Vendors.nml"
            ' WriteSchema embeds the XSD, so later ReadXml calls with XmlReadMode.ReadSchema
            ' restore the same table names and column types.
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            ' Clear empties the rows of the DataSet just written before mds is pointed at the next
            ' resource's DataSet.
            mds.Clear()
            ' *** THEN IMPORT THE 2.2 THROUGH 2.6 DEFAULT VENDORS
            ' *****************************************************************************
            ' *** DEFAULT V2.2 ***
            tarName = VendorPath & "Default.2.2.nml"
            ' Each version repeats the decode, parse, verify and write steps. The names
            ' Default.<version>.nml match what VendorDataSetFileName builds for a vendor named
            ' Default, so these definitions open like any other vendor.
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_2)
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' *****************************************************************************
            ' *** DEFAULT V2.3 ***
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_3)
            tarName = VendorPath & "Default.2.3.nml"
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' *****************************************************************************
            ' *** DEFAULT V2.4 ***
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_4)
            tarName = VendorPath & "Default.2.4.nml"
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' *****************************************************************************
            ' *** DEFAULT V2.5 ***
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_5)
            tarName = VendorPath & "Default.2.5.nml"
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' *****************************************************************************
            ' *** DEFAULT V2.5.1 ***
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_5_1)
            tarName = VendorPath & "Default.2.5.1.nml"
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' *****************************************************************************
            ' *** DEFAULT V2.6 ***
            strData = Encoding.Default.GetString(My.Resources.NML_Default_2_6)
            tarName = VendorPath & "Default.2.6.nml"
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            mds.WriteXml(tarName, XmlWriteMode.WriteSchema)
            mds.Clear()
            ' LastError is cleared only here, after all seven files have been written.
            LastError = ""
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    '*****************************************************************************
    ' ROUTINE: InstallSingleDefaultVendor()
    ' TASK:    Installs a single, specific "Default" vendor definition to any
    '          selected folder.
    '          Default vendors are stored in the assemblies resource library as
    '          normal nml text files.
    '*****************************************************************************
    Public Function InstallSingleDefaultVendor(sVersion As String, sInstallPath As String, Optional blnOverWrite As Boolean = False, Optional blnCreateFolder As Boolean = False) As Boolean
        ' Works against any folder, not VendorPath. It merges one Default row from the built-in
        ' vendors list into the target folder's HL7_Vendors.nml, creating that file if it is
        ' absent, and writes the matching Default.<version>.nml next to it.
        Try
            Dim tarFileName As String
            Dim mds As DataSet
            Dim strData As String = Encoding.Default.GetString(My.Resources.NML_HL7_Vendors)
            mds = LoadDataSetFromXML(strData)
            VerifyDataSet(mds)
            ' The built-in vendors list is filtered to the row whose Vendor is Default and whose
            ' Version equals the requested version, with the version passed through SQuote before
            ' it is placed in the filter.
            Dim sqlV As String = "Vendor = 'Default' AND Version = " & SQuote(sVersion)
            ' Clone copies only the schema, so dtVendor starts empty and receives just the first
            ' matching row below.
            Dim dtVendor As DataTable = mds.Tables(0).Clone
            Dim V_row() As DataRow = mds.Tables(0).Select(sqlV)
            ' A version with no Default row in the built-in list stops here, before any folder or
            ' file is touched.
            If V_row.GetLength(0) = 0 Then
                SetError("No 'Default' vendor for version " & sVersion.Trim & " found")
                Return False
            End If
            ' Only the first match is imported; Exit For ignores any further matches.
            For Each rowVendor As DataRow In V_row
                dtVendor.ImportRow(rowVendor)
                Exit For
            Next
            ' Renamed so the table matches the HL7_VENDORS name that VendorFileManifest and the
            ' target-file lookups below expect.
            dtVendor.TableName = "HL7_VENDORS"
            If DataTableColumnExists(dtVendor, "DefinitionVersion") = False Then
                dtVendor.Columns.Add("DefinitionVersion", System.Type.GetType("System.String", True, True))
                With dtVendor
                    For Each rowVendor As DataRow In .Rows
                        rowVendor("DefinitionVersion") = VendorDefinitionVersion
                    Next
                    .AcceptChanges()
                End With
            End If
            Dim sGUID As String = dtVendor.Rows(0)("ItemGUID")
            ' The install path is given a trailing backslash so file names can be appended
            ' directly.
            Dim sTar As String = _AddBackSlash(sInstallPath)
            If Not _IsFolder(sTar) Then
                If blnCreateFolder = False Then
                    SetError(BracketIt(sTar) & " not found!")
                    Return False
                Else
                    Directory.CreateDirectory(sTar)
                    If Not _IsFolder(sTar) Then
                        SetError("Error creating folder: " & BracketIt(sTar))
                        Return False
                    End If
                End If
            End If
            Dim hDS As New DataSet
            tarFileName = sTar & "HL7_Vendors.nml"
            ' When the target folder already has a vendors list, the Default row is appended only
            ' if that version is not listed yet. Columns are copied by name and only where the
            ' target table has them, so a list with fewer columns still accepts the row.
            If _IsFile(tarFileName) Then
                hDS.ReadXml(tarFileName, XmlReadMode.ReadSchema)
                If hDS.Tables("HL7_VENDORS").Select(sqlV).GetLength(0) = 0 Then
                    blnOverWrite = True
                    Dim rowNewVendor As DataRow
                    Dim rowVendor As DataRow = dtVendor.Rows(0)
                    rowNewVendor = hDS.Tables("HL7_VENDORS").NewRow
                    For i As Integer = 0 To dtVendor.Columns.Count - 1
                        If DataTableColumnExists(hDS.Tables("HL7_VENDORS"), dtVendor.Columns(i).ColumnName) = True Then
                            rowNewVendor.Item(dtVendor.Columns(i).ColumnName) = rowVendor(i)
                        End If
                    Next
                    hDS.Tables("HL7_VENDORS").Rows.Add(rowNewVendor)
                    hDS.Tables("HL7_VENDORS").AcceptChanges()
                ElseIf blnOverWrite = False Then
                    SetError("Vendor already exists")
                    Return False
                End If
            Else
                ' No vendors list exists yet, so a new one is built around dtVendor alone and
                ' written at once, then written again at the end.
                blnOverWrite = True
                hDS.DataSetName = "EASYHL7VENDORS"
                hDS.Tables.Add(dtVendor)
                hDS.WriteXml(tarFileName, XmlWriteMode.WriteSchema)
            End If
            Dim strVendorData As String = ""
            Dim sTarVendorFile As String = ""
            ' The version is trimmed before matching, so " 2.4 " selects Default.2.4.nml; any
            ' version not listed here leaves strVendorData empty and is reported below.
            Select Case sVersion.Trim
                Case "2.3"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_3)
                    sTarVendorFile = sTar & "Default.2.3.nml"
                Case "2.2"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_2)
                    sTarVendorFile = sTar & "Default.2.2.nml"
                Case "2.4"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_4)
                    sTarVendorFile = sTar & "Default.2.4.nml"
                Case "2.5"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_5)
                    sTarVendorFile = sTar & "Default.2.5.nml"
                Case "2.5.1"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_5_1)
                    sTarVendorFile = sTar & "Default.2.5.1.nml"
                Case "2.6"
                    strVendorData = Encoding.Default.GetString(My.Resources.NML_Default_2_6)
                    sTarVendorFile = sTar & "Default.2.6.nml"
            End Select
            If strVendorData.Length = 0 Then
                SetError("No 'Default' vendor for version " & sVersion.Trim & " found")
                Return False
            End If
            ' *** NOW INSTALL THE SPECIFIC "DEFAULT" VENDOR DEFINITION DATASET
            Dim ds As DataSet
            ' The definition file is verified and written first. The vendors list is then verified
            ' and rewritten, so both files carry the columns that VerifyDataSet adds.
            ds = LoadDataSetFromXML(strVendorData)
            VerifyDataSet(ds)
            ds.WriteXml(sTarVendorFile, XmlWriteMode.WriteSchema)
            sTarVendorFile = sTar & "HL7_Vendors.nml"
            VerifyDataSet(hDS)
            hDS.WriteXml(sTarVendorFile, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removes the field rows with number intFieldToDelete from one segment, closes the gap in the
    ''' numbering, and writes the fields table back to the open vendor's file.
    ''' </summary>
    Friend Function DeleteHL7SegmentField(strSegmentName As String, intFieldToDelete As Integer) As Boolean
        Try
            ' ************************************************************************************
            ' *** THIS COULD HAVE PROFOUND CONSEQUENCES IF A FIELD DEFINITION THAT HAS AN
            ' *** ASSOCIATED *USER DEFINED* LOOKUP TABLE IS DELETED FROM THE SEGMENT.
            ' ************************************************************************************

            ' *** COMPLETELY REMOVES THE FIELD DEFINITION FROM THE SPECIFIC SEGMEET DEFINITION
            ' *** AND RENUMBERES THE FIELDS TO ACCOUNT FOR THE DELETION
            ClearErrors()
            If Not VendorInfo.blnOpened Then
                SetError("No vendor is open")
                Return False
            End If
            ' Both caches for this segment are evicted first, so the next
            ' GetSegmentTablesFromCache or BlankSegmentXML call rebuilds from the edited rows;
            ' cached entries for other segments are kept.
            If SegmentTableIsCached(strSegmentName) Then
                _SegmentTablesCache.Remove(strSegmentName.ToUpper)
            End If
            If SegmentXMLIsCached(strSegmentName) Then
                _XMLSegmentCache.Remove(strSegmentName.ToUpper)
            End If
            Dim strFilter As String = "Segment = " & SQuote(strSegmentName) & " And FieldNumber = " & intFieldToDelete.ToString
            ' ShadowTable returns the live HL7_ELEMENTDEFINITIONS table of _HL7VendorDS, so the
            ' removals below change the open vendor directly.
            Dim tarTable As DataTable = Me.ShadowTable(VDSTableIdentifier.EN_Fields)
            Dim tarRows() As DataRow = tarTable.Select(strFilter)
            ' Zero matches is not an error: the renumbering still runs and the file is still
            ' rewritten.
            If tarRows.GetLength(0) > 0 Then
                For i As Integer = 0 To tarRows.GetLength(0) - 1
                    tarTable.Rows.Remove(tarRows(i))
                Next
                tarTable.AcceptChanges()
            End If
            strFilter = "Segment = " & SQuote(strSegmentName)
            ' The remaining rows are taken in FieldNumber order and numbered 1, 2, 3 and so on.
            ' With fields 1 to 5 and field 3 deleted, old fields 4 and 5 become 3 and 4, so
            ' numbering stays contiguous from 1.
            Dim mRows() As DataRow = tarTable.Select(strFilter, "FieldNumber")
            Dim fCount As Integer = 1
            For Each rowField As DataRow In mRows
                rowField("FieldNumber") = fCount
                fCount += 1
            Next
            tarTable.AcceptChanges()

            ' The file is read again and only its fields table is swapped for a copy of the edited
            ' one, so the other tables are saved as they are on disk, not as they are in memory.
            Dim strTarFileName As String = MyVDSFileName
            Dim tarDS As New DataSet
            tarDS.ReadXml(strTarFileName, XmlReadMode.ReadSchema)
            tarDS.Tables.Remove(tarTable.TableName)
            tarDS.Tables.Add(tarTable.Copy)
            tarDS.WriteXml(strTarFileName, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function
    '*****************************************************************************
    ' ROUTINE: HL7LUTableExists()
    ' TASK:    BOOLEAN flag identifying whether a specific Look-Up table and its data
    '          exits within the vendor.
    '          Table exists if it's found in the DataSet's HL7_LUTABLENAMES table
    '*****************************************************************************
    Friend Function HL7LUTableExists(intTableID As Integer) As Boolean
        ' With Option Strict Off, the DataView row count converts to Boolean: 0 gives False and
        ' any positive count gives True.
        Try
            Dim dv As New DataView
            dv.Table = Me.ShadowTable(VDSTableIdentifier.EN_TableNames)
            dv.RowFilter = "TableID = " & intTableID.ToString
            Return dv.Count
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function RemoveHL7LUTable(intTableID As Integer) As Boolean
        ' The table is removed from memory first, and nothing is written if that fails. The file
        ' is then read, its HL7_LUTABLES and HL7_LUTABLENAMES tables are replaced by copies of the
        ' in-memory ones, and its other tables are kept as stored on disk.
        Try
            If RemoveHL7LUTableFromMemory(intTableID) = False Then Return False
            Dim tarDS As New DataSet
            Dim strTarFileName As String = VendorDataSetFileName(VendorInfo.VendorName, VendorInfo.VendorVersion)
            tarDS.ReadXml(strTarFileName, XmlReadMode.ReadSchema)
            tarDS.Tables.Remove(tarDS.Tables("HL7_LUTABLES"))
            tarDS.Tables.Remove(tarDS.Tables("HL7_LUTABLENAMES"))
            tarDS.Tables.Add(_HL7VendorDS.Tables("HL7_LUTABLENAMES").Copy)
            tarDS.Tables.Add(_HL7VendorDS.Tables("HL7_LUTABLES").Copy)
            tarDS.WriteXml(strTarFileName, XmlWriteMode.WriteSchema)
            tarDS = Nothing
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function RemoveHL7LUTableFromMemory(intTableID As Integer) As Boolean
        Try
            If Not VendorInfo.blnOpened Then
                SetError("No vendor is open")
                Return False
            End If
            ' The cached lookup DataSet for this ID is dropped so that GetHL7LUTables cannot
            ' return the deleted data later.
            With _VendorLUTables
                If .IndexOfKey(intTableID) >= 0 Then
                    _VendorLUTables.Remove(intTableID)
                End If
            End With
            Dim rows() As DataRow
            ' Both the name row and every detail row with this TableID are removed. Select returns
            ' a separate array, so removing rows while looping over it does not disturb the loop.
            rows = ShadowTable(VDSTableIdentifier.EN_TableNames).Select("TableID = " & intTableID.ToString)
            For i As Integer = 0 To rows.Length - 1
                ShadowTable(VDSTableIdentifier.EN_TableNames).Rows.Remove(rows(i))
            Next
            ShadowTable(VDSTableIdentifier.EN_TableNames).AcceptChanges()
            rows = ShadowTable(VDSTableIdentifier.EN_TableDetails).Select("TableID = " & intTableID.ToString)
            For i As Integer = 0 To rows.Length - 1
                ShadowTable(VDSTableIdentifier.EN_TableDetails).Rows.Remove(rows(i))
            Next
            ShadowTable(VDSTableIdentifier.EN_TableDetails).AcceptChanges()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function GetHL7LUTables(intTableID As Integer, Optional blnRefreshAll As Boolean = False) As DataSet
        ' Returns a DataSet named HL7LOOKUPTABLE holding the lookup table's name rows and detail
        ' rows for one ID. The result is served from the cache whenever possible.
        Try
            If Not VendorInfo.blnOpened Then
                SetError("No vendor is open")
                Return New DataSet
            End If
            ' blnRefreshAll clears the whole lookup cache, not just this ID, and then rebuilds
            ' this ID from the vendor tables.
            If blnRefreshAll = True Then
                _VendorLUTables.Clear()
            Else
                With _VendorLUTables
                    If .IndexOfKey(intTableID) >= 0 Then
                        GetHL7LUTables = CType(.Item(intTableID), DataSet)
                        Exit Function
                    End If
                End With
            End If
            Dim mds As New DataSet
            Dim tarTable As DataTable
            mds.DataSetName = "HL7LOOKUPTABLE"
            ' CloneDataTable returns detached copies, so callers who edit the returned DataSet do
            ' not change the vendor's tables.
            tarTable = CloneDataTable(Me.ShadowTable(VDSTableIdentifier.EN_TableNames), "TableID = " & CStr(intTableID))
            ' An unknown ID returns an empty DataSet and is not cached, so a later call searches
            ' the tables again.
            If tarTable.Rows.Count = 0 Then
                SetError("Table ID " & BracketIt(intTableID.ToString) & " does not exist in this vendor definition")
                mds = New DataSet
                Return mds
            End If
            mds.Tables.Add(tarTable)
            tarTable = CloneDataTable(Me.ShadowTable(VDSTableIdentifier.EN_TableDetails), "TableID = " & CStr(intTableID))
            mds.Tables.Add(tarTable)
            ' Only successful builds are cached; a later call for the same ID without refresh
            ' returns this same DataSet instance.
            _VendorLUTables.Add(intTableID, mds)
            Return mds
        Catch
            Dim mds As New DataSet
            Return mds
        End Try
    End Function
    '*****************************************************************************
    ' ROUTINE: RemoveDataType
    ' TASK:    REMOVES A DATATYPE DEFINITION FROM A VENDOR DEFINITION
    '          Also removes all related DataTypeComponent entries in the vendor
    '          definition. Updates the vendor definition file with the change.
    '*****************************************************************************
    Friend Function RemoveDataType(strDataType As String) As Boolean
        ' Follows the same pattern as RemoveHL7LUTable: memory first, then the file's
        ' HL7_DATATYPECOMPONENTS and HL7_DATATYPEDEFINITIONS tables are replaced by copies of the
        ' in-memory ones.
        Try
            If Not RemoveDataTypeFromMemory(strDataType) Then Return False
            Dim tarDS As New DataSet
            Dim strTarFileName As String = VendorDataSetFileName(VendorInfo.VendorName, VendorInfo.VendorVersion)
            tarDS.ReadXml(strTarFileName, XmlReadMode.ReadSchema)
            tarDS.Tables.Remove(tarDS.Tables("HL7_DATATYPECOMPONENTS"))
            tarDS.Tables.Remove(tarDS.Tables("HL7_DATATYPEDEFINITIONS"))
            tarDS.Tables.Add(_HL7VendorDS.Tables("HL7_DATATYPEDEFINITIONS").Copy)
            tarDS.Tables.Add(_HL7VendorDS.Tables("HL7_DATATYPECOMPONENTS").Copy)
            tarDS.WriteXml(strTarFileName, XmlWriteMode.WriteSchema)
            tarDS = Nothing
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    '*****************************************************************************
    ' ROUTINE: HL7DataTypeExists()
    ' TASK:    Returns a BOOLEAN flag indicating whether or not a specific datatype
    '          is defined in the open vendor definition.
    '*****************************************************************************
    Friend Function HL7DataTypeExists(strDataType As String) As Boolean
        Try
            If Not VendorInfo.blnOpened Then
                SetError("No vendor is open")
                Return False
            End If
            ' Matches the HL7Type column exactly; the view count converts to Boolean in the same
            ' way as in HL7LUTableExists.
            Dim strFilter As String = "HL7Type = " & SQuote(strDataType)
            Dim DTview As New DataView
            DTview.Table = ShadowTable(VDSTableIdentifier.EN_DataTypes)
            DTview.RowFilter = strFilter
            Return DTview.Count
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    '*****************************************************************************
    ' ROUTINE: RemoveDataTypeFromMemory()
    ' TASK:    Removes a datatype definition from memory
    '*****************************************************************************
    Friend Function RemoveDataTypeFromMemory(strDataType As String) As Boolean
        Try
            ' The cache is evicted before the existence check, so a stale cached DataSet,
            ' including a cached miss, is dropped even when the type has no rows.
            If _VendorDataTypes.IndexOfKey(strDataType.ToUpper) >= 0 Then _VendorDataTypes.Remove(strDataType.ToUpper)
            ' A type with no definition rows counts as already removed, and True is returned.
            If Not HL7DataTypeExists(strDataType) Then Return True
            If Not VendorInfo.blnOpened Then
                SetError("No vendor is open")
                Return False
            End If
            Dim rows() As DataRow
            rows = ShadowTable(VDSTableIdentifier.EN_DataTypes).Select("HL7Type = " & SQuote(strDataType))
            For i As Integer = 0 To rows.Length - 1
                ShadowTable(VDSTableIdentifier.EN_DataTypes).Rows.Remove(rows(i))
            Next
            ShadowTable(VDSTableIdentifier.EN_DataTypes).AcceptChanges()
            ' Component rows share the HL7Type key, so every component of the type is removed
            ' along with its definition.
            rows = ShadowTable(VDSTableIdentifier.EN_ComponentDataTypes).Select("HL7Type = " & SQuote(strDataType))
            For i As Integer = 0 To rows.Length - 1
                ShadowTable(VDSTableIdentifier.EN_ComponentDataTypes).Rows.Remove(rows(i))
            Next
            ShadowTable(VDSTableIdentifier.EN_ComponentDataTypes).AcceptChanges()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    'NOTE: this routine accepts only alphanumeric values
    '      cExtraChrs allows you to pass in extra chars for
    '      the routine to accept as part of the resultant string
    '      for example to exclude the decimal point from a string
    '      that's "Alphanumerified" pass "."
    Private Function _AlphaNumformat(x As String, Optional cExtraChrs As String = "") As String
        Try
            Dim lngLen As Integer
            Dim i As Integer
            Dim strRV As String = ""
            Dim strCurrentChr As String
            Dim sExtraChrs As String = cExtraChrs & "" ' *** MAKE SURE THIS IS NOT A "NULL"
            lngLen = Len(x)
            ' Each character is kept only if it appears in the allowed set, and kept characters
            ' stay in their original order: "Acme/Lab:1" becomes "AcmeLab1". An empty input gives
            ' an empty result, and any exception returns the input unchanged.
            For i = 1 To lngLen
                strCurrentChr = Mid(x, i, 1)
                If InStr(conAlphaNumericValues & sExtraChrs, strCurrentChr) > 0 Then
                    strRV = strRV & strCurrentChr
                End If
            Next
            _AlphaNumformat = strRV
        Catch ex As Exception
            _AlphaNumformat = x
        End Try
    End Function
    '*****************************************************************************
    ' ROUTINE: FileTitleSafeString()
    ' TASK:    Converts any string to a safe name suitable for file system storage
    '*****************************************************************************
    Friend Function FileTitleSafeString(strValue As String) As String
        ' Keeps letters, digits and the listed punctuation, then trims the result: "Acme Lab/2.5 "
        ' becomes "Acme Lab2.5". Callers treat an empty result as an invalid vendor name because
        ' no file name can be built from it.
        Try
            ' *** CONVERT TO A SAFE STRING FOR USE AS A FILENAME
            Return _AlphaNumformat(strValue, " .,?<>('$@!)-_+=^&~`").Trim
        Catch ex As Exception
            Return strValue
        End Try
    End Function
    Friend Function VendorFileManifest(sFilename As String) As DataSet
        ' Loads any vendor file and accepts it only if it contains a table named HL7_VENDORS,
        ' compared case-insensitively, which is the layout ExportVendor writes.
        Try
            Dim mds As New DataSet
            ClearErrors()
            If _IsFile(sFilename) = False Then
                SetError(sFilename & " not found")
                Return mds
            End If
            mds.ReadXml(sFilename, XmlReadMode.ReadSchema)
            ' Fewer than five tables only records a message. The file is still accepted if
            ' HL7_VENDORS is present, and the message then stays in LastError.
            If mds.Tables.Count < 5 Then
                SetError("Invalid file format.")
            End If
            For Each tab As DataTable In mds.Tables
                If tab.TableName.ToUpper = "HL7_VENDORS" Then
                    Return mds
                End If
            Next
            SetError("Invalid EasyHL7 Vendor definition file")
            Return New DataSet
        Catch ex As Exception
            SetError(ex.Message)
            Return New DataSet
        End Try
    End Function
    Friend Function DeleteAVendorPermanently(sVendorID As String) As Boolean
        Try
            ' *****************************************************************************
            ' *** ROUTINE COMPLETELY ERADICATES A VENDOR DEFINTION FROM AN EXISTING
            ' *** VENDOR DATASTORE. IT IS USED MAINLY FOR DEBUGGING AND IS NOT CALLED
            ' *** SOLELY BY THE APPLICATION'S UI. INTERNAL USE
            ' *****************************************************************************
            If Not Validate() Then Return False
            ' Zero rows means the vendors list has not been read yet, so it is loaded before the
            ' search.
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            If Len(sVendorID) = 0 Then
                SetError("Invalid vendor id")
                Return False
            End If
            ' Refusing when fewer than two vendors remain means the rewritten HL7_Vendors.nml
            ' always keeps at least one row.
            If _HL7VendorsTable.Rows.Count < 2 Then
                SetError("You cannot use this method to completely 'empty' a vendor data store")
                Return False
            End If
            Dim Vendor As String = VendorInfo.VendorGUID
            Dim sqlV As String = "ItemGUID = " & SQuote(sVendorID)
            Dim vRec() As DataRow = _HL7VendorsTable.Select(sqlV)
            If vRec.GetLength(0) = 0 Then
                SetError("Vendor ID: " & BracketIt(sVendorID) & " not found")
                Return False
            End If
            ' ItemGUID is expected to be unique; two matching rows stop the delete instead of
            ' guessing which row to remove.
            If vRec.GetLength(0) > 1 Then
                SetError("Vendor ID: " & BracketIt(sVendorID) & " occurs more than 1 time.")
                Return False
            End If
            ' The definition file name is built from the row before the row is removed. It follows
            ' the same safe-title pattern as VendorDataSetFileName but skips that method's version
            ' check.
            Dim tarVendorNMLFilename As String = VendorPath & FileTitleSafeString(vRec(0)("Vendor")) & "." & vRec(0)("Version") & ".nml"
            _HL7VendorsTable.Rows.Remove(vRec(0))
            _HL7VendorsTable.AcceptChanges()
            Dim ds As New DataSet
            ds.DataSetName = "EASYHL7VENDORS"
            ds.Tables.Add(_HL7VendorsTable.Copy())
            ' A missing definition file is not an error. If the file cannot be deleted, the method
            ' returns with the row already gone from memory and HL7_Vendors.nml not rewritten.
            If _IsFile(tarVendorNMLFilename) = True Then
                File.Delete(tarVendorNMLFilename)
                If _IsFile(tarVendorNMLFilename) = True Then
                    SetError("Error removing vendor data")
                    Return False
                End If
            End If
            tarVendorNMLFilename = VendorPath & "HL7_Vendors.nml"
            ds.WriteXml(tarVendorNMLFilename, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function RemoveVendorFromMemory(sVendorID As String) As Boolean
        ' Only the in-memory vendors list changes, and nothing is written. An ID that is not
        ' present returns True, so callers can use this to make sure a vendor is absent.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            Dim sqlV As String = "ItemGUID = " & SQuote(sVendorID)
            Dim vRec() As DataRow = _HL7VendorsTable.Select(sqlV)
            If vRec.GetLength(0) = 0 Then
                Return True
            End If
            ' Only the first matching row is removed.
            _HL7VendorsTable.Rows.Remove(vRec(0))
            _HL7VendorsTable.AcceptChanges()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function ImportVendor(sFileName As String, Optional blnOverWrite As Boolean = False) As Boolean
        ' Checks the store and loads the vendors list, reads and checks the import file, adds the
        ' vendor row in memory, writes HL7_Vendors.nml, and finally writes the vendor's own
        ' definition file.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            ClearErrors()
            ' *** NOW LOAD AND VALIDATE THE IMPORT FILE MANIFEST
            Dim sources As DataSet
            ' VendorFileManifest returns an empty DataSet for a missing or invalid file, and that
            ' is treated as failure with LastError already set.
            sources = VendorFileManifest(sFileName)
            If sources.Tables.Count = 0 Then Return False
            ' *** CREATE A NEW DATASET TO HOLD THE IMPORT VENDOR MANIFEST
            Dim importDS As New DataSet
            importDS.DataSetName = "HL7VENDORDATA"
            ' *** THEN LOAD THE IMPORT FILE INTO THE vDATA DATASET.
            ' *** MAKE SURE THE LOAD WAS SUCCESSFUL AND THAT WE HAVE AN HL7 VENDOR TABLE 
            ' *** THEN, STRIP OUT THE VENDOR TABLE FROM THE VDATA AND ADD THE VENDOR DETAILS
            ' *** TO THE VENDOR SUMMARY TABLE AND SAVE IT TO DISK
            Dim vRec As DataTable
            ' The single-row HL7_VENDORS table is copied out and removed from the loaded set, so
            ' importDS ends up with only the definition tables that belong in the vendor's own
            ' file.
            vRec = sources.Tables("HL7_VENDORS").Copy
            sources.Tables.Remove(sources.Tables("HL7_VENDORS"))
            ' *** NOW COPY ALL THE REMAINING TABLES INTO THE IMPORT VENDOR MANIFEST
            Dim this_tab As DataTable
            For Each this_tab In sources.Tables
                If this_tab.TableName.ToUpper <> "HL7_VENDORS" Then
                    Dim cloned_tab As DataTable = this_tab.Copy
                    importDS.Tables.Add(cloned_tab)
                End If
            Next
            ' Name, version and GUID come from the first vendor row. A Vendor value that
            ' FileTitleSafeString reduces to nothing is rejected because no file name can be built
            ' from it.
            Dim strVendor As String = vRec.Rows(0)("Vendor")
            Dim strFileTitle As String = FileTitleSafeString(strVendor)
            Dim strVersion As String = vRec.Rows(0)("Version")
            Dim strGUID As String = vRec.Rows(0)("ItemGUID")
            If Len(strFileTitle) = 0 Then
                SetError("Invalid vendor name: " & BracketIt(strVendor))
                Return False
            End If
            If Not IsValidVersionNumber(strVersion) Then Return False
            ' An existing name and version is refused unless blnOverWrite is set. A new name and
            ' version whose GUID is already in use is refused, because ItemGUID identifies vendors
            ' everywhere in this class.
            If VendorExists(strVendor, strVersion) Then
                If blnOverWrite = False Then
                    SetError("There is already a vendor named " & BracketIt(strVendor) & " with version " & BracketIt(strVersion))
                    Return False
                End If
            Else
                ' *** JUST TO MAKE SURE THAT THE VENDOR DOES NOT ALREAD HAVE THE SAME GUID
                If VendorExists(strGUID) Then
                    vRec.Rows(0)("ItemGUID") = System.Guid.NewGuid.ToString
                    vRec.AcceptChanges()
                    SetError("Data ERROR. Duplicate Vendor GUID key exists. Contact Customer Service")
                    Return False
                End If
            End If
            ' *** FORCE THE REMOVAL OF THE VENDOR FROM MEMORY IF IT EXISTS
            If RemoveVendorFromMemory(strGUID) = False Then Return False
            ' *** ADD THE VENDOR TO THE HL7_VENDORS IN-MEMORY DATATABLE
            Dim vRow As DataRow
            ' Any row carrying the import's GUID was removed just before this. The import row is
            ' then added by copying only the columns both tables share, matched by name.
            vRow = _HL7VendorsTable.NewRow
            With vRec
                For i As Integer = 0 To .Columns.Count - 1
                    If DataTableColumnExists(_HL7VendorsTable, .Columns(i).ColumnName) = True Then
                        vRow.Item(.Columns(i).ColumnName) = .Rows(0).Item(i)
                    End If
                Next
                _HL7VendorsTable.Rows.Add(vRow)
                _HL7VendorsTable.AcceptChanges()
            End With
            ' *** BUILD A NEW DATASET AND ADD THE VENDORS DATA TO IT THEN 
            ' *** SAVE THE HL7_Vendors.NML DATA FILE TO DISK
            Dim vds As New DataSet
            ' The whole vendors list is rewritten from memory. The definition file is then written
            ' as <safe title>.<version>.nml, replacing any file for the same name and version.
            vds.DataSetName = "EASYHL7VENDORS"
            vds.Tables.Add(_HL7VendorsTable.Copy)
            Dim strTarFileName As String = VendorPath & "HL7_Vendors.nml"
            vds.WriteXml(strTarFileName, XmlWriteMode.WriteSchema)
            ' *** SAVE THE FULL VENDOR DATA SET INFO IN A NEW XML FILE
            strTarFileName = VendorPath & strFileTitle & "." & strVersion & ".nml"
            importDS.WriteXml(strTarFileName, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function ExportVendor(strVendorID As String, strFileName As String) As Boolean
        ' Produces a single file holding the vendor's definition tables plus its own one-row
        ' HL7_VENDORS table, which is the layout VendorFileManifest and ImportVendor accept.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            ClearErrors()
            If Not VendorExists(strVendorID) Then
                SetError("Vendor ID " & BracketIt(strVendorID) & " not found")
                Return False
            End If
            ' The vendor's row is copied into a detached table named HL7_VENDORS; its Vendor and
            ' Version then give the source file name in the same way VendorDataSetFileName builds
            ' it.
            Dim rec As DataTable = CloneDataTable(_HL7VendorsTable, "ItemGUID = " & SQuote(strVendorID))
            rec.TableName = "HL7_VENDORS"
            Dim outDS As DataSet
            Dim strFileTitle As String = FileTitleSafeString(rec.Rows(0)("Vendor"))
            Dim strVersion As String = rec.Rows(0)("Version")
            Dim strVendorFileName As String = VendorPath & strFileTitle & "." & strVersion & ".nml"
            If Not _IsFile(strVendorFileName) Then
                SetError("Error loading vendor data file: " & strVendorFileName)
                Return False
            End If
            outDS = New DataSet
            outDS.ReadXml(strVendorFileName, XmlReadMode.ReadSchema)
            If outDS.Tables.Count = 0 Then
                SetError("Error loading vendor data file: " & strVendorFileName)
                Return False
            End If
            outDS.Tables.Add(rec)
            ' Any existing output file is deleted first, so a missing file after WriteXml can be
            ' reported as a failure.
            If _IsFile(strFileName) = True Then File.Delete(strFileName)
            outDS.WriteXml(strFileName, XmlWriteMode.WriteSchema)
            If Not _IsFile(strFileName) Then
                SetError("Error creating output file!")
                Return False
            End If
            ClearErrors()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    ' *****************************************************************************************************
    ' *** FUNCTIONS USED TO WORK WITH THE VendorData DataSet
    ' *****************************************************************************************************
    Default Friend ReadOnly Property ShadowTable(enTableID As VDSTableIdentifier) As DataTable
        Get
            ' Because this is the Default property, Me(EN_Fields) means the same as
            ' ShadowTable(EN_Fields). The tables returned belong to _HL7VendorDS and are not
            ' copies. Nothing means an invalid store, no open vendor or an unknown identifier, and
            ' LastError is set in each case.
            Try
                If Not Validate() Then Return Nothing
                If _HL7VendorsTable.Rows.Count = 0 Then
                    If Not OpenDataStore() Then Return Nothing
                End If
                ' The vendors list is available without an open vendor; every other table needs
                ' one.
                If enTableID = VDSTableIdentifier.EN_VendorsTable Then
                    Return _HL7VendorsTable
                End If
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor is open")
                    Return Nothing
                End If
                Select Case enTableID
                    Case VDSTableIdentifier.EN_ComponentDataTypes
                        Return _HL7VendorDS.Tables("HL7_DATATYPECOMPONENTS")
                    Case VDSTableIdentifier.EN_DataTypes
                        Return _HL7VendorDS.Tables("HL7_DATATYPEDEFINITIONS")
                    Case VDSTableIdentifier.EN_Fields
                        Return _HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
                    Case VDSTableIdentifier.EN_MsgTypes
                        Return _HL7VendorDS.Tables("HL7_MSGTYPEDEFINITIONS")
                    Case VDSTableIdentifier.EN_Segments
                        Return _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
                    Case VDSTableIdentifier.EN_TableDetails
                        Return _HL7VendorDS.Tables("HL7_LUTABLES")
                    Case VDSTableIdentifier.EN_TableNames
                        Return _HL7VendorDS.Tables("HL7_LUTABLENAMES")
                    Case Else
                        SetError("Invalid DataSet Identifier: " & enTableID.ToString)
                        Return Nothing
                End Select
            Catch ex As Exception
                SetError(ex.Message)
                Return Nothing
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Named alias of the default ShadowTable property.
    ''' </summary>
    Friend ReadOnly Property Item(enTableID As VDSTableIdentifier) As DataTable
        Get
            Return ShadowTable(enTableID)
        End Get
    End Property
    ''' <summary>
    ''' With no filter the whole table, rows included, is copied. With a filter, only the schema is
    ''' cloned and the matching rows are imported, so the result never shares rows with dtFrom.
    ''' </summary>
    Public Function CloneDataTable(dtFrom As DataTable, Optional strFilter As String = "") As DataTable
        Dim dtTo As DataTable
        Dim rows() As DataRow
        Dim row As DataRow
        Try
            If strFilter.Length = 0 Then
                Return dtFrom.Copy
            End If
            dtTo = dtFrom.Clone
            rows = dtFrom.Select(strFilter)
            Dim i As Integer = 0
            For Each row In rows
                dtTo.ImportRow(row)
                i += 1
            Next
            ' ImportRow keeps each row's state, so AcceptChanges marks the imported rows Unchanged
            ' and the copy carries no pending edits.
            If i > 0 Then
                dtTo.AcceptChanges()
            End If
            Return dtTo
        Catch ex As Exception
            ' On failure an empty table with the source's columns is returned, so edits to the
            ' result never reach the source.
            If dtFrom Is Nothing Then Return Nothing
            Return dtFrom.Clone()
        End Try
    End Function
    Friend Function IsValidVersionNumber(sVersion As String) As Boolean
        Try
            ' *** VALIDATES THAT VSERSION NUMBERS HAVE FEW THE TWO SUPPORTED FORMATS N.N or N.N.N
            ClearErrors()
            ' LastError is cleared first. The version must be n.n or n.n.n with single digits,
            ' each checked with IsNumeric: "2.5" and "2.5.1" pass, "2.10" fails on its length of
            ' 4, and "2,5" fails on the separator check.
            If sVersion.Length <> 3 And sVersion.Length <> 5 Then
                SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                Return False
            End If
            Select Case sVersion.Length
                Case 3
                    If Mid(sVersion, 2, 1) <> "." Then
                        SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                        Return False
                    End If
                    If Not IsNumeric(Mid(sVersion, 1, 1)) Or Not IsNumeric(Mid(sVersion, 3, 1)) Then
                        SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                        Return False
                    End If
                Case 5
                    If Mid(sVersion, 2, 1) <> "." Or Mid(sVersion, 4, 1) <> "." Then
                        SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                        Return False
                    End If
                    If Not IsNumeric(Mid(sVersion, 1, 1)) Or Not IsNumeric(Mid(sVersion, 3, 1)) Or Not IsNumeric(Mid(sVersion, 5, 1)) Then
                        SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                        Return False
                    End If
                Case Else
                    SetError("Invalid HL7 Version " & BracketIt(sVersion) & ". Versions must be formatted either n.n or n.n.n")
                    Return False
            End Select
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function CloneVendor(strVendorIdToClone As String, strNewVendorName As String, strNewVendorVersion As String, strNewVendorDescription As String) As Boolean
        ' Copies an existing vendor under a new GUID, name, version and description. The copy gets
        ' its own vendors-list row and a definition file in which every row has a new ItemGUID.
        Try
            If Not Validate() Then Return False
            ClearErrors()
            Dim newVendorID As String = System.Guid.NewGuid.ToString
            Dim newVendorName As String = strNewVendorName.Trim
            Dim newVendorFileTitle As String = FileTitleSafeString(newVendorName)
            Dim newVendorVersion As String = strNewVendorVersion.Trim
            Dim newVendorDescription As String = strNewVendorDescription.Trim
            Dim curVendorName As String = ""
            Dim curVendorVersion As String = ""
            ' *** SOME BASIC VALIDTION OF PASSED PARAMETERS
            If IsValidVersionNumber(newVendorVersion) = False Then Return False
            ' Both the trimmed name and its file-safe form must be non-empty: "///" is non-empty
            ' but has no safe characters.
            If newVendorName.Length = 0 Then
                SetError("Invalid vendor name " & BracketIt(newVendorName))
                Return False
            End If
            If newVendorFileTitle.Length = 0 Then
                SetError("Invalid vendor name " & BracketIt(newVendorName))
                Return False
            End If
            If newVendorDescription.Length = 0 Then
                SetError("Vendor description is required")
                Return False
            End If
            ' *** MAKE SURE THAT THERE IS NO OTHER VENDOR WITH THIS NAME AND VERSION
            If VendorExists(strNewVendorName, strNewVendorVersion) = True Then
                SetError("A Vendor definition named " & SQuote(strNewVendorName) & " with Version " & SQuote(strNewVendorVersion) & " already exists")
                Return False
            End If
            ' *******************************************************
            ' *** VERIFY THAT THE VENDOR CAN BE CLONED
            ' *******************************************************
            If VendorExists(strVendorIdToClone) = False Then
                SetError("Vendor ID " & SQuote(strVendorIdToClone) & " not found")
                Return False
            End If
            ' VendorExists has already confirmed the ID; selecting again gives the row whose
            ' columns are copied into the new row.
            Dim sqlV As String = "ItemGUID = " & SQuote(strVendorIdToClone)
            Dim vRows() As DataRow = _HL7VendorsTable.Select(sqlV)
            If vRows.GetLength(0) = 0 Then
                SetError("Vendor ID " & SQuote(strVendorIdToClone) & " not found")
                Return False
            End If
            ' *******************************************************
            ' *** CLONE THE VENDOR'S DEFINTION FOR THE NEW IDENTITY
            ' *******************************************************
            Dim vRec As DataRow
            ' All columns are copied by position, and then the identity columns are overwritten
            ' with the new GUID, name, version and description; Exit For stops after the first
            ' match.
            For Each vRec In vRows
                curVendorName = vRec("Vendor")
                curVendorVersion = vRec("Version")
                Dim newRecord As DataRow = _HL7VendorsTable.NewRow
                For i As Integer = 0 To _HL7VendorsTable.Columns.Count - 1
                    newRecord(i) = vRec(i)
                Next
                ' *** SET THE NEW VENDOR METADATA
                newRecord("ItemGUID") = newVendorID
                newRecord("Vendor") = newVendorName
                newRecord("Version") = newVendorVersion
                newRecord("Description") = newVendorDescription
                _HL7VendorsTable.Rows.Add(newRecord)
                _HL7VendorsTable.AcceptChanges()
                Exit For
            Next
            ' ** CREATE A NEW DATASET FOR THE VENDOR SUMMARY DATA
            Dim ds As New DataSet
            ds.DataSetName = "EASYHL7VENDORS"
            ds.Tables.Add(_HL7VendorsTable.Copy)
            ' The source definition is found by the source vendor's safe title and version. The
            ' new row is already in memory at this point, so a missing file leaves it there
            ' without writing the vendors list.
            Dim cloneFileName As String = VendorPath & FileTitleSafeString(curVendorName) & "." & curVendorVersion & ".nml"
            If Not _IsFile(cloneFileName) Then
                SetError("Error locating datasource for " & curVendorName & " version " & curVendorVersion)
                Return False
            End If
            ' *** LOAD THE CLONE INTO A TEMPORARY DATAEST AND THEN 
            ' *** MUNGE IT TO ACCEPT THE IDENTITY CHANGES
            Dim ods As New DataSet
            ods.ReadXml(cloneFileName, XmlReadMode.ReadSchema)
            ' Every row of every table receives the new Vendor and Version and a fresh ItemGUID,
            ' so no row of the clone shares a GUID with the source. A table lacking any of those
            ' three columns throws, and the method returns False before anything is written.
            Dim nds As DataSet = ods.Copy
            For i As Integer = 0 To nds.Tables.Count - 1
                With nds.Tables(i)
                    For Each DRow As DataRow In .Rows
                        DRow("Vendor") = newVendorName
                        DRow("Version") = newVendorVersion
                        DRow("ItemGUID") = System.Guid.NewGuid().ToString
                    Next
                    .AcceptChanges()
                End With
            Next
            Dim cloneDSName As String = VendorPath & FileTitleSafeString(newVendorName) & "." & newVendorVersion & ".nml"
            ' The vendors list is written first, then the new definition file named from the new
            ' safe title and version.
            ds.WriteXml(VendorPath & "HL7_Vendors.nml", XmlWriteMode.WriteSchema)
            nds.WriteXml(cloneDSName, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function LoadDataSetFromXML(strXML As String) As DataSet
        ' Parses an XML string, including its inline schema, into a new DataSet. On failure
        ' LastError is set and an empty DataSet is returned, so callers that then look up tables
        ' by name fail in their own Catch.
        Try
            Dim rds As New DataSet
            Dim mXMLReader As New System.IO.StringReader(strXML)
            rds.ReadXml(mXMLReader, XmlReadMode.ReadSchema)
            Return rds
        Catch ex As Exception
            SetError(ex.Message)
            Return New DataSet
        End Try
    End Function
    Friend Sub ClearAll()

        ' Drops the open vendor, every cache and the in-memory vendors list. The next member that
        ' needs the list reloads it through OpenDataStore because the new table has no rows.
        ' VendorPath is not touched.
        Try
            ' *** CLEAR ALL IN-MEMORY DATA STORED BY THE MODULE DES SERVICES
            _VendorInfo.Clear()
            _XMLSegmentCache.Clear()
            _XMLSegmentCache = New SortedList
            _SegmentTablesCache.Clear()
            _SegmentTablesCache = New SortedList
            _VendorDataTypes.Clear()
            _VendorLUTables.Clear()
            _VendorLUTables = New SortedList
            _VendorDataTypes = New SortedList
            ' _HL7VendorDS is replaced only when it has tables; a fresh empty DataSet is what the
            ' Tables.Count = 0 checks elsewhere read as no vendor data.
            If _HL7VendorDS.Tables.Count > 0 Then _HL7VendorDS.Clear() : _HL7VendorDS.Dispose() : _HL7VendorDS = New DataSet
            _HL7VendorsTable.Clear()
            _HL7VendorsTable.Dispose()
            _HL7VendorsTable = New DataTable

        Catch

        End Try
    End Sub
    Friend Function HL7DataTypeIsCached(strDataType As String) As Boolean
        ' Case-insensitive because keys are stored upper-cased; an empty name is never treated as
        ' cached.
        Try
            If Len(strDataType) = 0 Then Return False
            If _VendorDataTypes.IndexOfKey(strDataType.ToUpper) >= 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend ReadOnly Property GetHL7DataTypeFromCache(strDataType As String) As DataSet
        Get
            ' Returns a DataSet named HL7DataType with the type's definition row and its
            ' components. The vendor tables are read from _HL7VendorDS directly, without
            ' ShadowTable's open-vendor check, so with no vendor open the lookup fails into the
            ' Catch and returns an empty DataSet.
            Try
                If HL7DataTypeIsCached(strDataType) Then
                    Return CType(_VendorDataTypes(strDataType.ToUpper), DataSet)
                Else
                    Dim mds As New DataSet
                    Dim Row As DataRow
                    '----------------------------------------------------
                    ' *** LOOK UP DATATYPE IN MEMORY SLUT
                    ' *** CHECK FOR AN EMPTY DATATYPE (ACCEPTED AS VALID)
                    '----------------------------------------------------
                    If strDataType.Trim.Length = 0 Then
                        ' An empty or blank name gives both tables' schemas with no rows, and that
                        ' result is not cached.
                        If strDataType.Trim.Length = 0 Then
                            mds.DataSetName = "HL7DataType"
                            mds.Tables.Add(_HL7VendorDS.Tables("HL7_DATATYPEDEFINITIONS").Clone)
                            mds.Tables.Add(_HL7VendorDS.Tables("HL7_DATATYPECOMPONENTS").Clone)
                            Return mds
                        End If
                    End If
                    ' *** SEARCH THE DATATYPEDEFINITIONS TABLE 
                    ' *** IF FOUND, ADD TO THE HL7DataType Dataset
                    Dim strFilter As String = "HL7Type = " & SQuote(strDataType)
                    mds.DataSetName = "HL7DataType"
                    Dim dt As DataTable = _HL7VendorDS.Tables("HL7_DATATYPEDEFINITIONS")
                    Dim rDT As DataTable = dt.Clone
                    Dim rows() As DataRow = dt.Select(strFilter)
                    For Each Row In rows
                        rDT.ImportRow(Row)
                    Next
                    ' A miss caches mds while it still has no tables and returns a separate empty
                    ' DataSet. Later calls for the same name get the cached table-less DataSet,
                    ' which BlankSegmentXML detects by its table count of 0.
                    If rDT.Rows.Count = 0 Then
                        SetError("Data Type " & BracketIt(strDataType) & " not found")
                        _VendorDataTypes.Add(strDataType.ToUpper, mds)
                        Return New DataSet
                    Else
                        mds.Tables.Add(rDT)
                        ' *** SEARCH THE DATATYPECOMPONENTS TABLE 
                        ' *** IF FOUND, ADD TO THE HL7DataType Dataset
                        dt = _HL7VendorDS.Tables("HL7_DATATYPECOMPONENTS")
                        rDT = dt.Clone
                        ' Components are imported in ascending Component order, so row 0 is the
                        ' first component when BlankSegmentXML pairs rows with entries of a
                        ' field's DefaultValue.
                        rows = dt.Select(strFilter, "Component ASC")
                        For Each Row In rows
                            rDT.ImportRow(Row)
                        Next
                        mds.Tables.Add(rDT)
                        _VendorDataTypes.Add(strDataType.ToUpper, mds)
                        Return mds
                    End If
                End If
            Catch ex As Exception
                SetError(ex.Message)
                Return New DataSet
            End Try
        End Get
    End Property
    Friend ReadOnly Property GetSegmentTablesFromCache(strSegmentName As String) As DataSet
        Get
            ' Returns a DataSet named SegmentData holding the segment's definition rows and its
            ' field rows sorted by FieldNumber, cached by upper-cased name. Nothing is returned
            ' when no vendor is open or its tables are missing.
            Try
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor definition is open.")
                    Return Nothing
                End If
                If _HL7VendorDS.Tables.Count = 0 Then
                    SetError("Error accessing vendor definition segment data.")
                    Return Nothing
                End If

                If SegmentTableIsCached(strSegmentName) = True Then
                    Return CType(_SegmentTablesCache(strSegmentName.ToUpper), DataSet)
                Else
                    Dim mds As New DataSet
                    Dim Row As DataRow
                    '----------------------------------------------------
                    ' *** LOOK UP SEGMENT IN MEMORY SLUT
                    ' *** SEARCH THE SEGMENTDEFINITIONS TABLE 
                    ' *** IF FOUND, ADD TO THE HL7DataType Dataset
                    '----------------------------------------------------
                    Dim strFilter As String = "Segment = " & SQuote(strSegmentName)
                    mds.DataSetName = "SegmentData"
                    Dim dt As DataTable = _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
                    Dim rDT As DataTable = dt.Clone
                    Dim rows() As DataRow = dt.Select(strFilter)
                    For Each Row In rows
                        rDT.ImportRow(Row)
                    Next
                    ' An unknown segment still produces and caches a DataSet whose tables are
                    ' empty; BlankSegmentXML relies on the empty HL7_SEGMENTDEFINITIONS table to
                    ' detect that case.
                    mds.Tables.Add(rDT)
                    ' *** SEARCH THE ELEMENTDEFINITIONS TABLE 
                    ' *** IF FOUND, ADD TO THE SegmentData Dataset
                    dt = _HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
                    rDT = dt.Clone
                    rows = dt.Select(strFilter, "FieldNumber")
                    For Each Row In rows
                        rDT.ImportRow(Row)
                    Next
                    mds.Tables.Add(rDT)
                    _SegmentTablesCache.Add(strSegmentName.ToUpper, mds)
                    Return mds
                End If
            Catch ex As Exception
                SetError(ex.Message)
                Return Nothing
            End Try
        End Get
    End Property
    Friend ReadOnly Property SegmentTableIsCached(strSegmentName As String) As Boolean
        Get
            ' Case-insensitive because keys are stored upper-cased.
            Try
                If _SegmentTablesCache.IndexOfKey(strSegmentName.ToUpper) < 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                SetError(ex.Message)
                Return False
            End Try
        End Get
    End Property
    Friend ReadOnly Property SegmentExists(strSegmentName As String) As Boolean
        Get
            ' Reads the live segment table, not the cache, so it also sees segments added after a
            ' cached lookup. A hit clears LastError and a miss sets a not-found message.
            Try
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor definition is open.")
                    Return False
                End If
                If _HL7VendorDS.Tables.Count = 0 Then
                    SetError("Error accessing vendor definition segment data.")
                    Return False
                End If
                Dim strFilter As String = "Segment = " & SQuote(strSegmentName)
                Dim rows() As DataRow = _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS").Select(strFilter)
                If rows.Length = 0 Then
                    SetError("Segment " & BracketIt(strSegmentName) & " not found!")
                    Return False
                End If
                ClearErrors()
                Return True
            Catch ex As Exception
                SetError(ex.Message)
                Return False
            End Try
        End Get
    End Property
    Friend ReadOnly Property SegmentXMLIsCached(strSegmentName As String) As Boolean
        Get
            ' Checks only the XML cache; the cache of segment tables is tracked separately by
            ' SegmentTableIsCached.
            If _XMLSegmentCache.IndexOfKey(strSegmentName.ToUpper) < 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Friend ReadOnly Property GetSegmentXMLFromCache(strSegmentName As String) As String
        Get
            ' Returns the cached XML or an empty string and never builds anything; callers that
            ' need the XML built use BlankSegmentXML.
            Try
                If SegmentXMLIsCached(strSegmentName) Then
                    Return _XMLSegmentCache(strSegmentName.ToUpper)
                Else
                    Return ""
                End If
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Builds an empty XML template for one segment: a SEGMENT root carrying name, description,
    ''' field count and annotation, one FIELDn child per field row, and under each field one
    ''' COMPONENTn child per component of its data type. Per-component table ID, default and
    ''' required values come from the field's DefaultValue. The result is cached by upper-cased name
    ''' and served from cache unless blnForceRebuild is set.
    ''' </summary>
    Friend Function BlankSegmentXML(strSegmentName As String,
                                    Optional bIncludeGUID As Boolean = False,
                                    Optional blnForceRebuild As Boolean = False,
                                    Optional blnCreateBlankSegmentIfNeeded As Boolean = False) As String
        Try
            Dim strRV As String = ""
            Dim sqlSegment As String = "Segment = " & SQuote(strSegmentName)
            If Not VendorInfo.blnOpened Then
                SetError("No vendor definition is open.")
                Return ""
            End If
            If _HL7VendorDS.Tables.Count = 0 Then
                SetError("Error accessing vendor definition segment data.")
                Return ""
            End If

            ' A cached template is returned as is, even when it is a placeholder built for an
            ' undefined segment.
            If blnForceRebuild = False Then
                If SegmentXMLIsCached(strSegmentName) Then
                    Return CType(_XMLSegmentCache(strSegmentName.ToUpper), String)
                End If
            End If
            ClearErrors()
            Dim SegmentMetaData As DataSet = GetSegmentTablesFromCache(strSegmentName)
            ' *** BUILD THE SCHEMA XML FROM THE METADATA HL7_SEGMENTDEFINATION DATATABLE
            Dim segmentCount As Integer = If(SegmentMetaData Is Nothing, 0, SegmentMetaData.Tables("HL7_SEGMENTDEFINITIONS").Rows.Count)
            If segmentCount = 0 Then
                ' A placeholder SEGMENT with FIELDCOUNT 0 is built and cached for a segment the
                ' vendor does not define, so the same name returns this placeholder until a forced
                ' rebuild.
                If blnCreateBlankSegmentIfNeeded = True Then
                    Dim mMC40XML As New MC40XML
                    Dim strSegmentXML As String = "<SEGMENT></SEGMENT>"
                    With mMC40XML
                        .OpenFromString(strSegmentXML)
                        Dim rootElem As XmlElement = .GetRootElement
                        .SetAttribute(rootElem, "NAME", strSegmentName.ToUpper)
                        .SetAttribute(rootElem, "DESCRIPTION", "Segment is not defined in Vendor Definition")
                        If bIncludeGUID = True Then
                            .SetAttribute(rootElem, "FLAG", "0")
                            .SetAttribute(rootElem, "ITEMGUID", System.Guid.NewGuid.ToString)
                        End If
                        .SetAttribute(rootElem, "FIELDCOUNT", "0")
                        .SetAttribute(rootElem, "ANNOTATION", "")
                    End With
                    Dim strXML As String = mMC40XML.XML
                    _XMLSegmentCache(strSegmentName.ToUpper) = strXML
                    Return strXML
                Else
                    Return ""
                End If
            End If
            Dim segmentRow() As DataRow = SegmentMetaData.Tables("HL7_SEGMENTDEFINITIONS").Select()
            If segmentRow.Length = 0 Then
                SetError("Segment " & BracketIt(strSegmentName) & " not found!")
                Return ""
            End If
            ' Passing Nothing as the filter selects every row of the already-filtered fields
            ' table, sorted by FieldNumber; a segment with no fields is reported as an error.
            Dim elements() As DataRow = SegmentMetaData.Tables("HL7_ELEMENTDEFINITIONS").Select(Nothing, "FieldNumber ASC")
            If elements.Length = 0 Then
                SetError("Segment " & BracketIt(strSegmentName) & " contains no data fields!")
                Return ""
            End If
            Dim mMC40XML2 As New MC40XML
            Dim strSegmentXML2 As String = "<SEGMENT></SEGMENT>"
            Dim rootElem2 As XmlElement
            With mMC40XML2
                .OpenFromString(strSegmentXML2)
                rootElem2 = .GetRootElement
                With segmentRow(0)
                    mMC40XML2.SetAttribute(rootElem2, "NAME", .Item("Segment").ToString)
                    mMC40XML2.SetAttribute(rootElem2, "DESCRIPTION", .Item("Description").ToString)
                    ' FLAG and ITEMGUID are written only when bIncludeGUID is set. The annotation
                    ' is Notes concatenated with an empty string, so a DBNull value becomes an
                    ' empty attribute.
                    If bIncludeGUID = True Then
                        mMC40XML2.SetAttribute(rootElem2, "FLAG", .Item("HasNotes").ToString)
                        mMC40XML2.SetAttribute(rootElem2, "ITEMGUID", .Item("ItemGUID").ToString)
                    End If
                    mMC40XML2.SetAttribute(rootElem2, "FIELDCOUNT", elements.Length.ToString)
                    mMC40XML2.SetAttribute(rootElem2, "ANNOTATION", .Item("Notes") & "")
                End With
            End With
            Dim ns2 As XmlElement
            Dim vXmlDom2 As String
            Dim rows() As DataRow
            Dim row As DataRow
            Dim strRequired As String
            Dim strDelim As String
            Dim strDefSeg As String
            Dim strDefSegDefault As String
            strDefSeg = ""
            ' *** ADD IN THE SCHEMA NODES for EACH FIELD ELEMENT
            With mMC40XML2
                For Each row In elements
                    ' Required fields are collected into a comma-separated list that is written as
                    ' the root's REQUIRED attribute at the end: with fields 1 and 3 required it
                    ' reads "1,3".
                    If row("Required") Then
                        If strDefSeg = "" Then
                            strDefSeg = row("FieldNumber")
                        Else
                            strDefSeg = strDefSeg & "," & row("FieldNumber")
                        End If
                    End If
                    ' Element names carry the field number, for example FIELD5, so the template
                    ' addresses fields by position.
                    vXmlDom2 = "<FIELD" & row("FieldNumber").ToString & "></FIELD" & row("FieldNumber").ToString & ">"
                    ns2 = .XMLAddNode(rootElem2, vXmlDom2)
                    .SetAttribute(ns2, "DESCRIPTION", row("Description").ToString)
                    .SetAttribute(ns2, "DATATYPE", row("HL7DataType") & "")
                    .SetAttribute(ns2, "REQUIRED", row("Required"))
                    .SetAttribute(ns2, "FIELDLEN", row("FieldLen"))
                    .SetAttribute(ns2, "TABLEID", row("tableID"))
                    Dim dsCachedType As DataSet = GetHL7DataTypeFromCache(row("HL7DataType").ToString)
                    .SetAttribute(ns2, "COMPONENTS", row("MaxComponents"))
                    '---------------------------------------------------------------
                    ' *** THIS CAN GENERATE AN ERROR IF THE DATATYPE IS INVALID 
                    '---------------------------------------------------------------
                    vXmlDom2 = row("DefaultValue") & ""
                    Dim bldDefault As Boolean = False
                    Dim strDefault As String = ""
                    Dim strDefaultString As String
                    Dim vDefaultList() As String
                    Dim vRequired() As String
                    Dim vLens() As String
                    Dim vDefaults() As String
                    ' DefaultValue holds four sections separated by Chr(167): table IDs, required
                    ' flags, lengths and defaults. Each section is a pipe list with one entry per
                    ' component. Four extra Chr(167) are appended before splitting, so v(0) to
                    ' v(3) always exist even for a short value.
                    If Len(vXmlDom2) > 0 Then
                        bldDefault = True
                        ' The field's own DEFAULT attribute is only the fourth section, with its
                        ' pipes replaced by the vendor's first encoding character through
                        ' ParseDefaultValue.
                        strDefault = ParseDefaultValue(vXmlDom2)
                        strDelim = New String(Chr(167), 4)
                        Dim v() As String = Split(vXmlDom2 & strDelim, Chr(167))
                        ' Each section gets MAXCOMPONENTS extra pipes before it is split, so its
                        ' array has enough entries. With MAXCOMPONENTS 3 and the section "5|0",
                        ' splitting "5|0|||" gives five entries, the last three empty.
                        strDelim = New String("|"c, CInt(row("MAXCOMPONENTS")))
                        vXmlDom2 = strDelim
                        vDefaultList = Split(v(0) & vXmlDom2, "|")
                        vRequired = Split(v(1) & vXmlDom2, "|")
                        vLens = Split(v(2) & vXmlDom2, "|")
                        vDefaults = Split(v(3) & vXmlDom2, "|")
                    Else
                        strDefault = ""
                    End If
                    .SetAttribute(ns2, "DEFAULT", strDefault)
                    .SetAttribute(ns2, "ANNOTATION", row("Notes") & "")
                    '---------------------------------------------------------------
                    ' *** Include ItemGuid in XML if requested
                    '---------------------------------------------------------------
                    If bIncludeGUID = True Then
                        .SetAttribute(ns2, "PROPERTIES", row("DefaultValue") & "")
                        .SetAttribute(ns2, "FLAG", row("HasNotes"))
                        .SetAttribute(ns2, "ITEMGUID", row("ItemGuid"))
                    End If
                    '-------------------------------------------------------------
                    ' *** IF THE FIELD CONTAINS COMPONENTS ADD THOSE NODES NOW
                    '     ALSO IF THE DEFAULT VALUES CONTAIN COMPONENT DEFAULTS, 
                    '     THEN SET THOSE AS WELL.
                    '-------------------------------------------------------------
                    Dim mds As DataSet
                    Dim iMax As Integer = 0
                    Dim i As Integer = 0
                    Dim cellcount As Integer = 0
                    Dim ns3 As XmlElement
                    ' The data type lookup supplies the list of components. A cached miss has no
                    ' tables and is replaced by the lookup for ST, so a field of an unknown type
                    ' gets ST's components.
                    mds = GetHL7DataTypeFromCache(row("HL7DataType").ToString)

                    If Not mds Is Nothing Then

                        If mds.Tables.Count = 0 Then
                            mds = GetHL7DataTypeFromCache("ST")
                        End If
                        iMax = mds.Tables("HL7_DATATYPECOMPONENTS").Rows.Count
                        If iMax > 0 Then
                            ' The four arrays are resized to the component count, padding or
                            ' cutting, so indexes 0 to iMax-1 exist. When the field had no
                            ' DefaultValue they start as Nothing, and because bldDefault is False
                            ' they are never read.
                            ReDim Preserve vDefaults(iMax - 1)
                            ReDim Preserve vDefaultList(iMax - 1)
                            ReDim Preserve vRequired(iMax - 1)
                            ReDim Preserve vLens(iMax - 1)
                            Dim row1 As DataRow
                            Dim cells As Integer = mds.Tables("HL7_DATATYPECOMPONENTS").Rows.Count
                            ' i is used only to tell whether any component node was added; the
                            ' dummy node below depends on it staying 0.
                            For cellcount = 1 To cells
                                i = i + 1
                                row1 = mds.Tables("HL7_DATATYPECOMPONENTS").Rows(cellcount - 1)
                                vXmlDom2 = "<COMPONENT" & row1("Component").ToString & "></COMPONENT" & row1("Component").ToString & ">"
                                ns3 = .XMLAddNode(ns2, vXmlDom2)
                                i = i + 1
                                .SetAttribute(ns3, "DATATYPE", row1("ComponentType").ToString)
                                .SetAttribute(ns3, "DESCRIPTION", row1("Description").ToString)
                                If bldDefault Then
                                    ' TABLEID and REQUIRED are written only when their entry is
                                    ' neither empty nor "0", with REQUIRED converted through
                                    ' CBool; DEFAULT is written whenever its entry is non-empty.
                                    If vDefaultList(cellcount - 1) <> "" And vDefaultList(cellcount - 1) <> "0" Then
                                        .SetAttribute(ns3, "TABLEID", vDefaultList(cellcount - 1))
                                    End If
                                    If vDefaults(cellcount - 1) <> "" Then
                                        .SetAttribute(ns3, "DEFAULT", vDefaults(cellcount - 1))
                                    End If
                                    If vRequired(cellcount - 1) <> "" And vRequired(cellcount - 1) <> "0" Then
                                        .SetAttribute(ns3, "REQUIRED", CBool(vRequired(cellcount - 1)))
                                    End If
                                End If
                            Next
                        End If
                    End If
                    '-------------------------------
                    ' *** ADD A DUMMY COMPONENT NODE
                    '------------------------------
                    If i = 0 Then
                        ' A field whose data type has no components gets a single ST COMPONENT1,
                        ' so every FIELD element has at least one component child.
                        vXmlDom2 = "<COMPONENT1></COMPONENT1>"
                        ns3 = .XMLAddNode(ns2, vXmlDom2)
                        .SetAttribute(ns3, "DATATYPE", "ST")
                        .SetAttribute(ns3, "DESCRIPTION", "Undefined String Data")
                    End If
                Next
                ' The REQUIRED list is set after all fields are added, and the XML is then cached,
                ' replacing any earlier entry for this name.
                .SetAttribute(rootElem2, "REQUIRED", strDefSeg)
                vXmlDom2 = .XML
                _XMLSegmentCache(strSegmentName.ToUpper) = vXmlDom2
                Return vXmlDom2
            End With
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
    Friend Sub ClearCachedXMLSegments()
        Try
            ' Drops both segment caches but keeps the data type and lookup caches; the next
            ' BlankSegmentXML or GetSegmentTablesFromCache call rebuilds from _HL7VendorDS.
            _XMLSegmentCache.Clear()
            _SegmentTablesCache.Clear()
        Catch
        End Try
    End Sub
    Friend Function ParseDefaultValue(strDef As String) As String
        Try
            ' Returns the fourth Chr(167) section with each pipe replaced by the first of the
            ' vendor's encoding characters: with the section "A|B" and "^" as the first encoding
            ' character, the result is "A^B". Fewer than four sections gives an empty string.
            Dim strArrayIn() As String = Split(strDef, Chr(167))
            If UBound(strArrayIn) < 3 Then
                Return ""
            Else
                Return Replace(strArrayIn(3), "|", Mid(_VendorInfo.EncodingCharacters, 1, 1))
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Friend ReadOnly Property SegmentsXML() As String
        Get
            ' Lists every segment under an HL7SEGMENTS root tagged with the open vendor's name and
            ' version. Each SEGMENT carries name, description, GUID, notes flag and a field count
            ' taken by counting that segment's field rows.
            Try
                Dim mSegmentsTable As DataTable
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor definition is open.")
                    Return ""
                End If
                If _HL7VendorDS.Tables.Count = 0 Then
                    SetError("Error accessing vendor definition segment data.")
                    Return ""
                End If
                ClearErrors()
                Dim strXML, strXML2 As String
                mSegmentsTable = _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
                ' The sort is set on the table's DefaultView, which is shared by everything that
                ' reads that view, SegmentList included.
                If mSegmentsTable.DefaultView.Sort <> "Segment ASC" Then
                    mSegmentsTable.DefaultView.Sort = "Segment ASC"
                End If
                Dim mMC40XML As New MC40XML
                strXML = "<HL7SEGMENTS></HL7SEGMENTS>"
                Dim rootElem As XmlElement
                With mMC40XML
                    .OpenFromString(strXML)
                    rootElem = .GetRootElement
                    .SetAttribute(rootElem, "VENDOR", _VendorInfo.VendorName)
                    .SetAttribute(rootElem, "VERSION", _VendorInfo.VendorVersion)
                End With
                Dim segment As DataRow
                Dim strFilter As String
                Dim elementCount As Integer
                Dim segments() As DataRow = mSegmentsTable.Select
                strXML = "<SEGMENT></SEGMENT>"
                For Each segment In segments
                    Dim ns As XmlElement = mMC40XML.XMLAddNode(rootElem, strXML)
                    strFilter = "Segment = " & SQuote(segment("Segment"))
                    Dim elements() As DataRow = _HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS").Select(strFilter)
                    elementCount = elements.Length
                    With mMC40XML
                        .SetAttribute(ns, "NAME", segment("Segment").ToString.Trim)
                        .SetAttribute(ns, "FIELDCOUNT", elementCount.ToString)
                        .SetAttribute(ns, "DESCRIPTION", CStr(segment("Description") & "").Trim)
                        .SetAttribute(ns, "ITEMGUID", segment("ItemGuid"))
                        .SetAttribute(ns, "FLAG", segment("HasNotes"))
                    End With
                Next
                Return mMC40XML.XML
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    Friend ReadOnly Property SegmentList() As String
        Get
            Dim sList As String = ""
            ' Joins the segment names with pipes in ascending order from the DefaultView, for
            ' example "MSH|PID|PV1". With no vendor open or no tables loaded, the result is an
            ' empty string with LastError set.
            Try
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor definition is open.")
                    Return ""
                End If
                If _HL7VendorDS.Tables.Count = 0 Then
                    SetError("Error accessing vendor definition segment data.")
                    Return ""
                End If

                ' *** MAKE SURE THAT THE SEGMENTS TABLE IS SORTED
                Dim dv As DataView = _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS").DefaultView
                dv.Sort = "Segment ASC"
                For i As Integer = 0 To dv.Count - 1
                    If Len(sList) = 0 Then
                        sList = dv(i)("Segment")
                    Else
                        sList = sList & "|" & dv(i)("Segment")
                    End If
                Next
                Return sList
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    Friend ReadOnly Property SegmentCount() As Integer
        Get
            ' Counts the rows of the segment definitions table and returns 0 when no vendor is
            ' open or its tables are missing.
            Try
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor definition is open.")
                    Return 0
                End If
                If _HL7VendorDS.Tables.Count = 0 Then
                    SetError("Error accessing vendor definition segment data.")
                    Return 0
                End If
                Return _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS").Rows.Count
            Catch ex As Exception
                SetError("SegmentCount(): " & ex.Message)
                Return 0
            End Try
        End Get
    End Property
    Friend Function OpenVendorByID(strVendorID As String) As Boolean
        Try
            ' ClearAll runs first, so a failed open leaves no vendor open and all caches empty.
            ClearAll()
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            ' A DataView filter finds the vendor by GUID; when several rows match, the first row
            ' of the view is used.
            Dim view As New DataView(_HL7VendorsTable)
            view.RowFilter = "ItemGUID = " & SQuote(strVendorID)
            If view.Count = 0 Then
                LastError = "Vendor ID " & BracketIt(strVendorID) & " not found!"
                Return False
            End If
            Dim mtable As DataTable = _HL7VendorsTable
            Dim row As DataRowView = view.Item(0)
            With _VendorInfo
                .blnOpened = True
                .VendorName = row("Vendor")
                .VendorVersion = row("Version")
                .VendorDescription = row("Description")
                .VendorGUID = row("ItemGUID")
                .EncodingCharacters = row("EncodingChars")
                .FieldSeparator = row("FieldSeparator")
                .ControlCharacters = row("ExtendedChars")
                .Notes = row("Notes") & ""
                ' *** SET DEFAULT FILE MARKER CHARACTERS
                Dim Control_chars() As String = Split(.ControlCharacters, "|")
                ' ExtendedChars is split on pipes, and its first three sections fill BOM, EOM and
                ' SOM in that order. Each section is a comma list of hex codes turned into
                ' characters with Chr("&H" & code), so "41" becomes Chr(65). With fewer than three
                ' sections the class defaults stay.
                If UBound(Control_chars) >= 2 Then
                    ' *** FAILURE ON THESE ASSIGNMENTS MEANS THAT NO STARTING/ENDING 
                    ' *** MESSAGE BLOCK CHARACTERS WERE PASSED TO THE LIBRARY - THEREFORE
                    ' *** WE USE THE DEFAULTS THAT ARE ALREADY IN PLACE.
                    Dim strArray As String() = Split(Control_chars(0), ",")
                    .BOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .BOM = .BOM & Chr("&H" & strArray(x))
                    Next
                    strArray = Split(Control_chars(1), ",")
                    .EOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .EOM = .EOM & Chr("&H" & strArray(x))
                    Next
                    strArray = Split(Control_chars(2), ",")
                    .SOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .SOM = .SOM & Chr("&H" & strArray(x))
                    Next
                End If
            End With
            If Not _VendorInfo.blnOpened Then
                LastError = "Vendor ID " & BracketIt(strVendorID) & " not found!"
                Return False
            End If
            ' The vendor's definition file is read from disk; an empty DataSet means it was
            ' missing or unreadable, and the open stops with an error.
            _HL7VendorDS = VendorDataSet(_VendorInfo.VendorName, _VendorInfo.VendorVersion)
            Dim blnForceResave As Boolean = False
            If _HL7VendorDS.Tables.Count = 0 Then
                LastError = "Error opening Vendor dataset"
                Return False
            End If
            ' Definition files without DefaultValue or Notes columns get them added, and the first
            ' row is given an empty string. blnForceResave then writes the upgraded DataSet back
            ' once at the end.
            If DataTableColumnExists(_HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS"), "DefaultValue") = False Then
                With _HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
                    .Columns.Add("DefaultValue", System.Type.GetType("System.String"))
                    .AcceptChanges()
                    .Rows(0)("DefaultValue") = ""
                    .AcceptChanges()
                    blnForceResave = True
                End With
            End If
            If DataTableColumnExists(_HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS"), "Notes") = False Then
                With _HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
                    .Columns.Add("Notes", System.Type.GetType("System.String"))
                    .AcceptChanges()
                    .Rows(0)("Notes") = ""
                    .AcceptChanges()
                    blnForceResave = True
                End With
            End If
            If DataTableColumnExists(_HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS"), "Notes") = False Then
                With _HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
                    .Columns.Add("Notes", System.Type.GetType("System.String"))
                    .AcceptChanges()
                    .Rows(0)("Notes") = ""
                    .AcceptChanges()
                    blnForceResave = True
                End With
            End If
            If blnForceResave = True Then
                _HL7VendorDS.WriteXml(VendorDataSetFileName(VendorInfo.VendorName, VendorInfo.VendorVersion), XmlWriteMode.WriteSchema)
            End If
            ClearErrors()
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    '-----------------------------------------------------
    ' *** VENDOR PROPERTIES
    '-----------------------------------------------------
    Friend ReadOnly Property VendorInfo() As EHVDC_VendorInformation
        Get
            ' Returns the live object, not a copy; ClearAll resets it in place.
            Return _VendorInfo
        End Get
    End Property
    '-----------------------------------------------------
    ' *** VALIDATORS
    '-----------------------------------------------------
    Friend Function VerifyDataStore() As Boolean
        ' Combines Validate with loading the vendors list when needed. True means HL7_Vendors.nml
        ' exists and _HL7VendorsTable has been read.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then Return OpenDataStore()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function GetVendorInfo(strVendorID As String) As EHVDC_VendorInformation
        Try
            ' Builds an EHVDC_VendorInformation for any listed vendor without opening it or
            ' touching _VendorInfo. Every failure returns a fresh object whose blnOpened is False.
            If Not VerifyDataStore() Then Return New EHVDC_VendorInformation

            If Not VendorExists(strVendorID) Then
                SetError("Vendor ID: " & BracketIt(strVendorID) & " not found")
                Return New EHVDC_VendorInformation
            End If
            Dim rec As DataTable = CloneDataTable(HL7VendorsTable, "ItemGUID = " & SQuote(strVendorID))
            Dim VInfo As New EHVDC_VendorInformation
            Dim vRow As DataRow = rec.Rows(0)
            With VInfo
                .blnOpened = True
                .VendorName = vRow("Vendor")
                .VendorVersion = vRow("Version")
                .VendorDescription = vRow("Description")
                .VendorGUID = vRow("ItemGUID")
                .EncodingCharacters = vRow("EncodingChars")
                .FieldSeparator = vRow("FieldSeparator")
                .ControlCharacters = vRow("ExtendedChars")
                .Notes = vRow("Notes") & ""
            End With
            ' *** SET DEFAULT FILE MARKER CHARACTERS
            With VInfo
                ' ExtendedChars is parsed in the same way as in OpenVendorByID.
                Dim Control_chars() As String = Split(.ControlCharacters, "|")
                If UBound(Control_chars) >= 2 Then
                    ' *** FAILURE ON THESE ASSIGNMENTS MEANS THAT NO STARTING/ENDING 
                    ' *** MESSAGE BLOCK CHARACTERS WERE PASSED TO THE LIBRARY - THEREFORE
                    ' *** WE USE THE DEFAULTS THAT ARE ALREADY IN PLACE.
                    Dim strArray() As String = Split(Control_chars(0), ",")
                    .BOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .BOM = .BOM & Chr("&H" & strArray(x))
                    Next
                    strArray = Split(Control_chars(1), ",")
                    .EOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .EOM = .EOM & Chr("&H" & strArray(x))
                    Next
                    strArray = Split(Control_chars(2), ",")
                    .SOM = ""
                    For x As Integer = 0 To UBound(strArray)
                        .SOM = .SOM & Chr("&H" & strArray(x))
                    Next
                End If
            End With
            Return VInfo
        Catch ex As Exception
            SetError(ex.Message)
            Return New EHVDC_VendorInformation
        End Try
    End Function
    '==================================================================================================
    ' *** GLOBAL VENDOR RECORD/ADMINISTRATION FUNCTIONS
    '==================================================================================================
    ' *** CLOSES ANY OPEN DEFINITION AND THEN CLEARS THE VENDORPATH ATTRIBUTE
    ' *** TO FORCE REVALIDATION ON THE NEXT USE
    '==================================================================================================
    Friend Function Reload() As Boolean
        ' The open vendor's GUID and the path are captured before ClearAll. Setting the same path
        ' again causes no further clearing because the setter compares old and new
        ' case-insensitively. With no vendor open, only the vendors list is reloaded.
        Try
            Dim strVendorID As String = VendorInfo.VendorGUID
            Dim strVendorPath As String = VendorPath
            ClearAll()
            VendorPath = strVendorPath
            If Not Validate() Then Return False
            If Len(strVendorID) = 0 Then Return OpenDataStore()
            Return OpenVendorByID(strVendorID)
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function OpenVendor(strVendorName As String, strVendorVersion As String) As Boolean
        ' Looks up the GUID by exact name and version and hands it to OpenVendorByID; GetVendorID
        ' sets the not-found message.
        Try
            ClearAll()
            Dim strID As String = GetVendorID(strVendorName, strVendorVersion)
            If Len(strID) = 0 Then
                Return False
            End If
            Return OpenVendorByID(strID)
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    Friend ReadOnly Property MyAllVendorsFileName As String
        Get
            ' Empty when the store does not validate; otherwise the path of the vendors list under
            ' VendorPath.
            Try
                If Not Validate() Then Return ""
                Return VendorPath & "HL7_Vendors.nml"
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    Friend ReadOnly Property MyVDSFileName As String
        Get
            ' The definition file of the open vendor, or an empty string with an error when no
            ' vendor is open.
            Try
                If Not VendorInfo.blnOpened Then
                    SetError("No vendor is open")
                    Return ""
                End If
                Return VendorDataSetFileName(VendorInfo.VendorName, VendorInfo.VendorVersion)
            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property
    Private Function TemporaryFileName() As String
        Dim strRV As String = ""
        ' GetTempFileName creates an empty file, which is deleted so that EHVToNML can create it
        ' again with FileMode.Create. If the file cannot be removed, or the call fails, a
        ' GUID-named .tmp file under the application path is used.
        Try
            strRV = System.IO.Path.GetTempFileName()
            If IsFile(strRV) Then
                File.Delete(strRV)
                If IsFile(strRV) Then
                    strRV = ApplicationPath() & System.Guid.NewGuid.ToString & ".tmp"
                End If
            End If
        Catch
            strRV = ApplicationPath() & System.Guid.NewGuid.ToString & ".tmp"
        End Try
        Return strRV
    End Function
    Friend Function EHVToNML(strEHVFileName As String, strNMLFileName As String) As Boolean
        ' Converts a legacy .ehv container. Each record's BinaryFile field holds a persisted
        ' recordset, which is written to a temporary file and reopened. The first record becomes
        ' HL7_VENDORS, and each later record becomes a table named after its FileName. The
        ' assembled DataSet is verified and written as one .nml file.
        Try
            Dim rs As Recordset = LoadRsFromFile(strEHVFileName, LockTypeEnum.adLockBatchOptimistic)
            Dim FS As FileStream
            Dim Buffer() As Byte
            Dim strTempFile As String = ""
            rs.MoveFirst()
            ' ActualSize is the full length of the field, so one GetChunk call reads the whole
            ' stored recordset.
            Buffer = rs.Fields("BinaryFile").GetChunk(rs.Fields("BinaryFile").ActualSize)
            strTempFile = TemporaryFileName()
            ' *** Write the data to disk using the available file name
            FS = New FileStream(strTempFile, FileMode.Create, FileAccess.Write)
            Dim BinaryWriter As New BinaryWriter(FS)
            BinaryWriter.Write(Buffer)
            BinaryWriter.Close()
            FS.Close()
            Dim mDS As New DataSet
            mDS.DataSetName = "EASYHL7VENDOR"
            Dim rsVendor As Recordset
            Dim dtVendors As DataTable
            rsVendor = LoadRsFromFile(strTempFile, LockTypeEnum.adLockBatchOptimistic)
            dtVendors = CloneRSToDataTable(rsVendor, "HL7_VENDORS")
            rsVendor.Close()
            rsVendor = Nothing
            mDS.Tables.Add(dtVendors)
            rs.MoveNext()
            While Not rs.EOF

                ' The temporary file is deleted before each rewrite and once more after the loop.
                If IsFile(strTempFile) Then File.Delete(strTempFile)

                Buffer = rs.Fields("BinaryFile").GetChunk(rs.Fields("BinaryFile").ActualSize)
                ' *** Write the data to disk using the available file name
                FS = New FileStream(strTempFile, FileMode.Create, FileAccess.Write)
                Dim Binwrite As New BinaryWriter(FS)
                Binwrite.Write(Buffer)
                Binwrite.Close()
                FS.Close()
                rsVendor = LoadRsFromFile(strTempFile, LockTypeEnum.adLockBatchOptimistic)
                Dim tableName As String = rs.Fields("FileName").Value.ToString.ToUpper
                ' The name is upper-cased before ".ZML" is removed, so a FileName of
                ' "HL7_LUTables.zml" gives the table HL7_LUTABLES.
                tableName = Replace(tableName, ".ZML", "")
                Dim dt As DataTable = CloneRSToDataTable(rsVendor, tableName)
                mDS.Tables.Add(dt)
                rsVendor.Close()
                rsVendor = Nothing
                rs.MoveNext()
            End While
            If IsFile(strTempFile) Then File.Delete(strTempFile)
            VerifyDataSet(mDS)
            mDS.WriteXml(strNMLFileName, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function VendorDataSetFileName(strVendorName As String, strVendorVersion As String) As String
        ' Vendor "Acme Lab" with version "2.5" under C:\V\ gives C:\V\Acme Lab.2.5.nml. An invalid
        ' store or version gives an empty string.
        Try
            If Not Validate() Then Return ""
            If Not IsValidVersionNumber(strVendorVersion) Then
                SetError("Invalid HL7 Version " & BracketIt(strVendorVersion))
                Return ""
            End If
            Return VendorPath & FileTitleSafeString(strVendorName) & "." & strVendorVersion & ".nml"
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
    Friend Function MyVendorDataSetCopy() As DataSet
        Try
            ' A deep copy, so the caller can change it without affecting the open vendor.
            Return _HL7VendorDS.Copy
        Catch ex As Exception
            SetError(ex.Message)
            Return New DataSet
        End Try
    End Function
    Friend Function VendorDataSet(strVendorName As String, strVendorVersion As String) As DataSet
        ' Reads the definition file from disk on every call. A missing file or a bad version
        ' returns an empty DataSet with LastError set.
        Try
            Dim strFileName As String = VendorDataSetFileName(strVendorName, strVendorVersion)
            If strFileName.Length = 0 Then
                Return New DataSet
            End If
            If Not _IsFile(strFileName) Then
                LastError = "Definition not found for: " & strVendorName & " [" & strVendorVersion & "]"
                Return New DataSet
            End If
            Dim rds As New DataSet
            rds.ReadXml(strFileName, XmlReadMode.ReadSchema)
            Return rds
        Catch ex As Exception
            LastError = ex.Message
            Return New DataSet
        End Try
    End Function
    Friend ReadOnly Property HL7VendorsTable() As DataTable
        Get
            ' The live table, not a copy; changes reach disk only through SaveAllVendors or the
            ' members that rewrite HL7_Vendors.nml.
            Return _HL7VendorsTable
        End Get
    End Property
    Friend Function SaveAllVendors() As Boolean
        ' Writes the in-memory vendors list as HL7_Vendors.nml, using the same DataSet name as the
        ' other writers of that file. An empty table is refused, so a list that was never loaded
        ' cannot overwrite the file with no vendors.
        Try
            ClearErrors()
            If Not Validate() Then Return False
            Dim rDS As New DataSet
            Dim strTarget As String
            strTarget = VendorPath & "HL7_Vendors.nml"
            If _HL7VendorsTable.Rows.Count = 0 Then
                SetError("No Vendors In Memory")
                Return False
            End If
            Dim newtab As DataTable = _HL7VendorsTable.Copy
            rDS.DataSetName = "EASYHL7VENDORS"
            rDS.Tables.Add(newtab)
            rDS.WriteXml(strTarget, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception

            SetError(ex.Message)
            Return False
        End Try
    End Function
    '=====================================================================================================
    ' *** INTERNAL VENDOR RECORD VALIDATION AND MANIPULATION FUNCTIONS
    '=====================================================================================================
    '     THE DATA STORE IS CONSIDERED A FOLDER CONTAINING AN NML FILE CALLED HL7_Vendors.nml AS WELL AS
    '     HL7 VERSION-SPECIFIC VENDOR DEFINITIONS SAVED AS *.nml FILES.
    '     VendorPath MUST be set to or must point to that folder.
    '     HL7_Vendors.nml must exist at VendorPath or at least one version specific definition must
    ' *     exist at VendorPath.
    '     If the HL7_Vendors.nml doesn't exist but definitions do, the data is reconstituted from the
    '     existing definitions.
    '     This function will always return TRUE or FALSE
    Friend Function OpenDataStore() As Boolean
        ' The old table is discarded first, so a failure leaves an empty list that later calls
        ' will try to load again. The first table of the file is copied out, and its DefaultView
        ' is sorted by vendor and then version.
        Try
            _HL7VendorsTable.Dispose()
            _HL7VendorsTable = Nothing
            _HL7VendorsTable = New DataTable
            If Not Validate() Then Return False
            Dim rDS As New DataSet
            Dim strTarget As String
            strTarget = VendorPath & "HL7_Vendors.nml"
            rDS.ReadXml(strTarget, XmlReadMode.ReadSchema)
            _HL7VendorsTable = rDS.Tables(0).Copy
            _HL7VendorsTable.DefaultView.Sort = "Vendor, Version"
            rDS.Clear()
            rDS.Dispose()
            ClearErrors()
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    '*****************************************************************************
    ' FUNCTION: Validate()
    '     THE DATA STORE IS CONSIDERED A FOLDER CONTAINING AN NML FILE CALLED HL7_Vendors.nml AS WELL AS
    '     HL7 VERSION-SPECIFIC VENDOR DEFINITIONS SAVED AS *.nml FILES.
    '     VendorPath MUST be set to or must point to that folder.
    '     HL7_Vendors.nml must exist at VendorPath or at least one version specific definition must
    ' *     exist at VendorPath.
    '     If the HL7_Vendors.nml doesn't exist but definitions do, the data is reconstituted from the
    '     existing definitions.
    '     This function will always return TRUE or FALSE
    '*****************************************************************************
    Friend Function Validate() As Boolean
        ' Nearly every operation starts here. It clears LastError, so messages from earlier calls
        ' are lost, then requires VendorPath to exist and hold HL7_Vendors.nml. When only a legacy
        ' HL7_Vendors.zml is present, ConvertAllVendors is tried, and success counts only if
        ' HL7_Vendors.nml exists afterwards.
        Try
            _NeedsConversion = False
            ClearErrors()
            If Not Directory.Exists(VendorPath) Then
                LastError = "Invalid VendorPath"
                Return False
            End If
            Dim strFileExists As String = VendorPath & "HL7_Vendors.nml"
            If Not File.Exists(strFileExists) Then
                Dim strConvert As String = VendorPath & "HL7_Vendors.zml"
                If _IsFile(strConvert) = True Then
                    ' When conversion fails, NeedsConversion becomes True and the method falls
                    ' through to the no-vendors message.
                    If ConvertAllVendors() = False Then
                        _NeedsConversion = True
                    Else
                        If _IsFile(strFileExists) Then
                            ClearErrors()
                            Return True
                        End If
                    End If
                End If
                LastError = "No vendors installed in VendorPath [" & VendorPath & "]"
                Return False
            End If
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    Friend ReadOnly Property NeedsConversion() As Boolean
        Get
            Return _NeedsConversion
        End Get
    End Property
    Friend Function DataTableColumnExists(dt As DataTable, strColumnName As String) As Boolean
        ' Trims the requested name and compares upper-cased names; a Nothing table throws inside
        ' the loop and gives False.
        Try
            Dim ucColumnName As String = strColumnName.Trim.ToUpper
            For i As Integer = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName.ToUpper = ucColumnName Then
                    Return True
                End If
            Next
            Return False
        Catch
            Return False
        End Try
    End Function
    Friend Function VendorExists(strVendorName As String, strVendorVersion As String) As Boolean
        ' Both parts are trimmed before filtering. Validate runs first, so LastError is reset on
        ' every call.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            Dim strFilter As String = "Vendor = " & SQuote(strVendorName.Trim) & " AND Version = " & SQuote(strVendorVersion.Trim)
            Dim rows() As DataRow = _HL7VendorsTable.Select(strFilter)
            If rows.GetLength(0) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Function GetVendorID(strVendorName As String, strVendorVersion As String) As String
        ' Unlike VendorExists, the name and version are not trimmed, and exactly one match is
        ' required; zero or several matches give an empty string and a not-found message.
        Try
            If Not Validate() Then Return ""
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return ""
            End If
            Dim strFilter As String = "Vendor = " & SQuote(strVendorName) & " And Version = " & SQuote(strVendorVersion)
            Dim rec As DataTable = CloneDataTable(_HL7VendorsTable, strFilter)
            If rec.Rows.Count <> 1 Then
                SetError("Vendor " & BracketIt(strVendorName) & " Version " & BracketIt(strVendorVersion) & " not found")
                Return ""
            End If
            Return rec.Rows(0)("ItemGUID")
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
    Friend Function VendorExists(strVendorID As String) As Boolean
        ' The ID is trimmed; the vendors list is loaded first if it has no rows.
        Try
            If Not Validate() Then Return False
            If _HL7VendorsTable.Rows.Count = 0 Then
                If Not OpenDataStore() Then Return False
            End If
            Dim strFilter As String = "ItemGUID = " & SQuote(strVendorID.Trim)
            Dim rows() As DataRow = _HL7VendorsTable.Select(strFilter)
            If rows.GetLength(0) > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Friend Property VendorPath() As String
        Get
            Return _VendorPath
        End Get
        Set(ByVal _Path As String)
            ' A trailing backslash is always appended. A change of path, compared
            ' case-insensitively, clears everything and reopens the previously open vendor by GUID
            ' if it exists under the new path; the GUID is read before ClearAll runs.
            Dim strOldPath As String = _VendorPath.ToUpper
            _VendorPath = _AddBackSlash(_Path)
            If strOldPath <> _VendorPath.ToUpper Then
                Dim vndID As String = VendorInfo.VendorGUID
                ClearAll()
                If Len(vndID) > 0 Then
                    If VendorExists(vndID) Then OpenVendorByID(vndID)
                End If
            End If
        End Set
    End Property
    Public Sub New()
        ' Nothing can be loaded until VendorPath is set.
        MyBase.New()
    End Sub
    Public Sub New(ByVal strVendorPath As String)
        MyBase.New()
        ' Validate's result is not returned from the constructor; callers check LastError or
        ' IsError afterwards.
        Me.VendorPath = strVendorPath
        Validate()
    End Sub
    Public Sub New(ByVal strVendorName As String, ByVal strVendorVersion As String, ByVal strVendorPath As String)
        MyBase.New()
        ' Opens the named vendor only when the store validates; any failure is recorded in
        ' LastError.
        Try
            Me.VendorPath = strVendorPath
            If Not Validate() Then Exit Sub
            OpenVendor(strVendorName, strVendorVersion)
        Catch ex As Exception
            SetError(ex.Message)
        End Try
    End Sub
    '==================================================================================================
    ' COMMON DATA SHARED BY ALL ERROR-AWARE CLASS AND METHODS
    '==================================================================================================
    Public Sub SetError(ByVal sMsg As String)
        LastError = sMsg
    End Sub
    Private mIsError As Boolean = False
    Public Property IsError() As Boolean
        Get
            Return mIsError
        End Get
        Set(ByVal Value As Boolean)
            Try
                mIsError = Value
            Catch ex As Exception
            End Try
        End Set
    End Property
    Private mLastError As String = ""
    Public Property LastError() As String
        Get
            Return mLastError
        End Get
        Set(ByVal Value As String)
            Try
                mLastError = Value
                ' IsError follows the message: the length of any non-empty text converts to True,
                ' and an empty string gives length 0 and False.
                IsError = CBool(Len(mLastError))
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Sub ClearErrors()
        LastError = ""
    End Sub
    Public Function BracketIt(ByVal sVal As String) As String
        Return "[" & sVal & "]"
    End Function
    Public Function _AddBackSlash(ByVal strPath As String) As String
        ' *** ADDS A BACKSLASH TO THE END OF THE STRING IFF IT DOESN'T ALRADY EXIST
        If strPath.Length > 0 Then
            ' "C:\Data" becomes "C:\Data\". A path already ending in a backslash, or an empty
            ' string, is returned unchanged.
            If strPath.Substring(strPath.Length - 1, 1) <> "\" Then
                Return strPath & "\"
            End If
        End If
        Return strPath
    End Function
    Public Function _IsFile(ByVal sFileName As String) As Boolean
        Try
            ' An empty string gives False; a Nothing argument throws on Length and is caught as
            ' False.
            If sFileName.Length = 0 Then Return False
            Return File.Exists(sFileName)
        Catch
            Return False
        End Try
    End Function
    Public Function _WriteStringToFile(ByVal sFile As String, ByVal sValue As String) As Boolean
        Try
            If _IsFile(sFile) = True Then File.Delete(sFile)
            Dim Buffer() As Byte
            ' Encodes with the system default code page, the same encoding InstallDefaultVendors
            ' uses to decode resources.
            Buffer = System.Text.Encoding.Default.GetBytes(sValue)
            Dim FS As New FileStream(sFile, FileMode.Create, FileAccess.Write)
            Dim BinaryWriter As New BinaryWriter(FS)
            BinaryWriter.Write(Buffer)
            BinaryWriter.Close()
            FS.Close()
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function
    Public Function _IsFolder(ByVal sPath As String) As Boolean
        Try
            ' An empty string gives False without a file system call.
            If sPath.Length = 0 Then Return False
            Return Directory.Exists(sPath)
        Catch
            Return False
        End Try
    End Function
    Public Function _ApplicationPath() As String
        ' The folder of the executing assembly, with a trailing backslash.
        Return _AddBackSlash(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location.ToString))
    End Function
    Public Function _CreateGUID() As String
        Return System.Guid.NewGuid.ToString()
    End Function
    Private Function RSFieldExists(oRS As ADODB.Recordset, fName As String) As Boolean
        Try
            With oRS
                ' Field names are compared case-insensitively.
                For i As Integer = 0 To .Fields.Count - 1
                    If .Fields(i).Name.ToUpper = fName.ToUpper Then Return True
                Next
            End With
            Return False
        Catch
            Return False
        End Try
    End Function
    Friend Function CloneRSToDataTable(ByVal objRS As Recordset, Optional ByVal TableName As String = "ClonedRS") As DataTable
        Try
            ' *** EMPTY NOTES, DEFAULTVALUE AND INSTRUCTIONS VALUES ARE SET TO EMPTY STRINGS
            ' *** BEFORE THE RECORDSET IS COPIED INTO THE DATATABLE
            Dim rs As Recordset = CloneRS(objRS, LockTypeEnum.adLockBatchOptimistic)
            If RSFieldExists(rs, "NOTES") Then
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    While Not rs.EOF
                        If Len(rs.Fields("NOTES").Value & "") = 0 Then
                            rs.Fields("Notes").Value = ""
                            rs.UpdateBatch(AffectEnum.adAffectAll)
                        End If
                        rs.MoveNext()
                    End While
                    rs.MoveFirst()
                End If
            End If
            If RSFieldExists(rs, "DEFAULTVALUE") Then
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    While Not rs.EOF
                        If Len(rs.Fields("DEFAULTVALUE").Value & "") = 0 Then
                            rs.Fields("DEFAULTVALUE").Value = ""
                            rs.UpdateBatch(AffectEnum.adAffectAll)
                        End If
                        rs.MoveNext()
                    End While
                    rs.MoveFirst()
                End If
            End If
            If RSFieldExists(rs, "INSTRUCTIONS") Then
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    While Not rs.EOF
                        If Len(rs.Fields("INSTRUCTIONS").Value & "") = 0 Then
                            rs.Fields("INSTRUCTIONS").Value = ""
                            rs.UpdateBatch(AffectEnum.adAffectAll)
                        End If
                        rs.MoveNext()
                    End While
                    rs.MoveFirst()
                End If
            End If
            Dim da As New OleDbDataAdapter
            Dim dt As New DataTable
            ' OleDbDataAdapter.Fill accepts an ADODB Recordset as its source and builds the
            ' DataTable's columns from it.
            da.Fill(dt, rs)
            dt.TableName = TableName
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Friend Function CloneRSToDataSet(oRS As Recordset, Optional TableName As String = "ClonedRS") As DataSet
        Try
            Dim da As New OleDbDataAdapter
            Dim mds As New DataSet
            ' The recordset's rows go into a table named TableName; any failure returns Nothing.
            da.Fill(mds, oRS, TableName)
            Return mds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Function ConvertAllVendors() As Boolean
        Try
            ' *** READ THE HL7_VENDORS.ZML MANIFEST INTO A TABLE CALLED HL7_VENDORS
            '     THEN CONVERT EACH LISTED VENDOR
            Dim rs As Recordset = LoadRsFromFile(VendorPath & "HL7_Vendors.zml", LockTypeEnum.adLockBatchOptimistic)
            ' Upgrades a legacy store: the .zml vendors list is written as HL7_Vendors.nml, and
            ' then each listed vendor is converted by ConvertVendor. The list is loaded twice, so
            ' the recordset walked in the loop is separate from the one given to the adapter.
            Dim mrs As Recordset = LoadRsFromFile(VendorPath & "HL7_Vendors.zml", LockTypeEnum.adLockBatchOptimistic)
            Dim rds As DataSet = CloneRSToDataSet(rs, "HL7_VENDORS")
            rds.DataSetName = "ALLVENDORS"
            Dim rDT As DataTable = rds.Tables("HL7_VENDORS")
            If DataTableColumnExists(rds.Tables("HL7_VENDORS"), "DefinitionVersion") = False Then
                rDT.Columns.Add("DefinitionVersion", System.Type.GetType("System.String", True, True))
                For Each rowVendor As DataRow In rDT.Rows
                    rowVendor("DefinitionVersion") = VendorDefinitionVersion
                Next
                rDT.AcceptChanges()
            End If
            rDT = Nothing
            rs = Nothing
            VerifyDataSet(rds)
            ' HL7_Vendors.nml is written before any vendor is converted, so Validate finds it
            ' after a successful return even if individual vendor files were not produced.
            rds.WriteXml(VendorPath & "HL7_Vendors.nml", XmlWriteMode.WriteSchema)
            rds.Clear()
            rds.Dispose()
            mrs.MoveFirst()
            While Not mrs.EOF
                Dim vendorName As String = mrs.Fields("VENDOR").Value
                Dim vendorVersion As String = mrs.Fields("VERSION").Value
                ConvertVendor(vendorName, vendorVersion)
                mrs.MoveNext()
            End While
            mrs.Close()
            mrs = Nothing
            Return True
        Catch ex As Exception
            SetError("Error - ConvertAllVendors(): " & ex.Message)
            Return False
        End Try
    End Function
    Private Function ConvertVendor(ByVal sVendorName As String, ByVal sVendorVersion As String) As Boolean
        ' Gathers seven legacy files named <vendor>.<version>.<table>.zml into one DataSet with
        ' upper-cased table names and writes it as <vendor>.<version>.nml. The vendor name is used
        ' as given, without FileTitleSafeString.
        Try
            Dim strFileExport As String = ""
            Dim strTarget As String
            Dim strField As String = ""
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strTarget = strFileExport & "nml"
            Dim rds As New DataSet
            rds.DataSetName = "EASYHL7_VENDOR"
            Dim rs As Recordset
            Dim dt As DataTable
            Dim strTB As String = ""
            strFileExport = strFileExport & ""
            strField = "HL7_SEGMENTDEFINITIONS"
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            ' A missing file makes LoadRsFromFile return Nothing; CloneRSToDataTable then returns
            ' Nothing, and the following Copy throws into the Catch.
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField).Copy
            rds.Tables.Add(dt)
            strField = "HL7_ELEMENTDEFINITIONS"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField).Copy
            rds.Tables.Add(dt)
            strField = "HL7_DataTypeComponents"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField.ToUpper).Copy
            rds.Tables.Add(dt)
            strField = "HL7_DataTypeDefinitions"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField.ToUpper).Copy
            rds.Tables.Add(dt)
            strField = "HL7_LUTableNames"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField.ToUpper).Copy
            rds.Tables.Add(dt)
            strField = "HL7_LUTables"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField.ToUpper).Copy
            rds.Tables.Add(dt)
            strField = "HL7_MsgTypeDefinitions"
            strFileExport = VendorPath & sVendorName & "." & sVendorVersion & "."
            strFileExport = strFileExport & strField
            strTB = strFileExport & ".zml"
            rs = LoadRsFromFile(strTB, LockTypeEnum.adLockBatchOptimistic)
            dt = CloneRSToDataTable(rs, strField.ToUpper).Copy
            rds.Tables.Add(dt)
            VerifyDataSet(rds)
            rds.WriteXml(strTarget, XmlWriteMode.WriteSchema)
            Return True
        Catch ex As Exception
            SetError("Error in ConverVendor (" & sVendorName & "." & sVendorVersion & "): " & ex.Message)
            Return False
        End Try
    End Function
    Private Function VerifyDataSet(ByRef vDS As DataSet) As Boolean
        ' Only adds, never removes: Notes to every table, DefinitionVersion to HL7_VENDORS,
        ' DefaultValue to HL7_ELEMENTDEFINITIONS, and Instructions to HL7_DATATYPEDEFINITIONS.
        ' Each new column is filled for existing rows and accepted, and existing columns and
        ' values are left alone.
        Try
            With vDS
                ' *** SOME VENDOR RECORD VERSIONS DON'T HAVE A "NOTES" FIELD - THIS WOULD
                '     CAUSE ERRORS WHEN EDITING OR LOADING, SO WE'LL ADD IT TO EACH TABLE AND SET
                '     THE VALUE TO AN EMPTY STRING

                For Each row As DataTable In .Tables
                    ' **************************************************************************
                    If DataTableColumnExists(row, "Notes") = False Then
                        With row
                            .Columns.Add("Notes", System.Type.GetType("System.String", True, True))
                            For Each rowVendor As DataRow In .Rows
                                rowVendor("Notes") = ""
                            Next
                            .AcceptChanges()
                        End With
                    End If
                    ' Table names are compared upper-cased, and DefinitionVersion is stamped with
                    ' VendorDefinitionVersion for every existing row.
                    If row.TableName.ToUpper = "HL7_VENDORS" Then
                        If DataTableColumnExists(row, "DefinitionVersion") = False Then
                            With row
                                .Columns.Add("DefinitionVersion", System.Type.GetType("System.String", True, True))
                                For Each rowVendor As DataRow In .Rows
                                    rowVendor("DefinitionVersion") = VendorDefinitionVersion
                                Next
                                .AcceptChanges()
                            End With
                        End If
                    End If
                    If row.TableName.ToUpper = "HL7_ELEMENTDEFINITIONS" Then
                        ' ********************************************************************************************************
                        ' *** VENDOR VERSION 20 doesn't support default values for Fields - So just setting these 
                        '     to empty strings so the app doesn't fail on the next load. This was first encountered in the "Default" vendor
                        ' ********************************************************************************************************
                        If DataTableColumnExists(row, "DefaultValue") = False Then
                            With row
                                .Columns.Add("DefaultValue", System.Type.GetType("System.String", True, True))
                                For Each rowVendor As DataRow In .Rows
                                    rowVendor("DefaultValue") = ""
                                Next
                                .AcceptChanges()
                            End With
                        End If
                    End If
                    If row.TableName.ToUpper = "HL7_DATATYPEDEFINITIONS" Then
                        If DataTableColumnExists(row, "Instructions") = False Then
                            With row
                                .Columns.Add("Instructions", System.Type.GetType("System.String", True, True))
                                For Each rowVendor As DataRow In .Rows
                                    rowVendor("Instructions") = ""
                                Next
                                .AcceptChanges()
                            End With
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            SetError("Error verifying dataset")
            Return False
        End Try
    End Function
    Public Function LoadRsFromFile(ByVal xFileName As String,
                            Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockBatchOptimistic,
                            Optional ByVal bVerbose As Boolean = False) As Recordset
        Dim rs As Recordset
        ' Opens a persisted recordset file, returns an in-memory clone with the requested lock
        ' type, and closes the original. A missing file or any error returns Nothing, with a
        ' message box only when bVerbose is set.
        Try
            rs = New RecordsetClass
            If _IsFile(xFileName) = False Then
                If bVerbose = True Then
                    MsgBox("File Not Found", MsgBoxStyle.Critical, "LoadRSFromFile()")
                End If
                Return Nothing
            End If
            rs.Open(xFileName, , CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified, CommandTypeEnum.adCmdFile)
            Dim ors As Recordset = CloneRS(rs, LockType)
            rs.Close()
            Return ors
        Catch ex As Exception
            If bVerbose = True Then
                MessageBox.Show(ex.Message, "LoadRSFromFile()", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return Nothing
        End Try
    End Function
    Public Function CloneRS(ByVal oRS As ADODB.Recordset,
                        Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockBatchOptimistic,
                        Optional ByVal strRSFilter As String = "") As ADODB.Recordset
        ' Copies a recordset by saving it in ADTG format to an in-memory ADODB Stream and opening
        ' a new recordset from that stream with the requested lock type.
        Dim strFilter As String
        Dim objStream As ADODB.Stream
        Dim newRS As Recordset
        strFilter = strRSFilter & ""
        objStream = New StreamClass
        ' A filter, when given, limits what is saved; it is cleared on the source afterwards, so
        ' only the copy reflects it.
        If strFilter <> "" Then
            oRS.Filter = strFilter
        End If
        oRS.Save(objStream, PersistFormatEnum.adPersistADTG)
        If strRSFilter <> "" Then
            oRS.Filter = "" ' *** RESET ANY FILTER ON THE SOURCE - LEAVE CLONE UNFILTERED
        End If
        newRS = New ADODB.Recordset
        newRS.Open(objStream, , CursorTypeEnum.adOpenUnspecified, LockType, CommandTypeEnum.adCmdUnspecified)
        CloneRS = newRS
    End Function
    Friend Function BlankFieldPropertiesDT(strDataType As String, Optional ByVal sProperties As String = "") As DataTable
        ' Builds an editable table with one row per component of a data type. COMPONENT,
        ' DESCRIPTION, COMPONENTTYPE and HL7TYPE come from the vendor, while TABLEID, REQUIRED,
        ' MAXLENGTH and DEFAULTVALUE come from sProperties, which uses the same four Chr(167)
        ' sections as a field's DefaultValue.
        Try
            Dim strFilter As String = "HL7Type = " & SQuote(strDataType)
            Dim sDV As String = sProperties
            '--------------------------------------------
            ' *** LOOK UP DATATYPE IN MEMORY SLUT
            '--------------------------------------------
            Dim cDT As DataTable = CloneDataTable(ShadowTable(VDSTableIdentifier.EN_ComponentDataTypes), strFilter)
            '------------------------------------------------
            ' *** DOESN'T EXIST - ADD 
            '------------------------------------------------
            If cDT.Rows.Count = 0 Then
                ' An unknown type gets one ST component called Undefined, matching the dummy
                ' component in BlankSegmentXML. The row is added only to the detached copy, not to
                ' the vendor's table.
                Dim dRow As DataRow = cDT.NewRow
                dRow("HL7TYPE") = strDataType
                dRow("COMPONENTTYPE") = "ST"
                dRow("COMPONENT") = 1
                dRow("DESCRIPTION") = "Undefined"
                cDT.Rows.Add(dRow)
                cDT.AcceptChanges()
            End If
            Dim cDV As New DataView
            cDV.Table = cDT
            cDV.Sort = "Component"
            Dim aDT As New DataTable
            aDT.Columns.Add("COMPONENT", System.Type.GetType("System.Int32", True, True))
            aDT.Columns.Add("DESCRIPTION", System.Type.GetType("System.String", True, True))
            aDT.Columns.Add("COMPONENTTYPE", System.Type.GetType("System.String", True, True))
            aDT.Columns.Add("TABLEID", System.Type.GetType("System.Int32", True, True))
            aDT.Columns.Add("REQUIRED", System.Type.GetType("System.Int32", True, True))
            aDT.Columns.Add("MAXLENGTH", System.Type.GetType("System.Int32", True, True))
            aDT.Columns.Add("DEFAULTVALUE", System.Type.GetType("System.String", True, True))
            aDT.Columns.Add("HL7TYPE", System.Type.GetType("System.String", True, True))
            aDT.AcceptChanges()
            Dim Row As DataRow
            ' Rows follow the view's Component order, so row j pairs with entry j of each section
            ' below.
            For i As Integer = 0 To cDV.Count - 1
                Row = aDT.NewRow()
                aDT.Rows.Add(Row)
                Row.Item("COMPONENT") = cDV(i).Item("COMPONENT")
                Row.Item("HL7TYPE") = cDV(i).Item("HL7TYPE")
                Row.Item("COMPONENTTYPE") = cDV(i).Item("COMPONENTTYPE")
                Row.Item("DESCRIPTION") = cDV(i).Item("DESCRIPTION")
                Row.Item("TABLEID") = 0
                Row.Item("REQUIRED") = 0
                Row.Item("MAXLENGTH") = 0
                Row.Item("DEFAULTVALUE") = ""
            Next
            aDT.AcceptChanges()
            Dim intMaxComponents As Integer = aDT.Rows.Count

            If Len(sDV) > 0 Then
                Dim strArrayRow() As String = Split(sDV, Chr(167))
                ' With fewer than four sections the table is returned with its zero and empty
                ' defaults.
                If UBound(strArrayRow) < 3 Then
                    Return aDT
                End If
                Dim i As Integer = 0
                Dim j As Integer = 0
                Dim sLIDs() As String = New String() {}
                Dim sREQUIREDs() As String = New String() {}
                Dim sFLDLens() As String = New String() {}
                Dim sDEFs() As String = New String() {}
                For i = 0 To UBound(strArrayRow)
                    ' Padding counts characters, not entries. With three components the section
                    ' "5" becomes "5||" and splits into "5", "", ""; empty entries then become
                    ' "0", giving 5, 0, 0. ReDim Preserve covers any section that still has too
                    ' few entries.
                    While Len(strArrayRow(i)) < intMaxComponents
                        strArrayRow(i) = strArrayRow(i) & "|"
                    End While
                    Select Case i
                        Case 0
                            sLIDs = Split(strArrayRow(i), "|")
                            If UBound(sLIDs) < intMaxComponents - 1 Then
                                ReDim Preserve sLIDs(intMaxComponents - 1)
                            End If
                            For j = 0 To UBound(sLIDs)
                                If Len(sLIDs(j)) = 0 Then
                                    sLIDs(j) = "0"
                                End If
                            Next
                        Case 1
                            sREQUIREDs = Split(strArrayRow(i), "|")
                            If UBound(sREQUIREDs) < intMaxComponents - 1 Then
                                ReDim Preserve sREQUIREDs(intMaxComponents - 1)
                            End If
                            For j = 0 To UBound(sREQUIREDs)
                                If Len(sREQUIREDs(j)) = 0 Then
                                    sREQUIREDs(j) = "0"
                                End If
                            Next
                        Case 2
                            sFLDLens = Split(strArrayRow(i), "|")
                            If UBound(sFLDLens) < intMaxComponents - 1 Then
                                ReDim Preserve sFLDLens(intMaxComponents - 1)
                            End If
                            For j = 0 To UBound(sFLDLens)
                                If Len(sFLDLens(j)) = 0 Then
                                    sFLDLens(j) = "0"
                                End If
                            Next
                        Case 3
                            ' Defaults are split and resized like the other sections, but empty
                            ' entries stay empty instead of becoming "0".
                            sDEFs = Split(strArrayRow(i), "|")
                            If UBound(sDEFs) < intMaxComponents - 1 Then
                                ReDim Preserve sDEFs(intMaxComponents - 1)
                            End If
                    End Select
                Next
                i = 0
                ' CInt throws on a non-numeric entry, and the Catch then returns Nothing with
                ' LastError set.
                For j = 0 To intMaxComponents - 1
                    aDT.Rows(j)("TABLEID") = CInt(sLIDs(j))
                    aDT.Rows(j)("REQUIRED") = CInt(sREQUIREDs(j))
                    aDT.Rows(j)("MAXLENGTH") = CInt(sFLDLens(j))
                    aDT.Rows(j)("DEFAULTVALUE") = sDEFs(j)
                Next
                aDT.AcceptChanges()
            End If
            Return aDT
        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try
    End Function

    ' *****************************************************************************************************
    ' *** SIMPLE CLASS FOR LOADING/HOLDING BASIC VENDOR DEFINITION DATA
    ' *****************************************************************************************************
    Friend Class EHVDC_VendorInformation
        ''' <summary>
        ''' blnOpened is the flag that every vendor-table member checks; OpenVendorByID and
        ''' GetVendorInfo set it and Clear resets it.
        ''' </summary>
        Public blnOpened As Boolean = False
        Public VendorName As String = ""
        Public VendorVersion As String = ""
        Public VendorDescription As String = ""
        Public EncodingCharacters As String = ""
        Public VendorGUID As String = ""
        Public FieldSeparator As String = ""
        Public ControlCharacters As String = ""
        ''' <summary>
        ''' Defaults that stay in place when a vendor's ExtendedChars has fewer than three
        ''' pipe-separated sections.
        ''' </summary>
        Public BOM As String = Chr("&H0B")
        Public EOM As String = Chr("&H1C") & Chr("&H0D")
        Public SOM As String = Chr("&H0D")
        Public Notes As String = ""
        Public Sub Clear()
            ' Clear leaves VendorGUID, BOM, EOM and SOM with their current values.
            blnOpened = False
            VendorName = ""
            VendorVersion = ""
            VendorDescription = ""
            EncodingCharacters = ""
            FieldSeparator = ""
            ControlCharacters = ""
            Notes = ""
        End Sub
    End Class
End Class
