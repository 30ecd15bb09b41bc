''' <summary>
''' Success starts False, so a caller must set it explicitly on success.
''' </summary>
Friend Class BOOLEANResultClass
    Public Property Success As Boolean = False
    Public Property ErrorMessageString As String = ""
    Public Property ErrorMessageNumber As Integer = 0
    Public Property ErrorMessageContext As String = "Error"
    Public Property SuccessMessage As String = ""
End Class
