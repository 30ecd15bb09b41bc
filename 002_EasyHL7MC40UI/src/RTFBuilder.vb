''' <summary>
''' Writes into the RichTextBox of a hidden frmRTFBuilder. Format settings apply only to text added
''' after they change, not to text already in the box.
''' </summary>
Public Class RTFBuilder
    '+---------------------------------------------------------+
    '| This text holds some core functions that will help you |
    '| build rich text reports easily.  There is a few        |
    '| properties, methods and events that will simplify the  |
    '| life of a VB programmer using the RTB class and it stops
    '| the code redundancy.
    '+---------------------------------------------------------+
    '| Methods                                                 |
    '|  -------------------------------------------------------|
    '|     rtFormat    - Sets the next Text Format             -
    '|     AddLine     - Adds to line of text and adds a new line
    '|     AddText     - Adds to line of text                 -|
    '|     ShowRTFReport - Simple modal window to display rtf |
    '|                     reports or rtf strings.            |
    '|     AddLabelData - This one add's a bold label to the  |
    '|                   data and lines the data               |
    '+---------------------------------------------------------+


    Private xFrm As frmRTFBuilder
    Private _FontName As String = "Tahoma"
    Private _FontStyle As FontStyle = Drawing.FontStyle.Regular
    Private _EMSize As Single = 10
    Private _Color As Color = Color.Black
    Private _Alignment As HorizontalAlignment = HorizontalAlignment.Left
    Private _Indent As Integer = 0
    Private _RightIndent As Integer = 0

    Public Property RightIndent() As Integer
        Get
            Return _RightIndent
        End Get
        Set(ByVal Value As Integer)
            _RightIndent = Value
        End Set
    End Property

    Public Property LeftIndent() As Integer
        Get
            Return _Indent
        End Get
        Set(ByVal Value As Integer)
            _Indent = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares _Indent with LeftIndent; setting either one changes both.
    ''' </summary>
    Friend Property rtIndent() As Integer
        Get
            Return _Indent
        End Get
        Set(ByVal Value As Integer)
            _Indent = Value
        End Set
    End Property

    Public Property RTF() As String
        Get
            Try
                Return xFrm.RT1.Rtf
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                xFrm.RT1.Rtf = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Afterwards the font style is always Regular, whatever it was before the call. The label is
    ''' followed by a space and the data ends the line.
    ''' </summary>
    Public Sub AddLabelData(ByVal strLabel As String, ByVal strData As String, Optional ByVal blnBoldLabel As Boolean = True)
        Try
            If blnBoldLabel Then
                rtFontStyle = FontStyle.Bold
            Else
                rtFontStyle = FontStyle.Regular
            End If
            AddText(CStr(strLabel & " "))
            rtFontStyle = FontStyle.Regular
            AddLine(CStr(strData))
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AddLine(ByVal strText As String)
        AddText(CStr(strText), True)
    End Sub

    ''' <summary>
    ''' Returns the RTF of the whole content, not the user's selection. It selects everything to
    ''' read SelectedRtf, then writes the saved RTF back and restores the caret, because the
    ''' selection change would otherwise remain.
    ''' </summary>
    Public Function GetSelectedRTF() As String

        '###### RICHTEXTBOX "SELECTEDRICHTEXT" HACK
        '
        ' DESCRIPTION:             Using the "SelectedRTF" property inside a Rich Text Box
        '                          will not always return proper data.
        '                          This illustrates an older method that was used to get
        '                          a basic Rich Text Box return a selected string correctly.
        '
        '########
        Try
            ' Buffer the RichTextBox so we do not lose any text formatting.
            Dim intSelPoint As Integer
            Dim rtfText As String = RTF

            ' Start Hack (with pointers).
            With xFrm.RT1
                intSelPoint = .SelectionStart
                .SelectionStart = 0
                .SelectionLength = .TextLength
                GetSelectedRTF = .SelectedRtf
                .Rtf = rtfText
                .SelectionStart = intSelPoint
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub AddRTF(ByVal strRTF As String)
        Try
            '# Add RTF to current position in rt
            With xFrm.RT1
                ' Inserts at the end whatever the current caret, matching AddText.
                .SelectionStart = .TextLength
                .SelectionLength = 0
                .SelectedRtf = strRTF
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Sub AddText(ByVal strText As String, Optional ByVal blnAddNewLine As Boolean = False)
        Try
            With xFrm.RT1
                ' One past the end of the text. The box puts the caret at the end, so new text is
                ' always appended.
                .SelectionStart = Len(.Text) + 1
                ' Font, colour and alignment are set before SelectedText so that the inserted text
                ' takes them.
                .SelectionFont = New Drawing.Font(_FontName, _EMSize, _FontStyle)
                .SelectionColor = _Color
                ' Centred text drops both indents so it centres across the full width.
                If _Alignment <> HorizontalAlignment.Center Then
                    .SelectionIndent = _Indent
                    .SelectionRightIndent = _RightIndent

                Else
                    .SelectionIndent = 0
                    .SelectionRightIndent = 0
                End If
                .SelectionAlignment = _Alignment
                If blnAddNewLine Then
                    .SelectedText = strText & Environment.NewLine
                Else
                    .SelectedText = strText
                End If

            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Sub rtFormat(Optional ByVal sFontName As String = "Tahoma", Optional ByVal nSize As Single = 10, Optional ByVal eStyle As Drawing.FontStyle = Drawing.FontStyle.Regular, Optional ByVal eAlignment As HorizontalAlignment = HorizontalAlignment.Left, Optional ByVal nIndent As Integer = 0, Optional ByVal nRightIndent As Integer = 0)
        ' ###Formatting Related variables

        _FontName = sFontName
        _EMSize = nSize
        _FontStyle = eStyle
        _Alignment = eAlignment
        ' Colour always goes back to black, so set rtColor after calling this. With no arguments
        ' every setting returns to the field defaults.
        _Color = Color.Black
        _Indent = nIndent
        _RightIndent = nRightIndent


    End Sub

    Public Property rtAlignment() As HorizontalAlignment
        Get
            Return _Alignment
        End Get
        Set(ByVal Value As HorizontalAlignment)
            _Alignment = Value
        End Set
    End Property

    Public Property rtColor() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)
            _Color = Value
        End Set
    End Property

    Public Property rtFontName() As String
        Get
            Return _FontName
        End Get
        Set(ByVal Value As String)
            _FontName = Value
        End Set
    End Property

    Public Property rtFontSize() As Single
        Get
            Return _EMSize
        End Get
        Set(ByVal Value As Single)
            _EMSize = Value
        End Set
    End Property

    Public Property rtFontStyle() As FontStyle
        Get
            Return _FontStyle
        End Get
        Set(ByVal Value As FontStyle)
            _FontStyle = Value
        End Set
    End Property

    Public Sub Clear()
        Try
            With xFrm.RT1
                .Text = ""
                .SelectAll()
                ' Resets the builder's settings to defaults and applies them to the empty box, so
                ' any earlier rtColor or font choice is dropped.
                rtFormat()
                .SelectionFont = New Drawing.Font(_FontName, _EMSize, _FontStyle)
                .SelectionAlignment = _Alignment
                .SelectionColor = _Color
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows only the RTF passed in, not this builder's content; pass RTF to display it. Errors are
    ''' ignored.
    ''' </summary>
    Public Sub ShowRTFReport(ByVal objOwnerForm As System.Windows.Forms.Form, ByVal strRTF As String, Optional ByVal strCaption As String = "System Report")
        Try
            With New frmShowString
                .strCaption = CStr(strCaption)
                .strText = ""
                .rtfText = strRTF
                .ShowDialog(objOwnerForm)
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ShowRTFReport(ByVal strRTF As String, Optional ByVal strCaption As String = "System Report")
        Try
            With New frmShowString
                .strCaption = CStr(strCaption)
                .strText = ""
                .rtfText = strRTF
                .ShowDialog()
                .Dispose()
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each builder gets its own form. It is never shown and serves only as the RTF buffer.
    ''' </summary>
    Public Sub New()
        '# Create a new Instance on Load
        xFrm = New frmRTFBuilder()
    End Sub
End Class
