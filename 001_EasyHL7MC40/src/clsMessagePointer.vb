Option Strict Off
Option Explicit On

Imports System.Xml
''' <summary>
''' One segment of a message. Slot 0 of m_Fields holds the segment name, so HL7 field N normally
''' lives at m_Fields(N). Most members do nothing, or return empty values, until InitObject has
''' linked the segment to its message.
''' </summary>
Public Class HL7MessageSegment
    Friend SegmentIDX As Long = 0
    Friend OpenedByMessage As Boolean = False
    Friend BlankXML As String = ""
    Private oXML As MC40XML
    Private m_SegmentDescription As String = ""
    Private m_SegmentName As String = ""
    Private mIsError As Boolean
    Private mLastError As New String("")
    Private oMessage As EasyHL7Message
    Private m_Fields(0) As HL7MessageField
    '---------------------------------------------------------------------------------------
    ' Procedure : RepeatDelimiter
    ' Date      : 01-Jul-08
    ' Purpose   : The REPETITION_SEPARATOR which is used to separate items in a
    '             defined repeating field.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property RepeatDelimiter() As String
        Get
            Dim sTemp As String
            Try
                ' When no parent message is linked, the call throws. The error is recorded and ""
                ' is returned instead of an exception. The delimiter properties below follow the
                ' same pattern.
                sTemp = oMessage.RepeatDelimiter
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : SubComponentDelimiter
    ' Date      : 01-Jul-08
    ' Purpose   : The SUBCOMPONENT_SEPARATOR which is used to separate SubComponents
    '             of a defined Component
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property SubComponentDelimiter() As String
        Get
            Dim sTemp As String
            Try
                sTemp = oMessage.SubComponentDelimiter
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : EscapeDelimiter
    ' Date      : 01-Jul-08
    ' Purpose   : The ESCAPE_CHARACTER, which is normally a backslash, "\", which
    '              is used with EasyHL7 constants to define unprintable or HL7 reserved
    '              values in a message. These could be carriage returns of form-feeds,
    '              or any other character in the 255 char ANSI char set which are normally
    '              represented by their correct escape sequence.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property EscapeDelimiter() As String
        Get
            Dim sTemp As String
            Try
                sTemp = oMessage.EscapeDelimiter
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : ComponentDelimiter
    ' Date      : 01-Jul-08
    ' Purpose   : The COMPONENT_SEPARATOR which is used to separate the Components of a
    '             defined field.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property ComponentDelimiter() As String
        Get
            Dim sTemp As String
            Try
                sTemp = oMessage.ComponentDelimiter
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : FieldSeparator
    ' Date      : 01-Jul-08
    ' Purpose   : The facility-specific FIELD_SEPARATOR, which is normally a vertical bar,
    '             "|", which is used to separate the fields of a segment.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property FieldSeparator() As String
        Get
            Dim sTemp As String
            Try
                sTemp = oMessage.FieldSeparator
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : SegmentDelimiter
    ' Date      : 01-Jul-08
    ' Purpose   : The HL7 SEGMENT_SEPARATOR which will be a carriage return (chr 13), by default.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property SegmentDelimiter() As String
        Get
            Dim sTemp As String
            Try
                sTemp = oMessage.SegmentDelimiter
            Catch ex As Exception
                Call SetError(ex.Message)
                sTemp = ""
            End Try
            Return sTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : EOM
    ' Date      : 01-Jul-08
    ' Purpose   : The End-Of-Message character, as defined by HL7, which is normally F-hex
    '              by default,
    '              but may be any character chosen by the receiving party in a healthcare
    '              transaction. Facility-specific
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property EOM() As String
        Get
            Try
                ' The result is set to "" first, so a failed read from the message returns ""
                ' rather than a stale value.
                EOM = ""
                EOM = oMessage.EOM
            Catch ex As Exception
                Call SetError(ex.Message)
                EOM = ""
            End Try
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : BOM
    ' Date      : 01-Jul-08
    ' Purpose   : The Beginning-Of-Message character, as defined by HL7, which is
    '              normally
    '              VT-hex (chr 11), but may be any character chosen by the receiving party
    '              in a healthcare transaction. Facility-specific
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property BOM() As String
        Get
            Try
                ' The result is set to "" first, in the same way as EOM.
                BOM = ""
                BOM = oMessage.BOM
            Catch ex As Exception
                Call SetError(ex.Message)
                BOM = ""
            End Try
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : SetDefaultValues
    ' Date      : 01-Jul-08
    ' Purpose   : Sets all non-optional fields which are defined by HL7 to any site-
    '             specific default values configured into the Structure Builder. Only for
    '              messages Opened using HL7MessageSegment object (not strings)
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Function SetDefaultValues() As Boolean

        Dim i As Long
        Dim xRoot As XmlElement
        Dim xFields As XmlNodeList
        Dim sDefValue As String
        Try
            SetDefaultValues = False
            ' Segments not linked to a message have nowhere to fetch their definition from, so the
            ' result is False with no error set.
            If Not OpenedByMessage Then Exit Function
            ' BlankXML is fetched once and cached. Later calls only recreate the XML reader if it
            ' is missing.
            If BlankXML.Length = 0 Then
                BlankXML = oMessage.GetBlankSegmentXML(SegmentName)
                ' An unknown segment type is not an error. It gets a placeholder description and
                ' no defaults.
                If BlankXML.Length = 0 Then
                    m_SegmentDescription = "Undefined Segment: " & SegmentName
                    SetDefaultValues = True
                    Exit Function
                End If
                oXML = New MC40XML
            Else
                If (oXML Is Nothing) Then
                    oXML = New MC40XML
                End If
            End If
            With oXML

                If Not .OpenFromString(BlankXML) Then
                    Call SetError("Error opening segment XML")
                    Exit Function
                End If
                xRoot = .GetRootElement
                m_SegmentDescription = .GetAttributeValue(xRoot, "DESCRIPTION", "")
                xFields = xRoot.ChildNodes
                ' Child node i describes HL7 field i + 1, because fields are 1-based. Component 0
                ' writes the whole field. Every child of the root must be an XmlElement; any other
                ' node type throws, and the method then returns False.
                For i = 0 To xFields.Count - 1
                    sDefValue = .GetAttributeValue(CType(xFields(i), XmlElement), "DEFAULT", "")
                    If sDefValue <> "" Then
                        ' The result is not checked. A field that SetFieldValue refuses, such as
                        ' MSH-1 or MSH-2, leaves an error set, but the loop carries on and the
                        ' method still returns True.
                        SetFieldValue(sDefValue, i + 1, 0)
                    End If
                Next
            End With
            SetDefaultValues = True
        Catch ex As Exception
            Call SetError(ex.Message)
            Return False
        End Try

    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : Field
    ' Date      : 01-Jul-08
    ' Purpose   : Gets a single HL7MessageFieldObject. The arrays in C, VB and other languages
    '             are 0-based, the first field of the segment is field 0. In HL7, however
    '             field 0 of any segment is the segment name itself.
    '
    ' Inputs    :

    ' Outputs   :
    ' Notes     : EasyHL7 was developed to emulate the HL7 set and get functions in SQL and
    '             VB. For this reason, the API functions are 1-based instead of 0-based.
    '             In this case, the array is 1-based, and Field 0 is not retrievable.
    '
    '---------------------------------------------------------------------------------------
    '
    Default Public ReadOnly Property Field(ByVal lngFieldNumber As Long) As HL7MessageField
        Get
            ' The result is Nothing when the segment is not linked to a message or the number is
            ' rejected. Callers must check for Nothing and read LastError.
            Field = Nothing
            If OpenedByMessage Then
                Dim lngNewSize As Long
                Dim i As Long
                Try
                    Dim lngTemp As Long
                    lngTemp = lngFieldNumber
                    ' MSH-1 is the field separator itself and never appears between separators, so
                    ' MSH field numbers are shifted down by one. For example, MSH-3 maps to
                    ' m_Fields(2), the third piece of "MSH|^~\&|APP".
                    If m_SegmentName = "MSH" Then
                        If lngTemp = 1 Then
                            Call SetError("Field 1 of the MSH segment is protected. It is always the HL7 field delimiter and cannot be accessed via an HL7MessageSegment or HL7MessageField object.")
                            Exit Property
                        Else
                            lngTemp = lngTemp - 1
                        End If
                    End If
                    lngNewSize = oVB.UBound(m_Fields) + 1
                    If lngTemp <= 0 Then
                        Call SetError("Field 0 is protected. It is always the segment name and cannot be accessed.")
                        Exit Property
                    End If
                    ' The 1..1000 range is checked after the MSH shift, so it applies to array
                    ' slots rather than to the HL7 field number the caller asked for.
                    If lngTemp > 1000 Then
                        Call SetError("Invalid field number")
                        Exit Property
                    End If
                    lngNewSize = oVB.UBound(m_Fields) + 1

                    ' Reading a field past the end grows the array. Every new slot up to the
                    ' requested one gets an initialised, empty field, so asking for field 20 of a
                    ' 5-field segment makes FieldCount 20.
                    If lngTemp >= lngNewSize Then
                        ReDim Preserve m_Fields(lngTemp)
                        For i = lngNewSize To lngTemp
                            m_Fields(i) = New HL7MessageField
                            ' set up some of the defaults we will need
                            m_Fields(i).InitObject(Me)
                            m_Fields(i).ShowAllComponents = oMessage.ShowAllComponents
                            m_Fields(i).Value(0) = ""
                        Next
                    End If

                    Field = m_Fields(lngTemp)

                Catch ex As Exception
                    Call SetError(ex.Message)
                    Field = Nothing
                End Try
            End If
            'This may expand the array size
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : SetFieldValue
    ' Date      : 01-Jul-08
    ' Purpose   : Sets the value of the specified field in the internal array.
    '             The method will create fields as necessary to get to the
    '             requested field location and component position. SubComponents
    '             should be passed in as part of the Value string, and need not be specified in lngComponent.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Function SetFieldValue(ByVal sValue As String, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As Boolean
        Dim lngComponent_Renamed As Long
        SetFieldValue = False
        Try
            If OpenedByMessage Then
                Dim lngNewSize As Long
                Dim i As Long
                Dim sTemp As String
                Dim FieldNo As Long
                sTemp = sValue
                FieldNo = lngFieldNumber
                lngComponent_Renamed = lngComponent
                ' The 1000 limit is checked before the MSH shift below, which is the reverse of
                ' the order used in Field.
                If FieldNo > 1000 Then
                    Call SetError("Invalid field number")
                    Exit Function
                End If
                ' A negative component is treated as 0, which addresses the whole field (Value(0))
                ' rather than one component.
                If lngComponent_Renamed < 0 Then
                    lngComponent_Renamed = 0
                End If
                If lngComponent_Renamed > 50 Then
                    Call SetError("Invalid Component Number")
                    Exit Function
                End If
                If FieldNo <= 0 Then
                    Call SetError("Field 0 is the segment name and is protected.")
                    Exit Function
                End If

                ' For MSH, fields 1 and 2 (separator and encoding characters) cannot be written
                ' here. The others are shifted by one, in the same way as in Field.
                If SegmentName = "MSH" Then
                    If FieldNo = 1 Then
                        Call SetError("Field 1 of the MSH segment is always the field delimiter and is protected")
                        Exit Function
                    End If
                    If FieldNo = 2 Then
                        Call SetError("Field 2 of the MSH segment is always the 'EncodingChars' property of the HL7Vendor object")
                        Exit Function
                    End If
                    FieldNo = FieldNo - 1
                End If
                lngNewSize = oVB.UBound(m_Fields) + 1
                ' Writing past the end creates every empty field in between, so the rebuilt
                ' segment keeps each value at its stated position.
                If FieldNo >= lngNewSize Then
                    ReDim Preserve m_Fields(FieldNo)
                    For i = lngNewSize To FieldNo
                        m_Fields(i) = New HL7MessageField
                        ' set up some of the defaults we will need
                        m_Fields(i).InitObject(Me)
                        m_Fields(i).ShowAllComponents = oMessage.ShowAllComponents
                        m_Fields(i).Value(0) = ""
                    Next
                End If
                m_Fields(FieldNo).Value(lngComponent_Renamed) = sTemp
                SetFieldValue = True
            End If
        Catch ex As Exception
            Call SetError(ex.Message)
            SetFieldValue = False
        End Try
        'This may expand the array size
    End Function
    '==============================================================================================================================
    '=====================================================================PROPERTIES===================================================================
    '==============================================================================================================================
    '---------------------------------------------------------------------------------------
    ' Procedure : Index
    ' Date      : 01-Jul-08
    ' Purpose   : To return the zero-based index value of the segment in the message segment
    '             array.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property Index() As Long
        Get
            Dim lngTemp As Long
            ' SegmentIDX is set by the owning message. This class never changes it.
            lngTemp = SegmentIDX
            Index = lngTemp
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : Description
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the HL7-defined segment Description
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property Description() As String
        Get
        Try
            Description = ""
            If OpenedByMessage Then
                ' The description is cached after the first lookup, including the "Undefined
                ' Segment" placeholder. Later calls return it without looking again.
                If m_SegmentDescription.Length > 0 Then
                    Description = m_SegmentDescription
                    Exit Property
                End If
                Dim sTemp As clsUtilityObject
                sTemp = oMessage.GetBlankSegment(SegmentName)
                ' The definition object is used before the blank XML, in the same order as
                ' DefinedFieldCount.
                If Not (sTemp Is Nothing) Then
                    m_SegmentDescription = sTemp.segDescription
                    Description = m_SegmentDescription
                    Exit Property
                End If
                Dim xRoot As XmlElement

                If BlankXML.Length = 0 Then
                    BlankXML = oMessage.GetBlankSegmentXML(SegmentName)
                    If BlankXML.Length = 0 Then
                        m_SegmentDescription = "Undefined Segment: " & SegmentName
                        Return m_SegmentDescription
                    End If
                    oXML = New MC40XML
                Else
                    If (oXML Is Nothing) Then
                        oXML = New MC40XML
                    End If
                End If
                With oXML

                    If Not .OpenFromString(BlankXML) Then
                        Call SetError("Error opening segment XML")
                        Exit Property
                    End If
                    xRoot = .GetRootElement
                    m_SegmentDescription = .GetAttributeValue(xRoot, "DESCRIPTION", "")
                End With
                Description = m_SegmentDescription
            End If
        Catch ex As Exception
            Call SetError(ex.Message)
            Description = ""
        End Try
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : DefinedFieldCount
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the number of non-repeating fields defined by HL7 for this segment type.
    '              The returned value is based on the defaults set in the Structure Builder
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property DefinedFieldCount() As Long
        Get
            Try
                DefinedFieldCount = 0
                If OpenedByMessage Then
                    Dim sTemp As clsUtilityObject

                    ' The cached segment definition object is used first. The XML is read only
                    ' when no such object exists.
                    sTemp = oMessage.GetBlankSegment(SegmentName)
                    If Not (sTemp Is Nothing) Then
                        DefinedFieldCount = sTemp.segFieldCount
                        Exit Property
                    End If
                    Dim xRoot As XmlElement
                    Dim lngFieldCount As Long
                    If BlankXML.Length = 0 Then
                        BlankXML = oMessage.GetBlankSegmentXML(SegmentName)
                        If BlankXML.Length = 0 Then
                            ' An unknown segment type gives 0 without setting an error.
                            Exit Property
                        End If
                        oXML = New MC40XML
                    Else
                        If (oXML Is Nothing) Then
                            oXML = New MC40XML
                        End If
                    End If
                    With oXML

                        If Not .OpenFromString(BlankXML) Then
                            Call SetError("Error opening segment XML")
                            Exit Property
                        End If
                        xRoot = .GetRootElement
                        ' A FIELDCOUNT attribute that is not numeric makes CLng throw, and the
                        ' result is then 0 with the error recorded.
                        lngFieldCount = CLng(.GetAttributeValue(xRoot, "FIELDCOUNT", "0"))
                    End With

                    DefinedFieldCount = lngFieldCount
                End If
            Catch ex As Exception
                Call SetError(ex.Message)
                DefinedFieldCount = 0

            End Try
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : FieldCount
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the number of fields in the current segment.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property FieldCount() As Long
        Get
            Try
                FieldCount = 0
                If Not OpenedByMessage Then Exit Property
                ' Slot 0 is the segment name, so the upper bound equals the number of fields.
                ' "PID|a|b" gives 2. For MSH, the encoding-characters slot is included, so
                ' "MSH|^~\&|APP" also gives 2, while its last HL7 field number is 3.
                FieldCount = oVB.UBound(m_Fields)
            Catch ex As Exception
                Call SetError(ex.Message)
                FieldCount = 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Linking to the parent message is what enables the other members. The parent supplies the
    ''' delimiters, the options and the segment definitions.
    ''' </summary>
    Friend Function InitObject(ByRef oParent As EasyHL7Message) As Boolean
        OpenedByMessage = True
        oMessage = oParent
        InitObject = True
    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : GetSegmentHL7
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the segment and all its Fields and Components as a HL7-
    '             formatted single string.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Private Function GetSegmentHL7() As String
        Dim bFoundData As Boolean
        Dim lngIDX As Long
        Dim sSegTemp As String
        GetSegmentHL7 = ""
        Dim sTemp As String = ""
        Try
            ' Fields are walked from last to first. Empty fields are dropped only until the first
            ' non-empty one is found; empty fields before it are kept. For example, fields
            ' "A","","" give "PID|A|" and then the segment delimiter.
            If oMessage.TruncateEmptyFields Then
                ' Only the truncating path checks for a 3-character name. The other path writes
                ' whatever name is stored.
                If m_SegmentName.Length <> 3 Then
                    Call SetError("Segment not initialized")
                    GetSegmentHL7 = ""
                    Exit Function
                End If
                sSegTemp = ""
                For lngIDX = oVB.UBound(m_Fields) To 1 Step -1
                    ' A slot that holds Nothing throws here, and the whole result becomes "" with
                    ' the error recorded.
                    sTemp = m_Fields(lngIDX).Value(0)
                    ' Each kept field is written with a separator after it, so the output always
                    ' ends with a field separator before the segment delimiter. When all fields
                    ' are empty, the result is just the name and one separator.
                    If bFoundData Then
                        sSegTemp = sTemp & FieldSeparator & sSegTemp
                    Else
                        If sTemp.Length > 0 Then
                            bFoundData = True
                            sSegTemp = sTemp & FieldSeparator
                        End If
                    End If
                Next
                sSegTemp = SegmentName & FieldSeparator & sSegTemp & SegmentDelimiter

            Else
                sSegTemp = SegmentName & FieldSeparator
                ' Without truncation, every slot is written. Fields 1,"" and 2,"" with a value "A"
                ' in field 1 give "PID|A|||" followed by the delimiter.
                For lngIDX = 1 To oVB.UBound(m_Fields)
                    sSegTemp = sSegTemp & m_Fields(lngIDX).Value(0) & FieldSeparator
                Next
                sSegTemp = sSegTemp & SegmentDelimiter
            End If
            GetSegmentHL7 = sSegTemp
        Catch ex As Exception
            Call SetError(ex.Message)
            GetSegmentHL7 = ""
        End Try

    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : ClearFieldsArray
    ' Date      : 01-Jul-08
    ' Purpose   : "Zeros" all the values in the Fields array of the calling message or
    '             segment, usually in preparation for loading a new Field values for a new
    '             message.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Friend Function ClearFieldsArray() As Boolean
        Dim i As Long
        Try
            ' Slots are released and the array is cut back to one empty slot 0. Until new text is
            ' assigned, FieldCount is 0 and slot 0 holds Nothing.
            For i = 0 To oVB.UBound(m_Fields)
                If Not (m_Fields(i) Is Nothing) Then
                    m_Fields(i) = Nothing
                End If
            Next
            ReDim m_Fields(0)
            ClearFieldsArray = True
        Catch ex As Exception
            Call SetError(ex.Message)
            ClearFieldsArray = False
        End Try
    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : Value
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the HL7-formatted Segment string. Alternately, accepts an
    '             HL7-formatted string to initialize the segment object.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property Value() As String
        Get
            Value = GetSegmentHL7()
        End Get
        Set(ByVal Value As String)
            Dim vFields() As String
            Dim sInput As String
            Try

                sInput = Value
                ' This length check runs before the fields are cleared, so a rejected short value
                ' leaves the old content in place.
                If sInput.Length < 3 Then
                    Call SetError("Invalid Segment Value")
                    Exit Property
                End If
                ' From here on, the old fields are gone. If the name check below fails, the
                ' segment is left with no fields and keeps its previous name.
                ClearFieldsArray()
                ' The split uses the message's current field separator, so the separators must be
                ' set before a segment text is assigned. A limit of -1 keeps every piece.
                vFields = oVB.MySplit(sInput, FieldSeparator, -1, clsVB.CompareMethod.CompMethodBinary)
                If vFields(0).Length <> 3 Then
                    Call SetError("Invalid Segment Value")
                    Exit Property
                End If
                ' The name is stored in upper case, so later "MSH" comparisons match input such as
                ' "msh".
                m_SegmentName = vFields(0).ToUpper
                ReDim m_Fields(UBound(vFields))
                If m_SegmentName = "MSH" Then
                    For i As Long = 0 To oVB.UBound(vFields)
                        m_Fields(i) = New HL7MessageField
                        ' set up some of the defaults we will need
                        m_Fields(i).InitObject(Me)
                        m_Fields(i).ShowAllComponents = oMessage.ShowAllComponents
                        If i = 0 Then
                            m_Fields(i).Value(1) = m_SegmentName
                            m_Fields(i).ProtectedValue = m_SegmentName
                        ElseIf i = 1 Then
                            ' For MSH, slot 1 takes the message's encoding characters rather than
                            ' the split text, so "MSH|xyz|..." still carries the message's own
                            ' encoding characters.
                            m_Fields(i).ProtectedValue = oMessage.EncodingChars
                        Else
                            m_Fields(i).Value(0) = vFields(i)
                        End If
                    Next
                Else
                    For i As Long = 0 To oVB.UBound(vFields)
                        m_Fields(i) = New HL7MessageField
                        ' set up some of the defaults we will need
                        m_Fields(i).InitObject(Me)
                        m_Fields(i).ShowAllComponents = oMessage.ShowAllComponents
                        If i = 0 Then
                            m_Fields(i).Value(0) = m_SegmentName
                            m_Fields(i).ProtectedValue = m_SegmentName
                        Else
                            m_Fields(i).Value(0) = vFields(i)
                        End If
                    Next
                End If

            Catch ex As Exception
                Call SetError(ex.Message)
            End Try
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    ' Procedure : SegmentName
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the segment name.
    ' Inputs    :

    ' Outputs   :
    ' Notes     : HL7 is based on 3-character segment names
    '
    '
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property SegmentName() As String
        Get
            Dim sTemp As String
            sTemp = m_SegmentName
            SegmentName = sTemp
        End Get
    End Property

    Public Function ClearErrors() As Boolean

        Call SetError("")
        ClearErrors = True
    End Function

    Public Property IsError() As Boolean
        Get
            IsError = Me.mIsError
        End Get
        Set(ByVal Value As Boolean)
            Try
                Me.mIsError = Value
            Catch
            End Try
        End Set
    End Property

    Public Property LastError() As String
        Get
            LastError = Me.mLastError
        End Get
        Set(ByVal Value As String)
            Try
                Me.mLastError = Value
                ' Setting LastError also sets IsError, using the same length rule as SetError.
                Me.IsError = (Me.mLastError.Length())
            Catch
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Under Option Strict Off, the length converts to Boolean: any non-empty message sets IsError,
    ''' and "" clears it. ClearErrors relies on this.
    ''' </summary>
    Private Function SetError(ByVal sMessage As String) As Boolean

        SetError = True

        Try
            Me.LastError = sMessage
            Me.IsError = (sMessage.Length())

            SetError = True
        Catch ex As Exception
            SetError = False
        End Try
    End Function
End Class

''' <summary>
''' Records where one message sits in a message file and, optionally, its loaded text. The positions
''' can only be set from inside this library.
''' </summary>
Public Class HL7MsgFilePointer

    Private nMsgStart As Long
    Private nMsgEnd As Long
    Private nMsgSize As Long
    Private nMsgIndex As Long
    Private sMessageText As String = ""
    Private bMessageLoaded As Boolean

    Private bisError As Boolean
    Private sErrorText As String = ""
    '---------------------------------------------------------------------------------------
    ' Procedure : MessageIndex
    ' Date      : 01-Jul-08
    ' Purpose   : Returns the 0-based index of the message in the HL7MessageFilePointer
    '             collection.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property MessageIndex() As Long
        Get
            MessageIndex = nMsgIndex
        End Get
        Friend Set(ByVal Value As Long)
            Try
                nMsgIndex = Value
            Catch ex As Exception
                Call SetError(ex.Message)
            End Try
        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : MessageLoaded
    ' Date      : 01-Jul-08
    ' Purpose   : Determines whether the message has already been loaded, or whether the
    '             message still needs to be loaded from the file. This provides flexibility
    '             in managing memory usage for the message collection.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property MessageLoaded() As Boolean
        Get
            MessageLoaded = bMessageLoaded
        End Get
        Friend Set(ByVal Value As Boolean)
            Try
                bMessageLoaded = Value
            Catch ex As Exception
                Call SetError(ex.Message)
            End Try
        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : MessageSize
    ' Date      : 01-Jul-08
    ' Purpose   : Gets or Sets the size of the message in bytes, calculated by reading the
    '             message start and message end markers. The size does not include the markers
    '             themselves.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property MessageSize() As Long
        Get
            MessageSize = nMsgSize
        End Get
        Friend Set(ByVal Value As Long)
            Try
                nMsgSize = Value
            Catch ex As Exception
                Call SetError(ex.Message)
            End Try

        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : MessageEnd
    ' Date      : 01-Jul-08
    ' Purpose   : Gets or Sets the position in the file of the last character of the
    '             end-of-message marker.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property MessageEnd() As Long
        Get
            MessageEnd = nMsgEnd
        End Get
        Friend Set(ByVal Value As Long)
            Try
                nMsgEnd = Value

            Catch ex As Exception
                Call SetError(ex.Message)
            End Try

        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : MessageText
    ' Date      : 01-Jul-08
    ' Purpose   : Gets or Sets the full message text.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Property MessageText() As String
        Get
            MessageText = sMessageText
        End Get
        Friend Set(ByVal Value As String)
            Try
                sMessageText = Value
                ' Under Option Strict Off, the length converts to Boolean: non-empty text marks
                ' the message as loaded, and "" marks it as not loaded.
                bMessageLoaded = oVB.Len(sMessageText)
            Catch ex As Exception
                Call SetError(ex.Message)
            End Try

        End Set
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : IsError
    ' Date      : 01-Jul-08
    ' Purpose   : Determines whether the object is in an error status, based on the most
    '             recent operation of the object.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property IsError() As Boolean
        Get
            IsError = bisError
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : LastError
    ' Date      : 01-Jul-08
    ' Purpose   : The error message code and message of the most recent error status reported
    '             by the object, or its child objects.
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public ReadOnly Property LastError() As String
        Get
            LastError = sErrorText
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ' Procedure : ClearErrors
    ' Date      : 01-Jul-08
    ' Purpose   : Clears all current error messages
    ' Inputs    :

    ' Outputs   :
    ' Notes     :
    '---------------------------------------------------------------------------------------
    '
    Public Function ClearErrors() As Boolean
        ClearErrors = True
        ' The return value is set before clearing. SetError here cannot report a failure, so the
        ' result is always True.
        Call SetError("")
    End Function
    Public Property MessageStart() As Long
        Get
            MessageStart = nMsgStart
        End Get
        Friend Set(ByVal Value As Long)
            Try
                nMsgStart = Value
            Catch
            End Try

        End Set
    End Property
    Friend Sub SetError(ByVal sError As String)
        sErrorText = sError
        ' Same rule as the segment class: any non-empty text sets the error flag, and "" clears
        ' it.
        bisError = oVB.Len(sError)
    End Sub
    Public Sub New()
        ' An index of -1 marks a pointer that has not yet been given a place in the collection.
        nMsgIndex = -1
        bMessageLoaded = False
    End Sub
End Class
