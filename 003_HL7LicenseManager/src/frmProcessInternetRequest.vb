' Runs one request against the license web service inside a progress form, chosen by URLACTION
' before the form loads. Load builds three RTF status pages for that action. The first Activated
' event then looks up the service URL through clsLicenseManager and adds the action as a query
' value. It then either fetches customer data into MyLicenseManager or posts XMLToPost through
' myXMLPoster and passes the reply back in XMLResult. StepLabel shows progress, and its DoEvents
' call lets the cancel button set DialogResult between steps. Failures are recorded in
' LastException, shown to the user, and set DialogResult to Cancel; success sets it to OK.
Imports EasyHL7MC40_UI


Public Class frmProcessInternetRequest
    Friend Property HelpURL() As String = GlobalHelpURL
    ''' <summary>
    ''' Chooses both the status text built in LoadSteps and the branch taken in Activated, so
    ''' callers must set it before the form's Load event; it is also sent to the server as the
    ''' Action query value.
    ''' </summary>
    Public Property URLACTION() As String = "GETCUSTOMERINFO"
    ''' <summary>
    ''' Sent as the request body for every posting action; the GETCUSTOMERINFO branch ignores it and
    ''' uses the stored customer credentials instead.
    ''' </summary>
    Public Property XMLToPost() As String = ""  'Pass In
    ''' <summary>
    ''' Only assigned after a post succeeds; the GETCUSTOMERINFO branch leaves it as the caller set
    ''' it.
    ''' </summary>
    Public Property XMLResult() As String = ""  'Pass Back

    ''' <summary>
    ''' Heading shown on the first two status pages; it stays empty if URLACTION matches none of the
    ''' LoadSteps cases.
    ''' </summary>
    Private Property ProcessDescription() As String = ""
    ''' <summary>
    ''' Built in Activated as the license manager URL followed by "?Action=" and URLACTION, for
    ''' example a base URL plus ?Action=EMAILNCS; PostTheXMLToTheInternet posts to it.
    ''' </summary>
    Private Property MyPostURL() As String = ""

    ''' <summary>
    ''' RTF pages for steps 0, 1 and 2, filled in Load and read by index in StepLabel.
    ''' </summary>
    Private myStepsList As New List(Of String)
    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag, reset in Load, makes the
    ''' request run only on the first activation.
    ''' </summary>
    Private blnIsLoaded As Boolean = False


