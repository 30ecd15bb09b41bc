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
            Dim dv As New DataView(oVDS.HL7VendorsTable)
            dv.Sort = "Vendor, Version"
            Dim itmDefault As ListViewItem = Nothing
            lvVendors.BeginUpdate()
            For i As Integer = 0 To dv.Count - 1
                Dim itm As New ListViewItem(CStr(dv(i)("Vendor") & ""))
                itm.SubItems.Add(CStr(dv(i)("Version") & ""))
                itm.SubItems.Add(CStr(dv(i)("Description") & ""))
                itm.Tag = CStr(dv(i)("ItemGUID") & "")
                lvVendors.Items.Add(itm)
                If Len(strVendorID) > 0 Then
                    If CStr(itm.Tag).ToUpper = strVendorID.ToUpper Then itmDefault = itm
                ElseIf itm.Text.ToUpper = (strVendorName & "").ToUpper AndAlso itm.SubItems(1).Text = strVendorVersion Then
                    itmDefault = itm
                End If
            Next
            lvVendors.EndUpdate()
            If itmDefault IsNot Nothing Then
                itmDefault.Selected = True
                itmDefault.Focused = True
                itmDefault.EnsureVisible()
            End If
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
        If SelectedItem() Is Nothing Then
            LastError = "No vendor selected"
            Return False
        End If
        With SelectedItem()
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

    ''' <summary>
    ''' The selected entry or Nothing. Reads Items, since Mono leaves SelectedItems empty until the
    ''' list has a window handle.
    ''' </summary>
    Private Function SelectedItem() As ListViewItem
        For Each itm As ListViewItem In lvVendors.Items
            If itm.Selected Then Return itm
        Next
        Return Nothing
    End Function

End Class
