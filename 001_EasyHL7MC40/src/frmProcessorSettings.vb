''' <summary>
''' Edits the FOLDERPROCESSOR section of a folder processor's INI file.
''' </summary>
Friend Class frmProcessorSettings
    Public oVendor As HL7Vendor
    ''' <summary>
    ''' Must be set before the form loads; all reads and writes go to this file.
    ''' </summary>
    Public strINIFileName As String = ""
    ''' <summary>
    ''' Stays True unless OK saves successfully, so closing the window any other way counts as
    ''' cancelling.
    ''' </summary>
    Public blnCancelled As Boolean = True

    Private Const SECTION As String = "FOLDERPROCESSOR"

    Private Sub frmProcessorSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtMessageFolder.Text = GetMyString(SECTION, "MESSAGEFOLDER", strINIFileName, "")
        ' CBool reads "0" and "1" from the file; a value that is neither numeric nor True/False
        ' makes CBool throw while the form loads.
        chkArchiveFiles.Checked = CBool(GetMyString(SECTION, "ARCHIVEFILES", strINIFileName, "0"))
        txtArchiveFolder.Text = GetMyString(SECTION, "ARCHIVEFOLDER", strINIFileName, "")
        chkSaveErrorFiles.Checked = CBool(GetMyString(SECTION, "SAVEERRORFILES", strINIFileName, "0"))
        txtErrorFolder.Text = GetMyString(SECTION, "ERRORFOLDER", strINIFileName, "0")
        txtMinimumFileAge.Text = GetMyString(SECTION, "MINIMUMFILEAGE", strINIFileName, "2")
        txtPollingInterval.Text = GetMyString(SECTION, "DEFAULTPOLLINGINTERVAL", strINIFileName, "10")
        txtExtension.Text = GetMyString(SECTION, "EXTENSION", strINIFileName, "hl7")
    End Sub

    Friend Function SaveSettings() As Boolean
        ' AndAlso stops at the first failed write, so later keys are not written and the result is
        ' False; check boxes are stored as "1"/"0" so that CBool reads them back on load.
        SaveSettings = SetMyString(SECTION, "MESSAGEFOLDER", txtMessageFolder.Text, strINIFileName) _
            AndAlso SetMyString(SECTION, "ARCHIVEFILES", IIf(chkArchiveFiles.Checked, "1", "0"), strINIFileName) _
            AndAlso SetMyString(SECTION, "ARCHIVEFOLDER", txtArchiveFolder.Text, strINIFileName) _
            AndAlso SetMyString(SECTION, "SAVEERRORFILES", IIf(chkSaveErrorFiles.Checked, "1", "0"), strINIFileName) _
            AndAlso SetMyString(SECTION, "ERRORFOLDER", txtErrorFolder.Text, strINIFileName) _
            AndAlso SetMyString(SECTION, "MINIMUMFILEAGE", txtMinimumFileAge.Text, strINIFileName) _
            AndAlso SetMyString(SECTION, "DEFAULTPOLLINGINTERVAL", txtPollingInterval.Text, strINIFileName) _
            AndAlso SetMyString(SECTION, "EXTENSION", txtExtension.Text, strINIFileName)
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On failure the form stays open with blnCancelled still True.
        If Not SaveSettings() Then
            MessageBox.Show("Error saving settings to file: " & strINIFileName, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        blnCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
