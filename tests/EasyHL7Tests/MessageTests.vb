Imports System.Text

Public Class MessageTests

    ''' <summary>
    ''' Characters the message writes before its HL7 text while SaveBOM_EOM is on, its default as
    ''' the first test shows. The HL7 property and Save both use them, and both drop them once the
    ''' flag is False.
    ''' </summary>
    Private Const BOM As String = ChrW(11)
    Private Const EOM As String = ChrW(28) & vbCr

    ' A written segment always ends with a field separator before the segment delimiter.
    Private Function Written(ByVal strHL7 As String) As String
        ' Every carriage return becomes "|" plus the carriage return, so each ADT_A01 segment
        ' gains the trailing field separator a written message has; for example
        ' "EVN|A01|20260101120000" becomes "EVN|A01|20260101120000|".
        Return strHL7.Replace(vbCr, "|" & vbCr)
    End Function

    <Fact>
    Public Sub BuildsAMessageAndReadsItsHL7()
        ' With no argument the message starts empty; CreateMessage adds the MSH segment and
        ' returns it for the field calls that follow.
        Dim oMsg As EasyHL7Message = OpenDefaultVendor("2.5").NewHL7Message()
        Dim oMSH As HL7MessageSegment = oMsg.CreateMessage()
        ' Writing counts MSH-1 and MSH-2 as the separator and the encoding characters, so field 3
        ' comes right after "^~\&|".
        oMsg.SetFieldValue("SENDAPP", oMSH, 3)
        ' The fourth argument picks a component, so 9.1 and 9.2 are written as "ADT^A01".
        oMsg.SetFieldValue("ADT", oMSH, 9, 1)
        oMsg.SetFieldValue("A01", oMSH, 9, 2)
        Dim oPID As HL7MessageSegment = oMsg.AddSegment("PID")
        oMsg.SetFieldValue("DOE", oPID, 5, 1)
        ' The escaping setter turns each delimiter in the value into an escape sequence: "|" gives
        ' \F\ and "^" gives \S\.
        Assert.True(oMsg.SetEscFieldValue("A|B^C", oPID, 5, 2))
        Assert.False(oMsg.IsError, oMsg.LastError)

        ' Empty fields between the ones that were set are still written as empty fields.
        Dim strBody As String = "MSH|^~\&|SENDAPP||||||ADT^A01|" & vbCr & "PID|||||DOE^A\F\B\S\C|" & vbCr
        Assert.Equal(BOM & strBody & EOM, oMsg.HL7)
        oMsg.SaveBOM_EOM = False
        Assert.Equal(strBody, oMsg.HL7)
        Assert.Equal("A|B^C", oMsg.GetEscFieldValue(oPID, 5, 2))
    End Sub

    <Fact>
    Public Sub ParsesAMessageIntoSegmentsAndFields()
        ' Parsing accepts text wrapped in the frame characters; the added NTE segment carries a
        ' \T\ escape and a hex escape in field 3.
        Dim oMsg As EasyHL7Message = OpenDefaultVendor("2.5").NewHL7Message(BOM & ADT_A01 & "NTE|1||a\T\b\X41\" & vbCr & EOM)
        Assert.False(oMsg.IsError, oMsg.LastError)
        ' The four segments are MSH, EVN, PID and NTE.
        Assert.Equal(4, oMsg.SegmentCount())
        ' Segment indexes start at 1, so index 1 is the MSH segment.
        Assert.Equal("MSH", oMsg.GetSegmentByIDX(1).SegmentName)
        Assert.Equal("SENDAPP", oMsg.GetFieldValue(oMsg.MSHObject, 3))
        Assert.Equal("A01", oMsg.GetFieldValue(oMsg.MSHObject, 9, 2))
        ' The lowercase name still finds PID, so segment names are matched without regard to case.
        Dim oPID As HL7MessageSegment = oMsg.GetSegment("pid")
        Assert.Equal("Patient Identification", oPID.Description)
        ' Value(0) gives the whole field text with its components still joined.
        Assert.Equal("DOE^JOHN^A", oPID.Field(5).Value(0))
        ' PID-11 is "1 MAIN ST^^SPRINGFIELD^IL^62701"; component 2 is empty, so component 3 is
        ' SPRINGFIELD.
        Assert.Equal("SPRINGFIELD", oMsg.GetFieldValue(oPID, 11, 3))
        Dim oNTE As HL7MessageSegment = oMsg.GetSegment("NTE")
        ' The plain getter returns the stored text still escaped; the escaping getter turns \T\
        ' into "&" and \X41\ into "A".
        Assert.Equal("a\T\b\X41\", oMsg.GetFieldValue(oNTE, 3))
        Assert.Equal("a&bA", oMsg.GetEscFieldValue(oNTE, 3))
    End Sub

    <Fact>
    Public Sub SavesTheMessageWithAndWithoutBOMAndEOM()
        Dim oMsg As EasyHL7Message = OpenDefaultVendor("2.5").NewHL7Message(ADT_A01)
        Dim strFolder As String = NewFolder()
        Dim strWrapped As String = Path.Combine(strFolder, "wrapped.hl7")
        Dim strPlain As String = Path.Combine(strFolder, "plain.hl7")

        Assert.True(oMsg.Save(strWrapped), oMsg.LastError)
        ' A second save to the same file appends, so the wrapped file holds two framed copies.
        Assert.True(oMsg.Save(strWrapped), oMsg.LastError)
        oMsg.SaveBOM_EOM = False
        Assert.True(oMsg.Save(strPlain), oMsg.LastError)

        Dim strBody As String = Written(ADT_A01)
        ' Both files are compared byte for byte as ASCII against the framed and the bare written
        ' text.
        Assert.Equal(Encoding.ASCII.GetBytes(BOM & strBody & EOM & BOM & strBody & EOM), File.ReadAllBytes(strWrapped))
        Assert.Equal(Encoding.ASCII.GetBytes(strBody), File.ReadAllBytes(strPlain))

        ' A message of ten characters or fewer is saved too.
        Dim oShort As EasyHL7Message = OpenDefaultVendor("2.5").NewHL7Message()
        ' This message holds only the MSH segment.
        oShort.CreateMessage()
        oShort.SaveBOM_EOM = False
        Dim strShort As String = Path.Combine(strFolder, "short.hl7")
        Assert.True(oShort.Save(strShort), oShort.LastError)
        Assert.Equal(oShort.HL7, File.ReadAllText(strShort))
    End Sub

    <Fact>
    Public Sub VendorEscapesEveryDelimiterAndUnescapesBack()
        Dim oVendor As HL7Vendor = OpenDefaultVendor("2.5")
        ' Each of the five delimiters maps to its own sequence: "\" to \E\, "|" to \F\, "^" to
        ' \S\, "&" to \T\ and "~" to \R\.
        Assert.Equal("a\E\b\F\c\S\d\T\e\R\f", oVendor.VendorEscData("a\b|c^d&e~f"))
        Assert.Equal("a\b|c^d&e~f", oVendor.VendorUnEscData("a\E\b\F\c\S\d\T\e\R\f"))
        ' Hex sequences become their characters; other escapes are kept as they are.
        Assert.Equal("AB\H\x\", oVendor.VendorUnEscData("\X4142\\H\x\"))
    End Sub

    <Fact>
    Public Sub RefusesProtectedFieldsAndInvalidSegments()
        Dim oMsg As EasyHL7Message = OpenDefaultVendor("2.5").NewHL7Message(ADT_A01)
        Dim oMSH As HL7MessageSegment = oMsg.MSHObject
        ' MSH-1 is refused. The error is recorded on the segment, not on the message.
        oMsg.SetFieldValue("x", oMSH, 1)
        Assert.Contains("protected", oMSH.LastError)
        ' MSH-2 is left unchanged as well: the whole message still matches its input after this
        ' call.
        oMsg.SetFieldValue("x", oMSH, 2)
        oMsg.SaveBOM_EOM = False
        Assert.Equal(Written(ADT_A01), oMsg.HL7)
        ' A second MSH segment cannot be added, so the call returns Nothing.
        Assert.Null(oMsg.AddSegmentAfter(oMSH, "MSH"))
        ' Index 1 is the MSH segment, which cannot be removed.
        Assert.False(oMsg.RemoveSegment(1))
        Assert.Equal("You cannot remove the MSH segment", oMsg.LastError)
        ' A missing segment returns Nothing, and the error names the segment and occurrence #1.
        Assert.Null(oMsg.GetSegment("OBX"))
        Assert.Equal("Segment OBX #1 not found", oMsg.LastError)
        ' A failed CreateFromHL7 leaves the earlier three segments in place.
        Assert.False(oMsg.CreateFromHL7("MSH|^~"))
        Assert.Equal("Invalid HL7 Message", oMsg.LastError)
        Assert.Equal(3, oMsg.SegmentCount())
    End Sub

End Class
