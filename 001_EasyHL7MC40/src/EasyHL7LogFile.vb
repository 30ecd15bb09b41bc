' Queues text log entries and writes them on a background thread, appending each entry's text,
' encoded with the system default encoding, to the file named in that entry. Callers set the
' folder, title, extension and naming scheme while stopped. StartLogging checks those settings by
' writing and deleting a test file, then starts ProcessQueue; AddLogItem and AddLogEntry enqueue
' work while it runs. StopLogging sets a cancel flag, waits, aborts and force-flushes if the
' thread lingers, then can drain the rest synchronously. One file stream and writer are shared by
' the worker and the synchronous paths and guarded by _WriteLock, and public methods report
' failure through a False result and LastException rather than by throwing.
Imports System.IO
Imports System.Threading
Imports System.Collections.Concurrent
Public Class EasyHL7LogFile

#Region "Private Declarations"

    ''' <summary>
    ''' Holds the most recent error. FlushLogQueueToDisk judges its own success by whether this
    ''' message is still empty after it cleared it.
    ''' </summary>
    Private _LastException As New EasyHL7Exception
    ''' <summary>
    ''' Upper bound for FileAccessErrorCount: the setter ignores larger values and the increments
    ''' only run while below it, so the counter cannot overflow.
    ''' </summary>
    Private MaxErrorCount As Integer = 2430000
    ''' <summary>
    ''' Worker thread running ProcessQueue. It is Nothing while stopped, and IsRunning derives the
    ''' stopped state from it.
    ''' </summary>
    Private _LogThread As Thread = Nothing
    ''' <summary>
    ''' Set True when an open, write or delete fails, and reset to False by a successful write and
    ''' by StartLogging.
    ''' </summary>
    Private _LogFileAccessError As Boolean = False

    ''' <summary>
    ''' Supplies the value used for the unique file name prefix or suffix.
    ''' </summary>
    Private _Sequence As New EasyHL7ThreadSafeSequence(9999)


    Private _TimeFormatString As String = "HH:mm:ss"
    Private _DateFormatString As String = "yyyyMMdd"

    ''' <summary>
    ''' Producers enqueue here. ClearLogQueue and the flush methods replace it with a new instance,
    ''' so code that loops over it takes a local reference first, as ProcessQueue does with ConcQu.
    ''' </summary>
    Private LogQueue As ConcurrentQueue(Of LogEntry) = New ConcurrentQueue(Of LogEntry)
    ''' <summary>
    ''' Serialises creating, writing and closing the shared stream between the worker thread and
    ''' callers on other threads.
    ''' </summary>
    Private ReadOnly _WriteLock As New Object

#End Region

#Region "Public Enumerations"

#End Region

#Region "Public Events And Their Related Delegates"
#End Region

#Region "Public Class Declarations"
    ''' <summary>
    ''' One pending write: the text and the full path it is appended to. The EnQueued and DeQueued
    ''' flags let ProcessQueue tell whether the entry it last peeked was ever removed.
    ''' </summary>
    Public Class LogEntry
#Region "Private Declarations"


        ''' <summary>
        ''' Written byte for byte with no separator, so any line break must already be part of the
        ''' text; AddLogItem appends one when configured.
        ''' </summary>
        Friend sITEM As String = ""
        Private _sFileName As String = ""
        Friend Property DeQueued As Boolean = False
        Friend Property EnQueued As Boolean = False

#End Region

#Region "Public Properties"

        Public Property LogItem As String
            Get
                Return sITEM
            End Get
            Set(value As String)
                sITEM = value
            End Set
        End Property

        Public Property sFileName As String
            Get
                Return _sFileName
            End Get
            Set(value As String)
                _sFileName = value
            End Set
        End Property

#End Region

#Region "Public Methods"
        Public Sub Clear()
            sITEM = ""
            sFileName = ""
            DeQueued = False
            EnQueued = False
        End Sub

        ''' <summary>
        ''' AddLogEntry enqueues this copy, so the caller can reuse or change its own object without
        ''' altering what is waiting in the queue.
        ''' </summary>
        Public Function Copy() As LogEntry
            Dim oLE As New LogEntry

            oLE.sITEM = Me.sITEM
            oLE.sFileName = Me.sFileName
            oLE.EnQueued = Me.EnQueued
            oLE.DeQueued = Me.DeQueued
            Return oLE
        End Function

#End Region

    End Class
#End Region

#Region "Public Properties"


#End Region

#Region "Abstract Methods"


#End Region

#Region "Public Properties"


    Public ReadOnly Property LastException As EasyHL7Exception
        Get
            Return _LastException
        End Get
    End Property

    Public Sub ClearErrors()
        LastException.Clear()
    End Sub

    ''' <summary>
    ''' Any exception raised while recording is swallowed, so reporting an error never throws into
    ''' the caller's failure path.
    ''' </summary>
    Private Sub SetException(ByVal strErrorMessage As String, Optional ByVal strErrorMethod As String = "", Optional ByVal nErrorNumber As Integer = 0)
        Try
            LastException.SetException(strErrorMessage, strErrorMethod, nErrorNumber)
        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Extended form of the last error, passed to WriteLogError handlers after a failed open.
    ''' </summary>
    Public ReadOnly Property LastError As String
        Get
            Return LastException.ExtendedErrorMessage
        End Get
    End Property

    Public ReadOnly Property LogFileAccessError() As Boolean
        Get
            Return _LogFileAccessError
        End Get
    End Property

    ''' <summary>
    ''' Evaluated each time LogFileTitle is built, so the unique part is fetched again for every
    ''' file name computed.
    ''' </summary>
    Private ReadOnly Property UniquePrefixSuffix() As String
        Get
            Return _Sequence.UniqueControlID
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Queue length at or above which IsBacklogged reports True under normal conditions (default
    ''' 1000).
    ''' </summary>
    Public Property BackLogThreshHold As Integer
        Get
            Return _BackLogThreshHold
        End Get
        Set(value As Integer)
            _BackLogThreshHold = value
        End Set
    End Property

    ''' <summary>
    ''' Lower queue length (default 500) that IsBacklogged uses once more than five file access
    ''' errors in a row have been counted.
    ''' </summary>
    Public Property BacklogLogErrorThreshHold As Integer
        Get
            Return _BackLogThreshHoldError
        End Get
        Set(value As Integer)
            _BackLogThreshHoldError = value
        End Set
    End Property

    Private _FileAccessErrorCount As Integer = 0
    Public Property FileAccessErrorCount As Integer
        Get
            Return _FileAccessErrorCount
        End Get
        Set(value As Integer)
            ' Values above MaxErrorCount are silently ignored, leaving the previous count.
            If value <= MaxErrorCount Then _FileAccessErrorCount = value
        End Set
    End Property
    ''' <summary>
    ''' Example with the defaults 500 and 1000: 700 queued with no errors gives False (700 &lt;
    ''' 1000); with 6 errors it gives True. Below 500 it is always False, so if the error threshold
    ''' is set higher than the main one, e.g. 1200 and 1000, a count of 1100 still returns False.
    ''' </summary>
    Public ReadOnly Property IsBacklogged() As Boolean
        Get
            Dim nQueueCount As Integer = LogQueueCount
            If nQueueCount < _BackLogThreshHoldError Then Return False
            If _FileAccessErrorCount > 5 Then Return True

            If nQueueCount < _BackLogThreshHold Then
                Return False
            Else
                Return True
            End If

        End Get
    End Property

    ''' <summary>
    ''' Only one log file is open at a time. It is opened for appending with FileShare.Read so other
    ''' processes can read it while it is written, and ClearFSObjects closes it.
    ''' </summary>
    Private _LogfileFS As System.IO.FileStream = Nothing
    Private _LogfileBR As System.IO.BinaryWriter = Nothing

    ''' <summary>
    ''' Makes a single open attempt with no retry, for the synchronous flush. Any previously open
    ''' file is closed first.
    ''' </summary>
    Private Function localOpenLogFile(ByVal sFileName As String) As Boolean
        Try
            ClearFSObjects()
            _LogfileFS = New System.IO.FileStream(sFileName, FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.Read)
            _LogfileBR = New System.IO.BinaryWriter(_LogfileFS)
            Return True
        Catch Ex As Exception
            SetException(Ex.Message, "OpenLogFile()", 300654)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drains the queue on the calling thread while the worker is stopped. A file is reopened only
    ''' when an entry's path differs from the previous entry's, so consecutive entries for the same
    ''' file share one stream.
    ''' </summary>
    Public Function FlushLogQueueToDisk() As Boolean
        Try
            If IsRunning Then
                SetException("Log Processor thread is still active. The Object must be stopped before you can flush the queue.", "ClearLogQueue()", 190322)
                Return False
            End If

            If Not ValidateLogfileSettings() Then Return False

            With LogQueue
                Dim nQueueCount As Integer = .Count
                Dim nWriteCount As Integer = 0
                ' Errors are cleared before the loop so the result check at the end reflects only
                ' failures from this flush.
                ClearErrors()
                Dim sTempFIleName As String = ""
                While Not .IsEmpty
                    Dim obLE As New LogEntry()
                    ' A dequeue fails only if the queue was emptied by someone else in the
                    ' meantime.
                    If Not .TryDequeue(obLE) Then
                        'log error or trapped
                        SetException("Error 'Dequeueing Object.", "FlushLogQueueToDisk()", 100324)
                        Exit While
                    Else
                        If obLE.sFileName <> sTempFIleName Then
                            If Not localOpenLogFile(obLE.sFileName) Then
                                Exit While
                            End If
                            sTempFIleName = obLE.sFileName
                        End If
                        _LogfileBR.Write(System.Text.Encoding.Default.GetBytes(obLE.sITEM))
                        nWriteCount += 1
                        ' Bounds the loop so entries added concurrently cannot keep it running
                        ' forever: with 3 entries counted at the start, it exits after the fourth
                        ' write at most.
                        If nWriteCount > nQueueCount Then Exit While
                    End If
                End While

                ' Anything not written, for example after a failed open, is discarded by
                ' ClearLogQueue, and the error set for it makes the flush return False.
                ClearFSObjects()
                ClearLogQueue()
                Me.LogQueue = New System.Collections.Concurrent.ConcurrentQueue(Of LogEntry)
            End With
            ' True only when no error was recorded since the ClearErrors above, including the one
            ' ClearLogQueue records for leftover items.
            Return LastException.ExceptionMessage.Length = 0
        Catch Ex As Exception
            ' Closes the stream on any failure so the file is not left held open.
            ClearFSObjects()
            SetException(Ex.Message, "FlushLogQueueToDisk()", 1004438)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Discards queued entries without writing them. It is refused while the worker is alive
    ''' because the worker peeks and dequeues from the same queue.
    ''' </summary>
    Public Function ClearLogQueue() As Boolean
        Try
            If IsRunning Then
                SetException("Log Processor thread is still active. The Object must be stopped before you can clear the queue.", "ClearLogQueue()", 190322)
                Return False
            End If

            With LogQueue
                Dim nQueueCount As Integer = .Count
                Dim nWriteCount As Integer = 0
                While Not .IsEmpty
                    Dim obLE As New LogEntry()
                    If Not .TryDequeue(obLE) Then
                        'log error or trapped
                        Exit While
                    Else
                        nWriteCount += 1
                        ' Same bound as in the flush: stops after one more removal than the count
                        ' seen at the start.
                        If nWriteCount > nQueueCount Then Exit While
                    End If
                End While
                ' Records an error if items remain, yet still swaps in an empty queue below and
                ' returns True; callers learn of it only through LastException.
                If Not .IsEmpty Then SetException("Error removing log queue items!", "ClearLogQueue()", 1159081)
                Me.LogQueue = New System.Collections.Concurrent.ConcurrentQueue(Of LogEntry)
            End With

            Return True
        Catch Ex As Exception
            SetException(Ex.Message, "ClearLogQueue()", 6540345)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reports 0 instead of throwing if the count cannot be read.
    ''' </summary>
    Public ReadOnly Property LogQueueCount() As Integer
        Get
            Try
                Return LogQueue.Count
            Catch Ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Set to Running by StartLogging and to Stopped by StopLogging, by the end of ProcessQueue,
    ''' and by IsRunning whenever it finds no live thread.
    ''' </summary>
    Private _MyStatus As EasyHL7LogFileStatus = EasyHL7LogFileStatus.enStopped
    Public ReadOnly Property Status As EasyHL7LogFileStatus
        Get
            Return _MyStatus
        End Get
    End Property


    ''' <summary>
    ''' Cooperative stop flag. It is read by the worker loop, by the retry loop in OpenFileStreams
    ''' and by the Add methods, and is only True while StopLogging waits for the thread.
    ''' </summary>
    Private _Cancelled As Boolean = False

    Private _BackLogThreshHold As Integer = 1000
    Private _BackLogThreshHoldError As Integer = 500


    ''' <summary>
    ''' The parent controller's Utilities provide the waits used by StopLogging and StartLogging.
    ''' </summary>
    Friend Sub New(ByVal oController As HL7Vendor)
        _ParentController = oController
    End Sub
    ''' <summary>
    ''' Closes the writer and then the stream, each in its own Try so a failure in one does not skip
    ''' the other. It takes _WriteLock so it cannot close the file in the middle of another thread's
    ''' write. The lock is re-entrant for the same thread, so calling this from inside WriteLogEntry
    ''' does not deadlock.
    ''' </summary>
    Private Sub ClearFSObjects()
        ' Static local kept between calls. Once it passes 2000 it is reset and a full garbage
        ' collection is forced, i.e. on every 2001st close.
        Static ClearCount As Integer = 0
        SyncLock _WriteLock
        Try
            ClearCount += 1
            If Not IsNothing(_LogfileBR) Then
                _LogfileBR.Close()
                _LogfileBR.Dispose()
                _LogfileBR = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(_LogfileFS) Then
                _LogfileFS.Close()
                _LogfileFS.Dispose()
                _LogfileFS = Nothing
            End If
        Catch ex As Exception

        End Try
        Try
            If ClearCount > 2000 Then
                ClearCount = 0
                GC.Collect()
            End If
        Catch ex As Exception

        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Makes up to 51 open attempts: nCount runs from 1 and the loop ends after the attempt made
    ''' with 51. Between attempts it closes any partial objects and yields with Sleep(0).
    ''' Cancellation exits early without the time-out error. A success after the first attempt
    ''' clears the errors recorded by earlier failed attempts.
    ''' </summary>
    Private Function OpenFileStreams(ByVal obEntry As LogEntry) As Boolean
        Try
            ClearFSObjects()

            Dim nCount As Integer = 0

            Do
                nCount += 1

                If _Cancelled Then Exit Do

                Try
                    _LogfileFS = New System.IO.FileStream(obEntry.sFileName, FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.Read)
                    ' A stream that opened but cannot write is closed below and the attempt is
                    ' repeated.
                    If _LogfileFS.CanWrite Then
                        _LogfileBR = New System.IO.BinaryWriter(_LogfileFS)
                        If nCount > 1 Then ClearErrors()

                        Return True
                    End If
                Catch ex As Exception
                    SetException(ex.Message, "OpenFileStreams() Iteration#" & nCount.ToString, 5001233)
                End Try
                ClearFSObjects()
                Thread.Sleep(0)
            Loop Until nCount > 50

            If Not _Cancelled Then
                SetException("OpenFileStreams() Timed Out", "OpenFileStreams()", 133012)
            End If


            Return False
        Catch Ex As Exception
            ClearFSObjects()
            SetException(Ex.Message, "OpenFileStreams()", 1000123)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Raised inside the _WriteLock block on whichever thread is writing, often the worker thread,
    ''' so handlers run while the lock is held.
    ''' </summary>
    Public Event WriteLogError(ByVal oLogEntry As LogEntry, ByVal ErrorMessage As String, ByVal nWriteErrorCount As Integer)
    ''' <summary>
    ''' Writes immediately on the calling thread, bypassing the queue, through the same stream and
    ''' lock that the worker uses.
    ''' </summary>
    Public Function WriteALogEntry(ByVal obEntry As LogEntry) As Boolean
        Return WriteLogEntry(obEntry)
    End Function

    ''' <summary>
    ''' The static locals keep the last path written and a write counter between calls. The file is
    ''' reopened when the entry's path differs from that path, when no stream is open, or after
    ''' every 1000 writes: at the 1001st call the counter is reset to 0 and then becomes 1 after the
    ''' write.
    ''' </summary>
    Private Function WriteLogEntry(ByVal obEntry As LogEntry) As Boolean
        Static sSaveFilename As String = "NA"
        Static nWriteCount As Long = 0

        SyncLock _WriteLock
        Try
            Dim blnError As Boolean = False
            If obEntry.sFileName <> sSaveFilename Then
                blnError = True
            ElseIf IsNothing(_LogfileFS) Then
                blnError = True
            End If

            If nWriteCount >= 1000 Then
                blnError = True
                nWriteCount = 0
            End If

            ' AndAlso means the file is only reopened when one of the conditions above asked for
            ' it.
            If blnError = True AndAlso OpenFileStreams(obEntry) = False Then
                _LogFileAccessError = True

                If FileAccessErrorCount < MaxErrorCount Then FileAccessErrorCount += 1
                ' Makes sure WriteLogError always carries a message, even when the open failed
                ' without recording one.
                If LastException.ExceptionMessage.Length = 0 Then
                    SetException("OpenFileStreams Empty Error", "WriteLogEntry()", 331221)
                End If
                RaiseEvent WriteLogError(obEntry, LastError, FileAccessErrorCount)
                Return False
            End If
            ' The saved path is updated only after the open succeeded, so a failed open forces
            ' another attempt on the next call.
            sSaveFilename = obEntry.sFileName
            _LogfileBR.Write(System.Text.Encoding.Default.GetBytes(obEntry.sITEM))
            _LogFileAccessError = False
            ' A success resets the consecutive error count, which returns IsBacklogged to the
            ' normal threshold.
            FileAccessErrorCount = 0
            nWriteCount += 1
            Return True
        Catch Ex As Exception
            ' Closing here sets _LogfileFS to Nothing, which forces a reopen on the next call.
            ClearFSObjects()
            Dim ErrMessage As String = Ex.Message

            SetException(Ex.Message, "WriteLogEntry()", 1000123)
            _LogFileAccessError = True
            If FileAccessErrorCount < MaxErrorCount Then FileAccessErrorCount += 1
            RaiseEvent WriteLogError(obEntry, ErrMessage, FileAccessErrorCount)
            Return False
        End Try
        End SyncLock

    End Function

#Region "ThreadStart Methods"
    ''' <summary>
    ''' Reading this also sets the status to Stopped when the thread is missing or dead. If the
    ''' check itself throws, it answers True, so ClearLogQueue and FlushLogQueueToDisk refuse to
    ''' run.
    ''' </summary>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            If IsNothing(_LogThread) Then
                _MyStatus = EasyHL7LogFileStatus.enStopped
                Return False
            End If
            Try
                If _LogThread.IsAlive Then
                    Return True
                End If
                _MyStatus = EasyHL7LogFileStatus.enStopped
                Return False
            Catch Ex As Exception
                SetException(Ex.Message, "PingStatus()", 0)
                Return True
            End Try
        End Get
    End Property
    ''' <summary>
    ''' When there is a thread, it sets the cancel flag and waits for the thread to end, aborting it
    ''' if it does not end in time. It then closes the file, drops the thread and marks the object
    ''' stopped. Remaining entries are written only if blnFlushQueueToDisk is set; otherwise they
    ''' stay queued, and a later StartLogging writes them because it does not clear the queue.
    ''' </summary>
    Public Function StopLogging(Optional ByVal blnFlushQueueToDisk As Boolean = True) As Boolean
        Try
            Dim blnForcedFlush As Boolean = False
            ' If logging was never started, any queued entries are flushed here regardless of
            ' blnFlushQueueToDisk.
            If IsNothing(_LogThread) Then
                _MyStatus = EasyHL7LogFileStatus.enStopped
                If LogQueueCount > 0 Then
                    If Not Me.FlushLogQueueToDisk() Then
                        Return False
                    End If
                End If
                Return True
            End If

            Dim nLoopCount As Integer = 0
            _Cancelled = True
            ' Each pass sleeps 1 ms and, if the thread is still alive, waits further through the
            ' controller. On the eleventh pass the thread is aborted and a forced flush is
            ' scheduled.
            While _LogThread.IsAlive
                Thread.Sleep(1)
                nLoopCount += 1
                If nLoopCount > 10 Then
                    blnForcedFlush = True
                    _LogThread.Abort()
                    Thread.Sleep(2)
                    Exit While
                End If
                If _LogThread.IsAlive Then
                    _ParentController.Utilities.BlockAndWaitFor(100)
                End If
            End While
            ' Reset so that later starts and the Add methods are not blocked by a stale stop
            ' request.
            _Cancelled = False

            ' The aborted thread may have left entries behind; ForceFlush writes them
            ' synchronously before the queue is reused.
            If blnForcedFlush = True Then
                Thread.Sleep(1)
                _ParentController.Utilities.BlockAndWaitFor(25)
                If Not Me.ForceFlush() Then
                    SetException("Processor Thread Did Not Stop Correctly", "StopLogging()", 500876)
                    Return False
                End If
            End If

            ClearFSObjects()
            _LogThread = Nothing
            _MyStatus = EasyHL7LogFileStatus.enStopped

            If blnFlushQueueToDisk AndAlso LogQueueCount > 0 Then
                If Not Me.FlushLogQueueToDisk() Then
                    Return False
                End If
            End If
            ' On success any errors left from the worker's run are cleared, so LastException does
            ' not show them afterwards.
            ClearErrors()
            Return True
        Catch Ex As Exception
            SetException(Ex.Message, "StopLogging()", 200548)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the queue into a list, empties the queue, then writes each copied entry through
    ''' WriteLogEntry in order. Individual write results are ignored; failures show up only through
    ''' WriteLogError and LastException, and the function still returns True.
    ''' </summary>
    Private Function ForceFlush() As Boolean
        Try
            Dim oList As New System.Collections.Generic.List(Of LogEntry)
            Dim obLE As New LogEntry

            With LogQueue
                Dim nTotal As Integer = .Count
                If Not .IsEmpty Then
                    oList = .ToList
                End If
                Me.ClearLogQueue()
            End With


            If Not ValidateLogfileSettings() Then Return False

            Dim nCount As Integer = 0
            ClearFSObjects()

            For nCount = 0 To oList.Count - 1
                WriteLogEntry(oList(nCount))
            Next
            Return True
        Catch Ex As Exception
            SetException(Ex.Message, "ForceFlush()", 0)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applied only when StartLogging creates the thread; changing it while running does not affect
    ''' the current thread.
    ''' </summary>
    Private _LogThreadPriority As ThreadPriority = ThreadPriority.Normal

    Public Property LogThreadPriority As ThreadPriority
        Get
            Return _LogThreadPriority
        End Get
        Set(value As ThreadPriority)
            _LogThreadPriority = value
        End Set
    End Property

    ''' <summary>
    ''' If a previous thread is alive it is stopped first, which flushes by default, and aborted if
    ''' stopping fails. The settings are then tested by writing and deleting a test file before the
    ''' new thread is created. The thread is marked as a background thread so it does not keep the
    ''' process alive.
    ''' </summary>
    Public Function StartLogging() As Boolean
        Try
            ClearErrors()
            GC.Collect()

            If Not IsNothing(_LogThread) Then
                If _LogThread.IsAlive Then
                    If Not Me.StopLogging Then
                        If Not IsNothing(_LogThread) Then
                            Try
                                _LogThread.Abort()
                                _ParentController.Utilities.BlockAndWaitFor(50)
                            Catch ex As Exception
                                'don't care about this
                            End Try
                            _LogThread = Nothing
                        End If
                        If Not IsNothing(_LogThread) Then
                            SetException("Error aborting Logger process thread.", "StartLogging()", 10098)
                            Return False
                        End If
                    End If
                End If
                _LogThread = Nothing
            End If

            _Cancelled = False
            ' Must run before the status is set to Running, because ValidateLogfileSettings
            ' refuses to run while the status is Running.
            If Not TestLogFileSettings() Then
                Return False
            End If

            _LogFileAccessError = False

            _LogThread = New Threading.Thread(AddressOf ProcessQueue)
            _LogThread.IsBackground = True
            _LogThread.Priority = Me.LogThreadPriority
            _MyStatus = EasyHL7LogFileStatus.enRunning
            ClearFSObjects()

            _LogThread.Start()
            Return True
        Catch Ex As Exception
            SetException(Ex.Message, "StartLogging()", 200174)
            _MyStatus = EasyHL7LogFileStatus.enStopped
            Return False
        End Try
    End Function


    Private _ParentController As HL7Vendor


    ''' <summary>
    ''' Worker loop. Each pass peeks the head entry, writes it, and only then dequeues it. A failed
    ''' write closes the file and leaves the inner loop. When the queue is empty the file is closed
    ''' so others can open it, and the thread waits before checking again. Exceptions inside a pass
    ''' are swallowed so the loop keeps going until cancelled.
    ''' </summary>
    Private Sub ProcessQueue()

        ' A private utilities instance used only for the idle wait.
        Dim obEasy As New HL7Vendor.HL7Utilities()
        Dim nLastError As Integer


        Dim obLE As New LogEntry
        Dim nCount As Integer = 0
        Do
            nCount += 1
            Try
                nLastError = 0
                If _Cancelled = True Then Exit Do

                ' True when the previous pass peeked an entry but never marked it removed, as
                ' after a failed write. That head entry is dequeued here without being written. If
                ' that removal fails, nLastError = -1 skips writing for this pass.
                If obLE.EnQueued = True And obLE.DeQueued = False Then

                    If LogQueue.TryDequeue(obLE) Then
                        nLastError = 0
                    Else
                        nLastError = -1
                    End If
                    obLE = New LogEntry
                End If

                ' Local reference, because ClearLogQueue and the flush methods can replace
                ' LogQueue with a new instance.
                Dim ConcQu As ConcurrentQueue(Of LogEntry) = LogQueue
                If ConcQu.IsEmpty = False And nLastError = 0 Then
                    While ConcQu.IsEmpty = False
                        If ConcQu.TryPeek(obLE) = True Then
                            nLastError = 1
                        End If
                        If nLastError = 1 Then
                            ' A failed write has already raised WriteLogError. Ending the inner
                            ' loop here leaves obLE marked as enqueued but not dequeued, which the
                            ' check at the top of the next pass acts on.
                            If WriteLogEntry(obLE) = True Then
                                nLastError = 2
                            Else
                                nLastError = 0
                                ClearFSObjects()
                                Exit While
                            End If
                        End If
                        If nLastError = 2 Then
                            If ConcQu.TryDequeue(obLE) = False Then
                                Exit While
                            End If
                            obLE.DeQueued = True
                        End If
                        ' Cancellation is checked after each entry, so stopping does not wait for
                        ' the whole queue; StopLogging deals with what is left.
                        If _Cancelled Then Exit While
                    End While
                    If _Cancelled Then Exit Do
                End If
                ' Releases the file whenever the queue is idle; the next write reopens it through
                ' WriteLogEntry.
                If ConcQu.IsEmpty Then
                    If Not IsNothing(_LogfileFS) Then
                        ClearFSObjects()
                    End If
                    obEasy.BlockAndWaitFor(25)
                End If
                ConcQu = Nothing
            Catch ex As Exception

            End Try

        Loop Until _Cancelled = True
        ' Reached only through cancellation, since exceptions are caught inside the loop.
        _MyStatus = EasyHL7LogFileStatus.enStopped
    End Sub

#End Region
#Region "Properties"


#Region "Logfile Properties"

    Private _LogFolder As String = ""
    Public Property LogFolder() As String
        Get
            Return _LogFolder
        End Get
        Set(ByVal Value As String)
            ' A non-empty folder goes through AddBackSlash, because LogFileName joins the folder
            ' and the title with no separator of its own.
            If Len(Value) > 0 Then
                _LogFolder = AddBackSlash(Value)
            Else
                _LogFolder = ""
            End If
        End Set
    End Property

    Private _LogFileTitleWithoutExtension As String = "LogFile"

    Public Property LogFileTitleWithoutExtension() As String
        Get
            Return _LogFileTitleWithoutExtension
        End Get
        Set(value As String)
            _LogFileTitleWithoutExtension = value
        End Set
    End Property

    Private _LogFileExtension As String = "log"
    Public Property LogFileExtension() As String
        Get
            Return _LogFileExtension
        End Get
        Set(value As String)
            _LogFileExtension = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns True when the file is already absent, and checks again after deleting. An exception
    ''' sets the access error flag but records no LastException message.
    ''' </summary>
    Public Function DeleteAFile(ByVal sFileName As String) As Boolean
        Try
            If Not IsFile(sFileName) Then Return True
            File.Delete(sFileName)

            If IsFile(sFileName) Then
                _LogFileAccessError = True
                SetException("Error deleting file: [" & GetFileTitle(sFileName) & "]", "DeleteAFile()", 100221)
                Return False
            End If
            Return True
        Catch ex As Exception
            _LogFileAccessError = True
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes any stale test file, writes a fixed test string to LogFileName plus ".test" through
    ''' WriteLogEntry, checks that the file now exists, then deletes it. The streams are closed
    ''' afterwards so the next real write reopens its own file.
    ''' </summary>
    Public Function TestLogFileSettings() As Boolean
        Try
            If Not ValidateLogfileSettings() Then Return False
            ClearFSObjects()
            Dim obEntry As New LogEntry

            With obEntry
                .sITEM = "Testing.Testing.Testing...."
                ' With date, hour or unique naming, the name is computed now, so it can differ
                ' from the names later log items receive.
                .sFileName = LogFileName & ".test"
                If Not DeleteAFile(.sFileName) Then
                    SetException("Error deleting test log file [" & GetFileTitle(.sFileName) & "]", "TestLogFileSettings()", 122450)
                    Return False
                End If
            End With


            If Not WriteLogEntry(obEntry) Then
                Dim sErrorMessage As String = LastException.ExceptionMessage
                Dim sMessage As String = "Error writing test file: " & obEntry.sFileName
                ' Adds the underlying error text, if any, to the test failure message.
                If sErrorMessage.Length > 0 Then sMessage &= ". Exception = " & sErrorMessage
                SetException(sMessage, "TestLogFileSettings()", 33441)
                ClearFSObjects()
                Return False
            End If
            ClearFSObjects()

            With obEntry
                If Not IsFile(.sFileName) Then
                    _LogFileAccessError = True
                    SetException("Error creating log file [" & GetFileTitle(.sFileName) & "]", "TestLogFileSettings()", 122451)
                    Return False
                End If

                If Not DeleteAFile(.sFileName) Then
                    SetException("Error deleting test log file [" & GetFileTitle(.sFileName) & "]", "TestLogFileSettings()", 122453)
                    Return False
                End If
            End With

            Return True
        Catch ex As Exception
            SetException(ex.Message, "TestLogFileSettings()")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks the stored status rather than the thread. It also checks that the folder exists, that
    ''' the extension is 1 to 25 characters and that the title is 1 to 100 characters; a
    ''' 101-character title fails. On success it clears any earlier error, including one the caller
    ''' had not read yet.
    ''' </summary>
    Public Function ValidateLogfileSettings() As Boolean
        Try

            If Status = EasyHL7LogFileStatus.enRunning Then
                SetException("Invalid object status. Must be STOPPED before calling ValidateLogFileSettings()", "ValidateLogFileSettings()", 542218)
                Return False
            End If
            If Not IsFolder(LogFolder) Then
                SetException("Invalid LogFolder.", "ValidateLogFileSettings()", 542213)
                Return False
            End If
            If Len(LogFileExtension) = 0 Or Len(LogFileExtension) > 25 Then
                SetException("Invalid LogFileExtenstion. Length must be > 0 and < 26", "ValidateLogFileSettings()", 542213)
                Return False
            End If
            If Len(LogFileTitleWithoutExtension) = 0 Or Len(LogFileTitleWithoutExtension) > 100 Then
                SetException("Invalid LogFileTitleWithoutExtenstion. Length must be > 0 and < 101.", "ValidateLogFileSettings()", 542213)
                Return False
            End If
            ClearErrors()

            Return True
        Catch ex As Exception
            SetException(ex.Message, "ValidateLogFileSettings()", 901587)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Used only by AddLogItem; AddLogEntry writes its text exactly as given.
    ''' </summary>
    Private _LogItemPrefixType As LogItemPrefixTypeEnum = LogItemPrefixTypeEnum.enNoPrefix
    Public Property LogItemPrefixType As LogItemPrefixTypeEnum
        Get
            Return _LogItemPrefixType
        End Get
        Set(value As LogItemPrefixTypeEnum)
            _LogItemPrefixType = value
        End Set
    End Property

    ''' <summary>
    ''' Like the prefix, this applies only to AddLogItem.
    ''' </summary>
    Private _AddNewLineAfterLogItem As Boolean = True
    Public Property AddNewLineAfterLogItem As Boolean
        Get
            Return _AddNewLineAfterLogItem
        End Get
        Set(value As Boolean)
            _AddNewLineAfterLogItem = value
        End Set
    End Property

    Private _FileNameSuffixOrPrefixType As LogFileNamePrefixOrSuffixTypeEnum = LogFileNamePrefixOrSuffixTypeEnum.enNoSuffixOrPrefix
    Public Property FileNameSuffixOrPrefixType As LogFileNamePrefixOrSuffixTypeEnum
        Get
            Return _FileNameSuffixOrPrefixType
        End Get
        Set(value As LogFileNamePrefixOrSuffixTypeEnum)
            _FileNameSuffixOrPrefixType = value
        End Set
    End Property
    ''' <summary>
    ''' Built again on every read from the current time. Hour stamps take the yyyyMMddHH pattern and
    ''' append "00", so with suffix hour stamps the title "LogFile" and extension "log" give
    ''' "LogFile.&lt;yyyyMMddHH&gt;00.log". Because AddLogItem fixes the path at enqueue time, an
    ''' item queued just before a boundary goes to the earlier file even if it is written later.
    ''' </summary>
    Public ReadOnly Property LogFileTitle() As String
        Get
            Dim sLogFileTitle As String = LogFileTitleWithoutExtension
            Dim strLogFileName As String = ""
            Select Case FileNameSuffixOrPrefixType
                Case LogFileNamePrefixOrSuffixTypeEnum.enPrefixDateStamp
                    strLogFileName = DateTime.Now.ToString("yyyyMMdd") & "." & sLogFileTitle & "." & LogFileExtension

                Case LogFileNamePrefixOrSuffixTypeEnum.enPrefixHourStamp
                    strLogFileName = DateTime.Now.ToString("yyyyMMddHH") & "00" & "." & sLogFileTitle & "." & LogFileExtension

                Case LogFileNamePrefixOrSuffixTypeEnum.enSuffixDateStamp
                    strLogFileName = sLogFileTitle & "." & DateTime.Now.ToString("yyyyMMdd") & "." & LogFileExtension
                Case LogFileNamePrefixOrSuffixTypeEnum.enSuffixHourStamp
                    strLogFileName = sLogFileTitle & "." & DateTime.Now.ToString("yyyyMMddHH") & "00" & "." & LogFileExtension
                Case LogFileNamePrefixOrSuffixTypeEnum.enPrefixUnique
                    strLogFileName = UniquePrefixSuffix & "." & sLogFileTitle & "." & LogFileExtension
                Case LogFileNamePrefixOrSuffixTypeEnum.enSuffixUnique
                    strLogFileName = sLogFileTitle & "." & UniquePrefixSuffix & "." & LogFileExtension
                Case Else
                    strLogFileName = sLogFileTitle & "." & LogFileExtension
            End Select

            Return strLogFileName
        End Get
    End Property

    ''' <summary>
    ''' Folder and title are joined directly, relying on the separator LogFolder's setter adds.
    ''' </summary>
    Public ReadOnly Property LogFileName() As String
        Get
            Return LogFolder & LogFileTitle
        End Get
    End Property
#End Region

#Region "Enumerations"
    Public Enum LogFileNamePrefixOrSuffixTypeEnum
        enNoSuffixOrPrefix
        enPrefixDateStamp
        enPrefixHourStamp
        enSuffixDateStamp
        enSuffixHourStamp
        enPrefixUnique
        enSuffixUnique
    End Enum



    Public Enum LogItemPrefixTypeEnum
        enNoPrefix
        enPrefixTimeStamp
        enPrefixDateTimeStamp
    End Enum

    Public Enum EasyHL7LogFileStatus
        enStopped
        enRunning
    End Enum

#End Region

#Region "Public Properties and Methods"

    ''' <summary>
    ''' Requires both the stored status and a live thread. Because `And` does not short-circuit,
    ''' IsRunning is always evaluated and may itself reset the status. The entry's text and path are
    ''' used exactly as given, with no prefix or line break added.
    ''' </summary>
    Public Function AddLogEntry(ByVal obEntry As LogEntry) As Boolean
        Try
            If Status = EasyHL7LogFileStatus.enRunning And IsRunning Then
                If _Cancelled Then
                    SetException("Log File Process is stopping!", "LogItem()", 0)
                    Return False
                End If

                Dim LE As LogEntry = obEntry.Copy()
                LE.DeQueued = False
                LE.EnQueued = True
                LogQueue.Enqueue(LE)
                Return True
            Else
                SetException("Log File Process is not running!", "LogItem()", 0)
                Return False
            End If
        Catch ex As Exception
            SetException(ex.Message, "AddLogEntry()", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the text and enqueues it for the current LogFileName. A time stamp is joined to the
    ''' text with no separator, e.g. "abc" with enPrefixTimeStamp becomes "&lt;HH:mm:ss&gt;abc"
    ''' followed by a line break when AddNewLineAfterLogItem is set. The target file is fixed at
    ''' this moment, not when the entry is written.
    ''' </summary>
    Public Function AddLogItem(ByVal sValue As String) As Boolean
        Try
            If Status = EasyHL7LogFileStatus.enRunning And IsRunning Then
                If _Cancelled Then
                    SetException("Log File Process is stopping!", "LogItem()", 0)
                    Return False
                End If

                Dim sTempValue As String = ""
                Select Case LogItemPrefixType
                    Case LogItemPrefixTypeEnum.enPrefixTimeStamp
                        sTempValue = DateTime.Now.ToString("HH:mm:ss") & sValue
                    Case LogItemPrefixTypeEnum.enPrefixDateTimeStamp
                        sTempValue = DateTime.Now.ToString("yyyyMMdd HH:mm:ss") & sValue
                    Case Else
                        sTempValue = sValue
                End Select

                Dim LE As New LogEntry
                If AddNewLineAfterLogItem Then
                    LE.sITEM = sTempValue & Environment.NewLine
                Else
                    LE.sITEM = sTempValue
                End If
                LE.sFileName = LogFileName
                LE.EnQueued = True
                LogQueue.Enqueue(LE)
                Return True
            Else
                SetException("Log File Process is not running!", "LogItem()", 0)
                Return False
            End If
        Catch ex As Exception
            SetException(ex.Message, "LogItem()", 0)
            Return False
        End Try
    End Function
#End Region

End Class
