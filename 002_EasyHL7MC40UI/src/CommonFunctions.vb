Option Explicit On

Module CommonFunctions

    Enum BooleanErrorEnum
        BooleanFalse = 0
        ''' <summary>
        ''' -1 matches CInt(True) in Visual Basic, so these values line up with Boolean conversions.
        ''' </summary>
        BooleanTrue = -1
        BooleanError = -2
    End Enum


    ''' <summary>
    ''' Same as Integer.MaxValue (Int32).
    ''' </summary>
    Public Const MAXLONG As Integer = 2147483647

    Private Const cNumbers As String = "0123456789"
    Private Const cAlphaNumeric As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"

    Friend Function ChooseAsciiString(ByVal xstrDefault As String, Optional ByVal xCaption As String = "Choose Ascii Characters") As String
        Try

            Dim oForm As frmChooseAscii = New frmChooseAscii

            oForm.strCaption = xCaption
            oForm.strAscii = xstrDefault
            oForm.ShowDialog()

            ' Cancel returns "", the same value an empty choice would give.
            If oForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                oForm.Dispose()
                oForm = Nothing
                Return ""
            End If

            Dim strResult As String = oForm.strAscii
            oForm.Dispose()
            oForm = Nothing

            Return strResult
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:ChooseAscii()")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Process.Start returns Nothing when no new process is started, for example when the file
    ''' opens in an already running program, so that case returns False.
    ''' </summary>
    Friend Function OpenAnyFileURL(ByVal strProgramURL As String, Optional ByVal strArguments As String = "") As Boolean
        Try

            Dim oProcess As System.Diagnostics.Process
            '### If we need to pass arguments, just create 1 argument for Process.Start
            If strArguments.Length > 0 Then
                oProcess = System.Diagnostics.Process.Start(strProgramURL, strArguments)
            Else
                oProcess = System.Diagnostics.Process.Start(strProgramURL)
            End If

            If Not oProcess Is Nothing Then Return True
            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. Values that cannot be converted
    ''' return oErrorReturn.
    ''' </summary>
    Public Function ToInteger(ByVal oValue As Object, Optional ByVal oErrorReturn As Object = -1) As Integer
        Try
            Return CInt(oValue)
        Catch ex As Exception
            Return CInt(oErrorReturn)
        End Try
    End Function

    ''' <summary>
    ''' Nonzero numbers and "True" give True; anything CBool cannot convert gives False.
    ''' </summary>
    Public Function ToBoolean(ByVal oValue As Object) As Boolean
        Try
            Return CBool(oValue)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A Function that ends without Return yields False, so any value other than Nothing or DBNull
    ''' gives False.
    ''' </summary>
    Public Function IsNull(ByVal ovalue As Object) As Boolean
        Try
            If ovalue Is Nothing Then Return True
            If ovalue Is System.DBNull.Value Then Return True

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any single character of strToCheck matches any character of chrsToLookFor.
    ''' It is not a substring test: ("abc", "xc") is True. Empty input on either side gives False.
    ''' </summary>
    Public Function StringContains(ByVal strToCheck As String, ByVal chrsToLookFor As String, Optional ByVal blnCaseSensitive As Boolean = False) As Boolean
        Try
            ' Purpose   : Function to verify one string is contained within another
            Dim i As Integer = 0
            Dim z As Integer = 0
            Dim tmpChar As String
            Dim tmpLookFor As String

            For i = 1 To Len(strToCheck)   ' Parse each character in strToCheck
                tmpChar = Mid(strToCheck, i, 1)
                For z = 1 To Len(chrsToLookFor)   ' Against each character in chrsToLookFor
                    tmpLookFor = Mid(chrsToLookFor, z, 1)   ' Check if tmpChar exists in sMakeup
                    If blnCaseSensitive Then
                        ' Use case sensitive comparison
                        If tmpChar = tmpLookFor Then
                            Return True
                        End If
                    Else
                        ' Use case insensitive comparison
                        If UCase(tmpChar) = UCase(tmpLookFor) Then
                            Return True
                        End If
                    End If
                Next z
            Next i

            Return False
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns an Object holding a String array. Empty input, or a failure such as nLimit beyond
    ''' the Integer range, gives a one-element array whose element is Nothing, not "". nLimit -1
    ''' means no limit.
    ''' </summary>
    Public Function SafeSplit(ByVal sExpression As String, ByVal sDelimiter As String, Optional ByVal nLimit As Long = -1, Optional ByVal Compare As Microsoft.VisualBasic.CompareMethod = CompareMethod.Binary) As Object
        Dim sParts() As String

        Try
            If Len(sExpression) = 0 Then
                ReDim sParts(0)
            Else
                sParts = Split(sExpression, sDelimiter, CInt(nLimit), Compare)
            End If

            SafeSplit = sParts
        Catch
            ReDim sParts(0)
            SafeSplit = sParts

        End Try
    End Function

    Public Function IsFolder(ByVal strFolder As String) As Boolean
        Try
            If Len(strFolder) = 0 Then Return False
            Return IO.Directory.Exists(strFolder)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' "C:\temp" gives "C:\temp\". An empty path stays empty, and Nothing returns Nothing through
    ''' the Catch.
    ''' </summary>
    Public Function AddBackSlash(ByVal strPath As String) As String
        Try
            If strPath.Length > 0 Then
                If strPath.Substring(strPath.Length - 1, 1) <> "\" Then
                    Return strPath & "\"
                Else
                    Return strPath
                End If
            Else
                Return strPath
            End If
        Catch
            Return strPath
        End Try
    End Function

    Public Function DoubleSpace() As String
        Try
            Return Environment.NewLine & Environment.NewLine
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Takes the recordset ByRef so the caller's variable is set to Nothing. On Error Resume Next
    ''' lets Close fail on a closed recordset without stopping the clear.
    ''' </summary>
    Public Sub KillRS(ByRef adoRS As Object)
        ' ###Verify is we can kill objects
        On Error Resume Next
        If Not adoRS Is Nothing Then
            adoRS.Close()         ' Close Recordset
        End If
        adoRS = Nothing           ' Nullify Object
        If Err.Number <> 0 Then
            Err.Clear()           ' If we haven an error with RS under control, just clear it
        End If

    End Sub

    ''' <summary>
    ''' LockType 4 is adLockBatchOptimistic. Missing files and load errors both return Nothing; a
    ''' message box appears only when bVerbose is set.
    ''' </summary>
    Public Function LoadRsFromFile(ByVal xFileName As String, Optional ByVal LockType As ADODB.LockTypeEnum = 4, Optional ByVal bVerbose As Boolean = False) As ADODB.Recordset
        On Error GoTo bye

        Dim rs As New ADODB.Recordset        ':Writing ADODB classes with a dim LIKE THIS -> Dim rs As New ADODB.Recordset, makes the compiler happy
        Dim Result As ADODB.Recordset


        If Not IsFile(xFileName) Then
            If bVerbose Then MsgBox("File Not Found", vbCritical, "LoadRSFromFile()")
            Return Nothing
        End If

        rs.Open(xFileName, , , , ADODB.CommandTypeEnum.adCmdFile)
        ' The clone holds the data, so the recordset opened on the file can be closed right away.
        Result = CloneRS(rs, LockType)

        ' ### Create a new RS and Close the opennend one. 
        KillRS(rs)

        ' Returning here keeps a successful call from falling through into the error handler
        ' below.
        Return Result

