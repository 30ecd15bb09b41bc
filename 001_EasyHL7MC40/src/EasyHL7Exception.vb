''' <summary>
''' Holder of the last error of an object (message, method and number). It is never thrown;
''' Clear empties it.
''' </summary>
Public Class EasyHL7Exception
    Private m_sMessage As String = ""
    Private m_sMethod As String = ""
    Private m_nNumber As Integer = 0

    Public Sub New()
    End Sub

    Public Sub Clear()
        m_sMessage = ""
        m_sMethod = ""
        m_nNumber = 0
    End Sub

    Public Sub SetException(ByVal strMessage As String, Optional ByVal strMethod As String = "", Optional ByVal nNumber As Integer = 0)
        m_sMessage = strMessage & ""
        m_sMethod = strMethod & ""
        m_nNumber = nNumber
    End Sub

    Public ReadOnly Property ExceptionMessage() As String
        Get
            Return m_sMessage
        End Get
    End Property

    Public ReadOnly Property ExceptionMethod() As String
        Get
            Return m_sMethod
        End Get
    End Property

    Public ReadOnly Property ExceptionNumber() As Integer
        Get
            Return m_nNumber
        End Get
    End Property

    ''' <summary>
    ''' Message, method and number on one line; "" when nothing is recorded.
    ''' </summary>
    Public ReadOnly Property ExtendedErrorMessage() As String
        Get
            If Len(m_sMessage) = 0 Then Return ""
            Return m_sMessage & " (Method: " & m_sMethod & ", Error: " & m_nNumber & ")"
        End Get
    End Property
End Class
