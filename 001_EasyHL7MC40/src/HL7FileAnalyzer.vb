' Splits an HL7 file into its messages by finding each MSH header, and records every message's
' 1-based start, end and size in a DataTable keyed by IDX, so messages can later be fetched by
' number. AnalyzeHL7File opens the file. A file under 25000 bytes is read in one block and passed
' to ProcessSingleBlock, which also caches each message's text. A larger file has its first block
' probed for MSH, then ProcessMultiBlock scans it in 2048-byte reads and stores only offsets.
' GetMessagePointer looks a row up, and GetHL7Message returns the cached text or rereads the byte
' range from the still-open stream. The nested typFileAnalyzerMain holds the shared file state,
' and InitObject must run before use; blnInProcess blocks lookups and closing during a run, and
' events report progress, detections, completion and errors.
Imports System.IO
Public Class HL7FileAnalyzer

    ''' <summary>
    ''' Per-file state shared by every step: the open stream, the 1-based read position and block
    ''' size used by ReadBlock, the delimiters taken from the first MSH header, the count that
    ''' numbers table rows, and the BOM, segment delimiter and EOM strings.
    ''' </summary>
    Private Class typFileAnalyzerMain
        ''' <summary>
        ''' 1-based position of the first MSH in the first block; ProcessMultiBlock starts its scan
        ''' there.
        ''' </summary>
        Public MSH_Start As Long
        ''' <summary>
        ''' Eight characters starting at the first MSH, such as MSH|^~\&amp;; later message headers
        ''' are found by searching for this exact text.
        ''' </summary>
        Public MSH_Marker As String = ""
        Public dlimField As String = ""
        Public dlimCOMP As String = ""
        Public dlimSUBCOMP As String = ""
        Public dlimREPEAT As String = ""
        Public dlimEscape As String = ""
        ''' <summary>
        ''' True when the whole file fits in one read (under 25000 bytes) and goes to
        ''' ProcessSingleBlock.
        ''' </summary>
        Public SingleBlock As Boolean
        Public BytesRemaining As Long
        Public BlockSize As Long
        ''' <summary>
        ''' 1-based file position of the next ReadBlock; ReadBlock does not advance it, so callers
        ''' add BlockSize themselves.
        ''' </summary>
        Public CurrentPos As Long
        Public Buffer As String = ""
        ''' <summary>
        ''' Set once CurrentPos reaches the file size, telling ProcessMultiBlock that the unmatched
        ''' remainder is the final message.
        ''' </summary>
        Public AllIsLoaded As Boolean = False
        Public FileIsOpened As Boolean = False
        ''' <summary>
        ''' Left open after analysis so GetHL7Message can reread message ranges on demand; only
        ''' CloseHL7File releases it.
        ''' </summary>
        Private fs As FileStream
        Public sFileName As String = ""
        Public nFileSize As Long
        Public dtFileDate As Date
        ''' <summary>
        ''' Numbers the table rows; CloseHL7File resets it to zero, so each opened file starts again
        ''' at IDX 1.
        ''' </summary>
        Public nMessageCount As Long
        Public enError As EHFA_ErrorType = EHFA_ErrorType.EHFA_NoError
        Public sBOM As String = ""
        Public sSOM As String = oVB.VBLF()
        ''' <summary>
        ''' Message text is cut at the first occurrence of this string.
        ''' </summary>
        Public sEOM As String = ""
        Public sErrorText As String = ""
        ''' <summary>
        ''' Message limit for a run; 0 means no limit.
        ''' </summary>
        Public nMaxLoad As Long
        ''' <summary>
        ''' Reads BlockSize bytes starting at the 1-based CurrentPos and decodes them with
        ''' Encoding.Default. For example, CurrentPos 2049 with BlockSize 2048 seeks to offset 2048
        ''' and reads offsets 2048 to 4095. A failure returns an empty string and sets enError and
        ''' sErrorText, which callers check after the call.
        ''' </summary>
        Public Function ReadBlock() As String
            Try
                ReadBlock = ""
                ' The upper bound is inclusive in VB, so this array holds exactly BlockSize bytes.
                Dim by(BlockSize - 1) As Byte
                ' Converts the 1-based position to the stream's zero-based offset.
                fs.Seek(CurrentPos - 1, SeekOrigin.Begin)
                fs.Read(by, 0, BlockSize)
                ReadBlock = System.Text.Encoding.Default.GetString(by)
            Catch ex As Exception
                ReadBlock = ""
                sErrorText = ex.Message
                enError = EHFA_ErrorType.EHFA_SystemError
            End Try
        End Function
        ''' <summary>
        ''' Releases any earlier stream first, which also zeroes the message count. It then rejects
        ''' missing files and files under 20 bytes, and opens the file read-only with
        ''' FileShare.None, so other openers are refused while it stays open. On success the read
        ''' position is 1 and the whole file remains to be read.
        ''' </summary>
        Public Function OpenHL7File(strFilename As String) As Boolean
            OpenHL7File = False
            CloseHL7File()
            Try
                If IsFile(strFilename) = False Then
                    enError = EHFA_ErrorType.EHFA_FileDoesNotExist
                    sErrorText = "File not found"
                    Exit Function
                End If
                ' Anything shorter than 20 bytes is treated as holding no HL7 data.
                If FileLen(strFilename) < 20 Then
                    enError = EHFA_ErrorType.EHFA_FileHasNoMessages
                    sErrorText = "File contains no HL7 data"
                    Exit Function
                End If
                ' A separate Try, so a failure to open the stream reports FileAccessError rather
                ' than SystemError.
                Try
                    fs = New FileStream(strFilename, FileMode.Open, FileAccess.Read, FileShare.None)
                Catch ex As Exception
                    CloseHL7File()
                    sErrorText = "File Access Error"
                    enError = EHFA_ErrorType.EHFA_FileAccessError
                    FileIsOpened = False
                    Exit Function
                End Try
                nFileSize = fs.Length
                CurrentPos = 1
                BytesRemaining = nFileSize
                enError = EHFA_ErrorType.EHFA_NoError
                sFileName = strFilename
                FileIsOpened = True
                Return True
            Catch ex As Exception
                CloseHL7File()
                sErrorText = ex.Message
                enError = EHFA_ErrorType.EHFA_SystemError
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Always resets the error, size, count and name, but touches the stream only when
        ''' FileIsOpened; with nothing open it just resets those fields. An exception while closing
        ''' is swallowed and the function's default False is returned.
        ''' </summary>
        Public Function CloseHL7File() As Boolean
            Try
                enError = EHFA_ErrorType.EHFA_NoError
                sErrorText = ""
                nFileSize = 0
                nMessageCount = 0
                sFileName = ""
                If FileIsOpened Then
                    fs.Close()
                    FileIsOpened = False
                    fs.Dispose()
                    fs = Nothing
                End If

                Return True
            Catch ex As Exception

            End Try
        End Function
    End Class

    ''' <summary>
    ''' One row per detected message; InitObject and CloseHL7File replace it with the schema from
    ''' BlankAnalDT.
    ''' </summary>
    Private analDT As New DataTable
    ''' <summary>
    ''' True for the whole of AnalyzeHL7File; GetMessagePointer and CloseHL7File refuse to run while
    ''' it is set.
    ''' </summary>
    Private blnInProcess As Boolean

    Friend oVendors As HL7Vendor
    ''' <summary>
    ''' Created only in InitObject; every property and method that uses it assumes InitObject has
    ''' already run.
    ''' </summary>
    Private MyManager As typFileAnalyzerMain
    Private bisError As Boolean
    Private sErrorText As String
    Private enLastErrorType As EHFA_ErrorType = EHFA_ErrorType.EHFA_NoError
    ''' <summary>
    ''' AnalyzeHL7File refuses to run unless this is True.
    ''' </summary>
    Friend blnOpenedByVendor As Boolean = False

    Public Event GeneralErrorEvent()
    ''' <summary>
    ''' Handlers set bCancel to True to stop the analysis; it then ends with EHFA_AnalysisCancelled.
    ''' </summary>
    Public Event AnalyzingFile(ByRef bCancel As Boolean, nPercentComplete As Long)
    ''' <summary>
    ''' nMessageIndex is the 1-based IDX of the new row; start and end are the message's positions.
    ''' </summary>
    Public Event HL7MessageDetected(ByRef bCancel As Boolean,
                                     nMessageIndex As Long,
                                     nMessageStart As Long,
                                     nMessageEnd As Long)
    ''' <summary>
    ''' Raised by ProcessSingleBlock, ProcessMultiBlock or AnalyzeHL7File's own error path, with the
    ''' run's final error type.
    ''' </summary>
    Public Event AnalysisCompleted(nCompletionError As EHFA_ErrorType)

    Public ReadOnly Property CurrentFileName As String
        Get
            CurrentFileName = MyManager.sFileName
        End Get
    End Property
    ''' <summary>
    ''' Text appended to any message that does not already end with it, both when caching and when
    ''' reading on demand.
    ''' </summary>
    Public Property SegmentDelimiter As String
        Get
            SegmentDelimiter = MyManager.sSOM
        End Get
        Set(value As String)
            Try
                With value
                    ' A length outside 1 to 4 only records an error through SetError, which does
                    ' not throw, so the assignment below runs either way; a Nothing value throws
                    ' on .Length and is not stored.
                    If .Length = 0 Or .Length > 4 Then SetError("Invalid SegmentDelimiter Value", EHFA_ErrorType.EHFA_InvalidPropertyValues)
                End With
                MyManager.sSOM = value
            Catch ex As Exception
                SetError(ex.Message, EHFA_ErrorType.EHFA_InvalidPropertyValues)
            End Try
        End Set
    End Property
    Public Property BOM As String
        Get
            BOM = MyManager.sBOM
        End Get
        Set(value As String)
            Try
                With value
                    ' Same length rule as SegmentDelimiter: the error is recorded, and the next
                    ' line stores the value either way.
                    If .Length = 0 Or .Length > 4 Then SetError("Invalid BOM Value", EHFA_ErrorType.EHFA_InvalidPropertyValues)
                End With
                MyManager.sBOM = value
            Catch ex As Exception
                SetError(ex.Message, EHFA_ErrorType.EHFA_InvalidPropertyValues)
            End Try
        End Set
    End Property
    Public Property EOM As String
        Get
            EOM = MyManager.sEOM
        End Get
        Set(value As String)
            Try
                With value
                    ' Same length rule; the EOM set here is where message text gets cut in
                    ' GetHL7Message and ProcessSingleBlock.
                    If .Length = 0 Or .Length > 4 Then SetError("Invalid EOM Value", EHFA_ErrorType.EHFA_InvalidPropertyValues)
                End With
                MyManager.sEOM = value
            Catch ex As Exception
                SetError(ex.Message, EHFA_ErrorType.EHFA_InvalidPropertyValues)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Rows found by the last analysis; zero after CloseHL7File.
    ''' </summary>
    Public ReadOnly Property FileMessageCount As Long
        Get
            FileMessageCount = MyManager.nMessageCount
        End Get
    End Property
    ''' <summary>
    ''' Gets message Index's text from GetHL7Message and builds a message object from it through the
    ''' vendor's factory. Every failure records an error and returns Nothing, so callers should
    ''' check LastError.
    ''' </summary>
    Public Function GetHL7MessageObject(Index As Long) As EasyHL7Message
        Try
            ' ---------------------------------------------------------------
            ' Get The Next HL7 Message in the File
            ' ---------------------------------------------------------------
            Dim retFP As HL7MsgFilePointer = GetHL7Message(Index)
            ' ---------------------------------------------------------------
            If retFP.IsError Then Return Nothing
            ' ---------------------------------------------------------------
            Dim OB As EasyHL7Message = oVendors.NewHL7Message("")
            If OB Is Nothing Then
                SetError("Creation Error: " & oVendors.LastError, EHFA_ErrorType.EHFA_SystemError)
                Return Nothing
            End If
            If OB.CreateFromHL7(retFP.MessageText) = False Then
                SetError(OB.LastError, EHFA_ErrorType.EHFA_SystemError)
                Return Nothing
            End If
            Return OB
        Catch ex As Exception
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns message Index with its text. Text cached by a single-block analysis is returned
    ''' directly; otherwise the MessageStart/MessageSize byte range is read from the open file.
    ''' Either way everything from the first EOM onward is dropped; for example, an EOM found at
    ''' position 501 keeps characters 1 to 500.
    ''' </summary>
    Public Function GetHL7Message(Index As Long) As HL7MsgFilePointer

        Try
            ' ---------------------------------------------------------------
            ' Get The Next HL7 Message in the File
            ' ---------------------------------------------------------------
            Dim nIdx As Long = Index
            Dim retFP As HL7MsgFilePointer = GetMessagePointer(nIdx)
            ' ---------------------------------------------------------------
            If retFP.IsError Then
                Return retFP
            End If
            ' ---------------------------------------------------------------
            Dim sMsg As String = retFP.MessageText
            Dim nID As Long
            If oVB.Len(sMsg) > 0 Then
                ' ---------------------------------------------------------------
                ' If The Message Text is Loaded, return IT
                ' ---------------------------------------------------------------
                nID = oVB.Instr(sMsg, EOM, clsVB.CompareMethod.CompMethodBinary)
                ' The test is greater than 1, not 0, so an EOM at position 1 leaves the text whole
                ' rather than emptying it.
                If nID > 1 Then
                    retFP.MessageText = oVB.Left(sMsg, nID - 1)
                End If
                ' Cached text already got its trailing segment delimiter in ProcessSingleBlock, so
                ' that check is not repeated here.
                Return retFP
                ' ---------------------------------------------------------------
            Else
                ' ---------------------------------------------------------------
                ' Message Text is NOT loaded. Process and Return Message Value
                ' ---------------------------------------------------------------
                With MyManager
                    ' Reusing the shared read fields is possible because GetMessagePointer has
                    ' already refused the call if an analysis were running.
                    .CurrentPos = retFP.MessageStart
                    .BlockSize = retFP.MessageSize
                    ' -----------------------------------------------------------
                    .enError = EHFA_ErrorType.EHFA_NoError
                    sMsg = .ReadBlock
                    ' ReadBlock signals failure only through enError, which was reset just before
                    ' the read.
                    If .enError <> EHFA_ErrorType.EHFA_NoError Then
                        SetError(.sErrorText, .enError)
                        retFP.SetError(LastError)
                        Return retFP
                    End If
                    ' -----------------------------------------------------------
                End With
                nID = oVB.Instr(sMsg, EOM, clsVB.CompareMethod.CompMethodBinary)
                If nID > 1 Then
                    retFP.MessageText = oVB.Left(sMsg, nID - 1)
                Else
                    retFP.MessageText = sMsg
                End If
                ' Gives text read on demand the same trailing segment delimiter that cached texts
                ' receive.
                If oVB.Right(retFP.MessageText, oVB.Len(SegmentDelimiter)) <> SegmentDelimiter Then
                    retFP.MessageText = retFP.MessageText & SegmentDelimiter
                End If
                Return retFP
                ' ---------------------------------------------------------------
            End If


        Catch ex As Exception
            ' The exception path returns a fresh pointer that carries the error text.
            Dim oFP As New HL7MsgFilePointer
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            oFP.SetError(LastError)
            Return oFP
        End Try

    End Function

    ''' <summary>
    ''' Finds the row with IDX = Index and copies its offsets and any cached text into a new
    ''' pointer. It refuses while an analysis runs or when no file is open. Indexes are 1-based, so
    ''' 0, a negative number or a number above the message count gives MessageNotFound.
    ''' MessageLoaded is derived from whether text is present, not from the table's MessageLoaded
    ''' column.
    ''' </summary>
    Public Function GetMessagePointer(Index As Long) As HL7MsgFilePointer

        Dim MSG As New HL7MsgFilePointer
        Try
            Dim nValue As Long = Index
            With MSG
                .MessageIndex = Index
                .MessageText = ""
            End With
            If blnInProcess Then
                MSG.SetError("Analysis in progress")
                SetError("Analysis in progress", EHFA_ErrorType.EHFA_InvalidObjectState)
                Return MSG
            End If
            If MyManager.FileIsOpened = False Then
                MSG.SetError("No File Is Open")
                SetError("No File Is Open", EHFA_ErrorType.EHFA_NoFileIsOpen)
                Return MSG
            End If
            ' Does not return here: the index check or the lookup below then fails and replaces
            ' this error with MessageNotFound.
            If analDT.Rows.Count = 0 Then
                SetError("No messages found", EHFA_ErrorType.EHFA_FileHasNoMessages)
                MSG.SetError("Message " & nValue & " Not Found")
            End If
            If nValue <= 0 Then
                SetError("Message " & nValue & " Not Found", EHFA_ErrorType.EHFA_MessageNotFound)
                MSG.SetError("Message " & nValue & " Not Found")
                Return MSG
            End If
            Dim dv As New DataView()
            dv.Table = analDT
            ' Filters on the Double IDX column; Index is a Long, so its string is a plain integer
            ' such as "IDX = 3".
            dv.RowFilter = "IDX = " & nValue.ToString
            If dv.Count = 0 Then
                SetError("Message " & nValue & " Not Found", EHFA_ErrorType.EHFA_MessageNotFound)
                MSG.SetError("Message " & nValue & " Not Found")
                Return MSG
            End If
            With MSG
                .MessageStart = dv(0)("MessageStart")
                .MessageEnd = dv(0)("MessageEnd")
                .MessageSize = dv(0)("MessageSize")
                .MessageText = dv(0)("MessageText") & ""
                ' True only for rows cached by ProcessSingleBlock; multi-block rows store empty
                ' text.
                .MessageLoaded = (Len(.MessageText) <> 0)
                .SetError("")
            End With
        Catch ex As Exception
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            MSG.SetError(ex.Message)
        End Try
        Return MSG
    End Function

    ''' <summary>
    ''' Clears the errors and the busy flag first, because CloseHL7File refuses while IsBusy, then
    ''' closes the file and resets the table.
    ''' </summary>
    Public Function Clear() As Boolean
        Try
            ClearErrors()
            blnInProcess = False
            Return CloseHL7File()
        Catch ex As Exception
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Refuses while an analysis runs. Otherwise, when blnRemakeRS is True, it swaps in a new empty
    ''' analysis table, then closes the stream and resets the counters through the manager.
    ''' </summary>
    Private Function CloseHL7File(Optional blnRemakeRS As Boolean = True) As Boolean
        ' ---------------------------------------------------------------
        If IsBusy Then
            SetError("Object is busy", EHFA_ErrorType.EHFA_InvalidObjectState)
            Return False
        End If
        ' ---------------------------------------------------------------
        If blnRemakeRS Then
            If analDT.Rows.Count > 0 Then
                analDT.Clear()
                analDT.Dispose()
            End If
            analDT = BlankAnalDT()
        End If
        Return MyManager.CloseHL7File()
        ' ---------------------------------------------------------------

    End Function
    ''' <summary>
    ''' Runs the whole analysis on the calling thread and returns the final error type. It runs only
    ''' for objects the vendor has set up, and a call while busy returns InvalidObjectState without
    ''' changing the error state. The single-block and multi-block functions raise AnalysisCompleted
    ''' themselves, and the local ThereIsError path raises it for a cancel or a missing MSH. A
    ''' failure to open the file returns without raising it.
    ''' </summary>
    Public Function AnalyzeHL7File(strHL7FileName As String) As EHFA_ErrorType
        Dim bCancel As Boolean
        Try
            Dim sText As String
            Dim sFileName As String = ""
            ' ---------------------------------------------------------------
            If Not OpenedByVendor Then
                SetError("Object instantiated incorrectly. Use the NewFileAnalyzer() Method of the HL7Vendor Object instead.", EHFA_ErrorType.EHFA_InvalidObjectState)
                Return LastErrorType
            End If
            ' ---------------------------------------------------------------
            If blnInProcess Then Return EHFA_ErrorType.EHFA_InvalidObjectState
            ' Clears earlier errors so that enLastErrorType at the end reflects only this run.
            SetError("", EHFA_ErrorType.EHFA_NoError)
            AnalyzeHL7File = LastErrorType
            ' ---------------------------------------------------------------
            sFileName = strHL7FileName
            ' ----------------------------------------------------------------
            blnInProcess = True
            SetError("", EHFA_ErrorType.EHFA_NoError)
            AnalyzeHL7File = LastErrorType
            ' -----------------------------------------------------------
            With MyManager
                .MSH_Marker = ""
                If Not .OpenHL7File(sFileName) Then
                    SetError(.sErrorText, .enError)
                    AnalyzeHL7File = LastErrorType
                    blnInProcess = False
                    Exit Function
                End If
                .MSH_Start = 0
                .MSH_Marker = ""
                .SingleBlock = False
                .BytesRemaining = .nFileSize
                .AllIsLoaded = False
                ' For example, a 24999-byte file is read as one 24999-byte block, while a
                ' 25000-byte file starts with a 2048-byte probe.
                If MyManager.nFileSize < 25000 Then
                    .BlockSize = MyManager.nFileSize
                    .SingleBlock = True
                Else
                    .BlockSize = 2048
                    .SingleBlock = False
                End If
                Yield()
                RaiseEvent AnalyzingFile(bCancel, 0)
                If bCancel Then
                    SetError("Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                    GoTo ThereIsError
                End If
                ' Reads from position 1, since OpenHL7File set CurrentPos to 1.
                sText = .ReadBlock()
                If Not .SingleBlock Then
                    If .MSH_Marker = "" Then
                        ' In multi-block mode the first MSH must lie within this first 2048-byte
                        ' block, starting before its last five characters, or the file is reported
                        ' as having no messages.
                        If FindMSH(sText) = False Then
                            SetError("No MSH segment detected in file", EHFA_ErrorType.EHFA_FileHasNoMessages)
                            GoTo ThereIsError
                        End If
                    End If
                Else
                    ' ---------------------------------------------------------------
                    ' Single Block Processing
                    ' ---------------------------------------------------------------
                    AnalyzeHL7File = ProcessSingleBlock(sText)
                    ' ---------------------------------------------------------------
                    blnInProcess = False
                    Exit Function
                    ' ---------------------------------------------------------------
                End If
                ' ProcessMultiBlock rereads from MSH_Start, so this probe block is used only to
                ' find the marker and delimiters.
                AnalyzeHL7File = ProcessMultiBlock()
                blnInProcess = False
                Exit Function
            End With
' The busy flag is cleared first because CloseHL7File refuses while IsBusy; the close also empties
' the analysis table.
ThereIsError:
            ' ---------------------------------------------------------------
            blnInProcess = False
            CloseHL7File()
            AnalyzeHL7File = enLastErrorType
            RaiseEvent AnalysisCompleted(enLastErrorType)
            blnInProcess = False
            ' ----------------------------------------------------------------
        Catch ex As Exception
            ' ----------------------------------------------------------------
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            AnalyzeHL7File = LastErrorType
            blnInProcess = False
            ' ----------------------------------------------------------------
        End Try
    End Function
    ''' <summary>
    ''' Thread.Sleep(0) gives the rest of the time slice to other ready threads; the analysis itself
    ''' stays on the calling thread.
    ''' </summary>
    Private Function Yield() As Boolean
        Try
            Threading.Thread.Sleep(0)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Walks the file from MSH_Start, keeping a text buffer that always begins at the current
    ''' message's MSH marker. When the marker appears again, the text before it becomes a row; the
    ''' buffer is trimmed to the new marker and the next message starts there. When no marker is
    ''' found, up to 2048 more bytes are appended. Once the file is fully read, the rest up to the
    ''' end of the file is the last message. Only offsets are stored, so GetHL7Message reads the
    ''' text later.
    ''' </summary>
    Private Function ProcessMultiBlock() As EHFA_ErrorType
        ' ---------------------------------------------------------------
        Try
            Dim bCancel As Boolean = False
            Dim strMessage As String = ""
            Dim sText As String = ""
            With MyManager
                ' ---------------------------------------------------------------
                bCancel = False
                ' 1-based file position of the current message's start.
                Dim nPos As Long = .MSH_Start
                .CurrentPos = nPos
                Dim retFP As New HL7MsgFilePointer
                ' ---------------------------------------------------------------
                Do
                    ' ---------------------------------------------------------------
                    RaiseEvent AnalyzingFile(bCancel, MakePercent(.CurrentPos, MyManager.nFileSize))
                    ' ---------------------------------------------------------------
                    If bCancel Then
                        SetError("File Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                        GoTo ThereIsError
                    End If
                    ' ---------------------------------------------------------------
                    If retFP.MessageStart = 0 Then
                        ' ---------------------------------------------------------------
                        .CurrentPos = nPos
                        ' Runs only on the first pass: after each message MessageStart is set to
                        ' the next start, which is at least 1 and never 0.
                        retFP.MessageStart = nPos
                        .BytesRemaining = MyManager.nFileSize - .CurrentPos
                        ' Caps each read at 2048 bytes or whatever remains.
                        If .BytesRemaining > 2048 Then .BlockSize = 2048 Else .BlockSize = .BytesRemaining
                        ' ---------------------------------------------------------------
                        sText = .ReadBlock()
                        ' ---------------------------------------------------------------
                        .CurrentPos = .CurrentPos + .BlockSize
                        ' Once the read position reaches the file size, the else branch below
                        ' treats the buffer's remainder as the final message.
                        If .CurrentPos >= MyManager.nFileSize Then
                            .AllIsLoaded = True
                        Else
                            .AllIsLoaded = False
                        End If
                        strMessage = sText
                        retFP.MessageEnd = 0
                        retFP.MessageSize = 0
                        ' ---------------------------------------------------------------
                    End If
                    ' Searching from position 3 skips the marker at the buffer's start, so the
                    ' current message's own header is not matched again.
                    Dim lngPos As Long = oVB.Instr(3, strMessage, .MSH_Marker, clsVB.CompareMethod.CompMethodBinary)
                    ' ---------------------------------------------------------------
                    If lngPos > 0 Then
                        ' ---------------------------------------------------------------
                        nPos = retFP.MessageStart + (lngPos - 1)
                        ' For example, MessageStart 1 with the next marker at buffer position 301
                        ' gives nPos 301, MessageEnd 300 and MessageSize 300.
                        retFP.MessageEnd = nPos - 1
                        retFP.MessageSize = retFP.MessageEnd - retFP.MessageStart + 1
                        ' Incremented before the row is built, so IDX values start at 1.
                        MyManager.nMessageCount += 1
                        Dim theRow As DataRow = analDT.NewRow()
                        theRow("IDX") = MyManager.nMessageCount
                        theRow("MessageStart") = retFP.MessageStart
                        theRow("MessageEnd") = retFP.MessageEnd
                        theRow("MessageSize") = retFP.MessageSize
                        ' Not loaded and no text, so GetHL7Message will read this range from the
                        ' file.
                        theRow("MessageLoaded") = 0
                        theRow("MessageText") = ""
                        analDT.Rows.Add(theRow)
                        ' ---------------------------------------------------------------
                        RaiseEvent HL7MessageDetected(bCancel, MyManager.nMessageCount,
                                                      retFP.MessageStart, retFP.MessageEnd)
                        ' ---------------------------------------------------------------
                        If bCancel = True Then
                            SetError("File Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                            GoTo ThereIsError
                        End If
                        ' ---------------------------------------------------------------
                        retFP.MessageStart = 0
                        retFP.MessageEnd = 0
                        retFP.MessageSize = 0
                        ' ---------------------------------------------------------------
                        retFP.MessageStart = nPos
                        ' ---------------------------------------------------------------
                        strMessage = oVB.Mid(strMessage, lngPos)
                    Else
                        ' ---------------------------------------------------------------
                        If .AllIsLoaded Then
                            ' ---------------------------------------------------------------
                            retFP.MessageEnd = MyManager.nFileSize
                            ' The last message runs to the end of the file.
                            retFP.MessageSize = retFP.MessageEnd - retFP.MessageStart + 1
                            ' ---------------------------------------------------------------
                            MyManager.nMessageCount += 1
                            ' ---------------------------------------------------------------
                            Dim theRow As DataRow = analDT.NewRow()
                            theRow("IDX") = MyManager.nMessageCount
                            theRow("MessageStart") = retFP.MessageStart
                            theRow("MessageEnd") = retFP.MessageEnd
                            theRow("MessageSize") = retFP.MessageSize
                            theRow("MessageLoaded") = 0
                            theRow("MessageText") = ""
                            analDT.Rows.Add(theRow)
                            ' ---------------------------------------------------------------
                            RaiseEvent HL7MessageDetected(bCancel, MyManager.nMessageCount,
                                                          retFP.MessageStart, retFP.MessageEnd)
                            ' ---------------------------------------------------------------
                            If bCancel Then
                                SetError("File Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                                GoTo ThereIsError
                            End If
                            Yield()
                            ' Leaves the loop after the final message has been recorded.
                            Exit Do
                            ' ---------------------------------------------------------------
                        Else
                            ' ---------------------------------------------------------------
                            .BytesRemaining = MyManager.nFileSize - .CurrentPos
                            ' Reads the next block after what has already been buffered.
                            If .BytesRemaining > 2048 Then .BlockSize = 2048 Else .BlockSize = .BytesRemaining
                            ' ---------------------------------------------------------------
                            sText = .ReadBlock()
                            ' ---------------------------------------------------------------
                            .CurrentPos = .CurrentPos + .BlockSize
                            If .CurrentPos >= MyManager.nFileSize Then
                                .AllIsLoaded = True
                            Else
                                .AllIsLoaded = False
                            End If
                            ' Appending rather than replacing lets a marker that spans two reads
                            ' still be found.
                            strMessage = strMessage & sText
                            ' ---------------------------------------------------------------
                        End If
                    End If
                Loop While (MyManager.nMaxLoad <= 0) Or (MyManager.nMessageCount < MyManager.nMaxLoad)
                ' Reached after the final message or once the count reaches MaxMessages; for
                ' example, a limit of 5 ends the loop after the fifth row and leaves the rest of
                ' the file unscanned.
                analDT.AcceptChanges()
                RaiseEvent AnalyzingFile(bCancel, 100)
                ' ---------------------------------------------------------------
                If bCancel Then
                    SetError("File Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                    GoTo ThereIsError
                End If
                ' ---------------------------------------------------------------

            End With
            ' ---------------------------------------------------------------
            ProcessMultiBlock = EHFA_ErrorType.EHFA_NoError
            ' The success path raises completion and exits before the ThereIsError label.
            RaiseEvent AnalysisCompleted(EHFA_ErrorType.EHFA_NoError)
            Exit Function
            ' ---------------------------------------------------------------
        Catch ex As Exception
            ' Busy is cleared first because CloseHL7File refuses while IsBusy; execution then
            ' falls through to ThereIsError.
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            blnInProcess = False
            CloseHL7File()
        End Try
' Reached on a cancel or an exception; it returns the last recorded error type and raises
' AnalysisCompleted with it. A cancel leaves the file open and the rows found so far in the table.
ThereIsError:
        ' ---------------------------------------------------------------
        Try
            analDT.AcceptChanges()
        Catch ex As Exception
            ' ---------------------------------------------------------------
        End Try
        ProcessMultiBlock = enLastErrorType
        ' ---------------------------------------------------------------
        RaiseEvent AnalysisCompleted(enLastErrorType)
        ' ---------------------------------------------------------------

    End Function
    ''' <summary>
    ''' Finds the first MSH and records its position and the eight-character marker. Positions 4 to
    ''' 8 of the marker are split into the field, component, repeat, escape and sub-component
    ''' delimiters; for example, MSH|^~\&amp; gives |, ^, ~, \ and &amp;. Returns False when there
    ''' is no MSH or it starts in the buffer's last five characters.
    ''' </summary>
    Private Function FindMSH(fBuff As String) As Boolean
        Dim nPos As Long
        FindMSH = False
        nPos = oVB.Instr(fBuff, "MSH", clsVB.CompareMethod.CompMethodBinary)
        If nPos = 0 Then Exit Function
        If nPos >= (oVB.Len(fBuff) - 4) Then Exit Function
        With MyManager
            .CurrentPos = nPos
            .MSH_Start = nPos
            .MSH_Marker = oVB.Mid(fBuff, nPos, 8)
            .dlimField = oVB.Mid(.MSH_Marker, 4, 1)
            .dlimCOMP = oVB.Mid(.MSH_Marker, 5, 1)
            .dlimEscape = oVB.Mid(.MSH_Marker, 7, 1)
            .dlimREPEAT = oVB.Mid(.MSH_Marker, 6, 1)
            .dlimSUBCOMP = oVB.Mid(.MSH_Marker, 8, 1)
        End With
        Return True

    End Function
    ''' <summary>
    ''' Splits a buffer holding the whole file by searching for repeats of the first MSH marker.
    ''' Each message runs from its marker to the character before the next one, or to the buffer's
    ''' end for the last. Its text is cut at the first EOM, given a trailing segment delimiter and
    ''' cached with MessageLoaded 1. ThereIsError is also the normal exit, so AnalysisCompleted is
    ''' raised once, with an error type that stays NoError unless an error or cancel was recorded.
    ''' </summary>
    Private Function ProcessSingleBlock(Buff As String) As EHFA_ErrorType
        Try
            Dim lngLocMSH As Long
            ' ---------------------------------------------------------------
            ' ===================================================================
            '             PROCESS FILE THAT IS IN ONE BUFFER.
            ' ===================================================================
            lngLocMSH = oVB.Instr(Buff, "MSH", clsVB.CompareMethod.CompMethodBinary)
            If lngLocMSH = 0 Then
                SetError("File contains no HL7 messages", EHFA_ErrorType.EHFA_FileHasNoMessages)
                GoTo ThereIsError
            End If
            ' An MSH starting in the last five characters cannot carry a full delimiter header.
            If lngLocMSH >= (oVB.Len(Buff) - 4) Then
                SetError("File contains no HL7 messages", EHFA_ErrorType.EHFA_FileHasNoMessages)
                GoTo ThereIsError
            End If
            Dim lngCtr As Long
            Dim retFP As New HL7MsgFilePointer
            ' ---------------------------------------------------------------
            ' ---------------------------------------------------------------
            With MyManager
                ' ---------------------------------------------------------------
                .MSH_Marker = oVB.Mid(Buff, lngLocMSH, 8)
                .dlimField = oVB.Mid(.MSH_Marker, 4, 1)
                .dlimCOMP = oVB.Mid(.MSH_Marker, 5, 1)
                .dlimEscape = oVB.Mid(.MSH_Marker, 7, 1)
                .dlimREPEAT = oVB.Mid(.MSH_Marker, 6, 1)
                .dlimSUBCOMP = oVB.Mid(.MSH_Marker, 8, 1)
                ' Restarts numbering so the first row gets IDX 1.
                .nMessageCount = 0
                ' ---------------------------------------------------------------
                Do While lngLocMSH <> 0
                    ' ---------------------------------------------------------------
                    retFP.MessageStart = lngLocMSH
                    ' Starts searching just past the current marker, so it is not matched again.
                    lngCtr = oVB.Instr(lngLocMSH + oVB.Len(.MSH_Marker), Buff, .MSH_Marker, clsVB.CompareMethod.CompMethodBinary)
                    If lngCtr = 0 Then
                        ' -----------------------------------------------------------
                        ' There are no more MSH segments in the buffer, so this
                        ' is the last message in the file.
                        ' -----------------------------------------------------------
                        Dim cancel1 As Boolean
                        ' Full progress is reported before the last message is recorded, and a
                        ' cancel here skips that message.
                        RaiseEvent AnalyzingFile(cancel1, 100)
                        If cancel1 Then
                            SetError("Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                            GoTo ThereIsError
                        End If
                        ' For example, a 1200-character buffer whose last MSH is at 801 gives
                        ' MessageEnd 1200 and MessageSize 400.
                        retFP.MessageEnd = oVB.Len(Buff)
                        retFP.MessageSize = retFP.MessageEnd - retFP.MessageStart + 1
                        ' ---------------------------------------------------------------
                        Dim vMessageText1 As String = oVB.Mid(Buff, retFP.MessageStart, retFP.MessageSize)
                        ' ---------------------------------------------------------------
                        Dim stmp2 As Long = oVB.Instr(1, vMessageText1, MyManager.sEOM, clsVB.CompareMethod.CompMethodBinary)
                        ' ---------------------------------------------------------------
                        If Not stmp2 = 0 Then
                            ' Drops the EOM and everything after it.
                            vMessageText1 = oVB.Left(vMessageText1, stmp2 - 1)
                        End If
                        ' ---------------------------------------------------------------
                        If oVB.Right(vMessageText1, oVB.Len(MyManager.sSOM)) <> MyManager.sSOM Then
                            ' Ensures the cached text ends with the segment delimiter.
                            vMessageText1 = vMessageText1 & MyManager.sSOM
                        End If
                        ' ---------------------------------------------------------------
                        MyManager.nMessageCount += 1
                        Dim theRow1 As DataRow = analDT.NewRow()
                        theRow1("IDX") = MyManager.nMessageCount
                        theRow1("MessageStart") = retFP.MessageStart
                        theRow1("MessageEnd") = retFP.MessageEnd
                        theRow1("MessageSize") = retFP.MessageSize
                        ' Cached text lets GetHL7Message return it without reading the file.
                        theRow1("MessageLoaded") = 1
                        theRow1("MessageText") = vMessageText1
                        ' ---------------------------------------------------------------
                        analDT.Rows.Add(theRow1)
                        analDT.AcceptChanges()
                        ' ---------------------------------------------------------------
                        RaiseEvent HL7MessageDetected(cancel1, MyManager.nMessageCount,
                                                      retFP.MessageStart, retFP.MessageEnd)
                        If cancel1 Then
                            SetError("Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                            GoTo ThereIsError
                        End If
                        ' Leaves the loop and falls through to ThereIsError, the normal exit.
                        Exit Do
                        ' ---------------------------------------------------------------
                    End If
                    ' ===================================================================
                    '  There are more messages following this one in the file.
                    ' ===================================================================
                    MyManager.nMessageCount += 1
                    ' For example, a message at 1 with the next marker at 401 gets MessageEnd 400
                    ' and MessageSize 400, and the search moves on from 401.
                    lngLocMSH = lngCtr
                    retFP.MessageEnd = lngLocMSH - 1
                    retFP.MessageSize = retFP.MessageEnd - retFP.MessageStart + 1
                    ' ---------------------------------------------------------------
                    Dim vMessageText As String = oVB.Mid(Buff, retFP.MessageStart, retFP.MessageSize)
                    ' ---------------------------------------------------------------
                    Dim stmp1 As Long = oVB.Instr(1, vMessageText, MyManager.sEOM, clsVB.CompareMethod.CompMethodBinary)
                    ' ---------------------------------------------------------------
                    If Not stmp1 = 0 Then
                        vMessageText = oVB.Left(vMessageText, stmp1 - 1)
                    End If
                    ' ---------------------------------------------------------------
                    If oVB.Right(vMessageText, oVB.Len(MyManager.sSOM)) <> MyManager.sSOM Then
                        vMessageText = vMessageText & MyManager.sSOM
                    End If
                    ' ---------------------------------------------------------------
                    Dim theRow As DataRow = analDT.NewRow()
                    theRow("IDX") = MyManager.nMessageCount
                    theRow("MessageStart") = retFP.MessageStart
                    theRow("MessageEnd") = retFP.MessageEnd
                    theRow("MessageSize") = retFP.MessageSize
                    theRow("MessageLoaded") = 1
                    theRow("MessageText") = vMessageText
                    ' ---------------------------------------------------------------
                    analDT.Rows.Add(theRow)
                    analDT.AcceptChanges()
                    ' ---------------------------------------------------------------
                    Dim bCancel As Boolean
                    ' ---------------------------------------------------------------
                    RaiseEvent HL7MessageDetected(bCancel, MyManager.nMessageCount,
                                                  retFP.MessageStart, retFP.MessageEnd)
                    ' ---------------------------------------------------------------
                    If bCancel Then
                        SetError("Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                        GoTo ThereIsError
                    End If
                    Yield()
                    ' Progress is this message's start measured against the buffer length.
                    RaiseEvent AnalyzingFile(bCancel, MakePercent(retFP.MessageStart, oVB.Len(Buff)))
                    ' ---------------------------------------------------------------
                    If bCancel Then
                        SetError("Analysis Cancelled", EHFA_ErrorType.EHFA_AnalysisCancelled)
                        GoTo ThereIsError
                    End If
                    ' Checked after each row is added; for example, MaxMessages 3 stops after the
                    ' third row, and the jump returns normally with the unchanged error type.
                    If MyManager.nMaxLoad > 0 Then
                        If MyManager.nMessageCount >= MyManager.nMaxLoad Then
                            GoTo ThereIsError
                        End If
                    End If
                Loop
            End With
        Catch ex As Exception
            ' Falls through to ThereIsError, which returns SystemError and raises
            ' AnalysisCompleted.
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)

        End Try
ThereIsError:
        ' ---------------------------------------------------------------
        ProcessSingleBlock = enLastErrorType
        ' ---------------------------------------------------------------
        RaiseEvent AnalysisCompleted(enLastErrorType)
        ' ---------------------------------------------------------------

    End Function


    Friend Property OpenedByVendor As Boolean
        Get
            OpenedByVendor = blnOpenedByVendor
        End Get
        Set(value As Boolean)
            blnOpenedByVendor = value
        End Set
    End Property
    Public ReadOnly Property IsBusy As Boolean
        Get
            IsBusy = blnInProcess
        End Get

    End Property
    ''' <summary>
    ''' Values of zero or less are stored as 0, meaning no limit.
    ''' </summary>
    Public Property MaxMessages As Long
        Get
            MaxMessages = MyManager.nMaxLoad
        End Get
        Set(value As Long)
            Try
                With MyManager
                    If value > 0 Then
                        .nMaxLoad = value
                    Else
                        .nMaxLoad = 0
                    End If
                End With
            Catch ex As Exception
                SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Set by every SetError call, including calls with empty text.
    ''' </summary>
    Public ReadOnly Property LastErrorType As EHFA_ErrorType
        Get
            LastErrorType = enLastErrorType
        End Get
    End Property
    ''' <summary>
    ''' Values are grouped: 0 means success, small numbers are file or lookup failures, 99 is a user
    ''' cancel and 100 is calling in the wrong state.
    ''' </summary>
    Public Enum EHFA_ErrorType As Integer
        EHFA_NoError = 0
        EHFA_SystemError = 1
        EHFA_FileIsBlank = 2
        EHFA_FileHasNoMessages = 3
        EHFA_FileDoesNotExist = 4
        EHFA_InvalidPropertyValues = 5
        EHFA_NoFileIsOpen = 6
        EHFA_MessageNotFound = 7
        EHFA_FileAccessError = 8
        EHFA_AnalysisCancelled = 99
        EHFA_InvalidObjectState = 100
    End Enum
    ''' <summary>
    ''' Resets the text, flag and type at once through SetError; GeneralErrorEvent does not fire for
    ''' empty text.
    ''' </summary>
    Public Function ClearErrors() As Boolean
        SetError("", EHFA_ErrorType.EHFA_NoError)
        Return True
    End Function
    Public ReadOnly Property LastError As String
        Get
            LastError = sErrorText
        End Get
    End Property
    ''' <summary>
    ''' True when the last SetError call carried non-empty text, whatever its error type.
    ''' </summary>
    Public ReadOnly Property IsError As Boolean
        Get
            IsError = bisError
        End Get
    End Property
    ''' <summary>
    ''' Builds the analysis table schema; every numeric column is Double, and Type.GetType is called
    ''' with throwOnError and ignoreCase set to True.
    ''' </summary>
    Friend Function BlankAnalDT() As DataTable
        Dim st As New DataTable("FILEANALYZER")
        With st
            .Columns.Add("IDX", Type.GetType("System.Double", True, True))
            .Columns.Add("MessageStart", Type.GetType("System.Double", True, True))
            .Columns.Add("MessageEnd", Type.GetType("System.Double", True, True))
            .Columns.Add("MessageSize", Type.GetType("System.Double", True, True))
            .Columns.Add("MessageLoaded", Type.GetType("System.Double", True, True))
            .Columns.Add("MessageText", Type.GetType("System.String", True, True))
        End With
        Return st
    End Function
    ''' <summary>
    ''' The text alone decides IsError and whether GeneralErrorEvent fires. For example,
    ''' SetError("", EHFA_NoError) clears silently, while any non-empty text raises the event even
    ''' when the type is left at its EHFA_NoError default.
    ''' </summary>
    Friend Sub SetError(sError As String, Optional enErrorType As EHFA_ErrorType = EHFA_ErrorType.EHFA_NoError)
        ' ---------------------------------------------------------------
        sErrorText = sError
        bisError = (Len(sError) <> 0)
        enLastErrorType = enErrorType
        ' ---------------------------------------------------------------
        If bisError Then
            RaiseEvent GeneralErrorEvent()
        End If
    End Sub
    ''' <summary>
    ''' Prepares an analyzer for use. It keeps the vendor reference used by GetHL7MessageObject,
    ''' creates the shared state, copies the vendor's BOM, segment delimiter and EOM, and installs
    ''' an empty table with the analysis schema.
    ''' </summary>
    Friend Sub InitObject(ByRef obVendor As HL7Vendor)
        ' ---------------------------------------------------------------
        oVendors = obVendor
        ' ---------------------------------------------------------------
        MyManager = New typFileAnalyzerMain
        ' ---------------------------------------------------------------
        Try
            With MyManager
                MyManager.sFileName = ""
                .sBOM = obVendor.BOM
                .sSOM = obVendor.SegmentDelimiter
                .sEOM = obVendor.EOM
                ' ---------------------------------------------------------------
                If analDT.Rows.Count > 0 Then
                    analDT.Clear()
                    analDT.Dispose()
                End If
                analDT = BlankAnalDT()
                ' ---------------------------------------------------------------
            End With
        Catch ex As Exception
            SetError(ex.Message, EHFA_ErrorType.EHFA_SystemError)
        End Try
        ' ---------------------------------------------------------------
    End Sub

End Class
