''' <summary>
''' Exercises the vendor store through HL7Vendor and EHVendorDataClass, with each test pointing
''' VendorPath at a folder from NewVendorFolder. A vendor is found by name plus version and opened
''' either by the returned ID or by name and version again. A failed lookup or open is reported
''' through LastError and IsError. The last test takes one vendor through its whole life: created
''' from a source vendor, exported to a file, deleted for good, then imported into a second folder,
''' where it keeps its ID.
''' </summary>
Public Class VendorStoreTests

    <Fact>
    Public Sub VendorOpensByIdAndByNameAndVersion()
        Dim oVendor As New HL7Vendor()
        oVendor.VendorPath = NewVendorFolder()
        Dim strID As String = oVendor.GetVendorID("Default", "2.3")
        Assert.NotEqual("", strID)
        Assert.True(oVendor.OpenVendor(strID), oVendor.LastError)
        Assert.Equal(strID, oVendor.VendorID)
        Assert.Equal("2.3", oVendor.VendorVersion)
        ' The four HL7 encoding characters in order: component, repetition, escape and
        ' subcomponent separators.
        Assert.Equal("^~\&", oVendor.EncodingChars)
        Assert.True(oVendor.OpenVendor("Default", "2.6"), oVendor.LastError)
        Assert.Equal("2.6", oVendor.VendorVersion)
        ' SegmentsList is a single pipe-delimited string, so it is split before the membership
        ' check.
        Assert.Contains("PID", oVendor.SegmentsList.Split("|"c))
    End Sub

    <Fact>
    Public Sub UnknownVendorIsReportedAndClosesNothing()
        Dim oVendor As New HL7Vendor()
        oVendor.VendorPath = NewVendorFolder()
        ' An unknown version fails with a "not found" message and leaves VendorID and
        ' EncodingChars empty; GetVendorID signals an unknown vendor with "" rather than an error.
        Assert.False(oVendor.OpenVendor("Default", "9.9"))
        Assert.Contains("not found", oVendor.LastError)
        Assert.Equal("", oVendor.VendorID)
        Assert.Equal("", oVendor.EncodingChars)
        Assert.Equal("", oVendor.GetVendorID("Nobody", "2.5"))
        Assert.True(oVendor.IsError)
    End Sub

    <Fact>
    Public Sub VendorIsCreatedFromASourceExportedImportedAndDeleted()
        Dim oVendor As New HL7Vendor()
        Dim strPath As String = NewVendorFolder()
        oVendor.VendorPath = strPath
        Dim strSource As String = oVendor.GetVendorID("Default", "2.5")

        ' The padded name " Acme " is trimmed, which is why the lookup with "Acme" finds the same
        ' ID.
        Dim strNewID As String = oVendor.CreateVendor(" Acme ", "2.5", strSource, True, "Acme interface")
        Assert.False(oVendor.IsError, oVendor.LastError)
        Assert.Equal(strNewID, oVendor.GetVendorID("Acme", "2.5"))
        Assert.True(oVendor.OpenVendor(strNewID), oVendor.LastError)
        Assert.Equal("Acme interface", oVendor.VendorDescription)
        Assert.Contains("<SEGMENT", oVendor.BlankSegmentXML("PID"))

        ' A second vendor with the same name and version is refused: the call returns "" and sets
        ' IsError.
        Assert.Equal("", oVendor.CreateVendor("Acme", "2.5", strSource, True, "Again"))
        Assert.True(oVendor.IsError)

        Dim vds As New EHVendorDataClass(strPath)
        Dim strExport As String = Path.Combine(NewFolder(), "acme.nml")
        Assert.True(vds.ExportVendor(strNewID, strExport), vds.LastError)
        Assert.True(vds.DeleteAVendorPermanently(strNewID), vds.LastError)
        ' Deletion removes the vendor's file, named as name.version.nml, and a new data class on
        ' the same path no longer finds it.
        Assert.False(File.Exists(Path.Combine(strPath, "Acme.2.5.nml")))
        Assert.Equal("", New EHVendorDataClass(strPath).GetVendorID("Acme", "2.5"))

        Dim vdsOther As New EHVendorDataClass(NewVendorFolder())
        Assert.True(vdsOther.ImportVendor(strExport), vdsOther.LastError)
        ' The import keeps the exported vendor's ID rather than assigning a new one.
        Assert.Equal(strNewID, vdsOther.GetVendorID("Acme", "2.5"))
        Assert.True(vdsOther.OpenVendorByID(strNewID), vdsOther.LastError)
    End Sub

End Class
