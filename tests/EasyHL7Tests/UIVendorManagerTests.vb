Imports UI = EasyHL7MC40_UI

Public Class UIVendorManagerTests

    ''' <summary>
    ''' Returns the index of the first row whose cell in the column equals the value, or -1.
    ''' Appending "" makes a Nothing cell compare as "". Callers either assert the result is &gt;= 0
    ''' or index Rows with it, so a miss fails the test.
    ''' </summary>
    Private Shared Function RowOf(ByVal dg As DataGridView, ByVal strColumn As String, ByVal strValue As String) As Integer
        For Each r As DataGridViewRow In dg.Rows
            If CStr(r.Cells(strColumn).Value & "") = strValue Then Return r.Index
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Sets Selected on every item, so only the item with that name and version 2.5 stays selected
    ''' and any earlier selection is cleared.
    ''' </summary>
    Private Shared Sub SelectVendor(ByVal f As UI.frmManageVendors, ByVal strName As String)
        For Each itm As ListViewItem In f.lvVendors.Items
            itm.Selected = (itm.Text = strName AndAlso itm.SubItems(1).Text = "2.5")
        Next
    End Sub

    ''' <summary>
    ''' One long script through the vendor manager. It edits the Default 2.5 properties and start
    ''' byte, adds and annotates a segment, and adds a PID field. It then copies Default to "Copy",
    ''' exports it, deletes it and imports it back. Afterwards the results are checked with new
    ''' objects that read the files on disk.
    ''' </summary>
    <Fact>
    Public Sub VendorManagerEditsAVendorAndCopiesExportsDeletesAndImportsOne()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        Dim ui As New UI.UserInterfaces(oVendor)
        ' Full access turns on the buttons asserted in the first step.
        ui.VendorAccess.GrantAllVendorAccess()
        Dim strExport As String = Path.Combine(NewFolder(), "Copy.vDef")
        Dim nVendors As Integer = 0
        Using oScript As New FormScript()
            oScript.Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                                 ' The starting count is the baseline for the copy,
                                                 ' delete and import checks that follow.
                                                 nVendors = f.lvVendors.Items.Count
                                                 Assert.True(nVendors > 1)
                                                 Assert.True(f.btnDelete.Enabled AndAlso f.btnImport.Enabled AndAlso f.btnSegments.Enabled)
                                                 SelectVendor(f, "Default")
                                                 f.btnProperties.PerformClick()
                                             End Sub) _
                .Then("frmVendorProperties", Sub(f As UI.frmVendorProperties)
                                                 Assert.Equal("Default", f.txtVendorName.Text)
                                                 Assert.Equal("2.5", f.txtVersion.Text)
                                                 ' The start byte is shown as hex text.
                                                 Assert.Equal("0x0B", f.txtBOM.Text)
                                                 ' Updates are allowed first; Button3 then opens the
                                                 ' character picker for the start byte.
                                                 f.RadioAllowUpdates.Checked = True
                                                 f.Button3.PerformClick()
                                             End Sub) _
                .Then("frmChooseAscii", Sub(f As UI.frmChooseAscii)
                                            ' The source tree has 256 nodes. Node index 2 gives
                                            ' "0x02", as checked after the picker closes.
                                            Assert.Equal(256, f.TVFrom.Nodes.Count)
                                            Assert.Equal("0x0B", f.TVTo.Nodes(0).Tag)
                                            ' The current byte is removed before a new one is
                                            ' added, so the result holds only 0x02 and not both
                                            ' bytes.
                                            f.TVTo.SelectedNode = f.TVTo.Nodes(0)
                                            f.btnRemove.PerformClick()
                                            f.TVFrom.SelectedNode = f.TVFrom.Nodes(2)
                                            f.btnADD.PerformClick()
                                            f.OK_Button.PerformClick()
                                        End Sub) _
                .Then("frmVendorProperties", Sub(f As UI.frmVendorProperties)
                                                 Assert.Equal("0x02", f.txtBOM.Text)
                                                 f.txtDescription.Text = "Edited by test"
                                                 ' The save asks for confirmation, which the next
                                                 ' step answers Yes.
                                                 f.BtnSave.PerformClick()
                                             End Sub) _
                .Then("MessageBoxForm", Sub(f) FormScript.Click(f, "Yes")) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              SelectVendor(f, "Default")
                                              ' SubItems(2) is the description column, so the
                                              ' saved description shows in the list.
                                              Assert.Equal("Edited by test", f.lvVendors.Items.Cast(Of ListViewItem).First(Function(i) i.Selected).SubItems(2).Text)
                                              f.btnSegments.PerformClick()
                                          End Sub) _
                .Then("frmEditSegments", Sub(f As UI.frmEditSegments)
                                             Assert.True(RowOf(f.DG1, "SEGMENT", "PID") >= 0)
                                             f.RadioAllowUpdates.Checked = True
                                             ' After updates are allowed, Button1 opens the new
                                             ' segment form.
                                             f.Button1.PerformClick()
                                         End Sub) _
                .Then("frmNewSegment", Sub(f As UI.frmNewSegment)
                                           f.txtVendorName.Text = "ZZT"
                                           f.txtDescription.Text = "Test segment"
                                           f.ButtonOK.PerformClick()
                                       End Sub) _
                .Then("MessageBoxForm", Sub(f)
                                            Assert.Contains("added successfully", FormScript.MessageText(f))
                                            FormScript.Click(f, "OK")
                                        End Sub) _
                .Then("frmEditSegments", Sub(f As UI.frmEditSegments) FormScript.ClickCell(f, f.DG1, "BTN_ANNOTATE", RowOf(f.DG1, "SEGMENT", "ZZT"))) _
                .Then("frmEditAnnotationSingle", Sub(f As UI.frmEditAnnotationSingle)
                                                     Assert.Contains("Test segment", f.RTHeader.Text)
                                                     f.RTFData.Text = "Note by test"
                                                     f.ButtonOK.PerformClick()
                                                 End Sub) _
                .Then("frmEditSegments", Sub(f As UI.frmEditSegments) FormScript.ClickCell(f, f.DG1, "BTN_EDITFIELDS", RowOf(f.DG1, "SEGMENT", "PID"))) _
                .Then("frmEditFields", Sub(f As UI.frmEditFields)
                                           Assert.True(f.DG1.Rows.Count > 5)
                                           ' The PID fields start at field 1.
                                           Assert.Equal("1", CStr(f.DG1.Rows(0).Cells("FIELDNUMBER").Value))
                                           f.RadioAllowUpdates.Checked = True
                                           f.Button1.PerformClick()
                                       End Sub) _
                .Then("frmAddEditField", Sub(f As UI.frmAddEditField)
                                             f.TextBox1.Text = "Test field"
                                             ' TextBox2 is the position of the new field; the file
                                             ' check at the end expects it at field 3.
                                             f.TextBox2.Text = "3"
                                             f.BtnSave.PerformClick()
                                         End Sub) _
                .Then("frmEditFields", Sub(f As UI.frmEditFields)
                                           Assert.True(RowOf(f.DG1, "DESCRIPTION", "Test field") >= 0)
                                           ' Save comes before Button2, so the new field is
                                           ' written before the form is left.
                                           f.BtnSave.PerformClick()
                                           f.Button2.PerformClick()
                                       End Sub) _
                .Then("frmEditSegments", Sub(f As UI.frmEditSegments)
                                             ' The note from the annotation editor appears in the
                                             ' NOTES cell of the new segment.
                                             Assert.Equal("Note by test", f.DG1.Rows(RowOf(f.DG1, "SEGMENT", "ZZT")).Cells("NOTES").Value)
                                             f.BtnSave.PerformClick()
                                             f.Button2.PerformClick()
                                         End Sub) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              SelectVendor(f, "Default")
                                              ' With Default selected, btnNew opens the copy form,
                                              ' which names Default as its source.
                                              f.btnNew.PerformClick()
                                          End Sub) _
                .Then("frmNewVendor", Sub(f As UI.frmNewVendor)
                                          Assert.Equal("Default", f.lblVendorName.Text)
                                          f.txtVendorName.Text = "Copy"
                                          f.txtDescription.Text = "Copied by test"
                                          f.Button4.PerformClick()
                                      End Sub) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              ' The copy adds one vendor. The delete then brings
                                              ' the count back to the baseline and the import
                                              ' raises it by one again.
                                              Assert.Equal(nVendors + 1, f.lvVendors.Items.Count)
                                              SelectVendor(f, "Copy")
                                              f.btnExport.PerformClick()
                                          End Sub) _
                .Then("DialogForm", Sub(f) FormScript.ChooseFile(f, strExport)) _
                .Then("MessageBoxForm", Sub(f) FormScript.Click(f, "OK")) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              SelectVendor(f, "Copy")
                                              f.btnDelete.PerformClick()
                                          End Sub) _
                .Then("MessageBoxForm", Sub(f) FormScript.Click(f, "Yes")) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              Assert.Equal(nVendors, f.lvVendors.Items.Count)
                                              f.btnImport.PerformClick()
                                          End Sub) _
                .Then("DialogForm", Sub(f) FormScript.ChooseFile(f, strExport)) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                              Assert.Equal(nVendors + 1, f.lvVendors.Items.Count)
                                              f.btnClose.PerformClick()
                                          End Sub)
            oScript.Start()
            Dim iResult As DialogResult = ui.ShowVendorManager()
            oScript.AssertDone()
            Assert.Equal(DialogResult.OK, iResult)
        End Using
        Assert.True(ui.UpdatesWereMade)
        Assert.True(File.Exists(strExport))

        ' A new HL7Vendor, activated and pointed at the same folder, reads the saved vendor back
        ' from disk instead of from the manager's objects.
        Dim oCheck As New HL7Vendor()
        oCheck.HT__09HTActivate(ActivationKey())
        oCheck.VendorPath = oVendor.VendorPath
        Assert.True(oCheck.OpenVendor("Default", "2.5"), oCheck.LastError)
        Assert.Equal("Edited by test", oCheck.VendorDescription)
        Assert.Contains("ZZT", oCheck.SegmentsList)
        ' Reads the raw vendor dataset so the field and note rows can be checked directly.
        Dim oData As New EHVendorDataClass("Default", "2.5", oVendor.VendorPath)
        Assert.Single(oData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS").Select("Segment = 'PID' AND Description = 'Test field'"))
        ' The field placed at 3 moves the later PID fields only.
        Assert.Single(oData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS").Select("Segment = 'PID' AND FieldNumber = 3 AND Description = 'Test field'"))
        ' MSH still has exactly one field 3.
        Assert.Single(oData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS").Select("Segment = 'MSH' AND FieldNumber = 3"))
        Assert.Equal("Note by test", oData._HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS").Select("Segment = 'ZZT'")(0)("Notes"))
        ' The imported copy was made after ZZT was added, so it includes that segment too.
        Assert.True(oCheck.OpenVendor("Copy", "2.5"), oCheck.LastError)
        Assert.Contains("ZZT", oCheck.SegmentsList)
    End Sub

    ''' <summary>
    ''' Checks how each access level affects the manager. No access aborts it. Read-only access with
    ''' reporting off leaves only Export enabled. A password is checked at each opening, and each
    ''' check adds one to PasswordAttempts. Nothing here is saved.
    ''' </summary>
    <Fact>
    Public Sub VendorManagerHonoursTheAccessLevel()
        Dim ui As New UI.UserInterfaces(OpenDefaultVendor("2.5"))
        ui.VendorAccess.DenyAllVendorAccess()
        Assert.Equal(DialogResult.Abort, ui.ShowVendorManager())
        Assert.Equal("Access to the Vendor management subsystem is disabled", ui.LastError)

        ui.VendorAccess.GrantReadOnlyVendorAccess()
        ui.VendorAccess.VendorReportingEnabled = False
        Assert.Equal("btnExport", EnabledButtons(ui))

        ui.VendorAccess.Password = "secret"
        ' A wrong password still opens the manager and returns OK, but with no button enabled.
        Assert.Equal("", EnabledButtons(ui, "guess"))
        Assert.Equal(1, ui.VendorAccess.PasswordAttempts)
        ui.VendorAccess.GrantAllVendorAccess()
        ' With full access and the right password, all seven buttons are enabled, listed in the
        ' fixed order used by EnabledButtons.
        Assert.Equal("btnProperties,btnSegments,btnNew,btnImport,btnExport,btnDelete,btnReport", EnabledButtons(ui, "secret"))
        Assert.Equal(2, ui.VendorAccess.PasswordAttempts)
        Assert.False(ui.UpdatesWereMade)
    End Sub

    ' Opens the vendor manager, answering its password prompt when given one, and lists the buttons it enables.
    Private Shared Function EnabledButtons(ByVal ui As UI.UserInterfaces, Optional ByVal strPassword As String = Nothing) As String
        Dim strEnabled As String = ""
        Using oScript As New FormScript()
            If strPassword IsNot Nothing Then oScript.Then("Vendor Manager Password", Sub(f) FormScript.FillPrompt(f, strPassword))
            oScript.Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                                 ' Six vendor definitions are expected to be
                                                 ' installed.
                                                 Assert.Equal(6, f.lvVendors.Items.Count)
                                                 strEnabled = String.Join(",", New Button() {f.btnProperties, f.btnSegments, f.btnNew, f.btnImport, f.btnExport, f.btnDelete, f.btnReport}.Where(Function(b) b.Enabled).Select(Function(b) b.Name))
                                                 f.btnClose.PerformClick()
                                             End Sub)
            oScript.Start()
            Dim iResult As DialogResult = ui.ShowVendorManager()
            oScript.AssertDone()
            Assert.Equal(DialogResult.OK, iResult)
        End Using
        Return strEnabled
    End Function

    <Fact>
    Public Sub VendorManagerShowsTheReportOfTheSelectedVendor()
        Dim ui As New UI.UserInterfaces(OpenDefaultVendor("2.5"))
        Using oScript As New FormScript()
            oScript.Then("frmManageVendors", Sub(f As UI.frmManageVendors)
                                                 For Each itm As ListViewItem In f.lvVendors.Items
                                                     itm.Selected = (itm.SubItems(1).Text = "2.3")
                                                 Next
                                                 f.btnReport.PerformClick()
                                             End Sub) _
                .Then("frmReports", Sub(f As UI.frmReports)
                                        Assert.Equal("Default", f.VL2.Text)
                                        Assert.Equal("2.3", f.VL4.Text)
                                        ' Setting DialogResult on a modal form closes it and
                                        ' brings control back to the manager.
                                        f.DialogResult = DialogResult.Cancel
                                    End Sub) _
                .Then("frmManageVendors", Sub(f As UI.frmManageVendors) f.btnClose.PerformClick())
            oScript.Start()
            ui.ShowVendorManager()
            oScript.AssertDone()
        End Using
    End Sub

    ''' <summary>
    ''' With an unlicensed vendor, the manager and both report entry points are refused, each with
    ''' its own message. A licensed vendor that has no definition open is refused by the reports.
    ''' </summary>
    <Fact>
    Public Sub UnlicensedOrClosedVendorsAreRefusedByTheManagerAndTheReports()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5", False)
        Dim ui As New UI.UserInterfaces(oVendor)
        ' Creating the UI already sets this error.
        Assert.Equal("Invalid license.", ui.LastError)
        Assert.Equal(DialogResult.Abort, ui.ShowVendorManager())
        Assert.Equal("Objects not licensed", ui.LastError)
        Assert.False(ui.ShowVendorReport(oVendor))
        Assert.Equal("Vendor object not registered correctly", ui.LastError)
        Assert.False(ui.ShowMessageReport(oVendor, ADT_A01))
        Assert.Equal("Vendor object not registered correctly", ui.LastError)
        ' The cast to EasyHL7Message picks the message overload with a Nothing argument. It is
        ' refused like the text overload.
        Assert.False(ui.ShowMessageReport(oVendor, CType(Nothing, EasyHL7Message)))
        Assert.Equal("Vendor object not registered correctly", ui.LastError)

        Dim oClosed As New HL7Vendor()
        ' The vendor is activated but never opened, so the reports fail on the missing vendor
        ' rather than on the license.
        Assert.True(oClosed.HT__09HTActivate(ActivationKey()))
        Assert.False(ui.ShowVendorReport(oClosed))
        Assert.Equal("Invalid HL7 Object. No vendor is open", ui.LastError)
        Assert.False(ui.ShowMessageReport(oClosed, ADT_A01))
        Assert.Equal("Invalid HL7 Object. No vendor is open", ui.LastError)
    End Sub

End Class
