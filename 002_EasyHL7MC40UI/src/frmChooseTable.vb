Imports EasyHL7MC40

''' <summary>
''' Lets the user pick a lookup table of the vendor named by the strVendor* fields, starting on
''' intDefaultTableID. With blnEnableChoose0 the list starts with table 0 (no table). OK sets
''' intDefaultTableID, strTableName and strTableGUID and returns OK. With MyAccess.AllowEditFull,
''' Add and Edit open frmAddEditTable; a save there sets blnUpdated.
''' </summary>
Friend Class frmChooseTable

    ''' <summary>
    ''' When True, LoadTables puts a "0 / (No table)" entry first, and choosing that entry makes
    ''' SaveChoice clear strTableName and strTableGUID.
    ''' </summary>
    Friend blnEnableChoose0 As Boolean = False
    ''' <summary>
    ''' Read at load for AllowEditFull and passed on to frmAddEditTable; when it is Nothing, Add and
    ''' Edit stay hidden.
    ''' </summary>
    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Friend strProductName As String = ""
    Friend strVendorID As String = ""
    Friend strVendorName As String = ""
    Friend strVendorPath As String = ""
    Friend strVendorVersion As String = ""
    ''' <summary>
    ''' Used as the table to select on the first load; after OK it holds the chosen table's ID, or 0
    ''' for the no-table entry.
    ''' </summary>
    Friend intDefaultTableID As Integer = 0
    Friend strTableName As String = ""
    Friend strTableGUID As String = ""
    ''' <summary>
    ''' Set as soon as frmAddEditTable reports a save, even if writing the name afterwards fails, so
    ''' the caller knows the vendor file may have changed.
    ''' </summary>
    Friend blnUpdated As Boolean = False
    Friend LastError As String = ""
    ''' <summary>
    ''' Replaced on every LoadTables and SaveTableName call with an instance read from the vendor
    ''' file.
    ''' </summary>
    Private oVDS As EHVendorDataClass

    Private Sub frmChooseTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnEdit As Boolean = MyAccess IsNot Nothing AndAlso MyAccess.AllowEditFull
        btnAdd.Visible = blnEdit
        btnEdit.Visible = blnEdit
        ' A failed load can leave the list empty or partly filled, so OK, Add and Edit are
        ' disabled and only Cancel can close the form.
        If Not LoadTables(intDefaultTableID) Then
            btnOK.Enabled = False
            btnAdd.Enabled = False
            btnEdit.Enabled = False
            MessageBox.Show(LastError, "Error Loading Tables")
        End If
    End Sub

    ''' <summary>
    ''' (Re)opens the vendor from disk and fills the list, selecting intSelectID. Shows nothing;
    ''' failures go to LastError.
    ''' </summary>
    Friend Function LoadTables(ByVal intSelectID As Integer) As Boolean
        Try
            LastError = ""
            lvTables.Items.Clear()
            lblVendor.Text = strVendorName & " (Version " & strVendorVersion & ")"
            ' Each call creates a new instance, so after frmAddEditTable or SaveTableName has
            ' written the file, the list shows the saved state.
            oVDS = New EHVendorDataClass(strVendorName, strVendorVersion, strVendorPath)
            If Not oVDS.VendorInfo.blnOpened Then
                LastError = "Error opening vendor: " & oVDS.LastError
                Return False
            End If
            Dim dt As DataTable = oVDS(VDSTableIdentifier.EN_TableNames)
            Dim dv As New DataView(dt)
            dv.Sort = "TableID"
            ' SYSUSER is optional. Without it, the fourth sub-item is still added as empty text,
            ' so btnEdit_Click can read SubItems(3) on any entry.
            Dim blnOwner As Boolean = oVDS.DataTableColumnExists(dt, "SYSUSER")
            Dim itmDefault As ListViewItem = Nothing
            lvTables.BeginUpdate()
            ' The no-table entry gets the same three sub-items as a real table, so every entry has
            ' the same column layout.
            If blnEnableChoose0 Then
                Dim itm0 As New ListViewItem("0")
                itm0.SubItems.Add("(No table)")
                itm0.SubItems.Add("")
                itm0.SubItems.Add("")
                lvTables.Items.Add(itm0)
                If intSelectID = 0 Then itmDefault = itm0
            End If
            For i As Integer = 0 To dv.Count - 1
                Dim itm As New ListViewItem(CStr(dv(i)("TABLEID") & ""))
                itm.SubItems.Add(CStr(dv(i)("TABLENAME") & ""))
                itm.SubItems.Add(CStr(dv(i)("ITEMGUID") & ""))
                If blnOwner Then
                    itm.SubItems.Add(CStr(dv(i)("SYSUSER") & ""))
                Else
                    itm.SubItems.Add("")
                End If
                lvTables.Items.Add(itm)
                ' Text that is not a whole number gives -1. With intSelectID 7 the entry "7"
                ' becomes the default. With no match, itmDefault stays Nothing, or stays the
                ' no-table entry when intSelectID is 0.
                If CommonFunctions.ToInteger(itm.Text, -1) = intSelectID Then itmDefault = itm
            Next
            lvTables.EndUpdate()
            CommonFunctions.SelectListItem(lvTables, itmDefault)
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the selected table into intDefaultTableID, strTableName and strTableGUID. False when
    ''' nothing is selected.
    ''' </summary>
    Friend Function SaveChoice() As Boolean
        Try
            If CommonFunctions.SelectedListItem(lvTables) Is Nothing Then
                LastError = "No table selected"
                Return False
            End If
            Dim itm As ListViewItem = CommonFunctions.SelectedListItem(lvTables)
            ' Text that is not a number falls back to 0 and is then handled like the no-table
            ' entry, with the name and GUID cleared.
            intDefaultTableID = CommonFunctions.ToInteger(itm.Text, 0)
            If intDefaultTableID = 0 Then
                strTableName = ""
                strTableGUID = ""
            Else
                strTableName = itm.SubItems(1).Text
                strTableGUID = itm.SubItems(2).Text
            End If
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When SaveChoice fails, DialogResult is left unset, so the form stays open for another
    ''' choice.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveChoice() Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please choose a table.", "Choose Table")
        End If
    End Sub

    Private Sub lvTables_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTables.DoubleClick
        If btnOK.Enabled Then btnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens frmAddEditTable for the given table (0 = new) and reloads after a save.
    ''' </summary>
    Private Sub EditTable(ByVal intTableID As Integer, ByVal strName As String, ByVal strGUID As String, ByVal strOwner As String)
        Try
            Dim frm As New frmAddEditTable
            ' The child copies TopMost so that it is not hidden behind this form when this form is
            ' topmost.
            frm.TopMost = TopMost
            frm.MyAccess = MyAccess
            frm.strProductName = strProductName
            frm.strVendorPath = strVendorPath
            frm.strVendorID = strVendorID
            frm.strVendorName = strVendorName
            frm.strVendorVersion = strVendorVersion
            frm.intDefaultTableID = intTableID
            frm.strTableName = strName
            frm.strTableGUID = strGUID
            frm.strTableOwner = strOwner
            ' The dialog is modal; blnUpdated, strTableName and strTableOwner are read only after
            ' the child closes.
            frm.ShowDialog(Me)
            If frm.blnUpdated Then
                blnUpdated = True
                ' For a new table the returned ID replaces 0, so the reload selects the table just
                ' created. On failure the ID is -1.
                intTableID = SaveTableName(intTableID, frm.strTableName, frm.strTableOwner)
                If intTableID < 0 Then MessageBox.Show(LastError, "Error Saving Table")
                ' The list is reread even after a failed save, so it shows what the file now
                ' holds.
                LoadTables(intTableID)
            End If
            ' ShowDialog does not dispose the form when it closes, so it is disposed here after
            ' its fields have been read.
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the name and owner frmAddEditTable returns into the vendor file's table list; a new
    ''' table (ID 0, whose codes frmAddEditTable saved under ID 0) gets the next free ID first.
    ''' Returns the table's ID, or -1 with LastError set.
    ''' </summary>
    Friend Function SaveTableName(ByVal intTableID As Integer, ByVal strName As String, ByVal strOwner As String) As Integer
        Try
            ' A fresh read picks up what frmAddEditTable wrote, instead of using the instance
            ' loaded before that dialog opened.
            oVDS = New EHVendorDataClass(strVendorName, strVendorVersion, strVendorPath)
            Dim dtNames As DataTable = oVDS(VDSTableIdentifier.EN_TableNames)
            Dim row As DataRow
            If intTableID = 0 Then
                ' The next free ID is the largest ID plus one: IDs 3, 8 and 12 give 13. With no
                ' rows, Compute returns DBNull, Val("") is 0, and the first table gets 1.
                intTableID = CInt(Val(dtNames.Compute("Max(TableID)", "") & "")) + 1
                ' Select returns an array, so changing TableID inside the loop does not disturb
                ' the iteration.
                For Each rowCode As DataRow In oVDS(VDSTableIdentifier.EN_TableDetails).Select("TableID = 0")
                    rowCode("TableID") = intTableID
                Next
                row = dtNames.NewRow
                row("TableID") = intTableID
                row("ItemGUID") = Guid.NewGuid.ToString
                row("Vendor") = strVendorName
                row("Version") = strVendorVersion
                dtNames.Rows.Add(row)
            Else
                ' If no row has this ID, indexing the empty array throws, and the Catch returns
                ' -1.
                row = dtNames.Select("TableID = " & intTableID.ToString)(0)
            End If
            row("TableName") = strName
            ' The owner is stored only when the file has this column, and always in upper case:
            ' "abc" is saved as "ABC".
            If dtNames.Columns.Contains("SysUser") Then row("SysUser") = strOwner.ToUpper
            oVDS._HL7VendorDS.AcceptChanges()
            oVDS._HL7VendorDS.WriteXml(oVDS.VendorDataSetFileName(strVendorName, strVendorVersion), XmlWriteMode.WriteSchema)
            Return intTableID
        Catch ex As Exception
            LastError = ex.Message
            Return -1
        End Try
    End Function

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' An ID of 0 with an empty name, GUID and owner means a new table to both frmAddEditTable
        ' and SaveTableName.
        EditTable(0, "", "", "")
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim itm As ListViewItem = CommonFunctions.SelectedListItem(lvTables)
        ' Rejects both an empty selection and the no-table entry, whose ID converts to 0.
        If itm Is Nothing OrElse CommonFunctions.ToInteger(itm.Text, 0) = 0 Then
            MessageBox.Show("Please choose a table.", "Edit Table")
            Exit Sub
        End If
        With itm
            ' SubItems(3) is the owner column that LoadTables adds to every entry; it is empty
            ' when the file has no SYSUSER column.
            EditTable(CommonFunctions.ToInteger(.Text, 0), .SubItems(1).Text, .SubItems(2).Text, .SubItems(3).Text)
        End With
    End Sub

End Class
