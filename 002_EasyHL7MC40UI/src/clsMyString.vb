''' <summary>
''' Small string builder: Add appends a text a number of times, Value returns the whole text.
''' </summary>
Friend Class clsMyString
    Private _Text As System.Text.StringBuilder

    Public Sub New()
        _Text = New System.Text.StringBuilder()
    End Sub

    Public Sub New(ByVal strValue As String)
        _Text = New System.Text.StringBuilder(strValue)
    End Sub

    Public Sub Add(ByVal strValue As String, ByVal nCount As Integer)
        Dim i As Integer
        For i = 1 To nCount
            _Text.Append(strValue)
        Next
    End Sub

    Public ReadOnly Property Value() As String
        Get
            Return _Text.ToString()
        End Get
    End Property
End Class
