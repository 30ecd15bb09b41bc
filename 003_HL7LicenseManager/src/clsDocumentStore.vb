''' <summary>
''' Holds the name of the document store file; the file itself is never opened.
''' </summary>
Public Class clsDocumentStore
    Private _FileName As String = ""

    Public Sub New(ByVal strFileName As String)
        _FileName = strFileName
    End Sub
End Class
