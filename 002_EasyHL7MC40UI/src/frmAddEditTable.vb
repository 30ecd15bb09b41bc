' Edits one HL7 code table of a vendor version: its name, its owner and the code/value rows shown
' in grid DG1. The caller fills the public fields (vendor details, access level, table ID, name
' and owner) before showing the form, because Load reads them to check access and to bind DG1 to
' the rows whose TABLEID matches. Adds and deletes change the bound DataTable directly, then flag
' DG1 as dirty and enable Save and Discard. Save hands the work to DG1.SaveZMLFile, copies the
' name and owner back into the public fields and returns DialogResult OK. Discard reloads
' everything from the same sources.
Imports System.Data
Imports ADODB
Imports EasyHL7MC40

Friend Class frmAddEditTable
    ''' <summary>
    ''' Set to True only after SaveZMLFile succeeds, so the caller can tell whether anything was
    ''' written.
    ''' </summary>
    Public blnUpdated As Boolean = False
    Private MyVendor As HL7Vendor = New HL7Vendor
    ''' <summary>
    ''' Set near the start of Load, before the default radio check, so the read-only handler ignores
    ''' earlier events and acts only from then on.
    ''' </summary>
    Private blnIsLoaded As Boolean = False
    Public MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Public strProductName As String = ""
    Public strVendorPath As String = ""
    Public strVendorID As String = ""
    Public strVendorName As String = ""
    Public strVendorVersion As String = ""

    Private oVendorDS As clsVendorReports
 
    ''' <summary>
    ''' Zero means a new table is being added. Any other value is an existing table's ID and also
    ''' becomes the grid filter.
    ''' </summary>
    Public intDefaultTableID As Integer = 0
    Public strTableName As String = ""
    Public strTableGUID As String = ""
    Public strTableOwner As String = ""


    Private Sub frmAddEditTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            txtVendor.Text = strVendorName & " (Version " & strVendorVersion & ")"
            blnIsLoaded = True

            DG1.Dock = DockStyle.Fill
            DG1.AllowUserToAddRows = False

            oVendorDS = New clsVendorReports
            ' If the vendor data fails to initialize, the editing controls are disabled and the
            ' form returns before the grid is ever bound.
            If Not oVendorDS.Initialize(strVendorName, strVendorVersion, strVendorPath) Then
                MessageBox.Show("Error loading data!", "LoadVendor")
                RadioAllowUpdates.Enabled = False
                BtnSave.Enabled = False
                btnLoseChanges.Enabled = False
                Exit Sub
            End If

            ' Adding a table needs AllowEditFull. An existing table still opens without it, but
            ' the allow-updates option stays disabled.
            If intDefaultTableID = 0 Then
                If Not MyAccess.AllowEditFull Then
                    MessageBox.Show("You do not have access to add HL7 tables in this screenflow.", "Access Denied")
                    RadioAllowUpdates.Enabled = False
                    BtnSave.Enabled = False
                    btnLoseChanges.Enabled = False
                    Exit Sub
                Else
                    'this is a new entry. Provide default values
                    ComboBox1.SelectedIndex = 0
                    ' A new table starts in update mode, and disabling RadioReadOnly keeps it from
                    ' being switched to read-only.
                    RadioAllowUpdates.Checked = True
                    RadioReadOnly.Enabled = False
                End If
            Else
                RadioAllowUpdates.Enabled = MyAccess.AllowEditFull
                'this is an update - load existing details
                TextBox1.Text = intDefaultTableID.ToString
                ShowTableNameAndOwner()
            End If
            BtnSave.Enabled = False
            btnLoseChanges.Enabled = False

            With DG1
                .VendorPath = strVendorPath
                .AutoGenerateColumns = False
                .OpenVendor(strVendorName, strVendorVersion)

                .MyTableID = VDSTableIdentifier.EN_TableDetails
                ' Builds a filter such as "TABLEID = 12". For a new table it is "TABLEID = 0".
                .SetDataSource("TABLEID = " & intDefaultTableID.ToString, "HL7Code")

            End With
            ' Repeated after binding, so the form opens with nothing pending to save or discard.
            BtnSave.Enabled = False
            btnLoseChanges.Enabled = False


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Form Load:Error")
        End Try
       
    End Sub

    Private Sub DG1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellContentClick
        Try

            Dim aRow As Integer
            aRow = e.RowIndex

            With DG1
                ' Header and row-header clicks report an index of -1 and are ignored.
                If e.ColumnIndex < 0 Or aRow < 0 Then
                    Exit Sub
                End If

                If .Rows(aRow).IsNewRow Then Exit Sub

                Dim colName As String = .Columns(e.ColumnIndex).Name.ToUpper

                Select Case colName
                    Case "BTN_DELETE"

                        ' The key is read before the row is removed. The clicked grid row's DataRow
                        ' is dropped outright and AcceptChanges leaves no Deleted state, so
                        ' AddDeletedKey is the only record of the delete.
                        Dim sID As String = .Rows(e.RowIndex).Cells(.ZMLKeyField).Value
                        Dim oDT As DataTable
                        oDT = DG1.DataSource

                        .AddDeletedKey(sID)
                        ' The grid row's bound item is a DataRowView, and its underlying DataRow
                        ' is removed from the table.
                        oDT.Rows.Remove(CType(.Rows(e.RowIndex).DataBoundItem, DataRowView).Row)
                        oDT.AcceptChanges()
                        DG1.Refresh()
                        ' IsDirty is set by hand because AcceptChanges has already cleared the row
                        ' states that would otherwise show a change.
                        DG1.IsDirty = True
                        btnLoseChanges.Enabled = True
                        BtnSave.Enabled = True

                End Select

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:DeleteTableEntry")
        End Try
    End Sub

    Private Sub RadioReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioReadOnly.CheckedChanged
        Try
            If Not blnIsLoaded Then Exit Sub
            If RadioReadOnly.Checked Then
                DG1.ReadOnly = True
                DG1.Columns("BTN_DELETE").Visible = False
                PanelAddItems.Visible = False
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True
                ComboBox1.Enabled = False
                ' The net effect of these four lines is that Save and Discard end up hidden in
                ' read-only mode.
                BtnSave.Visible = True
                btnLoseChanges.Visible = True
                BtnSave.Visible = False
                btnLoseChanges.Visible = False

            Else
                DG1.ReadOnly = False
                ' Codes stay read-only while editing. A code can change only by deleting its row
                ' and adding a new one, which goes through the duplicate check.
                DG1.Columns("HL7CODE").ReadOnly = True
                DG1.Columns("BTN_DELETE").Visible = True
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = False
                ComboBox1.Enabled = True

                PanelAddItems.Visible = True
                BtnSave.Visible = True
                btnLoseChanges.Visible = True

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "RadioReadOnly:Checked")
        End Try
    End Sub

    
    


    ''' <summary>
    ''' Compares codes case-insensitively, so "a1" matches an existing "A1". Any exception returns
    ''' True, and btnAddToTable_Click then reports a duplicate and adds nothing.
    ''' </summary>
    Private Function ValueExistsInGrid(ByVal sValue As String) As Boolean
        Try
            With DG1
                If .RowCount = 0 Then Return False

                For i As Integer = 0 To .RowCount - 1

                    ' A null cell value throws here, and the catch block then treats the code as
                    ' present.
                    If .Rows(i).Cells("HL7CODE").Value.ToString.ToUpper = sValue.ToUpper Then Return True

                Next

                Return False
            End With
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "Data Access Error")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Moves the current cell to the first row whose code matches case-insensitively. Any exception
    ''' is swallowed without a message.
    ''' </summary>
    Private Sub SelectCodeInGrid(ByVal svalue As String)
        Try
            With DG1
                If .RowCount = 0 Then Exit Sub

                For i As Integer = 0 To .RowCount
                    If .Rows(i).Cells("HL7CODE").Value.ToString.ToUpper = svalue.ToUpper Then
                        .CurrentCell = .Rows(i).Cells("HL7CODE")
                        Exit Sub
                    End If
                Next
            End With
        Catch ex As Exception
            
        End Try
    End Sub

    Private Sub btnAddToTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddToTable.Click
        Try
            TextBox3.Text = TextBox3.Text.Trim
            TextBox4.Text = TextBox4.Text.Trim

            ' Both fields are trimmed first, so input made only of spaces counts as empty.
            If Len(TextBox3.Text) = 0 Then
                MessageBox.Show("Both CODE and VALUE are required!", "Error")
                Exit Sub
            End If
            If Len(TextBox4.Text) = 0 Then
                MessageBox.Show("Both CODE and VALUE are required!", "Error")
                Exit Sub
            End If

            Dim oDT As DataTable
            oDT = DG1.DataSource

            If ValueExistsInGrid(TextBox3.Text) Then
                MessageBox.Show("The code you entered is already in this table!", "Error")
                Exit Sub
            End If

            Dim r As DataRow
            r = oDT.NewRow()
            r.Item("HL7CODE") = TextBox3.Text
            r.Item("CodeDescription") = TextBox4.Text
            ' New rows get RECORD_ID 0, the current table ID (0 for a new table) and a fresh
            ' upper-case GUID.
            r.Item("RECORD_ID") = 0
            r.Item("VENDOR") = strVendorName
            r.Item("VERSION") = strVendorVersion
            r.Item("TABLEID") = intDefaultTableID
            r.Item("ITEMGUID") = Guid.NewGuid.ToString.ToUpper

            oDT.Rows.Add(r)
            ' AcceptChanges marks the new row Unchanged, so the IsDirty flag set below is what
            ' records the pending save.
            oDT.AcceptChanges()

            DG1.Refresh()
            ' Scrolls to and selects the row just added, using the code before the text boxes are
            ' cleared.
            SelectCodeInGrid(TextBox3.Text)

            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox3.Focus()

            DG1.IsDirty = True
            btnLoseChanges.Enabled = True
            BtnSave.Enabled = True

        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "AddToTable:Error")

        End Try
    End Sub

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

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Try
            BtnSave.Enabled = True
            btnLoseChanges.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Try
            BtnSave.Enabled = True
            btnLoseChanges.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            BtnSave.Enabled = True
            btnLoseChanges.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' If SaveZMLFile fails, the form stays open and shows the grid's LastError. On success, the
    ''' name and owner are copied out before DialogResult OK closes the dialog.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try

            With DG1

                If Not .SaveZMLFile() Then
                    MessageBox.Show(.LastError, "Error Saving")
                    Exit Sub
                End If
                blnUpdated = True

                strTableName = TextBox2.Text
                strTableOwner = ComboBox1.Text

                Me.DialogResult = Windows.Forms.DialogResult.OK
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Saving")

        End Try

    End Sub




    ''' <summary>
    ''' Clears a row error once its cell passes validation. A failure here marks the row "Data
    ''' Error" unless it is the new-row placeholder.
    ''' </summary>
    Private Sub DG1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellValidated
        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

            DG1.Rows(e.RowIndex).ErrorText = ""

        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try
    End Sub

    ''' <summary>
    ''' Matches the column by DataPropertyName rather than by the column's Name. A blank description
    ''' cancels the edit and keeps focus in the cell.
    ''' </summary>
    Private Sub DG1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DG1.CellValidating

        Try
            If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

            With DG1

                Dim colName As String = .Columns(e.ColumnIndex).DataPropertyName.ToUpper

                Select Case colName
                    Case "CODEDESCRIPTION"
                        If Len(e.FormattedValue.ToString) = 0 Then
                            MessageBox.Show("Value cannot be blank!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            e.Cancel = True
                            .Rows(e.RowIndex).ErrorText = "Value cannot be blank"
                        End If

                End Select
            End With

        Catch ex As Exception
            If DG1.Rows(e.RowIndex).IsNewRow Then Exit Sub
            DG1.Rows(e.RowIndex).ErrorText = "Data Error"
        End Try
    End Sub

    Private Sub DG1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DG1.Validating

    End Sub

    ''' <summary>
    ''' Raised by the grid when its data changes, so in-grid edits also make Save and Discard
    ''' available.
    ''' </summary>
    Private Sub DG1_ZMLUpdated() Handles DG1.ZMLUpdated
        Try
            BtnSave.Enabled = True
            btnLoseChanges.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' An owner of "USER", in any letter case, selects index 0. Any other value, such as "System",
    ''' selects index 1.
    ''' </summary>
    Private Sub ShowTableNameAndOwner()
        TextBox2.Text = strTableName
        If strTableOwner.ToUpper = "USER" Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' For a new table, clears the name and resets the owner to index 0. For an existing table,
    ''' restores the stored name and owner. In both cases it rebinds DG1 from the vendor data,
    ''' dropping unsaved grid changes. Errors are ignored.
    ''' </summary>
    Private Sub btnLoseChanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoseChanges.Click
        Try
            If intDefaultTableID = 0 Then
                TextBox2.Text = ""
                ComboBox1.SelectedIndex = 0
            Else
                ShowTableNameAndOwner()
            End If
            BtnSave.Enabled = False
            btnLoseChanges.Enabled = False

            With DG1
                .VendorPath = strVendorPath
                .AutoGenerateColumns = False
                .OpenVendor(strVendorName, strVendorVersion)

                .MyTableID = VDSTableIdentifier.EN_TableDetails
                .SetDataSource("TABLEID = " & intDefaultTableID.ToString, "HL7Code")
            End With
        Catch ex As Exception

        End Try
    End Sub

End Class
