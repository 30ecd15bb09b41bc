''' <summary>
''' Collects a new segment name and description, checks them against the vendor's existing segments,
''' and on success stores them in public fields and closes with OK. On load, the vendor's
''' pipe-delimited segment list is split into an array, which the OK handler searches for
''' duplicates. The caller must set MyVendorObj before showing the form, because loading reads its
''' SegmentsList.
''' </summary>
Friend Class frmNewSegment
    Public blnUpdated As Boolean = False
    Private blnIsLoaded As Boolean = False
    Public MyAccess As TWHL7VendorAccessLevel
    Public strProductName As String = ""
    Public MyVendorObj As EasyHL7MC40.HL7Vendor
    Private strSegments As String = ""
    Private aSegments() As String
    Public strSegmentName As String = ""
    Public strSegmentDescription As String = ""
    Public strSegmentGUID As String = System.Guid.NewGuid.ToString

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            If Len(txtVendorName.Text) <> 3 Then
                MessageBox.Show("Invalid Segment Name!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            txtDescription.Text = txtDescription.Text.Trim
            If Len(txtDescription.Text) = 0 Then
                MessageBox.Show("The segment description is required!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' The result is upper-cased, so any name with lowercase letters or characters the
            ' formatter changes fails the comparison below; for example "pid" becomes "PID" and is
            ' rejected.
            Dim sSegName As String = AlphaNumformat(txtVendorName.Text, "").ToUpper
            If sSegName <> txtVendorName.Text Then
                MessageBox.Show("Segment names must be 3 characters long and alphanumeric!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim i As Integer = 0
            ' Only the stored names need upper-casing, because sSegName is already uppercase; with
            ' a list of "MSH|PID", entering "PID" is refused.
            For i = 0 To UBound(aSegments)
                If aSegments(i).ToUpper = sSegName Then
                    MessageBox.Show("There is already a segment named [" & sSegName & "]", "Segment Already Exists", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next

            ' These fields are set before DialogResult, so the caller can read them once
            ' ShowDialog returns OK.
            strSegmentName = sSegName
            strSegmentDescription = txtDescription.Text

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtVendorName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVendorName.LostFocus
        Try
            ' Normalizing when focus leaves lets typed lowercase names pass the uppercase check in
            ' ButtonOK_Click.
            txtVendorName.Text = txtVendorName.Text.ToUpper.Trim
        Catch ex As Exception

        End Try
    End Sub

#Region "Data Modified Monitors"
    Private Sub txtVendorName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVendorName.TextChanged
        Try
            ' Any edit re-enables OK.
            ButtonOK.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        Try
            ButtonOK.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
#End Region

    Private Sub frmNewSegment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            With MyVendorObj
                strSegments = .SegmentsList
                ' Each element is one existing segment name for the duplicate check.
                aSegments = Split(strSegments, "|")
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Load Error")
        End Try
    End Sub
End Class
