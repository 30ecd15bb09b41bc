' Managed stand-in for the ADODB COM library (not available here). It holds only the members the
' project calls. A Recordset is backed by a System.Data.DataTable with a current-row cursor and
' persists through Save/Open in its own XML form (the DataTable's XML with inline schema), to a
' file or to an in-memory Stream; the ADTG format is not written. OleDbDataAdapter.Fill(..., recordset)
' is not supported (Mono does not implement OleDb).

Public Enum LockTypeEnum
    adLockUnspecified = -1
    adLockBatchOptimistic = 4
End Enum

Public Enum CursorTypeEnum
    adOpenUnspecified = -1
    adOpenDynamic = 2
End Enum

Public Enum CommandTypeEnum
    adCmdUnspecified = -1
    adCmdFile = 256
End Enum

Public Enum PersistFormatEnum
    adPersistADTG = 0
End Enum

Public Enum AffectEnum
    adAffectAll = 3
End Enum

Public Enum DataTypeEnum
    adInteger = 3
    adVarChar = 200
    adLongVarChar = 201
End Enum

Public Enum FieldAttributeEnum
    adFldIsNullable = 32
End Enum

''' <summary>
''' In-memory byte buffer a Recordset is saved to and opened from.
''' </summary>
Public Class Stream
    Friend Data As Byte() = New Byte() {}
End Class

Public Class StreamClass
    Inherits Stream
End Class

Public Class Recordset
    Private m_Table As New DataTable("Recordset")
    Private m_Rows As New List(Of DataRow)
    Private m_Pos As Integer = 0
    Private m_Open As Boolean = False
    Private m_Filter As Object = ""
    Private m_Fields As Global.ADODB.Fields

    Public Sub New()
        m_Fields = New Global.ADODB.Fields(Me)
    End Sub

    Friend ReadOnly Property Table As DataTable
        Get
            Return m_Table
        End Get
    End Property

    Friend ReadOnly Property CurrentRow As DataRow
        Get
            CheckOpen()
            If m_Pos < 0 OrElse m_Pos >= m_Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return m_Rows(m_Pos)
        End Get
    End Property

    Public ReadOnly Property Fields As Global.ADODB.Fields
        Get
            Return m_Fields
        End Get
    End Property

    ''' <summary>
    ''' Source Nothing opens the appended fields as an empty in-memory recordset; a String is a file
    ''' name; a Stream is read from its bytes. Cursor and lock types are accepted and not used.
    ''' </summary>
    Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing,
                    Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified,
                    Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified,
                    Optional ByVal Options As Integer = -1)
        If m_Open Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        If Source Is Nothing Then
            If m_Table.Columns.Count = 0 Then Throw New InvalidOperationException("The recordset has no fields.")
        ElseIf TypeOf Source Is Stream Then
            Using ms As New System.IO.MemoryStream(DirectCast(Source, Stream).Data)
                m_Table = ReadTable(ms)
            End Using
        Else
            Using fs As New System.IO.FileStream(CStr(Source), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                m_Table = ReadTable(fs)
            End Using
        End If
        m_Open = True
        m_Filter = ""
        LoadRows()
    End Sub

    Private Shared Function ReadTable(ByVal s As System.IO.Stream) As DataTable
        Dim dt As New DataTable
        dt.ReadXml(s)
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' Writes the rows the filter shows, as the DataTable's XML with schema.
    ''' </summary>
    Public Sub Save(ByVal Destination As Object, Optional ByVal PersistFormat As PersistFormatEnum = PersistFormatEnum.adPersistADTG)
        CheckOpen()
        Dim dt As DataTable = m_Table.Clone()
        For Each r As DataRow In m_Rows
            dt.ImportRow(r)
        Next
        If TypeOf Destination Is Stream Then
            Using ms As New System.IO.MemoryStream
                dt.WriteXml(ms, XmlWriteMode.WriteSchema)
                DirectCast(Destination, Stream).Data = ms.ToArray()
            End Using
        Else
            dt.WriteXml(CStr(Destination), XmlWriteMode.WriteSchema)
        End If
    End Sub

    Public Sub Close()
        CheckOpen()
        m_Open = False
        m_Rows.Clear()
        m_Pos = 0
    End Sub

    ''' <summary>
    ''' A criteria string is applied as a DataTable filter expression; "" or 0 shows all rows.
    ''' The cursor moves to the first shown row.
    ''' </summary>
    Public Property Filter As Object
        Get
            Return m_Filter
        End Get
        Set(ByVal value As Object)
            CheckOpen()
            If value Is Nothing OrElse (Not TypeOf value Is String AndAlso CInt(value) = 0) Then value = ""
            m_Filter = value
            LoadRows()
        End Set
    End Property

    Private Sub LoadRows()
        m_Rows.Clear()
        m_Rows.AddRange(m_Table.Select(CStr(m_Filter)))
        m_Pos = 0
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            CheckOpen()
            Return m_Pos >= m_Rows.Count
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            CheckOpen()
            Return m_Rows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        CheckOpen()
        If m_Rows.Count = 0 Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        m_Pos = 0
    End Sub

    Public Sub MoveLast()
        CheckOpen()
        If m_Rows.Count = 0 Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        m_Pos = m_Rows.Count - 1
    End Sub

    Public Sub MoveNext()
        CheckOpen()
        If m_Pos >= m_Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
        m_Pos += 1
    End Sub

    ''' <summary>
    ''' Searches forward from the current row (after SkipRecords rows) for the first row matching
    ''' Criteria; leaves the cursor there, or at EOF when none matches.
    ''' </summary>
    Public Sub Find(ByVal Criteria As String, Optional ByVal SkipRecords As Integer = 0, Optional ByVal SearchDirection As Integer = 1)
        CheckOpen()
        Dim hits As New HashSet(Of DataRow)(m_Table.Select(Criteria))
        Dim i As Integer = m_Pos + SkipRecords
        While i < m_Rows.Count AndAlso Not hits.Contains(m_Rows(i))
            i += 1
        End While
        m_Pos = Math.Min(i, m_Rows.Count)
    End Sub

    Public Sub AddNew()
        CheckOpen()
        Dim r As DataRow = m_Table.NewRow()
        m_Table.Rows.Add(r)
        m_Rows.Add(r)
        m_Pos = m_Rows.Count - 1
    End Sub

    Public Sub UpdateBatch(Optional ByVal AffectRecords As AffectEnum = AffectEnum.adAffectAll)
        CheckOpen()
        m_Table.AcceptChanges()
    End Sub

    Private Sub CheckOpen()
        If Not m_Open Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
    End Sub