#Region " Activate, Load and UnLoad the Form "

    Private Sub frmProcessInternetRequest_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Try
            If blnIsLoaded = False Then
                blnIsLoaded = True

                Me.MouseON()

                Me.StepLabel(0)
                ' StepLabel pumps messages, so a click on the cancel button may already have set
                ' DialogResult; checking it after each step is what lets the user abort.
                If Me.DialogResult = DialogResult.Cancel Then Me.MouseOff() : Exit Sub

                ' Created per activation; in the URL lookup and GETCUSTOMERINFO branches the
                ' failure report comes from this object's LastException, not the form's.
                Dim oLicMgr As New clsLicenseManager

                With oLicMgr
                    If .GetLicenseManagerURL() Then
                        'We can talk to the web server... Now lets try to get 
                        'Get the MyPost URL for the upstream requests
                        Me.MyPostURL = oLicMgr.LicenseManagerURL & "?Action=" & Me.URLACTION

                    Else
                        Me.MouseOff()
                        .LastException.ShowExceptionReport()
                        Me.DialogResult = DialogResult.Cancel
                        Exit Sub
                    End If
                End With

                Me.StepLabel(1)
                If Me.DialogResult = DialogResult.Cancel Then Me.MouseOff() : Exit Sub
                Me.MouseOff()

                Select Case Me.URLACTION

                    Case "GETCUSTOMERINFO"
                        With oLicMgr
                            ' Uses the credentials held in MyLicenseManager.MyCustomer rather than
                            ' XMLToPost.
                            If Not .GetCustomerInfo(MyLicenseManager.MyCustomer.CustomerID, MyLicenseManager.MyCustomer.Password) Then
                                Me.MouseOff()
                                .LastException.ShowExceptionReport()
                                Me.DialogResult = DialogResult.Cancel
                                Exit Sub

                            End If
                        End With

                        'Web Service responded and customer data was pulled successfully 

                        Me.StepLabel(2)
                        ' Cancel is checked again after the step 2 page is shown; returning here
                        ' leaves MyLicenseManager's data untouched.
                        If Me.DialogResult = DialogResult.Cancel Then Exit Sub
                        ' DataSet.Copy gives MyLicenseManager its own copy of structure and data
                        ' before ReLoadCustomerInfoFromDataSet rebuilds the customer fields from
                        ' it.
                        MyLicenseManager.CustomerDataSet = oLicMgr.CustomerDataSet.Copy
                        MyLicenseManager.ReLoadCustomerInfoFromDataSet()
                        ' Returns directly, so the shared OK path at the end of the Select is not
                        ' reached for this action.
                        Me.DialogResult = DialogResult.OK
                        Exit Sub


                    Case "LEGACYACTIVATION"
                        ' Each posting action has this same shape: myXMLPoster is told to expect a
                        ' node named ALRARIX, and on failure the form's own LastException, filled
                        ' by PostTheXMLToTheInternet, is shown.
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "LICENSEACTIVATION"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "TOOLKITRUNTIME"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "EMAILNCS"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "FORGOTPASSWORD"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "UPDATEACCOUNTINFO"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "CHANGEPASSWORD"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    Case "RETRIEVEPRODUCTKEY"
                        If Me.PostTheXMLToTheInternet("ALRARIX") Then
                            'Successful post
                        Else
                            'We have a problem
                            Me.LastException.ShowExceptionReport()
                            Me.DialogResult = DialogResult.Cancel
                            Exit Sub
                        End If

                    ' An action not listed above gets a message box and Cancel, and nothing is
                    ' posted after the URL lookup.
                    Case Else
                        MessageBox.Show("Unknown Action: " & Me.URLACTION)
                        Me.DialogResult = DialogResult.Cancel
                        Exit Sub
                End Select

                oLicMgr = Nothing

                Me.MouseOff()

                ' Reached only after a successful post, when XMLResult holds the reply for the
                ' caller.
                Me.DialogResult = DialogResult.OK

            Else
                ' Skip running this process its already been run
            End If

        Catch ex As Exception
            ' Any unexpected error is shown with its message and ends the request with Cancel.
            MessageBox.Show(ex.Message, "Error:FormActivate()")
            Me.DialogResult = DialogResult.Cancel
        End Try
    End Sub

    ''' <summary>
    ''' Does the same URL lookup and customer fetch as the GETCUSTOMERINFO branch. It reports
    ''' failure through its return value instead, copying the license manager's exception fields
    ''' into the form's LastException rather than showing them.
    ''' </summary>
    Private Function RefreshCustomerData() As Boolean
        Me.LastException.Clear()
        Dim oLicMgr As New clsLicenseManager

        Try
            With oLicMgr
                If Not .GetLicenseManagerURL() Then
                    Me.LastException.SetException(.LastException.EXCEPTION_MESSAGE,
                                                .LastException.EXCEPTION_METHOD,
                                                .LastException.EXCEPTION_ADDITIONAL,
                                                .LastException.EXECPTION_CODE
                                                )
                    Return False
                End If

                If Not .GetCustomerInfo(MyLicenseManager.MyCustomer.CustomerID, MyLicenseManager.MyCustomer.Password) Then
                    Me.LastException.SetException(.LastException.EXCEPTION_MESSAGE,
                                                .LastException.EXCEPTION_METHOD,
                                                .LastException.EXCEPTION_ADDITIONAL,
                                                .LastException.EXECPTION_CODE
                                                )
                    Return False
                End If

            End With

            MyLicenseManager.CustomerDataSet = oLicMgr.CustomerDataSet.Copy
            MyLicenseManager.ReLoadCustomerInfoFromDataSet()

            Return True

        Catch ex As Exception
            ' Anything thrown during the calls is recorded as a local exception with code 44985.
            Me.SetLocalException(ex.Message, "Web Service Access", "No additional data available", 44985)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Posts XMLToPost to MyPostURL and returns True only when the service answered with XML and no
    ''' service exception, leaving the reply in XMLResult. Each False path fills LastException
    ''' first, which Activated relies on when it shows the report.
    ''' </summary>
    Private Function PostTheXMLToTheInternet(Optional ByVal strExpectedReturnNodeName As String = "ALRARIX") As Boolean

        ' Cleared so a report shown after a False return describes this call, not an earlier one.
        Me.LastException.Clear()

        Dim oThread As New myXMLPoster

        Try

            With oThread
                ' A False result is not final on its own. If the service sent no exception and the
                ' connection was made, control falls through to the checks below. For example, a
                ' failed Execute with no XML ends as "Invalid data returned".
                If Not .Execute(Me.MyPostURL, Me.XMLToPost, strExpectedReturnNodeName, 0) Then
                    If .WebServiceRespondedWithAnException Then
                        'Set the web exception
                        Me.SetWebException(.MyWebException)
                        Return False
                    Else
                        If Not .InternetConnectionEstablished Then
                            'We never even reached the server.. maybe the customer hasnt plugged up the router..
                            Me.SetLocalException("Unable to establish an internet connection to the web service", "Secure Data Access")
                            Return False
                        End If
                    End If

                End If

                ' Runs whether Execute returned True or fell through, so a service exception or
                ' missing XML fails the post either way.
                If .WebServiceRespondedWithAnException Then
                    'Set the web exception
                    Me.SetWebException(.MyWebException)
                    Return False

                ElseIf Not .WebServiceRespondedWithXML Then
                    'Invalid results
                    Me.SetLocalException("Invalid data returned", "Secure Data Access")
                    Return False
                End If
                'Data successfully returned, get the data
                Me.XMLResult = .XMLResult

            End With

            oThread = Nothing

            Return True

        Catch ex As Exception
            ' Same local code 44985 as RefreshCustomerData, so thrown errors from either call look
            ' alike in the report.
            Me.SetLocalException(ex.Message, "Web Service Access", "No additional data available", 44985)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Load runs before the first Activated event, so the flag is reset and the step pages exist
    ''' before StepLabel(0) is called.
    ''' </summary>
    Private Sub frmProcessInternetRequest_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.blnIsLoaded = False

            Me.LoadSteps()

            Me.ProgressBar1.Enabled = True
            Me.ProgressBar2.Enabled = True


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting DialogResult here is how the user cancels; Activated notices it after its next
    ''' StepLabel call.
    ''' </summary>
    Private Sub PB1_Click(sender As Object, e As System.EventArgs) Handles PB1.Click
        Try

            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows page idx in the rich text box and records the index in Tag. If no pages were built, a
    ''' plain logon prompt is shown instead; an index past the end leaves the current text. DoEvents
    ''' repaints the box and handles pending clicks such as cancel.
    ''' </summary>
    Private Sub StepLabel(idx As Integer)
        Try
            Me.RTFStepList.Tag = idx.ToString()

            If Me.myStepsList.Count = 0 Then
                Me.RTFStepList.Text = "Enter your AlraRix Logon ID and Password and click 'Log On'."
            ElseIf idx < Me.myStepsList.Count Then
                Me.RTFStepList.Rtf = Me.myStepsList(idx)
            End If

            My.Application.DoEvents()
        Catch ex As Exception
            Me.RTFStepList.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Builds the three status pages for the current URLACTION with RTFBuilder, in index order 0,
    ''' 1, 2. Each page's RTF is captured before the builder is cleared, so text does not carry
    ''' over. An error part way leaves only the pages added so far, which StepLabel tolerates.
    ''' </summary>
    Private Sub LoadSteps()

        Dim str As String = ""

        Try
            Dim oRTF As New RTFBuilder
            Select Case Me.URLACTION

                Case "LICENSEACTIVATION"
                    ProcessDescription = "Activating Product License"

                Case "TOOLKITRUNTIME"
                    ProcessDescription = "Activating Runtime License"

                Case "TOOLKITDEMO"
                    ProcessDescription = "Activating Runtime DEMO License"

                Case "LEGACYACTIVATION"
                    ProcessDescription = "Activating Legacy License"

                Case "GETCUSTOMERINFO"
                    Me.ProcessDescription = "Refreshing your AlraRix Account Information"

                Case "EMAILNCS"
                    Me.ProcessDescription = "Posting Email to AlraRix Customer Service"

                Case "CHANGEPASSWORD"
                    Me.ProcessDescription = "Requesting Password Change"

                Case "FORGOTPASSWORD"
                    Me.ProcessDescription = "Requesting Password Email"

                Case "UPDATEACCOUNTINFO"
                    Me.ProcessDescription = "Updating your AlraRix Account Information"

                Case "RETRIEVEPRODUCTKEY"
                    Me.ProcessDescription = "Retrieving License Activation Key"

            End Select

            ' Cleared so a second Load does not append another set of pages after the old ones.
            Me.myStepsList.Clear()

            With oRTF
                ' Display the heading for what we are doing
                .rtFormat("Tahoma", 11, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold
                .AddLine(ProcessDescription)

                .rtFormat("Tahoma", 9, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold
                .AddLine("Step 1 (In Process)")

                .rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                .LeftIndent = 1
                .RightIndent = 1
                .AddText("Verifying your internet connection and 'Pinging' the AlraRix Web Service.", True)
                .AddLine("")

                str = "Please be patient during this step. There is an automatic 60 second timeout " &
                            "so rest assured that even if you experience a delay your system is not locked up " &
                            "and control will return."
                .AddLine(str)

                Me.myStepsList.Add(oRTF.RTF)

                .Clear()

                ' Display the heading for what we are doing
                .rtFormat("Tahoma", 11, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold
                .AddLine(Me.ProcessDescription)

                .rtFormat("Tahoma", 9, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold
                .AddLine("Step 2 (In Process)")

                .rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                .LeftIndent = 1
                .RightIndent = 1
                .AddText("Web Service IS online. Verifying your logon information and retrieving your account information.", True)
                .AddLine("")

                str = "Please be patient during this step. There is an automatic 60 second timeout " &
                            "so rest assured that even if you experience a delay your system is not locked up " &
                            "and control will return."
                .AddLine(str)

                Me.myStepsList.Add(oRTF.RTF)

                .Clear()


                ' The third page has no ProcessDescription heading, only the step title and the
                ' message.
                .rtFormat("Tahoma", 9, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold
                .AddLine("Step 3 (Processing)")

                .rtFormat("Tahoma", 8, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("")
                .LeftIndent = 1
                .RightIndent = 1
                .AddText("Post was successful! Loading your account information.", False)
                .AddText(".", False)

                Me.myStepsList.Add(oRTF.RTF)

                .Clear()

            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the wait cursor and calls DoEvents so the change shows before the blocking web calls
    ''' start.
    ''' </summary>
    Private Sub MouseON()
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Restores the default cursor; DoEvents makes the change visible while the handler is still
    ''' running.
    ''' </summary>
    Private Sub MouseOff()
        Try
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub

#End Region
#Region " Error Handling Exception Class "
    ''' <summary>
    ''' Created with the form, so it is not Nothing at first. PostTheXMLToTheInternet and
    ''' RefreshCustomerData clear and fill it, and Activated shows it after a failed post.
    ''' </summary>
    Public Property LastException() As New HTWebServiceExceptionClass

    ''' <summary>
    ''' Records an error raised on this side of the connection. IsLocalException is set True and the
    ''' code defaults to 55551 unless one is given, as with 44985 for thrown exceptions.
    ''' </summary>
    Private Sub SetLocalException(strMessage As String, Optional strMethod As String = "Secure Data Access", Optional strAdditional As String = "No additional data available", Optional intErrorCode As Integer = 55551)
        Dim objException = Me.LastException
        With objException
            .SetException(strMessage, strMethod, strAdditional, intErrorCode)
            .IsLocalException = True
        End With
    End Sub

    ''' <summary>
    ''' Copies the poster's exception fields into LastException and keeps its IsLocalException flag,
    ''' so the report reflects where the poster said the error arose.
    ''' </summary>
    Private Sub SetWebException(oEx As HTWebServiceExceptionClass)
        Dim objException = Me.LastException
        With objException
            .SetException(oEx.EXCEPTION_MESSAGE, oEx.EXCEPTION_METHOD, oEx.EXCEPTION_ADDITIONAL, oEx.EXECPTION_CODE)
            .IsLocalException = oEx.IsLocalException
        End With


    End Sub



#End Region

End Class
