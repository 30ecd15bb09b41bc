''' <summary>
''' Checks the licence behaviour of a vendor whose computer holds no licence. A product licence
''' reports itself unregistered and in demo mode, and wrong activation keys, service activations and
''' clipboard text that is no key are all refused. The activation dialog opens and can be cancelled.
''' The service test starts the licence server before asking it for activations.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub UnlicensedComputerIsNotRegisteredAndNamesTheLicenceFile()
        Dim oVendor As New HL7Vendor()
        Dim oLicense As ProductLicense = oVendor.NewProductLicense()
        Assert.False(oLicense.IsRegistered)
        Assert.True(oLicense.IsDemo)
        ' The registration error names ProductID plus .mc.lic and the bracketed EasyHL7.lic.
        Assert.Contains(oLicense.ProductID & ".mc.lic", oLicense.RegistrationErrorMessage)
        Assert.Contains("[EasyHL7.lic]", oLicense.RegistrationErrorMessage)
        Assert.False(oVendor.IsRegistered)
    End Sub

    <Fact>
    Public Sub WrongActivationKeyIsRefusedAndStaysRefused()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5", False)
        ' A key off by 100 is refused, and afterwards even ActivationKey() itself is refused.
        Assert.False(oVendor.HT__09HTActivate(ActivationKey() + 100))
        Assert.False(oVendor.HT__09HTActivate(ActivationKey()))
        Assert.False(oVendor.IsRegistered)
        ' An unregistered vendor gives Nothing for a new message.
        Assert.Null(oVendor.NewHL7Message(ADT_A01))
    End Sub

    <Fact>
    Public Sub ActivationDialogOpensFromShowActivation1()
        Dim oLicense As ProductLicense = New HL7Vendor().NewProductLicense()
        Dim strShown As String = ""
        ' A Windows Forms timer ticks on this thread while the modal dialog of ShowActivation1
        ' pumps messages. It records the first open form, which the cast takes to be frmActivate1,
        ' and cancels it.
        Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        strShown = f.GetType().Name
                                        CType(f, frmActivate1).btnCancel.PerformClick()
                                        oTimer.Stop()
                                        Exit For
                                    Next
                                End Sub
        oTimer.Start()
        ' Cancelling returns False without setting an error.
        Assert.False(oLicense.ShowActivation1("", "", "test computer"))
        Assert.Equal("frmActivate1", strShown)
        Assert.False(oLicense.IsError, oLicense.LastError)
    End Sub

    <Fact>
    Public Sub ActivationsAreRefusedByTheService()
        StartLicenseServer()
        Dim oLicense As ProductLicense = New HL7Vendor().NewProductLicense()
        Assert.False(oLicense.ActivateComputerForDemo("1001", "secret", "test computer"))
        Assert.Contains("refused", oLicense.LastError, StringComparison.OrdinalIgnoreCase)
        Assert.False(oLicense.ActivateComputerForRuntime("1001", "secret", "test computer"))
        Assert.Contains("refused", oLicense.LastError, StringComparison.OrdinalIgnoreCase)
        Assert.False(oLicense.ActivateComputerForDevelopment("1001", "secret", "test computer"))
        Assert.Contains("refused", oLicense.LastError, StringComparison.OrdinalIgnoreCase)
        ' An empty comment is rejected with this message, after the three service activations
        ' above were refused.
        Assert.False(oLicense.ActivateComputerForDemo("1001", "secret", ""))
        Assert.Equal("You must enter your Account Number, Password and a Comment", oLicense.LastError)
        Assert.False(oLicense.IsRegistered)
    End Sub

    <Fact>
    Public Sub ClipboardTextThatIsNoKeyIsRefused()
        Dim oLicense As ProductLicense = New HL7Vendor().NewProductLicense()
        Clipboard.SetText("this is no activation key")
        ' Clipboard text that is no key is refused with this message.
        Assert.False(oLicense.ActivateFromClipboard())
        Assert.Equal("Invalid TEXT data on the clipboard", oLicense.LastError)
        Assert.False(oLicense.IsRegistered)
    End Sub

End Class
