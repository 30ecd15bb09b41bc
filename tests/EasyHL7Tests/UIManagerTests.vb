''' <summary>
''' The UserInterfaces jobs that change the vendor's data types and tables through their editors,
''' checked against the vendor file.
''' </summary>
Public Class UIManagerTests

    ''' <summary>
    ''' Drives the data type manager through add, edit and delete of a type named ZZT. Each step
    ''' reads the vendor file from disk, so every expected value shows what the editors actually
    ''' saved. The chained FormScript steps expect the forms in this order; AssertDone then checks
    ''' the script ran to its end.
    ''' </summary>
    <Fact>
    Public Sub ManageHL7DataTypesAddsEditsAndDeletesATypeInTheVendorFile()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        ' The vendor's 2.5 definition file. It is read back as an XML DataSet with its schema, so
        ' the checks do not depend on the open vendor object.
        Dim strFile As String = Path.Combine(oVendor.VendorPath, "Default.2.5.nml")
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        Dim lstSeen As New List(Of String)
        Dim iResult As DialogResult
        Dim strGuid As String = ""
        ' Reads the ItemGUID of the ZZT row. The (0) throws if the row is missing, so this is only
        ' called after the add step has saved ZZT.
        Dim aGuid As Func(Of String) = Function()
                                           Dim ds As New DataSet()
                                           ds.ReadXml(strFile, XmlReadMode.ReadSchema)
                                           Return CStr(ds.Tables("HL7_DATATYPEDEFINITIONS").Select("HL7Type = 'ZZT'")(0)("ItemGUID"))
                                       End Function
        Using drv As New FormScript()
            drv.Then(Of EasyHL7MC40_UI.frmManageDataTypes)(Sub(f)
                                                                ' Records the type that is selected when the manager
                                                                ' opens. The argument "st" leads to "ST", the first
                                                                ' expected entry.
                                                                lstSeen.Add(FormScript.Picked(f.lvTypes))
                                                                f.btnAdd.PerformClick()
                                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmAddEditDataType)(Sub(f)
                                                                f.txtDataType.Text = "ZZT"
                                                                f.txtDataTypeDescription.Text = "Test Type"
                                                                ' Two clicks give two components. The file then
                                                                ' holds MaxComponents 2 with the default names
                                                                ' "Component #1,Component #2".
                                                                f.btn_AddComponent.PerformClick()
                                                                f.btn_AddComponent.PerformClick()
                                                                f.BtnSave.PerformClick()
                                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmManageDataTypes)(Sub(f)
                                                                ' Once saved, the new type is selected in the list
                                                                ' and is already in the file, giving "ZZT=Test
                                                                ' Type:2:Component #1,Component #2".
                                                                lstSeen.Add(FormScript.Picked(f.lvTypes) & "=" & TypeInFile(strFile, "ZZT"))
                                                                ' The GUID is kept so a later check can show that
                                                                ' the edit updated the same row.
                                                                strGuid = aGuid()
                                                                f.btnEdit.PerformClick()
                                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmAddEditDataType)(Sub(f)
                                                                ' The editor reopens with the saved values, giving
                                                                ' "Test Type/2" (description and two grid rows).
                                                                lstSeen.Add(f.txtDataTypeDescription.Text & "/" & f.DG1.Rows.Count)
                                                                f.btn_AddComponent.PerformClick()
                                                                ' A third component is added and row 0 is renamed.
                                                                ' The file then reads "Test Type:3:First,Component
                                                                ' #2,Component #3".
                                                                f.DG1.Rows(0).Cells("DESCRIPTION").Value = "First"
                                                                f.BtnSave.PerformClick()
                                                            End Sub) _
               .Then(Of EasyHL7MC40_UI.frmManageDataTypes)(Sub(f)
                                                                lstSeen.Add(TypeInFile(strFile, "ZZT"))
                                                                ' The ItemGUID is unchanged after the edit, so the
                                                                ' edit updated the existing definition row in place.
                                                                Assert.Equal(strGuid, aGuid())
                                                                ' The delete is called directly on the form, with
                                                                ' LastError as the failure message.
                                                                Assert.True(f.DeleteDataType("ZZT"), f.LastError)
                                                                ' TypeInFile returns "" once ZZT is gone, and the
                                                                ' list is back to 22 types, giving "/22".
                                                                lstSeen.Add(TypeInFile(strFile, "ZZT") & "/" & f.lvTypes.Items.Count)
                                                                f.btnClose.PerformClick()
                                                            End Sub).Start()
            ' This blocks while the manager is open, so the script must be started first. The
            ' close button makes it return OK.
            iResult = ui.ManageHL7DataTypes("st")
            drv.AssertDone()
        End Using
        Assert.Equal(DialogResult.OK, iResult)
        Assert.True(ui.UpdatesWereMade)
        Assert.Equal({"ST",
                      "ZZT=Test Type:2:Component #1,Component #2",
                      "Test Type/2",
                      "Test Type:3:First,Component #2,Component #3",
                      "/22"}, lstSeen)
    End Sub

    ' "description:max components:component descriptions" of a data type in the vendor file, "" when absent.
    Private Shared Function TypeInFile(ByVal strFile As String, ByVal strType As String) As String
        Dim ds As New DataSet()
        ds.ReadXml(strFile, XmlReadMode.ReadSchema)
        Dim rows() As DataRow = ds.Tables("HL7_DATATYPEDEFINITIONS").Select("HL7Type = '" & strType & "'")
        If rows.Length = 0 Then Return ""
        ' Sorting on the Component column puts the component descriptions in component order, not
        ' in file order.
        Dim comps = ds.Tables("HL7_DATATYPECOMPONENTS").Select("HL7Type = '" & strType & "'", "Component")
        ' For example: "Test Type:3:First,Component #2,Component #3". When there is no definition
        ' row, the function has already returned "".
        Return rows(0)("Description") & ":" & rows(0)("MaxComponents") & ":" & String.Join(",", comps.Select(Function(r) CStr(r("Description"))))
    End Function

    ''' <summary>
    ''' Adds a user table through the table chooser, then edits the codes of table 1. The result is
    ''' checked in the dialog's return value and in the vendor file.
    ''' </summary>
    <Fact>
    Public Sub ManageHL7TablesAddsATableAndEditsItsCodesInTheVendorFile()
        Dim oVendor As HL7Vendor = OpenDefaultVendor()
        Dim strFile As String = Path.Combine(oVendor.VendorPath, "Default.2.5.nml")
        Dim ui As New EasyHL7MC40_UI.UserInterfaces(oVendor)
        ' With full editing allowed, the chooser is expected to show its Add button (the "/True"
        ' entry).
        ui.VendorAccess.AllowEditFull = True
        Dim lstSeen As New List(Of String)
        Dim oSel As EasyHL7MC40_UI.UISelection
        Using drv As New FormScript()
            drv.Then(Of EasyHL7MC40_UI.frmChooseTable)(Sub(f)
                                                            ' Nothing is selected yet, so Picked gives "" and
                                                            ' the first entry is "/True".
                                                            lstSeen.Add(FormScript.Picked(f.lvTables) & "/" & f.btnAdd.Visible)
                                                            f.btnAdd.PerformClick()
                                                        End Sub) _
               .Then(Of EasyHL7MC40_UI.frmAddEditTable)(Sub(f)
                                                             ' TextBox2 takes the table name. TextBox3 and
                                                             ' TextBox4 take a code and its description, which
                                                             ' btnAddToTable adds as one row.
                                                             f.TextBox2.Text = "Test Table"
                                                             f.TextBox3.Text = "A"
                                                             f.TextBox4.Text = "Alpha"
                                                             f.btnAddToTable.PerformClick()
                                                             f.BtnSave.PerformClick()
                                                         End Sub) _
               .Then(Of EasyHL7MC40_UI.frmChooseTable)(Sub(f)
                                                            ' After the save, the new table is selected. The
                                                            ' entry is its id and the second column, "355/Test
                                                            ' Table".
                                                            lstSeen.Add(FormScript.Picked(f.lvTables) & "/" & f.lvTables.Items.Cast(Of ListViewItem)().First(Function(x) x.Selected).SubItems(1).Text)
                                                            FormScript.Pick(f.lvTables, "1")
                                                            f.btnEdit.PerformClick()
                                                        End Sub) _
               .Then(Of EasyHL7MC40_UI.frmAddEditTable)(Sub(f)
                                                             ' The editor opens table 1 with its four codes and
                                                             ' with Save hidden, giving "1/Administrative
                                                             ' Sex/4/False". Save only becomes usable after
                                                             ' RadioAllowUpdates.
                                                             lstSeen.Add(f.TextBox1.Text & "/" & f.TextBox2.Text & "/" & f.DG1.Rows.Count & "/" & f.BtnSave.Visible)
                                                             f.RadioAllowUpdates.PerformClick()
                                                             f.TextBox3.Text = "X"
                                                             f.TextBox4.Text = "Test code"
                                                             f.btnAddToTable.PerformClick()
                                                             ' a code added ahead of the others sorts first and is deleted from there
                                                             f.TextBox3.Text = "A"
                                                             f.TextBox4.Text = "Gone"
                                                             f.btnAddToTable.PerformClick()
                                                             ' This deletes grid row 0, which holds "A", so table
                                                             ' 1 ends with its four codes plus X.
                                                             FormScript.ClickCell(f, f.DG1, "BTN_DELETE", 0)
                                                             f.BtnSave.PerformClick()
                                                         End Sub) _
               .Then(Of EasyHL7MC40_UI.frmChooseTable)(Sub(f)
                                                            lstSeen.Add(FormScript.Picked(f.lvTables))
                                                            ' OK closes the chooser and returns the table picked
                                                            ' at the last step, table 1.
                                                            f.btnOK.PerformClick()
                                                        End Sub).Start()
            oSel = ui.ManageHL7Tables(oVendor)
            drv.AssertDone()
        End Using
        Assert.Equal(DialogResult.OK, oSel.HL7DialogResult)
        ' The selection is indexed by column name.
        Assert.Equal({"1", "Administrative Sex"}, {oSel("TABLEID"), oSel("TABLENAME")})
        Assert.True(ui.UpdatesWereMade)
        Dim ds As New DataSet()
        ds.ReadXml(strFile, XmlReadMode.ReadSchema)
        ' Lists a table's codes in code order, or "" when the table has none. Table 0 serves as
        ' the case with no codes.
        Dim aCodes As Func(Of Integer, String) = Function(id) String.Join(",", ds.Tables("HL7_LUTABLES").Select("TableID = " & id, "HL7Code").Select(Function(r) CStr(r("HL7Code"))))
        Assert.Equal({"F,M,O,U,X", "A", ""}, {aCodes(1), aCodes(355), aCodes(0)})
        ' Single() also fails if the new table has more than one name row.
        Assert.Equal("Test Table/USER", ds.Tables("HL7_LUTABLENAMES").Select("TableID = 355").Select(Function(r) r("TableName") & "/" & r("SysUser")).Single())
        Assert.Equal({"/True", "355/Test Table", "1/Administrative Sex/4/False", "1"}, lstSeen)
    End Sub

End Class
