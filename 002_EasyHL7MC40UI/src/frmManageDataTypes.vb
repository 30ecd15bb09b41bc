Imports EasyHL7MC40

''' <summary>
''' Lists the data types of the vendor named by the _StrVendor* fields, starting on DefaultType.
''' Add and Edit open frmAddEditDataType; Delete removes the type from the vendor file.
''' ChangesWereMade is True after any saved change.
''' </summary>
Friend Class frmManageDataTypes

    ''' <summary>
    ''' Selected on the first load only. Later reloads select the type just edited, or pass "" after
    ''' a delete.
    ''' </summary>
    Friend DefaultType As String = ""
    ''' <summary>
    ''' WebSite and HelpURL are only passed on to frmAddEditDataType.
    ''' </summary>
    Friend WebSite As String = ""
    Friend HelpURL As String = ""
    Friend _StrVendorName As String = ""
    Friend _StrVendorVersion As String = ""
    Friend _StrVendorPath As String = ""
    ''' <summary>
    ''' Set after a saved edit or a delete. Close returns OK in every case, so callers test this
    ''' flag to decide whether to reload.
    ''' </summary>
    Friend ChangesWereMade As Boolean = False
    Friend LastError As String = ""
    ''' <summary>
    ''' Replaced on every LoadDataTypes call; DeleteDataType works on whichever instance was opened
    ''' last.
    ''' </summary>
    Private oVDS As EHVendorDataClass

    Private Sub frmManageDataTypes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Close stays enabled after a failed load, so the form can still be dismissed.
        If Not LoadDataTypes(DefaultType) Then
            btnAdd.Enabled = False
            btnEdit.Enabled = False
            btnDelete.Enabled = False
            MessageBox.Show(LastError, "Error Loading Data Types")
        End If
    End Sub

    ''' <summary>
    ''' (Re)opens the vendor from disk and fills the list, selecting strSelect. Shows nothing;
    ''' failures go to LastError.
    ''' </summary>
    Friend Function LoadDataTypes(ByVal strSelect As String) As Boolean
        Try
            LastError = ""
            lvTypes.Items.Clear()
            lblVendor.Text = _StrVendorName & " (Version " & _StrVendorVersion & ")"
            oVDS = New EHVendorDataClass(_StrVendorName, _StrVendorVersion, _StrVendorPath)
            If Not oVDS.VendorInfo.blnOpened Then
                LastError = "Error opening vendor: " & oVDS.LastError
                Return False
            End If
            CommonFunctions.SelectListItem(lvTypes, CommonFunctions.FillDataTypeList(lvTypes, oVDS(VDSTableIdentifier.EN_DataTypes), strSelect))
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    Private Function SelectedType() As String
        Dim itm As ListViewItem = CommonFunctions.SelectedListItem(lvTypes)
        ' Returns "" when nothing is selected; callers test Length rather than Nothing.
        If itm Is Nothing Then Return ""
        Return itm.Text
    End Function

    ''' <summary>
    ''' Opens frmAddEditDataType for strDataType ("" = new) and reloads after a save.
    ''' </summary>
    Private Sub EditDataType(ByVal strDataType As String)
        Try
            Dim frm As New frmAddEditDataType
            frm._StrVendorName = _StrVendorName
            frm._StrVendorPath = _StrVendorPath
            frm._StrVendorVersion = _StrVendorVersion
            frm._StrDataType = strDataType
            frm.Website = WebSite
            frm.HelpURL = HelpURL
            frm.TopMost = TopMost
            frm.ShowDialog(Me)
            ' _BlnUpdated is read after the modal dialog closes; without a save, nothing is
            ' reloaded.
            If frm._BlnUpdated Then
                ChangesWereMade = True
                ' A new type has no name until the dialog saves it. The name is read from the
                ' dialog's text box so the reload can select the new type, and this must happen
                ' before Dispose.
                If strDataType.Length = 0 Then strDataType = frm.txtDataType.Text
                LoadDataTypes(strDataType)
            End If
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        EditDataType("")
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' The check matters because EditDataType treats "" as a new type, so Edit with nothing
        ' selected would otherwise open an add dialog.
        If SelectedType().Length = 0 Then
            MessageBox.Show("Please choose a data type.", "Edit Data Type")
            Exit Sub
        End If
        EditDataType(SelectedType())
    End Sub

    Private Sub lvTypes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTypes.DoubleClick
        ' Goes through Edit, so a double-click follows the same enabled state and selection check.
        If btnEdit.Enabled Then btnEdit.PerformClick()
    End Sub

    ''' <summary>
    ''' Removes strDataType and its components from the open vendor and its file, then reloads.
    ''' </summary>
    Friend Function DeleteDataType(ByVal strDataType As String) As Boolean
        Try
            LastError = ""
            ' On failure the list is not reloaded and ChangesWereMade keeps its value.
            If Not oVDS.RemoveDataType(strDataType) Then
                LastError = oVDS.LastError
                Return False
            End If
            ChangesWereMade = True
            ' The deleted type no longer exists, so "" is passed instead of its name.
            LoadDataTypes("")
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim strDataType As String = SelectedType()
        If strDataType.Length = 0 Then
            MessageBox.Show("Please choose a data type.", "Delete Data Type")
            Exit Sub
        End If
        If MessageBox.Show("Delete the data type [" & strDataType & "] from this vendor definition?", "Delete Data Type", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
        If Not DeleteDataType(strDataType) Then
            MessageBox.Show(LastError, "Error Deleting Data Type")
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing returns OK whether or not anything changed.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
