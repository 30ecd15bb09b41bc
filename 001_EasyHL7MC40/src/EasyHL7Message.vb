Imports ADODB
Imports System.Runtime.InteropServices.Marshal
Imports System
Imports System.IO
Imports System.Data
Imports System.Windows.Forms
Imports System.Threading
Imports System.Text
Imports System.Data.SqlTypes
Imports System.Drawing
Imports System.Web

Public Class EasyHL7Message

    Public Event GeneralErrorEvent()

#Region "**METHODS AND PROPERTIES EXPOSED TO THE USER****************************************"

#Region "*ENCODERS AND DELIMITERS*"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'The private class is used to store custom encoder values
    'when used by a user. If blank, then the properties of those
    'are used from the Vendor's custom options file
    Private Class LocalMessageEncoders
        Public EncodingChars As String = ""
        Public FieldSeparator As String = ""
        Public ComponentDelimiter As String = ""
        Public EscapeDelimiter As String = ""
        Public RepeatDelimiter As String = ""
        Public SubComponentDelimiter As String = ""

        Public Function SetValues(ByVal sEncoders As String, ByVal sFieldSep As String) As Boolean

            Try
                Me.EncodingChars = sEncoders
                Me.FieldSeparator = sFieldSep

                ' The order is fixed by position in the encoding characters: component, repeat,
                ' escape, subcomponent. "^~\&" gives ^, ~, \ and &.
                Me.ComponentDelimiter = modRegistration.oVB.Left(sEncoders, 1)
                Me.RepeatDelimiter = modRegistration.oVB.Mid(sEncoders, 2, 1)
                Me.EscapeDelimiter = modRegistration.oVB.Mid(sEncoders, 3, 1)
                Me.SubComponentDelimiter = modRegistration.oVB.Mid(sEncoders, 4, 1)

                Return True

            Catch ex As Exception

                ' If any step fails, the standard HL7 delimiters are restored and the method
                ' returns False.
                Me.EncodingChars = "^~\&"
                Me.FieldSeparator = "|" 'pipe

                Me.ComponentDelimiter = "^"
                Me.RepeatDelimiter = "~"
                Me.EscapeDelimiter = "\"
                Me.SubComponentDelimiter = "&"
                Return False

            End Try

        End Function

    End Class

    Private MyEncoders As LocalMessageEncoders = New LocalMessageEncoders()

    Friend ReadOnly Property EncodingChars() As String
        Get
            Try
                With Me.MyEncoders
                    ' An override is used only as a complete four-character set. Anything shorter
                    ' falls back to the vendor's encoding characters.
                    If Len(.EncodingChars) = 4 Then Return .EncodingChars
                End With

                Return Me.oVendors.EncodingChars

            Catch ex As Exception
                Return "^~\&"
            End Try
        End Get
    End Property

