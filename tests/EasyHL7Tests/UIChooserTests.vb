''' <summary>
''' The UserInterfaces jobs that show a report or let the user pick a data type, table or vendor,
''' driven through the dialogs they open.
''' </summary>
Public Class UIChooserTests

    <Fact>
    Public Sub ReportsShowTheirTextUnderTheirCaption()
        ' The UserInterfaces object is built on an activated vendor, so its dialogs open.
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(OpenDefaultVendor())
        Dim lstShown As New List(Of String)
        Using drv As New FormScript()
            ' Records the caption and the report text, then closes the dialog with its Close
            ' button.
            Dim aClose As Action(Of EasyHL7MC40_UI.frmShowString) = Sub(f)
                                                        lstShown.Add(f.Text & "|" & f.RTFReport.Text.Trim())
                                                        f.ButtonClose.PerformClick()
                                                    End Sub
            ' The script must start before the calls, because each call's dialog waits until the
            ' script's timer drives it.
            drv.Then(aClose).Then(aClose).Start()
            ui.ShowTextReport("Plain report text", "Text Title")
            ' The RTF is rendered, so only its text "Bold report" reaches the list.
            ui.ShowRTFReport("{\rtf1\ansi {\b Bold} report\par}", "RTF Title")
            ' Fails unless both steps ran without an error or an unexpected dialog.
            drv.AssertDone()
        End Using
        Assert.Equal({"Text Title|Plain report text", "RTF Title|Bold report"}, lstShown)
    End Sub

    <Fact>
    Public Sub ChooseHL7DataTypeReturnsTheTypeWithItsComponentCount()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        Dim lstStart As New List(Of String)
        Dim oSel1, oSel2, oSel3 As EasyHL7MC40_UI.UISelection
        Using drv As New FormScript()
            drv.Then(Of EasyHL7MC40_UI.frmChooseDataType)(Sub(f)
                                                ' Records the entry selected when the dialog opens,
                                                ' then accepts it as it is.
                                                lstStart.Add(FormScript.Picked(f.lvTypes))
                                                f.btnOK.PerformClick()
                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmChooseDataType)(Sub(f)
                                                lstStart.Add(FormScript.Picked(f.lvTypes))
                                                ' Records the preselected entry, then picks XPN
                                                ' instead of it.
                                                FormScript.Pick(f.lvTypes, "XPN")
                                                f.btnOK.PerformClick()
                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmChooseDataType)(Sub(f) f.btnCancel.PerformClick()).Start()
            ' The lowercase "st" passed without a vendor still opens with ST selected, and the
            ' third call is cancelled.
            oSel1 = ui.ChooseHL7DataType(oVendor, "CE")
            oSel2 = ui.ChooseHL7DataType("st")
            oSel3 = ui.ChooseHL7DataType(oVendor, "CE")
            drv.AssertDone()
        End Using
        Assert.Equal({"CE", "ST"}, lstStart)
        Assert.Equal(DialogResult.OK, oSel1.HL7DialogResult)
        ' Results are read by key as strings; OBJECTELEMENTS holds the component count, 6 for CE
        ' and 8 for XPN.
        Assert.Equal({"CE", "Coded Element", "6"}, {oSel1("DATATYPE"), oSel1("DATATYPEDESCRIPTION"), oSel1("OBJECTELEMENTS")})
        Assert.Equal({"XPN", "Extended Person Name", "8"}, {oSel2("DATATYPE"), oSel2("DATATYPEDESCRIPTION"), oSel2("OBJECTELEMENTS")})
        Assert.False(ui.IsError, ui.LastError)
        ' A cancel sets DialogResult.Cancel and "User Cancelled" on the selection and leaves
        ' DATATYPE empty.
        Assert.Equal(DialogResult.Cancel, oSel3.HL7DialogResult)
        Assert.Equal("User Cancelled", oSel3.LastError)
        Assert.Equal("", oSel3("DATATYPE"))
    End Sub

    <Fact>
    Public Sub ChooseHL7TableReturnsTheTableAndHidesEditing()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        ' Full editing is allowed, yet the chooser keeps its Add button hidden and leaves this
        ' setting as it was.
        ui.VendorAccess.AllowEditFull = True
        Dim lstStart As New List(Of String)
        Dim oSel, oCancelled As EasyHL7MC40_UI.UISelection
        Using drv As New FormScript()
            drv.Then(Of EasyHL7MC40_UI.frmChooseTable)(Sub(f)
                                             ' Records the selected table and whether Add is
                                             ' visible, then picks table 1.
                                             lstStart.Add(FormScript.Picked(f.lvTables) & "/" & f.btnAdd.Visible)
                                             FormScript.Pick(f.lvTables, "1")
                                             f.btnOK.PerformClick()
                                         End Sub) _
               .Then(Of EasyHL7MC40_UI.frmChooseTable)(Sub(f)
                                             lstStart.Add(FormScript.Picked(f.lvTables) & "/" & f.btnAdd.Visible)
                                             f.btnCancel.PerformClick()
                                         End Sub).Start()
            ' Table 2 is selected when the dialog opens; without a table id the entry "0" is
            ' selected.
            oSel = ui.ChooseHL7Table(oVendor, 2)
            oCancelled = ui.ChooseHL7Table(oVendor)
            drv.AssertDone()
        End Using
        Assert.Equal({"2/False", "0/False"}, lstStart)
        Assert.Equal(DialogResult.OK, oSel.HL7DialogResult)
        Assert.Equal({"1", "Administrative Sex", "068b8272-7141-567f-9ab3-b57108ebe260"}, {oSel("TABLEID"), oSel("TABLENAME"), oSel("TABLEGUID")})
        Assert.Equal("User Cancelled", oCancelled.LastError)
        ' A cancelled table choice returns "-1" as TABLEID, where a cancelled data type choice
        ' returns an empty DATATYPE.
        Assert.Equal("-1", oCancelled("TABLEID"))
        Assert.True(ui.VendorAccess.AllowEditFull)
    End Sub

    <Fact>
    Public Sub ChooseVendorReturnsTheChosenVendorOfTheFolder()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim strPath As String = oVendor.VendorPath
        ' A second vendor data object on the same folder supplies the vendor ids the results are
        ' checked against.
        Dim oVDS As New EHVendorDataClass(strPath)
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        Dim lstStart As New List(Of String)
        ' For a version, builds a step that records whether the dialog shows the folder and which
        ' version is preselected, then picks that version and presses OK.
        Dim aChoose As Func(Of String, Action(Of EasyHL7MC40_UI.frmChooseVendor)) =
            Function(strVersion) Sub(f)
                                     lstStart.Add((f.txtPath.Text = strPath) & "/" & PickedVersion(f.lvVendors))
                                     PickVersion(f.lvVendors, strVersion)
                                     f.btnOK.PerformClick()
                                 End Sub
        Dim oByID, oByPath, oByVendor As EasyHL7MC40_UI.UISelection
        Using drv As New FormScript()
            drv.Then(aChoose("2.4")).Then(aChoose("2.6")).Then(aChoose("2.5")).Start()
            ' Choosing by id preselects 2.3, by path alone nothing, and by vendor that vendor's
            ' 2.5.
            oByID = ui.ChooseVendor(strPath, oVDS.GetVendorID("Default", "2.3"))
            oByPath = ui.ChooseVendor(strPath)
            oByVendor = ui.ChooseVendor(oVendor)
            drv.AssertDone()
        End Using
        Assert.Equal({"True/2.3", "True/", "True/2.5"}, lstStart)
        ' The result describes the version picked in the dialog, not the one passed in.
        Assert.Equal({"Default", "2.4", oVDS.GetVendorID("Default", "2.4"), strPath},
                     {oByID("VENDORNAME"), oByID("VENDORVERSION"), oByID("VENDORID"), oByID("VENDORPATH")})
        Assert.Equal({"2.6", oVDS.GetVendorID("Default", "2.6")}, {oByPath("VENDORVERSION"), oByPath("VENDORID")})
        Assert.Equal({"2.5", oVendor.VendorID}, {oByVendor("VENDORVERSION"), oByVendor("VENDORID")})
    End Sub

    <Fact>
    Public Sub VendorPathSelectionInstallsTheDefaultVendorsIntoANewFolder()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        Dim strNew As String = NewFolder("newvendors")
        Dim lstSeen As New List(Of String)
        Dim iResults As New List(Of DialogResult)
        Using drv As New FormScript()
            drv.Then(Of EasyHL7MC40_UI.frmInstallVendors)(Sub(f)
                                                ' The first dialog can browse, shows the vendor's
                                                ' own folder and lists 6 vendors. The step then
                                                ' loads the empty new folder and picks 2.6, and the
                                                ' later asserts show the default vendors installed
                                                ' there.
                                                lstSeen.Add(f.btnBrowse.Enabled & "/" & (f.txtPath.Text = oVendor.VendorPath) & "/" & f.lvVendors.Items.Count)
                                                Assert.True(f.LoadVendorFolder(strNew), f.LastError)
                                                PickVersion(f.lvVendors, "2.6")
                                                f.btnOK.PerformClick()
                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmInstallVendors)(Sub(f)
                                                ' The second dialog opens on the new folder with 2.6
                                                ' preselected. Loading a missing subfolder and
                                                ' pressing OK makes the call return Retry and set an
                                                ' error.
                                                lstSeen.Add((f.txtPath.Text = strNew) & "/" & f.lvVendors.Items.Count & "/" & PickedVersion(f.lvVendors))
                                                f.LoadVendorFolder(Path.Combine(strNew, "missing"))
                                                f.btnOK.PerformClick()
                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmInstallVendors)(Sub(f) f.btnCancel.PerformClick()).Start()
            iResults.Add(ui.ShowVendorPathSelection())
            iResults.Add(ui.ShowVendorPathSelection())
            ' The error is read right after the failing call, before the third call runs.
            Dim strError As String = ui.LastError
            iResults.Add(ui.ShowVendorPathSelection())
            drv.AssertDone()
            Assert.Equal("Error processing vendorpath selection!", strError)
        End Using
        Assert.Equal(New DialogResult() {DialogResult.OK, DialogResult.Retry, DialogResult.Cancel}, iResults.ToArray())
        Assert.Equal({"True/True/6", "True/6/2.6"}, lstSeen)
        ' The path chosen in the first dialog becomes the UI's vendor path and stays after the
        ' failed second call.
        Assert.Equal(strNew, ui.VendorPath)
        Assert.True(File.Exists(Path.Combine(strNew, "Default.2.6.nml")))
    End Sub

    <Fact>
    Public Sub UnlicensedVendorsAreRefused()
        ' The vendor is opened but not activated.
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5", False)
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        ' The constructor already records the licence error.
        Assert.Equal("Invalid license.", ui.LastError)
        Dim oSel As EasyHL7MC40_UI.UISelection = ui.ChooseHL7DataType(oVendor, "CE")
        ' With a vendor argument, the refusal is returned on the selection as Abort; without one,
        ' the error is set on the UI instead.
        Assert.Equal({"Abort", "Invalid vendor object! Not registered."}, {oSel.HL7DialogResult.ToString(), oSel.LastError})
        ui.ChooseHL7DataType("CE")
        Assert.Equal("Objects not licensed", ui.LastError)
        Assert.Equal(DialogResult.Cancel, ui.ManageHL7DataTypes())
        Assert.Equal("Objects not licensed", ui.LastError)
        ' Both table calls return Abort with their own message.
        For Each oTable As EasyHL7MC40_UI.UISelection In {ui.ChooseHL7Table(oVendor), ui.ManageHL7Tables(oVendor)}
            Assert.Equal({"Abort", "HL7Vendor Object Not Registered"}, {oTable.HL7DialogResult.ToString(), oTable.LastError})
        Next
        ' Errors are cleared so the message checked next comes from the path selection.
        ui.ClearErrors()
        Assert.Equal(DialogResult.Abort, ui.ShowVendorPathSelection())
        Assert.Equal("Objects not licensed", ui.LastError)
        ' No script drives dialogs here, and no visible form is left open by any of these calls.
        Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible))
    End Sub

    ' The versions of the selected vendor entries (all default vendors share one name).
    Private Shared Function PickedVersion(ByVal lv As ListView) As String
        ' Joins with commas the second-column versions of the selected entries, giving "" when
        ' none is selected.
        Return String.Join(",", lv.Items.Cast(Of ListViewItem)().Where(Function(x) x.Selected).Select(Function(x) x.SubItems(1).Text))
    End Function

    Private Shared Sub PickVersion(ByVal lv As ListView, ByVal strVersion As String)
        For Each itm As ListViewItem In lv.Items
            ' Selects each entry whose version matches and clears the selection of every other
            ' entry.
            itm.Selected = (itm.SubItems(1).Text = strVersion)
        Next
    End Sub

End Class
