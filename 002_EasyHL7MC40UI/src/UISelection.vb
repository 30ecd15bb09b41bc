Imports EasyHL7MC40_UI.modInternalUseOnly

''' <summary>
''' Holds named string values plus a dialog result. Keys are stored upper-cased, so lookups ignore
''' case.
''' </summary>
Public Class UISelection
  'CLASSLEVEL: string accessor
  Friend _Items As System.Collections.SortedList = New System.Collections.SortedList

  'CLASSLEVEL: local variables
  Private _ObjectResult As DialogResult = DialogResult.OK

  Private _BlnError As Boolean = False
  Private _ErrorText As String = ""  'process error text
  Dim _KeyList As String = ""        'Tab-separated list of the keys in the order they were added

  'purpose: list collection methods
  Public ReadOnly Property KeyList() As String
    Get
      ' Keys keep the casing used when they were first added. A later set whose key differs only
      ' in case replaces the value and leaves this list unchanged.
      Return _KeyList
    End Get

  End Property
  Public ReadOnly Property IsError() As Boolean
    Get
      Return _BlnError
    End Get
  End Property
  Public ReadOnly Property LastError() As String
    Get
      LastError = _ErrorText
    End Get
  End Property
  Public ReadOnly Property ValuesCount() As Integer
    'purpose: returns the number of values in the collection
    Get
      Return _Items.Count
    End Get
  End Property
  Friend Sub Clear()
    'purpose: reset the object data
    Try
      ClearErrors()
      ' OK is the default result after a reset.
      _ObjectResult = DialogResult.OK ' reset the dialog code
      _KeyList = ""
      _Items.Clear()

    Catch ex As Exception
    End Try
  End Sub
  Public Sub ClearErrors()
    'purpose: Clear all the errors
    SetError("")
  End Sub
  Friend Sub SetError(ByVal strError As String)
    'purpose: set's the internal error
    'requires: strError - what error text to set
    Try
      _ErrorText = strError
      _BlnError = (Len(_ErrorText) > 0)
    Catch ex As Exception
    End Try
  End Sub
  Default Public Property Value(ByVal strItemKey As String) As String
    Get
      Try
        ' Every read first clears the previous error.
        ClearErrors()
        ' Reading from an empty collection sets Abort and an error. A missing key in a non-empty
        ' collection returns "" with no error, so "" alone does not tell which case occurred.
        If ValuesCount = 0 Then
          _ObjectResult = DialogResult.Abort
          SetError(strItemKey & " not found")
          Return ""
        End If
        If _Items.IndexOfKey(strItemKey.ToUpper()) < 0 Then
          Return ""
        Else
          Return _Items.Item(strItemKey.ToUpper())
        End If
      Catch ex As Exception
        _ObjectResult = DialogResult.Abort
        SetError(strItemKey & " does not exist")
        Return ""
      End Try
    End Get
    Friend Set(ByVal Value As String)
      ' IndexOfKey confirms whether the key is already in the list before adding it
      If Len(strItemKey) = 0 Then Exit Property
      Dim lstObject As SortedList = _Items
      ' Only a new key is appended to KeyList. Overwriting an existing key keeps its position
      ' and original casing. An empty key is ignored.
      If lstObject.IndexOfKey(strItemKey.ToUpper) >= 0 Then
        lstObject(strItemKey.ToUpper) = Value
      Else
        lstObject.Add(strItemKey.ToUpper, Value)
        If _KeyList = "" Then
          _KeyList = strItemKey
        Else
          _KeyList = _KeyList & vbTab & strItemKey
        End If
      End If

    End Set
  End Property
  Public Property Item(ByVal strItemKey As String) As String
    Get
      Return Value(strItemKey)
    End Get
    Friend Set(ByVal strValue As String)
      Value(strItemKey) = strValue
    End Set
  End Property
  Public Property HL7DialogResult() As DialogResult
    'purpose: allows the user to set and reset the dialog result
    Get
      Return _ObjectResult
    End Get

    Friend Set(ByVal Value As DialogResult)
      _ObjectResult = Value
    End Set

  End Property

End Class