bye:
        If bVerbose Then MsgBox(Err.Description, vbCritical, "LoadRSFromFile()")
        Err.Clear()
        KillRS(rs)

        Return Nothing
    End Function

    Friend Function CloneRSToDataSet(ByVal oRS As ADODB.Recordset, Optional ByVal TableName As String = "ClonedRS") As DataSet
        Try
            Dim da As New OleDb.OleDbDataAdapter
            Dim ds As New DataSet

            da.Fill(ds, oRS, TableName)

            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Friend Function CloneRSToDataTable(ByVal oRS As ADODB.Recordset, Optional ByVal TableName As String = "ClonedRS") As DataTable
        Try
            Dim da As New OleDb.OleDbDataAdapter
            Dim ds As New DataSet

            da.Fill(ds, oRS, TableName)

            ' Tables(0) is the table named TableName, the only one Fill adds to the new DataSet.
            Return ds.Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Saves the recordset to an in-memory ADTG stream and reopens it, so the copy does not depend
    ''' on the source's connection or file. There is no Try, so errors reach the caller;
    ''' LoadRsFromFile catches them through its On Error handler.
    ''' </summary>
    Friend Function CloneRS(ByVal oRS As ADODB.Recordset, Optional ByVal LockType As ADODB.LockTypeEnum = 4, Optional ByVal strRSFilter As String = "") As ADODB.Recordset
        ' ###This is the most stable way to clone without errors.

        Dim oStream As New ADODB.Stream
        Dim oClonedRS As ADODB.Recordset     ' New cloned recordset

        If strRSFilter <> "" Then
            oRS.Filter = strRSFilter
        End If

        oRS.Save(oStream, ADODB.PersistFormatEnum.adPersistADTG)

        ' Setting Filter back to "" also removes any filter the caller had set before this call.
        If strRSFilter <> "" Then
            oRS.Filter = ""
        End If

        oClonedRS = New ADODB.Recordset
        oClonedRS.Open(oStream, , ADODB.CursorTypeEnum.adOpenUnspecified, LockType)

        Return oClonedRS
    End Function

    '# ### Basic File validator
    Public Function IsFile(ByVal strFileName As String) As Boolean
        Dim bResult As Boolean = False
        Try
            ' ###Check for presence
            If Len(strFileName) = 0 Then Return False
            Return System.IO.File.Exists(strFileName)
        Catch

            Return False
        End Try
    End Function

    Public Function ApplicationPath() As String
        Try
            Return AddBackSlash(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location.ToString))
        Catch ex As Exception
            Return ""
        End Try
    End Function

#Region "Strings"
    ''' <summary>
    ''' Embedded double quotes are left as they are.
    ''' </summary>
    Public Function DQuote(ByVal x As Object) As String
        ' Purpose   : Double Quote a string
        ' Inputs    : String x
        ' Outputs   : The string x, inside double quotes '"
        Return CStr(Chr(34) & x & Chr(34))
    End Function

    ''' <summary>
    ''' O'Brien becomes 'O''Brien', so the value can sit inside an SQL string literal. Nothing
    ''' becomes ''.
    ''' </summary>
    Public Function SQuote(ByVal x As Object) As String
        ' Purpose   : Single Quote a string
        ' Inputs    : String x
        ' Outputs   : The string x, inside single quotes '
        '##################################################################################################
        '### NOTE: TREAT SPECIAL CHARACTER ' FOR SQL
        '##################################################################################################
        Dim z As String = CStr((x & ""))

        Dim The_Char As String = Chr(39)  ' Check for Single Quote
        If InStr(z, The_Char) > 0 Then
            z = Replace(z, "'", "''")                           ' Single to double quote
        End If

        Return "'" & z & "'"
    End Function

    ''' <summary>
    ''' "(555) 123-4567" gives "5551234567". With cExtraChrs "." the input "12.5kg" gives "12.5".
    ''' Input with no kept characters gives "0", but an error gives "".
    ''' </summary>
    Public Function Numformat(ByVal x As String, Optional ByVal cExtraChrs As String = "") As String
        ' Purpose   : will trim everything except Numbers and extra characters you wish to be 
        '             left over (NOTE: pass in cExtraChrs parameter).
        ' Inputs    : string x, string cExtraChrs
        ' Outputs   : string with all chars except for characters found in cNumbers and 
        '             any character found in cExtraChrs.

        Try
            Dim intLen As Integer = Len(x)
            Dim i As Integer
            Dim tmp As String = ""
            For i = 1 To intLen
                Dim The_Chr As String = Mid(x, i, 1)
                ' ###Check against whole group
                If InStr(cNumbers & cExtraChrs, The_Chr) > 0 Then
                    tmp = tmp & The_Chr
                End If
            Next

            If tmp = "" Then tmp = "0"
            Return tmp
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Keeps ASCII letters and digits only, so accented letters are dropped. Unlike Numformat, no
    ''' kept characters gives "", and an error returns x unchanged.
    ''' </summary>
    Public Function AlphaNumformat(ByVal x As String, Optional ByVal cExtraChrs As String = "") As String
        ' Purpose   : will trim everything except alphanumeric chars and extra characters you 
        '             wish to be left over (NOTE: pass in cExtraChrs parameter).
        ' Inputs    : string x, string cExtraChrs
        ' Outputs   : string with all chars except for characters found in cAlphaNumeric and 
        '             any character found in cExtraChrs.
        Try
            Dim intLen As Integer = Len(x)
            Dim i As Integer
            Dim tmp As String = ""
            For i = 1 To intLen
                Dim The_Chr As String = Mid(x, i, 1)
                ' ###Check against whole group
                If InStr(cAlphaNumeric & cExtraChrs, The_Chr) > 0 Then
                    tmp = tmp & The_Chr
                End If
            Next
            Return tmp
        Catch
            Return x
        End Try
    End Function

    ''' <summary>
    ''' A negative intLen throws and returns "". The &amp; "" keeps the result from being Nothing.
    ''' </summary>
    Public Function VBRight(ByVal strInput As String, ByVal intLen As Integer) As String
        Try
            Return Right(strInput, intLen) & ""
        Catch
            Return ""
        End Try
    End Function

    Public Function VBLeft(ByVal strInput As String, ByVal intLen As Integer) As String
        Try
            Return Left(strInput, intLen) & ""
        Catch
            Return ""
        End Try
    End Function

#End Region
#Region "RecordSets"
    ''' <summary>
    ''' On an empty recordset MoveLast raises an error, so the result is False. A forward-only
    ''' cursor cannot MoveFirst and also gives False. On success the cursor is left on the first
    ''' record.
    ''' </summary>
    Public Function ADORSHasRecords(ByVal rs As ADODB.Recordset) As Boolean
        Try
            With rs
                .MoveLast()
                .MoveFirst()
                ' RecordCount can be -1 when the provider cannot count records, which still counts
                ' as having records here.
                Return (.RecordCount <> 0)
            End With
        Catch
            Return False
        End Try
    End Function


