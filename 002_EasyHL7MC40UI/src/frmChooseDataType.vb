Imports EasyHL7MC40

''' <summary>
''' Lets the user pick one data type of the vendor named by the _StrVendor* fields, starting on
''' _Selector("DATATYPE"). OK writes DATATYPE, DATATYPEDESCRIPTION and OBJECTELEMENTS (the component
''' count, at least 1) into _Selector and returns OK; Cancel returns Cancel.
''' </summary>
Friend Class frmChooseDataType

    Friend _Selector As UISelection
    Friend _StrVendorName As String = ""
    Friend _StrVendorVersion As String = ""
    Friend _StrVendorPath As String = ""
    Friend LastError As String = ""
    Private oVDS As EHVendorDataClass

    Private Sub frmChooseDataType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not LoadDataTypes() Then
            btnOK.Enabled = False
            MessageBox.Show(LastError, "Error Loading Data Types")
        End If
    End Sub

    ''' <summary>
    ''' Opens the vendor and fills the list. Shows nothing; failures go to LastError.
    ''' </summary>
    Friend Function LoadDataTypes() As Boolean
        Try
            LastError = ""
            lvTypes.Items.Clear()
            lblVendor.Text = _StrVendorName & " (Version " & _StrVendorVersion & ")"
            oVDS = New EHVendorDataClass(_StrVendorName, _StrVendorVersion, _StrVendorPath)
            If Not oVDS.VendorInfo.blnOpened Then
                LastError = "Error opening vendor: " & oVDS.LastError
                Return False
            End If
            ' An empty selector is not read, since reading one sets its result to Abort.
            Dim strDefault As String = ""
            If _Selector IsNot Nothing AndAlso _Selector.ValuesCount > 0 Then strDefault = _Selector("DATATYPE").ToUpper
            CommonFunctions.SelectListItem(lvTypes, CommonFunctions.FillDataTypeList(lvTypes, oVDS(VDSTableIdentifier.EN_DataTypes), strDefault))
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' MAXCOMPONENTS of the type; when missing or 0, the number of its component rows; at least 1.
    ''' </summary>
    Private Function ComponentCount(ByVal strDataType As String) As Integer
        Dim intCount As Integer = 0
        Try
            Dim strFilter As String = "HL7Type = " & CommonFunctions.SQuote(strDataType)
            Dim rows() As DataRow = oVDS(VDSTableIdentifier.EN_DataTypes).Select(strFilter)
            If rows.Length > 0 Then intCount = CInt(Val(rows(0)("MAXCOMPONENTS") & ""))
            If intCount < 1 Then intCount = oVDS(VDSTableIdentifier.EN_ComponentDataTypes).Select(strFilter).Length
        Catch ex As Exception
        End Try
        If intCount < 1 Then intCount = 1
        Return intCount
    End Function

    ''' <summary>
    ''' Writes the selected type into _Selector. False when nothing is selected.
    ''' </summary>
    Friend Function SaveChoice() As Boolean
        Try
            If CommonFunctions.SelectedListItem(lvTypes) Is Nothing Then
                LastError = "No data type selected"
                Return False
            End If
            Dim itm As ListViewItem = CommonFunctions.SelectedListItem(lvTypes)
            If _Selector Is Nothing Then _Selector = New UISelection
            _Selector("DATATYPE") = itm.Text
            _Selector("DATATYPEDESCRIPTION") = itm.SubItems(1).Text
            _Selector("OBJECTELEMENTS") = ComponentCount(itm.Text).ToString
            Return True
        Catch ex As Exception
            LastError = ex.Message
            Return False
        End Try
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveChoice() Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Please choose a data type.", "Choose Data Type")
        End If
    End Sub

    Private Sub lvTypes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTypes.DoubleClick
        If btnOK.Enabled Then btnOK.PerformClick()
    End Sub

End Class
