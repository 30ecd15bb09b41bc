Imports System.Reflection

''' <summary>
''' Shared setup: a fresh vendor folder with the default vendors installed, and a vendor opened
''' on it behind the licence, the way the UI library activates its own vendors.
''' </summary>
Friend Module TestSupport

    Friend Const ADT_A01 As String =
        "MSH|^~\&|SENDAPP|SENDFAC|RECVAPP|RECVFAC|20260101120000||ADT^A01|MSG00001|P|2.5" & vbCr &
        "EVN|A01|20260101120000" & vbCr &
        "PID|1||12345^^^HOSP^MR||DOE^JOHN^A||19700101|M|||1 MAIN ST^^SPRINGFIELD^IL^62701" & vbCr

    Friend Function NewFolder(Optional ByVal strPrefix As String = "ehl7") As String
        Dim strPath As String = Path.Combine(Path.GetTempPath(), strPrefix & "_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    Friend Const LICENSE_SERVER_PORT As Integer = 18931
    Private oLicenseServer As Process = Nothing
    Friend LicenseServerDataFile As String = ""

    ' Starts the stand-in licence service once, on a copy of its data file, for the rest of the run.
    Friend Function StartLicenseServer() As String
        SyncLock GetType(TestSupport)
            If oLicenseServer Is Nothing Then
                Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
                Do Until Directory.Exists(Path.Combine(strDir, "stubs"))
                    strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c))
                Loop
                Dim strBin As String = Path.Combine(strDir, "stubs/LicenseServer/bin/Debug/net48")
                Dim strData As String = Path.Combine(NewFolder("licenseserver"), "LicenseServerData.xml")
                LicenseServerDataFile = strData
                File.Copy(Path.Combine(strBin, "LicenseServerData.xml"), strData)
                Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "LicenseServer.exe") & """ " & LICENSE_SERVER_PORT & " """ & strData & """")
                oStart.UseShellExecute = False
                oStart.RedirectStandardOutput = True
                oStart.RedirectStandardError = True
                oLicenseServer = Process.Start(oStart)
                oLicenseServer.StandardOutput.ReadLine()
                Threading.Tasks.Task.Run(Sub() oLicenseServer.StandardOutput.ReadToEnd())
                Threading.Tasks.Task.Run(Sub() oLicenseServer.StandardError.ReadToEnd())
                AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not oLicenseServer.HasExited Then oLicenseServer.Kill()
                AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not oLicenseServer.HasExited Then oLicenseServer.Kill()
            End If
            Return "http://127.0.0.1:" & LICENSE_SERVER_PORT & "/"
        End SyncLock
    End Function

    ' Installs the default vendors into a new folder and returns the folder.
    Friend Function NewVendorFolder() As String
        Dim strPath As String = NewFolder("vendors")
        Dim vds As New EHVendorDataClass()
        vds.VendorPath = strPath
        Assert.True(vds.InstallDefaultVendors(), vds.LastError)
        Return strPath
    End Function

    ' A vendor on a new folder, Default of the given version open; activated unless told otherwise.
    Friend Function OpenDefaultVendor(Optional ByVal strVersion As String = "2.5", Optional ByVal blnActivate As Boolean = True) As HL7Vendor
        Dim oVendor As New HL7Vendor()
        oVendor.VendorPath = NewVendorFolder()
        Assert.True(oVendor.OpenVendor("Default", strVersion), oVendor.LastError)
        If blnActivate Then Assert.True(oVendor.HT__09HTActivate(ActivationKey()))
        Return oVendor
    End Function

End Module

''' <summary>
''' Drives modal dialogs from a WinForms timer: each tick looks at the newest visible modal form and, once it has been
''' active for a tick, runs the next step if the step names its type or caption, posted to the form so a step may open
''' a nested dialog. frmProcessInternetRequest is left to do its own work; any other dialog no step expects is logged,
''' cancelled and fails the script. A failed step, or a script past its time, cancels the dialogs one by one.
''' </summary>
Friend Class FormScript
    Implements IDisposable

    Private ReadOnly oSteps As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private nStep As Integer = 0
    Private oLastTop As Form = Nothing
    Private nTopTicks As Integer = 0
    Private ReadOnly oBusy As New HashSet(Of Form)  ' step posted or running
    Private ReadOnly oDone As New HashSet(Of Form)  ' stepped or cancelled
    Private dtEnd As DateTime
    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 200}
    Friend ReadOnly Log As New List(Of String)
    Friend Failed As Boolean = False

    ' A step for the form of this type name or caption; no action cancels the form.
    Friend Function [Then](ByVal strForm As String, Optional ByVal oAction As Action(Of Form) = Nothing) As FormScript
        If oAction Is Nothing Then oAction = Sub(f) f.DialogResult = DialogResult.Cancel
        oSteps.Add(New KeyValuePair(Of String, Action(Of Form))(strForm, oAction))
        Return Me
    End Function

    Friend Function [Then](Of T As Form)(ByVal oAction As Action(Of T)) As FormScript
        Return [Then](GetType(T).Name, Sub(f) oAction(CType(f, T)))
    End Function

    Friend Function Start(Optional ByVal nSeconds As Integer = 60) As FormScript
        dtEnd = DateTime.Now.AddSeconds(nSeconds)
        oTimer.Start()
        Return Me
    End Function

    Friend Sub AssertDone()
        oTimer.Stop()
        Assert.True(Not Failed AndAlso nStep = oSteps.Count, "step " & nStep & " of " & oSteps.Count & vbLf & String.Join(vbLf, Log))
    End Sub

    ' What the stepped forms showed, one a line.
    Friend Function ShownText() As String
        Return String.Join(vbLf, Log)
    End Function

    ' The caption and the text of a message box (a private field on Mono) or of the form's rich text boxes.
    Friend Shared Function MessageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim strText As String = If(fi Is Nothing, "", CStr(fi.GetValue(f))) & " " & String.Join(" ", AllControls(f).OfType(Of RichTextBox)().Select(Function(r) r.Text))
        Return f.Text & ": " & strText.Replace(vbLf, " ").Trim()
    End Function

    ' The controls on c and, in turn, on each of them.
    Private Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y As Control In AllControls(x)
                Yield y
            Next
        Next
    End Function

    ' Presses the button captioned strText ("&" ignored) anywhere on the form.
    Friend Shared Sub Click(ByVal f As Form, ByVal strText As String)
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = strText).PerformClick()
    End Sub

    ' Types the full path into a file dialog and presses its Open/Save button.
    Friend Shared Sub ChooseFile(ByVal f As Form, ByVal strPath As String)
        AllControls(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
    End Sub

    ' Fills the prompt's text boxes in order and clicks its OK button.
    Friend Shared Sub FillPrompt(ByVal f As Form, ByVal ParamArray strValues() As String)
        Dim oBoxes As List(Of TextBox) = f.Controls.OfType(Of TextBox)().ToList()
        For i As Integer = 0 To strValues.Length - 1
            oBoxes(i).Text = strValues(i)
        Next
        f.AcceptButton.PerformClick()
    End Sub

    ' Runs a row button of a dialog's grid the way a click on that cell does.
    Friend Shared Sub ClickCell(ByVal f As Form, ByVal dg As DataGridView, ByVal strColumn As String, ByVal nRow As Integer)
        f.GetType().GetMethod("DG1_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {dg, New DataGridViewCellEventArgs(dg.Columns(strColumn).Index, nRow)})
    End Sub

    ' Selects the list entry whose first column is strText (and only that one).
    Friend Shared Sub Pick(ByVal lv As ListView, ByVal strText As String)
        For Each itm As ListViewItem In lv.Items
            itm.Selected = (itm.Text = strText)
        Next
    End Sub

    ' The first column of the selected list entry, "" when none is selected.
    Friend Shared Function Picked(ByVal lv As ListView) As String
        Return lv.Items.Cast(Of ListViewItem)().Where(Function(x) x.Selected).Select(Function(x) x.Text).FirstOrDefault() & ""
    End Function

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
        If f Is Nothing Then Return
        Dim strName As String = f.GetType().Name
        ' A step waits until its form has been active for a tick (Activated has run), or for 3 s where the window
        ' manager never activates it.
        nTopTicks = If(f Is oLastTop, nTopTicks + 1, 0)
        oLastTop = f
        If Not (f Is Form.ActiveForm AndAlso nTopTicks >= 1) AndAlso nTopTicks < 15 Then Return
        ' A form that shows the wait cursor is still at work (a tick can come from its own DoEvents).
        If f.Cursor Is Cursors.WaitCursor AndAlso DateTime.Now <= dtEnd Then Return
        If Failed OrElse DateTime.Now > dtEnd Then
            If Not Failed Then Log.Add("stalled on " & strName & " " & MessageText(f))
            Failed = True
            f.DialogResult = DialogResult.Cancel
        ElseIf oBusy.Contains(f) Then
            ' its step is still running
        ElseIf nStep < oSteps.Count AndAlso (oSteps(nStep).Key = strName OrElse oSteps(nStep).Key = f.Text) Then
            Dim oAction As Action(Of Form) = oSteps(nStep).Value
            nStep += 1
            Log.Add(strName & " " & MessageText(f))
            oBusy.Add(f)
            oDone.Add(f)
            f.BeginInvoke(New MethodInvoker(Sub()
                                                Try
                                                    oAction(f)
                                                Catch ex As Exception
                                                    Log.Add("step on " & strName & " failed: " & ex.ToString())
                                                    Failed = True
                                                Finally
                                                    oBusy.Remove(f)
                                                End Try
                                            End Sub))
        ElseIf oDone.Add(f) AndAlso strName <> "frmProcessInternetRequest" Then  ' met first, no step expects it
            Log.Add("unexpected " & strName & " " & MessageText(f))
            Failed = True
            f.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oTimer.Stop()
        oTimer.Dispose()
    End Sub

End Class
