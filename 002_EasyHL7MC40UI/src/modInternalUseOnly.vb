''' <summary>
''' Converts between characters and hex text: FromHexStr turns one hex code, given with or without a
''' 0x prefix, into its character, and MakeLongHexString joins the ToHexStr form of each character's
''' code with commas.
''' </summary>
Friend Module modInternalUseOnly

    ' The table identifiers, ActivationKey and ToHexStr are the library's own (InternalsVisibleTo).

    Friend Function FromHexStr(ByVal pv_sHexCHR As String) As String
        Dim sHexVal As String = ""
        Try
            If pv_sHexCHR.Length = 0 Then Return ""
            If InStr(pv_sHexCHR, "0x") > 0 Then
                sHexVal = pv_sHexCHR.Replace("0x", "&H")
            Else
                sHexVal = "&H" & pv_sHexCHR
            End If
            ' CLng reads the "&H" literal, so "41" and "0x41" both become 65 and give "A"; bad
            ' digits, or a code Chr rejects, fall to the Catch and give "".
            Return CStr(Chr(CInt(CLng(sHexVal))))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' Each character as ToHexStr, comma-separated ("0x1C,0x0D").
    Friend Function MakeLongHexString(ByVal strValue As String) As String
        Dim strResult As String = ""
        Try
            If Len(strValue) = 0 Then Return ""
            For Each c As Char In strValue
                If strResult = "" Then
                    strResult = ToHexStr(AscW(c).ToString)
                Else
                    strResult = strResult & "," & ToHexStr(AscW(c).ToString)
                End If
            Next
            Return strResult
        Catch ex As Exception
            Return strResult
        End Try
    End Function

End Module
