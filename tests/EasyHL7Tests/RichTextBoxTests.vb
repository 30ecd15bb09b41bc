Imports RTB = EasyHL7MC40_UI.EasyHL7RichTextBox

''' <summary>
''' Exercises the rich text box's report generators, its report cache and its message loading
''' against an opened and activated vendor.
''' </summary>
Public Class RichTextBoxTests

    <Fact>
    Public Sub EveryReportGeneratorFillsTheHostedBox()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        ' The empty message is filled by CreateFromHL7 below, so a parse failure shows up as its
        ' own assertion.
        Dim oMsg As EasyHL7Message = oVendor.NewHL7Message("")
        Assert.True(oMsg.CreateFromHL7(ADT_A01), oMsg.LastError)
        Dim strEvents As String = ""
        ' Here the box is placed on a form that is shown; the other tests use the box on its own.
        Using oHost As New Form(), oBox As New RTB()
            oHost.Controls.Add(oBox)
            oHost.Show()
            oBox.EasyHL7Vendor = oVendor
            ' Each report event appends one letter, so a report leaves a trace such as "SGGC".
            AddHandler oBox.VendorReportStarting, Sub() strEvents &= "S"
            AddHandler oBox.VendorReportGenerating, Sub() strEvents &= "G"
            AddHandler oBox.VendorReportCompleted, Sub() strEvents &= "C"
            AddHandler oBox.VendorReportError, Sub(m) strEvents &= "E"
            ' Each entry pairs a report call with text that must appear in the box after it runs.
            ' Results are cast to Boolean, and on failure the assertion shows LastVendorError.
            Dim oReports As New List(Of Tuple(Of Func(Of Object), String)) From {
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateAllVendorsReport(), "(6 HL7 definitions installed)"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateVendorSummaryReport(), "Default HL7 v2.5 definition"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateVendorDetailReport(), "PID - Patient Identification"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateSegmentSummaryReport("PID"), "005 Patient Name"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateHL7DataTypesReport(), "CX - Extended Composite ID with Check Digit"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateHL7DataTypeSummary("XPN"), "Component 1[ST] Family Name"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateTablesSummaryByTableID(), "(sorted by the internal table id)"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateTablesSummaryByName(), "(sorted by table name)"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.GenerateTableReport(1), "Table #1 - Administrative Sex"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.MessageManifestReport(oMsg), "Control ID [MSG00001]"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.MessageSegmentReport(oMsg.GetSegmentByIDX(3)), "PID-2: Patient ID [CX]"),
                Tuple.Create(Of Func(Of Object), String)(Function() oBox.MessageSegmentReportDataOnly(oMsg.GetSegmentByIDX(3)), "(Only HL7 fields which contain data are displayed)")}
            For Each oReport In oReports
                ' The trace is cleared per report, so the pattern checks one report's events only.
                strEvents = ""
                Assert.True(CBool(oReport.Item1.Invoke()), oBox.LastVendorError)
                Assert.Contains(oReport.Item2, oBox.Text)
                ' The pattern needs exactly one Starting event first and one Completed event last,
                ' with any number of Generating events between them and no Error event.
                Assert.Matches("^SG*C$", strEvents)
            Next
            ' Each report replaces the box text. The last one is data-only, and PID-2 is empty in
            ' ADT_A01, so the segment report's PID-2 line is gone.
            Assert.DoesNotContain("PID-2: Patient ID [CX]", oBox.Text)
            oHost.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReportCacheReplaysKeepsAndDropsReports()
        Using oBox As New RTB()
            oBox.EasyHL7Vendor = OpenDefaultVendor("2.5")
            ' The optional key stores the generated report's RTF in the cache under "T1".
            Assert.True(oBox.GenerateTableReport(1, "T1"))
            Dim strTable As String = oBox.Rtf
            Assert.True(oBox.CachedReportExists("T1"))
            ' With one cached report, CacheSize equals the length of its RTF in characters.
            Assert.Equal(CLng(strTable.Length), oBox.CacheSize)

            ' A cached key is replayed instead of generating the report asked for.
            Assert.True(oBox.GenerateVendorSummaryReport("T1"))
            ' Because "T1" is already cached, the summary call shows the cached table report.
            Assert.Contains("Administrative Sex", oBox.Text)
            ' RTF can be added to the cache directly, without generating it.
            oBox.AddReportToCache("OTHER", "{\rtf1 other report}")
            Assert.Equal(2, oBox.CachedReportCount)
            Assert.True(oBox.LoadReportFromCache("OTHER"))
            Assert.Equal("other report", oBox.Text.Trim())

            Assert.True(oBox.RemoveReportFromCache("T1"))
            Assert.False(oBox.CachedReportExists("T1"))
            Assert.False(oBox.LoadReportFromCache("T1"))
            ' A failed load writes its not-found message into the box as well as returning False.
            Assert.Equal("Cached Report [Cache ID: T1] not found", oBox.Text)
            oBox.ClearCachedReports()
            Assert.Equal(0, oBox.CachedReportCount)
            ' Clearing resets both the report count and the size to zero.
            Assert.Equal(0L, oBox.CacheSize)
        End Using
    End Sub

    <Fact>
    Public Sub MessagesAreLoadedAndUnusableInputIsRefused()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Using oBox As New RTB()
            oBox.EasyHL7Vendor = oVendor
            ' LoadHL7Message accepts raw text as well as a message object.
            Assert.True(oBox.LoadHL7Message(ADT_A01), oBox.LastVendorError)
            Assert.True(oBox.HL7MessageLoaded)
            Dim oMsg As EasyHL7Message = oVendor.NewHL7Message("")
            oMsg.CreateFromHL7(ADT_A01.Replace("MSG00001", "MSG00002"))
            Assert.True(oBox.LoadHL7Message(oMsg), oBox.LastVendorError)
            ' The second load replaces the first message.
            Assert.Contains("MSG00002", oBox.HL7)
            ' An unparsable text fails; its error quotes the text in parentheses and clears the
            ' loaded flag set by the earlier loads.
            Assert.False(oBox.LoadHL7Message("MSH|^~\&"))
            Assert.Equal("Invalid HL7 message (MSH|^~\&)", oBox.LastVendorError)
            Assert.False(oBox.HL7MessageLoaded)
            ' A Nothing message returns False.
            Assert.False(oBox.LoadHL7Message(CType(Nothing, EasyHL7Message)))

            ' A vendor with no definition open disables every report and load.
            Dim oClosed As New HL7Vendor()
            ' This vendor is activated and given the same folder, but OpenVendor is never called.
            Assert.True(oClosed.HT__09HTActivate(ActivationKey()))
            oClosed.VendorPath = oVendor.VendorPath
            ' Assigning it turns reporting off at once and records the error, before any report is
            ' asked for.
            oBox.EasyHL7Vendor = oClosed
            Assert.False(oBox.ReportingEnabled)
            Assert.Equal("Invalid Vendor Object. No Vendor is open", oBox.LastVendorError)
            Dim strError As String = ""
            AddHandler oBox.VendorReportError, Sub(m) strError = m
            Assert.False(oBox.GenerateAllVendorsReport())
            ' The error event message starts with "Reports are disabled." followed by the vendor
            ' error, and the same text becomes the box text.
            Assert.StartsWith("Reports are disabled. Invalid Vendor Object. No Vendor is open", strError)
            Assert.Equal(strError, oBox.Text)
            ' Message loading is refused as well.
            Assert.False(oBox.LoadHL7Message(ADT_A01))
        End Using
    End Sub

End Class
