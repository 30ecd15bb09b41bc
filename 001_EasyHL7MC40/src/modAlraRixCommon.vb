' Shared helpers for the program: file and folder checks, path splitting, whole-file reading under
' a size cap, INI value access, string filtering, padding and quoting, DataTable copying, and
' unique name generation. Most functions catch every exception and return a fallback (False, "",
' Nothing, a one-element array or a default) instead of throwing, so callers test the result
' rather than handle errors. Several helpers build on each other: MakeQueueFileName uses PadLeft
' and falls back to modCreateGuid, TemporaryFileName relies on IsFile, KillFile, ApplicationPath
' and modCreateGuid, and ReadAnyTextFileToString wraps ReadBase64FileToString. Shared state is the
' public Random instance plus the Static counters and timestamps inside MakeQueueFileName and
' NagEm, which persist across calls.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text
Module modAlraRixCommon
    ''' <summary>
    ''' MEGABYTES5 works out to 5120000 and MEGABYTES10 to 10240000, the same figures used as
    ''' default size caps by the file readers at the end of the module.
    ''' </summary>
    Public Const MEGABYTES1 As Integer = 1024000
    Public Const MEGABYTES5 As Integer = MEGABYTES1 * 5
    Public Const MEGABYTES10 As Integer = MEGABYTES1 * 10

    ' MaxLong value
    Public Const MAXLONG As Integer = &H7FFFFFFF

    ''' <summary>
    ''' Allow-lists for Numformat and AlphaNumformat; each input character is kept only if it
    ''' appears here or in the caller's extra characters.
    ''' </summary>
    Const cNumbers As String = "0123456789"
    Const cAlphaNumeric As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"

    ' easy random number generator
    Public _RandomGenerator As New Random

    ''' <summary>
    ''' An empty filter returns a full copy with data; otherwise the schema is cloned and only rows
    ''' matching the DataTable.Select expression are imported.
    ''' </summary>
    Public Function CloneDataTable(ByVal dtFrom As DataTable, Optional ByVal strFilter As String = "") As DataTable
        Try
            If strFilter.Length = 0 Then Return dtFrom.Copy()
            Dim dtTo As DataTable = dtFrom.Clone
            Dim Rows() As DataRow = dtFrom.Select(strFilter)
            Dim x As Integer = 0
            Dim Row As DataRow
            For Each Row In Rows
                dtTo.ImportRow(Row)
                x += 1
            Next
            ' Accepting changes only after at least one import makes the copied rows look
            ' unchanged rather than added, so a later GetChanges on the copy starts clean.
            If x > 0 Then dtTo.AcceptChanges()
            Return dtTo

        Catch ex As Exception
            ' On failure an empty table with the source's columns is returned, so changes made by
            ' the caller never reach the source.
            If dtFrom Is Nothing Then Return Nothing
            Return dtFrom.Clone()
        End Try
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, e.g. "C:\a\b.txt" gives "b.txt"; input with no
    ''' backslash comes back whole.
    ''' </summary>
    Public Function GetFileName(ByVal strPathName As String) As String
        Try
            Dim nSlash As Long = InStrRev(strPathName, "\", , CompareMethod.Binary)
            If nSlash = 0 Then Return strPathName
            Return oVB.Mid(strPathName, nSlash + 1)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds an empty four-column table; Type.GetType is called with throwOnError and ignoreCase
    ''' both True, so a bad type name lands in the Catch and Nothing is returned.
    ''' </summary>
    Public Function BlankFileSystemDT() As DataTable
        Try
            Dim dt As New DataTable
            With dt
                .TableName = "FILESYSTEMTABLE"
                .Columns.Add("Selected", Type.GetType("System.Int32", True, True))
                .Columns.Add("FileName", Type.GetType("System.String", True, True))
                .Columns.Add("FileSize", Type.GetType("System.Double", True, True))
                .Columns.Add("FileDate", Type.GetType("System.DateTime", True, True))
            End With
            Return dt
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Create a unique filename. If strExtension is supplied, append it to the end.
    Public Function MakeQueueFileName(ByVal strExtension As String) As String
        ' Both Static values live for the whole process, so the counter keeps climbing across
        ' calls even when the timestamp changes.
        Static x As Long = 0
        Static strLastDate As String = ""
        Dim strThisDate As String

        Try
            strThisDate = Format(oVB.MyNow, "yyyyMMddHHmmss")
            If strThisDate <> strLastDate Then
                strLastDate = strThisDate
            End If
            x += 1
            ' The counter runs 1 to 9998; on reaching 9999 it wraps to 1, so the four-digit suffix
            ' never exceeds 9998.
            If x >= 9999 Then x = 1
            ' Example: at 14:05:09 with counter 7 and extension "hl7" this yields the 14-digit
            ' timestamp, then "0007", then ".hl7"; an empty extension adds no dot.
            Return strThisDate & PadLeft(x, "0", 4) & oVB.IIF(strExtension.Length > 0, "." & strExtension, "")
        Catch ex As Exception
            ' If formatting fails, a 32-character GUID name is used with the same extension rule.
            Return modCreateGuid() & oVB.IIF(strExtension.Length > 0, "." & strExtension, "")
        End Try
    End Function

    ''' <summary>
    ''' Wraps the data in the escape marker on both sides, e.g. "X" becomes "\X\" with the default
    ''' marker.
    ''' </summary>
    Public Function eh_Esc(ByVal strData As String, Optional ByVal strEsc As String = "\") As Object
        Return strEsc & strData & strEsc
    End Function

    ''' <summary>
    ''' Returns True when the folder already exists or exists after CreateDirectory, which also
    ''' creates any missing parent folders.
    ''' </summary>
    Public Function MakeDirectory(ByVal strFullPath As String) As Boolean
        Try
            Dim bool As Boolean = False
            If strFullPath.Length = 0 Then Return bool
            If IsFolder(strFullPath) Then Return True
            Directory.CreateDirectory(strFullPath)
            bool = Directory.Exists(strFullPath)
            Return bool
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True in every path except an exception, after which an error box is shown and False
    ''' returned.
    ''' </summary>
    Public Function NagEm(ByVal oRegInfo As HL7Vendor, Optional ByVal bOverRide As Boolean = False) As Object
        Try
            ' The Static timestamp starts one day in the past, so the first demo call always shows
            ' the dialog.
            Static tmNagDate As Date = oVB.DateAdd(DateInterval.Day, -1, oVB.MyNow)

            NagEm = True
            ' An override shows the dialog at once without passing registration info and without
            ' resetting the throttle timestamp.
            If bOverRide Then
                Dim oNag As New frmNag
                oNag.ShowDialog()
                oNag.Close()
                Exit Function
            End If

            If oRegInfo.IsDemo Then
                ' Demo users see the dialog at most once per 60 seconds; calls inside that window
                ' return True silently.
                If DateDiff(Microsoft.VisualBasic.DateInterval.Second, tmNagDate, oVB.MyNow) < 60 Then Exit Function
                Dim oNag As New frmNag
                oNag.oRegInfo = oRegInfo
                oNag.ShowDialog()
                oNag.Close()
                tmNagDate = oVB.MyNow
            End If
            NagEm = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            NagEm = False
        End Try
    End Function

    ''' <summary>
    ''' Keeps only digits and the extra characters, e.g. "12-ab3" gives "123", or "12-3" when "-" is
    ''' passed as extra.
    ''' </summary>
    Public Function Numformat(ByVal x As String, Optional ByVal cExtraChrs As String = "") As String
        Dim lLen As Integer = oVB.Len(x)
        Dim i As Integer
        Dim strTemp As String = ""
        Dim iChar As String
        Dim cOps As String = cExtraChrs & ""
        For i = 1 To lLen
            iChar = oVB.Mid(x, i, 1)
            If oVB.Instr(cNumbers & cOps, iChar, clsVB.CompareMethod.CompMethodBinary) > 0 Then strTemp &= iChar
        Next
        ' When nothing survives the filter the result is "0", so callers always get a
        ' numeric-looking string.
        If strTemp = "" Then strTemp = "0"
        Return strTemp
    End Function

    ''' <summary>
    ''' Same filtering as Numformat but with letters allowed, and an empty result stays empty
    ''' instead of becoming "0".
    ''' </summary>
    Public Function AlphaNumformat(ByVal x As String, Optional ByVal cExtraChrs As String = "") As String
        Dim lLen As Integer = oVB.Len(x)
        Dim i As Integer
        Dim strTemp As String = ""
        Dim iChar As String
        Dim cOps As String = cExtraChrs & ""
        For i = 1 To lLen
            iChar = oVB.Mid(x, i, 1)
            If oVB.Instr(cAlphaNumeric & cOps, iChar, clsVB.CompareMethod.CompMethodBinary) > 0 Then strTemp &= iChar
        Next
        Return strTemp
    End Function

    ''' <summary>
    ''' Input already longer than nPad is returned unchanged; equal length pads with zero
    ''' characters. Only the first character of Padchr is used.
    ''' </summary>
    Public Function PadRight(ByVal strIN As Object, ByVal Padchr As Object, ByVal nPad As Object) As String
        Dim sIN As String = strIN
        If oVB.Len(sIN) > nPad Then Return sIN
        Dim c As String = New [String](CChar(CStr(Padchr)), CInt(nPad - oVB.Len(sIN)))
        Return (sIN & c)
    End Function

    ''' <summary>
    ''' Example: PadLeft(7, "0", 4) converts 7 to "7" and prepends three zeros, giving "0007".
    ''' </summary>
    Public Function PadLeft(ByVal strIN As Object, ByVal Padchr As Object, ByVal nPad As Object) As String
        Dim sIN As String = strIN
        If oVB.Len(sIN) > nPad Then Return sIN
        Dim c As String = New [String](CChar(CStr(Padchr)), CInt(nPad - oVB.Len(sIN)))
        Return (c & sIN)
    End Function

    ''' <summary>
    ''' Returns a String array typed as Object; empty input or any failure gives a one-element array
    ''' whose single entry is Nothing.
    ''' </summary>
    Public Function SafeSplit(ByVal sExpression As String, ByVal sDelimiter As String, Optional ByVal nLimit As Long = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As Object
        Try
            Dim s() As String
            If oVB.Len(sExpression) = 0 Then
                ReDim s(0)
            Else
                s = oVB.MySplit(sExpression, sDelimiter, CInt(nLimit), Compare)
            End If
            Return s
        Catch ex As Exception
            Dim x(0) As String
            Return x
        End Try
    End Function

    ''' <summary>
    ''' Folder of the executing assembly, always ending in a backslash via AddBackSlash.
    ''' </summary>
    Public Function ApplicationPath() As String
        Return AddBackSlash(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location.ToString))
    End Function

    Public Function IsFolder(ByVal strFolderName As String) As Boolean
        Dim bIsFolder As Boolean = False
        Try
            If strFolderName.Length = 0 Then Return bIsFolder
            bIsFolder = My.Computer.FileSystem.DirectoryExists(strFolderName)
        Catch ex As Exception
        End Try
        Return bIsFolder
    End Function

    Public Function IsFile(ByVal strFileName As String) As Boolean
        IsFile = False
        Try
            If strFileName.Length = 0 Then Exit Function
            IsFile = My.Computer.FileSystem.FileExists(strFileName)
        Catch ex As Exception
            IsFile = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True both when the file was deleted and when it was not there to begin with; False
    ''' only if it still exists afterwards or deletion threw.
    ''' </summary>
    Public Function KillFile(ByVal strFileName As String) As Boolean
        Try
            If My.Computer.FileSystem.FileExists(strFileName) Then
                My.Computer.FileSystem.DeleteFile(strFileName)
                If My.Computer.FileSystem.FileExists(strFileName) Then Return False
                Return True
            End If
            Return True
        Catch eX As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A trailing backslash is added only when missing, so calling this twice gives the same
    ''' result; an empty path stays empty.
    ''' </summary>
    Public Function AddBackSlash(ByVal strPath As String) As String
        If strPath.Length > 0 Then
            If strPath.Substring(strPath.Length - 1, 1) <> "\" Then Return strPath & "\" Else Return strPath
        Else
            Return strPath
        End If
    End Function

    ''' <summary>
    ''' Cuts the string at the first Chr(0), e.g. "ABC" followed by a null and "xyz" yields "ABC";
    ''' strings without a null come back unchanged.
    ''' </summary>
    Public Function TrimNull(ByVal strItem As String) As String
        Try
            Dim intPos As Long = oVB.Instr(strItem, Chr(0), clsVB.CompareMethod.CompMethodBinary)
            If intPos > 0 Then
                TrimNull = oVB.Left(strItem, intPos - 1)
            Else
                TrimNull = strItem
            End If
        Catch ex As Exception
            TrimNull = strItem
        End Try
    End Function

    Public Function DQuote(ByVal x) As String
        DQuote = oVB.Chr(34) & x & oVB.Chr(34)
    End Function

    ''' <summary>
    ''' Doubles every embedded single quote before wrapping, so O'Brien becomes 'O''Brien', the form
    ''' SQL string literals expect.
    ''' </summary>
    Public Function SQuote(ByVal x) As String
        Dim strIN As String = x & ""
        Dim o As String = "'"
        If oVB.Instr(strIN, o, clsVB.CompareMethod.CompMethodBinary) > 0 Then strIN = oVB.MyReplace(strIN, "'", "''")
        SQuote = "'" & strIN & "'"
    End Function

    ''' <summary>
    ''' Returns the GUID's 32 hex digits in upper case with the hyphens removed.
    ''' </summary>
    Public Function modCreateGuid() As String
        Try
            Dim strGuid As String = System.Guid.NewGuid.ToString.Replace("-", "")
            strGuid.Replace("-", "")
            Return strGuid.ToUpper
        Catch ex As Exception
            ' Fallback is the seconds-since-midnight Timer value as text.
            Return Timer.ToString.ToUpper
        End Try
    End Function

    ''' <summary>
    ''' Path.GetTempFileName creates a zero-byte file, so it is deleted here and only the name is
    ''' handed back.
    ''' </summary>
    Public Function TemporaryFileName() As String
        Dim strTempFile As String = ""

        Try
            strTempFile = System.IO.Path.GetTempFileName
            ' If that file cannot be removed, a GUID-based .tmp name in the application folder is
            ' used instead.
            If IsFile(strTempFile) Then If Not KillFile(strTempFile) Then strTempFile = ApplicationPath() & modCreateGuid() & ".tmp"
        Catch ex As Exception
            strTempFile = ApplicationPath() & modCreateGuid() & ".tmp"
        End Try
        Return strTempFile
    End Function

    ''' <summary>
    ''' The value is written only if SetKey succeeds, and the result is whatever Save reports. Note
    ''' the argument order passed to SetKey: subsection first, then section.
    ''' </summary>
    Public Function SetMyString(ByVal strSection As String, ByVal strSubSection As String, ByVal strValue As String, ByVal strFileName As String) As Boolean
        Try
            SetMyString = False
            Dim cINI As New INIClass(strFileName, True)
            If cINI.SetKey(strSubSection, strSection, strValue) Then
                SetMyString = cINI.Save(strFileName)
            End If
        Catch ex As Exception
            SetMyString = False
        End Try
    End Function

    ''' <summary>
    ''' A missing file, a missing key or any error all yield strDefault.
    ''' </summary>
    Public Function GetMyString(ByVal strSection As String, ByVal strSubsection As String, ByVal strIniFile As String, Optional ByVal strDefault As String = "") As String
        GetMyString = strDefault
        Try
            If Not IsFile(strIniFile) Then
                GetMyString = strDefault
                Exit Function
            End If
            Dim cINI As New INIClass(strIniFile, False)
            For Each key As Object In cINI.GetKeys(strSection)
                ' Key names are compared after upper-casing both sides, so the match is
                ' case-insensitive and the first matching key wins.
                If oVB.Ucase(key.Name.ToString) = oVB.Ucase(strSubsection) Then
                    Return key.value
                End If
            Next
            Return strDefault
        Catch ex As Exception
            Return strDefault
        End Try
    End Function

    ''' <summary>
    ''' Example: 2 of 3 gives 66.67, rounded to 67 when converted to Long. A zero divisor produces
    ''' an infinite or NaN result whose conversion fails, so 0 is returned.
    ''' </summary>
    Public Function MakePercent(ByVal nFunc1 As Long, ByVal nFunc2 As Long) As Long
        Try
            Return (nFunc1 / nFunc2) * 100
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Friend Function MyRunningFolder() As String
        Try
            Return AddBackSlash(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location.ToString))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Values follow a pattern: the leading digits carry the version (22, 23, 24) and the last two
    ''' the table kind (01 to 07), so each version has the same seven entries.
    ''' </summary>
    Public Enum EasyResourceEnum
        enVendors = 1001

        en22SegmentDefinitions = 2201
        en22MsgTypeDefinitions = 2202
        en22ElementDefinitions = 2203
        en22DataTypeDefinitions = 2204
        en22DataTypeComponents = 2205
        en22LUTableNames = 2206
        en22LUTables = 2207

        en23SegmentDefinitions = 2301
        en23MsgTypeDefinitions = 2302
        en23ElementDefinitions = 2303
        en23DataTypeDefinitions = 2304
        en23DataTypeComponents = 2305
        en23LUTableNames = 2306
        en23LUTables = 2307

        en24SegmentDefinitions = 2401
        en24MsgTypeDefinitions = 2402
        en24ElementDefinitions = 2403
        en24DataTypeDefinitions = 2404
        en24DataTypeComponents = 2405
        en24LUTableNames = 2406
        en24LUTables = 2407
    End Enum

    ''' <summary>
    ''' EN_AllVendors and EN_VendorsTable share the value 0 and are interchangeable.
    ''' </summary>
    Friend Enum VDSTableIdentifier
        EN_AllVendors = 0
        EN_VendorsTable = 0
        EN_Segments = 1
        EN_Fields = 2
        EN_DataTypes = 3
        EN_TableNames = 4
        EN_TableDetails = 5
        EN_ComponentDataTypes = 6
        EN_MsgTypes = 7
    End Enum

    ''' <summary>
    ''' Returns False when Process.Start returns Nothing, which happens when no new process resource
    ''' is started, as well as on any error.
    ''' </summary>
    Public Function OpenAnyFileURL(ByVal strProgramURL As String, Optional ByVal strArguments As String = "") As Boolean
        Try
            Dim oProc As Process
            If Len(strArguments) > 0 Then
                oProc = Process.Start(strProgramURL, strArguments)
            Else
                oProc = Process.Start(strProgramURL)
            End If
            If Not oProc Is Nothing Then Return True
            Return False
        Catch eX As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each pair of hex digits becomes one character whose code is that pair's value.
    ''' </summary>
    Friend Function FromUndelimitedHexString(ByVal strHexValueString As String) As String
        Try
            Dim x%
            Dim s1 As String
            Dim s2 As String
            s1 = strHexValueString
            ' A lone digit is given a leading zero before any "0x" text is stripped from anywhere
            ' in the string.
            If Len(s1) = 1 Then s1 = "0" & s1
            If InStr(s1, "0x") > 0 Then s1 = Replace(s1, "0x", "")
            If Len(s1) = 0 Then Return ""
            Dim myResult As String = ""

            ' The loop reads two characters at a time, so an odd digit count makes the last
            ' Substring fail and the whole result becomes "".
            For x = 0 To s1.Length - 1 Step 2
                s2 = s1.Substring(x, 2)
                myResult += Convert.ToChar(Convert.ToUInt32(s2, 16)).ToString()
            Next

            Return myResult
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Accepts 1 through 65535; zero and negatives are rejected.
    ''' </summary>
    Friend Function IsValidPortNumber(ByVal nPort As Integer) As Boolean
        Try
            If nPort > 0 And nPort <= 65535 Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last backslash, e.g. "C:\a\b.txt" gives "C:\a\";
    ''' input with no backslash is returned whole.
    ''' </summary>
    Friend Function GetFileFolder(ByVal strPathName As String) As String
        Try
            Dim nSlash As Long = InStrRev(strPathName, "\", , CompareMethod.Binary)
            If nSlash = 0 Then Return strPathName
            Return Mid(strPathName, 1, nSlash)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Friend Function GetFileTitle(ByVal strPathName As String) As String
        Try
            Dim nSlash As Long = InStrRev(strPathName, "\", , CompareMethod.Binary)
            If nSlash = 0 Then Return strPathName
            Return Mid(strPathName, nSlash + 1)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Thin wrapper that returns the decoded text on success and "" on any failure, hiding the
    ''' error details.
    ''' </summary>
    Public Function ReadAnyTextFileToString(ByVal sFileName As String, Optional ByVal nMaxFileSize As Integer = 5120000) As String
        Try
            Dim strr As EHStringManagerType = ReadBase64FileToString(sFileName, nMaxFileSize)
            If strr.Success Then Return strr.StringOut
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Failure, an empty file or an oversized file all return a one-element zero byte array rather
    ''' than Nothing.
    ''' </summary>
    Public Function ReadAnyBinaryFileToBytes(ByVal sFileName As String, Optional ByVal nMaxsize As Integer = 10240000) As Byte()
        Dim mybytes(0) As Byte
        Dim myfilebytes() As Byte
        If Not IsFile(sFileName) Then Return mybytes
        Try
            Dim strm As System.IO.FileStream = New System.IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read)
            ' A limit of zero or less turns off the size check.
            If (nMaxsize > 0) AndAlso (strm.Length > nMaxsize) Then
                strm.Close()
                Return mybytes
            End If
            If strm.Length <= 0 Then
                strm.Close()
                Return mybytes
            End If
            Dim reader As System.IO.BinaryReader = New System.IO.BinaryReader(strm)
            myfilebytes = reader.ReadBytes(strm.Length)
            reader.Close()
            strm.Close()
            Return myfilebytes
        Catch ex As Exception
            Return mybytes
        End Try
    End Function


    ''' <summary>
    ''' Returns a status record instead of throwing: Success, the text in StringOut, and sLastError
    ''' with nErrorNumber on failure.
    ''' </summary>
    Public Function ReadBase64FileToString(ByVal sFileName As String, Optional ByVal nMaxsize As Integer = 10240000) As EHStringManagerType
        Dim strRetval As EHStringManagerType = Nothing
        strRetval.Success = False
        strRetval.StringIN = ""
        strRetval.StringOut = ""
        strRetval.sLastError = ""
        strRetval.nErrorNumber = 0
        If Not IsFile(sFileName) Then
            strRetval.sLastError = "File not found"
            strRetval.Success = False
            Return strRetval
        End If
        Try
            Dim strm As System.IO.FileStream = New System.IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read)
            ' Oversized and empty files both report error number 66999; unexpected exceptions
            ' report 999.
            If (nMaxsize > 0) AndAlso (strm.Length > nMaxsize) Then
                strRetval.nErrorNumber = 66999
                strRetval.sLastError = "Filesize >= " & CStr(nMaxsize)
                strRetval.Success = False
                strm.Close()
                Return strRetval
            End If
            If strm.Length <= 0 Then
                strRetval.nErrorNumber = 66999
                strRetval.sLastError = "File contains 0 bytes"
                strRetval.Success = False
                strm.Close()
                Return strRetval
            End If
            Dim reader As System.IO.BinaryReader = New System.IO.BinaryReader(strm)
            Dim myfilebytes() As Byte = reader.ReadBytes(strm.Length)
            reader.Close()
            strm.Close()
            ' The raw bytes are turned into text with the system default encoding; no Base64
            ' decoding happens here.
            strRetval.StringOut = System.Text.Encoding.Default.GetString(myfilebytes)
            strRetval.Success = True
            Return strRetval
        Catch ex As Exception
            ' The exception message is kept so the caller can show why the read failed.
            strRetval.sLastError = ex.Message
            strRetval.nErrorNumber = 999
            strRetval.Success = False
            Return strRetval
        End Try
    End Function
End Module
