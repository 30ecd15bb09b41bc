''' <summary>
''' Holds one customer key record as settable properties; string fields start empty and the creation
''' time is stamped when each instance is built.
''' </summary>
Public Class HTCustomerKey

    Public Property RecordID As String = ""
    ''' <summary>
    ''' Has no initializer, so it starts at its type's default value.
    ''' </summary>
    Public Property FamilyCode As HTFamilyCode
    Public Property ProductCode As String = ""
    ''' <summary>
    ''' Uses local time, not UTC.
    ''' </summary>
    Public Property Created As DateTime = DateTime.Now
    Public Property ProductName As String = ""
    Public Property ActivationID As String = ""
    Public Property UserComment As String = ""
    Public Property ProductID As String = ""

End Class
