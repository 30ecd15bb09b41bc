''' <summary>
''' The customer's product keys as the service's KEYS table; starts empty with its columns.
''' </summary>
Public Class HTCustomerKeys
    Public Property MyShadowTable As DataTable = BlankTable()

    Friend Shared Function BlankTable() As DataTable
        Dim dt As New DataTable("KEYS")
        With dt.Columns
            .Add("RecordID", GetType(String))
            .Add("FamilyCode", GetType(String))
            .Add("ProductCode", GetType(String))
            .Add("Created", GetType(DateTime))
            .Add("ProductName", GetType(String))
            .Add("ActivationID", GetType(String))
            .Add("UserComment", GetType(String))
            .Add("ProductID", GetType(String))
        End With
        Return dt
    End Function
End Class
