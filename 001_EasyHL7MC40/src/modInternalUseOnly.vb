Option Strict Off
Option Explicit On
Module modInternalUseOnly

    ''' <summary>
    ''' Returns the whole seconds DateDiff finds between oVB.MyNow() and a fixed timestamp, with the
    ''' sign dropped so the result is never negative.
    ''' </summary>
    Friend Function ActivationKey() As Double
        Dim dbl As Double

        dbl = DateDiff("s", oVB.MyNow(), CDate("2001-09-11 08:45:00"))

        If dbl < 0 Then 'absolute dbl
            dbl = dbl * -1
        End If

        ActivationKey = dbl

    End Function
    ''' <summary>
    ''' Accepts a value only when it lies within one second of a freshly computed ActivationKey:
    ''' with a current key of 5000, the inputs 4999 and 5001 pass but 5002 fails.
    ''' </summary>
    Friend Function VerifyActivationKey(ByVal nDBL As Double) As Boolean
        Dim dbl As Double

        dbl = ActivationKey() - nDBL

        If dbl < 0 Then dbl = dbl * -1

        If dbl <= 1 Then
            VerifyActivationKey = True
        Else
            VerifyActivationKey = False
        End If

    End Function

    ''' <summary>
    ''' Joins oVB.Asc of each one-character slice with commas, with no comma before the first; an
    ''' empty input returns "".
    ''' </summary>
    Public Function MakeChrString(ByVal strInput As String) As String
        Dim nMax As Long
        Dim x As Long

        MakeChrString = ""

        nMax = oVB.Len(strInput)

        For x = 1 To nMax
            If x = 1 Then
                MakeChrString = oVB.Asc(oVB.Mid(strInput, x, 1))
            Else
                MakeChrString = MakeChrString & "," & oVB.Asc(oVB.Mid(strInput, x, 1))
            End If
        Next

    End Function
    ''' <summary>
    ''' Takes one decimal number and returns "0x" followed by oVB.Hex of it; the Byte conversion
    ''' throws for values outside 0–255, such as "300", and so does non-numeric text, and both cases
    ''' return "".
    ''' </summary>
    Public Function ToHexStr(ByVal pv_sDecimal As String) As String
        Dim temp As String
        Dim nValue As Long

        Try
            ToHexStr = ""

            nValue = CLng(pv_sDecimal)

            temp = oVB.Hex(CType(nValue, Byte))
            ToHexStr = "0x" & temp

        Catch ex As Exception
            ToHexStr = ""
        End Try

    End Function

    ''' <summary>
    ''' Converts comma-separated hex items to decimal codes: "0x41,0x42" becomes
    ''' "&amp;H41,&amp;H42", which CLng reads as 65 and 66, giving "65,66".
    ''' </summary>
    Public Function ChrStringFromHexString(ByVal strInput As String)
        Dim sInput() As String
        Dim nMax As Long
        Dim x As Long
        Dim Outstr As String

        Try
            ChrStringFromHexString = ""

            If strInput = "" Then Exit Function

            sInput = SafeSplit(strInput, ",", -1, CompareMethod.Binary)

            Outstr = ""

            nMax = oVB.UBound(sInput)

            ' Empty items, such as the middle one in "0x41,,0x42", are skipped; any item CLng
            ' cannot read sends the whole call to the Catch, which returns "".
            For x = 0 To nMax
                If sInput(x) <> "" Then

                    ' The replace ignores case, so "0X" prefixes also work; an item with no prefix
                    ' goes to CLng as a decimal number.
                    sInput(x) = Replace(sInput(x), "0x", "&H", 1, -1, CompareMethod.Text)


                    If Outstr = "" Then
                        Outstr = CLng(sInput(x))
                    Else
                        Outstr = Outstr & "," & CLng(sInput(x))
                    End If
                End If
            Next

            ChrStringFromHexString = Outstr

        Catch ex As Exception
            ChrStringFromHexString = ""
        End Try

    End Function
    ''' <summary>
    ''' Reverses ChrStringFromHexString by passing each decimal item through ToHexStr; an item that
    ''' ToHexStr rejects adds no text of its own but still gets a comma when earlier output exists.
    ''' </summary>
    Public Function HexStringFromChrString(ByVal strInput As String)
        Dim sInput() As String
        Dim nMax As Long
        Dim x As Long
        Dim sOutput As String

        Try
            HexStringFromChrString = ""

            If strInput = "" Then Exit Function

            sInput = SafeSplit(strInput, ",", -1, CompareMethod.Binary)

            sOutput = ""

            nMax = oVB.UBound(sInput)

            For x = 0 To nMax
                If sInput(x) <> "" Then

                    If sOutput = "" Then
                        sOutput = ToHexStr(sInput(x))
                    Else
                        sOutput = sOutput & "," & ToHexStr(sInput(x))
                    End If
                End If
            Next

            HexStringFromChrString = sOutput

        Catch ex As Exception
            HexStringFromChrString = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds text from comma-separated codes through oVB.Chr and skips empty items; one unreadable
    ''' item makes the whole result "".
    ''' </summary>
    Public Function StringFromChrString(ByVal strInput As String) As String
        Dim sInput() As String
        Dim nMax As Long
        Dim x As Long

        Try
            StringFromChrString = ""

            If strInput = "" Then Exit Function

            sInput = SafeSplit(strInput, ",", -1, CompareMethod.Binary)

            StringFromChrString = ""

            nMax = oVB.UBound(sInput)

            For x = 0 To nMax
                If sInput(x) <> "" Then
                    StringFromChrString = StringFromChrString & oVB.Chr(CLng(sInput(x)))
                End If
            Next

        Catch ex As Exception
            StringFromChrString = ""
        End Try

    End Function

End Module
