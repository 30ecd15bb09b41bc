' A one-second System.Timers timer drives polling of a message folder: each tick checks
' cancellation, the next-poll time and any pending error state, then PollFolder lists the matching
' files, skips empty and too-new ones, and sorts the rest oldest first. Each file goes to an
' analyzer obtained from oProcessor.oVendors. Files that analyze cleanly raise AnalysisCompleted,
' whose handler can veto dispatch, and then go to DispatchNoError. Failed files go to
' DispatchToError. Start must run after oProcessor is assigned, because it creates the first
' analyzer and enables the timer. State is shared with oProcessor through ProcessorState,
' CancelME, strDispatchErrorFileName and the timing settings.
Imports System.Data.Odbc
Imports ADODB
Imports System.IO
Imports System.Timers
Friend Class clsFPRuntime

  Friend Event AnalysisStarted(ByVal strFilename As String)
  Friend Event AnalyzingFile(ByVal strFilename As String, ByVal nPercent As Long)
  ''' <summary>
  ''' blnDispatchFile is ByRef so a handler can set it False and keep a successfully analyzed file
  ''' in the message folder; PollFolder dispatches only while it stays True.
  ''' </summary>
  Friend Event AnalysisCompleted(ByVal obAnalyzer As HL7FileAnalyzer, ByRef blnDispatchFile As Boolean)
  Friend Event AnalysisError(ByVal obAnalyzer As HL7FileAnalyzer)
  Friend Event PollingFolder(ByVal nFilesDetected As Integer)
  Friend Event FolderAccessError()
  Friend Event FileAccessError(ByVal strFileName As String)
  Friend Event FileDispatchError(ByVal strFileName As String)
  Friend Event ZeroByteFileDetected(ByVal strFileName As String)
    Friend Event Working()
    Friend Event Loading()
    Friend Event Started()

    Friend Event UnloadMe()

    Friend Event NewFileDetected(ByVal strFileName As String)


    ''' <summary>
    ''' Ticks every 1000 ms, but the Elapsed handler compares against DateNextPoll, so this interval
    ''' only sets how often that check runs. Elapsed fires on thread pool threads, which is why the
    ''' poll guard is taken under a lock.
    ''' </summary>
    Private WithEvents mySystemTimer As New Timers.Timer(1000)


    'shared objects
    Friend oProcessor As HL7FolderProcessor

    'private objects
    Private WithEvents oAnalyzer As HL7FileAnalyzer

    ''' <summary>
    ''' Set when any non-empty file was younger than MinimumFileAge, so the timer handler schedules
    ''' the next poll sooner.
    ''' </summary>
    Private SkippedNewFiles As Boolean
    Private ReadOnly oPollLock As New Object
    ''' <summary>
    ''' Earliest time a tick may start a poll; Start sets it to now so the first tick polls at once.
    ''' </summary>
    Private DateNextPoll As Date

    ''' <summary>
    ''' Only disables the timer; a poll already in progress runs until it ends or sees CancelME.
    ''' Exceptions are swallowed, so the result is always True.
    ''' </summary>
    Public Function StopWorking() As Boolean
        Dim bSuccess As Boolean
        bSuccess = True
        Try
            mySystemTimer.Enabled = False
        Catch ex As Exception
            'ignore
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Moves a file that failed analysis into ErrorFolder, or deletes it when ArchiveErrorFiles is
    ''' off. ErrorFolder is joined to the name by plain concatenation, so it must end with a path
    ''' separator.
    ''' </summary>
    Private Sub DispatchToError(ByVal fn As String)
        Dim cnt As Long
        Dim aExt() As String
        ReDim aExt(0)
        Dim strNewFilename As String = ""
        If IsFile(fn) Then
            Try
                If Not (oProcessor.ArchiveErrorFiles) Then
                    File.Delete(fn)
                    Exit Sub
                End If
                strNewFilename = GetFileName(fn)
                If Not (IsFile(oProcessor.ErrorFolder & strNewFilename)) Then
                    File.Copy(fn, oProcessor.ErrorFolder & strNewFilename, True)
                Else
                    ' On a name collision the name is rebuilt from its first and last dot segments
                    ' plus a timestamp and a PadLeft counter. For example "a.b.hl7" becomes
                    ' "a.<yyyyMMddHHmmss>.<counter>.hl7", dropping middle segments. A name with no
                    ' dot takes HL7FileExtension as its last segment.
                    aExt = SafeSplit(strNewFilename, ".", -1, CompareMethod.Binary)
                    If oVB.UBound(aExt) = 0 Then
                        ReDim Preserve aExt(1)
                        aExt(1) = oProcessor.HL7FileExtension
                    End If
                    cnt = 1
                    Do
                        ' The counter rises and the timestamp is recomputed on each pass until a
                        ' name not already in ErrorFolder is found.
                        strNewFilename = aExt(0) & "." & Format(oVB.MyNow, "yyyyMMddHHmmss") & "." & PadLeft(cnt, "0", 4) & "." & aExt(UBound(aExt))
                        cnt = cnt + 1
                    Loop Until Not (IsFile(oProcessor.ErrorFolder & strNewFilename))
                    File.Copy(fn, oProcessor.ErrorFolder & strNewFilename, True)
                End If

                ' The source is deleted only after the copy succeeded, so a failed copy leaves it
                ' in the message folder.
                File.Delete(fn)
            Catch ex As Exception
                ' Failure is recorded only while the source still exists. The dispatch error state
                ' makes PollFolder stop, and the timer handler then retries every 10 seconds until
                ' the file is gone.
                If IsFile(fn) Then
                    oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileDispatchError
                    oProcessor.strDispatchErrorFileName = fn
                    oProcessor.SetError("Error Dispatching file: " & fn)
                    RaiseEvent FileDispatchError(fn)
                    Exit Sub
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Same steps as DispatchToError for files that analyzed cleanly, using ArchiveHL7Files and
    ''' ArchiveFolder instead.
    ''' </summary>
    Private Sub DispatchNoError(ByVal fn As String)
        Dim cnt As Long
        Dim aExt() As String
        ReDim aExt(0)
        Dim strNewFilename As String = ""
        If IsFile(fn) Then
            Try
                If Not (oProcessor.ArchiveHL7Files) Then
                    File.Delete(fn)
                    Exit Sub
                End If
                strNewFilename = GetFileName(fn)
                If Not (IsFile(oProcessor.ArchiveFolder & strNewFilename)) Then
                    File.Copy(fn, oProcessor.ArchiveFolder & strNewFilename, True)
                Else
                    aExt = SafeSplit(strNewFilename, ".", -1, CompareMethod.Binary)
                    If oVB.UBound(aExt) = 0 Then
                        ReDim Preserve aExt(1)
                        aExt(1) = oProcessor.HL7FileExtension
                    End If
                    cnt = 1
                    Do
                        strNewFilename = aExt(0) & "." & Format(oVB.MyNow, "yyyyMMddHHmmss") & "." & PadLeft(cnt, "0", 4) & "." & aExt(UBound(aExt))
                        cnt = cnt + 1
                    Loop Until Not (IsFile(oProcessor.ArchiveFolder & strNewFilename))
                    File.Copy(fn, oProcessor.ArchiveFolder & strNewFilename, True)
                End If

                File.Delete(fn)
            Catch ex As Exception
                If IsFile(fn) Then
                    oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileDispatchError
                    oProcessor.strDispatchErrorFileName = fn
                    oProcessor.SetError("Error Dispatching file: " & fn)
                    RaiseEvent FileDispatchError(fn)
                    Exit Sub
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs one pass over the message folder: build the candidate list, sort it by write time, then
    ''' analyze and dispatch each file in turn. It returns early on cancel, on a folder or file
    ''' access error, or on a dispatch failure, leaving the remaining files for later polls.
    ''' </summary>
    Private Sub PollFolder()
        Dim dtDirectoryListing As DataTable = BlankFileSystemDT() 'holds the sorted list for processing
        Try
      SkippedNewFiles = False
      Dim bNeedtoSort As Boolean = False
      Dim diMessageFolder As DirectoryInfo = Nothing
      Dim aFolderFiles() As System.IO.FileInfo = Nothing
      Dim dtFileDate As Date
      Dim nFileSize As Long
      Dim strFileName As String
      Dim nLoopCounter As Long = 0
      Dim bProcessFile As Boolean
      Dim nTotalRecords As Long = 0
      Dim nSortCounter As Integer = 0

      Dim eErrorID As HL7FileAnalyzer.EHFA_ErrorType
      Dim bDispatchfile As Boolean

      Dim oDV As DataView

      'analyze our target folder and build a list of files in the folder for dispatch

      'get the file system entry for the passed path
      Try
        diMessageFolder = New DirectoryInfo(oProcessor.MessageFolder)
        ' If the folder cannot be read, the FolderAccessError state makes the timer handler wait,
        ' rechecking IsFolder every 10 seconds.
        aFolderFiles = diMessageFolder.GetFiles("*." & oProcessor.HL7FileExtension)
      Catch ex As Exception
        'there was some kind of error
        'raise it as the the operation cannot succeed
        oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FolderAccessError
        RaiseEvent FolderAccessError()
        Yield()
        dtDirectoryListing.Clear()
        dtDirectoryListing.Dispose()
        dtDirectoryListing = Nothing
        Exit Sub
      End Try
      For Each oFile As System.IO.FileInfo In aFolderFiles
        bProcessFile = True
        dtFileDate = oFile.LastWriteTime
        nFileSize = oFile.Length
        strFileName = oFile.Name
        ' Zero-byte files are reported on every poll but never analyzed or moved.
        If nFileSize > 0 Then
          If oProcessor.MinimumFileAge > 0 Then
            ' The comparison is <=, so a file exactly MinimumFileAge seconds old is still skipped.
            ' With an age of 5, a file written 3 seconds ago gives 3 <= 5 and waits.
            If DateDiff(Microsoft.VisualBasic.DateInterval.Second, dtFileDate, oVB.MyNow) <= oProcessor.MinimumFileAge Then
              SkippedNewFiles = True
              bProcessFile = False
            End If
          End If
        Else
          RaiseEvent ZeroByteFileDetected(oProcessor.MessageFolder & strFileName)
          bProcessFile = False
        End If
        If bProcessFile Then
          nTotalRecords = nTotalRecords + 1
          nSortCounter = nSortCounter + 1
          bNeedtoSort = True
          Dim nRow As DataRow = dtDirectoryListing.NewRow
          nRow.Item("Filename") = strFileName
          nRow.Item("FileDate") = dtFileDate
          nRow.Item("FileSize") = nFileSize
          nRow.Item("Selected") = 0
          dtDirectoryListing.Rows.Add(nRow)

          ' Pending row additions are committed in batches of 5000; bNeedtoSort records whether
          ' rows added since the last commit remain.
          If nSortCounter >= 5000 Then
            dtDirectoryListing.AcceptChanges()
            nSortCounter = 0
            bNeedtoSort = False
          End If
        End If

        nLoopCounter = nLoopCounter + 1
        ' The counter must pass 10, so Yield and Working happen once per 11 files examined.
        If nLoopCounter > 10 Then
          Yield()
          RaiseEvent Working()
          nLoopCounter = 0
        End If
        If oProcessor.CancelME Then
          dtDirectoryListing.Clear()
          dtDirectoryListing.Dispose()
          Exit Sub
        End If

      Next


      ' If nothing qualifies, PollingFolder(0) is still raised so listeners see the poll happened.
      If nTotalRecords = 0 Then
        'no files to process
        RaiseEvent PollingFolder(0)
        dtDirectoryListing.Clear()
        dtDirectoryListing.Dispose()
        Exit Sub
      End If

      If bNeedtoSort Then
        dtDirectoryListing.AcceptChanges()
        bNeedtoSort = False
      End If

      'analyze files until we run out of files or the message folder is GONE!

      oAnalyzer.Clear()
      oAnalyzer = Nothing
      ' A fresh analyzer is taken for each poll that has files; because oAnalyzer is WithEvents,
      ' the progress handler follows the new instance.
      oAnalyzer = oProcessor.oVendors.NewFileAnalyzer

      RaiseEvent PollingFolder(dtDirectoryListing.Rows.Count)
      If oProcessor.CancelME Then
        Exit Sub
      End If
      oDV = New DataView
      oDV.Table = dtDirectoryListing
      ' Oldest LastWriteTime first, so messages are analyzed in the order they were written.
      oDV.Sort = "FileDate"
      Dim j As Integer = 0
      For j = 0 To oDV.Count - 1
        ' The full path is built by concatenation, so MessageFolder must end with a path
        ' separator.
        strFileName = oProcessor.MessageFolder & oDV.Item(j).Item("FileName")

        RaiseEvent AnalysisStarted(oDV.Item(j).Item("FileName"))
        ' CancelME is checked around every step that can take time or raise events; a cancelled
        ' file stays in the message folder.
        If oProcessor.CancelME Then
          oAnalyzer.Clear()
          dtDirectoryListing.Clear()
          Exit Sub
        End If

        eErrorID = oAnalyzer.AnalyzeHL7File(strFileName)
        If oProcessor.CancelME Then
          oAnalyzer.Clear()
          dtDirectoryListing.Clear()
          Exit Sub
        End If
        If eErrorID = HL7FileAnalyzer.EHFA_ErrorType.EHFA_NoError Then
          bDispatchfile = True
          ' Handlers receive the analyzer before Clear, so its results are still readable, and may
          ' clear bDispatchfile.
          RaiseEvent AnalysisCompleted(oAnalyzer, bDispatchfile)
          If oProcessor.CancelME Then
            oAnalyzer.Clear()
            dtDirectoryListing.Clear()
            Exit Sub
          End If
          oAnalyzer.Clear()
          If bDispatchfile Then
            DispatchNoError(strFileName)
          End If

          ' A failed move halts the whole poll, so no later file is processed while one is stuck.
          If oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileDispatchError Then
            dtDirectoryListing.Clear()
            Exit Sub
          End If

        Else
          If eErrorID = HL7FileAnalyzer.EHFA_ErrorType.EHFA_AnalysisCancelled Then

            oAnalyzer.Clear()
            dtDirectoryListing.Clear()
            Exit Sub
          ElseIf eErrorID = HL7FileAnalyzer.EHFA_ErrorType.EHFA_FileAccessError Then
            'File Access Error
            oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileAccessError
            oAnalyzer.Clear()
            dtDirectoryListing.Clear()
            RaiseEvent FileAccessError(strFileName)
            Exit Sub

          Else
            'Analysis Error
            RaiseEvent AnalysisError(oAnalyzer)
            oAnalyzer.Clear()
            DispatchToError(strFileName)
            If oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileDispatchError Then
              dtDirectoryListing.Clear()
              Exit Sub
            End If
          End If
        End If

        'yield
        Yield()
      Next

      dtDirectoryListing.Clear()

    Catch ex As Exception
      ' The error is recorded but not rethrown, so the timer handler reschedules as after a normal
      ' poll.
      oProcessor.SetError(ex.Message)
      dtDirectoryListing.Clear()
      GC.Collect()

    End Try
  End Sub

    Private Function Yield() As Boolean
        Try
            ' Sleep(0) gives up the rest of the time slice to other ready threads without a fixed
            ' delay.
            System.Threading.Thread.Sleep(0)
            Yield = True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the first analyzer and enables the timer. If the vendor factory returns Nothing, its
    ''' LastError is recorded, the timer stays off and the result is False.
    ''' </summary>
    Public Function Start() As Boolean
        Start = False
        Try


        DateNextPoll = oVB.MyNow
            RaiseEvent Loading()
            With oProcessor
                oAnalyzer = .oVendors.NewFileAnalyzer
          If oAnalyzer Is Nothing Then
            .SetError(.oVendors.LastError)
            mySystemTimer.Enabled = False

            Exit Function
          End If
          .ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_Loading
          mySystemTimer.Enabled = True
          Return True
            End With
        Catch ex As Exception
            oProcessor.SetError(ex.Message)
            mySystemTimer.Enabled = False
            Return False
        End Try
    End Function

    Public Sub New()
        mySystemTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Progress callback from the analyzer. Setting bCancel True when CancelME is set asks the
    ''' analyzer to stop partway through a file.
    ''' </summary>
    Private Sub oAnalyzer_AnalyzingFile(ByRef bCancel As Boolean, ByVal nPercentComplete As Long) Handles oAnalyzer.AnalyzingFile
        Try
            Yield()
            RaiseEvent AnalyzingFile(oAnalyzer.CurrentFileName, nPercentComplete)
            If oProcessor.CancelME Then
                bCancel = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mySystemTimer_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mySystemTimer.Elapsed
        ' Static, so the flag persists across ticks of this instance. The unlocked check is only a
        ' quick exit; the check inside SyncLock is the real guard against two overlapping polls.
        Static bPolling As Boolean
        If bPolling Then
            Exit Sub
        End If

        If oProcessor.CancelME Then
            Exit Sub
        End If

        ' Before the due time a tick only raises Working as a heartbeat.
        If oVB.MyNow < DateNextPoll Then
            RaiseEvent Working()
            Exit Sub
        End If
        RaiseEvent Working()
        If oProcessor.CancelME Then
          Exit Sub
        End If

        SyncLock oPollLock
            If bPolling Then
                Exit Sub
            End If
            bPolling = True
        End SyncLock
        ' While the file that failed to dispatch still exists, polling is suspended and retried
        ' every 10 seconds. Once the file is gone, the name is cleared and polling resumes.
        If oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FileDispatchError Then
            If IsFile(oProcessor.strDispatchErrorFileName) Then
                RaiseEvent FileDispatchError(oProcessor.strDispatchErrorFileName)
                DateNextPoll = oVB.DateAdd(DateInterval.Second, 10, oVB.MyNow) 'next poll
                bPolling = False
                Exit Sub
            End If
            oProcessor.strDispatchErrorFileName = ""
        ElseIf oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_FolderAccessError Then
            If Not (IsFolder(oProcessor.MessageFolder)) Then
                RaiseEvent FolderAccessError()
                DateNextPoll = oVB.DateAdd(DateInterval.Second, 10, oVB.MyNow)
                bPolling = False
                Exit Sub
            End If
        End If
        If oProcessor.CancelME Then
            bPolling = False
            Exit Sub
        End If

        oProcessor.ProcessorState = HL7FolderProcessor.HFPObjectState.HFP_Running
        Try
            PollFolder()
            ' With skipped files and MinimumFileAge 5, DateNextPoll moves 5 seconds past its
            ' previous value, not past now. That time may already have passed, so the next tick
            ' can poll at once.
            If SkippedNewFiles Then
                'we skipped files, poll soon
                DateNextPoll = oVB.DateAdd(DateInterval.Second, oProcessor.MinimumFileAge, DateNextPoll)
            Else
                ' If a file was detected after the scheduled time, the next poll waits for it to
                ' reach MinimumFileAge. Otherwise, with PollingInterval 30, the next poll comes 30
                ' seconds after this one ended.
                If oProcessor.DateLastFileDetected > DateNextPoll Then
                    If oProcessor.MinimumFileAge > 0 Then
                        DateNextPoll = oVB.DateAdd(DateInterval.Second, oProcessor.MinimumFileAge, oProcessor.DateLastFileDetected)
                    Else
                        DateNextPoll = oProcessor.DateLastFileDetected
                    End If
                Else
                    DateNextPoll = oVB.DateAdd(DateInterval.Second, oProcessor.PollingInterval, oVB.MyNow)
                End If
            End If
            bPolling = False
        Catch ex As Exception
            oProcessor.SetError(ex.Message)
            bPolling = False
            DateNextPoll = oVB.DateAdd(DateInterval.Second, oProcessor.PollingInterval, oVB.MyNow)
        End Try
    End Sub
End Class
