''' <summary>
''' Plain holder for owned, activated and available counts that computes nothing itself.
''' </summary>
Public Class HTOwnedAndActivated
    Public Property Owned As Integer = 0
    Public Property Activated As Integer = 0
    Public Property Available As Integer = 0
End Class
