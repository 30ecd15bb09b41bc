' Shows the fields of one HL7 segment for a vendor in the grid DG1, and lets the user view, add,
' edit, renumber and delete them. The caller sets the public vendor and segment fields, and may
' set MyAccess and MyVendorDS, before showing the form. Load then binds DG1 to the field table,
' filtered to this segment and sorted by field number. Clicks in the data type, table and
' properties columns open report windows or chooser and editor dialogs that write back into the
' grid. Pending changes reveal BtnSave and btnLoseChanges, and their visibility serves as the
' unsaved-changes flag: saving goes through DG1.SaveZMLFile and losing reloads the vendor data.
' Deletes are written at once through the vendor data, so they are refused while other changes are
' pending.
Option Explicit On

Friend Class frmEditFields
    ''' <summary>
    ''' Set to True only after BtnSave writes the file successfully, so the caller can check it
    ''' after the dialog closes.
    ''' </summary>
    Public blnUpdated As Boolean = False
    ''' <summary>
    ''' Makes the Activated handler run its first-cell selection once; Load resets it to False.
    ''' </summary>
    Dim blnIsLoaded As Boolean = False
    ''' <summary>
    ''' Access object shared with the caller and with the child dialogs. Its AllowEditFull gates
    ''' adding and deleting, and DG1_CellContentClick changes it for a while and restores it.
    ''' </summary>
    Public MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    ''' <summary>
    ''' If the caller leaves this Nothing, Load opens its own copy from strVendorPath. Either way it
    ''' is passed on to the field editor and read by ShowDataType2.
    ''' </summary>
    Public MyVendorDS As EHVendorDataClass

    Public strProductName As String = String.Empty
    Public strVendorPath As String = String.Empty
    Public strVendorID As String = String.Empty
    Public strVendorName As String = String.Empty
    Public strVendorVersion As String = String.Empty
    Public strSegmentName As String = String.Empty
    Public strSegmentDescription As String = String.Empty

    ''' <summary>
    ''' Shows the wait cursor during reload and save. Every path that calls it also calls MouseOff,
    ''' including the Catch blocks.
    ''' </summary>
    Private Sub MouseON()
        Try
            Cursor = Cursors.WaitCursor
        Catch ex As Exception

        End Try
    End Sub
    Private Sub MouseOff()
        Try
            Cursor = Cursors.Default
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Activated fires each time the form gets focus, so the guard limits the selection of the
    ''' first row's DESCRIPTION cell to the first activation after Load.
    ''' </summary>
    Private Sub frmEditFields_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            If blnIsLoaded = False Then
                blnIsLoaded = True
                With DG1
                    If .Rows.Count >= 1 Then
                        .CurrentCell = .Rows(0).Cells("DESCRIPTION")
                    End If
                End With
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The grid's vendor data holds a row filter on the element definitions view. Clearing it on
    ''' close means other code using the same DefaultView is not left limited to this segment's
    ''' rows.
    ''' </summary>
    Private Sub frmEditFields_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            DG1.MyVendorData._HL7VendorDS.Tables("HL7_ELEMENTDEFINITIONS").DefaultView.RowFilter = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The public vendor and segment fields must be set before the form is shown, because the
    ''' headers and the filter are built from them here.
    ''' </summary>
    Private Sub frmEditFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            blnIsLoaded = False

            ' Only users with full edit access can switch the form into update mode.
            RadioAllowUpdates.Enabled = MyAccess.AllowEditFull

            txtVendorName.Text = strVendorName & " (Version " & strVendorVersion & ")"
            txtDescription.Text = strSegmentName & " - " & strSegmentDescription
            txtDescription.BorderStyle = BorderStyle.None
            txtVendorName.BorderStyle = BorderStyle.None
            ' Filter expression that limits the field table to the current segment, for example
            ' SEGMENT = 'PID' when SQuote adds single quotes. LoseAllChanges and DeleteAField
            ' build the same expression when they rebind.
            Dim sWC As String = "SEGMENT = " & SQuote(strSegmentName)

            ' If the vendor cannot be opened, the method shows the error and exits before the grid
            ' is bound, so the grid stays empty.
            If MyVendorDS Is Nothing Then
                MyVendorDS = New EHVendorDataClass(strVendorPath)
                MyVendorDS.OpenVendor(strVendorName, strVendorVersion)
                If MyVendorDS.IsError Then
                    MessageBox.Show(MyVendorDS.LastError)
                    Exit Sub
                End If
            End If
            ' The grid opens the vendor on its own through VendorPath and OpenVendor, separately
            ' from MyVendorDS. Saves and deletes go through this grid-owned data.
            With DG1
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .VendorPath = strVendorPath
                .OpenVendor(strVendorName, strVendorVersion)
                .MyTableID = Global.EasyHL7MC40.VDSTableIdentifier.EN_Fields
                ' Binds the grid to the EN_Fields table with the segment filter, ordered by
                ' FieldNumber. The explicit Sort below also makes the grid's sort glyph match that
                ' order.
                .SetDataSource(sWC, "FieldNumber")
                .Sort(.Columns("FIELDNUMBER"), System.ComponentModel.ListSortDirection.Ascending)
                .Dock = DockStyle.Fill
                Application.DoEvents()
            End With


        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "Load Error")
        End Try
    End Sub

    ''' <summary>
    ''' Driven only by RadioAllowUpdates, but it reads RadioReadOnly.Checked to decide the mode.
    ''' </summary>
    Private Sub RadioAllowUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAllowUpdates.CheckedChanged
        Try
            With DG1
                .ReadOnly = RadioReadOnly.Checked
                ' Read-only mode greys every visible column and hides the add button and the
                ' delete column. Update mode shows them again.
                If .ReadOnly Then
                    For i As Integer = 0 To .Columns.Count - 1
                        If .Columns(i).Visible Then .Columns(i).DefaultCellStyle.BackColor = Color.LightGray
                    Next
                    Button1.Visible = False
                    .Columns("BTN_DELETE").Visible = False
                Else
                    .ReadOnly = True
                    .Columns("BTN_DELETE").Visible = True
                    Button1.Visible = True
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Called when the TABLEID cell is clicked. A row with an empty table ID does nothing. In
    ''' read-only mode it shows an RTF report of the table. Otherwise it opens the table chooser
    ''' with the current ID preselected.
    ''' </summary>
    Private Sub ShowHL7Tables(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim strTableID As String = ""
            Dim strBody As String = ""
            Dim HLRuntime As clsVendorReports
            With DG1
                strTableID = CStr(.Rows(e.RowIndex).Cells("TABLEID").Value & "")
                If Len(strTableID) = 0 Then Exit Sub

                If RadioReadOnly.Checked = True Then
                    HLRuntime = New clsVendorReports
                    If Not HLRuntime.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                        MessageBox.Show(HLRuntime.LastError, "Error Generating Report")
                        ' The GoTo jumps to the label at the end of the Try, so report failures
                        ' skip the rest without reaching the Catch.
                        GoTo CleanupAndExit
                    End If
                    strBody = HLRuntime.HL7TableReport(CInt(strTableID))
                    If HLRuntime.IsError Then
                        MessageBox.Show(HLRuntime.LastError, "Error Generating Report")
                        GoTo CleanupAndExit
                    End If
                    HLRuntime.ShowRTFReport(Me, strBody, "HL7 Table Report")
                Else

                    Dim OBJX As New frmChooseTable
                    OBJX.TopMost = Me.TopMost
                    OBJX.blnEnableChoose0 = True
                    OBJX.strProductName = strProductName
                    OBJX.MyAccess = MyAccess
                    OBJX.strVendorName = strVendorName
                    OBJX.strVendorID = strVendorID
                    OBJX.strVendorPath = strVendorPath
                    OBJX.strVendorVersion = strVendorVersion
                    ' CInt here and in HL7TableReport expects a numeric table ID. A non-numeric
                    ' value goes to the Catch and its message box.
                    OBJX.intDefaultTableID = CInt(strTableID)
                    If OBJX.ShowDialog <> DialogResult.OK Then Exit Sub
                    Dim intTab As Integer = OBJX.intDefaultTableID
                    OBJX = Nothing

                    ' The new ID is written back only if it differs as text. For example, a cell
                    ' holding 12 with a chosen table 15 gets 15 and reveals the save buttons,
                    ' while choosing 12 again changes nothing.
                    If CStr(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & "").ToUpper <> intTab.ToString Then
                        .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = intTab
                        ShowSave()
                    End If
                End If
            End With

CleanupAndExit:
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowHL7Tables()")
        End Try
    End Sub

    ''' <summary>
    ''' Called when the HL7DATATYPE cell is clicked. In read-only mode it shows a data type report.
    ''' Otherwise it opens frmChooseDataType through a UISelection and writes the chosen type back
    ''' to the clicked cell.
    ''' </summary>
    Private Sub ShowDataType2(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim strCurrentDataType As String = ""
            Dim strBody As String = ""
            Dim HLRuntime As clsVendorReports
            With DG1
                strCurrentDataType = CStr(.Rows(e.RowIndex).Cells("HL7DATATYPE").Value & "")

                If RadioReadOnly.Checked = True Then
                    HLRuntime = New clsVendorReports
                    If Not HLRuntime.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                        MessageBox.Show(HLRuntime.LastError, "Error Generating Report")
                        GoTo CleanupAndExit
                    End If
                    strBody = HLRuntime.DataTypeReport(strCurrentDataType)
                    If HLRuntime.IsError Then
                        MessageBox.Show(HLRuntime.LastError, "Error Generating Report")
                        GoTo CleanupAndExit
                    End If
                    HLRuntime.ShowRTFReport(Me, strBody, "HL7 Data Type Report")

                Else
                    ' Looks up the current type in the data types table of MyVendorDS to get its
                    ' description, so the chooser opens with both the type and its description
                    ' prefilled.
                    Dim DV As New DataView
                    DV.Table = MyVendorDS(VDSTableIdentifier.EN_DataTypes)
                    DV.RowFilter = "HL7Type = " & SQuote(strCurrentDataType)


                    If DV.Count > 0 Then
                        Dim XFrm As New frmChooseDataType
                        Dim MySelector As New UISelection
                        MySelector("VENDORPATH") = strVendorPath
                        MySelector("VENDORNAME") = strVendorName
                        MySelector("VENDORVERSION") = strVendorVersion
                        MySelector("DATATYPE") = strCurrentDataType
                        MySelector("DATATYPEDESCRIPTION") = CStr(DV.Item(0).Item("DESCRIPTION") & "")
                        XFrm._Selector = MySelector
                        XFrm._StrVendorName = strVendorName
                        XFrm._StrVendorPath = strVendorPath
                        XFrm._StrVendorVersion = strVendorVersion
                        ' The dialog result is stored on the selector as well, but the branch
                        ' below tests XFrm.DialogResult.
                        MySelector.HL7DialogResult = XFrm.ShowDialog(Me)
                        If XFrm.DialogResult <> DialogResult.OK Then Exit Sub
                        ' The comparison ignores case and the stored value is upper-cased, so
                        ' choosing st for a cell holding ST counts as no change.
                        If CStr(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & "").ToUpper <> MySelector("DATATYPE").ToUpper Then
                            .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = MySelector("DATATYPE").ToUpper
                            ShowSave()
                        End If
                    Else
                        ' When the current type is not found, which includes an empty cell, the
                        ' chooser opens with a blank type and description.
                        Dim XFrm As New frmChooseDataType
                        Dim MySelector As New UISelection
                        MySelector("VENDORPATH") = strVendorPath
                        MySelector("VENDORNAME") = strVendorName
                        MySelector("VENDORVERSION") = strVendorVersion
                        MySelector("DATATYPE") = ""
                        MySelector("DATATYPEDESCRIPTION") = ""
                        XFrm._Selector = MySelector
                        XFrm._StrVendorName = strVendorName
                        XFrm._StrVendorPath = strVendorPath
                        XFrm._StrVendorVersion = strVendorVersion
                        XFrm.ShowDialog(Me)
                        If XFrm.DialogResult <> DialogResult.OK Then Exit Sub
                        If CStr(.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & "").ToUpper <> MySelector("DATATYPE").ToUpper Then
                            .Rows(e.RowIndex).Cells(e.ColumnIndex).Value = MySelector("DATATYPE").ToUpper
                            ShowSave()
                        End If
                    End If
                End If
            End With
CleanupAndExit:
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ShowDataType()")
        End Try
    End Sub

    ''' <summary>
    ''' Scans every grid row for the largest FIELDNUMBER. It returns 0 for an empty grid or on any
    ''' error, and both callers treat 0 as "do nothing", so a segment must already have a field
    ''' before one can be added or edited.
    ''' </summary>
    Private Function GetMaxFieldNumber() As Integer
        Try
            Dim intMaxFld As Integer = 0
            With DG1
                For i As Integer = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("FIELDNUMBER").Value > intMaxFld Then intMaxFld = CInt(.Rows(i).Cells("FIELDNUMBER").Value)
                Next
            End With
            Return intMaxFld
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error.GetMaxFieldNumber()")
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Deletes the clicked field straight from the vendor data, not just from the grid. The steps
    ''' run in order: access check, last-field check, pending-changes check, confirmation, then
    ''' delete and rebind.
    ''' </summary>
    Private Sub DeleteAField(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            ' Can't delete the last
            Dim strBody As String = ""

            If Not MyAccess.AllowEditFull Then
                If Len(strProductName) > 0 Then
                    strBody = strProductName & " "
                Else
                    strBody = "This application "
                End If
                strBody += " has restricted your access and you cannot add HL7 fields. Contact customer service for further assistance if necessary!"

                MessageBox.Show(strBody, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim dt1 As DataTable = CType(DG1.DataSource, DataTable)
            Dim drX As DataGridViewRow = DG1.Rows(e.RowIndex)

            With DG1
                ' Keeps at least one field per segment. A segment showing one row cannot lose it.
                If .RowCount <= 1 Then
                    strBody = "Every segment must have at least 1 field."
                    MessageBox.Show(strBody, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' BtnSave being visible means there are unsaved grid edits. The delete is written
                ' to the vendor data immediately and the grid is then rebound, so those edits
                ' would otherwise be silently dropped.
                If BtnSave.Visible = True Then
                    strBody = "You must either 'Save' or 'Lose' your changes before you can delete a field."
                    MessageBox.Show(strBody, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                Dim intFLD As Integer = CInt(.Rows(e.RowIndex).Cells("FIELDNUMBER").Value)
                Dim strDESC As String = CStr(.Rows(e.RowIndex).Cells("DESCRIPTION").Value)
                strBody = "Are you sure you wish to delete Field #" & intFLD.ToString & " (" & strDESC & ")?" & DoubleSpace() & "WARNING: This action cannot be undone!" & DoubleSpace() & "Continue?"

                If MessageBox.Show(strBody, "Delete Field", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub

                With DG1
                    If Not .MyVendorData.DeleteHL7SegmentField(strSegmentName, intFLD) Then
                        MessageBox.Show(.MyVendorData.LastError, "Error Deleting Segment Field")
                        Exit Sub
                    End If

                    ' After the delete, the grid is rebound with the same segment filter so it
                    ' shows the stored rows again.
                    strBody = "SEGMENT = " & SQuote(strSegmentName)
                    .SetDataSource(strBody, "FieldNumber")
                End With
            End With


        Catch ex As Exception
            MessageBox.Show(ex.Message, "DeleteAField:Error")
        End Try

    End Sub
    ''' <summary>
    ''' Routes clicks on grid content by column name. Header clicks (index -1) and the uncommitted
    ''' new row are ignored. The delete, data type, table and properties columns each open their own
    ''' flow.
    ''' </summary>
    Private Sub DG1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
        ' blnSaveAccess holds the caller's AllowEditFull. blnAccessSet records whether it has been
        ' overwritten, so the Catch restores it only when needed.
        Dim blnSaveAccess As Boolean = False
        Dim blnAccessSet As Boolean = False

        Try
            Dim intRow As Integer = e.RowIndex
            With DG1
                If e.ColumnIndex < 0 Or intRow < 0 Then Exit Sub
                If .Rows(intRow).IsNewRow Then Exit Sub
                Select Case .Columns(e.ColumnIndex).Name.ToUpper
                    Case "HL7DATATYPE"
                        ShowDataType2(e)
                    Case "TABLEID"
                        ShowHL7Tables(e)
                    Case "BTN_DELETE"
                        DeleteAField(e)
                    Case "BTN_ANNOTATE"
                        MessageBox.Show("Clicked " & .Columns(e.ColumnIndex).Name)
                    Case "BTN_PROPERTIES"
                        ' The properties editor reads AllowEditFull from the shared MyAccess. It
                        ' is set to the current update-mode choice while the dialog is open and
                        ' restored on cancel, on success and in the Catch.
                        blnSaveAccess = MyAccess.AllowEditFull
                        Dim intMaxF As Integer = GetMaxFieldNumber()
                        If intMaxF = 0 Then Exit Sub
                        MyAccess.AllowEditFull = RadioAllowUpdates.Checked
                        blnAccessSet = True
                        Dim XFrm03 As New frmAddEditField
                        XFrm03.MyAccess = MyAccess
                        XFrm03.MyVendorDS = MyVendorDS

                        XFrm03.blnDefaultUpdate = RadioAllowUpdates.Checked
                        XFrm03.strProductName = strProductName
                        XFrm03.strVendorName = strVendorName
                        XFrm03.strVendorVersion = strVendorVersion
                        XFrm03.strSegmentDescription = strSegmentDescription
                        XFrm03.strSegmentName = strSegmentName
                        XFrm03.strVendorPath = strVendorPath

                        ' Copies the clicked row into the editor. A Nothing or DBNull value in the
                        ' integer columns makes CInt throw, which lands in the Catch with the
                        ' access level restored.
                        XFrm03.strFieldGUID = CStr(DG1.Rows(e.RowIndex).Cells("ITEMGUID").Value)
                        XFrm03.blnRequired = ToBoolean(DG1.Rows(e.RowIndex).Cells("REQUIRED").Value)
                        XFrm03.intTableID = CInt(DG1.Rows(e.RowIndex).Cells("TABLEID").Value)
                        XFrm03.strFieldDataType = CStr(DG1.Rows(e.RowIndex).Cells("HL7DATATYPE").Value & "")
                        XFrm03.intMaxFieldLength = CInt(DG1.Rows(e.RowIndex).Cells("FIELDLEN").Value)
                        XFrm03.intMaxFieldLength = CInt(DG1.Rows(e.RowIndex).Cells("FIELDLEN").Value)

                        XFrm03.intMaxComponents = CInt(DG1.Rows(e.RowIndex).Cells("MAXCOMPONENTS").Value)
                        XFrm03.intFieldNumber = CInt(DG1.Rows(e.RowIndex).Cells("FIELDNUMBER").Value)
                        XFrm03.strFieldDescription = CStr(DG1.Rows(e.RowIndex).Cells("DESCRIPTION").Value & "")
                        XFrm03.strFieldDefault = CStr(DG1.Rows(e.RowIndex).Cells("DEFAULTVALUE").Value & "")
                        XFrm03.strFieldAnnotation = CStr(DG1.Rows(e.RowIndex).Cells("NOTES").Value & "")

                        ' The editor receives the current highest field number, which is the upper
                        ' bound for moving this field.
                        XFrm03.intMaxFieldNumber = intMaxF
                        If XFrm03.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                            MyAccess.AllowEditFull = blnSaveAccess
                            Exit Sub
                        End If

                        DG1.Rows(e.RowIndex).Cells("DESCRIPTION").Value = XFrm03.strFieldDescription
                        DG1.Rows(e.RowIndex).Cells("MAXCOMPONENTS").Value = XFrm03.intMaxComponents
                        ' HASCOMPONENTS and HASNOTES are kept as 1/0 flags derived from
                        ' MAXCOMPONENTS and NOTES. HASNOTES also drives the blue highlight in
                        ' DG1_CellFormatting.
                        If XFrm03.intMaxComponents > 1 Then
                            DG1.Rows(e.RowIndex).Cells("HASCOMPONENTS").Value = 1
                        Else
                            DG1.Rows(e.RowIndex).Cells("HASCOMPONENTS").Value = 0
                        End If
                        DG1.Rows(e.RowIndex).Cells("HL7DATATYPE").Value = XFrm03.strFieldDataType
                        DG1.Rows(e.RowIndex).Cells("DEFAULTVALUE").Value = XFrm03.strFieldDefault

                        DG1.Rows(e.RowIndex).Cells("TABLEID").Value = XFrm03.intTableID
                        DG1.Rows(e.RowIndex).Cells("NOTES").Value = XFrm03.strFieldAnnotation
                        If Len(XFrm03.strFieldAnnotation) > 0 Then
                            DG1.Rows(e.RowIndex).Cells("HASNOTES").Value = 1
                        Else
                            DG1.Rows(e.RowIndex).Cells("HASNOTES").Value = 0
                        End If

                        DG1.Rows(e.RowIndex).Cells("FIELDLEN").Value = XFrm03.intMaxFieldLength

                        If XFrm03.blnRequired Then
                            DG1.Rows(e.RowIndex).Cells("REQUIRED").Value = 1
                        Else
                            DG1.Rows(e.RowIndex).Cells("REQUIRED").Value = 0
                        End If


                        ' Commits the values written above before the renumbering pass reads
                        ' FIELDNUMBER from the rows.
                        DG1.CommitEdit(DataGridViewDataErrorContexts.Commit)
                        DG1.Refresh()

                        ' If the editor changed this field's number, the other rows are shifted so
                        ' numbers stay contiguous. Only the rows between the old and new positions
                        ' move.
                        If DG1.Rows(e.RowIndex).Cells("FIELDNUMBER").Value <> XFrm03.intFieldNumber Then
                            Dim intXC As Integer = CInt(DG1.Rows(e.RowIndex).Cells("FIELDNUMBER").Value)
                            DG1.Rows(e.RowIndex).Cells("FIELDNUMBER").Value = XFrm03.intFieldNumber
                            Dim ix As Integer = 0
                            Dim lngY As Integer = 0
                            ' Moving up, for example from 5 to 2: the rows numbered 2, 3 and 4
                            ' become 3, 4 and 5. The row equal to the new number is caught by the
                            ' first Case, and the rest of the range by the second.
                            If XFrm03.intFieldNumber < intXC Then
                                ' it moved up - lower
                                For ix = 0 To DG1.RowCount - 1
                                    lngY = CInt(DG1.Rows(ix).Cells("FIELDNUMBER").Value)
                                    If ix <> e.RowIndex Then
                                        ' didn't change the current row
                                        Select Case lngY
                                            Case XFrm03.intFieldNumber
                                                ' bump this one up
                                                DG1.Rows(ix).Cells("FIELDNUMBER").Value += 1
                                            Case Is < intXC
                                                If lngY >= XFrm03.intFieldNumber Then
                                                    ' bump this one up
                                                    DG1.Rows(ix).Cells("FIELDNUMBER").Value += 1
                                                End If
                                        End Select
                                    End If
                                Next
                            Else
                                ' it moved down - higher
                                For ix = 0 To DG1.RowCount - 1
                                    ' Moving down, for example from 2 to 5: the rows numbered 3, 4
                                    ' and 5 become 2, 3 and 4. The edited row itself is skipped by
                                    ' the index check.
                                    lngY = CInt(DG1.Rows(ix).Cells("FIELDNUMBER").Value)
                                    If ix <> e.RowIndex Then
                                        ' didn't change the current row
                                        Select Case lngY
                                            Case XFrm03.intFieldNumber
                                                ' bump this one down
                                                DG1.Rows(ix).Cells("FIELDNUMBER").Value -= 1
                                            Case Is < XFrm03.intFieldNumber
                                                If lngY >= intXC Then
                                                    ' bump this one down
                                                    DG1.Rows(ix).Cells("FIELDNUMBER").Value -= 1
                                                End If
                                        End Select
                                    End If
                                Next
                            End If
                            DG1.Refresh()
                        End If
                        XFrm03 = Nothing
                        MyAccess.AllowEditFull = blnSaveAccess
                    Case Else
                End Select
            End With


        Catch ex As Exception
            ' Restores the caller's access level only if it was overwritten before the failure.
            If blnAccessSet Then MyAccess.AllowEditFull = blnSaveAccess
            MessageBox.Show(ex.Message, "Error updating fields!")
        End Try
    End Sub

    ''' <summary>
    ''' Colours the FIELDNUMBER cell blue, with an aquamarine selection, when the row's HASNOTES
    ''' flag is set. Otherwise it falls back to the column's default selection colours so a row that
    ''' loses its notes is drawn normally again.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        Try
            With DG1
                If .Rows(e.RowIndex).IsNewRow Then
                    'Nothing we can do with an uncommited new row 
                    Exit Sub
                End If
                Select Case .Columns(e.ColumnIndex).DataPropertyName.ToUpper
                    Case "FIELDNUMBER"
                        If CBool(.Rows(e.RowIndex).Cells("HASNOTES").Value) Then
                            e.CellStyle.ForeColor = Color.Blue
                            e.CellStyle.SelectionBackColor = Color.Aquamarine
                            e.CellStyle.SelectionForeColor = Color.Blue
                        Else
                            e.CellStyle.ForeColor = Color.Black
                            e.CellStyle.SelectionBackColor = .Columns(e.ColumnIndex).DefaultCellStyle.SelectionBackColor
                            e.CellStyle.SelectionForeColor = .Columns(e.ColumnIndex).DefaultCellStyle.SelectionForeColor
                        End If
                End Select
            End With


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs after a cell passes validation and clears any error text that CellValidating left on
    ''' the row.
    ''' </summary>
    Private Sub DG1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValidated
        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = ""

        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then
                Exit Sub
            End If
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try

    End Sub


    ''' <summary>
    ''' Rejects a blank DESCRIPTION, and a blank or negative FIELDLEN, by cancelling the event so
    ''' focus stays in the cell. A value that throws during the checks only gets error text and is
    ''' not cancelled.
    ''' </summary>
    Private Sub DG1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG1.CellValidating
        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
            With DG1

                Select Case .Columns(e.ColumnIndex).DataPropertyName.ToUpper
                    Case "REQUIRED"

                    Case "DESCRIPTION"
                        If Len(e.FormattedValue.ToString) = 0 Then
                            MessageBox.Show("Description cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            .Rows(e.RowIndex).ErrorText = "Description cannot be blank"
                        End If

                    Case "FIELDLEN"
                        If Len(e.FormattedValue.ToString) = 0 Then
                            MessageBox.Show("Size cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            .Rows(e.RowIndex).ErrorText = "Size cannot be blank"
                            e.Cancel = True
                            Exit Sub
                        End If
                        ' The text goes through CommonFunctions.Numformat before CInt. A result
                        ' below zero is refused. A result that CInt cannot convert falls to the
                        ' Catch.
                        If CInt(CommonFunctions.Numformat(e.FormattedValue.ToString, "-")) < 0 Then
                            MessageBox.Show("Field Length must be numeric and > 0!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            .Rows(e.RowIndex).ErrorText = "Field Length must be numeric"
                            Exit Sub
                        End If
                End Select
            End With
        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then
                Exit Sub
            End If
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try
    End Sub
    ''' <summary>
    ''' Reveals the save and lose buttons. Their visibility is the form's only unsaved-changes
    ''' marker, checked by DeleteAField.
    ''' </summary>
    Private Sub ShowSave()
        Try
            If BtnSave.Visible = False Then
                BtnSave.Visible = True
                btnLoseChanges.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' DG1 raises ZMLUpdated for changes made inside the grid. Reaching this handler is how edits
    ''' that bypass the dialogs still reveal the save buttons.
    ''' </summary>
    Private Sub DG1_ZMLUpdated() Handles DG1.ZMLUpdated
        Try
            ShowSave()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Throws away grid edits by reloading the vendor data and rebinding with the same segment
    ''' filter and sort as Load. Passing False skips the confirmation.
    ''' </summary>
    Private Sub LoseAllChanges(Optional ByVal blnShowWarning As Boolean = True)
        Try
            Dim strBody As String = "Are you sure you want to abandon changes you made?"
            If blnShowWarning Then
                If MessageBox.Show(strBody, "Lose Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If
            ' Load in the original data
            Dim sWC As String = "SEGMENT = " & SQuote(strSegmentName)
            MouseON()

            With DG1
                ' A failed reload is reported, but the grid is still rebound and the save buttons
                ' hidden.
                If Not .MyVendorData.Reload() Then
                    MessageBox.Show(.MyVendorData.LastError, "Error reloading vendor")
                End If
                .AllowUserToAddRows = False
                .SetDataSource(sWC, "FieldNumber")
                .Sort(.Columns("FIELDNUMBER"), System.ComponentModel.ListSortDirection.Ascending)
                btnLoseChanges.Visible = False
                BtnSave.Visible = False
                MouseOff()
            End With
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "System Error")
        End Try
    End Sub

    Private Sub btnLoseChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoseChanges.Click
        Try
            LoseAllChanges()

        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "System Error")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's data through SaveZMLFile. The buttons stay visible on failure, so the
    ''' changes remain pending and can be retried.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            With DG1
                MouseON()
                If .SaveZMLFile() = False Then
                    MouseOff()
                    MessageBox.Show(.LastError, "ZML Grid Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Tells the caller that something was saved during this session.
                blnUpdated = True
                MouseOff()
                BtnSave.Visible = False
                btnLoseChanges.Visible = False
            End With
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub RadioReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioReadOnly.CheckedChanged

    End Sub

    ''' <summary>
    ''' Adds a new field to the segment. It opens frmAddEditField prefilled with defaults and, on
    ''' OK, inserts a row into the bound DataTable, shifting later fields when the user picked a
    ''' position before the end.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim strBody As String = ""
            If Not MyAccess.AllowEditFull Then
                If Len(strProductName) > 0 Then
                    strBody = strProductName & " "
                Else
                    strBody = "This application "
                End If
                strBody += " has restricted your access and you cannot add HL7 fields. Contact customer service for further assistance if necessary!"

                MessageBox.Show(strBody, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Exit Sub

            End If
            ' The new field defaults to one past the current highest. For example, with fields 1
            ' to 6 the editor opens with number 7 and a maximum of 7. An empty grid returns 0 and
            ' stops here.
            Dim intMaxF As Integer = GetMaxFieldNumber()
            If intMaxF = 0 Then Exit Sub
            intMaxF += 1
            Dim XFrm01 As New frmAddEditField
            XFrm01.blnDefaultUpdate = True
            XFrm01.MyAccess = MyAccess
            XFrm01.strVendorName = strVendorName
            XFrm01.strVendorVersion = strVendorVersion
            XFrm01.strSegmentDescription = strSegmentDescription
            XFrm01.strSegmentName = strSegmentName

            XFrm01.strVendorPath = strVendorPath
            XFrm01.MyVendorDS = MyVendorDS

            ' Defaults for a new field: length 5, type ST, no table, one component, not required.
            XFrm01.intMaxFieldLength = 5
            XFrm01.strFieldAnnotation = ""
            XFrm01.intMaxFieldNumber = intMaxF
            XFrm01.intFieldNumber = intMaxF
            XFrm01.intTableID = 0
            XFrm01.intMaxComponents = 1
            XFrm01.strFieldDataType = "ST"
            XFrm01.strFieldDescription = ""
            XFrm01.strFieldGUID = ""
            XFrm01.strProductName = strProductName
            XFrm01.blnRequired = False
            If XFrm01.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            Dim dt1 As DataTable = CType(DG1.DataSource, DataTable)
            Dim drX As DataRow
            drX = dt1.NewRow
            drX("ITEMGUID") = XFrm01.strFieldGUID
            drX("FIELDNUMBER") = XFrm01.intFieldNumber
            drX("MAXCOMPONENTS") = XFrm01.intMaxComponents
            If XFrm01.intMaxComponents > 1 Then
                drX("HASCOMPONENTS") = 1
            Else
                drX("HASCOMPONENTS") = 0
            End If

            If XFrm01.blnRequired Then
                drX("REQUIRED") = 1
            Else
                drX("REQUIRED") = 0
            End If
            drX("NOTES") = XFrm01.strFieldAnnotation
            If Len(XFrm01.strFieldAnnotation) > 0 Then
                drX("HASNOTES") = 1
            Else
                drX("HASNOTES") = 0
            End If

            drX("FIELDLEN") = XFrm01.intMaxFieldLength

            drX("DESCRIPTION") = XFrm01.strFieldDescription
            drX("HL7DATATYPE") = XFrm01.strFieldDataType
            ' RECORD_ID and HL7ITEMNUM start at 0 for a row that is not yet stored. VENDOR,
            ' VERSION and SEGMENT tie the row to the current vendor and segment.
            drX("RECORD_ID") = 0
            drX("VENDOR") = strVendorName
            drX("VERSION") = strVendorVersion
            drX("HL7ITEMNUM") = 0
            drX("SEGMENT") = strSegmentName
            drX("TABLEID") = XFrm01.intTableID
            drX("DEFAULTVALUE") = XFrm01.strFieldDefault

            ' If we moved a field then adjust all .. this has already been set in the record object.
            If XFrm01.intFieldNumber <> XFrm01.intMaxFieldNumber Then
                Dim ix As Integer = 0
                For ix = 0 To dt1.Rows.Count - 1
                    If String.Compare(CStr(dt1.Rows(ix).Item("SEGMENT") & ""), strSegmentName, True) <> 0 Then Continue For
                    Dim lngY As Integer = CInt(dt1.Rows(ix).Item("FIELDNUMBER"))
                    Select Case lngY
                        Case XFrm01.intFieldNumber
                            ' bump this one up
                            dt1.Rows(ix).Item("FIELDNUMBER") += 1
                        Case Is > XFrm01.intFieldNumber
                            If lngY <= XFrm01.intMaxFieldNumber Then
                                ' bump this one up
                                dt1.Rows(ix).Item("FIELDNUMBER") += 1
                            End If
                    End Select
                Next
            End If
            ' The row is added only after the shift, so it is not caught by the renumbering.
            dt1.Rows.Add(drX)
            ' AcceptChanges marks every row of the table unchanged. The pending state is carried
            ' instead by IsDirty and the visible save buttons set below.
            dt1.AcceptChanges()
            DG1.Refresh()
            BtnSave.Visible = True
            btnLoseChanges.Visible = True
            DG1.IsDirty = True
            XFrm01 = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message, "AddField:Error")
        End Try
    End Sub
End Class
