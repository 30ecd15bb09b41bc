''' <summary>
''' Models one HL7 field as a 1-based array of component strings for its first repeat, plus a sorted
''' list of extra repeats keyed by repeat number starting at 2. Reads and writes go through Value,
''' which splits a whole-field string on the repeat and component delimiters and joins them back,
''' with RepeatValue, SubComponentValue and Component layered on top of it. InitObject must run
''' first, because Value does nothing until the field is bound to a parent segment, whose delimiters
''' most members read. A non-empty ProtectedValue freezes the field, so every getter returns it or
''' an empty string and every setter is ignored.
''' </summary>
Public Class HL7MessageField
	''' <summary>
	''' Holds the components of one extra repeat, so repeat 2 and later can be addressed by
	''' component just like the field's first repeat.
	''' </summary>
	Private Class clsRepeats
		Private m_MaxComponent As Long = 0
		Private m_Values() As String
		Private cmpDelim As String = ""

		Public ReadOnly Property MaxComponent() As Long
			Get
				MaxComponent = m_MaxComponent

			End Get
		End Property

		''' <summary>
		''' Scans from the last element backwards to find the last non-empty component, replacing
		''' Nothing with an empty string along the way. For example, {"A","","B",""} gives 3 and
		''' all-empty gives 0.
		''' </summary>
		Private Function SetMax() As Boolean
			SetMax = True

			Try
				For i As Long = oVB.UBound(m_Values) To 0 Step -1
					If m_Values(i) Is Nothing Then
						m_Values(i) = ""
					End If

					If m_Values(i).Length > 0 Then
						m_MaxComponent = i + 1
						Exit Function
					End If
				Next i

				m_MaxComponent = 0

			Catch
				Exit Function

			End Try

		End Function

		Public Property ComponentDelimiter() As String
			Get
				ComponentDelimiter = cmpDelim
			End Get
			Set(value As String)
				cmpDelim = value
			End Set
		End Property

		Public Property Value(ByVal nIndex As Long) As String
			Get
				Dim idx As Long = nIndex - 1

				' An index of zero or less returns the whole repeat joined with its own component
				' delimiter, and an index past the end reads as an empty string.
				If nIndex <= 0 Then
					Return oVB.MyJoin(m_Values, cmpDelim)
				ElseIf idx > oVB.UBound(m_Values) Then
					Return ""
				End If

				If m_Values(idx) Is Nothing Then m_Values(idx) = ""

				Return m_Values(idx)
			End Get
			Set(value As String)
				Dim idx As Long = nIndex - 1
				Dim i As Long
				Dim tlen As Long

				' An index of zero or less replaces the whole repeat by splitting the value;
				' afterwards neither branch below can match, because idx is negative and the upper
				' bound is at least zero.
				If idx < 0 Then
					If value.Length = 0 Then
						ReDim m_Values(0)
						m_Values(0) = ""
						SetMax()
						Exit Property
					End If

					m_Values = oVB.MySplit(value, ComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)

				End If

				' Writing past the end grows the array and fills the gap with empty strings, so a
				' later join never meets Nothing.
				If idx > oVB.UBound(m_Values) Then
					tlen = oVB.UBound(m_Values) + 1
					ReDim Preserve m_Values(idx)
					For i = tlen To idx
						m_Values(i) = ""
					Next i

					m_Values(idx) = value
				ElseIf idx >= 0 Then
					m_Values(idx) = value

				End If


				SetMax()

			End Set
		End Property

		Public Sub New()
			ReDim m_Values(0)
			m_Values(0) = ""
		End Sub

	End Class

	''' <summary>
	''' While this is non-empty, it overrides every component read and blocks every write.
	''' </summary>
	Friend ProtectedValue As String = ""
	Dim m_DataType As String = ""
	Dim blnHasRepeats As Boolean = False
	Dim m_MaxLen As Long = -1
	Dim m_Components As Long = 1
	Dim m_Values() As String
	Friend m_SegmentName As String = ""
	Dim m_ShowAllComponents As Boolean = False
	Dim m_MaxComponent As Long = 0
	Dim oSegment As HL7MessageSegment
	''' <summary>
	''' Holds only the repeats after the first, keyed by their 1-based repeat number; the first
	''' repeat lives in m_Values.
	''' </summary>
	Dim _Repeats As New SortedList

	Dim _sCompDelimiter As String = "^"
	Dim _sRptDelimiter As String = "~"
	Dim _sSubComponent As String = "&"
	Dim _sEscape As String = "\"

	Friend OpenedByMessage As Boolean = False

	''' <summary>
	''' Binds the field to its segment and copies the segment's delimiters, which GetRepeatValues
	''' later uses in its cached form.
	''' </summary>
	Friend Function InitObject(ByRef oParent As HL7MessageSegment) As Boolean
		OpenedByMessage = True

		oSegment = oParent
		m_SegmentName = oSegment.SegmentName
		_sCompDelimiter = oSegment.ComponentDelimiter
		_sRptDelimiter = oSegment.RepeatDelimiter
		_sSubComponent = oSegment.SubComponentDelimiter
		_sEscape = oSegment.EscapeDelimiter

		Return True
	End Function

	Public ReadOnly Property SegmentName() As String
		Get
			Try
				' A field with no parent segment reaches the exception path and reports an empty
				' name.
				Return oSegment.SegmentName
			Catch ex As Exception
				Return ""
			End Try
		End Get
	End Property

	Friend Property ShowAllComponents() As Boolean
		Get
			Return m_ShowAllComponents
		End Get

		Set(ByVal value As Boolean)
			m_ShowAllComponents = value
		End Set
	End Property

	Friend Property FieldComponents() As Long
		Get
			Return m_Components
		End Get

		Set(ByVal value As Long)
			' Resizing keeps the existing values but can truncate them; new slots start as Nothing
			' until SetMax or a write replaces them.
			If value > 0 Then
				m_Components = value
				ReDim Preserve m_Values(m_Components - 1)

				SetMax()
			End If
		End Set

	End Property

	Public ReadOnly Property SubComponents(Optional ByVal nComponent As Long = 1) As Long
		Get
			Dim sVal As String
			Dim cmp() As String

			Try
				Select Case nComponent
					Case Is <= 0

						Return 0

				End Select

				' An empty component still counts as one subcomponent, and a component index of
				' zero or less counts as none.
				sVal = Value(nComponent)
				If sVal.Length = 0 Then
					Return 1
				End If

				cmp = oVB.MySplit(sVal, oSegment.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
				Return oVB.UBound(cmp) + 1

			Catch ex As Exception
				Return 1

			End Try
		End Get

	End Property

	Public ReadOnly Property Components() As Long
		Get
			Try
				Return oVB.UBound(m_Values) + 1
			Catch ex As Exception
				Return 1
			End Try
		End Get
	End Property

	Public ReadOnly Property MaxComponent() As Long
		Get
			MaxComponent = m_MaxComponent

		End Get
	End Property


	Public ReadOnly Property FieldRepeats() As Long
		Get
			Try
				' Reading this also refreshes blnHasRepeats, which Value's whole-field getter
				' relies on after calling it.
				If _Repeats.Count = 0 Then
					blnHasRepeats = False
					Return 1
				End If

				blnHasRepeats = True
				' The stored repeats plus the first one, so two list entries report 3.
				Return _Repeats.Count + 1
			Catch
				blnHasRepeats = False
				Return 1
			End Try
		End Get
	End Property

	Private Function GetRepeatValues() As String
		Try
			Dim sRepeats As String = ""
			If FieldRepeats <= 1 Then
				Return ""
			End If

			Dim Repeat As clsRepeats

			For i = 0 To _Repeats.Count - 1
				Repeat = _Repeats.GetByIndex(i)
				' Each repeat is prefixed with the repeat delimiter so the result can be appended
				' directly after the first repeat; for example, repeats "C" and "D" give "~C~D".
				sRepeats = sRepeats & _sRptDelimiter & Repeat.Value(0)
			Next

			Return sRepeats

		Catch ex As Exception
			Return ""

		End Try
	End Function

	Public Property RepeatValue(ByVal nRepeat As Long, Optional ByVal nComponent As Long = 1) As String
		Get
			Try
				If ProtectedValue.Length > 0 Then
					Return ""
				End If

				' Repeat 1 is the field's own components, later repeats come from the list by key,
				' and out-of-range numbers read as empty.
				Select Case nRepeat
					Case Is < 1

						Return ""

					Case 1

						Return Value(nComponent)

					Case Is > FieldRepeats

						Return ""

				End Select

				Dim oRepeat As clsRepeats
				oRepeat = _Repeats.Item(nRepeat)
				Return oRepeat.Value(nComponent)

			Catch ex As Exception
				Return ""

			End Try

		End Get

		Set(ByVal sValue As String)
			Try
				If ProtectedValue.Length > 0 Then
					Exit Property
				End If

				' A value holding the repeat delimiter is rejected, because it would split into
				' extra repeats when the field is joined back together.
				If oVB.Instr(sValue, oSegment.RepeatDelimiter, clsVB.CompareMethod.CompMethodBinary) > 0 Then
					Exit Property
				End If

				Select Case nRepeat
					Case Is < 1
						Exit Property

					Case 1
						Value(nComponent) = sValue
						Exit Property

					' Missing repeats are created empty up to nRepeat; with one repeat and nRepeat
					' 3, the loop runs for i = 1 and 2 and adds keys 2 and 3.
					Case Is > FieldRepeats
						Dim sComponentDelimiter As String = oSegment.ComponentDelimiter
						For i = FieldRepeats To nRepeat - 1
							Dim oRepeat As New clsRepeats
							oRepeat.ComponentDelimiter = sComponentDelimiter

							_Repeats.Add(i + 1, oRepeat)
						Next
				End Select

				Dim oRepeats As clsRepeats
				oRepeats = _Repeats.Item(nRepeat)
				oRepeats.Value(nComponent) = sValue


			Catch ex As Exception

			End Try

		End Set

	End Property

	Public Property SubComponentValue(Optional ByVal nComponent As Long = 1, Optional ByVal nSubComponent As Long = 1) As String
		Get
			Dim sComponent As String = ""
			Dim subComponent() As String

			Try
				If nComponent <= 0 Or nSubComponent <= 0 Then
					Return ""
				End If

				sComponent = Value(nComponent)
				If sComponent.Length = 0 Then
					Return ""
				End If

				' Subcomponent numbers are 1-based and are taken from a fresh split of the
				' component on each call; asking past the end gives an empty string.
				subComponent = oVB.MySplit(sComponent, oSegment.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
				nSubComponent -= 1
				If nSubComponent > oVB.UBound(subComponent) Then
					Return ""
				End If

				If subComponent(nSubComponent) Is Nothing Then
					subComponent(nSubComponent) = ""
				End If

				Return subComponent(nSubComponent)

			Catch ex As Exception
				Return ""
			End Try
		End Get

		Set(ByVal sValue As String)
			Try
				Dim sComponent As String = ""
				Dim subcomponent() As String

				If ProtectedValue.Length > 0 Then
					Exit Property
				End If

				If nComponent <= 0 Or nSubComponent <= 0 Then
					Exit Property
				End If

				sComponent = Value(nComponent)
				nSubComponent -= 1

				' For an empty component, only the target slot is filled, and any earlier slots in
				' the array are left as Nothing before the join.
				If sComponent.Length = 0 Then
					ReDim subcomponent(nSubComponent)
					subcomponent(nSubComponent) = sValue
					Value(nComponent) = oVB.MyJoin(subcomponent, oSegment.SubComponentDelimiter)
					Exit Property

				End If

				subcomponent = oVB.MySplit(sComponent, oSegment.SubComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
				If nSubComponent > oVB.UBound(subcomponent) Then
					ReDim Preserve subcomponent(nSubComponent)
				End If

				subcomponent(nSubComponent) = sValue
				Value(nComponent) = oVB.MyJoin(subcomponent, oSegment.SubComponentDelimiter)


			Catch ex As Exception

			End Try
		End Set
	End Property

	Public Property Value(Optional ByVal nComponent As Long = 1) As String
		Get
			Dim sV As String = ""

			Value = ""
			' Until InitObject has run, every read of a component or of the whole field yields an
			' empty string.
			If OpenedByMessage = False Then
				Exit Property
			End If

			If ProtectedValue.Length > 0 Then
				Return ProtectedValue
			End If

			Try
				Dim i As Long
				Dim iC As Long = nComponent - 1
				Dim arRet() As String

				' A component index of zero or less asks for the whole field text.
				' ShowAllComponents keeps trailing empty components; otherwise the text is cut at
				' MaxComponent, so {"A","B","",""} becomes "A^B", followed by any repeats.
				If iC < 0 Then
					i = FieldRepeats

					If ShowAllComponents Then
						sV = oVB.MyJoin(m_Values, oSegment.ComponentDelimiter)

						If blnHasRepeats Then
							sV += GetRepeatValues()
						End If

						Return sV
					End If

					If MaxComponent = 0 Then
						If blnHasRepeats Then
							Return GetRepeatValues()
						End If

						Exit Property
					End If

					ReDim arRet(m_MaxComponent - 1)
					For i = 0 To oVB.UBound(arRet)
						arRet(i) = m_Values(i)
					Next i

					sV = oVB.MyJoin(arRet, oSegment.ComponentDelimiter)

					If blnHasRepeats Then
						sV += GetRepeatValues()
					End If

					Return sV

				End If

				If iC > oVB.UBound(m_Values) Then Exit Property

				Return m_Values(iC)

			Catch
				Return ""

			End Try

		End Get

		Set(ByVal value As String)
			Try

				Dim iC As Long
				Dim i As Long
				Dim tLen As Long

				If Me.OpenedByMessage = False Then
					Exit Property
				End If

				If ProtectedValue.Length > 0 Then
					Exit Property
				End If

				iC = nComponent - 1
				Dim v As String = value

				' Assigning the whole field discards all previous repeats. For example, "A^B~C~D"
				' puts {"A","B"} in m_Values and stores "C" under key 2 and "D" under key 3.
				If iC < 0 Then
					_Repeats.Clear()

					blnHasRepeats = False
					If v.Length = 0 Then
						ReDim m_Values(0)
						m_Values(0) = ""
						m_MaxComponent = 0

						Exit Property
					End If

					If oVB.Instr(v, oSegment.RepeatDelimiter, clsVB.CompareMethod.CompMethodBinary) > 0 Then
						Dim rptVals() As String

						rptVals = oVB.MySplit(v, oSegment.RepeatDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)
						If rptVals(0).Length = 0 Then
							ReDim m_Values(0)
							m_Values(0) = ""

						Else
							m_Values = oVB.MySplit(rptVals(0), oSegment.ComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)

						End If

						blnHasRepeats = True

						For i = 1 To oVB.UBound(rptVals)
							Dim r As New clsRepeats

							r.ComponentDelimiter = oSegment.ComponentDelimiter
							' Index 0 makes the repeat split the text on its own component
							' delimiter.
							r.Value(0) = rptVals(i)
							_Repeats.Add(i + 1, r)

						Next

					Else
						m_Values = oVB.MySplit(v, oSegment.ComponentDelimiter, -1, clsVB.CompareMethod.CompMethodBinary)

					End If

					SetMax()
					Exit Property

				End If

				If iC > 50 Then Exit Property 'safeguard setting something like 10000 components for a value

				' A write past the last component grows the array and pads the new slots with
				' empty strings, so later joins and SetMax see no Nothing entries.
				If iC > oVB.UBound(m_Values) Then

					tLen = oVB.UBound(m_Values) + 1

					ReDim Preserve m_Values(iC)
					For i = tLen To iC
						m_Values(i) = ""
					Next

				End If

				m_Values(iC) = value

				SetMax()

			Catch ex As Exception
				Exit Property

			End Try

		End Set

	End Property

	Public Property Component(Optional ByVal nComponent As Long = 1) As String
		Get
			Return Value(nComponent)
		End Get
		Set(ByVal value As String)
			Me.Value(nComponent) = value
		End Set
	End Property

	''' <summary>
	''' Recomputes MaxComponent after each write, using the same backward scan as the repeat class,
	''' so the whole-field getter knows where to trim trailing empty components.
	''' </summary>
	Private Sub SetMax()
		Try
			For i As Long = oVB.UBound(m_Values) To 0 Step -1
				If m_Values(i) Is Nothing Then
					m_Values(i) = ""
				End If

				If m_Values(i).Length > 0 Then
					m_MaxComponent = i + 1
					Exit Sub
				End If
			Next

			m_MaxComponent = 0

		Catch ex As Exception
		End Try

	End Sub


	Public Sub New()
		MyBase.New()
		' Starts with a single component slot, which holds Nothing until the first write.
		ReDim m_Values(0)
		_Repeats = New SortedList
	End Sub
End Class
