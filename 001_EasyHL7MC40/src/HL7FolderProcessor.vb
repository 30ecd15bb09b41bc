''' <summary>
''' Holds the settings for watching a message folder (folder, file extension, polling interval,
''' minimum file age, archive and error folders) in one private settings object, and lets them
''' change only while the state is Idle. StartProcessor checks that the object was set up through
''' the vendor and validates the settings. It then moves to Loading, creates a clsFPRuntime worker
''' if none exists, hands it a reference back to this object, and returns the worker's Start result.
''' Events from the worker are passed on to listeners through the handlers at the end; where a
''' listener gets a ByRef cancel flag, setting it raises the shared halt flag. StopProcessor and
''' Close raise that flag, tell the worker to stop, return to Idle and drop the worker. Members do
''' not throw: failures are caught and recorded through SetError, which raises GeneralErrorEvent,
''' and the caller gets False or a fallback value.
''' </summary>
Public Class HL7FolderProcessor
    ''' <summary>
    ''' The single store for configuration, the run state and the halt flag; every property below
    ''' reads or writes this one instance, so state and cancellation are seen the same way
    ''' everywhere.
    ''' </summary>
    Private MySettings As New HFPSettingsObject
    ''' <summary>
    ''' Set by InitObject; used for the nag check and given to the settings dialog, so ShowSettings
    ''' and LoadSettingsFromINI need it assigned before they are called.
    ''' </summary>
    Friend oVendors As HL7Vendor
    Friend strDispatchErrorFileName As String = ""
    ''' <summary>
    ''' Only HFP_Idle and HFP_Loading are assigned in this class; the Friend setter of
    ''' ProcessorState lets other code in the assembly set the rest. Unlisted values run from 0, so
    ''' HFP_Idle is 0.
    ''' </summary>
    Public Enum HFPObjectState
        HFP_Idle
        HFP_Loading
        HFP_Running
        HFP_FolderAccessError
        HFP_FileDispatchError
        HFP_FileAccessError
        HFP_Unloading = 99
    End Enum
    ''' <summary>
    ''' Returned by ShowSettings; HFP_DialogError covers a failed state, vendor or file name check
    ''' and any exception.
    ''' </summary>
    Public Enum HFPSaveDialogResult
        HFP_DialogCancelled
        HFP_DialogSavedChanges
        HFP_DialogError
    End Enum
    ''' <summary>
    ''' Written only by SetError, which keeps bisError True exactly when sErrorText is non-empty.
    ''' </summary>
    Private bisError As Boolean
    Private sErrorText As String
    ''' <summary>
    ''' Stays False until set through OpenedByVendor; StartProcessor and ShowSettings refuse to run
    ''' while it is False.
    ''' </summary>
    Private blnOpenedByVendor As Boolean = False
    ''' <summary>
    ''' WithEvents ties the Handles clauses below to whatever worker is assigned here; setting it to
    ''' Nothing in Close unhooks them.
    ''' </summary>
    Private WithEvents MyProcessorForm As clsFPRuntime
    Public Event EmptyFileDetected(ByVal strFileName As String)
    Public Event FileAccessError(ByVal strFileName As String)
    Public Event FileDispatchError(ByVal strFileName As String)
    Public Event MessageFolderAccessError()
    Public Event GeneralErrorEvent()
    ''' <summary>
    ''' blnCancel is ByRef so a listener can set it True; the relaying handler then raises the halt
    ''' flag.
    ''' </summary>
    Public Event FilesDetected(ByVal lngNumberOfFiles As Long, ByRef blnCancel As Boolean)
    ''' <summary>
    ''' blnDispatchFile is ByRef all the way from the worker's event, so a listener's change to it
    ''' reaches the worker's own variable.
    ''' </summary>
    Public Event AnalysisCompleted(ByVal oFileAnalyzer As HL7FileAnalyzer, ByRef blnDispatchFile As Boolean)
    Public Event AnalysisError(ByVal oFileAnalyzer As HL7FileAnalyzer)
    Public Event AnalysisStarted(ByVal strFileTitle As String)
    Public Event AnalyzingFile(ByVal strFileName As String, ByVal nPercent As Long)
    Public Event Working(ByRef blnCancel As Boolean)

#Region "StartStop"
    ''' <summary>
    ''' Only raises the halt flag: the worker is not told to stop and the state is not changed,
    ''' unlike StopProcessor. Returns False with an error when already idle.
    ''' </summary>
    Friend Function Cancel() As Boolean
        Try
            Cancel = True
            If ProcessorState = HFPObjectState.HFP_Idle Then
                SetError("Process is idle")
                Cancel = False
                Exit Function
            End If
            CancelME = True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A view over blnHaltProcessing. StartProcessor clears it; Cancel, StopProcessor, Close and
    ''' the Working and FilesDetected relays set it.
    ''' </summary>
    Friend Property CancelME() As Boolean
        'Parent class can set this to tell this class to stop.
        Get
            CancelME = MySettings.blnHaltProcessing
        End Get
        Set(ByVal blnBail As Boolean)
            MySettings.blnHaltProcessing = blnBail
        End Set
    End Property

    ''' <summary>
    ''' Backed by dtLastFileDetected, which the settings constructor starts at one year before
    ''' construction time.
    ''' </summary>
    Friend Property DateLastFileDetected() As Date
        Get
            Return MySettings.dtLastFileDetected
        End Get
        Set(ByVal value As Date)
            MySettings.dtLastFileDetected = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True at once when idle. Otherwise it raises the halt flag, yields, and returns
    ''' Close's result, so a failure in Close shows up here as False.
    ''' </summary>
    Public Function StopProcessor() As Boolean
        Try
            StopProcessor = True
            If ProcessorState = HFPObjectState.HFP_Idle Then Exit Function
            CancelME = True
            ' Sleep(0) gives up the rest of the time slice, so another ready thread can run after
            ' the halt flag is raised and before Close tears the worker down.
            Yield()
            StopProcessor = Close()
            Yield()
        Catch ex As Exception
            SetError(ex.Message)
            StopProcessor = False
        End Try

    End Function

    ''' <summary>
    ''' Sleeps for the given milliseconds (0 by default, which only gives up the time slice).
    ''' Returns False only if Sleep throws, for example on a negative value other than Infinite
    ''' (-1).
    ''' </summary>
    Private Function Yield(Optional ByVal intHowLongToYieldMS As Int32 = 0) As Boolean
        'Allow other threads to run
        Try
            System.Threading.Thread.Sleep(intHowLongToYieldMS)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks run in this order: created through the vendor, then Idle, then settings valid. Each
    ''' failure records an error and returns False without changing state.
    ''' </summary>
    Public Function StartProcessor() As Boolean
        Try
            StartProcessor = False
            If OpenedByVendor = False Then
                SetError("Object improperly instantiated! Use the NewFolderProcessor() method of the HL7Vendor object.")
                Exit Function
            End If
            If ProcessorState <> HFPObjectState.HFP_Idle Then
                SetError("Invalid Object State. Processor must be Idle before calling start!")
                Exit Function
            End If
            ' Clears any earlier error, so the only error left after a failed start is the one
            ' recorded below.
            SetError("")
            If ValidateSettings() = False Then Exit Function
            ' Must be cleared before the worker starts, because a previous Stop, Cancel or
            ' listener cancel leaves it True.
            CancelME = False
            ' Moving off Idle first makes every property setter reject changes while the worker
            ' starts.
            ProcessorState = HFPObjectState.HFP_Loading
            ' The worker is created only on the first start after construction or Close, since
            ' Close sets it to Nothing; otherwise the existing worker is started again.
            If MyProcessorForm Is Nothing Then
                MyProcessorForm = New clsFPRuntime
                'give the other classs the address to this class:
                MyProcessorForm.oProcessor = Me
            End If
            Return MyProcessorForm.Start

        Catch ex As Exception
            SetError(ex.Message)
            StartProcessor = False
            ' Returning to Idle after an exception lets the caller change settings and call
            ' StartProcessor again.
            ProcessorState = HFPObjectState.HFP_Idle
        End Try
    End Function

    ''' <summary>
    ''' The setter is Friend, so code outside the assembly can only read the state.
    ''' </summary>
    Public Property ProcessorState() As HFPObjectState
        Get
            ProcessorState = MySettings.enState
        End Get
        Friend Set(ByVal NewState As HFPObjectState)
            MySettings.enState = NewState
        End Set
    End Property
    ''' <summary>
    ''' Always raises the halt flag and ends in Idle, even when no worker exists; it returns False
    ''' only if an exception occurs.
    ''' </summary>
    Friend Function Close() As Boolean
        'Friend so that the HL7 object can close it and me
        Try
            Close = True
            CancelME = True
            If MyProcessorForm Is Nothing = False Then
                MyProcessorForm.StopWorking()
                Yield()
            End If

            ' Dropping the worker here unhooks its events and makes the next StartProcessor create
            ' a fresh one.
            ProcessorState = HFPObjectState.HFP_Idle
            MyProcessorForm = Nothing
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the name from MakeQueueFileName with the current extension; returns an empty string
    ''' if that throws.
    ''' </summary>
    Public Function QueueFileName() As String
        'Simply returns a file name based upon the date and time 
        Try
            Return MakeQueueFileName(MySettings.sFileExtension)
        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try
    End Function
#End Region

#Region "Property Sets/Gets"

    ''' <summary>
    ''' Age is in minutes per the settings field; the default is 2. The setter ignores the value and
    ''' records an error when the processor is not idle.
    ''' </summary>
    Public Property MinimumFileAge() As Long
        Get
            Return MySettings.nMiniumFileAge
        End Get
        Set(ByVal value As Long)
            Try
                'This is how old a file must be (last modified date) before
                'it is considered a valid file.

                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                Dim lngDate As Long = value
                MySettings.nMiniumFileAge = lngDate
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Stored through AddBackSlash, like ArchiveFolder and MessageFolder, so the three paths
    ''' compared in ValidateSettings are normalised the same way.
    ''' </summary>
    Public Property ErrorFolder() As String
        Get
            'Sets or gets the error folder
            Return MySettings.sErrorFolder
        End Get
        Set(ByVal strFolder As String)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                Dim strTemp As String = strFolder
                MySettings.sErrorFolder = AddBackSlash(strTemp)
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    Public Property ArchiveFolder() As String
        Get
            'Sets or gets the archive folder (ArchiveHL7Files must be turned on first)
            Return MySettings.sArchiveFolder
        End Get
        Set(ByVal strFolder As String)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                Dim strTemp As String = strFolder
                MySettings.sArchiveFolder = AddBackSlash(strTemp)
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, recording it. The archive folder is
    ''' checked only when ArchiveHL7Files is on, and the error folder only when ArchiveErrorFiles is
    ''' on. Folder equality ignores case through Ucase, so "C:\In\" and "c:\in\" count as the same
    ''' folder.
    ''' </summary>
    Public Function ValidateSettings() As Boolean

        Try
            ValidateSettings = False
            With MySettings
                If IsFolder(.sMessageFolder) = False Then
                    SetError("Invalid message folder: " & .sMessageFolder)
                    Exit Function
                End If
                If .bArchiveAfter = True Then
                    If IsFolder(.sArchiveFolder) = False Then
                        SetError("Invalid message archive folder: " & .sArchiveFolder)
                        Exit Function
                    Else
                        If oVB.Ucase(.sArchiveFolder) = oVB.Ucase(.sMessageFolder) Then
                            SetError("The Archive folder cannot be the same as the message folder!")
                            Exit Function
                        End If
                    End If
                End If

                If .bArchiveErrors = True Then
                    If IsFolder(.sErrorFolder) = False Then
                        SetError("Invalid Error message folder: " & .sErrorFolder)
                        Exit Function
                    Else
                        If oVB.Ucase(.sErrorFolder) = oVB.Ucase(.sMessageFolder) Then
                            SetError("The Archive folder cannot be the same as the message folder!")
                            Exit Function
                        End If
                    End If
                End If
                ' Zero or negative intervals fail here; 1 and above pass.
                If .nPollingInterval < 1 Then
                    SetError("PollingInterval must be > 1 second!")
                    Exit Function
                End If
                ' Zero is accepted, so files of any age qualify.
                If .nMiniumFileAge < 0 Then
                    SetError("Invalid MinimumFileAge. Must be >= 0!")
                    Exit Function
                End If

            End With
            Return True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
    Public Property ArchiveErrorFiles() As Boolean
        Get
            Return MySettings.bArchiveErrors
        End Get
        Set(ByVal blnArchive As Boolean)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                MySettings.bArchiveErrors = blnArchive
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    Public Property ArchiveHL7Files() As Boolean
        Get
            Return MySettings.bArchiveAfter
        End Get
        Set(ByVal blnArchive As Boolean)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                Dim blnTemp As Boolean = blnArchive
                MySettings.bArchiveAfter = blnTemp
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    ''' <summary>
    ''' Accepts 1 to 4 characters, and only when AlphaNumformat with "_" returns the text unchanged.
    ''' For example "hl7" passes, while "hl7ab" fails the length check; a rejected value leaves the
    ''' stored extension as it was.
    ''' </summary>
    Public Property HL7FileExtension() As String
        Get
            'Sets or gets the HL7 file extension for the system.
            Return MySettings.sFileExtension
        End Get
        Set(ByVal strExt As String)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                Dim sTemp As String = strExt
                If sTemp.Length = 0 Then
                    SetError("Invalid HL7FileExtension")
                    Exit Property
                End If
                If sTemp.Length > 4 Then
                    SetError("Invalid HL7FileExtension. Must be 1 to 4 characters")
                    Exit Property
                End If
                If AlphaNumformat(sTemp, "_") <> sTemp Then
                    SetError("Invalid HL7FileExtension. File extensions must be alphanumeric")
                    Exit Property
                End If
                MySettings.sFileExtension = sTemp
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one stores the value before checking it, so 1 or less is kept
    ''' and only IsError flags it; ValidateSettings then rejects values below 1 at start.
    ''' </summary>
    Public Property PollingInterval() As Long
        Get
            'Sets or gets how often, in seconds, the system looks for new files
            Return MySettings.nPollingInterval
        End Get
        Set(ByVal strInterval As Long)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                With MySettings 'MUST be like this or the timers will not trip correctly!
                    .nPollingInterval = strInterval
                    If .nPollingInterval <= 1 Then SetError("Invalid Polling Interval. Must be > 1")
                End With


            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    Public Property MessageFolder() As String
        Get
            'Sets or gets the message folder
            Return MySettings.sMessageFolder
        End Get
        Set(ByVal strFolder As String)
            Try
                If ProcessorState <> HFPObjectState.HFP_Idle Then
                    SetError("Invalid Object State. Must be idle")
                    Exit Property
                End If
                MySettings.sMessageFolder = AddBackSlash(strFolder)
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Friend, so only code in this assembly can mark the object as created through the vendor.
    ''' </summary>
    Friend Property OpenedByVendor() As Boolean
        'Hidden property to force the correct instantiation methods
        Get
            Return blnOpenedByVendor
        End Get
        Set(ByVal valueOpenedByVendor As Boolean)
            blnOpenedByVendor = valueOpenedByVendor
        End Set
    End Property

#End Region

#Region "ErrorHandling"

    ''' <summary>
    ''' SetError("") clears both the text and the flag without raising GeneralErrorEvent.
    ''' </summary>
    Public Function ClearErrors() As Boolean
        'Clear all error flags/info
        SetError("")
        Return True
    End Function
    Public ReadOnly Property LastError() As String
        Get
            'Returns the last error message
            LastError = sErrorText
        End Get
    End Property
    Public ReadOnly Property IsError() As Boolean
        Get
            'Return whether or not there's an unacknowledged error.
            'Clear this state by calling the ClearErrors() method.
            IsError = bisError
        End Get
    End Property

    ''' <summary>
    ''' Every failure in the class goes through here, so GeneralErrorEvent fires once per recorded
    ''' error. Calls with "" only reset the state and raise nothing.
    ''' </summary>
    Friend Sub SetError(ByVal sError As String)
        'Set the internal error states
        sErrorText = sError
        bisError = (oVB.Len(sError) <> 0)
        If bisError = True Then
            RaiseEvent GeneralErrorEvent()
        End If
    End Sub
#End Region

#Region "Settings"

#Region "INI"
    ''' <summary>
    ''' Writes eight keys under the FOLDERPROCESSOR section, storing booleans as "1" or "0". It
    ''' stops at the first failed write, leaving earlier keys already written. It does not require
    ''' the Idle state.
    ''' </summary>
    Public Function SaveSettingsToINI(ByVal strINIFileName As String) As Boolean
        Try

            SaveSettingsToINI = False
            Dim strFileName As String = strINIFileName
            If strFileName.Length = 0 Then
                SetError("Invalid INI file name")
                Exit Function
            End If
            ' Instr returns 0 when no backslash is present, so "settings.ini" is rejected while
            ' "C:\cfg\settings.ini" passes.
            If oVB.Instr(strFileName, "\", clsVB.CompareMethod.CompMethodBinary) = 0 Then
                SetError("Invalid INI file name. Must include the full path\filename")
                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "MESSAGEFOLDER", MessageFolder, strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "ARCHIVEFOLDER", ArchiveFolder, strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "ARCHIVEFILES", oVB.IIF(ArchiveHL7Files, "1", "0"), strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If

            If SetMyString("FOLDERPROCESSOR", "MINIMUMFILEAGE", CStr(MinimumFileAge), strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "SAVEERRORFILES", oVB.IIF(ArchiveErrorFiles, "1", "0"), strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If

            If SetMyString("FOLDERPROCESSOR", "ERRORFOLDER", ErrorFolder, strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)

                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "DEFAULTPOLLINGINTERVAL", CStr(PollingInterval), strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If
            If SetMyString("FOLDERPROCESSOR", "EXTENSION", HL7FileExtension, strFileName) = False Then
                SetError("Error saving settings to file: " & strINIFileName)
                Exit Function
            End If
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Starts from HFP_DialogCancelled, and every failed check switches the result to
    ''' HFP_DialogError. The dialog gets the vendor and file name and does its own loading and
    ''' saving; only its blnCancelled flag is read back here.
    ''' </summary>
    Public Function ShowSettings(ByVal strINIFileName As String) As HFPSaveDialogResult

        ShowSettings = HFPSaveDialogResult.HFP_DialogCancelled
        Try
            If ProcessorState <> HFPObjectState.HFP_Idle Then
                SetError("Invalid object state. Must be idle!")
                ShowSettings = HFPSaveDialogResult.HFP_DialogError
                Exit Function
            End If
            If OpenedByVendor = False Then
                SetError("Invalid object. Call the NewFolderProcessor() method of the HL7Vendor object")
                ShowSettings = HFPSaveDialogResult.HFP_DialogError
                Exit Function
            End If

            ' The nag screen can appear before the file name is checked, so it may show even when
            ' the call then fails.
            If oVendors.NeedsNagScreen = True Then NagEm(oVendors, False)

            Dim strFileName As String = strINIFileName
            If strFileName.Length = 0 Then
                SetError("Invalid INI file name")
                ShowSettings = HFPSaveDialogResult.HFP_DialogError
                Exit Function
            End If
            ' Using disposes the form when the block ends, whether the dialog finished normally or
            ' threw.
            Using myDlg As New frmProcessorSettings
            myDlg.oVendor = oVendors
            myDlg.strINIFileName = strFileName
            myDlg.ShowDialog()
            If myDlg.blnCancelled = True Then
                ShowSettings = HFPSaveDialogResult.HFP_DialogCancelled
            Else
                ShowSettings = HFPSaveDialogResult.HFP_DialogSavedChanges
            End If
            End Using

        Catch ex As Exception
            SetError(ex.Message)
            ShowSettings = HFPSaveDialogResult.HFP_DialogError
        End Try

    End Function

    ''' <summary>
    ''' Requires Idle and an existing file. Each value goes through its public setter, so setter
    ''' checks still apply and a rejected value leaves the previous one in place. A missing key uses
    ''' the default shown, such as "10" for the interval and "hl7" for the extension. CBool or CLng
    ''' on text they cannot convert throws; that is caught and returns False, with the settings
    ''' before it already applied.
    ''' </summary>
    Public Function LoadSettingsFromINI(ByVal strINIFileName As String) As Boolean
        Try
            LoadSettingsFromINI = False
            ' The nag check runs before the state check, so it can appear even when the load is
            ' then refused.
            If oVendors.NeedsNagScreen = True Then NagEm(oVendors, False)

            If ProcessorState <> HFPObjectState.HFP_Idle Then
                SetError("Invalid Object State. Must be idle")
                Exit Function
            End If
            If IsFile(strINIFileName) = False Then
                SetError("INI File does not exist (" & strINIFileName & ")")
                Exit Function
            End If
            ' Setters only ever set errors, never clear them, so clearing first means the IsError
            ' read below is True only if some setter in this load failed; LastError then holds the
            ' last failure.
            SetError("")
            MessageFolder = GetMyString("FOLDERPROCESSOR", "MESSAGEFOLDER", strINIFileName, "")
            ArchiveHL7Files = CBool(GetMyString("FOLDERPROCESSOR", "ARCHIVEFILES", strINIFileName, "0"))
            ArchiveFolder = GetMyString("FOLDERPROCESSOR", "ARCHIVEFOLDER", strINIFileName, "")
            ArchiveErrorFiles = CBool(GetMyString("FOLDERPROCESSOR", "SAVEERRORFILES", strINIFileName, "0"))
            ErrorFolder = GetMyString("FOLDERPROCESSOR", "ERRORFOLDER", strINIFileName, "0")
            MinimumFileAge = CLng(GetMyString("FOLDERPROCESSOR", "MINIMUMFILEAGE", strINIFileName, "2"))
            PollingInterval = CLng(GetMyString("FOLDERPROCESSOR", "DEFAULTPOLLINGINTERVAL", strINIFileName, "10"))
            HL7FileExtension = GetMyString("FOLDERPROCESSOR", "EXTENSION", strINIFileName, "hl7")
            LoadSettingsFromINI = Not Me.IsError

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Links the vendor and resets to Idle; OpenedByVendor is set separately through its own
    ''' property.
    ''' </summary>
    Friend Sub InitObject(ByVal objVendor As HL7Vendor)
        oVendors = objVendor
        ProcessorState = HFPObjectState.HFP_Idle
    End Sub

    ''' <summary>
    ''' The settings constructor already starts in Idle; this sets it again explicitly.
    ''' </summary>
    Public Sub New()
        ProcessorState = HFPObjectState.HFP_Idle
    End Sub

    ''' <summary>
    ''' Passes the ByRef dispatch flag straight through, so whatever listeners leave in it goes back
    ''' to the worker.
    ''' </summary>
    Private Sub MyProcessorForm_AnalysisCompleted(ByVal obAnalyzer As HL7FileAnalyzer, ByRef blnDispatchFile As Boolean) Handles MyProcessorForm.AnalysisCompleted
        RaiseEvent AnalysisCompleted(obAnalyzer, blnDispatchFile)
    End Sub
    Private Sub MyProcessorForm_AnalysisError(ByVal obAnalyzer As HL7FileAnalyzer) Handles MyProcessorForm.AnalysisError
        RaiseEvent AnalysisError(obAnalyzer)
    End Sub
    Private Sub MyProcessorForm_AnalysisStarted(ByVal strFilename As String) Handles MyProcessorForm.AnalysisStarted
        RaiseEvent AnalysisStarted(strFilename)
    End Sub

    Private Sub MyProcessorForm_AnalyzingFile(ByVal strFilename As String, ByVal nPercent As Long) Handles MyProcessorForm.AnalyzingFile
        RaiseEvent AnalyzingFile(strFilename, nPercent)
    End Sub

    Private Sub MyProcessorForm_FileAccessError(ByVal strFileName As String) Handles MyProcessorForm.FileAccessError
        RaiseEvent FileAccessError(strFileName)
    End Sub

    Private Sub MyProcessorForm_FileDispatchError(ByVal strFileName As String) Handles MyProcessorForm.FileDispatchError
        RaiseEvent FileDispatchError(strFileName)
    End Sub

    Private Sub MyProcessorForm_FolderAccessError() Handles MyProcessorForm.FolderAccessError
        RaiseEvent MessageFolderAccessError()
    End Sub

    ''' <summary>
    ''' Does not pass the file name on; it yields, then raises Working with a fresh False flag, and
    ''' raises the halt flag if any listener sets it True.
    ''' </summary>
    Private Sub MyProcessorForm_NewFileDetected(ByVal strFileName As String) Handles MyProcessorForm.NewFileDetected
        Dim blnTemp As Boolean = False
        'Feed the beast
        Yield()
        RaiseEvent Working(blnTemp)
        Try
            If blnTemp = True Then CancelME = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The count arrives as Object and is converted to Long when raised as FilesDetected; a
    ''' listener setting the cancel flag raises the halt flag.
    ''' </summary>
    Private Sub MyProcessorForm_PollingFolder(ByVal nFilesDetected As Object) Handles MyProcessorForm.PollingFolder
        Dim blnTemp As Boolean = False
        RaiseEvent FilesDetected(nFilesDetected, blnTemp)
        Try
            If blnTemp = True Then CancelME = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same cancel relay as the new-file handler, without the yield.
    ''' </summary>
    Private Sub MyProcessorForm_Working() Handles MyProcessorForm.Working
        Dim blnTemp As Boolean = False
        'Feed the beast
        RaiseEvent Working(blnTemp)
        Try
            If blnTemp = True Then CancelME = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renamed on the way out: the worker's zero-byte event reaches listeners as EmptyFileDetected.
    ''' </summary>
    Private Sub MyProcessorForm_ZeroByteFileDetected(ByVal strFileName As String) Handles MyProcessorForm.ZeroByteFileDetected
        RaiseEvent EmptyFileDetected(strFileName)
    End Sub

    ''' <summary>
    ''' Private to the processor; the outer class exposes each field only through its properties.
    ''' </summary>
    Private Class HFPSettingsObject
        Public sMessageFolder As String 'Directory where messages live
        Public nPollingInterval As Long 'Time period in seconds in between checks for new files
        Public sFileExtension As String 'Incoming message extension
        Public nMiniumFileAge As Long 'Message files must be at least this old (minutes)
        Public bArchiveAfter As Boolean 'Archive the messages (defaults to false)
        Public sArchiveFolder As String 'New location name for archived files (MUST SET IF ArchiveHL7Files = True)
        Public bArchiveErrors As Boolean 'Archive the ERROR files (defaults to false)
        Public sErrorFolder As String 'New location name for error HL7 files (MUST SET IF ArchiveErrorFiles = True)
        Public dtLastFileDetected As Date 'When was the last file found?
        Public blnHaltProcessing As Boolean 'Flag to cancel processing
        Public enState As HL7FolderProcessor.HFPObjectState
        Public Sub New()
            sMessageFolder = ""
            nPollingInterval = 10
            sFileExtension = "hl7"
            nMiniumFileAge = 2
            bArchiveAfter = False
            sArchiveFolder = ""
            bArchiveErrors = False
            sErrorFolder = ""
            blnHaltProcessing = False
            enState = HL7FolderProcessor.HFPObjectState.HFP_Idle
            ' Starts one year before the moment the settings object is built, rather than at the
            ' default Date value.
            dtLastFileDetected = oVB.DateAdd(modRegistration.DateInterval.Year, -1, oVB.MyNow)
        End Sub
    End Class
End Class
