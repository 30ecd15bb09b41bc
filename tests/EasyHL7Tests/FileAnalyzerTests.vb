Imports System.Text

Public Class FileAnalyzerTests

    ''' <summary>
    ''' BOM and EOM frame each message in the written files; EOM is two characters, so a framed
    ''' message is 3 characters longer than its text.
    ''' </summary>
    Private Const BOM As String = ChrW(11)
    Private Const EOM As String = ChrW(28) & vbCr

    ' Message n of a test file: ADT_A01 with its own control ID and patient number.
    Private Function Message(ByVal n As Integer) As String
        ' The control ID is formatted to five digits and the patient number becomes P and n. For n
        ' from 1 to 9 every message has the same length, which the offsets in the first test
        ' depend on.
        Return ADT_A01.Replace("MSG00001", "MSG" & n.ToString("00000")).Replace("12345^", "P" & n & "^")
    End Function

    ' Writes the messages 1..nCount, each framed with BOM and EOM, and returns the file name.
    Private Function WriteFile(ByVal nCount As Integer) As String
        Dim sb As New StringBuilder()
        For n As Integer = 1 To nCount
            sb.Append(BOM & Message(n) & EOM)
        Next
        Dim strFile As String = Path.Combine(NewFolder(), "messages.hl7")
        ' ASCII gives one byte per character, so file offsets match the character lengths the
        ' tests compute with Len.
        File.WriteAllBytes(strFile, Encoding.ASCII.GetBytes(sb.ToString()))
        Return strFile
    End Function

    <Fact>
    Public Sub IndexesAFileOfMessagesAndRaisesItsEvents()
        Dim oAnalyzer As HL7FileAnalyzer = OpenDefaultVendor("2.5").NewFileAnalyzer()
        Dim lstProgress As New List(Of Long)
        Dim lstDetected As New List(Of String)
        Dim lstCompleted As New List(Of HL7FileAnalyzer.EHFA_ErrorType)
        ' Each handler only records what it is given; bCancel stays False, so the analysis runs to
        ' the end.
        AddHandler oAnalyzer.AnalyzingFile, Sub(ByRef bCancel As Boolean, nPercent As Long) lstProgress.Add(nPercent)
        AddHandler oAnalyzer.HL7MessageDetected, Sub(ByRef bCancel As Boolean, nIndex As Long, nStart As Long, nEnd As Long) lstDetected.Add(nIndex & ":" & nStart & "-" & nEnd)
        AddHandler oAnalyzer.AnalysisCompleted, Sub(enError As HL7FileAnalyzer.EHFA_ErrorType) lstCompleted.Add(enError)

        Dim strFile As String = WriteFile(3)
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_NoError, oAnalyzer.AnalyzeHL7File(strFile))
        Assert.Equal(3, oAnalyzer.FileMessageCount)

        Dim nLen As Integer = Len(BOM & Message(1) & EOM)
        ' Positions are 1-based. With nLen = text length + 3, message 1 starts at 2, right after
        ' its BOM at 1, and its end is given as nLen + 1, the next message's BOM. Only the last
        ' message ends on the file's final byte, 3 * nLen.
        Assert.Equal({"1:2-" & (nLen + 1), "2:" & (nLen + 2) & "-" & (2 * nLen + 1), "3:" & (2 * nLen + 2) & "-" & (3 * nLen)}, lstDetected)
        Assert.Equal(0, lstProgress.First())
        Assert.Equal(100, lstProgress.Last())
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_NoError, lstCompleted.Single())

        ' The pointer for message 2 gives the same start as its detection event, nLen + 2.
        Dim oPointer As HL7MsgFilePointer = oAnalyzer.GetMessagePointer(2)
        Assert.False(oPointer.IsError, oPointer.LastError)
        Assert.Equal(nLen + 2, oPointer.MessageStart)
        ' The text comes back without its BOM and EOM.
        Assert.Equal(Message(2), oAnalyzer.GetHL7Message(2).MessageText)
        Dim oMsg As EasyHL7Message = oAnalyzer.GetHL7MessageObject(3)
        ' Field 3, component 1 of the PID segment holds the patient number Message put in, here
        ' P3.
        Assert.Equal("P3", oMsg.GetFieldValue(oMsg.GetSegment("PID"), 3, 1))
        Assert.True(oAnalyzer.Clear())
    End Sub

    <Fact>
    Public Sub ReadsMessagesBackFromALargeFile()
        ' Files of 25000 bytes or more are indexed block by block and read back on request.
        Dim oAnalyzer As HL7FileAnalyzer = OpenDefaultVendor("2.5").NewFileAnalyzer()
        ' Patient numbers of 1 to 3 digits make these 150 messages differ in length, and together
        ' they pass the 25000-byte mark checked next.
        Dim strFile As String = WriteFile(150)
        Assert.True(New FileInfo(strFile).Length >= 25000)
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_NoError, oAnalyzer.AnalyzeHL7File(strFile))
        Assert.Equal(150, oAnalyzer.FileMessageCount)
        Assert.False(oAnalyzer.GetMessagePointer(75).MessageLoaded)
        Assert.Equal(Message(75), oAnalyzer.GetHL7Message(75).MessageText)
        Assert.Equal(Message(150), oAnalyzer.GetHL7Message(150).MessageText)
        Dim oLast As HL7MsgFilePointer = oAnalyzer.GetMessagePointer(150)
        ' The last message's start plus size minus 1 lands on the file length, so its size runs
        ' through the closing EOM to the file's last byte.
        Assert.Equal(New FileInfo(strFile).Length, oLast.MessageStart + oLast.MessageSize - 1)
        Assert.True(oAnalyzer.Clear())
    End Sub

    <Fact>
    Public Sub StopsWhenCancelledAndReportsMissingFilesAndMessages()
        Dim oAnalyzer As HL7FileAnalyzer = OpenDefaultVendor("2.5").NewFileAnalyzer()
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_FileDoesNotExist, oAnalyzer.AnalyzeHL7File(Path.Combine(NewFolder(), "none.hl7")))

        ' The handler sets bCancel while message 2 is reported, so the count stops at 2: the
        ' message being reported when cancelled is still kept.
        AddHandler oAnalyzer.HL7MessageDetected, Sub(ByRef bCancel As Boolean, nIndex As Long, nStart As Long, nEnd As Long) bCancel = (nIndex = 2)
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_AnalysisCancelled, oAnalyzer.AnalyzeHL7File(WriteFile(3)))
        Assert.Equal(2, oAnalyzer.FileMessageCount)
        Assert.Equal(Message(1), oAnalyzer.GetHL7Message(1).MessageText)
        ' A message beyond the count gives an error pointer and sets LastErrorType to
        ' MessageNotFound.
        Assert.True(oAnalyzer.GetMessagePointer(3).IsError)
        Assert.Equal(HL7FileAnalyzer.EHFA_ErrorType.EHFA_MessageNotFound, oAnalyzer.LastErrorType)
        Assert.True(oAnalyzer.Clear())
        ' After Clear no file is open, so even message 1 is refused with that message.
        Assert.True(oAnalyzer.GetMessagePointer(1).IsError)
        Assert.Equal("No File Is Open", oAnalyzer.LastError)
    End Sub

End Class
