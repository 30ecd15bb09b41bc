Imports EasyHL7MC40

''' <summary>
''' Lets the user pick one of the vendors installed in strVendorPath, starting on strVendorID (or
''' on strVendorName/strVendorVersion when no ID is given). OK sets strVendorID, strVendorName and
''' strVendorVersion and returns OK; Cancel returns Cancel.
''' </summary>
Friend Class frmChooseVendor

    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Friend strProductName As String = ""
    Friend strVendorPath As String = ""
    Friend strVendorName As String = ""
    Friend strVendorVersion As String = ""
    Friend strVendorID As String = ""
    Friend LastError As String = ""

    Private Sub frmChooseVendor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not LoadVendors() Then
            btnOK.Enabled = False
            MessageBox.Show(LastError, "Error Loading Vendors")
        End If
    End Sub

    ''' <summary>
    ''' Reads the vendor list of strVendorPath. Shows nothing; failures go to LastError.
    ''' </summary>
    Friend Function LoadVendors() As Boolean
        Try
            LastError = ""
            lvVendors.Items.Clear()
            txtPath.Text = strVendorPath
            Dim oVDS As New EHVendorDataClass(strVendorPath)
            If Not oVDS.VerifyDataStore() Then
                LastError = oVDS.LastError
                Return False
            End If
            Dim itmDefault As ListViewItem = CommonFunctions.FillVendorList(lvVendors, oVDS.HL7VendorsTable, strVendorID)
            If Len(strVendorID) = 0 Then
                ' No ID given: the entry of strVendorName and strVendorVersion.
                itmDefault = Nothing
                For Each itm As ListViewItem In lvVendors.Items
                    If itm.Text.ToUpper = (strVendorName & "").ToUpper AndAlso itm.SubItems(1).Text = strVendorVersion Then itmDefault = itm
                Next
            End If
            CommonFunctions.SelectListItem(lvVendors, itmDefault)
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the selected vendor into strVendorID, strVendorName and strVendorVersion. False when
    ''' nothing is selected.
    ''' </summary>
    Friend Function SaveChoice() As Boolean
        If CommonFunctions.SelectedListItem(lvVendors) Is Nothing Then
            LastError = "No vendor selected"
            Return False
        End If
        With CommonFunctions.SelectedListItem(lvVendors)
            strVendorID = CStr(.Tag)
            strVendorName = .Text
            strVendorVersion = .SubItems(1).Text
        End With
        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveChoice() Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please choose a vendor.", "Choose Vendor")
        End If
    End Sub

    Private Sub lvVendors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvVendors.DoubleClick
        If btnOK.Enabled Then btnOK.PerformClick()
    End Sub

End Class
