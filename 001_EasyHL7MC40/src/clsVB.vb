''' <summary>
''' Reimplements classic VB string, character and date helpers on top of .NET String, Convert and
''' DateTime methods, keeping VB's 1-based positions: Instr returns a 1-based index or 0, and Mid
''' takes a 1-based start. Most helpers wrap their work in Try/Catch and turn a failure, such as a
''' Nothing input or an out-of-range index, into a neutral result like 0, an empty string or the
''' input unchanged instead of throwing. A few, including MyReplace, MySplit, UBound and LBound, let
''' exceptions reach the caller.
''' </summary>
Friend Class clsVB
    Public Function Trim(ByVal value As String) As String
        Try
            ' A Nothing input throws inside the Try and is handed back unchanged as Nothing.
            Return value.Trim
        Catch ex As Exception
            Return value
        End Try
    End Function
    Public Enum CompareMethod
        CompMethodBinary = 0
        CompMethodText = 1
    End Enum
    ''' <summary>
    ''' start is 1-based and shifted to a 0-based index, e.g. Instr(1, "ABCB", "B") finds index 1
    ''' and returns 2; a start below 1 or more than one past the end makes IndexOf throw, which
    ''' returns 0.
    ''' </summary>
    Public Function Instr(ByVal start As Integer, ByVal string1 As String, ByVal string2 As String, Optional ByVal enCompareMethod As CompareMethod = CompareMethod.CompMethodBinary) As Long
        Try
            Dim Position As Long
            If enCompareMethod = CompareMethod.CompMethodBinary Then
                Position = string1.IndexOf(string2, start - 1, StringComparison.Ordinal)
            Else
                Position = string1.IndexOf(string2, start - 1, StringComparison.OrdinalIgnoreCase)
            End If
            If Position < 0 Then Return 0
            Return Position + 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same search from the first character, so the result is also 1-based with 0 for not found.
    ''' </summary>
    Public Function Instr(ByVal string1 As String, ByVal string2 As String, Optional ByVal enCompareMethod As CompareMethod = CompareMethod.CompMethodBinary) As Long
        Try
            Dim Position As Long
            Dim start As Integer = 0
            If enCompareMethod = CompareMethod.CompMethodBinary Then
                Position = string1.IndexOf(string2, start, StringComparison.Ordinal)
            Else
                Position = string1.IndexOf(string2, start, StringComparison.OrdinalIgnoreCase)
            End If
            If Position < 0 Then Return 0
            Return Position + 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' An nStart below 1 is treated as 1, and a start past the end returns an empty string, e.g.
    ''' Mid("HL7", 3) gives "7" and Mid("HL7", 4) gives "".
    ''' </summary>
    Public Function Mid(ByVal strInput As String, ByVal nStart As Long) As String
        Try
            Dim nStartIndex As Long
            nStartIndex = nStart - 1
            If nStartIndex < 0 Then nStartIndex = 0
            If nStart > strInput.Length Then Return ""
            Return strInput.Substring(CInt(nStartIndex))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function Mid(ByVal strInput As String, ByVal nStart As Long, ByVal nLength As Long) As String
        Try
            Dim nStartIndex As Long
            nStartIndex = nStart - 1
            If nStartIndex < 0 Then nStartIndex = 0
            If nStart > strInput.Length Then Return ""
            If nLength <= 0 Then Return ""
            ' Clips the length to what remains, e.g. Mid("ABCDE", 4, 10) turns nLength into 2 and
            ' returns "DE".
            If nStartIndex + nLength > strInput.Length Then nLength = strInput.Length - nStartIndex
            Return strInput.Substring(CInt(nStartIndex), CInt(nLength))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Works on the argument's ToString, e.g. Right("ABCDE", 2) uses start index 3 and returns
    ''' "DE".
    ''' </summary>
    Public Function Right(ByVal strInput As Object, ByVal nLength As Long) As String
        Try
            Dim nStartIndex As Long
            Dim strValue As String
            strValue = strInput.ToString
            Dim length As Long
            length = nLength
            nStartIndex = strValue.Length - length
            If nStartIndex < 0 Then nStartIndex = 0
            ' A length at or above the string length returns the whole string, and zero or
            ' negative returns empty; a negative length passes this check because it is not at or
            ' above the length.
            If strValue.Length <= length Then Return strValue
            If length <= 0 Then Return ""
            Return strValue.Substring(CInt(nStartIndex), CInt(length))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Works on the argument's ToString; a length at or above the string length returns all of it,
    ''' zero or negative returns empty, e.g. Left("ABCDE", 2) gives "AB".
    ''' </summary>
    Public Function Left(ByVal strInput As Object, ByVal nLength As Long) As String
        Try
            Dim strValue As String
            strValue = strInput.ToString
            Dim length As Long
            length = nLength
            If strValue.Length <= length Then Return strValue
            If length <= 0 Then Return ""
            Return strValue.Substring(0, CInt(length))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function VBCRLF() As String
        Return Chr(13) & Chr(10)
    End Function
    Public Function VBCR() As String
        Return Chr(13)
    End Function
    Public Function VBLF() As String
        Return Chr(10)
    End Function
    ''' <summary>
    ''' Convert.ToChar accepts 0 to 65535, so this maps a UTF-16 code unit rather than only ASCII;
    ''' values outside that range throw and return an empty string.
    ''' </summary>
    Public Function Chr(ByVal nAsciiValue As Integer) As String
        Try
            Return CStr(Convert.ToChar(nAsciiValue))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Convert.ToByte on a Char throws for characters above 255, and an empty or Nothing string
    ''' throws on Chars(0); both cases return 0.
    ''' </summary>
    Public Function Asc(ByVal strInput As String) As Long
        Try
            Return Convert.ToByte(strInput.Chars(0))
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function MyNow() As DateTime
        Return DateTime.Now
    End Function

    ''' <summary>
    ''' Month and year amounts go through CInt, which rounds half to even, so 2.5 months adds 2; the
    ''' other intervals keep fractions. Intervals not listed, and results outside the DateTime
    ''' range, return the input date unchanged.
    ''' </summary>
    Public Function DateAdd(ByVal Interval As EasyHL7MC40.modRegistration.DateInterval, ByVal valueToAdd As Double, ByVal dtDate As DateTime) As DateTime
        Try
            Select Case Interval
                Case EasyHL7MC40.modRegistration.DateInterval.Day
                    Return dtDate.AddDays(valueToAdd)
                Case EasyHL7MC40.modRegistration.DateInterval.Hour
                    Return dtDate.AddHours(valueToAdd)
                Case EasyHL7MC40.modRegistration.DateInterval.Minute
                    Return dtDate.AddMinutes(valueToAdd)
                Case EasyHL7MC40.modRegistration.DateInterval.Month
                    Return dtDate.AddMonths(CInt(valueToAdd))
                Case EasyHL7MC40.modRegistration.DateInterval.Second
                    Return dtDate.AddSeconds(valueToAdd)
                Case EasyHL7MC40.modRegistration.DateInterval.Year
                    Return dtDate.AddYears(CInt(valueToAdd))
                Case Else
                    Return dtDate
            End Select
        Catch ex As Exception
            Return dtDate
        End Try
    End Function
    Public Function MyReplace(ByVal Expression As String, ByVal FindValue As String, ByVal ReplaceValue As String) As String
        Return Expression.Replace(FindValue, ReplaceValue)
    End Function
    ''' <summary>
    ''' Nothing elements add an empty string but keep their delimiter, e.g. {"A", Nothing, "C"} with
    ''' "|" gives "A||C"; a Nothing array throws and returns "".
    ''' </summary>
    Public Function MyJoin(ByVal SourceArray() As Object, Optional ByVal Delimiter As String = " ") As String
        Dim Result As String = ""
        Try
            Dim nUpperBound As Integer
            Dim nLowerBound As Integer
            nUpperBound = SourceArray.GetUpperBound(0)
            nLowerBound = SourceArray.GetLowerBound(0)
            Dim cnt As Long
            For cnt = nLowerBound To nUpperBound
                If Not SourceArray(CInt(cnt)) Is Nothing Then
                    ' The first element starts the result without a leading delimiter.
                    If cnt = nLowerBound Then
                        Result = SourceArray(CInt(cnt)).ToString
                    Else
                        Result = Result & Delimiter & SourceArray(CInt(cnt)).ToString
                    End If
                Else
                    If cnt = nLowerBound Then
                        Result = ""
                    Else
                        Result = Result & Delimiter & ""
                    End If
                End If
            Next
            Return Result
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function MyJoin(ByVal SourceArray() As String, Optional ByVal Delimiter As String = " ") As String
        Try
            ' String.Join writes Nothing elements as empty strings between delimiters.
            Return String.Join(Delimiter, SourceArray)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function MySplit(ByVal Expression As String, Optional ByVal Delimiter As String = " ", Optional ByVal limit As Integer = -1, Optional ByVal enCompareMethod As CompareMethod = CompareMethod.CompMethodBinary) As String()
        ' Each character of Delimiter is a separate split character rather than the whole string,
        ' so "|^" splits on either character.
        Dim Result As String() = Expression.Split(Delimiter.ToCharArray(), StringSplitOptions.None)
        If limit >= 0 Then
            If Result.Length > limit Then
                ' ReDim Preserve Result(limit) keeps limit+1 elements and drops the rest, e.g. "a
                ' b c d" with limit 2 gives a, b, c.
                ReDim Preserve Result(limit)
            End If
        End If
        Return Result
    End Function
    Public Function IIF(ByVal blnValue As Object, ByVal Truepart As Object, ByVal Falsepart As Object) As Object
        Try
            ' Both parts are evaluated before the call, and a blnValue that cannot convert to
            ' Boolean makes the catch return Truepart.
            If CBool(blnValue) Then
                Return Truepart
            Else
                Return Falsepart
            End If
        Catch ex As Exception
            Return Truepart
        End Try
    End Function
    Public Function Hex(ByVal nVal As Byte) As String
        Try
            Dim strHex As String
            ' Gives uppercase hex padded to two digits, e.g. 10 gives "0A" and 255 gives "FF".
            strHex = nVal.ToString("x").ToUpper
            If strHex.Length < 2 Then
                Return strHex.PadLeft(2, "0"c)
            Else
                Return strHex
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function Len(ByVal value As Object) As Long
        Try
            ' Counts the characters of ToString, so Len(12345) is 5; Nothing throws and yields 0.
            Return value.ToString.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function Ucase(ByVal value As Object) As String
        Try
            Return (value.ToString.ToUpper)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function LCase(ByVal value As Object) As String
        Try
            Return (value.ToString.ToLower)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function UBound(ByVal SourceArray() As Object) As Long
        ' There is no catch here, so a Nothing array throws to the caller.
        Return SourceArray.GetUpperBound(0)
    End Function
    Public Function LBound(ByVal SourceArray() As Object) As Long
        Return SourceArray.GetLowerBound(0)
    End Function
End Class
