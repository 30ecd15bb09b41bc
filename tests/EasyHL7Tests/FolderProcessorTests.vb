''' <summary>
''' Runs folder processors against real folders made under a fresh root. Each test sets or loads
''' settings, starts the processor, waits on the file system through WaitFor until the expected
''' moves happen, then stops it and checks where the files ended up and which events fired. Settings
''' round-trip through an INI file written by one processor and read by another processor or by the
''' settings dialog. A start needs valid settings and a processor made by a vendor. While running,
''' the processor refuses another start, setting changes and the dialog.
''' </summary>
Public Class FolderProcessorTests

    ' Folder-processor events arrive on thread-pool threads: poll for the outcome, at most 20 s.
    Private Shared Function WaitFor(ByVal fnDone As Func(Of Boolean)) As Boolean
        ' The deadline is fixed before the first check and the condition is tested before each 100
        ' ms sleep, so a condition already met returns True at once. A timeout returns False
        ' instead of failing, so the caller can stop the processor first.
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(20)
        While Not fnDone()
            If DateTime.Now > dtEnd Then Return False
            System.Threading.Thread.Sleep(100)
        End While
        Return True
    End Function

    Private Shared Function SubFolder(ByVal strRoot As String, ByVal strName As String) As String
        ' CreateDirectory also succeeds on a folder that already exists, and FullName gives the
        ' absolute path handed to the processor settings.
        Return Directory.CreateDirectory(Path.Combine(strRoot, strName)).FullName
    End Function

    <Fact>
    Public Sub ProcessorLoadsINISettingsThenArchivesGoodFilesAndMovesBadOnes()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim strRoot As String = NewFolder("fp")
        Dim strIn As String = SubFolder(strRoot, "in"), strArc As String = SubFolder(strRoot, "arc"), strErr As String = SubFolder(strRoot, "err")
        ' The name is joined with a backslash, and the File.Exists check after saving confirms the
        ' file lands where Path.Combine would put it.
        Dim strINI As String = strRoot & "\proc.ini"

        ' This processor only writes the INI. A second one loads it, so the run below uses
        ' settings that came through the file.
        Dim oSetup As HL7FolderProcessor = oVendor.NewFolderProcessor()
        oSetup.MessageFolder = strIn
        oSetup.ArchiveHL7Files = True
        oSetup.ArchiveFolder = strArc
        oSetup.ArchiveErrorFiles = True
        oSetup.ErrorFolder = strErr
        ' MinimumFileAge is 0 with a 2 s polling interval; the loaded processor must report the
        ' age back as 0.
        oSetup.MinimumFileAge = 0
        oSetup.PollingInterval = 2
        Assert.True(oSetup.SaveSettingsToINI(strINI), oSetup.LastError)
        Assert.True(File.Exists(Path.Combine(strRoot, "proc.ini")))

        ' Three files are written: a valid message to be archived, a file with no message to be
        ' moved to the error folder, and a file with another extension to be left in place.
        File.WriteAllText(Path.Combine(strIn, "good.hl7"), ADT_A01)
        File.WriteAllText(Path.Combine(strIn, "bad.hl7"), "not a message")
        File.WriteAllText(Path.Combine(strIn, "other.txt"), ADT_A01)

        Dim oProc As HL7FolderProcessor = oVendor.NewFolderProcessor()
        Assert.True(oProc.LoadSettingsFromINI(strINI), oProc.LastError)
        Assert.Equal(oSetup.ErrorFolder, oProc.ErrorFolder)
        Assert.Equal(0L, oProc.MinimumFileAge)
        Dim nDetected As Long = 0, nMessages As Long = -1, enFailed As HL7FileAnalyzer.EHFA_ErrorType
        ' Keeps the highest count reported, so a later poll that sees fewer files cannot lower it.
        ' The expected 2 means only the two .hl7 files were counted.
        AddHandler oProc.FilesDetected, Sub(n As Long, ByRef blnCancel As Boolean) nDetected = Math.Max(nDetected, n)
        ' Only the good file completes analysis, so the recorded message count is 1.
        AddHandler oProc.AnalysisCompleted, Sub(oFA As HL7FileAnalyzer, ByRef blnDispatch As Boolean) nMessages = oFA.FileMessageCount
        ' bad.hl7 raises AnalysisError instead, and its analyzer reports FileHasNoMessages.
        AddHandler oProc.AnalysisError, Sub(oFA As HL7FileAnalyzer) enFailed = oFA.LastErrorType
        Assert.True(oProc.StartProcessor(), oProc.LastError)
        ' The processor is stopped before blnDone is asserted, so a timed-out wait does not leave
        ' it polling.
        Dim blnDone As Boolean = WaitFor(Function() File.Exists(Path.Combine(strArc, "good.hl7")) AndAlso File.Exists(Path.Combine(strErr, "bad.hl7")))
        Assert.True(oProc.StopProcessor(), oProc.LastError)
        Assert.True(blnDone, oProc.LastError)

        Assert.Equal(HL7FolderProcessor.HFPObjectState.HFP_Idle, oProc.ProcessorState)
        Assert.Equal(2L, nDetected)
        Assert.Equal(1L, nMessages)
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_FileHasNoMessages, enFailed)
        ' Only other.txt stays in the message folder.
        Assert.Equal({"other.txt"}, Directory.GetFiles(strIn).Select(Function(f) Path.GetFileName(f)).ToArray())
    End Sub

    <Fact>
    Public Sub HandlersAndOptionsDecideWhereFilesGoAndRunningRefusesChanges()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim strRoot As String = NewFolder("fp")
        Dim strIn As String = SubFolder(strRoot, "in"), strArc As String = SubFolder(strRoot, "arc")
        ' An older dup.hl7 already in the archive forces a name clash when the new dup.hl7 is
        ' archived.
        File.WriteAllText(Path.Combine(strArc, "dup.hl7"), "old")
        File.WriteAllText(Path.Combine(strIn, "dup.hl7"), ADT_A01)
        File.WriteAllText(Path.Combine(strIn, "keep.hl7"), ADT_A01)
        File.WriteAllText(Path.Combine(strIn, "bad.hl7"), "not a message")
        ' An empty .hl7 file raises EmptyFileDetected and stays in the message folder.
        File.WriteAllText(Path.Combine(strIn, "empty.hl7"), "")

        Dim oProc As HL7FolderProcessor = oVendor.NewFolderProcessor()
        oProc.MessageFolder = strIn
        oProc.ArchiveHL7Files = True
        oProc.ArchiveFolder = strArc
        ' ArchiveErrorFiles is off, and no ErrorFolder is set in this test.
        oProc.ArchiveErrorFiles = False
        oProc.MinimumFileAge = 0
        oProc.PollingInterval = 2
        Dim strEmpty As String = ""
        AddHandler oProc.EmptyFileDetected, Sub(f As String) strEmpty = f
        ' Dispatch is withheld for keep.hl7 only, so that file stays in the message folder while
        ' dup.hl7 is archived.
        AddHandler oProc.AnalysisCompleted, Sub(oFA As HL7FileAnalyzer, ByRef blnDispatch As Boolean) blnDispatch = Not oFA.CurrentFileName.EndsWith("keep.hl7")
        Assert.True(oProc.StartProcessor(), oProc.LastError)

        ' while running: no second start, no setting changes, no settings dialog
        Assert.False(oProc.StartProcessor())
        ' The new interval is ignored while running, and the value stays at 2.
        oProc.PollingInterval = 5
        Assert.Equal(2L, oProc.PollingInterval)
        Assert.Equal(HL7FolderProcessor.HFPSaveDialogResult.HFP_DialogError, oProc.ShowSettings(strRoot & "\proc.ini"))

        ' keep.hl7 and empty.hl7 stay put, so the wait watches for the empty-file event and for
        ' the two files that must leave.
        Dim blnDone As Boolean = WaitFor(Function() strEmpty <> "" AndAlso Not File.Exists(Path.Combine(strIn, "dup.hl7")) AndAlso Not File.Exists(Path.Combine(strIn, "bad.hl7")))
        Assert.True(oProc.StopProcessor(), oProc.LastError)
        Assert.True(blnDone, oProc.LastError)

        ' a name clash in the archive gets a stamped name; error files are deleted when not kept
        Assert.Equal("old", File.ReadAllText(Path.Combine(strArc, "dup.hl7")))
        ' The stamped copy matches dup.*.*.hl7, with two extra dot-separated parts between name
        ' and extension, and it holds the new message.
        Dim aStamped() As String = Directory.GetFiles(strArc, "dup.*.*.hl7")
        Assert.Single(aStamped)
        Assert.Equal(ADT_A01, File.ReadAllText(aStamped(0)))
        Assert.EndsWith("empty.hl7", strEmpty)
        Assert.Equal({"empty.hl7", "keep.hl7"}, Directory.GetFiles(strIn).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        ' The archive holds only the old dup.hl7 and its stamped sibling; bad.hl7 was not
        ' archived.
        Assert.Equal(2, Directory.GetFiles(strArc).Length)
    End Sub

    <Fact>
    Public Sub SettingsAreCheckedBeforeAStart()
        Dim oProc As HL7FolderProcessor = OpenDefaultVendor().NewFolderProcessor()
        Dim strRoot As String = NewFolder("fp")
        ' A bare file name is refused, and LastError asks for a full path.
        Assert.False(oProc.SaveSettingsToINI("proc.ini"))
        Assert.Contains("full path", oProc.LastError)
        Assert.False(oProc.LoadSettingsFromINI(strRoot & "\none.ini"))
        Assert.Contains("does not exist", oProc.LastError)

        ' Both values are refused: had hl7xx been accepted, the second refusal would have left it
        ' in place, yet the extension stays hl7. The last error names the alphanumeric rule.
        oProc.HL7FileExtension = "hl7xx"
        oProc.HL7FileExtension = "h.7"
        Assert.Equal("hl7", oProc.HL7FileExtension)
        Assert.Contains("alphanumeric", oProc.LastError)

        oProc.MessageFolder = Path.Combine(strRoot, "missing")
        ' The start checks that the message folder exists, and the state stays Idle through both
        ' refusals.
        Assert.False(oProc.StartProcessor())
        Assert.Contains("Invalid message folder", oProc.LastError)
        oProc.MessageFolder = strRoot
        oProc.ArchiveHL7Files = True
        ' An archive folder equal to the message folder is refused at start.
        oProc.ArchiveFolder = strRoot
        Assert.False(oProc.StartProcessor())
        Assert.Contains("cannot be the same", oProc.LastError)
        Assert.Equal(HL7FolderProcessor.HFPObjectState.HFP_Idle, oProc.ProcessorState)

        ' a processor not made by a vendor neither starts nor shows or loads settings
        Dim oLoose As New HL7FolderProcessor()
        ' Created with New rather than NewFolderProcessor, this processor has no vendor, and
        ' LastError names NewFolderProcessor.
        Assert.False(oLoose.StartProcessor())
        Assert.Contains("NewFolderProcessor", oLoose.LastError)
        Assert.Equal(HL7FolderProcessor.HFPSaveDialogResult.HFP_DialogError, oLoose.ShowSettings(strRoot & "\proc.ini"))
        Assert.False(oLoose.LoadSettingsFromINI(strRoot & "\none.ini"))
    End Sub

    <Fact>
    Public Sub SettingsDialogLoadsAndSavesTheINISection()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim strRoot As String = NewFolder("fp")
        Dim strINI As String = strRoot & "\proc.ini"
        Dim oProc As HL7FolderProcessor = oVendor.NewFolderProcessor()
        ' These saved values are what the dialog below must show.
        oProc.MessageFolder = strRoot
        oProc.PollingInterval = 7
        Assert.True(oProc.SaveSettingsToINI(strINI), oProc.LastError)
        ' ShowSettings refuses an empty file name before any dialog opens
        Assert.Equal(HL7FolderProcessor.HFPSaveDialogResult.HFP_DialogError, oProc.ShowSettings(""))

        ' The dialog is driven directly: oVendor and strINIFileName are set before Show, and after
        ' Show the text boxes hold the saved values.
        Using oDlg As New frmProcessorSettings()
            oDlg.oVendor = oVendor
            oDlg.strINIFileName = strINI
            oDlg.Show()
            ' The saved folder comes back with a trailing backslash.
            Assert.Equal(strRoot & "\", oDlg.txtMessageFolder.Text)
            Assert.Equal("7", oDlg.txtPollingInterval.Text)
            oDlg.txtExtension.Text = "msg"
            ' Clicking OK writes the edited values back to the INI and leaves blnCancelled False.
            oDlg.btnOK.PerformClick()
            Assert.False(oDlg.blnCancelled)
        End Using

        ' A processor loading the INI sees the new extension, and the untouched interval of 7 is
        ' kept.
        Assert.True(oProc.LoadSettingsFromINI(strINI), oProc.LastError)
        Assert.Equal("msg", oProc.HL7FileExtension)
        Assert.Equal(7L, oProc.PollingInterval)
    End Sub

End Class
