''' <summary>
''' Talks to the license service (base URL from My.Settings.LICENSEMANAGERURL) and holds the
''' logged-on customer's account data. The constructor does no I/O.
''' </summary>
Public Class clsLicenseManager

    Public Property LicenseManagerURL As String = ""
    ''' <summary>
    ''' Empty until GetCustomerInfo succeeds; ReLoadCustomerInfoFromDataSet reads its CUSTOMER,
    ''' PRODUCTS, KEYS, ACTIVATIONS and ALRARIXINFO tables.
    ''' </summary>
    Public Property CustomerDataSet As DataSet = New DataSet("ALRARIX")
    ''' <summary>
    ''' Cleared at the start of each service call and filled by SetLocalException or
    ''' CopyPosterException, so after a False return it describes that call's failure.
    ''' </summary>
    Public Property LastException As HTWebServiceExceptionClass = New HTWebServiceExceptionClass
    Public Property MyCustomer As HTCustomer = New HTCustomer
    ''' <summary>
    ''' Starts empty with ComputerKey, ProductID and Created, so readers find those columns even
    ''' before any reply.
    ''' </summary>
    Public Property CustomerActivationsTable As DataTable = BlankActivationsTable()
    Public Property MyProducts As HTCustomerProducts = New HTCustomerProducts
    Public Property MyProductKeys As HTCustomerKeys = New HTCustomerKeys
    Public Property AlraRixInfo As HTAlraRixInfo = New HTAlraRixInfo

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Pings the configured service; LicenseManagerURL is set only when it answers without an
    ''' exception.
    ''' </summary>
    Public Function GetLicenseManagerURL() As Boolean
        Try
            ' Clearing first keeps an error from an earlier call from being reported for this one.
            ClearException()
            ' Appending "" turns a Nothing setting into "" before the length check.
            Dim strURL As String = Trim(My.Settings.LICENSEMANAGERURL & "")
            If Len(strURL) = 0 Then
                SetLocalException("No license service address configured", "GetLicenseManagerURL()", "Set LICENSEMANAGERURL in the program's configuration file", 55551)
                Return False
            End If

            Dim oPoster As New myXMLPoster
            ' Two failures fall through to CopyPosterException: Execute returning False, or a
            ' reply the poster flags as a service exception; only a clean reply stores the URL.
            If oPoster.Execute(strURL, "", "ALRARIX", 0) AndAlso Not oPoster.WebServiceRespondedWithAnException Then
                LicenseManagerURL = strURL
                Return True
            End If
            CopyPosterException(oPoster)
            Return False

        Catch ex As Exception
            SetLocalException(ex.Message, "GetLicenseManagerURL()", "Local Exception", 44985)
            Return False
        End Try
    End Function

    Public Function GetCustomerInfo(ByVal CustomerID As String, ByVal Password As String) As Boolean
        Try
            ClearException()
            ' Yields a body such as <ALRARIX LOGONID="id" PASSWORD="pw" />.
            Dim strXML As String = BuildRequestXML("", "LOGONID", CustomerID, "PASSWORD", Password)
            Dim oPoster As New myXMLPoster
            ' Relies on LicenseManagerURL from GetLicenseManagerURL; until that succeeds it is ""
            ' and the request goes to "?Action=GETCUSTOMERINFO" alone.
            If oPoster.Execute(LicenseManagerURL & "?Action=GETCUSTOMERINFO", strXML, "ALRARIX", 0) AndAlso Not oPoster.WebServiceRespondedWithAnException Then
                Dim ds As DataSet = XMLToDataSet(oPoster.XMLResult)
                If ds Is Nothing Then
                    SetLocalException("Invalid account data returned", "GetCustomerInfo()", "The reply could not be read as a data set", 55551)
                    Return False
                End If
                ' Only the data set is replaced here; the account properties change when
                ' ReLoadCustomerInfoFromDataSet is called.
                CustomerDataSet = ds
                Return True
            End If
            CopyPosterException(oPoster)
            Return False

        Catch ex As Exception
            SetLocalException(ex.Message, "GetCustomerInfo()", "Local Exception", 44985)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the tables of CustomerDataSet into the account properties. The typed CustomerID and
    ''' Password are kept; a missing table keeps the current value.
    ''' </summary>
    Public Sub ReLoadCustomerInfoFromDataSet()
        ' Any exception is swallowed: properties assigned before it keep their new values and the
        ' rest stay unchanged.
        Try
            Dim ds As DataSet = CustomerDataSet
            If ds Is Nothing Then Exit Sub

            ' Only the first CUSTOMER row is read; an empty table leaves the account fields as
            ' they were.
            If ds.Tables.Contains("CUSTOMER") AndAlso ds.Tables("CUSTOMER").Rows.Count > 0 Then
                Dim oRow As DataRow = ds.Tables("CUSTOMER").Rows(0)
                With MyCustomer
                    .Account_Number = RowText(oRow, "Account_Number")
                    .CompanyName = RowText(oRow, "CompanyName")
                    .ContactName = RowText(oRow, "ContactName")
                    .ContactAddress = RowText(oRow, "ContactAddress")
                    .ContactPhone = RowText(oRow, "ContactPhone")
                    .ContactEmail = RowText(oRow, "ContactEmail")
                End With
            End If
            If ds.Tables.Contains("PRODUCTS") Then
                ' WithColumnsOf adds any expected column the reply lacks, so later sorts and
                ' lookups by name, such as ProductName or UserComment, do not fail.
                MyProducts.MyShadowTable = WithColumnsOf(ds.Tables("PRODUCTS"), HTCustomerProducts.BlankTable())
            End If
            If ds.Tables.Contains("KEYS") Then
                MyProductKeys.MyShadowTable = WithColumnsOf(ds.Tables("KEYS"), HTCustomerKeys.BlankTable())
            End If
            If ds.Tables.Contains("ACTIVATIONS") Then
                CustomerActivationsTable = WithColumnsOf(ds.Tables("ACTIVATIONS"), BlankActivationsTable())
            End If
            If ds.Tables.Contains("ALRARIXINFO") Then
                AlraRixInfo = New HTAlraRixInfo(ds.Tables("ALRARIXINFO"))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function Local_DecodeBase64(ByVal s As String) As String
        Return PUB_DecodeBase64(s).StringOut
    End Function

    Public Function DecodeAndDecrypt(ByVal strCipher As String, ByVal strKey As String) As String
        Try
            ' The cipher is decrypted with strKey first and the result is then Base64-decoded; a
            ' failure in either step gives "".
            Return PUB_DecodeBase64(CStr(EHSimDeCrypt(strCipher, strKey))).StringOut
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' A request body for the service: root ALRARIX with the name/value pairs as attributes and
    ''' strText as the element text (escaped by the XML writer).
    ''' </summary>
    Friend Shared Function BuildRequestXML(ByVal strText As String, ByVal ParamArray strNameValues() As String) As String
        Dim oDoc As New XmlDocument
        Dim oRoot As XmlElement = oDoc.CreateElement("ALRARIX")
        oDoc.AppendChild(oRoot)
        ' Pairs are read in order; an odd trailing name is ignored, e.g. three strings give one
        ' attribute, and none gives a bare root. A repeated name keeps its last value.
        For i As Integer = 0 To strNameValues.Length - 2 Step 2
            ' Appending "" turns a Nothing value into an empty attribute.
            oRoot.SetAttribute(strNameValues(i), strNameValues(i + 1) & "")
        Next
        ' Text set through InnerText is escaped, so XML passed in arrives as text, not as child
        ' elements.
        If Len(strText) > 0 Then oRoot.InnerText = strText
        Return oDoc.OuterXml
    End Function

