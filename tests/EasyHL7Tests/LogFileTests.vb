''' <summary>
''' Drives the queued log writer from start to stop. Items go on a queue that a worker thread writes
''' to a file named from the folder, title, stamp and extension settings, and entries still queued
''' at StopLogging are written. The failure tests send an entry to a folder that does not exist and
''' use WriteLogError to hold or signal the worker. They show that later entries are still written,
''' that a blocked worker is stopped, and that an unwritten entry makes StopLogging return False.
''' Other tests cover refusals while stopped or with bad settings, direct writes and the file-name
''' rules.
''' </summary>
Public Class LogFileTests

    <Fact>
    Public Sub LoggerWritesQueuedItemsToTheStampedFileAndStopFlushes()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        Assert.NotNull(oLog)
        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = strFolder
        oLog.LogFileTitleWithoutExtension = "Trace"
        ' The file name gets a date-stamp prefix and each item a time stamp.
        oLog.FileNameSuffixOrPrefixType = EasyHL7LogFile.LogFileNamePrefixOrSuffixTypeEnum.enPrefixDateStamp
        oLog.LogItemPrefixType = EasyHL7LogFile.LogItemPrefixTypeEnum.enPrefixTimeStamp
        Assert.True(oLog.StartLogging(), oLog.LastError)
        Assert.True(oLog.IsRunning)
        For i As Integer = 1 To 200
            Assert.True(oLog.AddLogItem("item" & i), oLog.LastError)
        Next
        ' An entry with its own file name goes to that file as given, with no stamp or line break,
        ' as the exact raw read back shows.
        Dim oEntry As New EasyHL7LogFile.LogEntry With {.LogItem = "raw", .sFileName = strFolder & "\other.txt"}
        Assert.True(oLog.AddLogEntry(oEntry), oLog.LastError)
        Assert.True(oLog.StopLogging(), oLog.LastError)
        Assert.False(oLog.IsRunning)

        ' The date prefix is yyyyMMdd followed by a dot before the title.
        Dim aLines() As String = File.ReadAllLines(Path.Combine(strFolder, DateTime.Now.ToString("yyyyMMdd") & ".Trace.log"))
        Assert.Equal(200, aLines.Length)
        ' The time stamp is three pairs of digits joined by colons, followed by the item with no
        ' separator.
        Assert.Matches("^\d\d:\d\d:\d\ditem1$", aLines(0))
        Assert.EndsWith("item200", aLines(199))
        Assert.Equal("raw", File.ReadAllText(Path.Combine(strFolder, "other.txt")))
        ' the probe file written by StartLogging is gone
        Assert.Equal(2, Directory.GetFiles(strFolder).Length)
    End Sub

    <Fact>
    Public Sub StopAbortsABlockedWriterAndStillWritesTheQueue()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = strFolder
        Dim oBlocked As New System.Threading.ManualResetEvent(False)
        Dim nErrors As Integer = 0
        ' the first write error keeps the worker thread in this handler until StopLogging aborts it
        AddHandler oLog.WriteLogError, Sub(oEntry As EasyHL7LogFile.LogEntry, strMessage As String, nCount As Integer)
                                           ' Interlocked.Increment counts errors across threads;
                                           ' only the first error blocks, and later ones return at
                                           ' once.
                                           If System.Threading.Interlocked.Increment(nErrors) > 1 Then Return
                                           oBlocked.Set()
                                           ' This sleep lasts far longer than the test waits, so
                                           ' the worker is still here when StopLogging is called.
                                           System.Threading.Thread.Sleep(10000)
                                       End Sub
        StartWithAFailedEntry(oLog, strFolder, oBlocked)
        Assert.True(oLog.AddLogItem("after"))
        Assert.True(oLog.StopLogging(), oLog.LastError)
        Assert.False(oLog.IsRunning)
        ' Default settings write plain lines to LogFile.log, and only "after" is there; the failed
        ' entry was not written to it.
        Assert.Equal("after" & Environment.NewLine, File.ReadAllText(Path.Combine(strFolder, "LogFile.log")))
    End Sub

    <Fact>
    Public Sub WorkerGoesOnWritingAfterItsLastEntryFailed()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = strFolder
        Dim oFailed As New System.Threading.ManualResetEvent(False)
        AddHandler oLog.WriteLogError, Sub(oEntry As EasyHL7LogFile.LogEntry, strMessage As String, nCount As Integer) oFailed.Set()
        StartWithAFailedEntry(oLog, strFolder, oFailed)
        Assert.True(oLog.AddLogItem("after"))
        Dim strFile As String = Path.Combine(strFolder, "LogFile.log")
        ' Polls for up to 10 s for the worker itself, not StopLogging, to create the file.
        Dim dtUntil As Date = Now.AddSeconds(10)
        While Not File.Exists(strFile) AndAlso Now < dtUntil
            System.Threading.Thread.Sleep(50)
        End While
        Assert.True(File.Exists(strFile))
        Assert.True(oLog.StopLogging(), oLog.LastError)
    End Sub

    <Fact>
    Public Sub StopReportsAnEntryItCouldNotWrite()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = strFolder
        Dim oFailed As New System.Threading.ManualResetEvent(False)
        ' the worker stays in this handler until StopLogging has cancelled it, so the entry is left to the last flush
        AddHandler oLog.WriteLogError, Sub(oEntry As EasyHL7LogFile.LogEntry, strMessage As String, nCount As Integer)
                                           oFailed.Set()
                                           System.Threading.Thread.Sleep(300)
                                       End Sub
        StartWithAFailedEntry(oLog, strFolder, oFailed)
        ' The entry still unwritten at stop makes StopLogging return False with a message, though
        ' the worker has stopped.
        Assert.False(oLog.StopLogging())
        Assert.NotEqual("", oLog.LastError)
        Assert.False(oLog.IsRunning)
    End Sub

    ' Starts the logger, queues an entry for a missing folder and waits until its failed write is signalled.
    Private Shared Sub StartWithAFailedEntry(oLog As EasyHL7LogFile, strFolder As String, oSignal As System.Threading.ManualResetEvent)
        Assert.True(oLog.StartLogging(), oLog.LastError)
        ' The missing subfolder makes this entry's write fail and raise WriteLogError.
        Assert.True(oLog.AddLogEntry(New EasyHL7LogFile.LogEntry With {.LogItem = "lost", .sFileName = strFolder & "\missing\x.log"}))
        ' Waits up to 10 s for the handler's signal and fails if it never comes.
        Assert.True(oSignal.WaitOne(10000))
    End Sub

    <Fact>
    Public Sub WritesDirectlyAndTestsItsSettingsAfterAStop()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = strFolder
        Assert.True(oLog.StartLogging(), oLog.LastError)
        Assert.True(oLog.StopLogging(), oLog.LastError)
        ' Once stopped, the settings still pass the check, and WriteALogEntry writes an entry at
        ' once without the worker.
        Assert.True(oLog.TestLogFileSettings(), oLog.LastError)
        Assert.True(oLog.WriteALogEntry(New EasyHL7LogFile.LogEntry With {.LogItem = "direct", .sFileName = strFolder & "\LogFile.log"}), oLog.LastError)
    End Sub

    <Fact>
    Public Sub LoggerRefusesItemsWhileStoppedAndBadSettings()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        ' Items are refused before StartLogging.
        Assert.False(oLog.AddLogItem("x"))
        Assert.Contains("not running", oLog.LastError)

        Dim strFolder As String = NewFolder("log")
        oLog.LogFolder = Path.Combine(strFolder, "missing")
        Assert.False(oLog.TestLogFileSettings())
        Assert.Contains("Invalid LogFolder", oLog.LastError)
        Assert.False(oLog.StartLogging())
        Assert.False(oLog.IsRunning)

        oLog.LogFolder = strFolder
        ' An extension of 26 characters is refused, and the error names the extension property.
        oLog.LogFileExtension = New String("x"c, 26)
        Assert.False(oLog.TestLogFileSettings())
        Assert.Contains("LogFileExtenstion", oLog.LastError)
        oLog.LogFileExtension = "log"
        Assert.True(oLog.TestLogFileSettings(), oLog.LastError)
        ' A passing check clears LastError and leaves no file in the folder.
        Assert.Equal("", oLog.LastError)
        Assert.Empty(Directory.GetFiles(strFolder))
    End Sub

    <Fact>
    Public Sub FileNamesFollowTheChosenStampAndPlacement()
        Dim oLog As EasyHL7LogFile = OpenDefaultVendor().NewLogFile()
        oLog.LogFolder = "/logs"
        oLog.LogFileTitleWithoutExtension = "App"
        oLog.LogFileExtension = "txt"
        ' LogFileName joins folder and title with a backslash, even when the folder is given with
        ' a forward slash.
        Assert.Equal("/logs\App.txt", oLog.LogFileName)
        oLog.FileNameSuffixOrPrefixType = EasyHL7LogFile.LogFileNamePrefixOrSuffixTypeEnum.enSuffixHourStamp
        ' The hour stamp is yyyyMMddHH with 00 appended, placed between title and extension.
        Assert.Equal("App." & DateTime.Now.ToString("yyyyMMddHH") & "00.txt", oLog.LogFileTitle)
        oLog.FileNameSuffixOrPrefixType = EasyHL7LogFile.LogFileNamePrefixOrSuffixTypeEnum.enPrefixUnique
        Dim strFirst As String = oLog.LogFileTitle
        ' The unique prefix is 19 digits, and each read of LogFileTitle gives a new one.
        Assert.Matches("^\d{15}\d{4}\.App\.txt$", strFirst)
        Assert.NotEqual(strFirst, oLog.LogFileTitle)
    End Sub

End Class
