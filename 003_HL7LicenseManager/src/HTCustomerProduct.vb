' Plain data holder for one product on a customer record, with no logic of its own; its string
' properties start empty rather than Nothing.
Imports System.Data
Imports System.Data.SqlClient
Public Class HTCustomerProduct


    Property RecordID As String = ""
    Property ProductName As String = ""
    Property ProductCode As String = ""
    Property LicenseCount As Integer = 0
    Property KeysGranted As Integer = 0
    Property FamilyCode As HTFamilyCode

    Property WebHomePage As String = ""
    ''' <summary>
    ''' Defaults to the moment the object is constructed, not to any stored time.
    ''' </summary>
    Property LastModified As DateTime = Date.Now

    Property MyDataTable As DataTable
End Class
