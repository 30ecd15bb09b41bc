''' <summary>
''' The customer's products as the service's PRODUCTS table; starts empty with the columns the
''' activation report filters on.
''' </summary>
Public Class HTCustomerProducts
    Public Property MyShadowTable As DataTable = BlankTable()

    Friend Shared Function BlankTable() As DataTable
        Dim dt As New DataTable("PRODUCTS")
        With dt.Columns
            .Add("RecordID", GetType(String))
            .Add("ProductName", GetType(String))
            .Add("ProductCode", GetType(String))
            .Add("LicenseCount", GetType(Integer))
            .Add("KeysGranted", GetType(Integer))
            .Add("FamilyCode", GetType(String))
            .Add("IsDistributor", GetType(Integer))
            .Add("WebHomePage", GetType(String))
            .Add("LastModified", GetType(DateTime))
        End With
        Return dt
    End Function
End Class
