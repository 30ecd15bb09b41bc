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
''' Drives modal dialogs from a WinForms timer: each tick looks at the newest visible form and, when its type
''' matches the next step and it is active, runs that step posted to the form. A message box no step expects is answered with
''' its first button, logged and fails the script. Steps that fail, or a script that stalls past its time, close the dialogs.
''' </summary>
Friend Class FormScript
    Implements IDisposable

    Private ReadOnly oSteps As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private nStep As Integer = 0
    Private oLastTop As Form = Nothing
    Private nTopTicks As Integer = 0
    Private blnBusy As Boolean = False
    Private dtEnd As DateTime
    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 200}
    Friend ReadOnly Log As New List(Of String)
    Friend Failed As Boolean = False

    Friend Function [Then](ByVal strForm As String, ByVal oAction As Action(Of Form)) As FormScript
        oSteps.Add(New KeyValuePair(Of String, Action(Of Form))(strForm, oAction))
        Return Me
    End Function

    Friend Sub Start(Optional ByVal nSeconds As Integer = 60)
        dtEnd = DateTime.Now.AddSeconds(nSeconds)
        oTimer.Start()
    End Sub

    Friend Sub AssertDone()
        Assert.True(Not Failed AndAlso nStep = oSteps.Count, "step " & nStep & " of " & oSteps.Count & vbLf & String.Join(vbLf, Log))
    End Sub

    ' The caption and, for a message box, its text.
    Friend Shared Function MessageText(ByVal f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi Is Nothing Then Return f.Text
        Return f.Text & ": " & CStr(fi.GetValue(f))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal c As Control, ByVal oTest As Func(Of T, Boolean)) As T
        For Each x As Control In c.Controls
            If TypeOf x Is T AndAlso oTest(CType(x, T)) Then Return CType(x, T)
            Dim y As T = Find(Of T)(x, oTest)
            If y IsNot Nothing Then Return y
        Next
        Return Nothing
    End Function

    ' Presses the button captioned strText ("&" ignored) anywhere on the form.
    Friend Shared Sub Click(ByVal f As Form, ByVal strText As String)
        Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = strText).PerformClick()
    End Sub

    ' Types the full path into a file dialog and presses its Open/Save button.
    Friend Shared Sub ChooseFile(ByVal f As Form, ByVal strPath As String)
        Find(Of ComboBox)(f, Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath
        Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
    End Sub

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        If blnBusy Then Return
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible)
        If f Is Nothing Then Return
        Dim strName As String = f.GetType().Name
        ' A step waits until its form has been active for a tick (Activated has run), or for 3 s where the window
        ' manager never activates it.
        nTopTicks = If(f Is oLastTop, nTopTicks + 1, 0)
        oLastTop = f
        If Not (f Is Form.ActiveForm AndAlso nTopTicks >= 1) AndAlso nTopTicks < 15 Then Return
        If Failed OrElse DateTime.Now > dtEnd Then
            If Not Failed Then Log.Add("stalled on " & strName & " " & MessageText(f))
            Failed = True
            f.Close()
        ElseIf nStep < oSteps.Count AndAlso oSteps(nStep).Key = strName Then
            Dim oAction As Action(Of Form) = oSteps(nStep).Value
            nStep += 1
            Log.Add(strName & " " & MessageText(f))
            blnBusy = True
            f.BeginInvoke(New MethodInvoker(Sub()
                                                blnBusy = False
                                                Try
                                                    oAction(f)
                                                Catch ex As Exception
                                                    Log.Add("step " & nStep & " failed: " & ex.ToString())
                                                    Failed = True
                                                End Try
                                            End Sub))
        ElseIf strName = "MessageBoxForm" Then
            Log.Add("unscripted " & MessageText(f))
            Failed = True
            Find(Of Button)(f, Function(b) True).PerformClick()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oTimer.Stop()
        oTimer.Dispose()
    End Sub

End Class