#End Region

    Public Function ResetVendorEncoding() As Boolean

        Try
            Me.MyEncoders.SetValues(Me.oVendors.EncodingChars, Me.oVendors.FieldSeparator)
            Return True
        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function

    Public ReadOnly Property IsVendorEncoded() As Boolean
        Get

            Try

                If Not Me.OpenedByVendor Then Me.SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.") : Return False

                ' This becomes False once a parsed message sets a field separator or encoding
                ' characters that differ from the vendor's.
                Dim strVendorEncoders As String = Me.oVendors.FieldSeparator & Me.oVendors.EncodingChars
                Dim objMe As String = Me.MyEncoders.FieldSeparator & Me.MyEncoders.EncodingChars

                If strVendorEncoders <> objMe Then Return False
                Return True

            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property

    Public Property Tag() As String
        Get
            Return mTag1
        End Get
        Set(ByVal Value As String)
            mTag1 = Value
        End Set
    End Property

    Public Property Tag2() As String
        Get
            Return mTag2
        End Get
        Set(ByVal Value As String)
            mTag2 = Value
        End Set
    End Property

    Public Property TagLong() As Long
        Get
            Return mTagLong1
        End Get
        Set(ByVal Value As Long)
            mTagLong1 = Value
        End Set
    End Property

    Public Property TagLong2() As Long
        Get
            Return mTagLong2
        End Get
        Set(ByVal Value As Long)
            mTagLong2 = Value
        End Set
    End Property

    Public Property TagObject() As Object
        Get
            Return oTag1
        End Get
        Set(ByVal Value As Object)
            oTag1 = Value
        End Set
    End Property

    Public Property TagObject2() As Object
        Get
            Return oTag2
        End Get
        Set(ByVal Value As Object)
            oTag2 = Value
        End Set
    End Property

    Public ReadOnly Property VendorID() As String
        Get

            Try
                Return Me.oVendors.VendorID
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    Public ReadOnly Property VendorVersion() As String
        Get

            Try
                Return Me.oVendors.VendorVersion
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    Public ReadOnly Property VendorName() As String
        Get

            Try
                Return Me.oVendors.VendorName
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

    Public ReadOnly Property RawHL7() As String
        Get
            Return Me._RawHL7
        End Get
    End Property

    Public ReadOnly Property RepeatDelimiter() As String
        Get
            Try
                With Me.MyEncoders
                    ' Values set from a parsed MSH segment take precedence over the vendor's. On
                    ' an exception, the standard character is returned and the error is recorded.
                    If Len(.RepeatDelimiter) > 0 Then Return .RepeatDelimiter
                End With

                Return Me.oVendors.RepeatDelimiter

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return "~"
            End Try
        End Get
    End Property


    Public ReadOnly Property SubComponentDelimiter() As String
        Get
            Try
                With Me.MyEncoders
                    If Len(.SubComponentDelimiter) > 0 Then Return .SubComponentDelimiter
                End With

                Return Me.oVendors.SubComponentDelimiter

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return "&"
            End Try
        End Get
    End Property

    Public ReadOnly Property EscapeDelimiter() As String
        Get
            Try
                With Me.MyEncoders
                    If Len(.EscapeDelimiter) > 0 Then Return .EscapeDelimiter
                End With

                Return Me.oVendors.EscapeDelimiter

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return "\"
            End Try
        End Get
    End Property

    Public ReadOnly Property ComponentDelimiter() As String
        Get
            Try
                With Me.MyEncoders
                    If Len(.ComponentDelimiter) > 0 Then Return .ComponentDelimiter
                End With

                Return Me.oVendors.ComponentDelimiter

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return "^"
            End Try
        End Get
    End Property

    Public ReadOnly Property FieldSeparator() As String
        Get
            Try
                With Me.MyEncoders
                    If Len(.FieldSeparator) > 0 Then Return .FieldSeparator
                End With

                Return Me.oVendors.FieldSeparator

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return "|"
            End Try
        End Get
    End Property

    Public ReadOnly Property SegmentDelimiter() As String
        Get
            Try
                ' The segment delimiter, BOM and EOM always come from the vendor and cannot be
                ' overridden per message.
                Return Me.oVendors.SegmentDelimiter
            Catch ex As Exception
                Me.SetError(ex.Message)
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property EOM() As String
        Get

            Try

                Dim strLocal As String = ""
                strLocal = Me.oVendors.EOM

                Return strLocal

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return ""
            End Try

        End Get
    End Property

    Public ReadOnly Property BOM() As String
        Get

            Try

                Dim strLocal As String = ""
                strLocal = Me.oVendors.BOM

                Return strLocal

            Catch ex As Exception
                Me.SetError(ex.Message)
                Return ""
            End Try

        End Get
    End Property

    Public ReadOnly Property HL7() As String
        Get

            'OK
            Try

                ''proper HL7 output with BOM and EOM include 
                '''''''''''''''''''''''''''''''''''''''''''''
                ''for now this is added by the property
                ''in the vendor object when generating a
                ''vendor for the vendor usually not required
                'this is not proper. the BOM and EOMs should
                'be created when the object is created. not here
                ''''''''''''''''''''''''''''''''''''''''''''''

                Dim i As Long
                Dim strLocal As String = ""

                ' A message that is new or has been cleared holds a single empty slot, and that
                ' gives an empty string.
                If Me.m_Segments(0) Is Nothing Then Return ""

                ' Segment values are joined in array order with nothing added between them.
                For i = 0 To modRegistration.oVB.UBound(Me.m_Segments)
                    strLocal &= Me.m_Segments(i).Value
                Next

                ' The wrapper is added here only. The segment values themselves never carry the
                ' BOM or EOM.
                If Me.SaveBOM_EOM Then
                    strLocal = Me.oVendors.BOM & strLocal & Me.oVendors.EOM
                End If

                Return strLocal

            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property


    Public ReadOnly Property IsError() As Boolean
        Get
            Return Me.mIsError
        End Get
    End Property

    Public ReadOnly Property LastError() As String
        Get
            Return Me.mLastError
        End Get
    End Property

    Public Function ClearErrors() As Boolean
        ClearErrors = True
        ' This calls SetError with an empty string, so IsError becomes False and no event is
        ' raised.
        SetError("")
    End Function

    Public ReadOnly Property MSHObject() As HL7MessageSegment
        Get

            Try

                ' This returns Nothing with no error for an object not opened by a vendor. Before
                ' CreateMessage, slot 0 may also be Nothing.
                If Not OpenedByVendor Then Return Nothing

                Return Me.m_Segments(0)

            Catch ex As Exception
                SetError(ex.Message)
                Return Nothing
            End Try

        End Get
    End Property

    Default Public ReadOnly Property SegmentHL7(ByVal oSegment As HL7MessageSegment) As String
        Get

            Try

                Return oSegment.Value

            Catch ex As Exception
                SetError(ex.Message)
                Return ""
            End Try

        End Get
    End Property


    Public Property ShowAllComponents() As Boolean
        Get
            Return Me.bShowAllComponents
        End Get
        Set(ByVal Value As Boolean)

            Try

                Me.bShowAllComponents = Value

            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property

    Public Property SaveBOM_EOM() As Boolean
        Get
            Return Me.bSaveBOMEOM
        End Get
        Set(ByVal Value As Boolean)

            Try
                Me.bSaveBOMEOM = Value
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property


    Public Property TruncateEmptyFields() As Boolean
        Get
            Return Me.mbTruncate
        End Get
        Set(ByVal Value As Boolean)

            Try
                Me.mbTruncate = Value
            Catch ex As Exception
                SetError(ex.Message)
            End Try

        End Set
    End Property
    Public Function AddSegmentBefore(ByVal oSegment As HL7MessageSegment, ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As HL7MessageSegment

        ''This is a convenience function
        'I am simply calling the AddSegmentAfterMethod

        'Essentially, if add after the object before, it's the same

        'The collection starts at 1 - for MSH
        'but the ary starts at 0 - for MSH - so this doesn't impact the
        'references of the collection and ary vars (if object created
        'properly that is).

        'for example..
        'AddSegmentAfter (oCol.item(3) "OBX")
        'is the same as..
        'AddSegmentAfter (oAry(2) "OBX")
        'both methods are inserting a segment into the third position in the message


        Try

            Me.ClearErrors()
            AddSegmentBefore = Nothing

            ' Index is 1 based. Subtracting 2 gives the array slot of the segment in front, and
            ' the new segment is added after that one. For example, before Index 4 means after
            ' m_Segments(2), which is Index 3, so the new segment becomes Index 4.
            Dim lngBefore As Long = oSegment.Index

            'make the index 0 based
            'the index property is 1 based

            If lngBefore <= 1 Then
                SetError("You cannot insert a segment before the MSH segment")
            Else
                lngBefore -= 2
                AddSegmentBefore = AddSegmentAfter(Me.m_Segments(lngBefore), strSegmentName, blnIncludeDefault)
            End If

        Catch ex As Exception
            SetError(ex.Message)
            AddSegmentBefore = Nothing
        End Try

    End Function

    Public Function GetEscFieldValue(ByVal oSegment As HL7MessageSegment, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As String

        Try

            If Not Me.OpenedByVendor Then Return ""


            'OK
            ''''''''''''''''''''''''''''''''''''''''''
            'String translated from HL7 to normal
            'color (<HI> etc) are evaluated

            'Do NOT use to modifiy values, use
            'VendorUnEscData for all values as
            'modified data will be returned in the
            'proper HL7 escaped values
            ''''''''''''''''''''''''''''''''''''''''''

            '''''''''''''''''''''''''''''''''''''''''''''''
            ''Unfortunately, the value of the HL7 data stream
            ''can either be in literal (vbTab) or hex (09) format
            '''''''''''''''''''''''''''''''''''''''''''''''

            Dim i As Long
            Dim lngComp As Long
            Dim strValue As String

            i = lngFieldNumber
            lngComp = lngComponent
            strValue = ""

            GetEscFieldValue = ""

            i = lngFieldNumber
            lngComp = lngComponent

            strValue = oSegment.Field(i).Component(lngComp)
            ' The vendor's escape sequences are turned back into plain text. Writing this result
            ' back with SetFieldValue would store it unescaped.
            strValue = Me.oVendors.VendorUnEscData(strValue)

            GetEscFieldValue = strValue

        Catch ex As Exception
            SetError(ex.Message)
            GetEscFieldValue = ""
        End Try

    End Function

    Public Function SetEscFieldValue(ByVal sRawData As String, ByRef oSegment As HL7MessageSegment, ByVal lngFieldNumber As Long, ByVal lngComponent As Long) As Boolean

        'First set the value in the class object as is
        'this is needed if any data in the Field()
        'structure is ever used

        'here we receive a piece data to use as a
        'value. The data will only be substituted
        'into the HL7 stream when the HL7 property
        'is "read" (requested).

        'Conditions
        '''''''''''
        'value any data
        'lngfieldnumber > 0
        'lngCompare > 0
        '''''''''''''''

        Try

            SetEscFieldValue = False

            Dim sValue As String
            sValue = sRawData

            Dim lngPiece As Long
            Dim lngCompare As Long

            lngPiece = lngFieldNumber
            lngCompare = lngComponent

            Dim strHL7 As String

            If Not Me.OpenedByVendor Then
                Me.SetError("Object not created properly")
                SetEscFieldValue = False
                Exit Function
            End If

            ' Components must be 1 or higher. The field number is not checked here.
            If lngCompare <= 0 Then Me.SetError("Invalid component number") : Exit Function

            ' The value is escaped with the vendor's rules before it is stored, so the segment
            ' holds HL7-escaped text.
            strHL7 = Me.oVendors.VendorEscData(sValue)

            oSegment.Field(lngPiece).Component(lngCompare) = strHL7
            SetEscFieldValue = True

        Catch ex As Exception
            SetError(ex.Message)
            SetEscFieldValue = False
        End Try

    End Function

    Public Function RemoveSegment(ByVal nSegmentIndex As Long) As Boolean

        'Just a note..
        'the collection object is 1 based, the ary
        'object is 0 based. for example

        'oCol.item(1)
        'oAry(0)
        'both exactly the same

        'so we used lngIndex as lngIndex -1 in some places to compensate
        'the remove segment first receives the index of the 1 based coll
        'not the 0 based ary. So we make it zero based by deducting 1

        Try

            RemoveSegment = False

            Dim lngIndex As Long


            lngIndex = nSegmentIndex
            ' nSegmentIndex is 1 based, so 1 is the MSH segment and it can never be removed.
            If lngIndex <= 1 Then Me.SetError("You cannot remove the MSH segment") : Exit Function

            lngIndex = lngIndex - 1
            ''for aryObject, the indexes are 0 based

            'first make sure the selected index exists
            If lngIndex > modRegistration.oVB.UBound(Me.m_Segments) Then Me.SetError("Segment " & CStr(nSegmentIndex) & " not found.") : Exit Function

            Dim lngLast As Long
            ' When the last segment is removed, the array is shortened by one. No renumbering is
            ' needed because no other segment moves.
            If lngIndex = modRegistration.oVB.UBound(Me.m_Segments) Then
                'here we are simply removing the last item
                lngLast = modRegistration.oVB.UBound(Me.m_Segments) - 1
                Me.m_Segments(lngIndex) = Nothing
                ReDim Preserve Me.m_Segments(lngLast)
                Return True
            End If

            'now we just add back to the temp collection
            'and rebuild the entire object afterwards
            Dim oLocal As New Collection

            'loop through the array until the indexed item is reached
            Dim i As Long
            For i = 0 To lngIndex - 1
                oLocal.Add(Me.m_Segments(i))
            Next

            'set the indexed item to nothing
            Me.m_Segments(lngIndex) = Nothing

            'add all array items after the indexed items to the local collection
            lngLast = lngIndex + 1
            For i = lngLast To modRegistration.oVB.UBound(Me.m_Segments)
                oLocal.Add(Me.m_Segments(i))
            Next

            ''''''''''''''''''''''
            'now rebuild the object
            ''''''''''''''''''''''

            'resize and clear the collection
            ReDim Me.m_Segments(oLocal.Count - 1)

            'rebuild the message
            For lngLast = 0 To oLocal.Count - 1
                ' The segments after the removed one close the gap. For example, removing Index 3
                ' out of 5 leaves 4 segments numbered 1 to 4.
                Me.m_Segments(lngLast) = oLocal(lngLast + 1)
                Me.m_Segments(lngLast).SegmentIDX = lngLast + 1
            Next

            RemoveSegment = True

        Catch ex As Exception
            SetError(ex.Message)
            RemoveSegment = False
        End Try

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''Use this function only when you want to add
    ''a new segment. If you are filling out a message
    ''and need to add in all the default values,
    ''pass True for blnIncludeDefault because filling out all
    ''the default values of a message can be time
    ''consuming
    Public Function AddSegmentAfter(ByVal oSegment As HL7MessageSegment, ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As HL7MessageSegment

        Dim sNewSegment As String
        Dim bIncludeDefault As Boolean

        'initialize new segment
        sNewSegment = ""


        Try

            Me.ClearErrors()
            AddSegmentAfter = Nothing

            bIncludeDefault = blnIncludeDefault
            ' Names are upper-cased before the length and MSH checks, so "msh" is rejected too.
            sNewSegment = strSegmentName.ToUpper

            'is the object created?
            If Not OpenedByVendor Then Me.SetError("Object not created correctly.") : Exit Function
            If sNewSegment.Length <> 3 Then Me.SetError("Invalid segmentname") : Exit Function
            If sNewSegment = "MSH" Then Me.SetError("Invalid operation. The MSH segment cannot be added with this method") : Exit Function


            Dim lngPosition As Long
            ' Index is 1 based, so Index 3 is m_Segments(2). The new segment lands in slot
            ' lngPosition+1 and gets SegmentIDX lngPosition+2.
            lngPosition = oSegment.Index - 1 'convert to 0 based index 

            Dim i As Long

            'is the segment being added the last one
            If lngPosition = modRegistration.oVB.UBound(Me.m_Segments) AndAlso Not bIncludeDefault Then

                ReDim Preserve Me.m_Segments(UBound(Me.m_Segments) + 1)

                i = modRegistration.oVB.UBound(Me.m_Segments)

                Me.m_Segments(i) = InitializeASegment(i + 1)
                Me.m_Segments(i).Value = sNewSegment

                Return Me.m_Segments(i)

            End If

            Dim oLocalCollection As New Collection, objTempSeg As HL7MessageSegment
            Dim lngseg As Long

            'loop through the segments until the one after which
            'the new segment is to be inserted is found

            For i = 0 To modRegistration.oVB.UBound(Me.m_Segments)

                If i < lngPosition Then
                    oLocalCollection.Add(Me.m_Segments(i))
                ElseIf i = lngPosition Then

                    oLocalCollection.Add(Me.m_Segments(i))

                    objTempSeg = InitializeASegment(i + 2)
                    objTempSeg.Value = sNewSegment
                    oLocalCollection.Add(objTempSeg)

                Else
                    ' Every later segment moves down one slot. The final loop below renumbers all
                    ' SegmentIDX values from 1 again.
                    Me.m_Segments(i).SegmentIDX = i + 2
                    oLocalCollection.Add(Me.m_Segments(i))
                End If

            Next

            ''''''''''''''''''''''''''''
            ''now that the collection is built
            ''rebuild the entire object
            ''''''''''''''''''''''''''''

            ReDim Me.m_Segments(oLocalCollection.Count - 1)

            ' Collection item i+1 goes to slot i, so SegmentIDX always matches the array position
            ' plus one after an insert.
            For i = 0 To oLocalCollection.Count - 1
                Me.m_Segments(i) = oLocalCollection(i + 1)
                Me.m_Segments(i).SegmentIDX = i + 1
            Next

            'JIC
            oLocalCollection = Nothing

            If bIncludeDefault Then

                'make sure the segment is cached
                If Not Me.oVendors.SegmentIsCached(sNewSegment) Then
                    'download it
                    Me.oVendors.BlankSegmentXML(sNewSegment, True, False)
                End If

                lngseg = lngPosition + 1
                Dim objBlank As clsUtilityObject
                objBlank = Me.oVendors.GetBlankSegment(sNewSegment)
                If Not (objBlank Is Nothing) Then
                    If Not (objBlank.oCollection1) Is Nothing Then
                        For i = 1 To objBlank.oCollection1.Count
                            ' Default values are written field by field from field 1, with
                            ' component 0, into the newly inserted segment.
                            Me.SetFieldValue(objBlank.oCollection1(i), Me.m_Segments(lngseg), i, 0)
                        Next
                    End If
                End If
            End If

            AddSegmentAfter = Me.m_Segments(lngPosition + 1)

        Catch ex As Exception
            SetError(ex.Message)
            AddSegmentAfter = Nothing
        End Try

    End Function

    Public Function PreviousSegmentName(ByVal oSegment As HL7MessageSegment) As String

        'OK
        Try

            Dim lngSegment As Long
            lngSegment = oSegment.Index - 2 'index is 1 based - coll is 0 based

            Me.ClearErrors()

            If lngSegment >= 0 Then
                PreviousSegmentName = Me.m_Segments(lngSegment).SegmentName
            Else
                Me.SetError("There is no 'previous' segment")
                PreviousSegmentName = ""
            End If

        Catch ex As Exception
            SetError(ex.Message)
            PreviousSegmentName = ""
        End Try

    End Function


    Public Function NextSegmentName(ByVal oSegment As HL7MessageSegment) As String

        'OK
        Try

            Dim lngSegment As Long
            lngSegment = oSegment.Index 'index is 1 based - coll is 0 based

            Me.ClearErrors()

            If lngSegment <= modRegistration.oVB.UBound(Me.m_Segments) Then
                NextSegmentName = Me.m_Segments(lngSegment).SegmentName
            Else
                Me.SetError("There is no next segment")
                NextSegmentName = ""
            End If

        Catch ex As Exception
            SetError(ex.Message)
            NextSegmentName = ""
        End Try

    End Function

    'OK
    Public Function PreviousSegment(ByVal oSegment As HL7MessageSegment) As HL7MessageSegment

        Try

            Dim lngSegment As Long
            ' Index is 1 based and the array is 0 based. For Index 3, the previous segment is slot
            ' 1 and the next one is slot 3.
            lngSegment = oSegment.Index - 2 'index is 1 based - coll is 0 based

            Me.ClearErrors()

            If lngSegment >= 0 Then
                PreviousSegment = Me.m_Segments(lngSegment)
            Else
                Me.SetError("There is no previous segment")
                PreviousSegment = Nothing
            End If

        Catch ex As Exception
            SetError(ex.Message)
            PreviousSegment = Nothing
        End Try

    End Function


    Public Function NextSegment(ByVal oSegment As HL7MessageSegment) As HL7MessageSegment

        'OK
        Try

            Dim lngSegment As Long
            ' The current segment's 1-based Index is also the 0-based slot of the segment after
            ' it.
            lngSegment = oSegment.Index 'index is 1 based - coll is 0 based

            Me.ClearErrors()

            If lngSegment <= modRegistration.oVB.UBound(Me.m_Segments) Then
                NextSegment = Me.m_Segments(lngSegment)
            Else
                Me.SetError("There is no next segment")
                NextSegment = Nothing
            End If

        Catch ex As Exception
            SetError(ex.Message)
            NextSegment = Nothing
        End Try

    End Function

    'OK
    Public Function AddSegment(ByVal strSegmentName As String, Optional ByVal blnIncludeDefault As Boolean = False) As HL7MessageSegment

        Try

            AddSegment = Nothing

            Dim i As Long, lngInsert As Long, oNewSeg As clsUtilityObject, strSeg As String
            Dim bIncDefault As Boolean
            Dim intNewIndex As Integer
            strSeg = strSegmentName.ToUpper
            bIncDefault = blnIncludeDefault

            ' Asking for MSH replaces slot 0 in place and leaves every other segment untouched.
            If strSeg = "MSH" Then

                'all hl7 vendor created messages begin with the MSH segment
                '--------------------------------------
                '1	MSH.{1}	[1..1]	ST	Field Separator	=>	|
                '2	MSH.{2}	[1..1]	ST	Encoding Characters	=>	^~\&
                Me.m_Segments(0) = InitializeASegment(1)
                ' With the standard delimiters this gives "MSH|^~\&", which already fills MSH
                ' fields 1 and 2.
                Me.m_Segments(0).Value = "MSH" & Me.oVendors.FieldSeparator & Me.oVendors.EncodingChars

                'now the default options
                '-----------------------
                If bIncDefault Then

                    'make sure the segment is cached
                    If Not Me.oVendors.SegmentIsCached(strSeg) Then
                        'download it
                        Me.oVendors.BlankSegmentXML(strSeg, True, False)
                    End If

                    oNewSeg = Me.oVendors.GetBlankSegment(strSeg)
                    If Not (oNewSeg Is Nothing) Then
                        If Not (oNewSeg.oCollection1) Is Nothing Then
                            ' Defaults start at field 3 because fields 1 and 2, the separator and
                            ' the encoding characters, are already part of the value above.
                            For i = 3 To oNewSeg.oCollection1.Count
                                Me.SetFieldValue(oNewSeg.oCollection1(i), Me.m_Segments(0), i, 0)
                            Next
                        End If
                    End If

                End If

                Return Me.m_Segments(0)
            End If

            'add segment
            '-----------
            intNewIndex = UBound(Me.m_Segments) + 1
            ' A non-MSH segment is always appended after the current last slot with SegmentIDX
            ' i+1.
            i = intNewIndex
            ReDim Preserve Me.m_Segments(i)
            Me.m_Segments(i) = InitializeASegment(i + 1)
            Me.m_Segments(i).Value = strSeg


            'now the default options
            '-----------------------
            If bIncDefault Then

                'make sure the segment is cached
                If Not Me.oVendors.SegmentIsCached(strSeg) Then
                    'download it
                    Me.oVendors.BlankSegmentXML(strSeg, True, False)
                End If

                lngInsert = i
                oNewSeg = Me.oVendors.GetBlankSegment(strSeg)
                If Not (oNewSeg Is Nothing) Then
                    If Not (oNewSeg.oCollection1) Is Nothing Then
                        For i = 1 To oNewSeg.oCollection1.Count
                            Me.SetFieldValue(oNewSeg.oCollection1(i), Me.m_Segments(lngInsert), i, 0)
                        Next
                    End If
                End If

            End If


            AddSegment = Me.m_Segments(intNewIndex)

        Catch ex As Exception
            SetError(ex.Message)
            AddSegment = Nothing
        End Try

    End Function

    Public Function CreateMessage(Optional ByVal bIncludeDefault As Boolean = False) As HL7MessageSegment

        'Just a note..
        'the collection object is 1 based, the ary
        'object is 0 based. for example

        'oCol.item(1)
        'oAry(0)
        'both exactly the same

        'so we used lngIndex as lngIndex -1 in some places to compensate


        Try

            CreateMessage = Nothing

            If Not Me.OpenedByVendor Then Me.SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.") : Exit Function

            ''''''''''''''''''''''''''''''''''''''''''''''
            'reset the value of the entire message object
            ''''''''''''''''''''''''''''''''''''''''''''''
            Me._RawHL7 = ""

            ' This also resets the delimiters to the vendor's, undoing any that were read from an
            ' earlier message.
            Me.ClearSegmentObjects()

            'reinit error object
            Me.ClearErrors()

            'create the MSH segment
            Return Me.AddSegment("MSH", bIncludeDefault)

        Catch ex As Exception
            SetError(ex.Message)
            CreateMessage = Nothing
        End Try

    End Function

    Public Function CreateFromHL7(ByVal strHL7Message As String) As Boolean

        Try

            Dim oCollection1 As New Collection

            CreateFromHL7 = False

            If Not Me.OpenedByVendor Then Me.SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.") : Exit Function

            'first make sure that it looks like an HL7 message

            Dim strMyHL7 As String
            strMyHL7 = strHL7Message

            If strMyHL7.Length < 10 Then Me.SetError("Invalid HL7 Message") : Exit Function


            ' When the BOM is found, the first Len(BOM) characters are dropped, so the BOM is
            ' expected at the very start of the text.
            With Me.oVendors


                'strip out the BOM if found
                If modRegistration.oVB.Instr(strMyHL7, .BOM, clsVB.CompareMethod.CompMethodBinary) > 0 Then strMyHL7 = Right(strMyHL7, Len(strMyHL7) - Len(.BOM))
                'strip out the EOM if found

                Dim lngpos As Long
                ' InStrRev finds the last EOM, and everything from it to the end is cut, including
                ' any text that follows it.
                lngpos = InStrRev(strMyHL7, .EOM)
                If lngpos > 0 Then strMyHL7 = Left$(strMyHL7, (lngpos - 1))


                'strip out the Ctrl+M which would have
                'shown on the windows clipboard when pasted
                Select Case Me.oVendors.SegmentDelimiter

                    ' This applies only when the vendor's segment delimiter is CR or LF. Each CRLF
                    ' pair collapses to that one delimiter, so the split leaves no stray character
                    ' at the start or end of a segment. For example, with a CR delimiter,
                    ' "MSH...\r\nPID..." becomes "MSH...\rPID...".
                    Case Chr(13), Chr(10)
                        If InStr(strMyHL7, Chr(13) & Chr(10)) > 0 Then
                            strMyHL7 = Replace(strMyHL7, Chr(13) & Chr(10), Me.oVendors.SegmentDelimiter)
                        End If

                End Select

            End With

            'if all passes, then the hl7 message being passed
            'to us is either being read from a file or has been
            'placed on the windows clipboard

            Me._RawHL7 = strMyHL7

            ' This must run before the MSH delimiters are read below, because it resets MyEncoders
            ' to the vendor values and would overwrite the ones taken from the message.
            Me.ClearSegmentObjects()

            Dim strSegDefault As String

            'the MSH is a special segment where the first
            'field starts one character later. read the field
            'separator and the encoders from the MSH segment

            Try
                ' In "MSH|^~\&|..." the five characters from position 4 are "|^~\&". The first one
                ' is the field separator and the remaining four are the encoding characters. Any
                ' error here is ignored, so the vendor values loaded by ClearSegmentObjects stay
                ' in force.
                strSegDefault = modRegistration.oVB.Mid(Me._RawHL7, 4, 5)
                Me.MyEncoders.SetValues(modRegistration.oVB.Mid(strSegDefault, 2), modRegistration.oVB.Left(strSegDefault, 1))
            Catch ex As Exception
                'do nothing
            End Try

            'in order to speed up the process, the vendors
            'segments are cached before the message segments
            'are created

            '''''''''''''''''''''
            'Now for the parsing
            '''''''''''''''''''''
            Dim objSegs() As String
            objSegs = modRegistration.oVB.MySplit(strMyHL7, Me.oVendors.SegmentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)

            Dim y As Long
            Dim strxSeg As String

            Dim oZXCLocal As clsUtilityObject

            For y = 0 To modRegistration.oVB.UBound(objSegs)

                ' Pieces shorter than three characters cannot hold a segment name and are skipped,
                ' such as the empty piece after a trailing delimiter.
                If objSegs(y).Length >= 3 Then

                    strxSeg = objSegs(y).Substring(0, 3).ToUpper

                    ' A name is kept only if AlphaNumformat returns it unchanged. Any other piece
                    ' is dropped and never reaches m_Segments.
                    If modAlraRixCommon.AlphaNumformat(strxSeg, "") = strxSeg Then

                        If Not Me.oVendors.SegmentIsCached(strxSeg) Then

                            'download it and cache it
                            Me.oVendors.BlankSegmentXML(strxSeg, True, False)

                        End If

                        ' The stored MSH value always ends with the field separator.
                        If strxSeg = "MSH" Then
                            If Right$(objSegs(y), 1) <> Me.FieldSeparator Then
                                objSegs(y) = objSegs(y) & Me.FieldSeparator
                            End If
                        End If

                        'keep the segments in the order
                        'they appear in the message
                        oZXCLocal = New clsUtilityObject
                        oZXCLocal.TextValue = objSegs(y)
                        oCollection1.Add(oZXCLocal)

                    End If 'segment found

                End If

            Next

            ' Returning here gives False with no error set, after _RawHL7 and the segment array
            ' have already been replaced.
            If oCollection1.Count = 0 Then Exit Function

            '''''''''''''''''''''''''''''''''
            'Now load the message into class
            '''''''''''''''''''''''''''''''''
            ReDim Me.m_Segments(oCollection1.Count - 1)
            ' The collection is 1 based and the array is 0 based, so item y+1 goes to slot y and
            ' gets SegmentIDX y+1.
            For y = 0 To oCollection1.Count - 1
                oZXCLocal = oCollection1.Item(y + 1)
                Me.m_Segments(y) = InitializeASegment(y + 1)
                Me.m_Segments(y).Value = oZXCLocal.TextValue
            Next

            oCollection1 = Nothing

            CreateFromHL7 = True

        Catch ex As Exception
            SetError(ex.Message)
            CreateFromHL7 = False
        End Try

    End Function

    Public Function SegmentExists(ByVal strSegmentName As String) As Boolean

        'Just a note..
        'the collection object is 1 based, the ary
        'object is 0 based. for example

        'oCol.item(1)
        'oAry(0)
        'both exactly the same


        Try

            Dim i As Long
            Dim strSeg As String = ""
            strSeg = strSegmentName

            SegmentExists = False

            For i = 0 To modRegistration.oVB.UBound(Me.m_Segments)
                ' The name is compared exactly as passed, without the upper-casing that GetSegment
                ' applies.
                If Me.m_Segments(i).SegmentName = strSeg Then SegmentExists = True : Exit Function
            Next

        Catch ex As Exception
            SetError(ex.Message)
            SegmentExists = False
        End Try

    End Function

    Public Function GetFieldValue(ByVal oSegment As HL7MessageSegment, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As String

        Try

            Return oSegment.Field(lngFieldNumber).Component(lngComponent)

        Catch ex As Exception
            SetError(ex.Message)
            Return ""
        End Try

    End Function

    Public Function SetFieldValue(ByVal sValue As String, ByRef oSegment As HL7MessageSegment, ByVal lngFieldNumber As Long, Optional ByVal lngComponent As Long = 1) As Boolean

        Try

            ' The segment's errors are cleared first so that IsError reflects only this write.
            oSegment.ClearErrors()
            oSegment.Field(lngFieldNumber).Component(lngComponent) = sValue
            ' The result is the segment's IsError flag after the write, so True means the segment
            ' reported an error. A caught exception returns False.
            Return oSegment.IsError

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function

    Public Function GetDataType(ByVal strDataTypeName As String) As HL7DataType

        Try

            'ok
            If Not Me.OpenedByVendor Then Me.SetError("Message object not created correctly") : Return Nothing

            Return Me.oVendors.GetDataType(strDataTypeName)

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try

    End Function

    Public Function GetSegment(ByVal strSegmentName As String, Optional ByVal lngIndex As Long = 1) As HL7MessageSegment

        Try

            Dim i As Long, lngInc As Long, strSeg As String
            Dim lngLocalIndex As Long = lngIndex
            strSeg = strSegmentName.ToUpper()

            'if the segment is not three chars then there
            'cannot possibly be a segment in the message
            If strSeg.Length <> 3 Then Me.SetError("Invalid segment name") : Return Nothing

            ' Names are upper-cased before they are compared, so "obx" finds OBX.
            lngInc = 1
            For i = 0 To modRegistration.oVB.UBound(Me.m_Segments)
                If Me.m_Segments(i).SegmentName = strSeg Then
                    ' lngIndex counts matches of the name from 1. For example, ("OBX", 2) returns
                    ' the second OBX. A value of 0 or less returns the first match.
                    If lngInc >= lngIndex Then
                        Return Me.m_Segments(i)
                    End If
                    lngInc += 1
                End If
            Next

            Me.SetError("Segment " & strSeg & " #" & CStr(lngLocalIndex) & " not found")
            Return Nothing

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try

    End Function

    Public Function GetSegmentByIDX(ByVal lngIndex As Long) As HL7MessageSegment
        Try
            Dim i As Long
            ' Index 1 is the MSH segment in slot 0. An index out of range is reported through
            ' SetError and returns Nothing.
            i = lngIndex - 1
            Return Me.m_Segments(i)
        Catch ex As Exception
            Me.SetError("Invalid Segment Index: " & CStr(lngIndex))
            Return Nothing
        End Try
    End Function


    Public Function Save(ByVal sFileName As String) As Boolean

        Try

            Save = False

            If Not Me.OpenedByVendor Then Me.SetError("Object instantiated incorrectly. Use the NewHL7Message() Method of the HL7Vendor Object instead.") : Exit Function

            Dim strFileName As String
            strFileName = sFileName
            If strFileName = "" Then Me.SetError("Invalid file name") : Exit Function

            'get a copy of the HL7 message formatted properly
            'with the BOM and EOM markers
            Dim strLocal As String
            strLocal = Me.HL7

            ' An empty message returns False without setting an error and without touching the
            ' file.
            If strLocal = "" Then Return False

            ''''''''''''''''''''''''''''''''''''''''''
            'it is possible for the BOM or EOM to be in the hl7 message upon
            'creation thus if they are in the body of the message remove them
            ''''''''''''''''''''''''''''''''''''''''''

            If Not modAlraRixCommon.IsFile(strFileName) Then

                ' A new file is created. If the file already exists, the branch below appends to
                ' it, so repeated saves collect messages one after another in the same file.
                Dim stream1 As FileStream = New FileStream(strFileName, FileMode.Create, FileAccess.Write)

                Dim writer1 As New BinaryWriter(stream1)

                ' Encoding.Default writes the text in the system's ANSI code page.
                If Not Me.SaveBOM_EOM Then
                    'Remove BOM and EOM if present
                    If InStr(1, strLocal, Me.oVendors.BOM, CompareMethod.Binary) > 0 Then strLocal = Replace(strLocal, Me.oVendors.BOM, "", 1, , CompareMethod.Binary)
                    ' The EOM is looked for only in about the last ten characters, so an EOM-like
                    ' sequence earlier in the body is left in place.
                    Dim nEOMStart As Integer = Math.Max(1, Len(strLocal) - 10)
                    If InStr(nEOMStart, strLocal, Me.oVendors.EOM, CompareMethod.Binary) > 0 Then strLocal = Left$(strLocal, nEOMStart - 1) & Replace(strLocal, Me.oVendors.EOM, "", nEOMStart, 1, CompareMethod.Binary)

                    'write the message as an array of bytes
                    writer1.Write(Encoding.Default.GetBytes(strLocal))
                Else
                    'verify presence
                    If modRegistration.oVB.Left(strLocal, Len(Me.oVendors.BOM)) <> Me.oVendors.BOM Then strLocal = Me.oVendors.BOM & strLocal
                    ' The checks add the BOM or EOM only when it is missing, so a message already
                    ' wrapped by the HL7 property is not wrapped twice.
                    If modRegistration.oVB.Right(strLocal, Len(Me.oVendors.EOM)) <> Me.oVendors.EOM Then strLocal = strLocal & Me.oVendors.EOM

                    'write the message as an array of bytes
                    writer1.Write(Encoding.Default.GetBytes(strLocal))
                End If

                'close files
                writer1.Close()
                stream1.Close()

            Else

                'Open the file.
                Dim stream1 As FileStream = New FileStream(strFileName, FileMode.Append, FileAccess.Write, FileShare.None)

                ' Create the writer for data.
                Dim writer1 As New BinaryWriter(stream1)

                ' This has the same BOM and EOM rules as the branch for a new file.
                If Not Me.SaveBOM_EOM Then
                    'Remove BOM and EOM if present
                    If InStr(1, strLocal, Me.oVendors.BOM, CompareMethod.Binary) > 0 Then strLocal = Replace(strLocal, Me.oVendors.BOM, "", 1, , CompareMethod.Binary)
                    Dim nEOMStart As Integer = Math.Max(1, Len(strLocal) - 10)
                    If InStr(nEOMStart, strLocal, Me.oVendors.EOM, CompareMethod.Binary) > 0 Then strLocal = Left$(strLocal, nEOMStart - 1) & Replace(strLocal, Me.oVendors.EOM, "", nEOMStart, 1, CompareMethod.Binary)

                    'write the message as an array of bytes
                    writer1.Write(Encoding.Default.GetBytes(strLocal))
                Else
                    'verify presence
                    If modRegistration.oVB.Left(strLocal, Len(Me.oVendors.BOM)) <> Me.oVendors.BOM Then strLocal = Me.oVendors.BOM & strLocal
                    If modRegistration.oVB.Right(strLocal, Len(Me.oVendors.EOM)) <> Me.oVendors.EOM Then strLocal = strLocal & Me.oVendors.EOM

                    'write the message as an array of bytes
                    writer1.Write(Encoding.Default.GetBytes(strLocal))
                End If

                'close files
                writer1.Close()
                stream1.Close()

            End If

            Return True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try

    End Function

    Public Function SegmentCount(Optional ByVal strSegmentName As String = "") As Long

        Try

            SegmentCount = 0

            Dim bForSeg As Boolean, lngCount As Long, i As Long, strSeg As String
            ' Nothing is treated as "", so no name counts every segment in the message.
            Dim strLocalSeg As String = If(strSegmentName, "")
            strSeg = strLocalSeg.ToUpper()
            bForSeg = strSeg.Length > 0
            If bForSeg Then

                If strSeg.Length <> 3 Then Me.SetError("Invalid segment name") : Exit Function

                lngCount = 0
                For i = 0 To modRegistration.oVB.UBound(Me.m_Segments)
                    ' Empty slots are skipped, so a cleared message counts as zero.
                    If Me.m_Segments(i) IsNot Nothing AndAlso Me.m_Segments(i).SegmentName = strSeg Then
                        lngCount += 1
                    End If
                Next

                Return lngCount
            Else
                ' A single empty slot 0 means the message has no segments.
                If Not (Me.m_Segments(0) Is Nothing) Then
                    Return modRegistration.oVB.UBound(Me.m_Segments) + 1
                Else
                    Return 0
                End If
            End If

        Catch ex As Exception
            Me.SetError(ex.Message)
            SegmentCount = 0
        End Try

    End Function

#End Region

    Private m_Segments() As HL7MessageSegment
    Friend oVendors As HL7Vendor
    Private blnOpenedByVendor As Boolean = False
    Private bSaveBOMEOM As Boolean = True
    Private bShowAllComponents As Boolean = False
    Friend _RawHL7 As String = ""
    Private bInternallyActivated As Boolean = False
    Private sControlNum1 As String = "", nControlNum2 As Long
    Private mVendorID As String = "" 'default
    Private mIsError As Boolean = False
    Private mLastError As String = ""
    Private mTag1 As String = ""
    Private mTag2 As String = ""
    Private mTagLong1 As Long = 0
    Private mTagLong2 As Long = 0
    Private oTag1 As Object
    Private oTag2 As Object
    Private mbTruncate As Boolean = True


    Friend Sub New(ByRef EasyHL7VendorObject As HL7Vendor)

        ' The array always has at least one slot. A single empty slot 0 stands for an empty
        ' message here and in HL7 and SegmentCount.
        ReDim Me.m_Segments(0)
        Me.oVendors = EasyHL7VendorObject
        Me.mVendorID = Me.oVendors.VendorID

    End Sub

    Friend Property OpenedByVendor() As Boolean
        Get
            Return Me.blnOpenedByVendor
        End Get
        Set(ByVal Value As Boolean)
            Me.blnOpenedByVendor = Value
        End Set
    End Property

    Friend Function InitializeASegment(Optional ByVal nIndex As Long = 1) As HL7MessageSegment

        Try

            Dim objZXC As New HL7MessageSegment
            objZXC = New HL7MessageSegment

            ' InitObject ties the segment to this message. nIndex is the 1-based position that the
            ' navigation methods rely on.
            objZXC.InitObject(Me)
            objZXC.SegmentIDX = nIndex
            Return objZXC

        Catch ex As Exception
            SetError(ex.Message)
            Return Nothing
        End Try

    End Function

#Region "*HiddenFunctions AT LEAST*"

    Private Function Yield(Optional ByVal intHowLongMS As Integer = 0) As Boolean
        'put the thread to sleep
        'this function is almost never used as i do not want to
        'loose sync or processing in the action being yielded

        '1000ms = 1 second
        Try
            ' A wait of 0 ms gives up the rest of the current time slice without a real pause.
            System.Threading.Thread.Sleep(intHowLongMS)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function ClearSegmentObjects() As Boolean

        Try

            'reloads the class object's members
            MyEncoders.SetValues(Me.oVendors.EncodingChars, Me.oVendors.FieldSeparator)

            'clears the message object
            Dim lngIndex As Long
            For lngIndex = 0 To modRegistration.oVB.UBound(Me.m_Segments)
                If Not (Me.m_Segments(lngIndex) Is Nothing) Then
                    Me.m_Segments(lngIndex) = Nothing
                End If
            Next

            ' The array is left with one empty slot, and the delimiters are back to the vendor's.
            Me.m_Segments = Nothing
            ReDim Me.m_Segments(0)

        Catch ex As Exception
            'do nothing
        End Try

    End Function

#End Region

    Private Sub SetError(ByVal strError As String)
        ' The string length converts to Boolean, so any non-empty text sets the flag and "" clears
        ' it.
        Me.mIsError = strError.Length
        Me.mLastError = strError

        ' The event is raised only for a non-empty error. ClearErrors therefore never raises it.
        If Me.mIsError Then RaiseEvent GeneralErrorEvent()

    End Sub

    Private nActivationFailures As Long
    Public Function HT__09HTActivate(ByVal nDBL As Double) As Boolean

        Try

            ' Once activated, this object stays activated for its whole lifetime.
            If Me.bInternallyActivated Then Return True

            ' After any failure, including an exception, every later call returns False without
            ' checking the key again.
            If nActivationFailures > 0 Then
                Me.bInternallyActivated = False
                Return False
            End If

            If Not modInternalUseOnly.VerifyActivationKey(nDBL) Then
                Me.bInternallyActivated = False
                nActivationFailures += 1
                Return False

            Else
                Me.bInternallyActivated = True
                Return True

            End If

        Catch ex As Exception
            Me.SetError(ex.Message)
            nActivationFailures += 1
            Return False
        End Try
    End Function

#Region "Other Functions for internal uses only"

    Friend Function GetBlankSegment(ByVal strSegmentName As String) As clsUtilityObject

        Try

            'NOTE: if the segment is not available
            '''then this funtion will therefore return Nothing

            With Me.oVendors

                If Not .SegmentIsCached(strSegmentName) Then

                    'download it
                    .BlankSegmentXML(strSegmentName, True, False)

                End If

                Return .GetBlankSegment(strSegmentName.ToUpper)

            End With

        Catch ex As Exception
            Me.SetError(ex.Message)
            Return Nothing
        End Try

    End Function

    Friend Function GetBlankSegmentXML(ByVal strSegmentName As String) As String

        Try
            Return Me.oVendors.GetBlankSegment(strSegmentName).XMLValue
        Catch ex As Exception
            Return ""
        End Try

    End Function


#End Region


End Class
