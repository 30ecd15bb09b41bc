Imports System.Xml

Public Class XMLMessageTests

    <Fact>
    Public Sub TurnsHL7IntoXMLAndBackIntoTheSameHL7()
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        Assert.True(oMsg.CreateFromHL7(ADT_A01), oMsg.LastError)

        Dim oDoc As New XmlDocument()
        oDoc.LoadXml(oMsg.HL7XML)
        ' The XML maps segments to SEGMENT elements keyed by a NAME attribute, fields to FIELDn
        ' children and components to COMPONENTn children, all numbered from 1.
        Dim oPIDName As XmlNode = oDoc.SelectSingleNode("/HL7MESSAGE/SEGMENT[@NAME='PID']/FIELD5")
        Assert.Equal("DOE", oPIDName.SelectSingleNode("COMPONENT1").InnerText)
        Assert.Equal("JOHN", oPIDName.SelectSingleNode("COMPONENT2").InnerText)
        Assert.Equal(3, oDoc.SelectNodes("/HL7MESSAGE/SEGMENT").Count)

        ' Written segments end with a field separator before the segment delimiter.
        Assert.Equal(ADT_A01.Replace(vbCr, "|" & vbCr), oMsg.HL7)
    End Sub

    <Fact>
    Public Sub LooksUpFieldDefinitionsOfTheVendor()
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        Assert.True(oMsg.CreateFromHL7(ADT_A01), oMsg.LastError)
        Dim oPID As XmlElement = oMsg.GetSegment("PID")
        ' Type, length, description and table ID come from the vendor's 2.5 definitions, not from
        ' the message text.
        Assert.Equal("XPN", oMsg.GetFieldType(oPID, 5))
        Assert.Equal(250, oMsg.GetFieldLength(oPID, 5))
        Assert.Equal("Patient Name", oMsg.GetFieldDescription(oPID, 5))
        Assert.Equal(1, oMsg.GetHL7TableID(oPID, 8))
        Dim oType As HL7DataType = oMsg.GetDataType("XPN")
        Assert.Equal("Extended Person Name", oType.Description)
        Assert.Equal(8, oType.Components)

        ' A field number past the segment's definition returns "" and explains itself in
        ' LastError, while an unknown data type returns Nothing.
        Assert.Equal("", oMsg.GetFieldType(oPID, 99))
        Assert.StartsWith("Field 99 does not exist", oMsg.LastError)
        Assert.Null(oMsg.GetDataType("QQQ"))
    End Sub

    <Fact>
    Public Sub KeepsUndefinedSegmentsAndEscapedData()
        ' ZZ1 is not a defined segment, and \F\ is the HL7 escape for the field separator.
        Dim strHL7 As String = ADT_A01 & "ZZ1|a\F\b^c" & vbCr
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        Assert.True(oMsg.CreateFromHL7(strHL7), oMsg.LastError)
        Dim oZZ1 As XmlElement = oMsg.GetSegment("ZZ1")
        Assert.Equal("Segment not defined", oZZ1.GetAttribute("DESCRIPTION"))
        ' GetEscFieldValue unescapes component 1, so a\F\b reads back as a|b, while the HL7 output
        ' keeps the escape sequence.
        Assert.Equal("a|b", oMsg.GetEscFieldValue(oZZ1, 1, 1))
        Assert.EndsWith(vbCr & "ZZ1|a\F\b^c" & vbCr, oMsg.HL7)

        Dim oCopy As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        ' Rebuilding from the XML reproduces the same HL7, including the undefined segment and its
        ' escapes.
        Assert.True(oCopy.CreateFromXML(oMsg.HL7XML), oCopy.LastError)
        Assert.Equal(oMsg.HL7, oCopy.HL7)
    End Sub

    <Fact>
    Public Sub CreatesAMessageInTheVendorEncodingAfterAnImport()
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        Assert.NotNull(oMsg.CreateMessage())
        Assert.True(oMsg.IsVendorEncoded)
        ' Swapping ^ for # gives the message a foreign component separator, so it is no longer
        ' vendor encoded, and its segments are written with #.
        Assert.True(oMsg.CreateFromHL7(ADT_A01.Replace("^", "#")), oMsg.LastError)
        Assert.False(oMsg.IsVendorEncoded)
        Assert.StartsWith("MSH|#~\&|SENDAPP", oMsg.SegmentHL7(oMsg.GetSegment("MSH")))
        ' CreateMessage re-encodes the loaded message into the vendor's characters.
        Assert.NotNull(oMsg.CreateMessage())
        Assert.True(oMsg.IsVendorEncoded)
        Assert.StartsWith("MSH|^~\&|", oMsg.HL7)
        Dim strXML As String = oMsg.HL7XML
        Assert.True(oMsg.CreateFromHL7(ADT_A01.Replace("^", "#")), oMsg.LastError)
        ' Loading XML captured while vendor encoded restores ^, even right after a # import.
        Assert.True(oMsg.CreateFromXML(strXML), oMsg.LastError)
        Assert.StartsWith("MSH|^~\&|", oMsg.HL7)

        ' a component past the field's last one keeps its number, and the ones between stay empty
        Dim oZZ1 As XmlElement = oMsg.AddSegment("ZZ1")
        Assert.True(oMsg.SetFieldValue("a", oZZ1, 1), oMsg.LastError)
        ' Setting component 3 when only component 1 exists pads component 2 empty: "a" then "c"
        ' writes a^^c.
        Assert.True(oMsg.SetFieldValue("c", oZZ1, 1, 3), oMsg.LastError)
        Assert.Equal("c", oMsg.GetFieldValue(oZZ1, 1, 3))
        Assert.EndsWith(vbCr & "ZZ1|a^^c" & vbCr, oMsg.HL7)
    End Sub

    <Fact>
    Public Sub PlacesSegmentsBetweenOthers()
        Dim strORU As String = "MSH|^~\&|LAB|HOSP|EHR|HOSP|20240101120000||ORU^R01|MSG2|P|2.5" & vbCr &
            "PID|1||12345^^^HOSP^MR||DOE^JOHN" & vbCr & "PV1|1|I" & vbCr & "OBR|1|||CBC" & vbCr &
            "NTE|1||first" & vbCr & "OBX|1|NM|HGB||14" & vbCr
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        Assert.True(oMsg.CreateFromHL7(strORU), oMsg.LastError)
        Dim oPV1 As XmlElement = oMsg.GetSegment("PV1")
        Dim oNTE As XmlElement = oMsg.GetSegment("NTE")
        ' AddSegment* takes the reference segment first and a new segment name. InsertSegment*
        ' takes a ready segment first and the reference second. Trace: EVN after PID, EVN before
        ' PV1, an NTE clone after the NTE, and another NTE clone before OBR.
        Assert.NotNull(oMsg.AddSegmentAfter(oMsg.GetSegment("PID"), "EVN"))
        Assert.NotNull(oMsg.AddSegmentBefore(oPV1, "EVN"))
        Assert.NotNull(oMsg.InsertSegmentAfter(oMsg.CloneSegment(oNTE), oNTE))
        Assert.NotNull(oMsg.InsertSegmentBefore(oMsg.CloneSegment(oNTE), oMsg.GetSegment("OBR")))
        Assert.NotNull(oMsg.ReplaceSegment(oPV1, oPV1.OuterXml.Replace(">I<", ">O<")))

        ' TrimEnd drops the final carriage return so the split leaves no empty tail, and the first
        ' three characters of each line are the segment name.
        Dim aNames = Split(oMsg.HL7.TrimEnd(ChrW(13)), vbCr).Select(Function(s) s.Substring(0, 3))
        Assert.Equal("MSH PID EVN EVN PV1 NTE OBR NTE NTE OBX", String.Join(" ", aNames))
        Assert.Equal("O", oMsg.GetFieldValue(oMsg.GetSegment("PV1"), 2))
    End Sub

    <Fact>
    Public Sub RefusesTextThatIsNotAnHL7Message()
        Dim oMsg As EasyHL7XMLMessage = OpenDefaultVendor("2.5").NewHL7XMLMessage()
        ' An MSH with only its encoding field is rejected, as is text whose first segment is not
        ' MSH; XML with another root gets its own message.
        Assert.False(oMsg.CreateFromHL7("MSH|^~\&"))
        Assert.Equal("Invalid hl7 message", oMsg.LastError)
        Assert.False(oMsg.CreateFromHL7("PID|1||12345^^^HOSP^MR"))
        Assert.Equal("Invalid hl7 message", oMsg.LastError)
        Assert.False(oMsg.CreateFromXML("<OTHER/>"))
        Assert.Equal("Not an EasyHL7 XML File", oMsg.LastError)
    End Sub

End Class
