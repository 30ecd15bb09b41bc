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
