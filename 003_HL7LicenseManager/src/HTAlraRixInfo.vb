' Holds the vendor's contact, support and download details. It starts from built-in defaults, and
' the DataTable constructor overwrites them from the table's first row.
Imports System.Data
Imports System.Data.SqlClient




Public Class HTAlraRixInfo

    Property CompanyName As String = "AlraRix"
    Property Home_Page As String = "www.alrarix.example"
    Property Support_Phone As String = ""
    Property Parent_Company As String = ""

    Property Help_URL As String = ""
    Property Support_Email As String = "support@alrarix.example"

    Property Purchase_URL As String = ""
    Property Download_URL As String = ""

    Sub New()

    End Sub
    ''' <summary>
    ''' Only row 0 is read, and an empty table keeps every default. A missing column, a DBNull value
    ''' or a null table raises an exception that is swallowed. Properties assigned before the
    ''' failing line keep their new values, and later ones keep their defaults.
    ''' </summary>
    Sub New(ByVal dt As DataTable)

        Try
            With dt
                If .Rows.Count > 0 Then
                    Me.CompanyName = .Rows(0)("Company_Name")
                    Me.Parent_Company = .Rows(0)("Parent_Company")
                    Me.Home_Page = .Rows(0)("Home_Page")
                    Me.Support_Email = .Rows(0)("Support_Email")
                    Me.Support_Phone = .Rows(0)("Support_Phone")

                    Me.Purchase_URL = .Rows(0)("Purchase_URL")
                    Me.Help_URL = .Rows(0)("Help_URL")
                    Me.Download_URL = .Rows(0)("Download_URL")

                End If
            End With

        Catch ex As Exception

        End Try

    End Sub

End Class
