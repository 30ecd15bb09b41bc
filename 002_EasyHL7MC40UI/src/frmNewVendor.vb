' Collects a name, HL7 version and description for a new HL7 vendor definition, checks them, and
' creates the vendor in a chosen folder through HL7Vendor. The caller fills the public fields
' before showing the form, and the Load handler copies them into the controls. Button4_Click trims
' the inputs, runs ValidateEntry, calls CreateVendor and, on success, writes the new values back
' into the same public fields before setting DialogResult to OK. Both ValidateEntry and the create
' step build their own HL7Vendor, activate it and point it at strVendorPath.
Imports EasyHL7MC40

Friend Class frmNewVendor

    ''' <summary>
    ''' Folder in which vendors are looked up and created; both HL7Vendor instances use it as
    ''' VendorPath.
    ''' </summary>
    Public strVendorPath As String = ""
    ''' <summary>
    ''' Sent to CreateVendor and then replaced by the string that CreateVendor returns.
    ''' </summary>
    Public strVendorID As String = ""

    ''' <summary>
    ''' These three start as the values of the vendor the form was opened from and end as the values
    ''' just created.
    ''' </summary>
    Public strVendorName As String = ""
    Public strVendorDescription As String = ""
    Public strVendorVersion As String = ""

    ''' <summary>
    ''' Any exception from setting the cursor is swallowed, so changing the cursor can never stop
    ''' validation or creation.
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

    Private Sub frmNewVendor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            '-> Load and init
            TextBox1.Text = strVendorPath
            TxtVersion.Text = strVendorVersion
            ' The labels keep the original name and version so ValidateEntry can refuse an exact
            ' copy of them.
            lblVendorName.Text = strVendorName
            lblVendorVersion.Text = strVendorVersion
            lblDescription.Text = strVendorDescription


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checks run in order and the first failure shows a message and returns False; the 3.x prompt
    ''' is the only check the user can wave through.
    ''' </summary>
    Private Function ValidateEntry() As Boolean

        Try
            If txtVendorName.Text.Length = 0 Then
                MessageBox.Show("A vendor name is required.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If TxtVersion.Text.Length = 0 Then
                MessageBox.Show("HL7 Version is required.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If txtDescription.Text.Length = 0 Then
                MessageBox.Show("A description is required.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' The name fails when StringContains reports a match against | < > * . and the double
            ' quote.
            If StringContains(txtVendorName.Text, "|<>*.""", False) Then
                MessageBox.Show("The Vendor Name you entered contains invalid characters. Names should be alpha-numeric and can include spaces and limited punctuation.", "Invalid characters", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' The version passes only when Numformat with "." returns it unchanged.
            If Not Numformat(TxtVersion.Text, ".") = TxtVersion.Text Then
                MessageBox.Show("Invalid characters in the HL7 Version. It should be numeric (ex: 2.3 or 2.3.1) and contain no embedded spaces.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Only the first character is tested, so "3.0" raises the prompt and "2.3" does not.
            If Mid(TxtVersion.Text, 1, 1) = "3" Then
                If MessageBox.Show("These HL7 Vendor definitions are for standard HL7 'flavors' of HL7 version 2.xx. The 'XML' versions of HL7 (Version 3.0 and greater) are not supported in this context." & Environment.NewLine & Environment.NewLine & "In other words, indicating a version of 3.0 or greater here DOES NOT indicate that this product will produce or read XML HL7 content." & Environment.NewLine & Environment.NewLine & "Continue?", "XML Versions not supported", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return False
                End If
            End If

            If VBLeft(TxtVersion.Text, 1) = "." Or VBRight(TxtVersion.Text, 1) = "." Then
                MessageBox.Show("The HL7 Version cannot begin or end with a period.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' The comparison ignores case: "ACME" with "2.3" matches a source vendor "Acme" with
            ' "2.3" and is refused.
            If UCase(TxtVersion.Text) = UCase(lblVendorVersion.Text) And UCase(txtVendorName.Text) = UCase(lblVendorName.Text) Then
                MessageBox.Show("There is already a vendor with this name and version!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If


            '-> Check doubles
            Dim objV As New HL7Vendor
            objV.HT__09HTActivate(ActivationKey())
            objV.VendorPath = strVendorPath
            Dim strResult As String = objV.GetVendorID(txtVendorName.Text, TxtVersion.Text)
            GC.Collect()
            ' A non-empty ID from GetVendorID means a vendor with this name and version already
            ' exists in strVendorPath.
            If Len(strResult) > 0 Then
                MessageBox.Show("There is already a vendor with this name and version installed in the selected folder!", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If


            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Validate() Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MouseOff()
            Return False
        End Try

    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Try
            Dim strResult As String = ""
            ' Trimming comes before validation, so a field holding only spaces fails its length
            ' check.
            TxtVersion.Text = TxtVersion.Text.Trim()
            txtVendorName.Text = txtVendorName.Text.Trim()
            txtDescription.Text = txtDescription.Text.Trim()

            MouseON()
            If Not ValidateEntry() Then
                MouseOff()
                Exit Sub
            End If

            Dim objVendor As New HL7Vendor
            objVendor.HT__09HTActivate(ActivationKey())
            objVendor.VendorPath = strVendorPath
            strResult = objVendor.CreateVendor(txtVendorName.Text, TxtVersion.Text, strVendorID, True, txtDescription.Text.Trim)
            ' Creation is treated as failed only when the result is empty and IsError is set;
            ' otherwise the result becomes strVendorID.
            If Len(strResult) = 0 AndAlso objVendor.IsError Then
                MouseOff()
                MessageBox.Show(objVendor.LastError, "Vendor Creation Error!")
                Exit Sub
            End If

            strVendorID = strResult

            strVendorVersion = TxtVersion.Text
            strVendorName = txtVendorName.Text
            strVendorDescription = txtDescription.Text


            MouseOff()
            ' Setting DialogResult closes a form shown with ShowDialog, and the caller then reads
            ' the updated public fields.
            DialogResult = Windows.Forms.DialogResult.OK

            objVendor = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            MouseOff()

        End Try


    End Sub


End Class