#Region " Helpers "
    Private Shared Function BlankActivationsTable() As DataTable
        Dim dt As New DataTable("ACTIVATIONS")
        With dt.Columns
            .Add("ComputerKey", GetType(String))
            .Add("ProductID", GetType(String))
            .Add("Created", GetType(DateTime))
        End With
        Return dt
    End Function

    ''' <summary>
    ''' A copy of dtSource that also has every column of dtBlank it lacked (empty values).
    ''' </summary>
    Private Shared Function WithColumnsOf(ByVal dtSource As DataTable, ByVal dtBlank As DataTable) As DataTable
        ' Copy keeps the rows and the reply's own column types; a column present in both tables
        ' keeps the reply's type.
        Dim dt As DataTable = dtSource.Copy
        For Each oCol As DataColumn In dtBlank.Columns
            ' Added columns are null in every copied row.
            If Not dt.Columns.Contains(oCol.ColumnName) Then dt.Columns.Add(oCol.ColumnName, oCol.DataType)
        Next
        Return dt
    End Function

    Private Shared Function RowText(ByVal oRow As DataRow, ByVal strColumn As String) As String
        ' A missing column and a null both read as ""; other values go through CStr, so a number
        ' comes back as its text.
        If Not oRow.Table.Columns.Contains(strColumn) Then Return ""
        If oRow.IsNull(strColumn) Then Return ""
        Return CStr(oRow(strColumn))
    End Function

    Private Sub ClearException()
        LastException.Clear()
        LastException.IsLocalException = False
    End Sub

    Private Sub SetLocalException(ByVal strMessage As String, ByVal strMethod As String, ByVal strAdditional As String, ByVal intCode As Integer)
        LastException.SetException(strMessage, strMethod, strAdditional, intCode)
        ' IsLocalException marks errors raised in this class as opposed to ones relayed from the
        ' poster.
        LastException.IsLocalException = True
    End Sub

    Private Sub CopyPosterException(ByVal oPoster As myXMLPoster)
        With oPoster.MyWebException
            LastException.SetException(.EXCEPTION_MESSAGE, .EXCEPTION_METHOD, .EXCEPTION_ADDITIONAL, .EXECPTION_CODE)
            ' The poster's local/remote flag is kept as it reported it.
            LastException.IsLocalException = .IsLocalException
        End With
    End Sub
#End Region

End Class
