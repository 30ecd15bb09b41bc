Imports EasyHL7MC40

''' <summary>
''' Chooses the vendor folder (Browse only with MyAccess.AllowVendorPathChange), installs the
''' default vendors into a folder that has none, lists the folder's vendors and picks the current
''' one. OK sets strVendorPath, strVendorID, strVendorName and strVendorVersion; OK while the
''' folder could not be loaded or installed returns Retry; Cancel leaves the fields.
''' </summary>
Friend Class frmInstallVendors

    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    Friend strProductName As String = ""
    Friend strVendorPath As String = ""
    Friend strVendorName As String = ""
    Friend strVendorVersion As String = ""
    Friend strVendorID As String = ""
    Friend LastError As String = ""
    ''' <summary>
    ''' The folder shown, set only after it loaded; "" while no folder is usable.
    ''' </summary>
    Private strLoadedPath As String = ""

    Private Sub frmInstallVendors_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnBrowse.Enabled = MyAccess IsNot Nothing AndAlso MyAccess.AllowVendorPathChange
        If Not LoadVendorFolder(strVendorPath) Then
            MessageBox.Show(LastError, "Vendor Folder")
        End If
    End Sub

    ''' <summary>
    ''' Shows the vendors of strPath, installing the default vendors first when the folder holds
    ''' none. Shows nothing; failures go to LastError and leave the list empty.
    ''' </summary>
    Friend Function LoadVendorFolder(ByVal strPath As String) As Boolean
        Try
            LastError = ""
            strLoadedPath = ""
            lvVendors.Items.Clear()
            txtPath.Text = strPath
            If Not CommonFunctions.IsFolder(strPath) Then
                LastError = "Vendor folder [" & strPath & "] not found"
                Return False
            End If
            Dim oVDS As New EHVendorDataClass(strPath)
            If Not oVDS.VerifyDataStore() Then
                If Not oVDS.InstallDefaultVendors() Then
                    LastError = "Error installing the default vendors in [" & strPath & "]: " & oVDS.LastError
                    Return False
                End If
                If Not oVDS.VerifyDataStore() Then
                    LastError = oVDS.LastError
                    Return False
                End If
            End If
            CommonFunctions.SelectListItem(lvVendors, CommonFunctions.FillVendorList(lvVendors, oVDS.HL7VendorsTable, strVendorID), True)
            strLoadedPath = strPath
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the loaded folder and the selected vendor into the public fields. False when no
    ''' folder is loaded or no vendor selected.
    ''' </summary>
    Friend Function SaveChoice() As Boolean
        If strLoadedPath.Length = 0 Then
            LastError = "No usable vendor folder"
            Return False
        End If
        If CommonFunctions.SelectedListItem(lvVendors) Is Nothing Then
            LastError = "No vendor selected"
            Return False
        End If
        strVendorPath = strLoadedPath
        With CommonFunctions.SelectedListItem(lvVendors)
            strVendorID = CStr(.Tag)
            strVendorName = .Text
            strVendorVersion = .SubItems(1).Text
        End With
        Return True
    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            If CommonFunctions.IsFolder(txtPath.Text) Then FolderBrowserDialog1.SelectedPath = txtPath.Text
            If FolderBrowserDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            If Not LoadVendorFolder(FolderBrowserDialog1.SelectedPath) Then
                MessageBox.Show(LastError, "Vendor Folder")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If strLoadedPath.Length = 0 Then
            DialogResult = Windows.Forms.DialogResult.Retry
            Exit Sub
        End If
        If SaveChoice() Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please choose a vendor.", "Choose Vendor")
        End If
    End Sub

    Private Sub lvVendors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvVendors.DoubleClick
        btnOK.PerformClick()
    End Sub

End Class
