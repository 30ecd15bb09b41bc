Imports EasyHL7MC40

''' <summary>
''' Lists the vendors installed in strVendorPath. For the selected vendor: Properties
''' (frmVendorProperties) and Segments (frmEditSegments) need VendorEditingEnabled, New (a copy,
''' frmNewVendor) needs AllowCreate, Export AllowExport, Delete AllowDelete; Import needs
''' AllowImport; Report (frmReports) VendorReportingEnabled. With a Password on the access level,
''' the buttons wait for it to be entered. blnUpdated is True after any change.
''' </summary>
Friend Class frmManageVendors

    ''' <summary>
    ''' When Nothing, SetAccess disables the action buttons and no password is asked. Otherwise its
    ''' flags decide each button, and its Password gates them all.
    ''' </summary>
    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Friend strProductName As String = ""
    ''' <summary>
    ''' The vendor the caller has open. It is selected at first load, reselected after a delete, and
    ''' refused by DeleteVendor.
    ''' </summary>
    Friend strVendorID As String = ""
    Friend strVendorName As String = ""
    Friend strVendorPath As String = ""
    Friend strVendorVersion As String = ""
    ''' <summary>
    ''' HelpURL goes to frmVendorProperties and frmReports; Website goes only to frmReports.
    ''' </summary>
    Friend HelpURL As String = ""
    Friend Website As String = ""
    Friend AboutString As String = ""
    Friend blnUpdated As Boolean = False
    Friend LastError As String = ""
    ''' <summary>
    ''' A folder-level instance replaced by each LoadVendors call; Import, Export and Delete all
    ''' work through it.
    ''' </summary>
    Private oVDS As EHVendorDataClass

    Private Sub frmManageVendors_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loading comes first, and AndAlso skips the password prompt when the folder failed. The
        ' error box appears after SetAccess, so the buttons are already disabled.
        Dim blnLoaded As Boolean = LoadVendors(strVendorID)
        SetAccess(blnLoaded AndAlso PasswordAccepted())
        If Not blnLoaded Then MessageBox.Show(LastError, "Error Loading Vendors")
    End Sub

    ''' <summary>
    ''' Each button is available only when its MyAccess flag allows it and the folder loaded.
    ''' </summary>
    Friend Sub SetAccess(ByVal blnLoaded As Boolean)
        ' Checking MyAccess for Nothing here lets AndAlso skip every flag read below, so a missing
        ' access object does not throw.
        Dim blnHaveAccess As Boolean = blnLoaded AndAlso MyAccess IsNot Nothing
        btnProperties.Enabled = blnHaveAccess AndAlso MyAccess.VendorEditingEnabled
        btnSegments.Enabled = blnHaveAccess AndAlso MyAccess.VendorEditingEnabled
        btnNew.Enabled = blnHaveAccess AndAlso MyAccess.AllowCreate
        btnImport.Enabled = blnHaveAccess AndAlso MyAccess.AllowImport
        btnExport.Enabled = blnHaveAccess AndAlso MyAccess.AllowExport
        btnDelete.Enabled = blnHaveAccess AndAlso MyAccess.AllowDelete
        btnReport.Enabled = blnHaveAccess AndAlso MyAccess.VendorReportingEnabled
    End Sub

    ''' <summary>
    ''' True when the access level has no password or it has been entered; otherwise asks for it,
    ''' counting the try. A wrong or cancelled answer leaves every button but Close disabled.
    ''' </summary>
    Private Function PasswordAccepted() As Boolean
        ' With no access object or an empty Password, no prompt is shown.
        If MyAccess Is Nothing OrElse Len(MyAccess.Password) = 0 Then Return True
        ' The accepted answer is kept on MyAccess, so a later form given the same access object
        ' does not ask again.
        If MyAccess.UserEnteredPassword = MyAccess.Password Then Return True
        ' A cancelled InputBox returns "", which cannot match here because an empty Password
        ' already returned True above.
        MyAccess.UserEnteredPassword = InputBox("Enter the password for the vendor manager.", "Vendor Manager Password")
        ' The try count lives on the shared access object; this form only increments it.
        MyAccess._PasswordAttempts += 1
        Return MyAccess.UserEnteredPassword = MyAccess.Password
    End Function

    ''' <summary>
    ''' (Re)reads the vendor list of strVendorPath and selects strSelectID. Shows nothing; failures
    ''' go to LastError.
    ''' </summary>
    Friend Function LoadVendors(ByVal strSelectID As String) As Boolean
        Try
            LastError = ""
            lvVendors.Items.Clear()
            txtPath.Text = strVendorPath
            ' Each call creates a new instance, so vendors imported, deleted or created by other
            ' forms appear in the list.
            oVDS = New EHVendorDataClass(strVendorPath)
            If Not oVDS.VerifyDataStore() Then
                LastError = oVDS.LastError
                Return False
            End If
            CommonFunctions.SelectListItem(lvVendors, CommonFunctions.FillVendorList(lvVendors, oVDS.HL7VendorsTable, strSelectID), True)
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The selected list entry, or Nothing after telling the user to choose one.
    ''' </summary>
    Private Function SelectedVendor() As ListViewItem
        ' Callers only check for Nothing, because the message has already been shown.
        Dim itm As ListViewItem = CommonFunctions.SelectedListItem(lvVendors)
        If itm Is Nothing Then MessageBox.Show("Please choose a vendor.", "Vendors")
        Return itm
    End Function

    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            Dim frm As New frmVendorProperties
            frm.TopMost = TopMost
            frm.MyAccess = MyAccess
            frm.strProductName = strProductName
            frm.strVendorPath = strVendorPath
            ' Each list entry carries the vendor ID in Tag, the name as its text, the version in
            ' SubItems(1) and the description in SubItems(2).
            frm.strVendorID = CStr(itm.Tag)
            frm.strVendorName = itm.Text
            frm.strVendorVersion = itm.SubItems(1).Text
            frm.HelpURL = HelpURL
            frm.ShowDialog(Me)
            If frm._BlnUpdated Then
                blnUpdated = True
                ' The list is reloaded with the same ID from Tag, so the edited vendor stays
                ' selected even if its name or version changed.
                LoadVendors(CStr(itm.Tag))
            End If
            ' Disposed only after its _BlnUpdated flag has been read.
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSegments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSegments.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            Dim frm As New frmEditSegments
            frm.TopMost = TopMost
            frm.MyAccess = MyAccess
            frm.strProductName = strProductName
            frm.strVendorPath = strVendorPath
            frm.strVendorID = CStr(itm.Tag)
            frm.strVendorName = itm.Text
            frm.strVendorVersion = itm.SubItems(1).Text
            frm.ShowDialog(Me)
            ' Only the flag is set; the vendor list is not reread.
            If frm.blnUpdated Then blnUpdated = True
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            Dim frm As New frmNewVendor
            frm.TopMost = TopMost
            frm.strVendorPath = strVendorPath
            frm.strVendorID = CStr(itm.Tag)
            frm.strVendorName = itm.Text
            frm.strVendorVersion = itm.SubItems(1).Text
            frm.strVendorDescription = itm.SubItems(2).Text
            ' Success is judged here by DialogResult, not by an updated flag. The list then
            ' selects whatever ID the dialog left in strVendorID.
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                blnUpdated = True
                LoadVendors(frm.strVendorID)
            End If
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Imports a vendor definition file (as written by Export) into strVendorPath and reloads.
    ''' </summary>
    Friend Function ImportVendorFile(ByVal strFileName As String) As Boolean
        Try
            LastError = ""
            ' On failure the list stays as it is and blnUpdated is unchanged.
            If Not oVDS.ImportVendor(strFileName) Then
                LastError = oVDS.LastError
                Return False
            End If
            blnUpdated = True
            ' The imported vendor's ID is not known here, so the reload passes "" as the
            ' selection.
            LoadVendors("")
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Try
            If ImportFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' ImportVendorFile shows nothing itself; this handler reports its LastError.
            If Not ImportVendorFile(ImportFileDialog1.FileName) Then
                MessageBox.Show(LastError, "Error Importing Vendor")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            ' The suggested name is name.version.vDef passed through FileTitleSafeString: vendor
            ' "Lab" version "2.5" starts as "Lab.2.5.vDef".
            ExportFileDialog1.FileName = oVDS.FileTitleSafeString(itm.Text & "." & itm.SubItems(1).Text & ".vDef")
            If ExportFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' The vendor is exported by the ID held in Tag.
            If Not oVDS.ExportVendor(CStr(itm.Tag), ExportFileDialog1.FileName) Then
                MessageBox.Show(oVDS.LastError, "Error Exporting Vendor")
                Exit Sub
            End If
            MessageBox.Show("The vendor definition has been exported to:" & CommonFunctions.DoubleSpace() & _
                            "[" & ExportFileDialog1.FileName & "]", "Export Completed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a vendor and its definition file from strVendorPath, then reloads. The vendor the
    ''' caller has open (strVendorID) is refused.
    ''' </summary>
    Friend Function DeleteVendor(ByVal strID As String) As Boolean
        Try
            LastError = ""
            ' Upper-casing both sides makes the check ignore case, so "ab12" and "AB12" count as
            ' the same vendor.
            If strID.ToUpper = strVendorID.ToUpper Then
                LastError = "The vendor currently in use cannot be deleted."
                Return False
            End If
            If Not oVDS.DeleteAVendorPermanently(strID) Then
                LastError = oVDS.LastError
                Return False
            End If
            blnUpdated = True
            ' Reloads with the caller's vendor selected, since the deleted vendor is gone.
            LoadVendors(strVendorID)
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            ' Only a Yes answer reaches DeleteVendor.
            If MessageBox.Show("Permanently delete the vendor [" & itm.Text & "] version [" & itm.SubItems(1).Text & "]?", _
                               "Delete Vendor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            If Not DeleteVendor(CStr(itm.Tag)) Then
                MessageBox.Show(LastError, "Error Deleting Vendor")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the report of the selected vendor, opened by the report form on its own activated HL7Vendor.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Try
            Dim itm As ListViewItem = SelectedVendor()
            If itm Is Nothing Then Exit Sub
            Dim frm As New frmReports
            frm.TopMost = TopMost
            frm.HelpURL = HelpURL
            frm.MyProductName = strProductName
            frm.Website = Website
            frm.IsMessageReport = False
            ' The report form opens its own vendor from name, version and folder. When OpenOVendor
            ' returns False, the form is disposed without being shown.
            If frm.OpenOVendor(itm.Text, itm.SubItems(1).Text, strVendorPath) Then frm.ShowDialog(Me)
            frm.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Returns OK whatever happened; callers use blnUpdated to learn about changes.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