#End Region

    ''' <summary>
    ''' The selected entry of lv or Nothing. Reads Items, since Mono leaves SelectedItems empty until
    ''' the list has a window handle.
    ''' </summary>
    Friend Function SelectedListItem(ByVal lv As ListView) As ListViewItem
        For Each itm As ListViewItem In lv.Items
            If itm.Selected Then Return itm
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects, focuses and shows itm; when itm is Nothing and blnFirstIfNone is set, the first entry
    ''' of lv. Nothing left selects nothing.
    ''' </summary>
    Friend Sub SelectListItem(ByVal lv As ListView, ByVal itm As ListViewItem, Optional ByVal blnFirstIfNone As Boolean = False)
        If itm Is Nothing AndAlso blnFirstIfNone AndAlso lv.Items.Count > 0 Then itm = lv.Items(0)
        If itm Is Nothing Then Exit Sub
        itm.Selected = True
        itm.Focused = True
        itm.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Adds the vendors of dtVendors to lv, sorted by Vendor, Version (columns Vendor, Version,
    ''' Description; Tag = ItemGUID). Returns the last entry whose ItemGUID is strSelectID, or Nothing;
    ''' selects nothing. There is no Try, so errors reach the caller.
    ''' </summary>
    Friend Function FillVendorList(ByVal lv As ListView, ByVal dtVendors As DataTable, ByVal strSelectID As String) As ListViewItem
        Dim dv As New DataView(dtVendors)
        dv.Sort = "Vendor, Version"
        Dim itmFound As ListViewItem = Nothing
        lv.BeginUpdate()
        For i As Integer = 0 To dv.Count - 1
            Dim itm As New ListViewItem(CStr(dv(i)("Vendor") & ""))
            itm.SubItems.Add(CStr(dv(i)("Version") & ""))
            itm.SubItems.Add(CStr(dv(i)("Description") & ""))
            itm.Tag = CStr(dv(i)("ItemGUID") & "")
            lv.Items.Add(itm)
            If CStr(itm.Tag).ToUpper = (strSelectID & "").ToUpper Then itmFound = itm
        Next
        lv.EndUpdate()
        Return itmFound
    End Function

    ''' <summary>
    ''' Adds the data types of dtTypes to lv, sorted by HL7Type (columns HL7Type, Description).
    ''' Returns the last entry whose type is strSelect (any case), or Nothing; selects nothing. There
    ''' is no Try, so errors reach the caller.
    ''' </summary>
    Friend Function FillDataTypeList(ByVal lv As ListView, ByVal dtTypes As DataTable, ByVal strSelect As String) As ListViewItem
        Dim dv As New DataView(dtTypes)
        dv.Sort = "HL7Type"
        Dim itmFound As ListViewItem = Nothing
        lv.BeginUpdate()
        For i As Integer = 0 To dv.Count - 1
            Dim itm As New ListViewItem(CStr(dv(i)("HL7TYPE") & ""))
            itm.SubItems.Add(CStr(dv(i)("DESCRIPTION") & ""))
            lv.Items.Add(itm)
            If itm.Text.ToUpper = (strSelect & "").ToUpper Then itmFound = itm
        Next
        lv.EndUpdate()
        Return itmFound
    End Function

End Module
