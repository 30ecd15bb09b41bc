' Provides a modal dialog that adds or edits one field of an HL7 segment definition, fed entirely
' by the Friend fields that must be filled before the form is shown. On load, LoadData copies
' those fields into the controls and builds the extended-properties grid from MyVendorDS. The
' radio buttons then switch the controls between read-only and editable, depending on
' MyAccess.AllowEditFull and blnDefaultUpdate. Each edit handler routes through EnableSave, which
' stays inert until loading finishes. Saving runs ValidateData, which packs the grid into a
' delimited string and writes the control values back into the Friend fields, then closes the
' dialog with OK and leaves the results in those fields.
Imports EasyHL7MC40_UI.modInternalUseOnly

Friend Class frmAddEditField

    ''' <summary>
    ''' When True, and MyAccess.AllowEditFull is also True, the form opens with RadioAllowUpdates
    ''' checked; in every other case it opens read-only.
    ''' </summary>
    Friend blnDefaultUpdate As Boolean = False
    
    ''' <summary>
    ''' Set to True only by BtnSave_Click, and only after ValidateData has succeeded and the Friend
    ''' fields hold the edited values.
    ''' </summary>
    Friend blnUpdated As Boolean = False
    ''' <summary>
    ''' Guards EnableSave, so that control values assigned inside LoadData do not mark the form as
    ''' changed; it is False for the whole time LoadData is filling the controls.
    ''' </summary>
    Private blnIsLoaded As Boolean = False

    
    ''' <summary>
    ''' AllowEditFull decides whether update mode can be chosen at all, and the same access object
    ''' is handed on to frmChooseTable.
    ''' </summary>
    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    
    ''' <summary>
    ''' Must be assigned before the form loads: LoadData, Button3_Click and Button7_Click all use it
    ''' to build grid tables or look up data types.
    ''' </summary>
    Friend MyVendorDS As EHVendorDataClass

    
    Friend strProductName As String = ""
    Friend strVendorPath As String = ""
    Friend strVendorID As String = ""
    Friend strVendorName As String = ""
    Friend strVendorVersion As String = ""
    
    Friend strSegmentName As String = ""
    Friend strSegmentDescription As String = ""
    ''' <summary>
    ''' An empty GUID marks a new field. LoadData then ignores strFieldDefault, and BtnSave_Click
    ''' assigns a fresh upper-case GUID.
    ''' </summary>
    Friend strFieldGUID As String = ""
    Friend strFieldDescription As String = ""
    Friend strFieldAnnotation As String = ""
    Friend strFieldInstruction As String = ""
    Friend strFieldDataType As String = "ST"
    ''' <summary>
    ''' On return this holds the packed extended-properties string built by GatherExtProperties.
    ''' When an existing field is loaded, it is passed to BlankFieldPropertiesDT to prefill the
    ''' grid.
    ''' </summary>
    Friend strFieldDefault As String = ""
    Friend intTableID As Integer = 0
    Friend blnRequired As Boolean = False
    Friend intFieldNumber As Integer = 0
    ''' <summary>
    ''' Sets the upper bound for renumbering and is shown as "of N". A value of 1 makes
    ''' Button1_Click refuse any renumbering.
    ''' </summary>
    Friend intMaxFieldNumber As Integer = 0
    ''' <summary>
    ''' LoadData clamps this into the txtFieldSize range. For example, 0 or a negative value shows
    ''' as the control's Minimum.
    ''' </summary>
    Friend intMaxFieldLength As Integer = 1
    ''' <summary>
    ''' Carried in TextBox3.Tag while editing; ValidateData rejects a component count of 0 or less.
    ''' </summary>
    Friend intMaxComponents As Integer = 0

    Private strZMLFile As String = ""
    Private strFieldsFile As String = ""
    ''' <summary>
    ''' Bound to DG1 and replaced with a fresh blank table whenever the data type changes or the
    ''' properties are cleared.
    ''' </summary>
    Private PropertiesDT As DataTable

    ''' <summary>
    ''' Exceptions from changing the cursor are swallowed, so the cursor helpers never interrupt the
    ''' handler that calls them.
    ''' </summary>
    Private Sub MouseON()
        Try

            Me.Cursor = Cursors.WaitCursor
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MouseOff()
        Try

            Me.Cursor = Cursors.Default
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds every control from the Friend fields. Because ValidateData is the only code that
    ''' overwrites those fields, calling this again (as btnLoseChanges does) discards all unsaved
    ''' edits.
    ''' </summary>
    Private Sub LoadData()
        Try
            blnIsLoaded = False
            ' Both buttons start disabled and are re-enabled only by EnableSave after the first
            ' real edit.
            btnLoseChanges.Enabled = False
            BtnSave.Enabled = False


            ' Assigning a NumericUpDown value outside Minimum..Maximum throws, which would abort
            ' the rest of LoadData, so out-of-range lengths are clamped first.
            If intMaxFieldLength > txtFieldSize.Maximum Then
                txtFieldSize.Value = txtFieldSize.Maximum
            ElseIf intMaxFieldLength <= 0 Then
                txtFieldSize.Value = txtFieldSize.Minimum
            Else
                txtFieldSize.Value = intMaxFieldLength
            End If
            txtVendorName.Text = strVendorName & " (Version " & strVendorVersion & ")"
            txtDescription.Text = strSegmentName & " - " & strSegmentDescription
            txtDescription.BorderStyle = BorderStyle.None
            txtVendorName.BorderStyle = BorderStyle.None
            Label9.Text = "of " & intMaxFieldNumber.ToString
            TextBox2.Text = intFieldNumber.ToString
            TextBox1.Text = strFieldDescription
            TextBox3.Text = strFieldDataType
            ' The Tag carries the component count alongside the data type name, so ValidateData
            ' and Button3_Click can read and replace the two together.
            TextBox3.Tag = intMaxComponents.ToString
            RichTextBox1.Text = strFieldAnnotation
            TextBox4.Text = intTableID.ToString
            TextBox5.Text = strFieldDefault
            CheckBox1.Checked = blnRequired


            ' A new field gets an empty properties grid for its type; an existing field passes its
            ' packed default string so the grid shows its saved values.
            If Len(strFieldGUID) = 0 Then
                PropertiesDT = MyVendorDS.BlankFieldPropertiesDT(strFieldDataType, "")
            Else
                PropertiesDT = MyVendorDS.BlankFieldPropertiesDT(strFieldDataType, strFieldDefault)
            End If
            ' When BlankFieldPropertiesDT reports an error, DG1 keeps whatever data source it had
            ' before.
            If MyVendorDS.IsError Then
                MessageBox.Show(MyVendorDS.LastError, "Error Loading Field Properties")

            Else
                DG1.DataSource = PropertiesDT

            End If

            ' Reached only when nothing above threw; after an exception blnIsLoaded stays False
            ' and EnableSave never enables saving.
            blnIsLoaded = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadData() - System Error")

        End Try
    End Sub

    ''' <summary>
    ''' LoadData runs before a radio button is checked because checking one raises
    ''' RadioReadOnly_CheckedChanged, which configures the DG1 columns and therefore needs the grid
    ''' already bound.
    ''' </summary>
    Private Sub frmAddEditField_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            blnIsLoaded = False
            RadioAllowUpdates.Enabled = MyAccess.AllowEditFull

            LoadData()
            If MyAccess.AllowEditFull And blnDefaultUpdate = True Then
                RadioAllowUpdates.Checked = True
            Else
                RadioReadOnly.Checked = True
                If Not MyAccess.AllowEditFull Then
                    RadioAllowUpdates.Enabled = False
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles both directions, because checking RadioAllowUpdates unchecks RadioReadOnly and
    ''' raises this same event. The checked branch locks everything and exits early; the
    ''' fall-through branch unlocks editing.
    ''' </summary>
    Private Sub RadioReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioReadOnly.CheckedChanged
        Try

            If RadioReadOnly.Checked = True Then

                Button7.Visible = False

                Button5.Enabled = False
                Button6.Enabled = False
                txtFieldSize.Enabled = False
                CheckBox1.Enabled = False
                Button1.Enabled = False
                TextBox1.ReadOnly = True
                TextBox5.ReadOnly = True
                RichTextBox1.ReadOnly = True
                RichTextBox1.BackColor = Me.BackColor

                Button3.Text = "Properties"
                Button4.Text = "Properties"
                BtnSave.Visible = False
                btnLoseChanges.Visible = False
                With DG1
                    .DefaultCellStyle.BackColor = Me.BackColor
                    .ReadOnly = True
                End With
                Exit Sub
            End If

            ' The clear-properties button only appears while tab index 1 is showing;
            ' TabControl1_SelectedIndexChanged applies the same rule when the tab changes.
            If TabControl1.SelectedIndex = 1 Then
                Button7.Visible = True
                Button7.Enabled = RadioAllowUpdates.Checked
            Else
                Button7.Visible = False
            End If

            Button5.Enabled = True
            Button6.Enabled = True
            txtFieldSize.Enabled = True
            CheckBox1.Enabled = True
            Button1.Enabled = True
            TextBox1.ReadOnly = False
            TextBox5.ReadOnly = False
            RichTextBox1.ReadOnly = False
            RichTextBox1.BackColor = Color.White
            
            Button3.Text = "Click to change"
            Button4.Text = "Click to change"
            BtnSave.Visible = True
            btnLoseChanges.Visible = True
            With DG1
                .ReadOnly = False
                .DefaultCellStyle.BackColor = Color.White
                ' The component identity columns stay read-only and greyed even in update mode, so
                ' only the property columns can be edited. These column names must exist in
                ' PropertiesDT, otherwise the exception is swallowed and the remaining settings
                ' are skipped.
                .Columns.Item("COMPONENT").ReadOnly = True
                .Columns("COMPONENT").DefaultCellStyle.BackColor = Me.BackColor
                .Columns("DESCRIPTION").ReadOnly = True
                .Columns("DESCRIPTION").DefaultCellStyle.BackColor = Me.BackColor
                .Columns("COMPONENTTYPE").ReadOnly = True
                .Columns("COMPONENTTYPE").DefaultCellStyle.BackColor = Me.BackColor
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changes only the number shown in TextBox2; the new value reaches intFieldNumber through
    ''' ValidateData when the field is saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim intCurrent As Integer = CInt(TextBox2.Text)
            If intMaxFieldNumber = 1 Then
                MessageBox.Show("This segment only has 1 field you cannot change the field number!", "Access Denied")
                Exit Sub
            End If
            Dim StrNewNumber As String = InputBox("Enter a field number between 1 and " & intMaxFieldNumber.ToString & " and click 'Ok'. All other fields in the segment will be reordered accordingly.", "Change Field Number", TextBox2.Text)
            StrNewNumber = Trim(StrNewNumber)
            ' InputBox returns an empty string when cancelled, so a blank entry is treated as no
            ' change.
            If Len(StrNewNumber) = 0 Then Exit Sub
            Try
                ' Non-numeric text makes CInt throw and is handled by the inner Catch. CInt rounds
                ' decimal text, so "2.6" becomes 3. With intMaxFieldNumber = 5, an entry of "7" is
                ' rejected by the range check.
                intCurrent = CInt(StrNewNumber)
                If intCurrent < 1 Or intCurrent > intMaxFieldNumber Then
                    MessageBox.Show("You must enter a number between 1 and " & CStr(intMaxFieldNumber), "Error")
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("You must enter a number between 1 and " & CStr(intMaxFieldNumber), "Error")
                Exit Sub
            End Try
            TextBox2.Text = intCurrent.ToString
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Discards edits by reloading the controls from the unchanged Friend fields, which also
    ''' disables both buttons again.
    ''' </summary>
    Private Sub btnLoseChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoseChanges.Click

        Try
            LoadData()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the field size to the control's Maximum and marks the form changed.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            txtFieldSize.Value = txtFieldSize.Maximum
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the field size to the control's Minimum and marks the form changed.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            txtFieldSize.Value = txtFieldSize.Minimum
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub

   
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'determine which data type is selected and then run the report based on the selection and access
        'if the user has read access then show the report which shows what is in the current type
        'if the user has update access then allow them to choose a new type and then reload the screen

        Dim strDataType As String = "" 'disp data type in textbox
        Dim strRpt As String = ""
        Try

            strDataType = TextBox3.Text

            ' In read-only mode the button only displays a report for the current data type and
            ' changes nothing.
            If RadioReadOnly.Checked = True Then
                Dim rpt As New clsVendorReports
                If Not rpt.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                strRpt = rpt.DataTypeReport(strDataType)
                If rpt.IsError = True Then
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                rpt.ShowRTFReport(Me, strRpt, "HL7 Data Type Report")
                Exit Sub
            Else

                'First Check to make sure data type is valid
                Dim dvdt As New DataView
                Dim tmpDesc As String = ""
                dvdt.Table = MyVendorDS(VDSTableIdentifier.EN_DataTypes)
                ' Looks the current type up in the vendor's data-type table; when a row matches,
                ' its description is used to prefill the chooser.
                dvdt.RowFilter = "HL7Type = " & CommonFunctions.SQuote(strDataType)
                If dvdt.Count > 0 Then
                    tmpDesc = CStr(dvdt.Item(0)("Description") & "")
                End If


                Dim mSel As New UISelection


                ' The two branches differ only in whether the chooser opens with the current type
                ' and its description preselected or with both blank.
                If dvdt.Count > 0 Then


                    Dim frmU As New frmChooseDataType
                    'get the data type object
                    mSel("VENDORNAME") = strVendorName
                    mSel("VENDORVERSION") = strVendorVersion
                    mSel("VENDORPATH") = strVendorPath
                    mSel("DATATYPE") = strDataType.ToUpper
                    mSel("DATATYPEDESCRIPTION") = tmpDesc


                    With frmU
                        ._Selector = mSel
                        ._StrVendorName = strVendorName
                        ._StrVendorPath = strVendorPath
                        ._StrVendorVersion = strVendorVersion
                        mSel.HL7DialogResult = .ShowDialog(Me)
                    End With

                    If frmU.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
                Else


                    Dim frmU As New frmChooseDataType

                    'get the data type object
                    mSel("VENDORNAME") = strVendorName
                    mSel("VENDORVERSION") = strVendorVersion
                    mSel("VENDORPATH") = strVendorPath
                    mSel("DATATYPE") = ""
                    mSel("DATATYPEDESCRIPTION") = ""


                    With frmU
                        ._Selector = mSel
                        ._StrVendorName = strVendorName
                        ._StrVendorPath = strVendorPath
                        ._StrVendorVersion = strVendorVersion
                        mSel.HL7DialogResult = .ShowDialog(Me)
                    End With

                    If frmU.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
                End If

                ' "X" means GatherExtProperties has already shown an error, so the handler simply
                ' stops.
                Dim strProp As String = GatherExtProperties()

                If strProp = "X" Then Exit Sub


                ' A non-empty result means at least one row has extended data. The confirmation is
                ' asked before the code compares the old and new types.
                If Len(strProp) > 0 Then
                    strProp = "If you change the HL7 data type for this field you will lose all of the extended properties (default value, etc)." & _
                        CommonFunctions.DoubleSpace & "Continue?"

                    If MessageBox.Show(strProp, "Warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If

                ' The grid is rebuilt only when a different type was chosen; picking the same type
                ' keeps the existing property values.
                If mSel("DATATYPE") <> TextBox3.Text Then
                    'First reload the properties datagrid with blank data for the new data type
                    'this resets all properties related to the original table
                        PropertiesDT = MyVendorDS.BlankFieldPropertiesDT(mSel("DATATYPE"), "")
                        DG1.DataSource = PropertiesDT
                End If

                TextBox3.Text = mSel("DATATYPE")
                ' OBJECTELEMENTS is read from the selection after the chooser returns OK and
                ' becomes the component count checked by ValidateData.
                TextBox3.Tag = mSel("OBJECTELEMENTS").ToString 'this is number of components in data type 
                EnableSave()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowDataType()")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps Button7's visibility in step with the edit mode when the user moves to tab index 1.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try

            If TabControl1.SelectedIndex = 1 Then
                If RadioReadOnly.Checked = True Then
                    Button7.Visible = False
                Else
                    Button7.Visible = True
                    Button7.Enabled = RadioAllowUpdates.Checked
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clicking a COMPONENTTYPE cell shows the report for that component's data type. This works in
    ''' both modes, since the column is always read-only.
    ''' </summary>
    Private Sub DG1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick

        Try
            ' Header clicks arrive with index -1 and are ignored.
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
            Dim StrColName As String = DG1.Columns(e.ColumnIndex).Name.ToUpper
            Dim tmpDataType As String = ""
            If StrColName = "COMPONENTTYPE" Then
                'COMPONENTTYPE click shows the component data type description
                tmpDataType = CStr(DG1.Rows(e.RowIndex).Cells("COMPONENTTYPE").Value)

                Dim strRpt As String = ""

                Dim rpt As New clsVendorReports
                MouseON()
                If Not rpt.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                    ' The wait cursor is cleared on every exit path before a message box appears,
                    ' so it never stays on after an error.
                    MouseOff()
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                strRpt = rpt.DataTypeReport(tmpDataType)
                If rpt.IsError = True Then
                    MouseOff()
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                MouseOff()
                rpt.ShowRTFReport(Me, strRpt, "HL7 Data Type Report")

            End If
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "EP-DataType")
        End Try
    End Sub

    ''' <summary>
    ''' Clears any row error left by a failed validation once the cell has passed CellValidating.
    ''' </summary>
    Private Sub DG1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValidated
        Try

            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = ""


        Catch ex As Exception
            ' The placeholder new row gets no error text.
            If DG1.Rows(e.RowIndex).IsNewRow Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try
    End Sub

    ''' <summary>
    ''' Matches on DataPropertyName rather than the column Name, so the checks follow the
    ''' PropertiesDT column names. Setting e.Cancel keeps the focus in the invalid cell until it is
    ''' corrected.
    ''' </summary>
    Private Sub DG1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG1.CellValidating
        Try

            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            With DG1
                Dim StrColName As String = .Columns(e.ColumnIndex).DataPropertyName.ToUpper
                Select Case StrColName
                    Case Is = "DESCRIPTION"
                        If Len(e.FormattedValue.ToString) = 0 Then
                            MessageBox.Show("Description cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            .Rows(e.RowIndex).ErrorText = "Description cannot be blank"
                        End If
                    Case Is = "MAXLENGTH"
                        If Len(e.FormattedValue.ToString) = 0 Then
                            MessageBox.Show("Size cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            .Rows(e.RowIndex).ErrorText = "Size cannot be blank"
                            e.Cancel = True
                            Exit Sub
                        End If
                        ' The text goes through Numformat and then CInt. Text that cannot be
                        ' converted throws and falls into the Catch, which marks the row without
                        ' cancelling the edit. A value of -1 is rejected below, and 0 is accepted.
                        Dim intMaxLength As Integer = CInt(CommonFunctions.Numformat(e.FormattedValue.ToString, "-"))
                        If intMaxLength < 0 Then
                            MessageBox.Show("Field Length must be numeric and >= 0!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            .Rows(e.RowIndex).ErrorText = "Field Length must be numeric"

                        End If

                End Select
            End With

        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try
    End Sub

    Private Sub DG1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValueChanged
        Try
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Raised when typed text cannot be converted to the bound column's type; cancelling suppresses
    ''' the grid's own exception.
    ''' </summary>
    Private Sub DG1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DG1.DataError
        Try

            MessageBox.Show("Invalid data in " & DG1.Columns(e.ColumnIndex).HeaderText, "Error")
            e.Cancel = True
        Catch ex As Exception

        End Try
    End Sub

    Private Function GatherExtProperties() As String
        'gather the data from the properties datagridview and return a pipe-delimited string
        'it is in the order tableid,required,maxlength,defaultvalue presuming that the field is set for that table. and then places the default value last in case it has a | 

        Try

            ' Output layout is four lists separated by Chr(167), each list joining one column over
            ' all rows with "|". Example: rows with TABLEID 0 and 5, REQUIRED 0 and 1, MAXLENGTH 0
            ' and 10 and defaults "" and "A" give "0|5", Chr(167), "0|1", Chr(167), "0|10",
            ' Chr(167), "|A".
            Dim tmpStr As String = ""
            Dim row As Integer = 0
            With DG1
                Dim strTmp3(.RowCount - 1) As String 'contains the table
                Dim strTmp4(.RowCount - 1) As String
                Dim strTmp5(.RowCount - 1) As String
                Dim strTmp6(.RowCount - 1) As String
                ' A row keeps this True only when Numformat yields "0" for all three numeric cells
                ' and the trimmed default is empty.
                Dim blnAllZero As Boolean = True
                For row = 0 To .RowCount - 1
                    tmpStr = CStr(.Rows(row).Cells("DEFAULTVALUE").Value & "").Trim
                    strTmp3(row) = CommonFunctions.Numformat(CStr(.Rows(row).Cells("TABLEID").Value & ""), "")
                    strTmp4(row) = CommonFunctions.Numformat(CStr(.Rows(row).Cells("REQUIRED").Value & ""), "")
                    strTmp5(row) = CommonFunctions.Numformat(CStr(.Rows(row).Cells("MAXLENGTH").Value & ""), "")
                    strTmp6(row) = tmpStr

                    If Len(tmpStr) > 0 Then blnAllZero = False
                    If strTmp3(row) <> "0" Then blnAllZero = False
                    If strTmp4(row) <> "0" Then blnAllZero = False
                    If strTmp5(row) <> "0" Then blnAllZero = False

                Next row
                ' Returns an empty string when no row carries any data, which callers treat as
                ' having no extended properties to warn about or store.
                If blnAllZero = True Then Return ""
                tmpStr = Join(strTmp3, "|") & Chr(167) & Join(strTmp4, "|") & Chr(167) & Join(strTmp5, "|") & Chr(167) & Join(strTmp6, "|")

            End With
            Return tmpStr

        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "GatherExtendedProperties")
            ' "X" is the failure marker that Button3_Click and ValidateData check for.
            Return "X"
        End Try

    End Function

    Private Function ValidateData() As Boolean
        'validates the data and returns False if it is not valid
        Try
            Dim tmpStr As String = ""

            tmpStr = GatherExtProperties()
            If tmpStr = "X" Then Return False 'error
            ' The packed string must fit in 255 characters; a 256-character result is rejected,
            ' and the message reports its actual length.
            If Len(tmpStr) > 255 Then
                MessageBox.Show("The extended properties for each field are stored in string form which cannot be more than 256 characters in length. You must either remove or shorten some default values to continue. Current length of combined extended properties is " & Len(tmpStr).ToString, "Data Size Exceeded - Extended Properties")

                Return False 'size issue

            End If
            ' TextBox5 receives the packed string even if a later check fails.
            TextBox5.Text = tmpStr

            ' The Tag holds the component count as text. A count of 0 fails here, and a Tag that
            ' cannot be converted throws into the Catch, which also returns False.
            If CInt(TextBox3.Tag) <= 0 Then
                MouseOff()
                MessageBox.Show("Invalid data type", "Data Error")
                Return False
            End If


            If Len(Trim(TextBox1.Text)) = 0 Then
                MouseOff()
                MessageBox.Show("Field description is required", "Data Error")
                Return False
            End If

            ' The Friend fields are written only after the checks above pass, so a rejected save
            ' leaves them intact for btnLoseChanges.
            intFieldNumber = CInt(TextBox2.Text)
            intMaxFieldLength = Convert.ToInt32(txtFieldSize.Value)
            intMaxComponents = CInt(TextBox3.Tag)
            strFieldDataType = TextBox3.Text
            strFieldAnnotation = RTrim(RichTextBox1.Text)
            strFieldDescription = TextBox1.Text.Trim
            strFieldDefault = tmpStr
            blnRequired = CheckBox1.Checked
            intTableID = CInt(TextBox4.Text)

            Return True

        Catch ex As Exception

            MouseOff()
            MessageBox.Show(ex.Message, "ValidateData():Error")

            Return False
        End Try

    End Function
   

    ''' <summary>
    ''' The order matters here: validation first, then a GUID is assigned only to new fields, then
    ''' blnUpdated is set, and finally setting DialogResult closes the modal form with OK.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        Try
            MouseON()
            If ValidateData() = False Then
                MouseOff()
                Exit Sub
            End If
            If Len(strFieldGUID) = 0 Then strFieldGUID = Guid.NewGuid.ToString.ToUpper
            MouseOff()
            blnUpdated = True
            DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid with blank properties for the current data type. Confirmation is asked
    ''' only when there was data to lose, and the form is marked changed only in that case.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try

            Dim strExtProp As String = GatherExtProperties()
            If Len(strExtProp) > 0 Then
                If System.Windows.Forms.MessageBox.Show("Are you sure you wish to remove the extended field properties?", "Clear Extended Properties", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            PropertiesDT = MyVendorDS.BlankFieldPropertiesDT(TextBox3.Text, "")
            DG1.DataSource = PropertiesDT

            If Len(strExtProp) > 0 Then
                EnableSave()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "SystemError")

        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim strTableID As String = ""
            Dim strData As String = ""
            Dim intTable As Integer = 0

            strTableID = TextBox4.Text

            ' In read-only mode a table ID of 0 means no table is linked, so there is nothing to
            ' report.
            If RadioReadOnly.Checked = True Then
                Dim rpt As New clsVendorReports
                If Not rpt.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                intTable = CommonFunctions.ToInteger(strTableID, 0)
                If intTable = 0 Then
                    MessageBox.Show("There is no table associated with this field. To add a table you must enable updates.", "No Table - Data is Readonly")
                    Exit Sub
                End If
                strData = rpt.HL7TableReport(intTable)
                If rpt.IsError = True Then
                    MessageBox.Show(rpt.LastError, "Error Generating Report")
                    Exit Sub
                End If
                rpt.ShowRTFReport(Me, strData, "HL7 Table Report")
                Exit Sub
            Else
                ' In update mode the table chooser opens on the current table ID. After OK, the ID
                ' it returns in intDefaultTableID replaces TextBox4.
                Dim mSel As New UISelection
                intTable = CommonFunctions.ToInteger(strTableID, 0)
                Dim frmU As New frmChooseTable

                'get the data type object
                mSel("VENDORPATH") = strVendorPath
                mSel("VENDORNAME") = strVendorName
                mSel("VENDORVERSION") = strVendorVersion
                ' TABLENAME receives the same ID text as TABLEID.
                mSel("TABLENAME") = strTableID
                mSel("TABLEID") = intTable.ToString

                frmU.MyAccess = MyAccess
                frmU.blnEnableChoose0 = True 'this allows the user to provide a custom value in the top choice of the Table Choices datagrid
                frmU.intDefaultTableID = intTable
                frmU.strVendorName = strVendorName
                frmU.strVendorPath = strVendorPath
                frmU.strVendorVersion = strVendorVersion
                frmU.strVendorID = strVendorID
                mSel.HL7DialogResult = frmU.ShowDialog(Me)
                If frmU.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
                TextBox4.Text = CStr(frmU.intDefaultTableID)
                EnableSave()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowDataType()")

        End Try

    End Sub

    ''' <summary>
    ''' Opens the clicked link through OpenAnyFileURL, with the wait cursor shown while the call
    ''' runs.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        Try
            MouseON()
            CommonFunctions.OpenAnyFileURL(e.LinkText, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub

    ''' <summary>
    ''' Edits to the annotation, the description or the required flag all mark the form changed
    ''' through EnableSave.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        EnableSave()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        EnableSave()
    End Sub

    Private Sub RadioAllowUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAllowUpdates.CheckedChanged
    End Sub

    Private Sub txtFieldSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFieldSize.ValueChanged
        Try
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sole place where the save and discard buttons are enabled. It does nothing while blnIsLoaded
    ''' is False, so values assigned in LoadData do not count as edits. Once enabled, the buttons
    ''' stay on until LoadData disables them again.
    ''' </summary>
    Private Sub EnableSave()
        Try

            If Not blnIsLoaded Then Exit Sub
            btnLoseChanges.Enabled = True
            BtnSave.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        EnableSave()
    End Sub

    
End Class
