''' <summary>
''' The program's main window: log on, account commands, activation requests and product keys.
''' Every command runs through frmProcessInternetRequest; each button calls one small routine
''' below.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Set only by DoLogOn; RefreshCommands and ShowAccount read it to enable commands and decide
    ''' what to show.
    ''' </summary>
    Private blnLoggedOn As Boolean = False
    ''' <summary>
    ''' Holds the last request ShowActivationRequest found valid, otherwise Nothing;
    ''' ChooseActivationAction and ActivateRequest read it.
    ''' </summary>
    Private oActivationRequest As clsActivationKeyFile = Nothing

    ''' <summary>
    ''' The reply of the last successful post, "" after a failed one.
    ''' </summary>
    Public Property LastResultXML As String = ""

    Public ReadOnly Property IsLoggedOn As Boolean
        Get
            Return blnLoggedOn
        End Get
    End Property

#Region " Form and Buttons "

    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.txtLogonID.Text = My.Settings.LASTLOGONID
            ' With a remembered ID, focus starts in the password box.
            If Len(Me.txtLogonID.Text) > 0 Then Me.ActiveControl = Me.txtPassword
            ' blnLoggedOn is still False here, so this shows "Not logged on" and disables the
            ' account commands.
            ShowAccount()
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
    End Sub

    Private Sub btnLogOn_Click(sender As Object, e As System.EventArgs) Handles btnLogOn.Click
        DoLogOn()
    End Sub

    Private Sub btnForgotPassword_Click(sender As Object, e As System.EventArgs) Handles btnForgotPassword.Click
        ForgotPassword()
    End Sub

    Private Sub btnUpdateAccount_Click(sender As Object, e As System.EventArgs) Handles btnUpdateAccount.Click
        DoUpdateAccount()
    End Sub

    Private Sub btnEmailNCS_Click(sender As Object, e As System.EventArgs) Handles btnEmailNCS.Click
        Try
            ' The last prompt box is multi-line for the message body; Nothing means the user
            ' cancelled.
            Dim strValues() As String = AskValues("E-mail Customer Service", New String() {"Subject:", "Message:"}, New String() {"", ""}, False, True)
            If strValues Is Nothing Then Exit Sub
            EmailCustomerService(strValues(0), strValues(1))
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
    End Sub

    Private Sub btnRequestFromFile_Click(sender As Object, e As System.EventArgs) Handles btnRequestFromFile.Click
        Try
            Using dlg As New OpenFileDialog
                dlg.Title = "Open Activation Request"
                dlg.Filter = "All files (*.*)|*.*"
                ' Cancelling the dialog leaves any loaded request in place.
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                LoadRequestFromFile(dlg.FileName)
            End Using
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
    End Sub

    Private Sub btnRequestFromClipboard_Click(sender As Object, e As System.EventArgs) Handles btnRequestFromClipboard.Click
        LoadRequestFromClipboard()
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As System.EventArgs) Handles btnActivate.Click
        Try
            Dim strAction As String = ChooseActivationAction()
            ' "" covers both a cancelled choice and no loaded request.
            If Len(strAction) = 0 Then Exit Sub
            ActivateRequest(strAction)
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
    End Sub

    Private Sub btnRetrieveKey_Click(sender As Object, e As System.EventArgs) Handles btnRetrieveKey.Click
        If Me.lvKeys.SelectedItems.Count = 0 Then Exit Sub
        ' Does nothing without a selection; only the first selected key is used, and its Tag is
        ' the DataRow ShowAccount stored.
        RetrieveProductKey(CType(Me.lvKeys.SelectedItems(0).Tag, DataRow))
    End Sub

    Private Sub lvKeys_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvKeys.SelectedIndexChanged
        ' Retrieve Key is enabled only while a key is selected.
        RefreshCommands()
    End Sub

#End Region

#Region " Actions "

    ''' <summary>
    ''' Logs on with the typed Logon ID and Password through a fresh license manager, so a failed
    ''' log-on leaves no earlier account behind.
    ''' </summary>
    Public Function DoLogOn() As Boolean
        Try
            ' The ID is trimmed but the password is used exactly as typed.
            Dim strLogonID As String = Trim(Me.txtLogonID.Text)
            If Len(strLogonID) = 0 OrElse Len(Me.txtPassword.Text) = 0 Then
                SetStatus("Enter your Logon ID and Password and click 'Log On'.")
                Return False
            End If

            blnLoggedOn = False
            ' The flag is cleared and the typed credentials are set on the new shared manager
            ' before the dialog is shown; the dialog is given nothing else.
            ModMain.MyLicenseManager = New clsLicenseManager
            ModMain.MyLicenseManager.MyCustomer.CustomerID = strLogonID
            ModMain.MyLicenseManager.MyCustomer.Password = Me.txtPassword.Text

            Using f As New frmProcessInternetRequest
                ' Only an OK result counts; Cancel or closing the dialog leaves blnLoggedOn False.
                If f.ShowDialog(Me) = DialogResult.OK Then blnLoggedOn = True
            End Using

            If blnLoggedOn Then
                ' The ID is remembered only after a successful log-on, so a mistyped one is not
                ' saved.
                My.Settings.LASTLOGONID = strLogonID
                My.Settings.Save()
                SetStatus("Logged on as " & strLogonID & ".")
            Else
                SetStatus("Not logged on.")
            End If
            ' Called either way, so after a failure the key list and account line are cleared.
            ShowAccount()
            Return blnLoggedOn

        Catch ex As Exception
            SetStatus(ex.Message)
            Return False
        End Try
    End Function

    Public Function ForgotPassword() As Boolean
        Dim strLogonID As String = Trim(Me.txtLogonID.Text)
        If Len(strLogonID) = 0 Then
            SetStatus("Enter your Logon ID first.")
            Return False
        End If
        ' Sends only LOGONID, and RefreshCommands never disables this button, so it works before
        ' logging on.
        Return PostAction("FORGOTPASSWORD", clsLicenseManager.BuildRequestXML("", "LOGONID", strLogonID))
    End Function

    ''' <summary>
    ''' frmChooseUpdateType picks the password or the account details; the new values are then
    ''' asked in a small prompt.
    ''' </summary>
    Public Sub DoUpdateAccount()
        Try
            Dim blnPasswordOnly As Boolean
            Using fChoose As New frmChooseUpdateType
                If fChoose.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' Read before the Using block disposes the chooser.
                blnPasswordOnly = fChoose.PasswordOnly
            End Using

            If blnPasswordOnly Then
                ' Masked entry; an empty new password is refused below before anything is sent.
                Dim strValues() As String = AskValues("Change Password", New String() {"New password:"}, New String() {""}, True)
                If strValues Is Nothing Then Exit Sub
                If Len(strValues(0)) = 0 Then
                    SetStatus("The new password is empty; nothing was changed.")
                    Exit Sub
                End If
                ChangePassword(strValues(0))
            Else
                With ModMain.MyLicenseManager.MyCustomer
                    ' The prompts start filled with the current account values, and the answers
                    ' come back in label order.
                    Dim strValues() As String = AskValues("Update Account Information",
                        New String() {"Company:", "Contact name:", "Address:", "Phone:", "E-mail:"},
                        New String() {.CompanyName, .ContactName, .ContactAddress, .ContactPhone, .ContactEmail})
                    If strValues Is Nothing Then Exit Sub
                    ' Indexes 0 to 4 follow the label order, Company through E-mail.
                    UpdateAccountInfo(strValues(0), strValues(1), strValues(2), strValues(3), strValues(4))
                End With
            End If
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
    End Sub

    Public Function ChangePassword(ByVal strNewPassword As String) As Boolean
        With ModMain.MyLicenseManager.MyCustomer
            ' Both the current and the new password go to the service.
            Dim strXML As String = clsLicenseManager.BuildRequestXML("", "LOGONID", .CustomerID, "PASSWORD", .Password, "NEWPASSWORD", strNewPassword)
            If Not PostAction("CHANGEPASSWORD", strXML) Then Return False
            ' The stored password changes only after the service accepts, so after a failure later
            ' requests still use the old one.
            .Password = strNewPassword
        End With
        ' Keeps the password box in step, so a later log-on uses the new password.
        Me.txtPassword.Text = strNewPassword
        Return True
    End Function

    Public Function UpdateAccountInfo(ByVal strCompanyName As String, ByVal strContactName As String, ByVal strContactAddress As String,
                                      ByVal strContactPhone As String, ByVal strContactEmail As String) As Boolean
        With ModMain.MyLicenseManager.MyCustomer
            ' All five fields are sent, changed or not.
            Dim strXML As String = clsLicenseManager.BuildRequestXML("", "LOGONID", .CustomerID, "PASSWORD", .Password,
                "COMPANYNAME", strCompanyName, "CONTACTNAME", strContactName, "CONTACTADDRESS", strContactAddress,
                "CONTACTPHONE", strContactPhone, "CONTACTEMAIL", strContactEmail)
            If Not PostAction("UPDATEACCOUNTINFO", strXML) Then Return False
            ' Local copies are updated only after a successful post; ShowAccount then redraws the
            ' account line.
            .CompanyName = strCompanyName
            .ContactName = strContactName
            .ContactAddress = strContactAddress
            .ContactPhone = strContactPhone
            .ContactEmail = strContactEmail
        End With
        ShowAccount()
        Return True
    End Function

    Public Function EmailCustomerService(ByVal strSubject As String, ByVal strMessage As String) As Boolean
        With ModMain.MyLicenseManager.MyCustomer
            ' The message goes in as the element text and the subject as an attribute.
            Return PostAction("EMAILNCS", clsLicenseManager.BuildRequestXML(strMessage, "LOGONID", .CustomerID, "PASSWORD", .Password, "SUBJECT", strSubject))
        End With
    End Function

    Public Function LoadRequestFromFile(ByVal strFileName As String) As Boolean
        ' clsActivationKeyFile reads the request; ShowActivationRequest decides from IsValidKeyXML
        ' whether it is kept.
        Return ShowActivationRequest(New clsActivationKeyFile(strFileName))
    End Function

    Public Function LoadRequestFromClipboard() As Boolean
        Return ShowActivationRequest(New clsActivationKeyFile(True))
    End Function

    ''' <summary>
    ''' A legacy request always uses LEGACYACTIVATION; otherwise the user picks the licence kind.
    ''' "" = cancelled.
    ''' </summary>
    Private Function ChooseActivationAction() As String
        If oActivationRequest Is Nothing Then Return ""
        If oActivationRequest.KFUseLegacyProductID Then Return "LEGACYACTIVATION"
        ' Legacy requests skip this question. Yes maps to LICENSEACTIVATION, No to TOOLKITRUNTIME;
        ' Cancel or closing the box falls through to "".
        Select Case MessageBox.Show(Me, "Yes: activate a product license" & vbCrLf & "No: activate a toolkit runtime license",
                                    "Activate", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return "LICENSEACTIVATION"
            Case DialogResult.No
                Return "TOOLKITRUNTIME"
        End Select
        Return ""
    End Function

    Public Function ActivateRequest(ByVal strAction As String) As Boolean
        ' Repeats the rule RefreshCommands applies to the Activate button, since this method is
        ' public and can be called directly.
        If oActivationRequest Is Nothing OrElse Not oActivationRequest.IsValidKeyXML Then
            SetStatus("Load a valid activation request first.")
            Return False
        End If
        Dim strXML As String
        With ModMain.MyLicenseManager.MyCustomer
            ' The whole request XML travels escaped as the element text, with its fields also sent
            ' as attributes alongside the credentials.
            strXML = clsLicenseManager.BuildRequestXML(oActivationRequest.ActivationKeyXML, "LOGONID", .CustomerID, "PASSWORD", .Password,
                "GUID", oActivationRequest.KFGUID, "PRODUCTID", oActivationRequest.KFProductID,
                "COMPUTERKEY", oActivationRequest.KFComputerKey, "PRODUCTFAMILY", oActivationRequest.KFProductFamily)
        End With
        ' The chosen action becomes the URLACTION of the request.
        Return PostAction(strAction, strXML)
    End Function

    Public Function RetrieveProductKey(ByVal oKeyRow As DataRow) As Boolean
        If oKeyRow Is Nothing Then Return False
        With ModMain.MyLicenseManager.MyCustomer
            ' CellText sends "" for a null RecordID or ActivationID; both columns are in the key
            ' table's blank layout.
            Return PostAction("RETRIEVEPRODUCTKEY", clsLicenseManager.BuildRequestXML("", "LOGONID", .CustomerID, "PASSWORD", .Password,
                "RECORDID", CellText(oKeyRow("RecordID")), "ACTIVATIONID", CellText(oKeyRow("ActivationID"))))
        End With
    End Function

    ''' <summary>
    ''' Posts one action through frmProcessInternetRequest. On OK the reply's MESSAGE goes to the
    ''' status line; on Cancel the dialog has already shown its report.
    ''' </summary>
    Public Function PostAction(ByVal strAction As String, ByVal strXML As String) As Boolean
        Try
            ' Cleared before anything else, so neither a Cancel nor an exception can leave an
            ' earlier reply in place.
            LastResultXML = ""
            Using f As New frmProcessInternetRequest
                f.URLACTION = strAction
                f.XMLToPost = strXML
                ' Leaving inside the Using still disposes the dialog; the status line is not
                ' changed on this path.
                If f.ShowDialog(Me) <> DialogResult.OK Then Return False
                ' Read before the dialog is disposed.
                LastResultXML = f.XMLResult
            End Using
            ' A reply <ALRARIX MESSAGE="Password changed"/> shows "Password changed"; a reply
            ' without MESSAGE shows e.g. "CHANGEPASSWORD completed.".
            SetStatus(ResultMessage(LastResultXML, strAction & " completed."))
            Return True
        Catch ex As Exception
            SetStatus(ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region " Display "

    Private Function ShowActivationRequest(ByVal oRequest As clsActivationKeyFile) As Boolean
        Try
            If oRequest.IsValidKeyXML Then
                oActivationRequest = oRequest
                ' The report is RTF text; an empty one clears the box instead of being assigned.
                If Len(oRequest.KFActivationKeyReport) > 0 Then
                    Me.rtbRequestReport.Rtf = oRequest.KFActivationKeyReport
                Else
                    Me.rtbRequestReport.Clear()
                End If
                SetStatus("Activation request loaded: " & oRequest.KFProductName)
            Else
                ' An invalid request drops any earlier valid one, so Activate stays disabled until
                ' a good one is loaded.
                oActivationRequest = Nothing
                Me.rtbRequestReport.Clear()
                ' The reader's own error text is preferred; a generic line is used when it gives
                ' none.
                If Len(oRequest.LastError) > 0 Then
                    SetStatus(oRequest.LastError)
                Else
                    SetStatus("The activation request could not be read.")
                End If
            End If
            ' Commands are refreshed for both outcomes so Activate tracks the current request.
            RefreshCommands()
            Return oRequest.IsValidKeyXML
        Catch ex As Exception
            SetStatus(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The account line and the list of product keys, sorted like the activation report.
    ''' </summary>
    Private Sub ShowAccount()
        Try
            ' Cleared first so no keys from an earlier account remain after a failed log-on.
            Me.lvKeys.Items.Clear()
            If blnLoggedOn Then
                With ModMain.MyLicenseManager.MyCustomer
                    Me.lblAccount.Text = .CompanyName & "  -  " & .ContactName & "  -  Account #: " & .Account_Number
                End With
                Dim oView As New DataView(ModMain.MyLicenseManager.MyProductKeys.MyShadowTable)
                ' Sorting by name needs ProductName and UserComment; both are in the key table's
                ' blank layout.
                oView.Sort = "ProductName,UserComment"
                For Each oRowView As DataRowView In oView
                    Dim oItem As New ListViewItem(CellText(oRowView("ProductName")))
                    oItem.SubItems.Add(CellText(oRowView("UserComment")))
                    oItem.SubItems.Add(CellText(oRowView("ProductID")))
                    ' A null Created date shows as an empty cell.
                    If IsDBNull(oRowView("Created")) Then
                        oItem.SubItems.Add("")
                    Else
                        ' ToShortDateString formats the date in the short form of the current
                        ' culture.
                        oItem.SubItems.Add(CDate(oRowView("Created")).ToShortDateString)
                    End If
                    ' The row is kept on the item for btnRetrieveKey_Click.
                    oItem.Tag = oRowView.Row
                    Me.lvKeys.Items.Add(oItem)
                Next
            Else
                Me.lblAccount.Text = "Not logged on"
            End If
        Catch ex As Exception
            SetStatus(ex.Message)
        End Try
        ' Outside the Try so the buttons are refreshed even when drawing the list fails.
        RefreshCommands()
    End Sub

    Private Sub RefreshCommands()
        Me.btnUpdateAccount.Enabled = blnLoggedOn
        Me.btnEmailNCS.Enabled = blnLoggedOn
        ' Retrieve Key needs a selection and Activate a valid loaded request, in both cases only
        ' while logged on.
        Me.btnRetrieveKey.Enabled = blnLoggedOn AndAlso Me.lvKeys.SelectedItems.Count > 0
        Me.btnActivate.Enabled = blnLoggedOn AndAlso oActivationRequest IsNot Nothing AndAlso oActivationRequest.IsValidKeyXML
    End Sub

    Private Sub SetStatus(ByVal strText As String)
        Me.lblStatus.Text = strText
    End Sub

    ''' <summary>
    ''' The MESSAGE attribute of the reply's root, or strDefault.
    ''' </summary>
    Private Function ResultMessage(ByVal strXML As String, ByVal strDefault As String) As String
        Try
            ' Empty or malformed XML and a root without MESSAGE all end in strDefault;
            ' GetAttribute returns "" for a missing attribute.
            Dim oDoc As New XmlDocument
            oDoc.LoadXml(strXML)
            Dim strMessage As String = oDoc.DocumentElement.GetAttribute("MESSAGE")
            If Len(strMessage) > 0 Then Return strMessage
        Catch ex As Exception
        End Try
        Return strDefault
    End Function

    Private Function CellText(ByVal oValue As Object) As String
        ' Nothing and DBNull both give ""; other values go through CStr.
        If oValue Is Nothing OrElse IsDBNull(oValue) Then Return ""
        Return CStr(oValue)
    End Function

    ''' <summary>
    ''' A small modal prompt with one text box per label; Nothing when cancelled.
    ''' </summary>
    Private Function AskValues(ByVal strCaption As String, ByVal strLabels() As String, ByVal strValues() As String,
                               Optional ByVal blnMask As Boolean = False, Optional ByVal blnLastMultiLine As Boolean = False) As String()
        Using f As New Form
            f.Text = strCaption
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.MinimizeBox = False
            f.MaximizeBox = False
            f.ShowInTaskbar = False
            f.StartPosition = FormStartPosition.CenterParent

            Dim oBoxes As New List(Of TextBox)
            ' Rows stack from 12 pixels down, each advancing by its box's height plus 8, so a
            ' 150-pixel multi-line box pushes the buttons 158 pixels lower.
            Dim intTop As Integer = 12
            For i As Integer = 0 To strLabels.Length - 1
                Dim lbl As New Label With {.Text = strLabels(i), .Location = New Point(12, intTop + 3), .Size = New Size(100, 20)}
                ' strValues needs at least as many entries as strLabels, since it is indexed by
                ' the same i.
                Dim txt As New TextBox With {.Text = strValues(i), .Location = New Point(115, intTop), .Width = 310}
                ' blnMask masks every box, which fits the one-box password prompt.
                If blnMask Then txt.PasswordChar = "*"c
                If blnLastMultiLine AndAlso i = strLabels.Length - 1 Then
                    txt.Multiline = True
                    txt.AcceptsReturn = True
                    txt.ScrollBars = ScrollBars.Vertical
                    txt.Height = 150
                End If
                f.Controls.Add(lbl)
                f.Controls.Add(txt)
                oBoxes.Add(txt)
                intTop += txt.Height + 8
            Next

            ' The buttons sit just below the last row, and the client height leaves 40 pixels
            ' under intTop for them.
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(269, intTop + 4)}
            Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(350, intTop + 4)}
            f.Controls.Add(btnOK)
            f.Controls.Add(btnCancel)
            ' Enter confirms and Escape cancels through AcceptButton and CancelButton.
            f.AcceptButton = btnOK
            f.CancelButton = btnCancel
            f.ClientSize = New Size(437, intTop + 40)

            ' Any result other than OK, including closing the window, returns Nothing.
            If f.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
            ' Texts are read in label order before the form and its boxes are disposed.
            Return oBoxes.Select(Function(t) t.Text).ToArray()
        End Using
    End Function

#End Region

End Class
