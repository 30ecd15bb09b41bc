''' <summary>
''' A plain data holder with public fields for segment-level and field-level descriptive values,
''' text and XML forms, an initialized flag and a collection; it has no methods.
''' </summary>
Class clsUtilityObject
    Public TextValue As String = ""
    Public XMLValue As String = ""
    Public segFieldCount As Long = 0
    Public segDescription As String = ""
    Public segID As String = ""
    Public segNotes As String = ""
    Public segName As String = ""
    Public fldCompCOUNT As Long
    Public fldDescription As String = ""
    Public fldDefault As String = ""
    Public fldDataType As String = ""
    Public Initialized As Boolean = False
    Public oCollection1 As Collection
End Class
