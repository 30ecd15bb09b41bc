Friend Module modInternalUseOnly

    ' Same values as the library's own table identifiers; passed into EHVendorDataClass.ShadowTable/Item.
    Friend Enum VDSTableIdentifier
        EN_AllVendors = 0
        EN_Segments = 1
        EN_Fields = 2
        EN_DataTypes = 3
        EN_TableNames = 4
        EN_TableDetails = 5
        EN_ComponentDataTypes = 6
        EN_MsgTypes = 7
    End Enum

    Friend Function ActivationKey() As Double
        Dim dbl As Double

        dbl = DateDiff("s", DateTime.Now, CDate("2001-09-11 08:45:00"))

        If dbl < 0 Then 'absolute dbl
            dbl = dbl * -1
        End If

        ActivationKey = dbl

    End Function

    Friend Function ToHexStr(ByVal pv_sDecimal As String) As String
        Try
            Return "0x" & CByte(CLng(pv_sDecimal)).ToString("X2")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Friend Function FromHexStr(ByVal pv_sHexCHR As String) As String
        Dim sHexVal As String = ""
        Try
            If pv_sHexCHR.Length = 0 Then Return ""
            If InStr(pv_sHexCHR, "0x") > 0 Then
                sHexVal = pv_sHexCHR.Replace("0x", "&H")
            Else
                sHexVal = "&H" & pv_sHexCHR
            End If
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