End Class

Public Class RecordsetClass
    Inherits Recordset
End Class

Public Class Fields
    Private m_RS As Recordset

    Friend Sub New(ByVal rs As Recordset)
        m_RS = rs
    End Sub

    ''' <summary>
    ''' A field by position or by name (names are matched without regard to case).
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Dim col As DataColumn
            If TypeOf Index Is String Then
                col = m_RS.Table.Columns(CStr(Index))
            Else
                col = m_RS.Table.Columns(CInt(Index))
            End If
            If col Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return New Field(m_RS, col)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_RS.Table.Columns.Count
        End Get
    End Property

    Public Sub Append(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal DefinedSize As Integer, ByVal Attrib As FieldAttributeEnum)
        Dim col As DataColumn
        Select Case Type
            Case DataTypeEnum.adInteger
                col = New DataColumn(Name, GetType(Integer))
            Case DataTypeEnum.adVarChar, DataTypeEnum.adLongVarChar
                col = New DataColumn(Name, GetType(String))
            Case Else
                Throw New ArgumentException("Unsupported field type.", "Type")
        End Select
        col.AllowDBNull = (Attrib And FieldAttributeEnum.adFldIsNullable) <> 0
        m_RS.Table.Columns.Add(col)
    End Sub
End Class

Public Class Field
    Private m_RS As Recordset
    Private m_Col As DataColumn

    Friend Sub New(ByVal rs As Recordset, ByVal col As DataColumn)
        m_RS = rs
        m_Col = col
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return m_Col.ColumnName
        End Get
    End Property

    ''' <summary>
    ''' The current row's value; DBNull for a null value.
    ''' </summary>
    Public Property Value As Object
        Get
            Return m_RS.CurrentRow(m_Col)
        End Get
        Set(ByVal v As Object)
            m_RS.CurrentRow(m_Col) = If(v, DBNull.Value)
        End Set
    End Property

    ''' <summary>
    ''' Bytes of a binary value, characters of a text value.
    ''' </summary>
    Public ReadOnly Property ActualSize As Integer
        Get
            Dim v As Object = Value
            If TypeOf v Is Byte() Then Return DirectCast(v, Byte()).Length
            If v Is DBNull.Value Then Return 0
            Return CStr(v).Length
        End Get
    End Property

    ''' <summary>
    ''' The first Length bytes (binary) or characters (text) of the current value.
    ''' </summary>
    Public Function GetChunk(ByVal Length As Integer) As Object
        Dim v As Object = Value
        If v Is DBNull.Value Then Return v
        If TypeOf v Is Byte() Then
            Dim b As Byte() = DirectCast(v, Byte())
            Dim chunk(Math.Min(Length, b.Length) - 1) As Byte
            Array.Copy(b, chunk, chunk.Length)
            Return chunk
        End If
        Return Left(CStr(v), Length)
    End Function
End Class
