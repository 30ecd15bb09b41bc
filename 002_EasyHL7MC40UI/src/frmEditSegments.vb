''' <summary>
''' Shows one vendor definition's HL7 segments in the DG1 grid and lets the user open a segment's
''' field editor, annotate a segment, add a segment, or delete one. Load activates MyVendor, opens
''' it by strVendorID under strVendorPath, then points DG1 at the same vendor and binds it to its
''' ShadowTable, sorted by SEGMENT. Edits typed into the grid raise ZMLUpdated, which shows BtnSave
''' and btnLoseChanges; those two buttons being visible is the form's only unsaved-changes flag. Add
''' and delete skip the grid, change the dataset tables directly and write the XML file at once, so
''' they refuse or warn while grid edits are pending. Callers must set the public fields before
''' showing the form, because Load reads them.
''' </summary>
Friend Class frmEditSegments
    ''' <summary>
    ''' Set True by save, delete and by child dialogs that report changes, and never reset here, so
    ''' the caller can read it after the form closes.
    ''' </summary>
    Public blnUpdated As Boolean = False
    Private MyVendor As New EasyHL7MC40.HL7Vendor
    ''' <summary>
    ''' Stays False until Load finishes, so RadioReadOnly_CheckedChanged ignores radio events fired
    ''' during setup and after a failed load.
    ''' </summary>
    Private blnIsLoaded As Boolean = False
    ''' <summary>
    ''' AllowEditFull enables the update radio and AllowEditAnnotationsOnly gates annotation; the
    ''' same value is passed on to every child form.
    ''' </summary>
    Public MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Public strProductName As String = ""
    ''' <summary>
    ''' strVendorPath and strVendorID open the vendor; the name and version strings are only passed
    ''' on to child forms, while the header text uses MyVendor's own values.
    ''' </summary>
    Public strVendorPath As String = ""
    Public strVendorID As String = ""
    Public strVendorName As String = ""
    Public strVendorVersion As String = ""
    '**************************************************
    Private Sub MouseON()
        ' Cursor changes swallow their own errors, so showing or clearing the wait cursor never
        ' aborts the caller's work.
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
    '**************************************************
    Private Sub frmEditSegments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Reset first so radio events raised while the grid is being set up do nothing.
            blnIsLoaded = False
            ' Without full edit rights the user cannot switch to updates, so the grid stays
            ' read-only.
            RadioAllowUpdates.Enabled = MyAccess.AllowEditFull

            ' No blank new row in the grid; new segments come only through Button1, which writes
            ' them to the tables.
            DG1.AllowUserToAddRows = False

            MyVendor = New EasyHL7MC40.HL7Vendor
            With MyVendor
                ' Activation and VendorPath must be set before OpenVendor, which looks up
                ' strVendorID under that path.
                .HT__09HTActivate(ActivationKey())
                .VendorPath = strVendorPath

                MouseON()
                ' On failure the form stays open with an empty grid and blnIsLoaded False, so
                ' later radio toggles do nothing.
                If Not .OpenVendor(strVendorID) Then
                    MessageBox.Show("Fatal Error opening vendor definition!", "Error")
                    MouseOff()
                    Return
                End If

                ' The grid opens its own copy of the vendor from MyVendor's path and ID rather
                ' than sharing MyVendor's data.
                LoadDataGrids()

                ' For example, name Lab and version 2.5 show as "Lab (Version 2.5)".
                txtVendorName.Text = .VendorName & " (Version " & .VendorVersion & ")"
                txtDescription.Text = .VendorDescription
                ' Without borders the two text boxes look like labels.
                txtVendorName.BorderStyle = BorderStyle.None
                txtDescription.BorderStyle = BorderStyle.None

            End With
            MouseOff()

            ' Places the cursor on the first row's DESCRIPTION cell; any error here is ignored so
            ' Load still completes.
            With DG1
                Try
                    If .Rows.Count > 0 Then
                        .CurrentCell = .Rows(0).Cells("DESCRIPTION")
                    End If
                Catch ex As Exception

                End Try
            End With
            blnIsLoaded = True

        Catch myERROR As Exception
            MessageBox.Show(myERROR.Message, "Load() Error")
            MouseOff()
        End Try
    End Sub
    '**************************************************
    Private Function LoadDataGrids() As Boolean
        Try
            ' Returns True on every path that does not throw; btnLoseChanges hides its buttons
            ' only on True.
            Dim blnDummy As Boolean = True
            With DG1
                ' Reopening the vendor through the grid is how btnLoseChanges discards unsaved
                ' grid edits.
                .VendorPath = MyVendor.VendorPath
                .OpenVendor(MyVendor.VendorID)
                ' The table ID is set before DataSource so the grid binds its ShadowTable to the
                ' segments table.
                .MyTableID = VDSTableIdentifier.EN_Segments
                .DataSource = .ShadowTable
                .Sort(.Columns("SEGMENT"), System.ComponentModel.ListSortDirection.Ascending)
                ' Read-only follows the radio, so a reload keeps whichever mode the user chose.
                .ReadOnly = RadioReadOnly.Checked
            End With
            Return blnDummy
        Catch myERROR As Exception
            MessageBox.Show(myERROR.Message, "LoadDataGrids.SystemError")
            Return False
        End Try
    End Function
    '**************************************************
    Private Sub RadioReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioReadOnly.CheckedChanged
        Try
            ' Ignored until Load has bound the grid, because the column lookups below need the
            ' columns to exist.
            If Not blnIsLoaded Then Return

            With DG1
                .ReadOnly = RadioReadOnly.Checked
                ' Read-only greys DESCRIPTION and hides both the add button and the delete column;
                ' edit mode restores all three.
                If .ReadOnly Then
                    .Columns("DESCRIPTION").DefaultCellStyle.BackColor = Color.LightGray
                    Button1.Visible = False
                    .Columns("BTN_DELETE").Visible = False
                Else
                    .Columns("DESCRIPTION").DefaultCellStyle.BackColor = Color.White
                    .Columns("BTN_DELETE").Visible = True
                    Button1.Visible = True
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    '**************************************************
    Private Sub RadioAllowUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAllowUpdates.CheckedChanged
        ' Has no load guard; it reads RadioReadOnly rather than its own state, so whichever radio
        ' fires, the grid ends up in the same mode.
        Try
            With DG1
                .ReadOnly = RadioReadOnly.Checked
                If .ReadOnly Then
                    .Columns("DESCRIPTION").DefaultCellStyle.BackColor = Color.LightGray
                Else
                    ' SEGMENT is the key used to find a segment's fields and elements, so only
                    ' DESCRIPTION may be edited in place.
                    .Columns("SEGMENT").ReadOnly = True
                    .Columns("DESCRIPTION").DefaultCellStyle.BackColor = Color.White
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    '**************************************************
    Private Sub DG1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
        Try
            With DG1
                Dim tmpForm As frmEditFields
                Dim strSeg As String = ""
                Dim strDesc As String = ""
                Dim strTmp As String = ""

                ' Header and row-header clicks report an index of -1.
                If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Return

                If .Rows(e.RowIndex).IsNewRow Then Return

                ' Only button columns do anything; clicks on other cells fall through the Select
                ' Case.
                Select Case .Columns(e.ColumnIndex).Name.ToUpper
                    Case "BTN_EDITFIELDS"
                        ' The segment name is the lookup key for the field editor; the description
                        ' is shown only.
                        strSeg = DG1.Rows(e.RowIndex).Cells("SEGMENT").Value.ToString
                        strDesc = DG1.Rows(e.RowIndex).Cells("DESCRIPTION").Value.ToString

                        tmpForm = New frmEditFields
                        tmpForm.strProductName = strProductName
                        tmpForm.MyAccess = MyAccess
                        tmpForm.strVendorName = strVendorName
                        tmpForm.strVendorVersion = strVendorVersion
                        tmpForm.strVendorID = strVendorID
                        tmpForm.strVendorPath = strVendorPath
                        tmpForm.strSegmentDescription = strDesc 'display only!
                        tmpForm.strSegmentName = strSeg 'lookup value!
                        tmpForm.ShowDialog(Me)
                        ' Cancelled or not, a change reported by the field editor is passed up
                        ' through blnUpdated before the form is disposed.
                        If tmpForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                            If tmpForm.blnUpdated Then
                                blnUpdated = True
                            End If
                            tmpForm.Dispose()
                            Return
                        End If
                        If tmpForm.blnUpdated Then
                            blnUpdated = True
                        End If
                        tmpForm.Dispose()
                        tmpForm = Nothing

                    Case "BTN_ANNOTATE"
                        ' Annotating needs both edit mode and the annotation access flag.
                        If RadioReadOnly.Checked Then
                            MessageBox.Show("Data is read-only", "Access Denied")
                            Return
                        End If

                        If Not MyAccess.AllowEditAnnotationsOnly Then
                            ' Names the product in the denial message, or falls back to a generic
                            ' subject when strProductName is empty.
                            If Len(strProductName) > 0 Then
                                strTmp = strProductName & " "
                            Else
                                strTmp = "This application "
                            End If

                            strTmp = strTmp & " has restricted your access and you cannot edit annotations. Contact customer service for further assistance if necessary!"
                            MessageBox.Show(strTmp, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        End If

                        Dim tmpForm3 As New frmEditAnnotationSingle
                        tmpForm3.MyAccess = MyAccess
                        tmpForm3.strProductName = strProductName
                        tmpForm3.strVendorID = strVendorID
                        tmpForm3.strVendorName = strVendorName
                        tmpForm3.strVendorVersion = strVendorVersion
                        tmpForm3.strVendorPath = strVendorPath

                        tmpForm3.intAnnotationType = 0
                        strSeg = DG1.Rows(e.RowIndex).Cells("SEGMENT").Value.ToString
                        strDesc = DG1.Rows(e.RowIndex).Cells("DESCRIPTION").Value.ToString
                        tmpForm3.strSegmentName = strSeg
                        tmpForm3.strSegmentDescription = strDesc
                        ' Concatenating with an empty string turns a null or DBNull note into an
                        ' empty string for the dialog.
                        tmpForm3.strAnnotation = DG1.Rows(e.RowIndex).Cells("NOTES").Value & ""
                        If tmpForm3.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                            If tmpForm3.blnUpdated Then
                                blnUpdated = True
                            End If
                            tmpForm3.Dispose()
                            Return
                        End If

                        If tmpForm3.blnUpdated Then
                            blnUpdated = True
                        End If

                        'update the save datatable value..
                        DG1.Rows(e.RowIndex).Cells("NOTES").Value = tmpForm3.strAnnotation
                        ' Commits the new note so the bound row takes it before HASNOTES is set.
                        DG1.CommitEdit(DataGridViewDataErrorContexts.CurrentCellChange)
                        ' HASNOTES is 1 for any non-empty note and 0 otherwise; CellFormatting
                        ' reads it to colour the SEGMENT cell.
                        If Len(tmpForm3.strAnnotation) > 0 Then
                            DG1.Rows(e.RowIndex).Cells("HASNOTES").Value = 1
                        Else
                            DG1.Rows(e.RowIndex).Cells("HASNOTES").Value = 0
                        End If
                        ' Repaints the SEGMENT cell so CellFormatting applies the new note colour
                        ' at once.
                        DG1.InvalidateCell(DG1.Rows(e.RowIndex).Cells("SEGMENT"))
                        tmpForm3.Dispose()
                        tmpForm3 = Nothing

                    Case "BTN_DELETE"
                        If RadioReadOnly.Checked Then
                            MessageBox.Show("Data is read-only", "Access Denied")
                            Return
                        End If
                        ' Deleting writes the dataset to disk directly, so it is refused while the
                        ' save buttons show pending grid edits.
                        If BtnSave.Visible Then
                            'they need to save the changes
                            strTmp = "Before you can delete a segment you must save your current changes."
                            MessageBox.Show(strTmp, "Save Changes First")
                            Return
                        End If
                        ' Upper-cased so the protected-segment check matches any casing, e.g.
                        ' "pid" becomes "PID".
                        Dim strSegST As String = DG1.Rows(e.RowIndex).Cells("SEGMENT").Value.ToString.ToUpper
                        ' MSH, MSA and PID can never be deleted.
                        If strSegST = "MSH" OrElse strSegST = "MSA" OrElse strSegST = "PID" Then
                            strTmp = "The " & strSegST & " segment is absolutely required and cannot be deleted!"
                            MessageBox.Show(strTmp, "Required Segment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return
                        End If

                        strTmp = "Are you sure you wish to permanently delete the " & strSegST & " segment from this vendor definition? NOTE: This CANNOT be undone." _
                                & Environment.NewLine & Environment.NewLine & "Continue?"
                        If MessageBox.Show(strTmp, "Delete Segment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return

                        ' Only a Yes answer reaches here; blnUpdated is set once the delete has
                        ' been attempted.
                        DeleteASegment(strSegST)
                        blnUpdated = True
                End Select
            End With
        Catch myERROR As Exception
            MessageBox.Show(myERROR.Message, "ERROR")
            MouseOff()
        End Try
    End Sub
    '*******************************************
    Private Sub DeleteASegment(ByVal sName As String)
        Try
            'delete the segment                                                     
            MouseON()

            Dim st As DataTable
            Dim dr() As DataRow
            Dim i As Integer

            ' Element definitions go first, then the segment definition itself.
            st = DG1.MyVendorData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
            ' The name is passed through SQuote to form a quoted literal in the Select filter.
            dr = st.Select("Segment = " & CommonFunctions.SQuote(sName))
            If dr.GetLength(0) > 0 Then
                ' Select returns a separate array, so removing its rows one by one does not skip
                ' any.
                For i = 0 To dr.GetLength(0) - 1
                    st.Rows.Remove(dr(i))
                Next

                ' AcceptChanges leaves the table with no pending deletions before it is written.
                st.AcceptChanges()
            End If

            st = DG1.MyVendorData._HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
            dr = st.Select("Segment = " & CommonFunctions.SQuote(sName))
            If dr.GetLength(0) > 0 Then
                For i = 0 To dr.GetLength(0) - 1
                    st.Rows.Remove(dr(i))
                Next

                st.AcceptChanges()
            End If

            With DG1.MyVendorData
                ' Writes the full dataset with its schema to the file named from the vendor's name
                ' and version.
                ._HL7VendorDS.WriteXml(.VendorDataSetFileName(MyVendor.VendorName, MyVendor.VendorVersion), XmlWriteMode.WriteSchema)
            End With

            With DG1
                ' Rebinding to ShadowTable and re-sorting refreshes the grid after the tables
                ' changed underneath it.
                .DataSource = .ShadowTable
                .Sort(.Columns("SEGMENT"), System.ComponentModel.ListSortDirection.Ascending)
                .ReadOnly = RadioReadOnly.Checked
            End With

            MouseOff()

        Catch myERROR As Exception
            MouseOff()
            MessageBox.Show(myERROR.Message, "DeleteASegment() Error")
        End Try
    End Sub
    '**************************************************
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        Try
            With DG1
                ' Errors, such as a missing HASNOTES column, are swallowed so painting never
                ' fails.
                If .Rows(e.RowIndex).IsNewRow Then Exit Sub

                ' Matches on the bound property name, not the column name, so only the SEGMENT
                ' data column is restyled.
                Select Case .Columns(e.ColumnIndex).DataPropertyName.ToUpper
                    Case "SEGMENT"
                        ' A HASNOTES value of 1 converts to True, giving blue text and an
                        ' aquamarine selection.
                        If .Rows(e.RowIndex).Cells("HASNOTES").Value Then
                            e.CellStyle.ForeColor = Color.Blue
                            e.CellStyle.SelectionBackColor = Color.Aquamarine
                            e.CellStyle.SelectionForeColor = Color.Blue
                        Else
                            e.CellStyle.ForeColor = Color.Black
                            ' Restores the column defaults so the colours reset when a note is
                            ' cleared.
                            e.CellStyle.SelectionBackColor = .Columns(e.ColumnIndex).DefaultCellStyle.SelectionBackColor
                            e.CellStyle.SelectionForeColor = .Columns(e.ColumnIndex).DefaultCellStyle.SelectionForeColor
                        End If
                End Select
            End With
        Catch
        End Try
    End Sub
    '********************************************************
    Private Sub DG1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValidated
        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Return

            ' Clears any error marker once a cell passes validation.
            DG1.Rows(e.RowIndex).ErrorText = ""
        Catch ex As Exception
            ' On an error the row is flagged, except for the uncommitted new row.
            If DG1.Rows(e.RowIndex).IsNewRow Then
                Return
            Else
                DG1.Rows(e.RowIndex).ErrorText = "Data Error"
            End If
        End Try
    End Sub
    '********************************************************
    Private Sub DG1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG1.CellValidating
        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Return
            With DG1
                ' The check uses the bound property name, so it matches the DESCRIPTION data
                ' column whatever the column is called.
                Dim myColName As String = .Columns(e.ColumnIndex).DataPropertyName.ToUpper

                'description must not be blank!
                If myColName = "DESCRIPTION" Then
                    ' A blank formatted value cancels validation, keeping focus in the cell until
                    ' a description is entered.
                    If Len(e.FormattedValue.ToString) = 0 Then
                        MessageBox.Show("Description cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        .Rows(e.RowIndex).ErrorText = "Description cannot be blank"
                    End If
                End If
            End With
        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then
                Return
            Else
                DG1.Rows(e.RowIndex).ErrorText = "Data Error"
            End If
        End Try
    End Sub
    '********************************************************
    Private Sub DG1_ZMLUpdated() Handles DG1.ZMLUpdated
        Try
            ' Showing BtnSave marks unsaved grid edits; delete, add and close all check it.
            If Not BtnSave.Visible Then
                BtnSave.Visible = True
                btnLoseChanges.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    '*******************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'does not use the ZML grid at all
        'just an in-and-out database update routine

        Try
            ' Adds a segment by writing new rows into the dataset tables and the XML file
            ' directly, then rebinding the grid.
            If RadioReadOnly.Checked Then
                MessageBox.Show("Data is read-only", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            With DG1
                ' Unlike delete this only warns; on Yes the save buttons are hidden below, so
                ' pending grid edits are no longer offered for saving.
                If BtnSave.Visible Then
                    'they need to save the changes first
                    If MessageBox.Show("You have made changes to your segments list. You must save or cancel those changes before you add a new segment or they will be lost." _
                               & Environment.NewLine & Environment.NewLine & "Continue?", "WARNING", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return
                End If

                Dim tmpFORM As New frmNewSegment
                tmpFORM.MyVendorObj = MyVendor
                tmpFORM.strProductName = strProductName
                tmpFORM.MyAccess = MyAccess
                ' The new-segment dialog supplies the name, description and GUID used below.
                If tmpFORM.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    tmpFORM.Dispose()
                    Return
                End If

                MouseON()
                BtnSave.Visible = False
                btnLoseChanges.Visible = False

                'add to the HL7 Element Definitions table and the segments datatable(s)            

                Dim dt As DataTable = .MyVendorData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS")
                ' Each new segment gets one element row: field 1, "Set ID", data type SI, length
                ' 4, with a system note, so HASNOTES is 1.
                Dim dr As DataRow = dt.NewRow

                dr("RECORD_ID") = 0
                dr("VENDOR") = MyVendor.VendorName
                dr("VERSION") = MyVendor.VendorVersion
                ' The element row gets its own new upper-case GUID.
                dr("ITEMGUID") = System.Guid.NewGuid.ToString.ToUpper
                dr("SEGMENT") = tmpFORM.strSegmentName
                dr("FIELDNUMBER") = 1
                dr("FIELDLEN") = 4
                dr("HL7DATATYPE") = "SI"
                dr("HASCOMPONENTS") = 0
                dr("MAXCOMPONENTS") = 1
                dr("TABLEID") = 0
                dr("HASNOTES") = 1
                dr("NOTES") = "System generated 1st field for new segment [" & tmpFORM.strSegmentName & "]"
                dr("DESCRIPTION") = "Set ID"
                dr("REQUIRED") = 0
                dr("HL7ITEMNUM") = 0

                dt.Rows.Add(dr)
                ' Each table is committed right after its insert, so the XML write sees plain
                ' rows.
                dt.AcceptChanges()

                dt = .MyVendorData._HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS")
                dr = dt.NewRow

                dr("RECORD_ID") = 0
                ' The segment GUID is upper-cased so the search below can match it against the
                ' grid's ITEMGUID values.
                dr("ITEMGUID") = tmpFORM.strSegmentGUID.ToUpper
                dr("SEGMENT") = tmpFORM.strSegmentName
                dr("DESCRIPTION") = tmpFORM.strSegmentDescription
                dr("VENDOR") = MyVendor.VendorName
                dr("VERSION") = MyVendor.VendorVersion
                dr("HASNOTES") = 0
                dr("NOTES") = ""

                dt.Rows.Add(dr)
                dt.AcceptChanges()

                ' Writes the whole dataset with schema, as DeleteASegment does.
                .MyVendorData._HL7VendorDS.WriteXml(.MyVendorData.VendorDataSetFileName(MyVendor.VendorName, MyVendor.VendorVersion), XmlWriteMode.WriteSchema)

                .DataSource = .ShadowTable
                .Sort(.Columns("SEGMENT"), System.ComponentModel.ListSortDirection.Ascending)
                Dim intX As Integer
                ' Finds the new row by ITEMGUID after re-sorting, selects it and confirms; if no
                ' row matches, no message is shown.
                For intX = 0 To .Rows.Count - 1
                    If .Rows(intX).Cells("ITEMGUID").Value = tmpFORM.strSegmentGUID.ToUpper Then
                        .CurrentCell = .Rows(intX).Cells(0)

                        MouseOff()
                        MessageBox.Show("The new segment was added successfully", "Segment Added")
                        Exit For
                    End If
                Next
                tmpFORM.Dispose()

            End With
            MouseOff()
        Catch myERROR As Exception
            MouseOff()
            MessageBox.Show(myERROR.Message, "System Error")

        End Try
    End Sub
    '*******************************************
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            With DG1
                MouseON()

                ' SaveZMLFile returns False on failure and leaves the reason in LastError; the
                ' save buttons then stay visible.
                If Not .SaveZMLFile() Then
                    MouseOff()
                    MessageBox.Show(.LastError, "ZML Grid Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                MouseOff()
                ' A successful save clears the unsaved-changes state and marks the form as
                ' updated.
                BtnSave.Visible = False
                btnLoseChanges.Visible = False
                blnUpdated = True
            End With
        Catch myERROR As Exception
            MouseOff()
            MessageBox.Show(myERROR.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '*******************************************
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'test only!
        Try
            ' Opens a separate vendor data object by ID and only reports whether its segment table
            ' exists; the grid is not touched.
            Dim oHL7 As New EHVendorDataClass(strVendorPath)

            oHL7.OpenVendorByID(MyVendor.VendorID)

            With oHL7
                If .IsError Then
                    MessageBox.Show(.LastError, "Error 1")
                    Return
                End If

                If ._HL7VendorDS.Tables("HL7_SEGMENTDEFINITIONS") Is Nothing Then
                    MessageBox.Show("oZML Is Nothing!")
                Else
                    MessageBox.Show("Got One")
                End If
            End With

        Catch myERROR As Exception
            MessageBox.Show(myERROR.Message)
        End Try
    End Sub
    '*******************************************
    Private Sub btnLoseChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoseChanges.Click
        Try
            ' Asks before anything is discarded; No leaves the grid and buttons unchanged.
            If MessageBox.Show("Are you sure you want to abandon changes you made?", "Lose Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return

            MouseON()
            With DG1
                ' Reloading through the grid drops unsaved edits, and the buttons are hidden only
                ' if the reload returned True.
                If LoadDataGrids() Then
                    BtnSave.Visible = False
                    btnLoseChanges.Visible = False
                End If
            End With

            MouseOff()
        Catch myERROR As Exception
            MouseOff()
            MessageBox.Show(myERROR.Message, "System Error")
        End Try
    End Sub
    '*******************************************
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            'have we changed anything?
            If BtnSave.Visible Then
                ' With unsaved grid edits the user must confirm before closing.
                If MessageBox.Show("Close the window and abandon your changes?", "Lose changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return
                Else
                    ' Setting DialogResult closes the modal form and returns Cancel; the caller
                    ' reads blnUpdated for changes.
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    'exit form here
                End If
            Else
                'exit form here
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch myERROR As Exception
            MessageBox.Show(myERROR.Message, "Form Close Error")
            ' The form closes even if something above threw.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub
    '*******************************************


End Class
