Imports UI = EasyHL7MC40_UI

Public Class UIReportsFormTests

    ''' <summary>
    ''' Searches the whole tree by node key. The (0) throws when the key is missing, which fails the
    ''' test.
    ''' </summary>
    Private Shared Function Node(ByVal oNodes As TreeNodeCollection, ByVal strName As String) As TreeNode
        Return oNodes.Find(strName, True)(0)
    End Function

    ''' <summary>
    ''' Walks every report tree in the vendor report window. It then prints to a preview, saves the
    ''' report as RTF and opens an HL7 file of two messages, with each step expecting the forms in
    ''' the chained order.
    ''' </summary>
    <Fact>
    Public Sub VendorReportShowsEachReportPreviewsSavesAndOpensAnHL7File()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Dim ui As New UI.UserInterfaces(oVendor)
        Dim strFolder As String = NewFolder()
        Dim strSaved As String = Path.Combine(strFolder, "report.rtf")
        Dim strHL7File As String = Path.Combine(strFolder, "messages.hl7")
        ' The second message gets its own control id, so the two can be told apart in the message
        ' list and the window title.
        File.WriteAllText(strHL7File, ADT_A01 & vbLf & ADT_A01.Replace("MSG00001", "MSG00002") & vbLf)
        Dim nPages As Integer = 0
        Using oScript As New FormScript()
            oScript.Then("frmReports", Sub(f As UI.frmReports)
                                           Assert.Equal(8, f.TVVendor.Nodes.Count)
                                           Assert.Contains("Segment Details: MSH - Message Header", f.RTF1.Text)
                                           ' Selecting a node renders that node's report into
                                           ' RTF1, which the following assertions read.
                                           f.TVVendor.SelectedNode = Node(f.TVVendor.Nodes, "SEGMENT.PID")
                                           Assert.Contains("Patient Identifier List", f.RTF1.Text)
                                           Assert.Equal(19, f.TVVendor.SelectedNode.Nodes.Count)
                                           ' Switches to the second tab so the TVMisc tree is in
                                           ' use.
                                           f.TabControl1.SelectedIndex = 1
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "VENDORS")
                                           Assert.Contains("(6 HL7 definitions installed)", f.RTF1.Text)
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "VENDORDETAILS")
                                           Assert.Contains("HL7 Segments (8)", f.RTF1.Text)
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "DATATYPES")
                                           Assert.Contains("(22 data types)", f.RTF1.Text)
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "RAWDATATYPE.XPN")
                                           Assert.Contains("Family Name", f.RTF1.Text)
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "TABLEBYNAME")
                                           Assert.Contains("(sorted by table name)", f.RTF1.Text)
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "TABLEBYID")
                                           Assert.Contains("(sorted by the internal table id)", f.RTF1.Text)
                                           ' The report on table 1 is the one shown when printing
                                           ' and saving, so the saved file is expected to contain
                                           ' "Administrative Sex".
                                           f.TVMisc.SelectedNode = Node(f.TVMisc.Nodes, "TABLE.1")
                                           Assert.Contains("Table #1 - Administrative Sex", f.RTF1.Text)
                                           f.PrintToolStripButton.PerformClick()
                                       End Sub) _
                .Then("PrintPreviewDialog", Sub(f As PrintPreviewDialog)
                                                ' Counts the previewed pages by reading the preview
                                                ' control's non-public page_infos field through
                                                ' reflection. GetField returns Nothing if that field
                                                ' does not exist, and the next call would then
                                                ' throw.
                                                nPages = CType(f.PrintPreviewControl.GetType().GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f.PrintPreviewControl), Array).Length
                                                f.Close()
                                                ' Mono leaves its hidden "Printing" status form open after a preview; other tests look at OpenForms.
                                                For Each oLeft As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "PrintingDialog").ToList()
                                                    oLeft.Dispose()
                                                Next
                                            End Sub) _
                .Then("frmReports", Sub(f As UI.frmReports) f.SaveToolStripButton.PerformClick()) _
                .Then("DialogForm", Sub(f) FormScript.ChooseFile(f, strSaved)) _
                .Then("frmReports", Sub(f As UI.frmReports) f.OpenHL7ToolStripButton.PerformClick()) _
                .Then("DialogForm", Sub(f) FormScript.ChooseFile(f, strHL7File)) _
                .Then("frmReports", Sub(f As UI.frmReports)
                                        ' Both messages from the file are listed, and the window
                                        ' switches to its third tab (index 2).
                                        Assert.Equal(2, f.ToolStripCMB1.Items.Count)
                                        Assert.Equal(2, f.TabControl1.SelectedIndex)
                                        Assert.Contains("Control ID [MSG00001]", f.RTF1.Text)
                                        ' Choosing the second message updates the window title to
                                        ' that message's control id.
                                        f.ToolStripCMB1.SelectedIndex = 1
                                        Assert.Contains("MSG00002", f.Text)
                                        f.TVHL7Message.SelectedNode = Node(f.TVHL7Message.Nodes, "DETSEGMENT.3")
                                        Assert.Contains("PID-2: Patient ID", f.RTF1.Text)
                                        f.CloseWindowToolStripMenuItem.PerformClick()
                                    End Sub)
            oScript.Start()
            ' Returns only after the window is closed by the last step; the Boolean tells whether
            ' it was shown.
            Dim blnShown As Boolean = ui.ShowVendorReport(oVendor)
            oScript.AssertDone()
            Assert.True(blnShown, ui.LastError)
        End Using
        Assert.True(nPages >= 1)
        ' A saved RTF document starts with "{\rtf".
        Assert.StartsWith("{\rtf", File.ReadAllText(strSaved))
        Assert.Contains("Administrative Sex", File.ReadAllText(strSaved))
    End Sub

    ''' <summary>
    ''' Opens the message report twice, first from raw HL7 text and then from a parsed message with
    ''' another control id. Each call shows its own window, which its step closes.
    ''' </summary>
    <Fact>
    Public Sub MessageReportListsTheSegmentsOfTextOrAMessage()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Dim ui As New UI.UserInterfaces(oVendor)
        Dim oMsg As EasyHL7Message = oVendor.NewHL7Message("")
        Assert.True(oMsg.CreateFromHL7(ADT_A01.Replace("MSG00001", "MSG00003")))
        Using oScript As New FormScript()
            oScript.Then("frmReports", Sub(f As UI.frmReports)
                                           Assert.Contains("MSG00001", f.Text)
                                           Assert.Contains("HL7 Message Manifest Report", f.RTF1.Text)
                                           Assert.Equal(3, Node(f.TVHL7Message.Nodes, "MESSAGEMANIFEST").Nodes.Count)
                                           ' The DOSEGMENT node gives the data-only view of a
                                           ' segment, as the heading checked next shows.
                                           f.TVHL7Message.SelectedNode = Node(f.TVHL7Message.Nodes, "DOSEGMENT.3")
                                           Assert.Contains("(Only HL7 fields which contain data are displayed)", f.RTF1.Text)
                                           ' Closing this window ends the first ShowMessageReport
                                           ' call, so the second call brings up the next step's
                                           ' window.
                                           f.Close()
                                       End Sub) _
                .Then("frmReports", Sub(f As UI.frmReports)
                                        Assert.Contains("MSG00003", f.Text)
                                        Assert.Contains("PID [Data Only] Patient Identification", Node(f.TVHL7Message.Nodes, "DOSEGMENT.3").Text)
                                        f.Close()
                                    End Sub)
            oScript.Start()
            Assert.True(ui.ShowMessageReport(oVendor, ADT_A01), ui.LastError)
            Assert.True(ui.ShowMessageReport(oVendor, oMsg), ui.LastError)
            oScript.AssertDone()
        End Using
    End Sub

End Class
