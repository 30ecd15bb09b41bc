''' <summary>
''' The logged-on account. CustomerID and Password are what the user typed; the rest comes from the
''' service's CUSTOMER table.
''' </summary>
Public Class HTCustomer
    Public Property CustomerID As String = ""
    Public Property Password As String = ""
    Public Property Account_Number As String = ""
    Public Property CompanyName As String = ""
    Public Property ContactName As String = ""
    Public Property ContactAddress As String = ""
    Public Property ContactPhone As String = ""
    Public Property ContactEmail As String = ""
End Class
