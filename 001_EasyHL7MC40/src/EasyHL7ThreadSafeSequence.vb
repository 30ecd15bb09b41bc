''' <summary>
''' Generates integer sequence numbers that climb from one above the starting value to the maximum
''' and then wrap, with every change to the counter after construction made under one shared lock
''' object. NextValue is the core step, and UniqueControlID prefixes its result with a millisecond
''' timestamp and zero-pads it to the digit width of the maximum. Increment, Decrement, SetValue and
''' Reset change the same counter under the same lock, so calls from different threads are applied
''' one at a time. The constructors fix the start, maximum and pad width, and nothing changes them
''' afterwards.
''' </summary>
Public Class EasyHL7ThreadSafeSequence

#Region "Private Variables"
    Private _StartValue As Integer = 0
    Private _MaxValue As Integer = 2147483547
    Private _Value As Integer = 0
    ''' <summary>
    ''' Digit count of the maximum, set by each constructor; the default maximum of 2147483547 gives
    ''' 10.
    ''' </summary>
    Private _PadLength As Integer = 0
    Private m_LockObject As New Object
#End Region


#Region "Public Properties"
    Public ReadOnly Property UniqueControlID() As String
        Get
            Try
                ' The 15-character timestamp is followed by NextValue padded to _PadLength, so
                ' with the default maximum a value of 42 becomes 0000000042 and the ID is 25
                ' characters long.
                Return DateTime.Now.ToString("yyMMddHHmmssfff") & NextValue.ToString.PadLeft(_PadLength, "0"c)
            Catch ex As Exception
                ' Any failure falls back to a random GUID string, which has a different format
                ' from the normal ID.
                Return System.Guid.NewGuid.ToString
            End Try
        End Get
    End Property
    Public ReadOnly Property StartingValue() As Integer
        Get
            Return _StartValue
        End Get
    End Property
    Public ReadOnly Property MaximumValue() As Integer
        Get
            Return _MaxValue
        End Get
    End Property
    Public ReadOnly Property NextValue() As Integer
        Get
            SyncLock m_LockObject
                ' The counter wraps before it is incremented, so with start 0 and max 3 successive
                ' calls return 1, 2, 3, 1 and normal counting skips the start value itself.
                If _Value >= _MaxValue Then
                    'turn back from where we started
                    _Value = _StartValue
                End If
                _Value += 1
                Return _Value
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property CurrentValue() As Integer
        Get
            Return _Value
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Sub Decrement(ByVal ByHowMuch As Integer)
        SyncLock m_LockObject
            Try
                ' Going below the start clamps to the start, and a subtraction that overflows
                ' Integer throws and also lands on the start.
                If _Value - ByHowMuch < _StartValue Then
                    _Value = _StartValue
                    Exit Sub
                End If
                _Value -= ByHowMuch
            Catch ex As Exception
                _Value = _StartValue
            End Try
        End SyncLock
    End Sub
    Public Sub Decrement()
        SyncLock m_LockObject
            ' Unlike Decrement(n), this only checks for equality with the start before dropping by
            ' one.
            If _Value = _StartValue Then
                Exit Sub
            End If
            _Value -= 1
        End SyncLock
    End Sub
    Public Sub Increment(ByVal ByHowMuch As Integer)
        SyncLock m_LockObject
            Try
                ' Crossing the maximum restarts from the start and then adds the full amount, e.g.
                ' start 0, max 10, value 8, add 3 gives 3.
                If _Value + ByHowMuch >= _MaxValue Then
                    _Value = _StartValue
                End If
                _Value += ByHowMuch
            Catch ex As Exception
                ' An overflowing sum throws under VB's checked Integer arithmetic and pins the
                ' value at the maximum, so the next NextValue wraps.
                _Value = _MaxValue
            End Try
        End SyncLock
    End Sub
    Public Sub Increment()
        SyncLock m_LockObject
            If _Value >= _MaxValue Then
                _Value = _StartValue
            End If
            _Value += 1
        End SyncLock
    End Sub
    Public Sub SetValue(ByVal intNewValue As Integer)
        SyncLock m_LockObject
            ' No range check is made here; NextValue only wraps once the value is at or above the
            ' maximum.
            _Value = intNewValue
        End SyncLock
    End Sub
    Public Sub Reset()
        SyncLock m_LockObject
            _Value = _StartValue
        End SyncLock
    End Sub
#End Region

#Region "Constructors"
    Public Sub New()
        ' Keeps start 0 and the default maximum.
        _PadLength = Len(_MaxValue.ToString)
    End Sub
    Public Sub New(ByVal intStartingValue As Integer, ByVal intMaximumValue As Integer)
        ' Both bounds are checked before any field is set, so a failed call throws without leaving
        ' a partly built object.
        If intStartingValue < 0 Or intMaximumValue > 2147483547 Then
            Throw New Exception("Invalid starting/maximum values. StartingValue cannot be less than 0 and MaximumValue cannot be greater than " & 2147483547.ToString)
        End If
        If intMaximumValue <= intStartingValue Then
            Throw New Exception("Maximum Value cannot be less than or equal to Starting Value")
        End If
        _StartValue = intStartingValue
        _MaxValue = intMaximumValue
        _Value = intStartingValue
        _PadLength = Len(_MaxValue.ToString)
    End Sub
    Public Sub New(ByVal intMaximumValue As Integer)
        ' Start stays 0, maxima below 2 are raised to 2, and maxima above 2147483547 keep the
        ' default maximum instead of throwing as the two-argument constructor does.
        If intMaximumValue < 2 Then
            _MaxValue = 2
            _PadLength = Len(_MaxValue.ToString)
        ElseIf intMaximumValue > 2147483547 Then
            _PadLength = Len(_MaxValue.ToString)
        Else
            _MaxValue = intMaximumValue
            _PadLength = Len(_MaxValue.ToString)
        End If
    End Sub
#End Region

End Class
