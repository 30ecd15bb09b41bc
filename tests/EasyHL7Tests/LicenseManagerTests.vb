''' <summary>
''' The License Manager's main window against the stand-in licence service: each job runs through
''' frmMain, its modal dialogs answered by FormScript. The password is changed on
''' "sample" only; the other tests use "demo".
''' </summary>
Public Class LicenseManagerTests

    ''' <summary>
    ''' This is the caption of the dialog in which the program shows a service fault; a script
    ''' expecting it reads its text through ShownText.
    ''' </summary>
    Private Const REPORT As String = "Web Service Exception Report"

    <Fact>
    Public Sub ProgramStartsWithTheMainWindowAndTheLastLogonID()
        ' Set before the main form is created, so the form shows this ID in the logon box.
        HL7LicenseManager.My.MySettings.Default.LASTLOGONID = "demo"
        Dim oApp As New HL7LicenseManager.My.MyApplication
        ' OnCreateMainForm and MainForm are non-public on the application object. Reflection runs
        ' the program's own main-form creation without starting its message loop, then fetches the
        ' form it made.
        oApp.GetType().GetMethod("OnCreateMainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oApp, Nothing)
        Dim fMain As HL7LicenseManager.frmMain = oApp.GetType().GetProperty("MainForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oApp)
        fMain.Show()
        Try
            Assert.Equal("demo", fMain.txtLogonID.Text)
            ' Before a logon the account label reads Not logged on and account updates are
            ' disabled.
            Assert.Equal("Not logged on", fMain.lblAccount.Text)
            Assert.False(fMain.btnUpdateAccount.Enabled)
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LogOnShowsTheAccountOfTheDataFile()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Dim rowAccount As DataRow = ServerAccount("demo")
            ' Cleared first, so the final check proves that a successful logon stores the ID.
            HL7LicenseManager.My.MySettings.Default.LASTLOGONID = ""
            Assert.True(LogOn(fMain, "demo", "demo123"), fMain.lblStatus.Text)
            ' The account line joins company and contact from the data file with two spaces, a
            ' dash and two spaces, followed by the account number.
            Assert.Equal(rowAccount("CompanyName") & "  -  " & rowAccount("ContactName") & "  -  Account #: 10001", fMain.lblAccount.Text)
            Assert.Equal("HL7 Toolkit Developer License", fMain.lvKeys.Items(0).Text)
            Assert.Equal("PID-0001", fMain.lvKeys.Items(0).SubItems(2).Text)
            Assert.True(fMain.btnUpdateAccount.Enabled)
            Assert.Equal("demo", HL7LicenseManager.My.MySettings.Default.LASTLOGONID)
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheServiceExceptionReport()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Dim d As FormScript = New FormScript().Then(REPORT)
            ' The wrong password shows exactly one report dialog, whose text carries the refusal
            ' message and 1002.
            Assert.False(LogOn(fMain, "demo", "wrong", d))
            Assert.Contains("Invalid Logon ID or Password", d.ShownText())
            Assert.Contains("1002", d.ShownText())
            ' The failed logon leaves the window logged off.
            Assert.False(fMain.IsLoggedOn)
            Assert.Equal("Not logged on", fMain.lblAccount.Text)
            Assert.False(fMain.btnUpdateAccount.Enabled)
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChangedPasswordLogsOnAndTheOldOneIsRefused()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Assert.True(LogOn(fMain, "sample", "sample456"), fMain.lblStatus.Text)
            ' Button2 of frmChooseUpdateType picks the password change, and the prompt that
            ' follows gets the new password.
            Drive(New FormScript().
                  Then("frmChooseUpdateType", Sub(f) CType(f, HL7LicenseManager.frmChooseUpdateType).Button2.PerformClick()).
                  Then("Change Password", Sub(f) FormScript.FillPrompt(f, "sample789")),
                  Sub() fMain.DoUpdateAccount())
            Assert.Equal("Your password has been changed.", fMain.lblStatus.Text)
            ' The new password is read back from the service's data file.
            Assert.Equal("sample789", ServerAccount("sample")("Password"))

            ' The new password logs on, and the old one now brings up the report.
            Assert.True(LogOn(fMain, "sample", "sample789"), fMain.lblStatus.Text)
            Dim d As FormScript = New FormScript().Then(REPORT)
            Assert.False(LogOn(fMain, "sample", "sample456", d))
            Assert.Contains("Invalid Logon ID or Password", d.ShownText())
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateAccountChangesTheAccountInTheDataFile()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Dim rowBefore As DataRow = ServerAccount("demo")
            Assert.True(LogOn(fMain, "demo", "demo123"), fMain.lblStatus.Text)
            Dim strPrefilled() As String = Nothing
            ' A random suffix makes the phone number differ from whatever an earlier run stored,
            ' so the check below proves this run's write.
            Dim strPhone As String = "555-" & Guid.NewGuid().ToString("N").Substring(0, 4)
            Drive(New FormScript().
                  Then("frmChooseUpdateType", Sub(f) CType(f, HL7LicenseManager.frmChooseUpdateType).Button1.PerformClick()).
                  Then("Update Account Information",
                         Sub(f)
                             ' The prompt's text boxes are read before filling, in the order of
                             ' its Controls collection, and later compared with the data file.
                             strPrefilled = f.Controls.OfType(Of TextBox)().Select(Function(t) t.Text).ToArray()
                             ' Keeping the first prefilled value leaves the company name
                             ' unchanged, as the check against rowBefore expects.
                             FormScript.FillPrompt(f, strPrefilled(0), "Dana Changed", "9 New Street", strPhone, "dana@new.example")
                         End Sub),
                  Sub() fMain.DoUpdateAccount())
            Assert.Equal(New String() {CStr(rowBefore("CompanyName")), CStr(rowBefore("ContactName")), CStr(rowBefore("ContactAddress")),
                                       CStr(rowBefore("ContactPhone")), CStr(rowBefore("ContactEmail"))}, strPrefilled)
            Assert.Equal("Your account information has been updated.", fMain.lblStatus.Text)

            Dim rowAfter As DataRow = ServerAccount("demo")
            Assert.Equal(rowBefore("CompanyName"), rowAfter("CompanyName"))
            Assert.Equal("Dana Changed", rowAfter("ContactName"))
            Assert.Equal("9 New Street", rowAfter("ContactAddress"))
            Assert.Equal(strPhone, rowAfter("ContactPhone"))
            Assert.Equal("dana@new.example", rowAfter("ContactEmail"))
            ' The account label is refreshed with the new contact name.
            Assert.Contains("Dana Changed", fMain.lblAccount.Text)
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EmailToCustomerServiceIsRecorded()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Assert.True(LogOn(fMain, "demo", "demo123"), fMain.lblStatus.Text)
            ' A unique subject picks out this run's mail row in a data file that keeps rows from
            ' earlier runs.
            Dim strSubject As String = "Question " & Guid.NewGuid().ToString("N")
            Drive(New FormScript().Then("E-mail Customer Service", Sub(f) FormScript.FillPrompt(f, strSubject, "Where is my key?")),
                  Sub() fMain.btnEmailNCS.PerformClick())
            Assert.Equal("Your message has been sent.", fMain.lblStatus.Text)
            Dim rowsMail() As DataRow = ServerTable("MAIL").Select("Subject = '" & strSubject & "'")
            Assert.Single(rowsMail)
            Assert.Equal("demo", rowsMail(0)("CustomerID"))
            Assert.Equal("EMAILNCS", rowsMail(0)("Action"))
            Assert.Equal("Where is my key?", rowsMail(0)("Body"))
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ForgotPasswordIsAnsweredForAKnownLogonIDOnly()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            ' Reminders already on file are counted first, since the data file keeps them across
            ' runs; a known ID must add exactly one.
            Dim intReminders As Integer = ServerTable("MAIL").Select("CustomerID = 'demo' AND Action = 'FORGOTPASSWORD'").Length
            Dim blnDone As Boolean
            fMain.txtLogonID.Text = "demo"
            ' The script is empty because the reminder for a known ID opens no dialog.
            Drive(New FormScript(), Sub() blnDone = fMain.ForgotPassword())
            Assert.True(blnDone)
            Assert.Equal("Your password has been sent to the e-mail address on file.", fMain.lblStatus.Text)
            Assert.Equal(intReminders + 1, ServerTable("MAIL").Select("CustomerID = 'demo' AND Action = 'FORGOTPASSWORD'").Length)

            ' An unknown ID is refused through the report dialog with the same message as a bad
            ' logon.
            fMain.txtLogonID.Text = "nobody"
            Dim d As FormScript = New FormScript().Then(REPORT)
            Drive(d, Sub() blnDone = fMain.ForgotPassword())
            Assert.False(blnDone)
            Assert.Contains("Invalid Logon ID or Password", d.ShownText())
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ActivationRequestShowsItsReportAndItsActivationIsRefused()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Assert.True(LogOn(fMain, "demo", "demo123"), fMain.lblStatus.Text)
            ' RequestText's output is written to a file in a new folder.
            Dim strFile As String = Path.Combine(NewFolder("request"), "request.txt")
            File.WriteAllText(strFile, RequestText())
            Dim blnDone As Boolean
            Drive(New FormScript(), Sub() blnDone = fMain.LoadRequestFromFile(strFile))
            Assert.True(blnDone, fMain.lblStatus.Text)
            ' The report shows TESTPC from the request's COMPUTERNAME, the customer demo and one
            ' licence available.
            Assert.Contains("For Computer: TESTPC", fMain.rtbRequestReport.Text)
            Assert.Contains("Customer ID: demo", fMain.rtbRequestReport.Text)
            Assert.Contains("Licenses Available to Activate: 1", fMain.rtbRequestReport.Text)
            Assert.True(fMain.btnActivate.Enabled)

            Dim d As FormScript = New FormScript().Then(REPORT)
            ' The service refuses to activate the loaded request and shows the report dialog.
            Drive(d, Sub() blnDone = fMain.ActivateRequest("LICENSEACTIVATION"))
            Assert.False(blnDone)
            Assert.Contains("Activation refused", d.ShownText())

            ' The same request from the clipboard; a file that holds no request is refused.
            Clipboard.SetText(File.ReadAllText(strFile))
            ' The same request text on the clipboard loads as well.
            Drive(New FormScript(), Sub() blnDone = fMain.LoadRequestFromClipboard())
            Assert.True(blnDone, fMain.lblStatus.Text)
            ' After a file with no request, loading fails with this status and the Activate button
            ' is disabled again.
            File.WriteAllText(strFile, "no request")
            Drive(New FormScript(), Sub() blnDone = fMain.LoadRequestFromFile(strFile))
            Assert.False(blnDone)
            Assert.Equal("Invalid Activate Request XML file", fMain.lblStatus.Text)
            Assert.False(fMain.btnActivate.Enabled)
        Finally
            fMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RetrieveProductKeyIsRefused()
        Dim fMain As HL7LicenseManager.frmMain = ShowMainWindow()
        Try
            Assert.True(LogOn(fMain, "demo", "demo123"), fMain.lblStatus.Text)
            ' Retrieve Key is enabled only once a key row is selected.
            Assert.False(fMain.btnRetrieveKey.Enabled)
            fMain.lvKeys.Items(0).Selected = True
            Assert.True(fMain.btnRetrieveKey.Enabled)
            Dim d As FormScript = New FormScript().Then(REPORT)
            ' Retrieval is refused through the report, and no result XML is kept.
            Drive(d, Sub() fMain.btnRetrieveKey.PerformClick())
            Assert.Contains("Activation refused", d.ShownText())
            Assert.Equal("", fMain.LastResultXML)
        Finally
            fMain.Close()
        End Try
    End Sub

#Region " Helpers "

    Private Shared Function ShowMainWindow() As HL7LicenseManager.frmMain
        ' Under the test runner Mono's settings provider does not read the test assembly's config file
        ' (no entry assembly), so the service address of App.config is set here.
        HL7LicenseManager.My.MySettings.Default("LICENSEMANAGERURL") = StartLicenseServer()
        ' Each test gets a new window and closes it in its Finally block.
        Dim fMain As New HL7LicenseManager.frmMain
        fMain.Show()
        Return fMain
    End Function

    ' Runs a job while d answers its dialogs; fails the test on any dialog d did not expect.
    Private Shared Sub Drive(ByVal d As FormScript, ByVal aJob As Action)
        ' d is started before the job, since a modal dialog the job opens does not return until it
        ' is answered. AssertDone runs after the job returns, and Using disposes d even when the
        ' job throws.
        Using d
            d.Start()
            aJob()
            d.AssertDone()
        End Using
    End Sub

    Private Shared Function LogOn(ByVal fMain As HL7LicenseManager.frmMain, ByVal strLogonID As String, ByVal strPassword As String,
                                  Optional ByVal d As FormScript = Nothing) As Boolean
        fMain.txtLogonID.Text = strLogonID
        fMain.txtPassword.Text = strPassword
        Dim blnDone As Boolean
        ' Without d an empty script is used, so a logon that opens any dialog fails the test; the
        ' result is what DoLogOn returned.
        Drive(If(d, New FormScript()), Sub() blnDone = fMain.DoLogOn())
        Return blnDone
    End Function

    Private Shared Function ServerTable(ByVal strTable As String) As DataTable
        Dim ds As New DataSet
        ' The data file is read afresh on each call, so the tables show what the service has
        ' written so far.
        ds.ReadXml(LicenseServerDataFile)
        Return ds.Tables(strTable)
    End Function

    Private Shared Function ServerAccount(ByVal strCustomerID As String) As DataRow
        ' The filter is built from the ID as given, and an ID with no row throws at the (0) index.
        Return ServerTable("ACCOUNTS").Select("CustomerID = '" & strCustomerID & "'")(0)
    End Function

    ' An activation request in the form the program reads: Base64 of an ACTIVATION element whose
    ' first child holds the request encrypted with the GUID attribute.
    Private Shared Function RequestText() As String
        ' Each request gets a fresh upper-case GUID, used as both the GUID attribute and the key
        ' given to EHSimEncrypt.
        Dim strGUID As String = Guid.NewGuid().ToString().ToUpperInvariant()
        ' The request expires 30 days from today, and its COMPUTERNAME is the TESTPC the request
        ' report must show.
        Dim strRequest As String = "<ACTIVATIONREQUEST EXPIRESON=""" & Date.Today.AddDays(30).ToString("yyyy-MM-dd") & """ COMPUTERNAME=""TESTPC""" &
            " PRODUCTFAMILY=""EHL7"" PRODUCTNAME=""HL7 Toolkit Developer License"" VERSION=""4.0"" FILENAME=""EasyHL7.lic""" &
            " PRODUCTID=""PID-9001"" USERCOMMENT=""Test bench"" USELEGACYPRODUCTID=""False"" COMPUTERKEY=""CK-9001""/>"
        ' The inner request goes through PUB_EncodeBase64, and its StringOut result is passed to
        ' EHSimEncrypt with the GUID.
        Dim strCipher As String = HL7LicenseManager.modAlraRixCommon.EHSimEncrypt(HL7LicenseManager.modAlraRixCommon.PUB_EncodeBase64(strRequest).StringOut, strGUID)
        Dim strOuter As String = "<ACTIVATION GUID=""" & strGUID & """ CONTACTNAME=""Pat Tester""><KEY>" & strCipher & "</KEY></ACTIVATION>"
        ' The outer element becomes ASCII bytes and then Base64 text, the form that is read from a
        ' file or the clipboard.
        Return Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(strOuter))
    End Function

#End Region

End Class
