' Holds data for web service calls: a code paired with a string and an integer value plus a tag
' naming the value type, and an exception record for a failed call. The exception record counts as
' an error only while its message is non-empty, so SetException and Clear switch that state on and
' off. ShowExceptionReport reads the stored fields and renders them as a formatted rich text
' report.
Imports EasyHL7MC40_UI

Class HTCodeAndValueClass
    ' Public Property values
    Private _MyCode As String = ""
    Private _MyValueType As HTCAAValueType = HTCAAValueType.HTCAAString
    Private _MyString As String = ""
    Private _MyInteger As Integer = 0

    ''' <summary>
    ''' Stores all four arguments as given and does not check that the value matching eType was
    ''' supplied, so New("X", HTCAAValueType.HTCAAInteger) keeps MyInteger at 0 and MyString at "".
    ''' </summary>
    Sub New(ByVal strCode As String, Optional ByVal eType As HTCAAValueType = HTCAAValueType.HTCAAString,
  Optional ByVal stringValue As String = "", Optional ByVal integerValue As Integer = 0)
        Me.MyCode = strCode
        Me.MyValueType = eType
        Me.MyString = stringValue
        Me.MyInteger = integerValue
    End Sub

    Friend Enum HTCAAValueType
        HTCAAString
        HTCAAInteger
    End Enum

    Public Property MyCode As String
        Get
            Return _MyCode
        End Get
        Set(ByVal value As String)
            _MyCode = value
        End Set
    End Property

    Public Property MyValueType As HTCAAValueType
        Get
            Return _MyValueType
        End Get
        Set(ByVal value As HTCAAValueType)
            _MyValueType = value
        End Set
    End Property

    Public Property MyString As String

        Get
            Return _MyString
        End Get
        Set(ByVal value As String)
            _MyString = value
        End Set
    End Property

    Public Property MyInteger As Integer
        Get
            Return _MyInteger
        End Get
        Set(ByVal value As Integer)
            _MyInteger = value
        End Set
    End Property
End Class

Public Class HTWebServiceExceptionClass
    ' Public Property values
    Private _IsLocalException As Boolean
    Private _EXECPTION_CODE As Integer
    Private _EXCEPTION_MESSAGE As String
    Private _EXCEPTION_METHOD As String
    Private _EXCEPTION_ADDITIONAL As String

    Sub New()
        Me.IsLocalException = False
        Me.EXECPTION_CODE = 0
        Me.EXCEPTION_MESSAGE = ""
        Me.EXCEPTION_METHOD = ""
        Me.EXCEPTION_ADDITIONAL = ""
    End Sub

    ''' <summary>
    ''' Depends only on the message: SetException("", , , 5) still reads False here, because Len
    ''' returns 0 for both an empty and a Nothing string.
    ''' </summary>
    Public ReadOnly Property IsException As Boolean
        Get
            Return Len(Me.EXCEPTION_MESSAGE) <> 0
        End Get
    End Property

    ''' <summary>
    ''' Neither Clear nor SetException touches this flag, so once set it stays set until assigned
    ''' directly.
    ''' </summary>
    Public Property IsLocalException As Boolean
        Get
            Return _IsLocalException
        End Get
        Set(ByVal value As Boolean)
            _IsLocalException = value
        End Set
    End Property

    Public Property EXECPTION_CODE As Integer
        Get
            Return _EXECPTION_CODE
        End Get
        Set(ByVal value As Integer)
            _EXECPTION_CODE = value
        End Set
    End Property

    Public Property EXCEPTION_MESSAGE As String
        Get
            Return _EXCEPTION_MESSAGE
        End Get
        Set(ByVal value As String)
            _EXCEPTION_MESSAGE = value
        End Set
    End Property

    Public Property EXCEPTION_METHOD As String
        Get
            Return _EXCEPTION_METHOD
        End Get
        Set(ByVal value As String)
            _EXCEPTION_METHOD = value
        End Set
    End Property


    Public Property EXCEPTION_ADDITIONAL As String
        Get
            Return _EXCEPTION_ADDITIONAL
        End Get
        Set(ByVal value As String)
            _EXCEPTION_ADDITIONAL = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the four error fields, which makes IsException False again; IsLocalException keeps
    ''' its value.
    ''' </summary>
    Public Sub Clear()
        Me.EXCEPTION_ADDITIONAL = ""
        Me.EXCEPTION_MESSAGE = ""
        Me.EXCEPTION_METHOD = ""
        Me.EXECPTION_CODE = 0
    End Sub

    ''' <summary>
    ''' Overwrites every error field, so omitted optional arguments blank out earlier values rather
    ''' than keeping them.
    ''' </summary>
    Public Sub SetException(ByVal strMessage As String, Optional ByVal strMethod As String = "",
     Optional ByVal strAdditional As String = "", Optional ByVal intCode As Integer = 0)
        Me.EXCEPTION_ADDITIONAL = strAdditional
        Me.EXCEPTION_MESSAGE = strMessage
        Me.EXCEPTION_METHOD = strMethod
        Me.EXECPTION_CODE = intCode
    End Sub

    ''' <summary>
    ''' Builds the report in three blocks: a centred bold title with product name and version, a
    ''' left-aligned notice, then indented label and value lines.
    ''' </summary>
    Friend Sub ShowExceptionReport()
        Try
            Dim MyReport = New RTFBuilder

            With MyReport
                .rtFormat("Tahoma", 10.0F, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .rtAlignment = HorizontalAlignment.Center
                .rtFontStyle = FontStyle.Bold : .rtFontSize = 12.0
                .AddLine(My.Application.Info.ProductName & " (Version " & My.Application.Info.Version.ToString() & ")")
                .rtFontSize = 10.0
                .AddLine("Exception Report")
                .AddLine("")
                .AddLine("")

                ' Format is applied again after the title so alignment returns to left and the
                ' bold style is dropped.
                .rtFormat("Tahoma", 10.0F, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .AddLine("An exception occurred and the operation has failed.")
                .AddLine("")
                .AddLine("")

                .rtFormat("Tahoma", 10.0F, FontStyle.Regular, HorizontalAlignment.Left, 0, 0)
                .LeftIndent = 20
                .AddLabelData("Error Code: ", EXECPTION_CODE.ToString, True)
                .AddLabelData("Error Method: ", EXCEPTION_METHOD, True)
                .AddLabelData("Error Message: ", EXCEPTION_MESSAGE, True)
                ' The additional information line is written only when that text is non-empty;
                ' code, method and message always appear, even when blank or 0.
                If Len(EXCEPTION_ADDITIONAL) > 0 Then .AddLabelData("Additional Information: ", EXCEPTION_ADDITIONAL, True)
                .AddLine("")

                ' The footer must be appended before the RTF text is read, or it would be missing
                ' from the shown report.
                AddReportFooter(MyReport)
                .ShowRTFReport(MyReport.RTF, "Web Service Exception Report")
            End With
        Catch ex As Exception

            ' Any failure while building or showing the report falls back to a plain message box
            ' with that error's text.
            MessageBox.Show(ex.Message, "Show Exception Report()")
        End Try
    End Sub
End Class
