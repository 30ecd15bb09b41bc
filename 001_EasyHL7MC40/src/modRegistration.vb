Option Strict Off
Option Explicit On
Imports System.IO
Module modRegistration

    Public Const EHREGFILENAME = "EasyHL7.LIC"
    Public Const EHDEMORUNTIMEKEY As String = "B-^#ghGpkle4!@m,dlzDA3A4AD8F1C95ECarw2vrwvQAR4^43*5243!mnl8dtrxueitvsr"
    Public Const EHRUNTIMEKEY As String = "A-921126DC08D45A408DA3A4AD8F1C95ECarw2vrwvQAR4^43*5243!3453q34t5vqasdg"
    Public Const EHREGISTRATIONKEY As String = "921126DC08D45A408DA3A4AD8F1C95ECarw2vrwvQAR4^43*5243!3453q34t5vqasdg34"

    ''' <summary>
    ''' A single shared clsVB instance through which the helpers in both modules call Mid, Asc, Hex
    ''' and similar members.
    ''' </summary>
    Public oVB As clsVB = New clsVB()


    ''' <summary>
    ''' The result record returned by the Base64 helpers: StringIN echoes the input, StringOut holds
    ''' the result, and on failure sLastError and nErrorNumber give the reason (66999 for the size
    ''' checks, 999 for caught exceptions).
    ''' </summary>
    Public Structure EHStringManagerType
        Public StringIN As String 'as string
        Public StringOut As String 'as string
        Public Success As Boolean 'as boolean
        Public sLastError As String 'as string
        Public nErrorNumber As Long 'as long
    End Structure
    Public Enum DateInterval
        Second = 9
        Minute = 8
        Hour = 7
        Day = 4
        Month = 2
        Year = 0
    End Enum


    ''' <summary>
    ''' Shows a modal critical message box, so the caller waits until the user closes it.
    ''' </summary>
    Public Sub TryError(ByVal strMessage As String)
        MsgBox(strMessage, MsgBoxStyle.Critical, "Error")
    End Sub


    ''' <summary>
    ''' Builds the access-denied text with a blank line between its two paragraphs.
    ''' </summary>
    Public Function DenyAccessMessage() As String
        Dim s As String

        s = "DATA ACCESS ERROR: Your current registration does not allow access to this function.  To upgrade your license to a developers license contact your vendor."
        s = s & Environment.NewLine & Environment.NewLine
        s = s & "Or you contact AlraRix directly at www.vendor.example"

        DenyAccessMessage = s

    End Function

    ''' <summary>
    ''' Reads a whole file and returns its Base64 text in StringOut; an nMaxsize of zero or less
    ''' turns the size limit off.
    ''' </summary>
    Public Function PUB_EncodeFileAsBase64(ByVal sFileName As String, Optional ByVal nMaxsize As Long = 64000) As EHStringManagerType
        Dim oNullStr As EHStringManagerType

        oNullStr = New EHStringManagerType
        oNullStr.Success = False
        oNullStr.StringIN = ""
        oNullStr.StringOut = ""
        oNullStr.sLastError = ""
        oNullStr.nErrorNumber = 0

        PUB_EncodeFileAsBase64 = oNullStr

        ' A missing file returns Success False with nErrorNumber still 0, unlike the other failure
        ' paths.
        If Not IsFile(sFileName) Then
            oNullStr.sLastError = "File not found"
            oNullStr.Success = False
            PUB_EncodeFileAsBase64 = oNullStr
            Exit Function
        End If

        Dim fs As FileStream = Nothing
        Try
            '   Open file for reading bytes
            fs = New FileStream(sFileName, FileMode.Open, FileAccess.Read)

            'Size check
            If nMaxsize > 0 Then

                ' The test is strictly greater-than, so with the default of 64000 a 64000-byte
                ' file passes and a 64001-byte file is rejected.
                If fs.Length > nMaxsize Then
                    oNullStr.nErrorNumber = 66999
                    oNullStr.sLastError = "Filesize >= " & nMaxsize
                    oNullStr.Success = False
                    fs.Close()
                    PUB_EncodeFileAsBase64 = oNullStr
                    Exit Function
                End If

            End If

            ' Empty files are refused even when the size limit is off.
            If fs.Length <= 0 Then
                oNullStr.nErrorNumber = 66999
                oNullStr.sLastError = "File contains 0 bytes"
                oNullStr.Success = False
                fs.Close()
                PUB_EncodeFileAsBase64 = oNullStr
                Exit Function
            End If

            Dim br As BinaryReader
            br = New BinaryReader(fs)

            ' CInt limits a single read to the Int32 range; a larger file with the limit off
            ' overflows here and lands in the Catch with code 999.
            Dim bytes() As Byte = br.ReadBytes(CInt(fs.Length))

            br.Close()
            fs.Close()

            oNullStr.StringOut = Convert.ToBase64String(bytes)
            oNullStr.Success = True

            PUB_EncodeFileAsBase64 = oNullStr

        Catch ex As Exception

            If fs IsNot Nothing Then fs.Close()
            oNullStr.sLastError = ex.Message
            oNullStr.nErrorNumber = 999
            oNullStr.Success = False
            PUB_EncodeFileAsBase64 = oNullStr
            Exit Function


        End Try

    End Function

    'write base64 string to file.  This only works with small files, < 100K
    Public Function PUB_CreateBase64File(ByVal strBase64 As String, ByVal strFileName As String, Optional ByVal bOverWriteFile As Boolean = True) As Boolean

        Dim BinaryWriter As System.IO.BinaryWriter
        Dim fs As System.IO.FileStream
        Dim bytes() As Byte

        ' Returns True only after the decoded bytes are written; every early exit leaves False.
        PUB_CreateBase64File = False

        Try
            'string to binary array
            bytes = System.Convert.FromBase64String(strBase64)

            ' Decoding has already run at this point, so a malformed Base64 string fails in the
            ' Catch before it can touch an existing file.
            If IsFile(strFileName) Then

                If Not bOverWriteFile Then Exit Function

                ' When overwriting is allowed, the old file is deleted and its existence is
                ' checked again; if it is still present, the call returns False.
                KillFile(strFileName)

                If IsFile(strFileName) Then Exit Function
            End If

            ' This check runs after any deletion, so an empty string with overwrite on removes an
            ' existing file, creates none and returns False.
            If strBase64.Length = 0 Then Exit Function

            'output file
            fs = New System.IO.FileStream(strFileName, IO.FileMode.Create, IO.FileAccess.Write)
            'stream
            BinaryWriter = New IO.BinaryWriter(fs)
            'write to file
            BinaryWriter.Write(bytes)
            'close file stream
            BinaryWriter.Close()
            fs.Close()

            PUB_CreateBase64File = True

        Catch ex As Exception
            PUB_CreateBase64File = False
        End Try

    End Function

    'convert a base 64 encoded string back to its original self.
    Public Function PUB_DecodeBase64(ByVal strText As String) As EHStringManagerType
        Dim bytes() As Byte
        Dim oNullStr As EHStringManagerType

        oNullStr = New EHStringManagerType
        oNullStr.StringIN = ""
        oNullStr.StringOut = ""
        oNullStr.sLastError = ""
        oNullStr.nErrorNumber = 0
        oNullStr.Success = True

        If strText.Length = 0 Then
            PUB_DecodeBase64 = oNullStr
            Exit Function
        End If

        Try

            oNullStr.StringIN = strText

            bytes = System.Convert.FromBase64String(strText)

            ' The bytes become text through Encoding.Default, the same encoding PUB_EncodeBase64
            ' uses, so a round trip gives back the original string; for example "QUI=" decodes to
            ' bytes 65 and 66, giving "AB".
            oNullStr.StringOut = System.Text.Encoding.Default.GetString(bytes)
            oNullStr.Success = True

            PUB_DecodeBase64 = oNullStr

            Exit Function

        Catch ex As Exception
            ' On invalid Base64 the input comes back unchanged in StringOut, with Success False
            ' and sLastError left empty, so callers must check Success to tell it apart from
            ' decoded text.
            oNullStr.StringIN = strText
            oNullStr.StringOut = strText
            oNullStr.Success = False
            PUB_DecodeBase64 = oNullStr
        End Try

    End Function

    ''' <summary>
    ''' Encodes text with Encoding.Default and then Base64, so "AB" gives bytes 65 and 66 and a
    ''' StringOut of "QUI="; null or empty input returns Success True with empty strings.
    ''' </summary>
    Public Function PUB_EncodeBase64(ByVal strText As String) As EHStringManagerType
        Dim oNullStr As EHStringManagerType

        oNullStr = New EHStringManagerType
        oNullStr.StringIN = ""
        oNullStr.StringOut = ""
        oNullStr.nErrorNumber = 0
        ' sLastError is not assigned here, so on success it stays Nothing rather than "" as in
        ' PUB_DecodeBase64.
        oNullStr.Success = True

        If String.IsNullOrEmpty(strText) Then
            PUB_EncodeBase64 = oNullStr
            Exit Function
        End If

        Try
            ' GetBytes replaces this array with its own result, so the size given here does not
            ' limit the output.
            Dim bytes(strText.Length) As Byte

            oNullStr.StringIN = strText

            bytes = System.Text.Encoding.Default.GetBytes(strText)

            oNullStr.StringOut = System.Convert.ToBase64String(bytes)
            oNullStr.Success = True
            PUB_EncodeBase64 = oNullStr

        Catch ex As Exception
            oNullStr.sLastError = ex.Message
            oNullStr.nErrorNumber = 999
            oNullStr.Success = False
            PUB_EncodeBase64 = oNullStr
        End Try

    End Function


    '-----------------------------------------------------------------------------------------------------
    '   Simple encryption routine
    '-----------------------------------------------------------------------------------------------------
    Public Function EHSimEncrypt(ByVal strIN As String, ByVal strKey As String) As String
        Dim sRet As String
        Dim x As Object
        Dim y As Object
        Dim nKeyLen As Object
        Dim xorvar As Object
        Dim tempCount As Integer

        Dim leadString As String

        ' XORs each input character's Asc code with the key character at the same position,
        ' cycling through the key, and writes each result as two hex digits: "A" (65) with key "B"
        ' (66) gives 3, written "03".
        sRet = ""
        y = 0
        ' With an empty key the index still resets to 1, and Asc of the empty slice then throws;
        ' nothing in this function catches it.
        nKeyLen = Len(strKey)
        tempCount = 1
        For x = 1 To Len(strIN)
            'increment pointer to key string
            y = y + 1
            'setand check limit on key string
            If y > nKeyLen Then y = 1
            'xor character with character from key
            xorvar = Asc(Mid(strIN, x, 1)) Xor Asc(Mid(strKey, y, 1))
            'convert to HEX
            If xorvar < 16 Then
                ' Codes below 16 give a single hex digit, so they are padded to two; this keeps
                ' every character at the fixed two-digit width that EHSimDeCrypt reads.
                leadString = Hex(xorvar)
                leadString = leadString.PadLeft(2, "0"c)
                sRet = sRet & leadString
            Else
                sRet = sRet & Hex(xorvar)
            End If
            tempCount = tempCount + 2
        Next

        EHSimEncrypt = sRet

    End Function

    '-----------------------------------------------------------------------------------------------------
    '   Simple decryption routine
    '-----------------------------------------------------------------------------------------------------
    Public Function EHSimDeCrypt(ByVal strIN As String, ByVal strKey As String)
        Dim sRet As String
        Dim tmpStr As String
        Dim TempNum As Object
        Dim tempByte As Byte
        Dim x As Object
        Dim y As Object
        Dim nKeyLen As Object
        Dim xorval As Object
        Dim freenum As Object

        Try

            ' Reverses EHSimEncrypt by reading two hex digits per character and XORing them with
            ' the same cycling key, so "03" with key "B" gives 3 Xor 66 = 65, which is "A".
            sRet = ""
            y = 0
            nKeyLen = strKey.Length
            freenum = 1

            For x = 1 To strIN.Length Step 2
                y = y + 1
                If y > nKeyLen Then y = 1
                ' Turn the next 2 hex digits into a number 
                tmpStr = "&H" & strIN.Substring(x - 1, 2)
                ' An odd-length input makes the last Substring run past the end, and non-hex
                ' digits fail CLng; both go to the Catch and return "".
                TempNum = CLng(tmpStr)

                ' Convert.ToByte throws for a key character above code 255, and an empty key
                ' throws in Substring; both also return "".
                tempByte = Convert.ToByte(CChar(strKey.Substring(y - 1, 1)))

                ' XOR it 
                xorval = Convert.ToChar(TempNum Xor tempByte)

                ' Now add it to our resulting string 
                sRet = sRet & xorval
                freenum = freenum + 1
            Next x

            ' Pads the result with spaces up to half the input length.
            If sRet.Length < (strIN.Length / 2) Then
                sRet = sRet.PadRight(strIN.Length / 2, " "c)
            End If

            EHSimDeCrypt = sRet

        Catch ex As Exception
            EHSimDeCrypt = ""

        End Try

    End Function

    ''' <summary>
    ''' Chooses the key-file message when oVB.Right(oVB.Ucase(sFileName), 3) gives "EHL", and
    ''' otherwise the license message that names ApplicationPath(); the default empty name takes the
    ''' second branch.
    ''' </summary>
    Public Function RegistrationErrorMessage(Optional ByVal bVerbose As Boolean = False, Optional ByVal sFileName As String = "") As String

        Dim s As String

        If oVB.Right(oVB.Ucase(sFileName), 3) = "EHL" Then
            s = "KEY FILE ERROR: This license key file is not valid for this computer. You may not redistribute EasyHL7 components  or access other 'development only' features until this situation is resolved." & Environment.NewLine
            s = s & "File Name: " & sFileName & Environment.NewLine & Environment.NewLine
            s = s & "You may also contact AlraRix at support@vendor-nz.example for assistance"
        Else
            s = "REGISTRATION ERROR: This developer license (EasyHL7.LIC) is not valid for this computer. You may not use the EasyHL7 components until this situation is resolved." & Environment.NewLine
            s = s & "The file is installed in: " & ApplicationPath() & Environment.NewLine & Environment.NewLine
            s = s & "You may also contact AlraRix at support@vendor.example for assistance"
        End If

        RegistrationErrorMessage = s

        ' The text is assigned before the dialog is shown, and any exception from showing it is
        ' swallowed, so the message is still returned.
        Try
            If bVerbose Then TryError(s)
        Catch ex As Exception

        End Try

    End Function

End Module
