''' <summary>
''' Smoke tests for the UI assembly: a segment detail report is rendered into the rich text box, and
''' every concrete Form type in the two assemblies is created through its non-public or public
''' parameterless constructor and disposed. This shows each form can load its resources.
''' </summary>
Public Class UIReportTests

    <Fact>
    Public Sub SegmentDetailReportNamesTheSegmentFields()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Using oBox As New EasyHL7MC40_UI.EasyHL7RichTextBox()
            oBox.EasyHL7Vendor = oVendor
            Assert.True(oBox.ReportingEnabled, oBox.LastVendorError)
            Assert.True(oBox.GenerateSegmentDetailReport("PID"), oBox.LastVendorError)
            Assert.Contains("Patient Name", oBox.Text)
            Assert.Contains("Patient Identifier List", oBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EveryFormConstructsWithItsResources()
        Dim oTypes = GetType(EasyHL7MC40_UI.UserInterfaces).Assembly.GetTypes().Concat(GetType(HL7Vendor).Assembly.GetTypes())
        Dim nForms As Integer = 0
        For Each t As Type In oTypes.Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            Using f As Form = CType(Activator.CreateInstance(t, True), Form)
                nForms += 1
            End Using
        Next
        ' The count is a lower bound, so adding forms does not break the test.
        Assert.True(nForms >= 22, nForms & " forms")
    End Sub

End Class
