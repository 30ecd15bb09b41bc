''' <summary>
''' Checks that an opened HL7Vendor acts as the factory for messages and tools. A vendor from
''' OpenDefaultVendor("2.5") parses ADT_A01 and reads its fields, while one opened with False as the
''' second argument gets Nothing from every factory except NewProductLicense.
''' </summary>
Public Class VendorTests

    <Fact>
    Public Sub ActivatedVendorParsesAMessageAndReadsAField()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Dim oMsg As EasyHL7Message = oVendor.NewHL7Message(ADT_A01)
        Assert.NotNull(oMsg)
        Assert.False(oMsg.IsError, oMsg.LastError)
        Assert.Equal(3, oMsg.SegmentCount())
        Dim oPID As HL7MessageSegment = oMsg.GetSegment("PID")
        ' GetFieldValue takes segment, field and component, so PID-5 components 1 and 2 give
        ' family and given name.
        Assert.Equal("DOE", oMsg.GetFieldValue(oPID, 5, 1))
        Assert.Equal("JOHN", oMsg.GetFieldValue(oPID, 5, 2))
    End Sub

    <Fact>
    Public Sub UnlicensedVendorIsRefusedByEveryFactory()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5", False)
        Assert.Null(oVendor.NewHL7Message(ADT_A01))
        ' The refusal reason is left in the vendor's LastError.
        Assert.Equal(DenyAccessMessage(), oVendor.LastError)
        Assert.Null(oVendor.NewFileAnalyzer())
        Assert.Null(oVendor.NewFolderProcessor())
        Assert.Null(oVendor.NewHL7XMLMessage())
        Assert.Null(oVendor.NewLogFile())
        ' The license object is still handed out, so a denied vendor can get to licensing.
        Assert.NotNull(oVendor.NewProductLicense())
    End Sub

End Class
