''' <summary>
''' A dialog for editing one HL7 vendor annotation, either for a segment or for a single field of a
''' segment. The caller fills the public string fields and intAnnotationType before showing it. On
''' load it builds the window title and a formatted RTF header from those fields, then puts
''' strAnnotation into the editable box. Any edit sets blnUpdated and enables OK. OK copies the
''' edited text back into strAnnotation for the caller to read.
''' </summary>
Friend Class frmEditAnnotationSingle
    Inherits System.Windows.Forms.Form

    Public blnUpdated As Boolean = False

    Private blnIsLoaded As Boolean = False
    '-------------------------------------------------------
    'data access objects
    Public MyAccess As UserInterfaces.TWHL7VendorAccessLevel
    '-------------------------------------------------------
    'public properties varaibles
    Public strProductName As String = ""
    Public strVendorPath As String = ""
    Public strVendorID As String = ""
    Public strVendorName As String = ""
    Public strVendorVersion As String = ""
    Public strSegmentName As String = ""
    Public strSegmentDescription As String = ""
    Public strFieldNumber As String = ""
    Public strFieldDescription As String = ""
    Public strAnnotation As String = ""
    ''' <summary>
    ''' 0 selects a segment annotation and 1 a field annotation; any other value leaves the title
    ''' unchanged and adds no field line to the header.
    ''' </summary>
    Public intAnnotationType As Integer = 0
    '-------------------------------------------------------
    Private Sub frmEditAnnotationSingle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Select Case intAnnotationType
                Case 0
                    Me.Text = "HL7 Vendor Annotation - " & strSegmentName
                Case 1
                    Me.Text = "HL7 Vendor Annotation - " & strSegmentName & " Field #" & strFieldNumber.ToString
            End Select
            Dim objRTF As New RTFBuilder()
            objRTF.rtFontName = "Arial"
            objRTF.rtFontSize = 10
            objRTF.rtAlignment = HorizontalAlignment.Left
            objRTF.rtFontStyle = FontStyle.Bold
            objRTF.AddLabelData("Vendor: ", strVendorName & " (Version " & strVendorVersion & ")", True)
            objRTF.rtAlignment = HorizontalAlignment.Left
            objRTF.rtIndent = 10
            objRTF.AddLabelData(strSegmentName & " Segment: ", strSegmentDescription, True)
            Select Case intAnnotationType
                Case 1
                    objRTF.AddLabelData("Field #" & strFieldNumber.ToString, strFieldDescription, True)
            End Select
            ' Assigning Text here raises TextChanged, which sets blnUpdated and enables OK.
            RTFData.Text = strAnnotation
            RTHeader.Rtf = objRTF.RTF
            ' These resets must follow the text assignment so the loaded annotation is not counted
            ' as an edit; placed earlier, OK would start enabled.
            blnUpdated = False
            ButtonOK.Enabled = False
            objRTF = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RTFData_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTFData.LinkClicked
        Try
            Call MouseON()
            ' The wait cursor shows during this call, and the Catch also restores the cursor, so a
            ' failure does not leave it stuck.
            OpenAnyFileURL(e.LinkText, "")
            Call MouseOff()
        Catch ex As Exception
            Call MouseOff()
        End Try
    End Sub

    Private Sub RTFData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTFData.TextChanged
        ButtonOK.Enabled = True
        blnUpdated = True
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            'if ok is clicked update the annotation text...
            strAnnotation = RTFData.Text
            ' Setting DialogResult closes a modal dialog, so the caller can then read
            ' strAnnotation and blnUpdated.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MouseON()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MouseOff()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' DoEvents processes pending messages so the cursor change appears at once.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
End Class
