''' <summary>
''' A license-activation dialog: the caller may preset the account, password, comment and whether
''' development licensing is offered, shows the form, then reads back the chosen license type and
''' whether it was cancelled. On load the form reads the current registration state to pick and lock
''' the allowed license option. OK validates the inputs and requests the selected activation from a
''' new product license object. Repeated failed requests end the dialog as cancelled.
''' </summary>
Friend Class frmActivate1
    ''' <summary>
    ''' Set to EHLF_Unregistered on load and changed only by a successful activation, so callers
    ''' should check blnCancelled before using it.
    ''' </summary>
    Public enActivationType As ProductLicense.EHLF_FileTypeEnum
    Public blnCancelled As Boolean = False
    ''' <summary>
    ''' These three strings are inputs when preset before the form loads and outputs after OK, when
    ''' they hold the trimmed text box values.
    ''' </summary>
    Public strPassword As String = ""
    Public strAccount As String = ""
    Public strComment As String = ""
    Public blnShowDevelopment As Boolean

    ''' <summary>
    ''' Counts only activation calls that the license object rejected; blank fields and exceptions
    ''' do not add to it.
    ''' </summary>
    Private LoginAttempts As Long = 0

    ''' <summary>
    ''' Returns True only after a successful license call. Any early Exit Function leaves the
    ''' default False, which btnOK_Click treats as a failed attempt.
    ''' </summary>
    Private Function LocalActivate() As Boolean
        Dim oVendor As HL7Vendor = New HL7Vendor
        Try

            strPassword = oVB.Trim(Me.PasswordTextBox.Text)
            strAccount = oVB.Trim(Me.UsernameTextBox.Text)
            strComment = oVB.Trim(Me.CommentTextBox.Text)

            ' Fields are checked in the order account, password, comment, and only the first empty
            ' one is reported.
            If strAccount.Length = 0 Then
                MessageBox.Show("Invalid account number", "Invalid data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            If strPassword.Length = 0 Then
                MessageBox.Show("Invalid password", "Invalid data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            If strComment.Length = 0 Then
                MessageBox.Show("You must enter a comment which describes this computer/installation.", "Invalid data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            With oVendor.NewProductLicense
                Call MouseON()

                ' Each branch restores the cursor before showing a message, so the error box never
                ' appears under a wait cursor.
                If Me.RadioButton1.Checked Then
                    If Not .ActivateComputerForDemo(strAccount, strPassword, strComment) Then
                        Call MouseOff()
                        MessageBox.Show(.LastError, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' For example, two rejected requests leave the count at 2, and the next
                        ' rejection makes it 3, which closes the form.
                        LoginAttempts = LoginAttempts + 1
                        Exit Function
                    Else
                        Call MouseOff()
                        enActivationType = ProductLicense.EHLF_FileTypeEnum.EHLF_Demo
                        Return True
                    End If
                ElseIf Me.RadioButton2.Checked Then
                    If Not .ActivateComputerForRuntime(strAccount, strPassword, strComment) Then
                        Call MouseOff()
                        MessageBox.Show(.LastError, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        LoginAttempts = LoginAttempts + 1
                        Exit Function
                    Else
                        enActivationType = ProductLicense.EHLF_FileTypeEnum.EHLF_Runtime
                        Call MouseOff()
                        Return True
                    End If
                ElseIf Me.RadioButton3.Checked Then
                    If Not .ActivateComputerForDevelopment(strAccount, strPassword, strComment) Then
                        Call MouseOff()
                        MsgBox(.LastError, MsgBoxStyle.Critical, "Error")
                        LoginAttempts = LoginAttempts + 1
                        Exit Function
                    Else
                        Call MouseOff()
                        enActivationType = ProductLicense.EHLF_FileTypeEnum.EHLF_Development
                        Return True
                    End If
                End If
            End With
            ' Reached only when no radio button is checked, so the function returns False without
            ' a license call.
            Call MouseOff()
        Catch ex As Exception
            ' An exception shows its message but is not counted toward the three-attempt limit.
            Call MouseOff()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        blnCancelled = True
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Disabling the whole form blocks a second click while the activation request runs.
        Me.Enabled = False
        If LocalActivate() Then
            Me.Enabled = True
            blnCancelled = False
            Me.Close()
        Else
            Me.Enabled = True
            ' A failure below three attempts leaves the dialog open so the user can correct the
            ' inputs and retry.
            If LoginAttempts >= 3 Then
                MsgBox("An Error occurred authenticating your credentials. Try again later.", MsgBoxStyle.Critical, "Error")
                blnCancelled = True
                Me.Close()
            End If

        End If
    End Sub

    Private Sub lblRegType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRegType.Click

    End Sub

    Private Sub frmActivate1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oVendor As HL7Vendor = New HL7Vendor
        Try
            LoginAttempts = 0
            ' Defaulting to cancelled means closing the window by any route except a successful OK
            ' reports a cancellation.
            blnCancelled = True
            With oVendor.NewProductLicense
                enActivationType = ProductLicense.EHLF_FileTypeEnum.EHLF_Unregistered
                ' A preset account is filled in and the text box is hidden, so the user cannot
                ' change it.
                If strAccount.Length > 0 Then
                    UsernameTextBox.Text = strAccount
                    UsernameTextBox.Enabled = False
                    UsernameTextBox.Visible = False
                    UsernameLabel.Text = "Internet Connection Required"
                End If
                If strPassword.Length > 0 Then
                    PasswordTextBox.Text = strPassword
                    PasswordTextBox.Enabled = False
                End If
                If strComment.Length > 0 Then
                    CommentTextBox.Text = strComment
                End If
                ' The development option is shown only when the caller set blnShowDevelopment
                ' before loading the form.
                RadioButton3.Visible = blnShowDevelopment
                RadioButton3.Enabled = blnShowDevelopment

                ' Branches go from least to most license. Unregistered defaults to demo. Demo
                ' preselects runtime and locks out demo. Runtime moves to development when it is
                ' offered and otherwise disables OK. Any other registered state is a developer
                ' license, with every option locked.
                If Not .IsRegistered Then
                    lblRegType.Text = "HL7 components are not registered"
                    RadioButton1.Checked = True
                ElseIf .IsDemo Then
                    lblRegType.Text = "Currently registered as DEMO (expires on " & .ExpiresOn.ToString & ")"
                    RadioButton2.Checked = True
                    RadioButton1.Enabled = False
                ElseIf .IsRuntime Then
                    lblRegType.Text = "Currently registered as RUNTIME"
                    If blnShowDevelopment Then
                        RadioButton3.Checked = True
                        RadioButton1.Enabled = False
                        RadioButton2.Enabled = False
                    Else
                        RadioButton2.Checked = True
                        RadioButton1.Enabled = False
                        RadioButton2.Enabled = False
                        btnOK.Enabled = False
                    End If

                Else
                    lblRegType.Text = "This computer has a DEVELOPER's license"
                    RadioButton3.Checked = True
                    RadioButton1.Enabled = False
                    RadioButton2.Enabled = False
                    RadioButton3.Enabled = False
                    btnOK.Enabled = False
                End If

            End With
        Catch ex As Exception
            ' If loading fails, the dialog remains cancelled so callers do not act on a partial
            ' setup.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error")
            blnCancelled = True
            oVendor = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Cursor changes swallow any exception so that a cursor problem cannot interrupt activation or
    ''' its error reporting.
    ''' </summary>
    Private Sub MouseON()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MouseOff()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
        End Try
    End Sub

End Class
