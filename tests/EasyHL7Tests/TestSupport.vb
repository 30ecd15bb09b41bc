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
