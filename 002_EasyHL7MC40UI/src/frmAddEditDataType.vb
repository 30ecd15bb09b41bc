' Provides a modal dialog for creating or editing one vendor's HL7 data type definition and its
' numbered list of components, backed by an EHVendorDataClass built from the vendor fields the
' caller sets before showing it. On load, the form reads the type named by _StrDataType from the
' cache and fills the text boxes and the grid. If the cache holds no definition row, the form
' switches to adding mode. Edits to the text boxes and the grid route through EnableSave, which
' does nothing until loading has finished, so only user changes enable Save and Revert. Save
' validates the input, stages the rows in cloned tables, replaces the in-memory entries for the
' type name and writes the whole vendor dataset to XML. It then sets _BlnUpdated and closes the
' dialog with OK.
Option Explicit On
Imports EasyHL7MC40

Friend Class frmAddEditDataType
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The caller sets the vendor name, path and version before the form loads. They build the
    ''' EHVendorDataClass and are passed on to every frmChooseDataType dialog this form opens.
    ''' </summary>
    Friend _StrVendorName As String
    Friend _StrVendorPath As String
    Friend _StrVendorVersion As String
    ''' <summary>
    ''' Name of the data type to edit. An empty value leaves the name box editable and Clone
    ''' enabled, and makes SaveTheDataType create a new record.
    ''' </summary>
    Friend _StrDataType As String = ""
    ''' <summary>
    ''' Becomes True only after ValidateData and SaveTheDataType both succeed, just before
    ''' DialogResult is set to OK.
    ''' </summary>
    Friend _BlnUpdated As Boolean = False
    ''' <summary>
    ''' Recomputed on every LoadTheForm call from whether the cached definition table has a row.
    ''' </summary>
    Friend _BlnAdding As Boolean = False
    '
    Private oVDS As EHVendorDataClass
    ''' <summary>
    ''' Dataset returned by GetHL7DataTypeFromCache. LoadTheForm reads its HL7_DATATYPEDEFINITIONS
    ''' and HL7_DATATYPECOMPONENTS tables.
    ''' </summary>
    Private oDataType As DataSet
    '
    Friend Property Website As String = ""

    ''' <summary>
    ''' Builds the empty four-column table the grid binds to. Its column names match those copied
    ''' from HL7_DATATYPECOMPONENTS in LoadTheForm and read back from the grid in SaveTheDataType.
    ''' The default view is sorted by component number. Returns Nothing if construction throws.
    ''' </summary>
    Private Function BlankDataTypeTable() As DataTable
        Try
            Dim im As New DataTable
            Dim col As DataColumn
            '
            col = New DataColumn("COMPONENT", GetType(Int32))
            im.Columns.Add(col)
            col = New DataColumn("DESCRIPTION", GetType(String))
            im.Columns.Add(col)
            col = New DataColumn("COMPONENTTYPE", GetType(String))
            im.Columns.Add(col)
            col = New DataColumn("ITEMGUID", GetType(String))
            im.Columns.Add(col)
            '
            im.DefaultView.Sort = "COMPONENT"
            Return im
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Handles a click in a COMPONENTTYPE cell by opening frmChooseDataType, preselected with the
    ''' cell's type when the cache knows it and blank otherwise, then writing the chosen type into
    ''' the clicked cell. A chosen type with more than one component asks for confirmation first.
    ''' Save is enabled only when the choice differs, ignoring case, from the current cell value.
    ''' </summary>
    Private Sub ShowDataType2(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim strDataType As String = ""
            Dim iCount As Int32
            With DG1
                ' Appending "" turns a DBNull cell into an empty string before the cache lookup.
                strDataType = .Rows(e.RowIndex).Cells("COMPONENTTYPE").Value & ""
                '
                Dim wDataTypes As DataSet = oVDS.GetHL7DataTypeFromCache(strDataType)
                '
                If wDataTypes Is Nothing Then Exit Sub
                '
                If wDataTypes.Tables.Count > 0 Then
                    Dim cdt As New frmChooseDataType
                    Dim cSel As New UISelection()
                    '
                    cSel.Item("VENDORNAME") = _StrVendorName
                    cSel.Item("VENDORPATH") = _StrVendorPath
                    cSel.Item("VENDORVERSION") = _StrVendorVersion
                    cSel.Item("DATATYPE") = strDataType.ToUpper
                    ' Preselects the description from the first definition row of the current
                    ' type.
                    cSel.Item("DATATYPEDESCRIPTION") = wDataTypes.Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("DESCRIPTION") & ""
                    '
                    cdt._Selector = cSel
                    cdt._StrVendorName = _StrVendorName
                    cdt._StrVendorPath = _StrVendorPath
                    cdt._StrVendorVersion = _StrVendorVersion

                    ' The chooser's selection is read back from cSel once the modal dialog closes.
                    cSel.HL7DialogResult = cdt.ShowDialog(Me)

                    If cdt.DialogResult <> DialogResult.OK Then
                        Exit Sub
                    End If
                    '
                    'allow the same value to be chosen from the list - users expectations
                    If (.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & "").ToUpper <> cSel.Item("DATATYPE").ToUpper Then

                        ' Make sure that the user knows they are selecting a 'compound' data type
                        ' as the component type instead of an individual component type. Compound data types (like DTN)
                        ' can have components and can themselves be made of components of other more simple data types
                        ' In MC40, the 'UserDefined' data type in the schema is allowed to have components of other
                        ' data types in it, so data types like 'XTN' can have components of 'ST' (and others) in it.

                        If cSel("DATATYPE") <> "*" Then
                            ' Reads the chosen type's MAXCOMPONENTS. For example, a type with 3
                            ' components gives iCount 3 and triggers the prompt, while a simple
                            ' type with 1 is written straight through.
                            iCount = CInt(oVDS.GetHL7DataTypeFromCache(cSel("DATATYPE")).Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("MAXCOMPONENTS"))
                            If iCount > 1 Then ' arbitrary bump to see if we hit a compound data type
                                Select Case MessageBox.Show("The data type you selected for this component (" & cSel("DATATYPE") & ") is " & _
                                                            "a 'compound' data type with " & iCount.ToString & " components of it's own." & DoubleSpace() & _
                                                            "Typically the individual components of a data type use a 'simple' data type " & _
                                                            "(only one component like ST, NM, etc)." & DoubleSpace() & _
                                                            "Are you sure this is the right selection?", "Compound Data Type Selected", _
                                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                                    Case Windows.Forms.DialogResult.No
                                        Exit Sub
                                    Case Else
                                        Exit Select
                                End Select
                            End If
                        End If

                        ' DG1_CellContentClick routes only COMPONENTTYPE clicks here, so this
                        ' always writes the component type column.
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = cSel("DATATYPE")
                        EnableSave()
                    End If
                    ' Returning here keeps the blank chooser below from opening a second time.
                    Return
                End If
                '
                Dim cdt2 As New frmChooseDataType
                Dim cSel2 As New UISelection()
                cSel2.Item("VENDORNAME") = _StrVendorName
                cSel2.Item("VENDORPATH") = _StrVendorPath
                cSel2.Item("VENDORVERSION") = _StrVendorVersion
                cSel2.Item("DATATYPE") = ""
                cSel2.Item("DATATYPEDESCRIPTION") = ""
                '
                cdt2._Selector = cSel2
                cdt2._StrVendorName = _StrVendorName
                cdt2._StrVendorPath = _StrVendorPath
                cdt2._StrVendorVersion = _StrVendorVersion
                cSel2.HL7DialogResult = cdt2.ShowDialog(Me)

                If cdt2.DialogResult <> DialogResult.OK Then
                    Exit Sub
                End If

                '
                'allow the same value to be chosen from the list - users expectations
                If (.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & "").ToUpper <> cSel2.Item("DATATYPE").ToUpper Then
                    '
                    .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = cSel2.Item("DATATYPE")
                    EnableSave()
                End If
                '
                Return
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowDataType()")
        End Try
    End Sub
    '
    Friend Property HelpURL As String = ""

    Private Sub frmAddEditDataType_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadTheForm()
    End Sub
    Private _blnIsLoaded As Boolean = False

    Private _DataTable As DataTable
    ''' <summary>
    ''' Fills the form from the cache. btnLoseChanges also calls it to discard edits, because it
    ''' rebuilds _DataTable from scratch and disables Save and Revert again. _blnIsLoaded stays
    ''' False during the fill, so TextChanged and CellValueChanged events raised by setting fields
    ''' cannot enable Save.
    ''' </summary>
    Private Sub LoadTheForm()
        '
        Try
            '
            _blnIsLoaded = False
            MouseON()
            BtnSave.Enabled = False
            btnLoseChanges.Enabled = False
            _DataTable = BlankDataTypeTable()
            '
            If Len(HelpURL) = 0 Then
                mnuHelp.Visible = False
            Else
                mnuHelp.Visible = True
            End If
            ' New rows come only from btn_AddComponent, which fills in the number, default type
            ' and GUID.
            DG1.AllowUserToAddRows = False
            txtVendorName.Text = _StrVendorName
            ' txtDescription displays the vendor version string, not the data type description.
            txtDescription.Text = _StrVendorVersion

            ' Editing an existing type locks its name, because SaveTheDataType finds the stored
            ' record by that name. Clone is turned off as well.
            If Len(_StrDataType) > 0 Then
                txtDataType.Text = _StrDataType
                txtDataType.ReadOnly = True
                mnuClone.Enabled = False
            End If
            '
            oVDS = New EHVendorDataClass(_StrVendorName, _StrVendorVersion, _StrVendorPath)
            '
            oDataType = oVDS.GetHL7DataTypeFromCache(_StrDataType)
            '
            MouseOff()
            '
            If oDataType Is Nothing Then
                MessageBox.Show("Failed to load datatype: " & oVDS.LastError)
                DisableAll()
                Exit Sub
            Else
                If oDataType.Tables.Count = 0 Then
                    MessageBox.Show("Failed to load datatype: " & oVDS.LastError)
                    DisableAll()
                    Exit Sub
                End If
            End If
            '
            With oDataType
                ' A definition row means editing. No row (for example, when _StrDataType is empty)
                ' means adding: the fields are cleared, a fresh GUID is stored in the name box's
                ' Tag and the base type becomes "User Defined".
                If .Tables("HL7_DATATYPEDEFINITIONS").Rows.Count > 0 Then
                    _BlnAdding = False
                    txtDataTypeDescription.Text = .Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("DESCRIPTION") & ""
                    txtDataType.Tag = .Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("ITEMGUID") & ""
                    txtBaseType.Text = .Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("BASETYPE") & ""
                    txtInstructions.Text = .Tables("HL7_DATATYPEDEFINITIONS").Rows(0)("INSTRUCTIONS") & ""
                Else
                    txtDataType.Tag = System.Guid.NewGuid.ToString()
                    txtBaseType.Text = "User Defined"
                    txtDataType.Text = ""
                    txtDataTypeDescription.Text = ""
                    txtInstructions.Text = ""
                    _BlnAdding = True
                End If
                '
                If .Tables("HL7_DATATYPECOMPONENTS").Rows.Count > 0 Then
                    Dim j As Int32
                    For i As Int32 = 0 To .Tables("HL7_DATATYPECOMPONENTS").Rows.Count - 1
                        Dim im As DataRow
                        im = _DataTable.NewRow
                        ' Copies by column name, so each grid row takes exactly the four columns
                        ' of the blank table from the cached component row.
                        For j = 0 To _DataTable.Columns.Count - 1
                            If _DataTable.Columns(j).ColumnName.ToUpper <> "BTN_DELETE" Then
                                im(j) = .Tables("HL7_DATATYPECOMPONENTS").Rows(i).Item(_DataTable.Columns(j).ColumnName)
                            End If
                        Next
                        _DataTable.Rows.Add(im)
                    Next
                End If
                ' Rebinding replaces whatever the grid showed, including unsaved edits when
                ' reached from btnLoseChanges.
                DG1.DataSource = _DataTable
            End With
            ' Set only at the very end, so an exception during loading leaves Save permanently
            ' disabled for this load.
            _blnIsLoaded = True
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "System Error")
        End Try
    End Sub


    ''' <summary>
    ''' Puts the form into view-only mode when the data type cannot be loaded. Each control is set
    ''' independently, and errors are discarded.
    ''' </summary>
    Private Sub DisableAll()
        Try
            mnuClone.Enabled = False
            btn_AddComponent.Enabled = False
            txtInstructions.ReadOnly = True
            BtnSave.Visible = False
            btnLoseChanges.Visible = False
            txtDataType.ReadOnly = True
            txtBaseType.ReadOnly = True
            txtDataTypeDescription.ReadOnly = True
            DG1.ReadOnly = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MouseON()

        Try
            Cursor = System.Windows.Forms.Cursors.WaitCursor
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' DoEvents lets the cursor change repaint before the following work continues.
    ''' </summary>
    Private Sub MouseOff()
        Try
            Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OpenHelpToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles OpenHelpToolStripMenuItem.Click
        Try
            MouseON()
            OpenAnyFileURL(HelpURL, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub
    ''' <summary>
    ''' Gated by _blnIsLoaded so that LoadTheForm filling fields does not count as a user change.
    ''' BtnSave.Enabled also serves as the unsaved-changes flag that CancelTheForm checks.
    ''' </summary>
    Private Sub EnableSave()
        Try
            If _blnIsLoaded = False Then Exit Sub
            btnLoseChanges.Enabled = True
            BtnSave.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Normalises a newly typed name to trimmed upper case when focus leaves. The comparison avoids
    ''' raising TextChanged when nothing changes. Locked names are left alone.
    ''' </summary>
    Private Sub txtDataType_LostFocus(sender As Object, e As System.EventArgs) Handles txtDataType.LostFocus
        Try
            With txtDataType
                If .ReadOnly = True Then Exit Sub
                Dim m As String = UCase(Trim(.Text))
                If m <> .Text Then .Text = m
            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtDataType_TextChanged(sender As Object, e As System.EventArgs) Handles txtDataType.TextChanged
        Try
            EnableSave()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtDataTypeDescription_TextChanged(sender As Object, e As System.EventArgs) Handles txtDataTypeDescription.TextChanged
        EnableSave()
    End Sub
    ''' <summary>
    ''' Appends a component numbered one past the current view count. For example, with 3 rows the
    ''' new row gets number 4, description "Component #4", default type ST and a fresh GUID.
    ''' </summary>
    Private Sub btn_AddComponent_Click(sender As Object, e As System.EventArgs) Handles btn_AddComponent.Click
        Try
            With _DataTable
                Dim im As DataRow
                im = .NewRow
                im("COMPONENT") = .DefaultView.Count + 1
                im("DESCRIPTION") = "Component #" & (.DefaultView.Count + 1).ToString
                im("COMPONENTTYPE") = "ST"
                im("ITEMGUID") = System.Guid.NewGuid.ToString
                .Rows.Add(im)
            End With
            DG1.DataSource = _DataTable
            ' Selects the last grid row so the newly added component is highlighted.
            DG1.Rows(DG1.Rows.Count - 1).Selected = True
            EnableSave()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Adding Component", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches grid clicks: BTN_DELETE removes a row and renumbers the rest, COMPONENTTYPE opens
    ''' the type chooser and any other column is ignored.
    ''' </summary>
    Private Sub DG1_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
        '
        Try
            ' Header row and row-header clicks report negative indexes and are ignored.
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            Dim iCount As Int32
            With DG1
                Select Case .Columns(e.ColumnIndex).Name.ToUpper
                    Case Is = "BTN_DELETE"
                        ' Refuses to remove the only remaining component, matching the
                        ' at-least-one rule in ValidateData.
                        If .Rows.Count <= 1 Then
                            MessageBox.Show("Every HL7 data type must have at least 1 component.", "Cannot delete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        'ask them
                        If MessageBox.Show("Remove component #" & (e.RowIndex + 1).ToString & " from this data type?", "Delete Component", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        DG1.Rows.RemoveAt(e.RowIndex)
                        ' COMPONENT is unlocked briefly so renumbering can write to it. Deleting
                        ' row 2 of 4 leaves numbers 1, 3 and 4, which this loop rewrites to 1, 2
                        ' and 3.
                        DG1.Columns("COMPONENT").ReadOnly = False
                        For iCount = 0 To .Rows.Count - 1
                            .Rows(iCount).Cells("COMPONENT").Value = iCount + 1
                        Next
                        DG1.Columns("COMPONENT").ReadOnly = True
                        EnableSave()
                    Case Is = "COMPONENTTYPE"
                        ShowDataType2(e)
                    Case Else
                End Select
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Data Access Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub DG1_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValueChanged
        Try
            EnableSave()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reverts by reloading everything from the cache through LoadTheForm.
    ''' </summary>
    Private Sub btnLoseChanges_Click(sender As Object, e As System.EventArgs) Handles btnLoseChanges.Click
        Try
            LoadTheForm()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when Save is enabled, meaning there are unsaved edits. Setting
    ''' DialogResult closes the modal form with Cancel.
    ''' </summary>
    Private Sub CancelTheForm()
        Try
            If BtnSave.Enabled = True Then
                If MessageBox.Show("Close this window and lose your changes?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If
            DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR:CancelTheForm()")
        End Try
    End Sub
    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        CancelTheForm()
    End Sub
    ''' <summary>
    ''' Checks, in order, the name (only when the name box is editable, that is, when adding), the
    ''' description, that at least one component exists and that every component has a description.
    ''' It shows a message for the first failure and returns False.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            Dim strData As String = ""
            '
            With txtDataType
                If .ReadOnly = False Then
                    .Text = Trim(.Text)
                    '
                    If Len(.Text) = 0 Then
                        MessageBox.Show("Enter the name of the data type", "Data Error")
                        Return False
                    End If
                    '
                    strData = UCase(AlphaNumformat(txtDataType.Text, ""))
                    If strData <> .Text Then
                        MessageBox.Show("Data type names are alphanumeric and typically should begin with a letter.", "Data Error")
                        Return False
                    End If
                    '
                    With oVDS
                        ' A new name matching any existing HL7TYPE row in the vendor's data types
                        ' is rejected.
                        If .CloneDataTable(oVDS(VDSTableIdentifier.EN_DataTypes), "HL7TYPE = " & SQuote(strData)).Rows.Count > 0 Then
                            MessageBox.Show("The data type you are trying to create (" & strData & ") already exists. If you wish to edit that data type you should close this window and EDIT the properties of the existing version." & DoubleSpace() & _
                                            "Otherwise you will have to select a different name for this data type.", "Data Error")
                            Return False
                        End If
                    End With
                End If
            End With
            '
            With txtDataTypeDescription
                .Text = Trim(.Text)
                If Len(.Text) = 0 Then
                    MessageBox.Show("Enter the description.", "Data Error")
                    Return False
                End If
            End With
            '
            With DG1
                '
                If .Rows.Count = 0 Then
                    MessageBox.Show("All HL7 data types must have at least 1 component!", "Data Error")
                    Return False
                End If
                '
                For i As Int32 = 0 To .Rows.Count - 1
                    strData = Trim(.Rows(i).Cells("DESCRIPTION").Value & "")
                    If Len(strData) = 0 Then
                        MessageBox.Show("All HL7 data type components must have a description!", "Data Error")
                        Return False
                    End If
                Next
            End With
            Return True
            '
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:ValidateData()", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one definition row and one component row per grid row in structure-only clones of the
    ''' live tables. It then removes the existing in-memory entries for the name, copies the staged
    ''' rows into the live tables and writes the whole vendor dataset to disk. Any exception shows a
    ''' message and returns False, which leaves the dialog open.
    ''' </summary>
    Private Function SaveTheDataType() As Boolean
        Try
            Dim tDT As DataTable
            Dim tDTC As DataTable
            '
            tDT = oVDS(VDSTableIdentifier.EN_DataTypes).Clone
            tDTC = oVDS(VDSTableIdentifier.EN_ComponentDataTypes).Clone
            '
            Dim im As DataRow
            im = tDT.NewRow
            '
            If Len(_StrDataType) = 0 Then
                im("Record_ID") = 0
                im("ItemGUID") = System.Guid.NewGuid.ToString()
                im("Notes") = ""
            Else
                Dim oldDT As DataTable = oVDS.CloneDataTable(oVDS(VDSTableIdentifier.EN_DataTypes), "HL7TYPE = " & SQuote(txtDataType.Text.ToUpper))
                If oldDT.Rows.Count > 0 Then
                    im("Record_ID") = oldDT.Rows(0)("Record_ID")
                    im("ItemGUID") = oldDT.Rows(0)("ItemGUID")
                    im("Notes") = oldDT.Rows(0)("Notes")
                End If
            End If
            '
            im("Vendor") = _StrVendorName
            im("Version") = _StrVendorVersion
            '
            Dim ii As Int32
            Dim iur As Int32
            im("HL7Type") = txtDataType.Text.ToUpper
            im("BASETYPE") = txtBaseType.Text
            '
            If DG1.Rows.Count > 1 Then
                im("ALLOWCOMPONENTS") = 1
            Else
                im("ALLOWCOMPONENTS") = 0
            End If
            '
            im("MAXCOMPONENTS") = DG1.Rows.Count
            im("DESCRIPTION") = txtDataTypeDescription.Text
            im("INSTRUCTIONS") = txtInstructions.Text.Trim
            '
            tDT.Rows.Add(im)
            tDT.AcceptChanges()
            '
            'Remove the items from memory and reload the TABLE back into memory
            '
            ii = 0
            With DG1
                For ii = 0 To .Rows.Count - 1
                    Dim imc As DataRow
                    imc = tDTC.NewRow
                    imc("VENDOR") = _StrVendorName
                    imc("VERSION") = _StrVendorVersion
                    imc("HL7TYPE") = txtDataType.Text.ToUpper
                    imc("COMPONENTTYPE") = .Rows(ii).Cells("COMPONENTTYPE").Value
                    ' Component numbers come straight from the grid, where adding and deleting
                    ' keep them sequential from 1.
                    imc("COMPONENT") = .Rows(ii).Cells("COMPONENT").Value
                    imc("DESCRIPTION") = .Rows(ii).Cells("DESCRIPTION").Value
                    imc("ITEMGUID") = .Rows(ii).Cells("ITEMGUID").Value
                    tDTC.Rows.Add(imc)
                Next
            End With
            tDTC.AcceptChanges()
            '
            With oVDS
                ' The type's existing entries are removed before the staged rows are appended, so
                ' an edit replaces the stored rows rather than adding a second set.
                .RemoveDataTypeFromMemory(txtDataType.Text.ToUpper)
                '
                With oVDS(VDSTableIdentifier.EN_DataTypes)
                    For iur = 0 To tDT.Rows.Count - 1
                        Dim itr As DataRow
                        itr = .NewRow
                        ' Copies by column index, which lines up because tDT was cloned from this
                        ' same table.
                        For ii = 0 To tDT.Columns.Count - 1
                            itr(ii) = tDT.Rows(iur)(ii)
                        Next
                        .Rows.Add(itr)
                    Next
                    .AcceptChanges()
                End With
                '
                With oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
                    For iur = 0 To tDTC.Rows.Count - 1
                        Dim itr As DataRow
                        itr = .NewRow
                        For ii = 0 To tDTC.Columns.Count - 1
                            itr(ii) = tDTC.Rows(iur)(ii)
                        Next
                        .Rows.Add(itr)
                    Next
                    .AcceptChanges()
                End With
                '
                'Save the dataset back to the hard drive
                ._HL7VendorDS.WriteXml(.VendorDataSetFileName(.VendorInfo.VendorName, .VendorInfo.VendorVersion), XmlWriteMode.WriteSchema)
                '
            End With

            '
            Return True
            '
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:SaveDataType()", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Validates first and saves second. DialogResult OK and _BlnUpdated are set only when both
    ''' succeed.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As System.EventArgs) Handles BtnSave.Click
        Try
            If ValidateData() = False Then Exit Sub
            If SaveTheDataType() = False Then Exit Sub
            _BlnUpdated = True
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error saving")
        End Try
    End Sub
    Private Sub txtInstructions_TextChanged(sender As Object, e As System.EventArgs) Handles txtInstructions.TextChanged
        EnableSave()
    End Sub
    Private Sub CancelMenuItem1_Click(sender As Object, e As System.EventArgs) Handles CancelMenuItem1.Click
        CancelTheForm()
    End Sub

    ''' <summary>
    ''' Replaces the description, base type, instructions and component list with a copy of another
    ''' type chosen from frmChooseDataType, leaving the name box untouched. An empty selection or
    ''' '*' is refused. Setting the text boxes raises their TextChanged handlers, which enable Save.
    ''' </summary>
    Private Sub mnuClone_Click(sender As Object, e As System.EventArgs) Handles mnuClone.Click
        '
        Try
            Dim cChoose As New frmChooseDataType
            Dim cSel As New UISelection()
            '
            cSel.Item("VENDORPATH") = _StrVendorPath
            cSel.Item("VENDORVERSION") = _StrVendorVersion
            cSel.Item("VENDORNAME") = _StrVendorName
            cSel.Item("DATATYPE") = ""
            cSel.Item("DATATYPEDESCRIPTION") = ""
            '
            cChoose._Selector = cSel
            cChoose._StrVendorName = _StrVendorName
            cChoose._StrVendorPath = _StrVendorPath
            cChoose._StrVendorVersion = _StrVendorVersion
            cSel.HL7DialogResult = cChoose.ShowDialog(Me)

            If cChoose.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
            '
            If Len(cSel("DATATYPE")) = 0 Then Exit Sub
            If cSel("DATATYPE") = "*" Then
                MessageBox.Show("You cannot clone the '*' (Undefined) data type!", "Invalid Selection")
                Exit Sub
            End If
            txtDataTypeDescription.Text = "Clone of [" & cSel("DATATYPE") & "]"
            txtBaseType.Text = "User Defined"
            txtInstructions.Text = "Custom Data Type. Clone of " & cSel("DATATYPE") & " - " & cSel("DATATYPEDESCRIPTION")
            _DataTable = BlankDataTypeTable()
            ' Reads the chosen type's components directly from the vendor's live component table,
            ' filtered by name.
            Dim dv As New DataView()
            dv.Table = oVDS(VDSTableIdentifier.EN_ComponentDataTypes)
            dv.RowFilter = "HL7TYPE = " & SQuote(cSel("DATATYPE"))
            ' Sorting by Component makes the copied rows enter the grid in component order.
            dv.Sort = "Component"
            If dv.Count > 0 Then
                For iR As Int32 = 0 To dv.Count - 1
                    Dim im As DataRow
                    im = _DataTable.NewRow
                    im("COMPONENT") = dv(iR)("COMPONENT")
                    im("DESCRIPTION") = dv(iR)("DESCRIPTION") & ""
                    im("COMPONENTTYPE") = dv(iR)("COMPONENTTYPE")
                    ' Each copied component gets a fresh GUID, so saved rows never reuse the
                    ' source type's component GUIDs.
                    im("ITEMGUID") = System.Guid.NewGuid().ToString()
                    _DataTable.Rows.Add(im)
                Next
                ' AcceptChanges marks the copied rows as unchanged within the grid's table.
                _DataTable.AcceptChanges()
            End If
            DG1.DataSource = _DataTable
        Catch ex As Exception

        End Try
    End Sub

End Class
