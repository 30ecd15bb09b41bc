''' <summary>
''' Holds descriptive metadata for one HL7 data type in private fields exposed through properties;
''' InternalID and UserDefined are read-only to outside callers, and only code in the same assembly
''' can change them through the Friend fields.
''' </summary>
Public Class HL7DataType
    Private m_Name As String = ""
    Private m_Description As String = ""
    ''' <summary>
    ''' Starts at 1; the Components setter stores any Long, including zero or negative values,
    ''' without a range check.
    ''' </summary>
    Private m_Components As Long = 1
    Private m_Instructions As String = ""
    Private m_BaseType As String = ""
    Friend m_InternalID As String = ""
    ''' <summary>
    ''' Starts True, so every new instance counts as user-defined until assembly code clears this
    ''' field.
    ''' </summary>
    Friend m_UserDefined As Boolean = True
    ''' <summary>
    ''' Reads and writes m_BaseType directly.
    ''' </summary>
    Public Property BaseTypeDescription() As String
        Get
            Return m_BaseType
        End Get
        Set(ByVal value As String)
            Try
                m_BaseType = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public ReadOnly Property UserDefined() As Boolean
        Get
            Return m_UserDefined
        End Get
    End Property
    Public ReadOnly Property InternalID() As String
        Get
            Return m_InternalID
        End Get
    End Property
    Public Property Instructions() As String
        Get
            Return m_Instructions
        End Get
        Set(ByVal value As String)
            ' Strings start as empty text, but a setter given Nothing stores Nothing, so the
            ' getter then returns Nothing.
            Try
                m_Instructions = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property Components() As Long
        Get
            Return m_Components
        End Get
        Set(ByVal value As Long)
            Try
                m_Components = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            Try
                m_Description = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            Try
                ' The name is stored exactly as given, with no trimming or uniqueness check.
                m_Name = value
            Catch ex As Exception

            End Try
        End Set
    End Property
End Class
