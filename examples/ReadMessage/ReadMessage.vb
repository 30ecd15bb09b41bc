''' <summary>
''' Example host: points a vendor at a folder (installing the default vendors there when it has
''' none), opens Default 2.5 and prints a message file field by field, or the licence refusal.
''' Usage: ReadMessage vendorFolder messageFile
''' </summary>
Module ReadMessage

    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("Usage: ReadMessage <vendor folder> <HL7 message file>")
            Return 2
        End If

        Dim oVendor As New HL7Vendor()
        oVendor.VendorPath = args(0)
        If Not File.Exists(Path.Combine(args(0), "HL7_Vendors.nml")) Then
            Dim oStore As New EHVendorDataClass()
            oStore.VendorPath = args(0)
            If Not oStore.InstallDefaultVendors(False, True) Then Console.WriteLine(oStore.LastError) : Return 1
        End If
        If Not oVendor.OpenVendor("Default", "2.5") Then Console.WriteLine(oVendor.LastError) : Return 1

        Dim oMessage As EasyHL7Message = oVendor.NewHL7Message(File.ReadAllText(args(1)))
        If oMessage Is Nothing Then
            Console.WriteLine(oVendor.LastError)
            Return 1
        End If

        For i As Long = 1 To oMessage.SegmentCount()
            Dim oSegment As HL7MessageSegment = oMessage.GetSegmentByIDX(i)
            Console.WriteLine(oSegment.SegmentName & " - " & oSegment.Description)
            For n As Long = 1 To oSegment.FieldCount
                If oSegment.Field(n) Is Nothing Then Continue For
                Dim strValue As String = oSegment.Field(n).Value(0)
                If strValue.Length > 0 Then Console.WriteLine("  " & oSegment.SegmentName & "-" & n & ": " & strValue)
            Next
        Next
        Return 0
    End Function

End Module
