' Shows and edits the stored properties of one HL7 vendor definition: description, field
' separator, the four other encoding characters, the enveloping control bytes (BOM, EOM, segment
' delimiter) and free-text annotations. The caller sets the vendor name, version, optional path,
' ID and access level before showing the form modally. On Load an EHVendorDataClass is built from
' name, version and path, and its values fill the boxes. MyAccess decides whether editing is
' possible. Text changes enable Save only after loading finishes. Save validates the boxes, warns
' about non-standard values, writes them into the vendor table row whose ItemGUID equals
' strVendorID, persists through SaveAllVendors, and closes with DialogResult.OK and _BlnUpdated
' set.
Imports UserInterfaces
Imports EasyHL7MC40
Imports CommonFunctions

Friend Class frmVendorProperties

    Friend strProductName As String = ""
    Friend strVendorPath As String = "" 'optionally provided as an override

    ''' <summary>
    ''' Key of the vendor row that BtnSave_Click updates, matched against the ItemGUID column. If no
    ''' row matches, indexing dRows(0) throws, and the save ends in the "Error Saving" message.
    ''' </summary>
    Friend strVendorID As String = ""
    ''' <summary>
    ''' Name and version are shown in the form and, together with strVendorPath, identify the vendor
    ''' to open in LoadTheForm, the reports form and the export.
    ''' </summary>
    Friend strVendorName As String = ""
    Friend strVendorVersion As String = ""
    ''' <summary>
    ''' AllowEditFull lets the user switch to "Allow Updates". AllowEditAnnotationsOnly keeps only
    ''' the annotations box editable and lets Save run while in read-only mode.
    ''' </summary>
    Friend MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    ''' <summary>
    ''' Set True only after SaveAllVendors succeeds, so the caller can tell whether anything was
    ''' persisted.
    ''' </summary>
    Friend _BlnUpdated As Boolean = False
    ''' <summary>
    ''' Recreated by every LoadTheForm call, including the reload done by "lose changes".
    ''' BtnSave_Click writes into this instance's vendors table.
    ''' </summary>
    Private oVDS As EHVendorDataClass
    ''' <summary>
    ''' False while LoadTheForm fills the controls. Filling the boxes fires TextChanged and
    ''' CheckedChanged, and this flag stops those events from enabling Save or re-running
    ''' ToggleReadOnly.
    ''' </summary>
    Private _blnLoaded As Boolean = False
    Private Sub MouseON()
        Try
            Me.Cursor = Cursors.WaitCursor
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' DoEvents lets pending window messages run so the cursor change shows before any following
    ''' work or message box.
    ''' </summary>
    Private Sub MouseOff()
        Try
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' An empty value hides the Help menu in LoadTheForm. Otherwise the value is opened by the help
    ''' menu item.
    ''' </summary>
    Friend Property HelpURL As String = ""

    ''' <summary>
    ''' BtnSave.Enabled serves as the "has unsaved edits" flag, so the confirmation appears only
    ''' after EnableSave has run. Setting DialogResult closes the modal form. If anything throws,
    ''' the form still closes as Cancel.
    ''' </summary>
    Private Sub CancelTheForm()
        Try
            If BtnSave.Enabled Then
                Dim inta As Integer = MessageBox.Show("Close the vendor properties window and lose your changes?", "Lose Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If inta = DialogResult.No Then Exit Sub
            End If
            DialogResult = DialogResult.Cancel
        Catch ex As Exception
            Dim strX As String = ex.Message
            MessageBox.Show(ex.Message, "Error!CancelTheForm()")
            DialogResult = DialogResult.Cancel
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            CancelTheForm()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CancelMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelMenuItem1.Click
        Try
            CancelTheForm()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the vendor cannot be opened or loading throws. Hiding Save and Undo and disabling
    ''' the menu strip leaves only closing the window. Button2 is not touched, so it can still
    ''' cancel.
    ''' </summary>
    Private Sub DisableALL()
        Try
            MouseOff()
            Me.BtnSave.Visible = False
            Me.btnLoseChanges.Visible = False
            Me.MainMenuStrip.Enabled = False
            MessageBox.Show("You should close this window and attempt the operation again!", "System Error!")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Also used by btnLoseChanges_Click to discard edits, because it rebuilds oVDS from name,
    ''' version and path and refills every box. Both action buttons are disabled first. They become
    ''' enabled only through EnableSave, after _blnLoaded is set True at the end.
    ''' </summary>
    Private Sub LoadTheForm()
        Try
            _blnLoaded = False
            MouseON()
            BtnSave.Enabled = False
            btnLoseChanges.Enabled = False
            If Len(HelpURL) = 0 Then
                mnuHelp.Visible = False
            Else
                mnuHelp.Visible = True
            End If

            ' Without full edit rights, the update radio is disabled and read-only mode is forced.
            ' The resulting CheckedChanged is ignored because _blnLoaded is still False.
            If MyAccess.AllowEditFull = False Then
                RadioAllowUpdates.Enabled = False
                RadioReadOnly.Checked = True
            End If
            txtVendorName.Text = strVendorName
            txtVersion.Text = strVendorVersion
            oVDS = New EHVendorDataClass(strVendorName, strVendorVersion, strVendorPath)
            ' On a failed open, _blnLoaded stays False, so later edits never enable Save.
            If oVDS.VendorInfo.blnOpened = False Then
                MessageBox.Show("Error opening vendor", "Error")
                DisableALL()
                Exit Sub
            End If
            With oVDS
                txtDescription.Text = .VendorInfo.VendorDescription
                txtEncoding1.Text = .VendorInfo.FieldSeparator
                RTFAnnotations.Text = .VendorInfo.Notes
                ' The first four characters fill encoding boxes 2 to 5 in order. For example,
                ' "^~\&" yields "^", "~", "\" and "&". Mid returns "" for positions past the end,
                ' so a shorter string leaves the remaining boxes empty.
                Dim strTemp As String = .VendorInfo.EncodingCharacters
                txtEncoding2.Text = Mid(strTemp, 1, 1)
                txtEncoding3.Text = Mid(strTemp, 2, 1)
                txtEncoding4.Text = Mid(strTemp, 3, 1)
                txtEncoding5.Text = Mid(strTemp, 4, 1)
                ' ControlCharacters holds up to three groups separated by "|", each a comma list
                ' of hex bytes without prefix. Each byte gets a "0x" prefix. For example,
                ' "0B|1C,0D|0D" becomes BOM "0x0B", EOM "0x1C,0x0D" and segment delimiter "0x0D".
                ' Groups after the third are ignored. GetEnvelopingChars reverses this format on
                ' save.
                Dim strArray1() As String = Split(.VendorInfo.ControlCharacters, "|")
                Dim strArray2() As String
                Dim X As Integer
                Dim Y As Integer
                For X = 0 To UBound(strArray1)
                    strArray2 = Split(strArray1(X), ",")
                    strTemp = ""
                    For Y = 0 To UBound(strArray2)
                        ' Only the first byte of a group is written without a leading comma.
                        If Len(strTemp) = 0 Then
                            strTemp = strTemp & "0x" & strArray2(Y)
                        Else
                            strTemp = strTemp & ",0x" & strArray2(Y)
                        End If
                    Next
                    Select Case X
                        Case 0
                            txtBOM.Text = strTemp
                        Case 1
                            txtEOM.Text = strTemp
                        Case 2
                            txtSegmentDelim.Text = strTemp
                    End Select
                Next
            End With
            MouseOff()
            ' ToggleReadOnly must run before _blnLoaded is set, so the controls match the radio
            ' state set above.
            ToggleReadOnly()
            _blnLoaded = True
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "Error:LoadTheForm()")
            DisableALL()
        End Try
    End Sub

    ''' <summary>
    ''' Applies the radio state to the editing buttons and text boxes. In read-only mode the
    ''' annotations box stays editable when the access level allows annotation-only edits.
    ''' </summary>
    Private Sub ToggleReadOnly()
        Try
            If RadioAllowUpdates.Checked Then
                btnSetEncoding.Enabled = True
                Button1.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = True
                btnSegment.Enabled = True
                txtEncoding1.ReadOnly = False
                txtEncoding2.ReadOnly = False
                txtEncoding3.ReadOnly = False
                txtEncoding4.ReadOnly = False
                txtEncoding5.ReadOnly = False
                txtDescription.ReadOnly = False
                RTFAnnotations.ReadOnly = False
            Else
                btnSetEncoding.Enabled = False
                Button1.Enabled = False
                Button3.Enabled = False
                Button4.Enabled = False
                btnSegment.Enabled = False
                txtEncoding1.ReadOnly = True
                txtEncoding2.ReadOnly = True
                txtEncoding3.ReadOnly = True
                txtEncoding4.ReadOnly = True
                txtEncoding5.ReadOnly = True
                txtDescription.ReadOnly = True
                If MyAccess.AllowEditAnnotationsOnly Then
                    RTFAnnotations.ReadOnly = False
                Else
                    RTFAnnotations.ReadOnly = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' LoadTheForm has already forced read-only mode. The notice appears only for users limited to
    ''' annotations.
    ''' </summary>
    Private Sub frmVendorProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadTheForm()
            If MyAccess.AllowEditFull = False Then
                If MyAccess.AllowEditAnnotationsOnly = True Then
                    MessageBox.Show("Your access to make changes has been limited. You may only make changes to the Annotations section of this vendor definition.", "Access Limited", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ignores changes until LoadTheForm has finished, so text set during loading does not count as
    ''' an edit.
    ''' </summary>
    Private Sub EnableSave()
        Try
            If _blnLoaded = False Then Exit Sub
            BtnSave.Enabled = True
            btnLoseChanges.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        Try
            EnableSave()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The hint to tick "Allow Updates" is added only when that radio is enabled, which means the
    ''' user has full edit rights.
    ''' </summary>
    Private Sub ShowReadOnly()
        Try
            Dim strTemp As String = "You are currently in 'Readonly' mode. "
            If RadioAllowUpdates.Enabled Then _
            strTemp = strTemp & "You should check the 'Allow Updates' box at the top of this window and try again!"
            MessageBox.Show(strTemp, "Data is 'Read Only'", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Also reachable from outside the form as Friend. It compares the current boxes against the
    ''' fixed default values. On an exception it reports the error and returns False, treating the
    ''' values as standard.
    ''' </summary>
    Friend Function IsNonStandard() As Boolean
        'This function will retun TRUE if ANY of the standard HL7 values have been changed
        Try
            If txtEncoding1.Text <> "|" Then Return True
            If txtEncoding2.Text <> "^" Then Return True
            If txtEncoding3.Text <> "~" Then Return True
            If txtEncoding4.Text <> "\" Then Return True
            If txtEncoding5.Text <> "&" Then Return True
            If txtBOM.Text <> "0x0B" Then Return True
            If txtSegmentDelim.Text <> "0x0D" Then Return True
            If txtEOM.Text <> "0x1C,0x0D" Then Return True
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:IsNonStandard()")
            Return False
        End Try
    End Function

    Private Sub btnSetEncoding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetEncoding.Click
        Try
            If RadioAllowUpdates.Checked = False Then
                ShowReadOnly()
                Exit Sub
            End If
            ' Each box is assigned only when it differs. The assignment fires that box's
            ' TextChanged handler, which calls EnableSave.
            If txtEncoding1.Text <> "|" Then txtEncoding1.Text = "|"
            If txtEncoding2.Text <> "^" Then txtEncoding2.Text = "^"
            If txtEncoding3.Text <> "~" Then txtEncoding3.Text = "~"
            If txtEncoding4.Text <> "\" Then txtEncoding4.Text = "\"
            If txtEncoding5.Text <> "&" Then txtEncoding5.Text = "&"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtEncoding1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncoding1.TextChanged
        EnableSave()
    End Sub

    Private Sub txtEncoding2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncoding2.TextChanged
        EnableSave()
    End Sub

    Private Sub txtEncoding3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncoding3.TextChanged
        EnableSave()
    End Sub

    Private Sub txtEncoding4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncoding4.TextChanged
        EnableSave()
    End Sub

    Private Sub txtEncoding5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncoding5.TextChanged
        EnableSave()
    End Sub

    Private Sub txtSegmentDelim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSegmentDelim.TextChanged
        EnableSave()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If RadioAllowUpdates.Checked = False Then
                ShowReadOnly()
                Exit Sub
            End If
            ' An empty return value is treated as no selection. An unchanged value exits without
            ' enabling Save. txtBOM has no TextChanged handler here, so EnableSave is called
            ' directly.
            Dim strNewBOM As String = CommonFunctions.ChooseAsciiString(txtBOM.Text, "Choose the BOM Character(s)")
            If Len(strNewBOM) > 0 Then
                If strNewBOM = txtBOM.Text Then Exit Sub
                txtBOM.Text = strNewBOM
                EnableSave()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSegment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSegment.Click
        Try
            If RadioAllowUpdates.Checked = False Then
                ShowReadOnly()
                Exit Sub
            End If
            Dim strNewDelim As String = CommonFunctions.ChooseAsciiString(txtSegmentDelim.Text, "Choose the Segment Delimiter")
            If Len(strNewDelim) > 0 Then
                If strNewDelim = txtSegmentDelim.Text Then Exit Sub
                txtSegmentDelim.Text = strNewDelim
                EnableSave()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            If RadioAllowUpdates.Checked = False Then
                ShowReadOnly()
                Exit Sub
            End If
            ' As with the BOM picker, a new EOM value enables Save directly, since txtEOM has no
            ' TextChanged handler here.
            Dim strNewEOM As String = CommonFunctions.ChooseAsciiString(txtEOM.Text, "Choose the End of Message Character(s)")
            If Len(strNewEOM) > 0 Then
                If strNewEOM = txtEOM.Text Then Exit Sub
                txtEOM.Text = strNewEOM
                EnableSave()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnLoseChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoseChanges.Click
        Try
            Dim intA As Integer = MessageBox.Show("Lose all changes you have made?", "Undo Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If intA = DialogResult.No Then Exit Sub
            ' Reloads from the vendor data. This discards all box edits and disables Save and Undo
            ' again.
            LoadTheForm()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trims the encoding boxes in place, which can itself fire their TextChanged handlers. It then
    ''' checks rules in order and shows a message for the first rule broken.
    ''' </summary>
    Private Function ValidateData() As Boolean
        Try
            txtEncoding1.Text = Trim(txtEncoding1.Text)
            txtEncoding2.Text = Trim(txtEncoding2.Text)
            txtEncoding3.Text = Trim(txtEncoding3.Text)
            txtEncoding4.Text = Trim(txtEncoding4.Text)
            txtEncoding5.Text = Trim(txtEncoding5.Text)
            If Len(txtEncoding1.Text) = 0 Then
                MessageBox.Show("ALL encoding characters are required")
                Return False
            End If
            If Len(txtEncoding2.Text) = 0 Then
                MessageBox.Show("ALL encoding characters are required")
                Return False
            End If
            If Len(txtEncoding3.Text) = 0 Then
                MessageBox.Show("ALL encoding characters are required")
                Return False
            End If
            If Len(txtEncoding4.Text) = 0 Then
                MessageBox.Show("ALL encoding characters are required")
                Return False
            End If
            If Len(txtEncoding5.Text) = 0 Then
                MessageBox.Show("ALL encoding characters are required")
                Return False
            End If

            ' The five boxes are joined and every character is compared with every other one,
            ' ignoring case. "|^~\&" passes. "|^~\|" fails, as does a single box holding a
            ' repeated character.
            Dim strEncode As String = txtEncoding1.Text & txtEncoding2.Text & txtEncoding3.Text & txtEncoding4.Text & txtEncoding5.Text
            Dim intA As Integer
            Dim intB As Integer
            For intA = 1 To Len(strEncode)
                Dim strChar1 As String = Mid(strEncode, intA, 1).ToUpper
                For intB = 1 To Len(strEncode)
                    Dim strChar2 As String = Mid(strEncode, intB, 1).ToUpper
                    If intB <> intA Then
                        If strChar2 = strChar1 Then
                            MessageBox.Show("None of the encoding characters can be the same", "Error")
                            Return False
                        End If
                    End If
                Next
            Next

            If Len(txtBOM.Text) = 0 Then
                MessageBox.Show("ALL enveloping characters are required", "Error")
                Return False
            End If
            If Len(txtEOM.Text) = 0 Then
                MessageBox.Show("ALL enveloping characters are required", "Error")
                Return False
            End If
            If Len(txtSegmentDelim.Text) = 0 Then
                MessageBox.Show("ALL enveloping characters are required", "Error")
                Return False
            End If

            ' The enveloping values are compared as whole display strings, not as parsed bytes. So
            ' "0x0D" and "0x0d" count as different.
            If txtBOM.Text = txtEOM.Text Or txtBOM.Text = txtSegmentDelim.Text Then
                MessageBox.Show("None of the enveloping character values can be the same", "Error")
                Return False
            End If
            If txtEOM.Text = txtSegmentDelim.Text Then
                MessageBox.Show("None of the enveloping character values can be the same", "Error")
                Return False
            End If

            txtDescription.Text = Trim(txtDescription.Text)
            If Len(txtDescription.Text) = 0 Then
                MessageBox.Show("A vendor description is required!", "Error")
                Return False
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:ValidateData()")
            Return False
        End Try
    End Function

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Try
            Dim strNotes As String = ""

            ' When "Allow Updates" is not checked, saving goes ahead only for users without full
            ' rights, whose radio is disabled, who have annotation-only access. A full-rights user
            ' who chose read-only is told to switch modes.
            If RadioAllowUpdates.Checked = False Then
                If RadioAllowUpdates.Enabled = False Then
                    If MyAccess.AllowEditAnnotationsOnly = False Then
                        ShowReadOnly()
                        Exit Sub
                    End If
                Else
                    ShowReadOnly()
                    Exit Sub
                End If
            End If
            If ValidateData() = False Then Exit Sub
            If IsNonStandard() Then
                Dim intA As Integer = MessageBox.Show("Some of the values you have entered do not follow the ANSI HL7 standard. " _
                                & CommonFunctions.DoubleSpace() & "Are you sure you wish to save these changes?", "Warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If intA = DialogResult.No Then Exit Sub
            End If
            ' SQuote quotes the ID for the DataTable filter expression. The first matching row is
            ' updated. The row's other columns keep their values.
            Dim dRows() As DataRow = oVDS._HL7VendorsTable.Select("ItemGUID = " & CommonFunctions.SQuote(Me.strVendorID))
            ' EncodingChars holds boxes 2 to 5 only. The field separator is stored in its own
            ' column.
            dRows(0)("EncodingChars") = GetEncodingChars()
            dRows(0)("ExtendedChars") = GetEnvelopingChars()
            dRows(0)("DESCRIPTION") = txtDescription.Text
            dRows(0)("FieldSeparator") = txtEncoding1.Text
            strNotes = RTFAnnotations.Text.Trim
            dRows(0)("NOTES") = strNotes
            ' HASNOTES is 1 when the trimmed annotations are non-empty, else 0.
            If Len(strNotes) = 0 Then
                dRows(0)("HASNOTES") = 0
            Else
                dRows(0)("HASNOTES") = 1
            End If

            ' Commits the edited row in the in-memory table before SaveAllVendors is called. If
            ' that call fails, its LastError is shown and the form stays open.
            oVDS._HL7VendorsTable.AcceptChanges()
            If Not oVDS.SaveAllVendors() Then
                MessageBox.Show(oVDS.LastError, "Error saving vendor information")
                Exit Sub
            End If
            Me._BlnUpdated = True
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Saving")
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the split done in LoadTheForm by joining the three boxes with "|" and removing
    ''' every "0x". For example, "0x0B", "0x1C,0x0D" and "0x0D" give "0B|1C,0D|0D".
    ''' </summary>
    Private Function GetEnvelopingChars() As String
        Try
            Return Replace(txtBOM.Text & "|" & txtEOM.Text & "|" & txtSegmentDelim.Text, "0x", "")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the counterpart of the EncodingCharacters string read in LoadTheForm, for example
    ''' "^~\&amp;".
    ''' </summary>
    Private Function GetEncodingChars() As String
        Try
            Return txtEncoding2.Text & txtEncoding3.Text & txtEncoding4.Text & txtEncoding5.Text
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Restores the default enveloping values. BOM and EOM changes call EnableSave directly. The
    ''' segment delimiter change enables Save through txtSegmentDelim_TextChanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If RadioAllowUpdates.Checked = False Then
                ShowReadOnly()
            End If
            If txtBOM.Text <> "0x0B" Then txtBOM.Text = "0x0B" : EnableSave()
            If txtEOM.Text <> "0x1C,0x0D" Then txtEOM.Text = "0x1C,0x0D" : EnableSave()
            If txtSegmentDelim.Text <> "0x0D" Then txtSegmentDelim.Text = "0x0D"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both radios route to ToggleReadOnly, but only after loading, while their states are being
    ''' set.
    ''' </summary>
    Private Sub RadioReadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioReadOnly.CheckedChanged
        Try
            If _blnLoaded = False Then Exit Sub
            ToggleReadOnly()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RadioAllowUpdates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAllowUpdates.CheckedChanged
        Try
            If _blnLoaded = False Then Exit Sub
            ToggleReadOnly()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OpenHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHelpToolStripMenuItem.Click
        Try
            MouseON()
            CommonFunctions.OpenAnyFileURL(HelpURL, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub

    ''' <summary>
    ''' Links detected in the annotation text are opened through the same helper as the help URL.
    ''' </summary>
    Private Sub RTFAnnotations_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTFAnnotations.LinkClicked
        Try
            MouseON()
            CommonFunctions.OpenAnyFileURL(e.LinkText, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub

    Private Sub RTFAnnotations_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTFAnnotations.TextChanged
        EnableSave()
    End Sub

    Private Sub ToolMnuSegments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMnuSegments.Click

    End Sub

    ''' <summary>
    ''' Opens the reports form for the same vendor name, version and path. If OpenOVendor fails, the
    ''' form is never shown. Me.ProductName is the form's ProductName property, not strProductName.
    ''' </summary>
    Private Sub ReportMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportMenuItem1.Click
        Try
            Dim frmA As New frmReports
            With frmA
                .HelpURL = HelpURL
                .MyProductName = Me.ProductName
                .IsMessageReport = False
                If Not .OpenOVendor(strVendorName, strVendorVersion, strVendorPath) Then
                    frmA = Nothing
                    Exit Sub
                End If
                .ShowDialog()
            End With
            frmA.Dispose()
            frmA = Nothing
            GC.Collect()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Opening Reports")
        End Try
    End Sub

    Private Sub ExportMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportMenuItem1.Click
        Try
            ' A separate EHVendorDataClass is built rather than reusing oVDS. The export therefore
            ' uses what this new instance loads, not the values currently in the boxes.
            Dim oVendor As New EasyHL7MC40.EHVendorDataClass(strVendorName, strVendorVersion, strVendorPath)
            ' The suggested file name is "name.version.vDef", passed through FileTitleSafeString.
            Dim strDefaultFileName As String = oVendor.FileTitleSafeString(strVendorName & "." & strVendorVersion & ".vDef")
            Dim strNewFilePath As String = ""
            'File selection
            With ExportFileDialog1
                .FileName = strDefaultFileName
                If .ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                strNewFilePath = .FileName
            End With
            ' Overwriting an existing file needs confirmation. The export is then done by the
            ' vendor's GUID, and ExportVendor's LastError is shown on failure.
            If CommonFunctions.IsFile(strNewFilePath) Then
                If MessageBox.Show("Overwrite the existing file [" & strNewFilePath & "]?", "Overwrite Vendor File",
                            MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then _
                Exit Sub
            End If
            With oVendor
                If Not .ExportVendor(oVendor.VendorInfo.VendorGUID, strNewFilePath) Then
                    MessageBox.Show(.LastError, "Error Exporting Vendor")
                    Exit Sub
                End If
            End With
            MessageBox.Show("The selected EasyHL7 Vendor definition has been exported to:" & CommonFunctions.DoubleSpace() &
               "[" & strNewFilePath & "]",
                           "Export Completed", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

End Class
