Option Explicit On
''' <summary>
''' Public members of a VB Module are shared procedures, so callers use them without qualification;
''' the functions here are stateless helpers for strings, files, hex, Base64 and blank DataTable
''' layouts, and most catch every exception and return a fallback value instead of throwing.
''' </summary>
Module modAlraRixCommon

    '/-------------------------------------------------------------------/
    'Common Constants
    '/-------------------------------------------------------------------/
    Public Const MAXLONG As Integer = 2147483647

    '/-------------------------------------------------------------------/
    ' UltraPort Searching Constants
    ' Don't change these: These are match patterns for UltraPort searching
    '/-------------------------------------------------------------------/
    Public Enum UP_SearchOperator
        ''' <summary>
        ''' UP_Ignore sits outside the 0 to 7 match range, so a criterion set to it takes no part in
        ''' matching; UP_SearchOperatorDisplay shows it as "Ignore".
        ''' </summary>
        UP_Ignore = -1
        UP_Equal = 0
        ''' <summary>
        ''' The operators come in opposite pairs: 1 negates 0, 4 negates 2, 5 negates 3 and 7
        ''' negates 6.
        ''' </summary>
        UP_NotEqual = 1
        UP_BeginsWith = 2
        UP_Contains = 3
        UP_NotBeginsWith = 4
        UP_NotContains = 5
        UP_IsBlank = 6
        UP_IsNotBlank = 7
    End Enum

    Public Enum UP_SearchResult
        UP_Error = -1
        UP_IsFalse = 0
        UP_IsTrue = 1
        ''' <summary>
        ''' UP_Ignored is a fourth outcome, kept apart from UP_IsTrue and UP_IsFalse, for a
        ''' criterion that was skipped rather than tested.
        ''' </summary>
        UP_Ignored = 2
    End Enum

    ''' <summary>
    ''' Used to display human-redable search operators in the Search dialog
    ''' </summary>
    Public Function UP_SearchOperatorDisplay(upOP As modAlraRixCommon.UP_SearchOperator) As String
        Try
            ' Maps each operator to the text shown in the search dialog, so adding an enum member
            ' needs a new Case here or it falls through to Case Else.
            Select Case upOP
                Case UP_SearchOperator.UP_BeginsWith : Return "Begins With"
                Case UP_SearchOperator.UP_Contains : Return "Contains"
                Case UP_SearchOperator.UP_Equal : Return "Is Equal To"
                Case UP_SearchOperator.UP_Ignore : Return "Ignore"
                Case UP_SearchOperator.UP_NotBeginsWith : Return "Does NOT Begin With"
                Case UP_SearchOperator.UP_NotContains : Return "Does NOT Contain"
                Case UP_SearchOperator.UP_NotEqual : Return "Is NOT Equal To"
                Case UP_SearchOperator.UP_IsBlank : Return "Is Empty"
                Case UP_SearchOperator.UP_IsNotBlank : Return "Is NOT Empty"
                ' An out-of-range value such as 9 comes back as "Unknown Operator: 9", which keeps
                ' the raw number visible.
                Case Else : Return "Unknown Operator: " & CInt(upOP).ToString
            End Select
        Catch ex As Exception
            Return "Unknown"
        End Try
    End Function

    Public Function BlankSearchCriteriaDT() As DataTable
        'create a datatable to locally store and run search results
        Try
            ' The table has no TableName, so DataTableToXML cannot serialize it and would return
            ' an empty string.
            Dim dt As New DataTable
            dt.Columns.Add("SEARCHCRITERIA", GetType(String))
            dt.Columns.Add("ISENABLED", GetType(Boolean))
            dt.Columns.Add("SEARCHINDEX", GetType(Integer))
            ' Reading through DefaultView gives the criteria ordered by SEARCHINDEX whatever order
            ' the rows were added in.
            dt.DefaultView.Sort = "SEARCHINDEX"
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetFileExtension(strFilePathName As String) As String
        Try
            Dim intPos As Integer
            ' InStrRev finds the last dot in the whole string, folder names included;
            ' "report.tar.gz" gives "gz", and a name that ends in a dot gives "" because Mid
            ' starts past the end.
            intPos = InStrRev(strFilePathName, ".")
            If intPos > 0 Then
                Return Mid(strFilePathName, intPos + 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetFileTitle(strFilePathName As String) As String
        Try
            If Len(strFilePathName) = 0 Then Return ""
            ' Only backslashes are split, so a path with forward slashes comes back whole;
            ' "C:\dir\file.txt" gives "file.txt", and a path ending in a backslash gives "".
            Dim oArr() As String = Split(strFilePathName, "\")
            Return oArr(UBound(oArr))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function GetFilePath(strFilePathName As String) As String
        Try
            If Len(strFilePathName) = 0 Then Return ""
            ' For "C:\dir\file.txt" the parts are "C:", "dir" and "file.txt"; the last is dropped
            ' and the rest are joined back with a trailing backslash, giving "C:\dir\".
            Dim oArr() As String = Split(strFilePathName, "\")
            If UBound(oArr) > 0 Then
                ReDim Preserve oArr(UBound(oArr) - 1)
            Else
                ' A string with no backslash has one part and is returned unchanged rather than as
                ' an empty folder.
                Return strFilePathName
            End If
            Dim tmpPath As String = ""
            For intX As Integer = 0 To UBound(oArr)
                tmpPath = tmpPath & oArr(intX) & "\"
            Next
            Return tmpPath
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Duplicates VB6 Left() Function
    ''' </summary>
    Public Function VBLeft(strInput As String, intLength As Integer) As String
        Try
            ' Left from Microsoft.VisualBasic returns the whole string when intLength is longer
            ' than it; a negative length throws and the caller gets "".
            Return Left(strInput, intLength)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Duplicates VB6 Right() Function
    ''' </summary>
    Public Function VBRight(strInput As String, intLength As String) As String
        Try
            ' The length arrives as a String and is converted with CInt, so a non-numeric or
            ' negative length ends in the Catch and returns "".
            Return Right(strInput, CInt(intLength))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Determine if a string is formatted correct as XML
    ''' </summary>
    ''' <param name="strXML">XML String to be tested</param>
    ''' <returns>Boolean</returns>
    Public Function StringIsWellFormedXML(strXML As String) As Boolean
        Try
            Dim oXML As New UPMXmlClass
            ' Well-formedness is decided entirely by UPMXmlClass.OpenFromString; a False return or
            ' any exception it raises both give False.
            If oXML.OpenFromString(strXML) = False Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function StringIsWellFormedEmail(strEmail As String) As Boolean
        Try
            Dim intPos As Integer
            If Len(strEmail) < 4 Then Return False
            intPos = InStr(strEmail, "@")
            If InStr(strEmail, " ") > 0 Then Return False
            If intPos = 0 Then Return False
            If intPos = 1 Then Return False
            If intPos = Len(strEmail) Then Return False
            ' Searching again from just after the first @ rejects any address with a second @, so
            ' exactly one is allowed.
            If InStr(intPos + 1, strEmail, "@") > 0 Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Test if a string contains a well  formed URL
    ''' </summary>
    ''' <param name="strURL">String to be evaluated</param>
    ''' <returns>Boolean: TRUE if well-formed URL, FALSE if not</returns>
    Public Function StringIsWellFormedURL(strURL As String) As Boolean
        Try
            ' The Uri constructor throws on relative or unparsable text, which the Catch turns
            ' into False; IsWellFormedOriginalString then checks that the text as typed follows
            ' URI syntax.
            Dim oURI As New System.Uri(strURL)
            If oURI.IsWellFormedOriginalString = False Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function StringIsWellFormedIPAddress(strTCPIPAddress As String) As Boolean
        Try
            ' Numformat keeps only digits and dots, so comparing the result with the input at 181
            ' rejects any address holding another character, including spaces and signs.
            Dim strTemp As String = Numformat(strTCPIPAddress, ".", "")
            If Len(strTemp) < 7 Then Return False
            If strTemp <> strTCPIPAddress Then Return False
            Dim intX As Integer
            Dim oAddr() As String = Split(strTemp, ".")
            intX = UBound(oAddr)
            ' UBound of 3 means exactly four parts; "1.2.3" has UBound 2 and fails.
            If intX <> 3 Then Return False
            For intX = 0 To UBound(oAddr)
                ' An empty part, as in "1..2.3", is rejected here before CInt can turn it into an
                ' error.
                If Len(oAddr(intX)) = 0 Then Return False
                Dim intTest As Integer = CInt(oAddr(intX)) 'shake it to see if raises an error
                If intTest < 0 OrElse intTest > 255 Then Return False
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Check to see if a prospective Windows PC file name would cause problems.  Stops you from
    ''' using any special characters such as * / \ | " etc
    ''' </summary>
    Public Const cNOTALLOWABLEPUNCTUATION As String = "*/<>\?:|" & Chr(34)
    Public Function StringIsFileNameSafe(strValue As String) As Boolean
        Try
            Dim intX As Integer
            Dim intY As Integer
            ' Trim runs before the checks, so " name " is tested as "name"; a Nothing argument
            ' throws on Trim and returns False through the Catch.
            Dim strTest As String = strValue.Trim
            If Len(strTest) = 0 Then Return False
            ' Names longer than 255 characters after trimming are refused, as are names that are
            ' empty after trimming.
            If Len(strTest) > 255 Then Return False
            For intX = 1 To Len(strTest)
                Dim strChar As String = Mid(strTest, intX, 1)
                ' Each character of the name is compared with every character in
                ' cNOTALLOWABLEPUNCTUATION, and the first match rejects the name.
                For intY = 1 To Len(cNOTALLOWABLEPUNCTUATION)
                    If Mid(cNOTALLOWABLEPUNCTUATION, intY, 1) = strChar Then Return False
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    '/-------------------------------------------------------------------/
    ' String Field Functions
    '/-------------------------------------------------------------------/
    Private Const cNumbers As String = "0123456789"
    Private Const cAlphaNumeric As String = cNumbers & "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & "abcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Each extension sits between pipes, so a lookup of "|c|" matches the entry c but not the c
    ''' inside "|cpp|".
    ''' </summary>
    Private Const INVALIDFILEEXTENSIONS As String = "|exe|com|dll|xml|html|asp|vb|bat|htm|c|cpp|ini|sys|lic|vdef|nml|zml|key|"
    ''' <summary>
    ''' Keeps, in their original order, only ASCII letters, digits and any characters listed in
    ''' cExtraChrs; AlphaNumformat("a-b_1", "_") returns "ab_1".
    ''' </summary>
    Public Function AlphaNumformat(x As String, Optional ByVal cExtraChrs As String = "") As String
        Dim i As Integer
        Dim strReturn As String = ""
        For i = 1 To Len(x)
            Dim strTest As String = Mid(x, i, 1)
            If InStr(cAlphaNumeric & cExtraChrs, strTest) > 0 Then
                strReturn = strReturn & strTest
            End If
        Next i
        Return strReturn
    End Function
    ''' <summary>
    ''' Keeps only the digits 0 to 9 plus any characters in cExtraChrs; when nothing survives it
    ''' returns DefReturnValue, so Numformat("abc", , "0") gives "0".
    ''' </summary>
    Public Function Numformat(x As String, Optional ByVal cExtraChrs As String = "", Optional ByVal DefReturnValue As String = "") As String
        Dim i As Integer
        Dim strNumbers As String = ""
        Dim strTest As String = ""
        For i = 1 To Len(x)
            strTest = Mid(x, i, 1)
            If InStr(cNumbers & cExtraChrs, strTest) > 0 Then
                strNumbers = strNumbers & strTest
            End If
        Next i
        If Len(strNumbers) > 0 Then
            Return strNumbers
        Else
            Return DefReturnValue
        End If
    End Function

    Public Function VBLen(x As String) As Long
        ' A Nothing string counts as length 0, and the result is widened to Long.
        If String.IsNullOrEmpty(x) Then Return 0
        Return CLng(Len(x))
    End Function

    '/-------------------------------------------------------------------/
    ' Boolean field functions
    '/-------------------------------------------------------------------/

    Public Function VBHex(nVal As Byte) As String
        Try
            '---------------------------------------------------------------------
            'mimic the vb hex$ function
            'By keeping the length at 2 always, we can strip the nibbles off
            'trivially
            '-----------------------------------------------------------------------
            Dim s As String = nVal.ToString("x").ToUpper
            If s.Length < 2 Then
                Return s.PadLeft(2, CChar("0"))
            Else
                Return s
            End If

        Catch ex As Exception
            Return ""
        End Try
    End Function

    '/-------------------------------------------------------------------/
    ' File extension, port and configuration table functions
    '/-------------------------------------------------------------------/
    Public Function IsInvalidFileExtension(strExtension As String, Optional blnAllowWildCard As Boolean = False, Optional intMaxLength As Integer = 5) As Boolean
        Try
            If Len(strExtension) = 0 Then Return True
            ' Letters, digits and underscore are always allowed, and "*" is added only when
            ' wildcards are on.
            Dim strTest As String = AlphaNumformat(strExtension, CStr(IIf(blnAllowWildCard, "_*", "_")))
            If Len(strTest) = 0 Then Return True
            ' If filtering removed anything the texts differ, so "tx t" filters to "txt" and is
            ' rejected.
            If strTest.ToLower <> strExtension.ToLower Then Return True
            ' With wildcards on, "*" is valid only as the entire extension; "t*" is rejected while
            ' "*" passes.
            If blnAllowWildCard AndAlso InStr(strTest, "*") > 0 AndAlso Len(strTest) <> 1 Then Return True
            Dim strCheck As String = "|" & strTest.ToLower & "|"
            ' Extensions on the prohibited list are refused whatever their length, and the match
            ' ignores case.
            If InStr(INVALIDFILEEXTENSIONS.ToLower, strCheck) > 0 Then Return True
            ' Length is checked against intMaxLength after the other rules, so with the default of
            ' 5 "jpeg" passes and "backup" is rejected.
            If Len(strTest) > intMaxLength Then Return True
            Return False
        Catch ex As Exception
            ' Any exception treats the extension as invalid, so the check fails closed.
            Return True
        End Try
    End Function

    Public Function IsProhibitedFileExtension(strExtension As String) As Boolean
        Try
            ' Unlike IsInvalidFileExtension this does no character filtering, only the
            ' prohibited-list lookup; a Nothing argument throws on ToLower and the Catch returns
            ' True.
            Dim strCheck As String = "|" & strExtension.ToLower & "|"
            If InStr(INVALIDFILEEXTENSIONS.ToLower, strCheck) > 0 Then Return True
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    Public Function BlankFSPMDT() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "DESTINATIONS"
            ' Type.GetType is called with throwOnError and ignoreCase both True, so a misspelled
            ' type name throws and the function returns Nothing.
            dt.Columns.Add("DestinationName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DestinationType", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("RubbishMessages", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("UseORLogic", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("SaveBOMEOM", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("BOM", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("EOM", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ChangeMessageEncoding", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("SegmentDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("FieldDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ComponentDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("SubComponentDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("RepeatDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("EscapeDelimiter", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MatchingInstructions", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("TransformationInstructions", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DestinationFolder", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DestinationFileExtension", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("RouterIsLocal", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("RouterIPAddress", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("RouterPortNumber", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ProxyReceiverTimeout", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ProxyConnectionTimeout", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("PINGURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MAILBOXPOSTURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("WEBAUTHENTICATION", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("WEBUSERID", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("WEBPASSWORD", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("FutureUseInteger1", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("FutureUseInteger2", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("FutureUseInteger3", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("FutureUseString1", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("FutureUseString2", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("FutureUseString3", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            ' AcceptChanges leaves the empty schema with no pending changes, and Copy hands back a
            ' separate table with the same structure.
            dt.AcceptChanges()
            Return dt.Copy
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function IsValidPortNumber(intPortNumber As Integer, Optional blnAllowZero As Boolean = False) As Boolean
        Try
            Dim intMax As Integer = 65535
            ' The lower bound is 1, or 0 when blnAllowZero is set; the upper bound is 65535, the
            ' largest TCP/UDP port.
            Dim intMin As Integer = CInt(IIf(blnAllowZero, 0, 1))
            If intPortNumber < intMin Or intPortNumber > intMax Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function BlankCollectionWebFoldersDT() As DataTable
        Try
            Dim dt As New DataTable
            ' The TableName is set so the table can be written by DataTableToXML, which needs a
            ' named table.
            dt.TableName = "WEBCOLLECTIONFOLDERS"
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DSName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("PollingInterval", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("PollingIntervalUnits", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("PINGURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("URLKEYVALUE", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MAILBOXCHECKURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MAILBOXURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MAILBOXACKURL", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("WEBAUTHENTICATION", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("WEBUSERID", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("WEBPASSWORD", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function BlankCollectionFoldersDT() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "COLLECTIONFOLDERS"
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DSName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSFolder", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSFileExtension", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function DoubleNewLine() As String
        ' Environment.NewLine is the platform line ending, while DoubleSpace below always uses CR
        ' LF.
        Return Environment.NewLine & Environment.NewLine
    End Function

    Public Function DoubleSpace() As String
        Return vbCrLf & vbCrLf
    End Function

    Public Function BlankCollectionProxyDT() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "COLLECTIONPROXY"
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DSName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSFolder", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ProxyPortNumber", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ConnectionTimeOut", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("SendToPortNumber", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ProxyTargetIsLocal", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ProxyReceiverIPAddress", System.Type.GetType("System.String", True, True))
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function BlankCollectionListenerDT() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "COLLECTIONLISTENER"
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DSName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSFolder", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ListenerPortNumber", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function BlankCollectionSchemaDT() As DataTable
        Try
            Dim dt As New DataTable
            dt.TableName = "DATABASECOLLECTION"
            dt.Columns.Add("IsEnabled", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("DSName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DSNotes", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("MatchingInstructions", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ConnectionTimeOut", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("UseTrustedConnection", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("InboundOrOutBound", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("StartingStatus", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("EndingStatus", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("ErrorStatus", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("NoMatchStatus", System.Type.GetType("System.Int32", True, True))
            dt.Columns.Add("SchemaPrefix", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ServerName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DBName", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("SchemaKey", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DBUserID", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("DBPassword", System.Type.GetType("System.String", True, True))
            dt.Columns.Add("ItemGUID", System.Type.GetType("System.String", True, True))
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '/-------------------------------------------------------------------/
    ' Integer value functions
    '/-------------------------------------------------------------------/

    ''' <summary>
    ''' Accept a string and return a boolean value based on whether the string canbe converted to a domain integer
    ''' </summary>
    Public Function ToInteger(strInteger As String) As BOOLEANResultClass
        ' SuccessMessage and the default error text are filled before parsing, so a caller reading
        ' rtn always finds both set, and Success becomes True only at 501.
        Dim rtn As New BOOLEANResultClass
        rtn.Success = False
        rtn.SuccessMessage = "Converted to integer successfully"
        rtn.ErrorMessageString = "The value " & SQuote(strInteger) & " must be a whole number value"

        Try
            Dim lngtest As Long
            ' CLng rounds fractional text to the nearest whole number, half to even, so "2.5"
            ' gives 2; a value outside the Long range throws, and the Catch then replaces the
            ' error text with the exception message.
            lngtest = CLng(strInteger)
            ' Comparing the exact decimal with the rounded Long rejects fractions, since 2.5 <> 2,
            ' and the range test rejects whole numbers that fit a Long but not an Integer, such as
            ' 3000000000.
            If CDec(strInteger) <> lngtest OrElse lngtest > Integer.MaxValue OrElse lngtest < Integer.MinValue Then Return rtn
            rtn.Success = True
            Return rtn
        Catch ex As Exception
            rtn.Success = False
            rtn.ErrorMessageString = ex.Message
            Return rtn
        End Try
    End Function

    Public Function ConvertToInteger(sVal As String, Optional errorReturnValue As Integer = -1) As Integer
        Try
            ' CInt also rounds half to even, so " 12.5 " gives 12 and "13.5" gives 14; non-numeric
            ' text or Nothing returns errorReturnValue.
            Return CInt(sVal.Trim)
        Catch ex As Exception
            Return errorReturnValue
        End Try
    End Function
    '/-------------------------------------------------------------------/
    ' Hex Field Functions
    '/-------------------------------------------------------------------/
    Public Function FromHexStr(pv_sHexCHR As String) As String
        Dim sHexVal As String = ""
        Try
            If pv_sHexCHR.Length = 0 Then Return ""
            ' Every "0x" in the text is replaced with the VB hex prefix "&H"; text without it is
            ' prefixed instead, so "41" and "0x41" both become "&H41".
            If InStr(pv_sHexCHR, "0x") > 0 Then
                sHexVal = pv_sHexCHR.Replace("0x", "&H")
            Else
                sHexVal = "&H" & pv_sHexCHR
            End If
            ' CLng reads "&H41" as 65 and Chr(65) returns the one character with that code; text
            ' that is not valid hex throws and returns "".
            sHexVal = CStr(Chr(CInt(CLng(sHexVal))))
            Return sHexVal
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function ToHexStr(pv_sDecimal As String) As String
        Try
            Dim sResults As String = ""
            Dim sHexVal As String = ""
            'convert to hex value if need be
            sHexVal = VBHex(CByte(CLng(pv_sDecimal)))
            sResults = "0x" & sHexVal
            Return sResults
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function ToLongHexString(pv_RawValue As String) As String
        Try
            Dim strResults As String = ""
            If Len(pv_RawValue) = 0 Then
                Return strResults
            End If
            Dim intFoo As Integer
            Dim intTemp As Integer
            For intFoo = 1 To Len(pv_RawValue)
                ' Each character's Asc code becomes one "0x" entry, joined by commas; "AB" gives
                ' "0x41,0x42".
                intTemp = Asc(Mid(pv_RawValue, intFoo, 1))
                If Len(strResults) = 0 Then
                    ' A code that ToHexStr rejects becomes an empty entry between commas, and
                    ' FromLongHexString skips such empty entries.
                    strResults = ToHexStr(intTemp.ToString)
                Else
                    strResults = strResults & "," & ToHexStr(intTemp.ToString)
                End If
            Next
            Return strResults
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function FromLongHexString(pv_sHexStr As String) As String
        Dim sTempResults As String = ""
        Dim i As Integer
        Try
            If Len(pv_sHexStr) = 0 Then Return ""
            ' This is the reverse of ToLongHexString: the text is split on commas, each trimmed
            ' piece is turned back into one character, and blank pieces are skipped.
            Dim oArr() As String = Split(pv_sHexStr, ",")
            For i = 0 To UBound(oArr)
                Dim strHex As String = oArr(i).Trim
                If Len(strHex) > 0 Then
                    sTempResults = sTempResults & FromHexStr(strHex)
                End If
            Next
            Return sTempResults
        Catch ex As Exception
            Return ""
        End Try
    End Function


    '/-------------------------------------------------------------------/
    ' DataTable Functions
    '/-------------------------------------------------------------------/
    Public Function DataTableToXML(dt As DataTable) As String
        Try
            'This function takes a table, reads it as XML and converts it to
            'ReadOnly but serializable inner-class collection class objects
            Dim strWriter As New System.IO.StringWriter
            ' WriteSchema puts the table schema ahead of the rows, which lets XMLToDataTable
            ' rebuild the columns and their types; a table with no TableName makes WriteXml throw,
            ' and the function returns "".
            Dim xmlWriter As New Xml.XmlTextWriter(strWriter)
            dt.WriteXml(xmlWriter, XmlWriteMode.WriteSchema)
            Return strWriter.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function XMLToDataTable(sXML As String) As DataTable
        Try
            'This function takes XML with schema and returns a datatable matching that schema
            Dim dt As New DataTable
            Dim StrSReader As New System.IO.StringReader(sXML)
            ' DataTable.ReadXml builds its columns from the schema inside the XML, so text written
            ' without a schema ends in the Catch and returns Nothing.
            dt.ReadXml(StrSReader)
            StrSReader.Close()
            ' Copy returns a new table with the same schema and rows as the one just read.
            Return dt.Copy
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function XMLToDataSet(sXML As String) As DataSet
        Try
            'This function takes XML with schema and returns a dataset matching that schema
            Dim ds As New DataSet
            Dim StrSReader As New System.IO.StringReader(sXML)
            ' ReadSchema mode takes the table layouts from the inline schema that DataSetToXML
            ' writes, so the two functions round-trip a DataSet.
            ds.ReadXml(StrSReader, XmlReadMode.ReadSchema)
            StrSReader.Close()

            Return ds.Copy
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function DataSetToXML(ds As DataSet) As String
        Try
            'This function takes datset with 1 or more tables and converts it
            'to an XML string with complete schema
            Dim strWriter As New System.IO.StringWriter
            Dim xmlWriter As New Xml.XmlTextWriter(strWriter)
            ds.WriteXml(xmlWriter, XmlWriteMode.WriteSchema)
            Return strWriter.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '/-------------------------------------------------------------------/
    ' Folder handling/Process Execution
    '/-------------------------------------------------------------------/
    Public Function IsFolder(strFolderName As String) As Boolean
        Try
            If Len(strFolderName) = 0 Then Return False
            ' Directory.Exists reports False for invalid or inaccessible paths rather than
            ' throwing; the Try still guards anything else.
            If System.IO.Directory.Exists(strFolderName) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function IsFile(strFileName As String) As Boolean
        Try
            If Len(strFileName) = 0 Then Return False
            ' File.Exists is False for folders, so IsFile and IsFolder never both hold for the
            ' same path.
            If System.IO.File.Exists(strFileName) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens any file located at the URL specified
    ''' </summary>
    ''' <param name="strProgramURL">Drive and path to the file that is to be run</param>
    ''' <param name="strArguments">Optional arguments to pass to the file  in command-line style.</param>
    ''' <returns>TRUE if file ran, FALSE if not.</returns>
    Public Function OpenAnyFileURL(strProgramURL As String, Optional strArguments As String = "") As Boolean
        Try
            If Len(strArguments) > 0 Then
                '----------------------------------------------------------------
                'has at least one argument, open file with arguments
                '----------------------------------------------------------------
                Dim oProc As Process = Process.Start(strProgramURL, strArguments)
                If oProc IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            Else
                '----------------------------------------------------------------
                ' No argument. Open file without arguments
                '----------------------------------------------------------------
                Dim oProc As Process = Process.Start(strProgramURL)
                If oProc IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '/-------------------------------------------------------------------/
    ' Path handling string functions
    '/-------------------------------------------------------------------/
    ''' <summary>
    ''' Adds a backslack to the end of a path/file name combination
    ''' </summary>
    ''' <param name="strPath">Path to which the back slash is to be added</param>
    ''' <returns>String with backslash</returns>
    Public Function AddBackSlash(strPath As String) As String
        ' An empty string stays empty instead of becoming a lone backslash, and a path that
        ' already ends in one is returned unchanged.
        If Len(strPath) > 0 And Right(strPath, 1) <> "\" Then
            Return strPath & "\"
        Else
            Return strPath
        End If
    End Function
    Public Function MakeADirectory(strPath As String) As Boolean
        Try
            If IsFolder(strPath) Then Return True
            ' CreateDirectory also creates any missing parent folders, and Exists on the returned
            ' DirectoryInfo confirms the result.
            Return IO.Directory.CreateDirectory(strPath).Exists
        Catch ex As Exception
            Return False
        End Try
    End Function

    '/-------------------------------------------------------------------/
    '/Strings and bytes conversion functions
    '/-------------------------------------------------------------------/
    Public Function EHSimEncrypt(ByVal strIN As Object, strKey As Object)
        Dim EncodedString As String = ""
        Dim i, x As Integer
        Dim iKeyCode As Integer
        Dim iStrIN As Integer
        i = 0
        ' The key is repeated over the input: i runs 1 to j and wraps back to 1, so a
        ' three-character key lines up with input characters 1,2,3,1,2,3 and so on; the key must
        ' not be empty.
        Dim j = strKey.ToString.Length
        ' strIN is typed Object, so .length is resolved at run time and relies on the value being
        ' a String.
        For x = 1 To strIN.length
            i = i + 1
            If i > j Then
                i = 1
            End If
            ' Convert.ToByte(Char) throws for character codes above 255, and with no Try in this
            ' function the exception reaches the caller.
            iKeyCode = Convert.ToByte(CStr(strKey.Substring(i - 1, 1))(0))
            iStrIN = Convert.ToByte(strIN.ToString().Substring(x - 1, 1)(0))
            ' Each input code is XORed with the matching key code; for example 0x41 Xor 0x20 is
            ' 0x61, written as "61".
            Dim strHex As String = Hex(iStrIN Xor iKeyCode)
            ' Hex drops leading zeros, so a result of 5 becomes "05"; every input character
            ' therefore yields exactly two hex digits, which EHSimDeCrypt relies on.
            If Len(strHex) = 1 Then
                strHex = strHex.PadLeft(2, CChar("0"))
            End If
            EncodedString = EncodedString & strHex
        Next x
        Return EncodedString
    End Function
    Public Function EHSimDeCrypt(strIN As String, strKey As String)
        Dim strOut As String = ""
        Try
            Dim i, x As Integer
            Dim iKeyCode As Integer
            Dim iStrIN As Long
            Dim strChr As Char
            strOut = ""
            i = 0
            Dim j = strKey.Length
            ' The loop reads two hex digits per step and moves the key index once per pair,
            ' matching the order EHSimEncrypt used, so XOR with the same key restores each
            ' character.
            For x = 1 To strIN.Length Step 2
                i = i + 1
                If i > j Then i = 1
                ' An odd-length input leaves one digit for the last Substring(x - 1, 2), which
                ' throws, and the function returns "".
                iStrIN = CLng("&H" & strIN.Substring(x - 1, 2))
                iKeyCode = Convert.ToByte(strKey.Substring(i - 1, 1)(0))
                strChr = Convert.ToChar(iStrIN Xor iKeyCode)
                strOut = strOut & strChr
            Next x
            ' Pads the output with spaces to one character per hex pair, so the output length is
            ' half the input length.
            If strOut.Length < strIN.Length / 2 Then strOut = strOut.PadRight(CInt(strIN.Length / 2), CChar(" "))
            Return strOut
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function ApplicationPath() As String
        ' The path is the folder of the assembly holding this module, not the current working
        ' folder, and it always ends with a backslash.
        Return AddBackSlash(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location.ToString))
    End Function


    '/-------------------------------------------------------------------/
    ' Quotes and Delimeters
    '/-------------------------------------------------------------------/
    Public Function DQuote(x As Object) As String
        ' Concatenating the Object with & turns Nothing into an empty string, so DQuote(Nothing)
        ' gives two double quotes.
        Return CStr(Chr(34) & x & Chr(34))
    End Function

    Public Function SQuote(x As Object) As String
        ' Appending "" turns Nothing into an empty string before quoting.
        Dim s As String = x & ""
        Dim t As String = "'"
        If InStr(s, t) > 0 Then
            ' Each single quote is doubled, so "it's" comes back as "'it''s'", the form a SQL
            ' string literal expects.
            s = Replace(s, "'", "''")
        End If
        Return "'" & s & "'"
    End Function

    ''' <summary>
    ''' Carries the result of the Base64 and file-reading helpers; callers check Success, and
    ''' sLastError and nErrorNumber say what failed.
    ''' </summary>
    Public Structure EHStringManagerType
        Public StringIN As String
        Public StringOut As String

        Public Success As Boolean
        Public sLastError As String
        Public nErrorNumber As Long
    End Structure
    '/-------------------------------------------------------------------/
    ' BASE 64ENCODING
    '/-------------------------------------------------------------------/
    Public Function PUB_DecodeBase64(strText As String) As EHStringManagerType
        Dim results As New EHStringManagerType
        results.StringIN = ""
        results.StringOut = ""
        results.sLastError = ""
        results.nErrorNumber = 0
        results.Success = True

        ' Empty or Nothing input counts as success and returns empty strings rather than an error.
        If String.IsNullOrEmpty(strText) Then Return results
        If strText.Length = 0 Then Return results
        Try
            results.StringIN = strText
            Dim toDecodeByte() As Byte
            toDecodeByte = Convert.FromBase64String(strText)
            ' The decoded bytes become text through Encoding.Default, so the text only matches the
            ' original when PUB_EncodeBase64 produced the bytes with the same default encoding.
            results.StringOut = System.Text.Encoding.Default.GetString(toDecodeByte)
            results.Success = True
            Return results
        Catch ex As Exception
            ' On invalid Base64 the input is echoed back as StringOut, so a caller that ignores
            ' Success still gets the original text; sLastError stays empty here.
            results.StringIN = strText
            results.StringOut = strText
            results.Success = False
            Return results
        End Try
    End Function
    Public Function ReadBase64FileToString(sFileName As String, Optional ByVal nMaxsize As Long = 264000) As EHStringManagerType
        Dim results As New EHStringManagerType
        results.Success = False
        results.StringIN = ""
        results.StringOut = ""
        results.sLastError = ""
        results.nErrorNumber = 0
        ' A missing file is reported before any stream is opened, with nErrorNumber left at 0.
        If IsFile(sFileName) = False Then
            results.sLastError = "File not found"
            results.Success = False
            Return results
        End If
        Try
            ' No Base64 decoding happens here: the file's raw bytes are read and turned into text
            ' with Encoding.Default.
            Dim fs As New System.IO.FileStream(sFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            ' A positive nMaxsize caps the file size, with 264000 bytes as the default; passing 0
            ' or a negative value removes the cap.
            If nMaxsize > 0 AndAlso fs.Length > nMaxsize Then
                results.nErrorNumber = 66999
                results.sLastError = "Filesize >= " & nMaxsize
                results.Success = False
                fs.Close()
                Return results
            ElseIf fs.Length <= 0 Then
                results.nErrorNumber = 66999
                results.sLastError = "File contains 0 bytes"
                results.Success = False
                fs.Close()
                Return results
            End If
            Dim br As New System.IO.BinaryReader(fs)
            ' ReadBytes is given the full stream length, which the size check above has already
            ' bounded.
            Dim bytesFromFile() As Byte = br.ReadBytes(CInt(fs.Length))
            br.Close()
            fs.Close()
            results.StringOut = System.Text.Encoding.Default.GetString(bytesFromFile)
            results.Success = True
            Return results
        Catch ex As Exception
            results.sLastError = ex.Message
            ' 999 marks an exception, as against 66999 for the size and empty-file checks.
            results.nErrorNumber = 999
            results.Success = False
            Return results
        End Try
    End Function
    Public Function PUB_EncodeBase64(strText As String) As EHStringManagerType
        Dim results As New EHStringManagerType
        results.StringIN = ""
        results.StringOut = ""
        results.nErrorNumber = 0
        results.Success = True
        If String.IsNullOrEmpty(strText) Then Return results
        Try
            ' The array is sized here but replaced at 890 by the array that GetBytes returns.
            Dim toEncodeAsBytes(strText.Length) As Byte
            results.StringIN = strText
            ' Encoding.Default must match the encoding PUB_DecodeBase64 uses, or characters
            ' outside ASCII will not round-trip.
            toEncodeAsBytes = Text.Encoding.Default.GetBytes(strText)
            results.StringOut = Convert.ToBase64String(toEncodeAsBytes)
            results.Success = True
            Return results
        Catch ex As Exception
            results.sLastError = ex.Message
            results.nErrorNumber = 999
            results.Success = False
            Return results
        End Try
    End Function

    Public Function KillFile(strFileName As String) As Boolean
        Try
            ' A file that is already absent counts as deleted and returns True.
            If IsFile(strFileName) Then
                System.IO.File.Delete(strFileName)
                ' The path is checked again after Delete, so True means the file is really gone.
                If System.IO.File.Exists(strFileName) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves a string as a binary file
    ''' </summary>
    ''' <param name="sFileName">File name to which the string is to be saved</param>
    ''' <param name="StringToSave">String to save in the binary file</param>
    ''' <param name="blnOverwriteFile">If true, overwrite any existing file. If false, append to end of existing file</param>
    ''' <returns>TRUE if saved successfully, FALSE if not</returns>
    Public Function SaveStringToBinaryFile(sFileName As String, StringToSave As String, Optional blnOverwriteFile As Boolean = True) As Boolean
        Try
            Dim strFile As String = sFileName
            Select Case strFile
                Case Is = "" : Return False
            End Select
            ' With overwriting on, an existing file is deleted first, and failure to delete it
            ' returns False before anything is written.
            If blnOverwriteFile = True AndAlso IsFile(sFileName) = True Then
                System.IO.File.Delete(sFileName)
                If IsFile(sFileName) = True Then Return False
            End If
            Dim strSource As String = StringToSave
            ' An empty string returns False only after that deletion, so overwriting with ""
            ' removes the old file and writes none.
            If Len(strSource) = 0 Then Return False
            Dim fsStream As System.IO.FileStream
            Dim iw As System.IO.BinaryWriter
            ' A new file is created, or, when the file still exists (append mode), the bytes are
            ' added at its end; FileShare.None locks out other writers during the append.
            If IsFile(strFile) = False Then
                fsStream = New System.IO.FileStream(strFile, IO.FileMode.Create, IO.FileAccess.Write)
                iw = New System.IO.BinaryWriter(fsStream)
                ' Text is written as Encoding.Default bytes with no byte-order mark and no length
                ' prefix, since BinaryWriter.Write(Byte()) writes the raw array.
                iw.Write(System.Text.Encoding.Default.GetBytes(strSource))
                iw.Close()
                fsStream.Close()
            Else
                fsStream = New System.IO.FileStream(strFile, IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.None)
                '------------------------------------------------------------------------
                ' If we are appending, dont delete the lf/crs from end of concatentated strings because we are doing appends
                ' rather than concats
                '------------------------------------------------------------------------
                iw = New System.IO.BinaryWriter(fsStream)
                iw.Write(System.Text.Encoding.Default.GetBytes(strSource))
            End If
            iw.Close()
            fsStream.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ChunkAString(strInput As String, Optional intChunkSize As Integer = 60, Optional strDelimiter As String = vbCrLf) As String
        '-------------------------------------------------------------
        'FUNCTION TO TAKE A "CRUNCHED" BASE64 ENCODED STRING AND MAKE IT READABLE BY INSERTING CR/LF AT SPECIFIC INTERVALS
        'B64 STRINGS ARE OFTEN RETURNED AS SEEMINGLY INFINITE CHARACTER STREAMS THAT ARE HARD TO MANIPULATE.
        'PUTTING CR/LF IN THE STRING AT CONTROLLED INTERVALS-NORMALLY EVERY 76 CHARACTERS OR SO-MAKES IT MUCH MORE PRACTICAL TO MANAGE IN DISPLAY APPS
        '-------------------------------------------------------------
        Try
            ' "ABCDEFG" with a chunk size of 3 becomes "ABC" & vbCrLf & "DEF" & vbCrLf & "G".
            Return ConsolidateStringChunks(SplitStringIntoChunks(strInput, intChunkSize), strDelimiter)
        Catch ex As Exception
            Return ""
        End Try

    End Function
    Public Function ConsolidateStringChunks(oList As List(Of String), Optional ByVal strDelimiter As String = vbCrLf) As String
        Try
            Dim count As Integer
            Dim strResults As String = ""
            ' Joins the pieces with the delimiter between them and none at the ends; an empty list
            ' gives "", and a Nothing list throws and also returns "".
            For count = 0 To oList.Count - 1
                If count = 0 Then
                    strResults = oList(count)
                Else
                    strResults = strResults & strDelimiter & oList(count)
                End If
            Next
            Return strResults
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Function SplitStringIntoChunks(strValue As String, Optional intChunkSize As Integer = 60) As List(Of String)
        Try
            Dim strOut As New List(Of String)
            If String.IsNullOrEmpty(strValue) Then Return strOut
            ' A string no longer than the chunk size comes back as a single piece, and an empty or
            ' Nothing string gives an empty list.
            If Len(strValue) <= intChunkSize Then
                strOut.Add(strValue)
                Return strOut
            End If
            Dim pntr As Integer = 1
            Dim strLen As Integer = Len(strValue)
            ' With a chunk size of 3, "ABCDEFG" takes "ABC" (4 left), then "DEF" (1 left), then
            ' the shortened final chunk "G"; the loop ends once strLen falls to zero or below,
            ' which needs a positive intChunkSize.
            While strLen > 0
                Dim chunksize As Integer = intChunkSize
                ' The last chunk is cut down to the characters left, so it may be shorter than
                ' intChunkSize.
                If chunksize > strLen Then chunksize = strLen
                Dim chunk As String = Mid(strValue, pntr, chunksize)
                pntr = pntr + intChunkSize
                strOut.Add(chunk)
                strLen = strLen - intChunkSize
            End While
            Return strOut
        Catch ex As Exception
            Return New List(Of String)
        End Try

    End Function

    ''' <summary>
    ''' Friend limits this enum to the assembly that contains this module, unlike the Public enums
    ''' above.
    ''' </summary>
    Friend Enum DBBaseDataTypeEnum
        BDT_String = 0
        BDT_Date = 1
        BDT_Numeric = 2
        BDT_BlobText = 3
        BDT_Other = 4
    End Enum


End Module
