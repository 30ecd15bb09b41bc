''' <summary>
''' Builds the XML envelope for posting one HL7 message. The HL7 root carries logon credentials,
''' routing values and message-header values as attributes. Its MESSAGE child holds the StringOut of
''' PUB_EncodeBase64 applied to the message text. The instance's ID is a new GUID string per object
''' and appears on both root and child so the two can be matched.
''' </summary>
Friend Class HL7ToPostObjects
    Public Property Posted As Boolean = False
    Public Property HL7 As String
    Public Property ID As String = System.Guid.NewGuid.ToString
    Public Property SA As String = ""
    Public Property SF As String = ""
    Public Property RA As String = ""
    Public Property RF As String = ""
    Public Property MEVENT As String = ""
    Public Property MTYPE As String = ""
    Public Property MCONTROLID As String = ""
    Public Property MVERSION As String = ""
    Public Property MTESTPROD As String = ""

    ''' <summary>
    ''' Returns the root element's outer XML without a declaration; any exception, including one
    ''' raised while encoding HL7, yields an empty string.
    ''' </summary>
    Public Function PingXML(strUserID As String, strPassword As String) As String
        Try
            Dim XML As String = "<HL7></HL7>"
            Dim xmlX As New UPMXmlClass()
            xmlX.OpenFromString(XML)
            Dim frootElement As System.Xml.XmlElement = xmlX.GetRootElement()
            xmlX.SetAttribute(frootElement, "ID", ID)
            xmlX.SetAttribute(frootElement, "LOGONID", strUserID)
            xmlX.SetAttribute(frootElement, "PASSWORD", strPassword)
            xmlX.SetAttribute(frootElement, "SA", SA)
            xmlX.SetAttribute(frootElement, "SF", SF)
            xmlX.SetAttribute(frootElement, "RA", RA)
            xmlX.SetAttribute(frootElement, "RF", RF)
            xmlX.SetAttribute(frootElement, "MTYPE", MTYPE)
            xmlX.SetAttribute(frootElement, "MEVENT", MEVENT)
            xmlX.SetAttribute(frootElement, "MCONTROLID", MCONTROLID)
            xmlX.SetAttribute(frootElement, "MTESTPROD", MTESTPROD)
            xmlX.SetAttribute(frootElement, "MVERSION", MVERSION)
            ' PMVERSION and COMPUTERNAME come from the running application's assembly version and
            ' the machine name, not from this object's properties.
            xmlX.SetAttribute(frootElement, "PMVERSION", My.Application.Info.Version.ToString)
            xmlX.SetAttribute(frootElement, "COMPUTERNAME", My.Computer.Name.ToString)
            XML = "<MESSAGE></MESSAGE>"
            ' XMLAddNode imports the parsed element into the same document and returns it, so the
            ' ID and text set on mElement appear in the output.
            Dim mElement As System.Xml.XmlElement = xmlX.XMLAddNode(frootElement, XML)
            xmlX.SetAttribute(mElement, "ID", ID)
            Dim stringOut As modAlraRixCommon.EHStringManagerType = modAlraRixCommon.PUB_EncodeBase64(HL7)
            mElement.InnerText = stringOut.StringOut
            XML = xmlX.XML
            Return XML
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
