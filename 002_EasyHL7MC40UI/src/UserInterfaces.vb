' Wraps the Windows Forms dialogs and RTF reports of the HL7 library, so a host program can
' choose, manage and report on vendors, data types, tables and messages. The constructor checks
' the license of the HL7Vendor it is given and copies that vendor's path, name, version and ID
' into fields. It then opens its own activated HL7Vendor in _Vendor, which ManageHL7DataTypes, the
' single-argument ChooseHL7DataType and ShowVendorPathSelection rely on once _BLNOpenedByVendor is
' True. Chooser methods return a UISelection holding keyed values such as VENDORID, DATATYPE or
' TABLEID, together with the dialog result, and start from or fall back to Abort on failure. Most
' methods catch exceptions and report them through the shared LastError/IsError pair or on the
' returned selection instead of throwing. TWHL7VendorAccessLevel holds the permission flags that
' every form receives through VendorAccess.
Imports EasyHL7MC40

''' <summary>
''' Displays the dialogs and reports used to choose and manage HL7 vendors, data types and tables
''' </summary>
''' <remarks></remarks>
Public Class UserInterfaces
    ''' <summary>
    ''' Report kinds, listed as pairs of a collection and a single item: the vendor list and vendor
    ''' detail, data types, HL7 tables and segments.
    ''' </summary>
    Public Enum UI_VendorReportType
        UIVRT_VendorList
        UIVRT_VendorDetail
        UIVRT_DataTypes
        UIVRT_DataType
        UIVRT_HL7Tables
        UIVRT_HL7Table
        UIVRT_Segments
        UIVRT_Segment
    End Enum

    ''' <summary>
    ''' Displays a simple report of the specified text
    ''' </summary>
    ''' <param name="strText"></param>
    ''' <remarks></remarks>
    Sub ShowTextReport(ByVal strText As String, Optional ByVal strReportTitle As String = "System Report")
        ' Any failure while building or showing the report is swallowed here, so the caller gets
        ' no error and LastError is left unchanged.
        Try
            Dim myText As New RTFBuilder()
            ' The formatting is set before the text is added, so the whole text is shown in
            ' 10-point regular Tahoma, left aligned.
            myText.rtFormat("Tahoma", 10, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
            myText.AddText(strText, False)
            ' The plain text is first turned into an RTF string and then shown the same way
            ' ShowRTFReport shows caller-supplied rich text.
            Dim strRT As String = myText.RTF()
            myText.ShowRTFReport(strRT, strReportTitle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Displays a report of the specified rich text
    ''' </summary>
    ''' <param name="strRichText"></param>
    ''' <remarks></remarks>
    Sub ShowRTFReport(ByVal strRichText As String, Optional ByVal strReportTitle As String = "System Report")
        Try
            ' A new RTFBuilder is created only to reach its ShowRTFReport; the rich text is passed
            ' on exactly as the caller gave it.
            Dim myText As New RTFBuilder()
            myText.ShowRTFReport(strRichText, strReportTitle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The text header for the MessageBox displayed when someone selects the about menu item
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AboutMessage() As String
        Get
            ' Handed to the vendor manager form as its AboutString; this class stores the value
            ' and does not format it.
            Return _HelpAbout
        End Get
        Set(ByVal Value As String)
            _HelpAbout = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies the website to be associated with the vendor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Website() As String
        Get
            ' Passed to the data type manager, the vendor manager and the report forms.
            Return _Website
        End Get
        Set(ByVal Value As String)
            _Website = Value

        End Set
    End Property

    ''' <summary>
    ''' Specifies whether or not the user interfaces can provide a help link
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HelpURL() As String
        Get
            ' Copied into the HelpURL of the data type manager, the vendor manager and the report
            ' forms.
            Return _HelpURL
        End Get
        Set(ByVal Value As String)
            _HelpURL = Value
        End Set
    End Property
    ''' <summary>
    ''' Specifies whether or not the data maintained by the dll was updated during the last sessions
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UpdatesWereMade() As Boolean
        Get
            ' ManageHL7DataTypes, ShowVendorManager and both ChooseVendor overloads reset this to
            ' False at their start. ManageHL7DataTypes and ManageHL7Tables raise it when their
            ' form reports a change, and ShowVendorManager overwrites it with the form's
            ' blnUpdated.
            Return _DialogUpdatedValues
        End Get
        Set(ByVal Value As Boolean)
            _DialogUpdatedValues = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the one access object that this instance owns, not a copy. A flag change made
    ''' through it, such as the one ChooseHL7Table makes to AllowEditFull, is therefore seen by
    ''' every form that is handed VendorAccess afterwards.
    ''' </summary>
    Public ReadOnly Property VendorAccess() As TWHL7VendorAccessLevel
        Get
            Return _MyAccess
        End Get
    End Property

    ''' <summary>
    ''' Displays a list of data types and allows the user to choose one
    ''' </summary>
    ''' <param name="objHL7Vendor"></param>
    ''' <param name="strDefaultDataType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseHL7DataType(ByVal objHL7Vendor As HL7Vendor, ByVal strDefaultDataType As String) As UISelection
        ' Works on the vendor object passed in rather than on _Vendor, so it does not depend on
        ' the constructor having passed its checks.
        Dim mySel As New UISelection, blnReturn As Boolean
        ' Clears this object's LastError. Failures in the vendor checks below are written to
        ' mySel, not to LastError.
        Call ClearErrors()
        Try
            With mySel
                .Clear()
                ' Abort is preset so that any early return from the vendor checks already carries
                ' a non-OK result.
                .HL7DialogResult = System.Windows.Forms.DialogResult.Abort

                With objHL7Vendor
                    ' The checks run in this order: registration, then expiry (only for demo
                    ' vendors), then an open vendor ID. The first check that fails returns mySel
                    ' with its error set.
                    If .IsRegistered = False Then
                        mySel.SetError("Invalid vendor object! Not registered.")
                        Return mySel
                    End If

                    If .IsDemo = True Then
                        If .LicenseExpired = True Then
                            mySel.SetError("Invalid vendor object! License is expired!")
                            Return mySel
                        End If
                    End If

                    If .VendorID.Length = 0 Then
                        mySel.SetError("Object instantiated with no vendor opened!")
                        Return mySel
                    End If
                End With
                ' The default data type is stored exactly as given, whereas the single-argument
                ' overload upper-cases it first.
                mySel("DATATYPE") = strDefaultDataType
                mySel("VENDORID") = objHL7Vendor.VendorID
                mySel("VENDORPATH") = objHL7Vendor.VendorPath
                mySel("VENDORNAME") = objHL7Vendor.VendorName
                mySel("VENDORVERSION") = objHL7Vendor.VendorVersion
                mySel("VENDORDESCRIPTION") = objHL7Vendor.VendorDescription
                Dim UIChooseDataType As New frmChooseDataType
                UIChooseDataType.TopMost = TopMost
                ' The form receives mySel, already holding the default type and the vendor
                ' details, as its _Selector. After the dialog closes, the method itself reads only
                ' the dialog result.
                UIChooseDataType._Selector = mySel
                UIChooseDataType._StrVendorName = objHL7Vendor.VendorName
                UIChooseDataType._StrVendorVersion = objHL7Vendor.VendorVersion
                UIChooseDataType._StrVendorPath = mySel("VENDORPATH")
                mySel.HL7DialogResult = UIChooseDataType.ShowDialog()
                ' A dialog shown with ShowDialog is only hidden when it closes, not disposed, so
                ' it is disposed here as soon as the result is known.
                UIChooseDataType.Dispose()
                ' Any result other than OK, including Cancel, Abort or the window's close box,
                ' blanks DATATYPE and puts "User Cancelled" on mySel. Callers can test either the
                ' key or the error.
                If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                    mySel("DATATYPE") = ""
                    mySel.SetError("User Cancelled")
                    Return (mySel)
                End If
                Return mySel
            End With
        Catch ex As Exception
            ' If an exception occurs, the result becomes Abort even when the dialog had already
            ' returned OK.
            mySel.SetError(ex.Message)
            mySel.HL7DialogResult = DialogResult.Abort
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Opens the data type maintenance form on the vendor opened in the constructor and returns the
    ''' form's DialogResult. It returns Cancel when the constructor failed its checks or no vendor
    ''' ID is open, and Abort when an exception is caught.
    ''' </summary>
    Public Function ManageHL7DataTypes(Optional ByVal strDefaultDataType As String = "") As System.Windows.Forms.DialogResult
        Try
            Call ClearErrors()
            If Me._BLNOpenedByVendor = False Then
                SetError("Objects not licensed")
                Return DialogResult.Cancel
            End If
            If _Vendor.VendorID.Length = 0 Then
                SetError("Object instantiated with no vendor opened!")
                Return DialogResult.Cancel
            End If
            ' Reset before the dialog so the flag covers only this session. It is raised
            ' afterwards if the form reports ChangesWereMade, whichever button closed the form.
            UpdatesWereMade = False
            Dim uiManageDataType As New frmManageDataTypes
            uiManageDataType.TopMost = TopMost
            ' The default type is passed without being upper-cased.
            uiManageDataType.DefaultType = strDefaultDataType
            uiManageDataType.WebSite = Website
            uiManageDataType._StrVendorName = _Vendor.VendorName
            uiManageDataType._StrVendorVersion = _Vendor.VendorVersion
            uiManageDataType._StrVendorPath = _Vendor.VendorPath
            uiManageDataType.HelpURL = HelpURL
            Dim iResult As DialogResult = uiManageDataType.ShowDialog()
            If uiManageDataType.ChangesWereMade = True Then
                UpdatesWereMade = True
            End If
            Return iResult
        Catch ex As Exception
            SetError(ex.Message)
            Return System.Windows.Forms.DialogResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Displays a form to allow the user to select a data type
    ''' </summary>
    ''' <param name="strDefaultDataType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseHL7DataType(ByVal strDefaultDataType As String) As UISelection
        ' Follows the same flow as the overload that takes a vendor, but uses _Vendor from the
        ' constructor. Here the license and open-vendor failures go into LastError, and mySel
        ' comes back without an error of its own.
        Dim mySel As New UISelection()
        Try
            Call ClearErrors()
            If Me._BLNOpenedByVendor = False Then
                SetError("Objects not licensed")
                Return mySel
            End If

            If _Vendor.VendorID.Length = 0 Then
                SetError("Object instantiated with no vendor opened!")
                Return mySel
            End If
            ' Upper-cased, so "st" is preselected as "ST". If the argument is Nothing, ToUpper
            ' throws, and the Catch turns that into an Abort result.
            mySel("DATATYPE") = strDefaultDataType.ToUpper
            mySel("VENDORID") = _Vendor.VendorID
            mySel("VENDORPATH") = _Vendor.VendorPath
            mySel("VENDORNAME") = _Vendor.VendorName
            mySel("VENDORVERSION") = _Vendor.VendorVersion
            mySel("VENDORDESCRIPTION") = _Vendor.VendorDescription
            Dim uiSelect As New frmChooseDataType
            uiSelect._Selector = mySel
            uiSelect._StrVendorName = _Vendor.VendorName
            uiSelect._StrVendorVersion = _Vendor.VendorVersion
            uiSelect._StrVendorPath = _Vendor.VendorPath
            ' The result of ShowDialog is stored on mySel before the form is disposed, and only
            ' then is it compared with OK.
            mySel.HL7DialogResult = uiSelect.ShowDialog()
            uiSelect.Dispose()
            If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                mySel("DATATYPE") = ""
                mySel.SetError("User Cancelled")
                Return (mySel)
            End If
            Return mySel
        Catch ex As Exception
            mySel.SetError(ex.Message)
            mySel.HL7DialogResult = DialogResult.Abort
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Displays a form to allow the user to export, import, and manage vendors
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This is only allowed if the class was instantiated with a vendor object</remarks>
    Public Function ShowVendorManager() As System.Windows.Forms.DialogResult
        ' Needs the license to have passed in the constructor and the vendor management flag to be
        ' on. Either refusal returns Abort with LastError set.
        Try
            If Me._BLNOpenedByVendor = False Then
                SetError("Objects not licensed")
                Return System.Windows.Forms.DialogResult.Abort
            End If
            ' VendorManagementEnabled is True by default and after either Grant method, and False
            ' only after DenyAllVendorAccess or an explicit set.
            If VendorAccess.VendorManagementEnabled = False Then
                SetError("Access to the Vendor management subsystem is disabled")
                Return System.Windows.Forms.DialogResult.Abort
            End If
            UpdatesWereMade = False
            Dim uiVM As New frmManageVendors
            uiVM.TopMost = TopMost
            ' The shared access object itself is handed over, not a snapshot of its flags.
            uiVM.MyAccess = VendorAccess
            ' The vendor details come from this class's fields, which the constructor and
            ' ShowVendorPathSelection fill, rather than from _Vendor.
            uiVM.strProductName = _ProductName
            uiVM.strVendorID = _CurrentVendorID
            uiVM.strVendorName = _CurrentVendorName
            uiVM.strVendorPath = _VendorPath
            uiVM.strVendorVersion = Me._CurrentVendorVersion
            uiVM.HelpURL = Me.HelpURL
            uiVM.Website = Me.Website
            uiVM.AboutString = Me.AboutMessage
            Dim iResult As DialogResult = uiVM.ShowDialog()
            ' The form's blnUpdated replaces the flag outright, so a session with no changes
            ' leaves UpdatesWereMade False.
            UpdatesWereMade = uiVM.blnUpdated
            Return iResult
        Catch ex As Exception
            SetError(ex.Message)
            Return System.Windows.Forms.DialogResult.Abort
        End Try
    End Function

    ''' <summary>
    ''' Loads raw HL7 text into a new message from the vendor and hands it to the message overload.
    ''' That overload repeats the vendor checks and clears errors before it shows the report.
    ''' </summary>
    Public Function ShowMessageReport(ByVal oVendor As HL7Vendor, ByVal strHL7Message As String) As Boolean
        Try
            With oVendor
                If .IsRegistered = False Then
                    SetError("Vendor object not registered correctly")
                    Return False
                End If
                If .IsDemo = True Then
                    If .LicenseExpired Then
                        SetError("HL7 Interface demo time period expired on " & .LicenseExpiresOn)
                        Return False
                    End If
                End If
                If Len(.VendorID) = 0 Then
                    SetError("Invalid HL7 Object. No vendor is open")
                    Return False
                End If
            End With
            ' NewHL7Message with an empty argument gives a message that CreateFromHL7 then fills
            ' from the text. A False return from CreateFromHL7 ends the call with an error and no
            ' report.
            Dim oHL7Msg As EasyHL7Message = oVendor.NewHL7Message("")
            If oHL7Msg.CreateFromHL7(strHL7Message) = False Then
                SetError("Error creating HL7 message object")
                Return False
            End If
            Return ShowMessageReport(oVendor, oHL7Msg)
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the report form in message mode with both the vendor and the message. It returns True
    ''' once the modal form closes, whichever button was used, and returns False only when a check
    ''' fails or an exception is caught.
    ''' </summary>
    Public Function ShowMessageReport(ByVal oVendor As HL7Vendor, ByVal oHL7Message As EasyHL7Message) As Boolean
        Try
            Call ClearErrors()
            With oVendor
                If .IsRegistered = False Then
                    SetError("Vendor object not registered correctly")
                    Return False
                End If
                If .IsDemo = True Then
                    If .LicenseExpired Then
                        SetError("HL7 Interface demo time period expired on " & .LicenseExpiresOn)
                        Return False
                    End If
                End If
                If Len(.VendorID) = 0 Then
                    SetError("Invalid HL7 Object. No vendor is open")
                    Return False
                End If
            End With
            Dim frmRep As New frmReports
            frmRep.HelpURL = Me.HelpURL
            frmRep.MyProductName = Me.ProductName
            frmRep.Website = Me.Website
            ' Message mode: the form is given oHL7Message as well as oVendor, unlike
            ' ShowVendorReport.
            frmRep.IsMessageReport = True
            frmRep.oVendor = oVendor
            frmRep.oHL7Message = oHL7Message
            frmRep.ShowDialog()
            frmRep.Dispose()
            ' After the modal form closes, it is disposed and a full garbage collection is forced
            ' before returning.
            GC.Collect()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the same checks and uses the same report form as the message report, but sets
    ''' IsMessageReport to False and gives no message, so the form works from the vendor alone.
    ''' </summary>
    Public Function ShowVendorReport(ByVal oVendor As HL7Vendor) As Boolean
        Try
            Call ClearErrors()
            With oVendor
                If .IsRegistered = False Then
                    SetError("Vendor object not registered correctly")
                    Return False
                End If
                If .IsDemo = True Then
                    If .LicenseExpired Then
                        SetError("HL7 Interface demo time period expired on " & .LicenseExpiresOn)
                        Return False
                    End If
                End If
                If Len(.VendorID) = 0 Then
                    SetError("Invalid HL7 Object. No vendor is open")
                    Return False
                End If
            End With
            Dim frmRep As New frmReports
            frmRep.HelpURL = Me.HelpURL
            frmRep.MyProductName = Me.ProductName
            frmRep.Website = Me.Website
            frmRep.IsMessageReport = False
            frmRep.oVendor = oVendor
            frmRep.ShowDialog()
            frmRep.Dispose()
            GC.Collect()
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Displays a form to allow the user to choose an HL7Table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseHL7Table(ByVal oVendor As HL7Vendor) As UISelection
        ' Delegates to the main overload with a default table ID of 0.
        Return ChooseHL7Table(oVendor, 0)
    End Function

    ''' <summary>
    ''' Displays a form to allow the user to choose an HL7Table
    ''' </summary>
    ''' <param name="intDefaultTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseHL7Table(ByVal oVendor As HL7Vendor, ByVal intDefaultTable As Integer) As UISelection
        ' The caller's value is saved before it is cleared, so every exit path can put it
        ' back.
        Dim blnAllowEditFull As Boolean = VendorAccess.AllowEditFull
        Try
            Dim mySel As New UISelection
            ' Abort is preset so the early returns from the vendor checks carry a non-OK result.
            ' Only registration and demo expiry are checked here; an empty VendorID is passed
            ' through to the form.
            mySel.HL7DialogResult = DialogResult.Abort
            Call ClearErrors()
            With oVendor
                If .IsRegistered = False Then
                    mySel.SetError("HL7Vendor Object Not Registered")
                    Return mySel
                End If
                If .IsDemo Then
                    If .LicenseExpired Then
                        mySel.SetError("HL7Vendor Object license expired on " & .LicenseExpiresOn)
                        Return mySel
                    End If
                End If
            End With
            Dim frm As New frmChooseTable
            ' Full editing is switched off on the shared access object while the chooser is open.
            ' Because the AllowEditFull setter leaves annotation editing unchanged when given
            ' False, only full edits are withheld.
            VendorAccess.AllowEditFull = False
            frm.TopMost = TopMost
            ' Only this method sets blnEnableChoose0. ManageHL7Tables opens the same form without
            ' setting it.
            frm.blnEnableChoose0 = True
            frm.strProductName = ProductName
            frm.MyAccess = VendorAccess
            mySel("VENDORID") = oVendor.VendorID
            mySel("VENDORNAME") = oVendor.VendorName
            mySel("VENDORPATH") = oVendor.VendorPath
            mySel("VENDORDESCRIPTION") = oVendor.VendorDescription
            mySel("VENDORVERSION") = oVendor.VendorVersion
            ' The table ID is stored as text, so a default of 7 becomes "7".
            mySel("TABLEID") = intDefaultTable.ToString
            frm.strVendorName = oVendor.VendorName
            frm.strVendorID = oVendor.VendorID
            frm.strVendorPath = oVendor.VendorPath
            frm.strVendorVersion = oVendor.VendorVersion
            frm.intDefaultTableID = intDefaultTable
            mySel.HL7DialogResult = frm.ShowDialog()
            ' On any result other than OK, the edit flag is put back, TABLEID is replaced by "-1"
            ' as the no-choice marker, and the form is disposed before returning.
            If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                VendorAccess.AllowEditFull = blnAllowEditFull
                mySel("TABLEID") = "-1"
                mySel.SetError("User Cancelled")
                frm.Dispose()
                Return (mySel)
            End If
            ' The flag is restored before the results are copied. TABLEID is then read back from
            ' the form's intDefaultTableID rather than kept as the default that was passed in.
            VendorAccess.AllowEditFull = blnAllowEditFull
            mySel("TABLENAME") = frm.strTableName
            mySel("TABLEGUID") = frm.strTableGUID
            mySel("TABLEID") = frm.intDefaultTableID.ToString
            frm.Dispose()
            frm = Nothing
            Return mySel
        Catch ex As Exception
            ' The edit flag is also restored on the exception path. The mySel from the Try block
            ' is out of scope here, so a new selection carries Abort and the message.
            VendorAccess.AllowEditFull = blnAllowEditFull
            Dim mySel As New UISelection()
            mySel.HL7DialogResult = System.Windows.Forms.DialogResult.Abort
            mySel.SetError(ex.Message)
            Return mySel
        End Try
    End Function

    Public Function ManageHL7Tables(ByVal oVendor As HL7Vendor) As UISelection
        ' Delegates to the main overload with a default table ID of 0.
        Return ManageHL7Tables(oVendor, 0)
    End Function
    ''' <summary>
    ''' Displays a form to allow the user to choose from a list of HL7 Tables
    ''' </summary>
    ''' <param name="intDefaultTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ManageHL7Tables(ByVal oVendor As HL7Vendor, ByVal intDefaultTable As Integer) As UISelection
        Try
            Dim mySel As New UISelection
            mySel.HL7DialogResult = DialogResult.Abort
            Call ClearErrors()
            With oVendor
                If .IsRegistered = False Then
                    mySel.SetError("HL7Vendor Object Not Registered")
                    Return mySel

                End If
                If .IsDemo Then
                    If .LicenseExpired Then
                        mySel.SetError("HL7Vendor Object license expired on " & .LicenseExpiresOn)
                        Return mySel
                    End If
                End If
            End With
            ' Uses the same form as ChooseHL7Table, but leaves AllowEditFull as the caller set it,
            ' so the form sees the access object's current flags unchanged.
            Dim frm As New frmChooseTable
            frm.TopMost = TopMost
            frm.strProductName = ProductName
            frm.MyAccess = VendorAccess
            mySel("VENDORID") = oVendor.VendorID
            mySel("VENDORNAME") = oVendor.VendorName
            mySel("VENDORPATH") = oVendor.VendorPath
            mySel("VENDORDESCRIPTION") = oVendor.VendorDescription
            mySel("VENDORVERSION") = oVendor.VendorVersion
            mySel("TABLEID") = intDefaultTable.ToString
            frm.strVendorName = oVendor.VendorName
            frm.strVendorID = oVendor.VendorID
            frm.strVendorPath = oVendor.VendorPath
            frm.strVendorVersion = oVendor.VendorVersion
            frm.intDefaultTableID = intDefaultTable
            mySel.HL7DialogResult = frm.ShowDialog()
            ' blnUpdated is checked on both the cancel path and the OK path, so a change reported
            ' by the form counts however the form closed. This method only ever raises
            ' UpdatesWereMade; it never clears it.
            If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                If frm.blnUpdated Then
                    UpdatesWereMade = True
                End If
                ' Unlike ChooseHL7Table, a cancelled result keeps TABLEID at the default passed in
                ' instead of setting it to "-1".
                mySel.SetError("User Cancelled")
                frm.Dispose()
                Return mySel
            End If
            If frm.blnUpdated Then
                UpdatesWereMade = True
            End If
            mySel("TABLENAME") = frm.strTableName
            mySel("TABLEGUID") = frm.strTableGUID
            mySel("TABLEID") = frm.intDefaultTableID.ToString
            frm.Dispose()
            frm = Nothing
            Return mySel
        Catch ex As Exception
            Dim mySel As New UISelection
            mySel.HL7DialogResult = System.Windows.Forms.DialogResult.Abort
            mySel.SetError(ex.Message)
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Allows the user to choose a vendor installed in an alternative vendorpath
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseVendor(ByVal strVendorPath As String, ByVal strDefaultVendorID As String) As UISelection
        ' Works from a path alone and does not check _BLNOpenedByVendor, so it runs even when the
        ' constructor's license checks failed.
        Try
            UpdatesWereMade = False
            Dim mySel As New UISelection
            Dim frmVendor As New frmChooseVendor()
            frmVendor.TopMost = TopMost
            frmVendor.MyAccess = VendorAccess
            frmVendor.strProductName = ProductName
            frmVendor.strVendorPath = strVendorPath
            ' Name and version start empty and only the ID is preselected. On OK, all four vendor
            ' values are read back from the form.
            frmVendor.strVendorName = ""
            frmVendor.strVendorVersion = ""
            frmVendor.strVendorID = strDefaultVendorID
            mySel.HL7DialogResult = frmVendor.ShowDialog()
            ' A non-OK result returns with only the dialog result and "Dialog cancelled" set, and
            ' no vendor keys filled in.
            If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                mySel.SetError("Dialog cancelled")
                Return mySel
            End If
            mySel("VENDORNAME") = frmVendor.strVendorName
            mySel("VENDORPATH") = frmVendor.strVendorPath
            mySel("VENDORID") = frmVendor.strVendorID
            mySel("VENDORVERSION") = frmVendor.strVendorVersion
            Return mySel
        Catch ex As Exception
            ' The exception is recorded both in LastError and on the returned selection.
            SetError(ex.Message)
            Dim mySel As New UISelection
            mySel.HL7DialogResult = System.Windows.Forms.DialogResult.Abort
            mySel.SetError(ex.Message)
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Overload - uses the specified vendor path with no default vendor
    ''' </summary>
    ''' <param name="strVendorPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseVendor(ByVal strVendorPath As String) As UISelection
        Try
            ' The inner overload catches its own exceptions, so this Catch only sees a failure of
            ' the call itself.
            Return ChooseVendor(strVendorPath, "")
        Catch ex As Exception
            SetError(ex.Message)
            Dim mySel As New UISelection
            mySel.HL7DialogResult = System.Windows.Forms.DialogResult.Abort
            mySel.SetError(ex.Message)
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Overload that adds the current vendor as a default argument
    ''' </summary>
    ''' <param name="oVendor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChooseVendor(ByVal oVendor As HL7Vendor) As UISelection
        ' The form is seeded with all four values from oVendor, so that vendor's path and ID are
        ' preselected. Nothing on oVendor is checked before the dialog opens.
        Try
            UpdatesWereMade = False
            Dim frmVendor As New frmChooseVendor()
            Dim mySel As New UISelection
            With frmVendor
                .TopMost = TopMost
                .MyAccess = VendorAccess
                .strProductName = ProductName
                .strVendorPath = oVendor.VendorPath
                .strVendorName = oVendor.VendorName
                .strVendorVersion = oVendor.VendorVersion
                .strVendorID = oVendor.VendorID
                mySel.HL7DialogResult = .ShowDialog()
                ' A non-OK result returns with "User cancelled" and no vendor keys filled in.
                If mySel.HL7DialogResult <> System.Windows.Forms.DialogResult.OK Then
                    mySel.SetError("User cancelled")
                    Return mySel
                End If
                mySel("VENDORNAME") = .strVendorName
                mySel("VENDORPATH") = .strVendorPath
                mySel("VENDORID") = .strVendorID
                mySel("VENDORVERSION") = .strVendorVersion
                Return mySel
            End With
        Catch ex As Exception
            ' An exception here is set only on the returned selection, not in LastError.
            Dim mySel As New UISelection
            mySel.HL7DialogResult = System.Windows.Forms.DialogResult.Abort
            mySel.SetError(ex.Message)
            Return mySel
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a vendor path and a vendor, then moves this object's current vendor and
    ''' _Vendor to that choice. It needs the license to have passed in the constructor.
    ''' </summary>
    Public Function ShowVendorPathSelection() As System.Windows.Forms.DialogResult
        Try
            If Me._BLNOpenedByVendor = False Then
                SetError("Objects not licensed")
                Return System.Windows.Forms.DialogResult.Abort
            End If

            Dim frm As New frmInstallVendors
            Dim iRes As DialogResult
            frm.TopMost = TopMost
            frm.MyAccess = VendorAccess
            frm.strProductName = _ProductName
            frm.strVendorID = _CurrentVendorID
            frm.strVendorName = _CurrentVendorName
            frm.strVendorPath = _VendorPath
            frm.strVendorVersion = _CurrentVendorVersion
            iRes = frm.ShowDialog()
            ' Retry is treated as the form's failure result: an error is set and the result is
            ' returned without changing any state.
            If iRes = DialogResult.Retry Then
                SetError("Error processing vendorpath selection!")
                Return iRes
            End If
            ' Any result other than Abort, Cancel or Retry, such as OK, is accepted. The current
            ' vendor fields and VendorPath are updated, and _Vendor gets the new path.
            If iRes <> DialogResult.Abort And iRes <> DialogResult.Cancel Then
                _CurrentVendorID = frm.strVendorID
                _CurrentVendorName = frm.strVendorName
                _CurrentVendorVersion = frm.strVendorVersion
                VendorPath = frm.strVendorPath
                ' The path is set on _Vendor before OpenVendor is called, matching the
                ' constructor, so the vendor is opened under the new path. With an empty vendor
                ' ID, only the path changes.
                _Vendor.VendorPath = frm.strVendorPath
                If Len(_CurrentVendorID) > 0 Then
                    _Vendor.OpenVendor(_CurrentVendorID)
                End If
            End If
            frm = Nothing
            Return iRes
        Catch ex As Exception
            SetError(ex.Message)
            Return System.Windows.Forms.DialogResult.Abort
        End Try
    End Function

#Region "License Strings"
    ''' <summary>
    ''' Copied into a form's TopMost before that form is shown. It defaults to False.
    ''' </summary>
    Public Property TopMost() As Boolean
        Get
            Return _TopMost
        End Get
        Set(ByVal Value As Boolean)
            _TopMost = Value
        End Set
    End Property

    ''' <summary>
    ''' Used to define the product name to be used in this dll
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ProductName() As String
        Get
            ' Handed to the forms as strProductName or MyProductName.
            Return _ProductName
        End Get
        Set(ByVal Value As String)
            _ProductName = Value
        End Set
    End Property

#End Region

#Region "Object Variables"
    ''' <summary>
    ''' Define the default vendor path
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VendorPath() As String
        Get
            ' Set by the constructor from the parent vendor and by ShowVendorPathSelection, then
            ' passed to the vendor manager and the path selection forms.
            Return _VendorPath
        End Get
        Set(ByVal Value As String)
            _VendorPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Created with the class defaults of TWHL7VendorAccessLevel and never replaced; VendorAccess
    ''' is read-only.
    ''' </summary>
    Dim _MyAccess As New TWHL7VendorAccessLevel
    Dim _BLNAllowVendorPathChange As Boolean = True

    Dim _TopMost As Boolean = False
    Dim _CurrentVendorName As String = ""
    Dim _CurrentVendorVersion As String = ""
    Dim _CurrentVendorID As String = ""
    ''' <summary>
    ''' True only after the constructor's checks pass. ManageHL7DataTypes, the single-argument
    ''' ChooseHL7DataType, ShowVendorManager and ShowVendorPathSelection refuse to run while it is
    ''' False.
    ''' </summary>
    Dim _BLNOpenedByVendor As Boolean = False
    ''' <summary>
    ''' This class's own HL7Vendor, separate from the object passed to the constructor. It stays
    ''' Nothing when the constructor stops before creating it.
    ''' </summary>
    Dim _Vendor As HL7Vendor
    Dim _ProductName As String = ""
    Dim _HelpURL As String = ""
    Dim _HelpAbout As String = ""
    Dim _Website As String = ""
    Dim _DialogUpdatedValues As Boolean = False

#End Region

    ''' <summary>
    ''' Constructor - passing a vendor object allows the user to manage vendors and vendor table references
    ''' </summary>
    ''' <param name="oVendorParent"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal oVendorParent As HL7Vendor)
        ' Checks registration first and then demo expiry. On either failure it records the error
        ' in LastError and leaves the object unopened.
        Try
            With oVendorParent
                If Not .IsRegistered Then
                    SetError("Invalid license.")
                    _BLNOpenedByVendor = False
                    Exit Sub
                End If
                If .IsDemo = True Then
                    If .LicenseExpired Then
                        SetError("Demo License expired " & .LicenseExpiresOn)
                        _BLNOpenedByVendor = False
                        Exit Sub
                    End If
                End If
                ' The object is marked opened before the fields are copied. If an exception occurs
                ' after this point, the Catch turns the mark back off.
                _BLNOpenedByVendor = True
                _VendorPath = .VendorPath
                _CurrentVendorName = .VendorName
                _CurrentVendorVersion = .VendorVersion
                _CurrentVendorID = .VendorID
                ' A separate vendor is built and activated before its path is set and the vendor
                ' is opened. The parent object itself is never stored.
                _Vendor = New HL7Vendor
                _Vendor.HT__09HTActivate(ActivationKey())
                _Vendor.VendorPath = .VendorPath
                ' With an empty vendor ID, only the path is set and no vendor is opened.
                If Len(_CurrentVendorID) > 0 Then
                    _Vendor.OpenVendor(_CurrentVendorID)
                End If
            End With

        Catch ex As Exception
            ' Any exception leaves the object unopened without setting LastError.
            _BLNOpenedByVendor = False
        End Try
    End Sub

    ''' <summary>
    ''' Holds the permission flags handed to the forms. By default management, reporting, path
    ''' change, export, import and create are on, while vendor editing, delete and both edit levels
    ''' are off. The Deny and Grant methods overwrite the ten permission flags as presets and leave
    ''' the passwords and the attempt count untouched.
    ''' </summary>
    Public Class TWHL7VendorAccessLevel
        Dim _BLNUpdated As Boolean = False
        Dim _BLNRequireVendorSelection As Boolean = False
        Dim _VendorManagementEnabled As Boolean = True
        Dim _VendorEditingEnabled As Boolean = False
        Dim _VendorReportingEnabled As Boolean = True
        Dim _AllowVendorPathChange As Boolean = True
        Dim _AllowVendorExport As Boolean = True
        Dim _AllowVendorImport As Boolean = True
        Dim _AllowVendorAdd As Boolean = True
        Dim _AllowVendorDelete As Boolean = False
        Dim _AllowVendorEditAnnotations As Boolean = False
        Dim _AllowVendorEditFull As Boolean = False
        Dim _VendorAccessPassword As String = ""
        Dim _UserEnteredPassword As String = ""

        ''' <summary>
        ''' Exposed within the assembly directly and to callers through PasswordAttempts. This class
        ''' only stores the count; it does not compare or limit it.
        ''' </summary>
        Friend _PasswordAttempts As Integer = 0

        Public Property PasswordAttempts() As Integer
            Get
                Return _PasswordAttempts
            End Get
            Set(ByVal Value As Integer)
                _PasswordAttempts = Value
            End Set
        End Property

        Friend Property Updated() As Boolean
            Get
                Return _BLNUpdated
            End Get
            Set(ByVal Value As Boolean)
                _BLNUpdated = Value
            End Set
        End Property

        Public Property VendorReportingEnabled() As Boolean
            Get
                Return _VendorReportingEnabled
            End Get
            Set(ByVal Value As Boolean)
                _VendorReportingEnabled = Value
            End Set
        End Property

        Public Property VendorManagementEnabled() As Boolean
            Get
                Return _VendorManagementEnabled
            End Get
            Set(ByVal Value As Boolean)
                _VendorManagementEnabled = Value
            End Set
        End Property

        Public Property VendorEditingEnabled() As Boolean
            Get
                Return _VendorEditingEnabled
            End Get
            Set(ByVal Value As Boolean)
                _VendorEditingEnabled = Value
            End Set
        End Property

        ''' <summary>
        ''' The stored password and the user's entry are only held here; nothing in this class
        ''' compares them.
        ''' </summary>
        Public Property Password() As String
            Get
                Return _VendorAccessPassword
            End Get
            Set(ByVal Value As String)
                _VendorAccessPassword = Value
            End Set
        End Property

        Public Property UserEnteredPassword() As String
            Get
                Return _UserEnteredPassword
            End Get
            Set(ByVal Value As String)
                _UserEnteredPassword = Value
            End Set
        End Property

        ''' <summary>
        ''' Switches every permission off, reporting included. It always returns True.
        ''' </summary>
        Public Function DenyAllVendorAccess() As Boolean
            _AllowVendorExport = False
            _AllowVendorImport = False
            _VendorManagementEnabled = False
            _VendorEditingEnabled = False
            _VendorReportingEnabled = False
            _AllowVendorPathChange = False
            _AllowVendorAdd = False
            _AllowVendorDelete = False
            _AllowVendorEditAnnotations = False
            _AllowVendorEditFull = False
            Return True
        End Function

        ''' <summary>
        ''' Read-only preset: management, reporting and export stay on, while import, path change,
        ''' create, delete, vendor editing and both edit levels are off. It always returns True.
        ''' </summary>
        Public Function GrantReadOnlyVendorAccess() As Boolean
            _AllowVendorExport = True
            _AllowVendorImport = False
            _VendorManagementEnabled = True
            _VendorEditingEnabled = False
            _VendorReportingEnabled = True
            _AllowVendorPathChange = False
            _AllowVendorAdd = False
            _AllowVendorDelete = False
            _AllowVendorEditAnnotations = False
            _AllowVendorEditFull = False
            Return True
        End Function

        ''' <summary>
        ''' Switches every permission on, including both edit levels. It always returns True.
        ''' </summary>
        Public Function GrantAllVendorAccess() As Boolean
            _AllowVendorExport = True
            _AllowVendorImport = True
            _VendorManagementEnabled = True
            _VendorEditingEnabled = True
            _VendorReportingEnabled = True
            _AllowVendorPathChange = True
            _AllowVendorAdd = True
            _AllowVendorDelete = True
            _AllowVendorEditAnnotations = True
            _AllowVendorEditFull = True
            Return True
        End Function

        Public Property AllowEditFull() As Boolean
            Get
                Return _AllowVendorEditFull
            End Get
            Set(ByVal Value As Boolean)
                ' Setting True also enables annotation editing, while setting False leaves
                ' annotation editing as it was. Together with AllowEditAnnotationsOnly, this keeps
                ' full editing from ever being on while annotation editing is off.
                _AllowVendorEditFull = Value
                If Value = True Then
                    _AllowVendorEditAnnotations = True
                End If
            End Set
        End Property

        Public Property AllowEditAnnotationsOnly() As Boolean
            Get
                Return _AllowVendorEditAnnotations
            End Get
            Set(ByVal Value As Boolean)
                ' Turning annotation editing off also turns full editing off. For example, after
                ' AllowEditFull = True, setting this to False clears both flags; setting it to
                ' True leaves full editing unchanged.
                _AllowVendorEditAnnotations = Value
                If Value = False Then
                    _AllowVendorEditFull = False
                End If
            End Set
        End Property

        ''' <summary>
        ''' Specifies whether or not the user can change the vendor's vendorpath property
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllowVendorPathChange() As Boolean
            Get
                Return _AllowVendorPathChange
            End Get
            Set(ByVal Value As Boolean)
                _AllowVendorPathChange = Value
            End Set
        End Property

        ''' <summary>
        ''' Specifies whether or not the user can import vendors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllowImport() As Boolean
            Get
                Return _AllowVendorImport
            End Get
            Set(ByVal Value As Boolean)
                _AllowVendorImport = Value
            End Set
        End Property

        ''' <summary>
        ''' Specifies whether or not the user can export vendors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllowExport() As Boolean
            Get
                Return _AllowVendorExport
            End Get
            Set(ByVal Value As Boolean)
                _AllowVendorExport = Value
            End Set
        End Property

        ''' <summary>
        ''' Specifies whether user can create new vendors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllowCreate() As Boolean
            Get
                Return _AllowVendorAdd
            End Get
            Set(ByVal Value As Boolean)
                _AllowVendorAdd = Value
            End Set
        End Property

        ''' <summary>
        ''' Specifies whether or not the user can delete vendors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllowDelete() As Boolean
            Get
                Return _AllowVendorDelete
            End Get
            Set(ByVal Value As Boolean)
                _AllowVendorDelete = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' mIsError and mLastError hold the single last error shared by every method, and each new
    ''' SetError overwrites the previous one.
    ''' </summary>
    Dim mIsError As Boolean, mLastError As New String("")
    Dim _VendorPath As String = ""
    Public Property IsError() As Boolean
        Get
            Dim blnReturn As Boolean = mIsError
            Return blnReturn

        End Get
        Set(ByVal Value As Boolean)
            Try
                mIsError = Value
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property LastError() As String
        Get
            Dim strReturn As String = mLastError
            Return strReturn

        End Get
        Set(ByVal Value As String)
            Try
                mLastError = Value
                ' IsError follows the message: any non-empty text sets it, and an empty string or
                ' Nothing clears it.
                IsError = (Len(mLastError) <> 0)
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Function ClearErrors() As Boolean
        Dim blnReturn As Boolean = False
        ' Clearing through the LastError property also resets IsError, via that property's setter.
        LastError = ""
        blnReturn = True
        Return blnReturn

    End Function

    Friend Function SetError(ByVal sMessage As String) As Boolean
        Dim blnReturn As Boolean = True
        Try
            LastError = sMessage
            ' Given Nothing, LastError is first set to Nothing with IsError False, then Length
            ' throws and the exception is swallowed. The method returns True in every case.
            IsError = (sMessage.Length <> 0)
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function

End Class
