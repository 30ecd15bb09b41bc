' Shows RTF reports about an opened HL7 vendor definition and, optionally, about one HL7 message,
' chosen by selecting nodes in three tree views that sit on a tab control. Load connects the
' report box RTF1 to oVendor and creates the RTFRS recordset and the shared myXML parser. The
' first Activated event fills the segment tree through LoadData, picks the starting tab, renders a
' first report and then sets IsLoaded, which the selection handlers check before doing any work.
' Node Name prefixes such as SEGMENT., TABLE., RAWDATATYPE., DOSEGMENT. and DETSEGMENT. send each
' selection to a report generator on RTF1, and RTF1.Tag holds the key of the report on screen so
' that selecting the same report again can be skipped. Opening a file runs an HL7FileAnalyzer and
' fills a message combo, and picking an entry loads that message into the message tab. oVendor
' must be opened, for example through OpenOVendor, before the form loads; for a message report,
' oHL7Message and IsMessageReport must also be set first.
Imports System.IO
Imports CommonFunctions
Imports EasyHL7MC40

Friend Class frmReports
    Inherits System.Windows.Forms.Form

#Region "Data Type Enumerations"

    ''' <summary>
    ''' Report kinds, numbered from 0. The message and message-segment kinds take 0 to 5 and the
    ''' vendor, table and data-type kinds take 6 to 12.
    ''' </summary>
    Private Enum enLOCREPORTTYPE
        MessageFull = 0
        MessageExtended = 1
        MessageDataOnly = 2
        MessageSegmentFull = 3
        MessageSegmentExtended = 4
        MessageSegmentData = 5

        VendorsReport = 6
        VendorSegment = 7
        TableData = 8
        TablesByName = 9
        TablesByID = 10
        HL7DataTypes = 11
        HL7DataTypeONLY = 12
    End Enum

#End Region

#Region "Force Access to our local instance of the EasyHL7Vendor object"

    ''' <summary>
    ''' The vendor definition behind every report. Load reads VendorPath, VendorName and
    ''' VendorVersion from it and gives it to RTF1, so it must already be open when the form is
    ''' shown.
    ''' </summary>
    Friend oVendor As HL7Vendor
    ''' <summary>
    ''' The message shown on the message tab. ToolStripCMB1_SelectedIndexChanged replaces it each
    ''' time a message is picked from an analyzed file.
    ''' </summary>
    Friend oHL7Message As EasyHL7Message
    ''' <summary>
    ''' When this is False at Load, the third tab page is removed. The first time a message is
    ''' picked from a file, TabPage3 is added back and this flag becomes True.
    ''' </summary>
    Friend IsMessageReport As Boolean

#End Region

#Region "Declarations"

    ''' <summary>
    ''' These XML strings are fetched from oVendor only while they are empty, so later calls reuse
    ''' the first result.
    ''' </summary>
    Dim myVendorsXML As String = "" ' caches vendor XML
    Dim myTablesXML As String = ""
    Dim MyDataTypesXML As String = ""
    Dim myMessageXML As String = ""
    ''' <summary>
    ''' An in-memory table list with TABLENAME, ID and TABLEDATA columns. LoadMiscTree discards it
    ''' and builds it again on every run.
    ''' </summary>
    Dim MyTablesRS As ADODB.Recordset
    ''' <summary>
    ''' One parser shared by all loaders. Each OpenFromString replaces its document, so a caller
    ''' must finish reading nodes before the next open. Load creates it and FormClosed releases it.
    ''' </summary>
    Dim myXML As MC40XML
    ''' <summary>
    ''' Stays False until the first Activated pass ends. Tab and tree selection handlers exit while
    ''' it is False, so selections raised during setup render nothing.
    ''' </summary>
    Dim IsLoaded As Boolean
    Dim _ShowAnnotations As Boolean = True
    Dim _ShowInstructions As Boolean = False
    Dim _ShowVendorDetails As Boolean = True
    ''' <summary>
    ''' Chooses between the detail report and the summary report for segment nodes.
    ''' ToolMnuShowDetails toggles it together with _ShowVendorDetails.
    ''' </summary>
    Dim _ShowSegmentDetails As Boolean = True
#End Region

#Region "Cached reports stuff"

    ''' <summary>
    ''' A KEY/RTF report cache created in Load and used by AddRTFToCache and GetCachedRTF.
    ''' </summary>
    Dim RTFRS As ADODB.Recordset
 
#End Region

#Region "Apps Installation dependencies - new properties"

    ''' <summary>
    ''' The host sets these before showing the form. Load uses them to decide which help menu items
    ''' are visible and to add the product name to the title.
    ''' </summary>
    Dim _ProductName As String = ""
    Dim _HelpURL As String = ""
    Dim _Website As String = ""
    Dim _AboutString As String = ""

#End Region

#Region "Setup Part1"

    ''' <summary>
    ''' Declared WithEvents so that AnalyzingFile progress events update ToolStripPB1 while a file
    ''' is analyzed.
    ''' </summary>
    Private WithEvents AAAFileAnalyzer As EasyHL7MC40.HL7FileAnalyzer

#End Region

#Region "Other Stuff"

    Public Property MyProductName() As String
        Get
            Return _ProductName
        End Get
        Set(ByVal Value As String)
            _ProductName = Value
        End Set
    End Property

    Public Property AboutString() As String
        Get
            Return _AboutString
        End Get
        Set(ByVal Value As String)
            _AboutString = Value
        End Set
    End Property

    Public Property Website() As String
        Get
            Return _Website
        End Get
        Set(ByVal Value As String)
            _Website = Value
        End Set
    End Property

    Public Property HelpURL() As String
        Get
            Return _HelpURL
        End Get
        Set(ByVal Value As String)
            _HelpURL = Value
        End Set
    End Property

#End Region

#Region "Procedures and Functions implemented by this file"

    ''' <summary>
    ''' Creates a new HL7Vendor in oVendor, sets its path and opens the named version. It returns
    ''' False after showing a message box, either with the vendor's LastError when OpenVendor
    ''' refuses or with the exception text when a call throws. The untyped parameters are converted
    ''' with CStr.
    ''' </summary>
    Friend Function OpenOVendor(ByVal _VendorName, ByVal _VendorVersion, ByVal _VendorPath) As Boolean
        Try
            oVendor = New EasyHL7MC40.HL7Vendor
            With oVendor
                ' Called on the new object before VendorPath is set and before OpenVendor runs.
                Call .HT__09HTActivate(ActivationKey)
                .VendorPath = CStr(_VendorPath)
                If Not .OpenVendor(CStr(_VendorName), CStr(_VendorVersion)) Then
                    MessageBox.Show(oVendor.LastError, "Error Opening Vendor Definition")
                    Return False
                End If
            End With
            Return True
        Catch objException As Exception
            MessageBox.Show(objException.Message, "Error Opening Vendor Definition")
            Return False
        End Try
    End Function

#End Region

#Region "procedures and functions"

    ''' <summary>
    ''' Makes TVVendor fill the whole client area of the first tab whenever that tab resizes.
    ''' </summary>
    Private Sub TabPage1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Resize
        Try
            With TabPage1
                TVVendor.Left = 0
                TVVendor.Top = 0
                TVVendor.Height = .ClientSize.Height
                TVVendor.Width = .ClientSize.Width
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the vendor segment tree from oVendor.SegmentsXML and, when a message report is
    ''' active, the message tree as well. Errors are shown in a message box and leave the trees as
    ''' far as they got.
    ''' </summary>
    Private Sub LoadData()
        Try
            Dim xmlX As String
            With oVendor
                If (myVendorsXML.Length = 0) Then myVendorsXML = .VendorsXML
                xmlX = .SegmentsXML
                ' An empty segment list exits before the trees are cleared, so they keep what they
                ' showed before.
                If (xmlX = "") Then Exit Sub
            End With

            ' All three trees are emptied here. Because TVMisc is now empty, LoadMiscTree runs
            ' again the next time tab 1 is selected.
            With TVVendor
                .Nodes.Clear()
                TVHL7Message.Nodes.Clear()
                TVMisc.Nodes.Clear()
            End With

            With myXML
                '-----------------------------------------------------------------------
                ' Load the vendor infomation
                '-----------------------------------------------------------------------
                .OpenFromString(xmlX)
                Dim X As Long
                Dim xmlSegmentList As System.Xml.XmlNodeList = .GetRootElement.ChildNodes
                ' Adds one node per child of the root. For the first child named PID, the key is
                ' "SEG0", Tag is "PID" and Name is "SEGMENT.PID". VendorNodeHandler later splits
                ' that Name on "." and uses part 1.
                For X = 0 To xmlSegmentList.Count - 1
                    xmlX = .GetAttributeValue(xmlSegmentList(CInt(X)), "NAME", "") & " - " & .GetAttributeValue(xmlSegmentList(CInt(X)), "DESCRIPTION", "")
                    Dim MyNode = TVVendor.Nodes.Add("SEG" & CStr(X), xmlX, "BLUE", "BLUE")
                    MyNode.Tag = .GetAttributeValue(xmlSegmentList(CInt(X)), "NAME", "")
                    MyNode.Name = CStr("SEGMENT." & MyNode.Tag)
                Next X
                '-----------------------------------------------------------------------
            End With
            ' The message tree is built only for message reports. The manifest report is rendered
            ' inside LoadHL7MessageTree.
            If (IsMessageReport) Then Call LoadHL7MessageTree(oHL7Message)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "LoadData() - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Misc tab tree with vendor nodes, one node per data type and one node per internal
    ''' table, and fills MyTablesRS with a row for each table. It shows the wait cursor throughout
    ''' and restores it on both the normal path and the error path.
    ''' </summary>
    Private Sub LoadMiscTree()
        Try
            MouseON()
            Dim oNode As TreeNode
            Dim MultiNodes As System.Xml.XmlNodeList

            Dim lngIdx As Long
            Dim strTable As String
            Dim strTableName As String
            Dim strDisplay As String
            Dim oVD As HL7Vendor = oVendor
            If (Me.myVendorsXML.Length = 0) Then Me.myVendorsXML = oVD.VendorsXML
            If (myTablesXML.Length = 0) Then myTablesXML = oVD.HL7TablesXML
            If (MyDataTypesXML.Length = 0) Then MyDataTypesXML = oVD.HL7DataTypesXML("")
            ' Dropping and recreating the recordset stops repeated runs from adding duplicate
            ' table rows.
            KillRS(MyTablesRS)
            MyTablesRS = New ADODB.Recordset
            MyTablesRS.Fields.Append("TABLENAME", ADODB.DataTypeEnum.adVarChar, 100, ADODB.FieldAttributeEnum.adFldIsNullable)
            MyTablesRS.Fields.Append("ID", ADODB.DataTypeEnum.adInteger, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
            MyTablesRS.Fields.Append("TABLEDATA", ADODB.DataTypeEnum.adLongVarChar, Integer.MaxValue, ADODB.FieldAttributeEnum.adFldIsNullable)
            ' Opening with no source or connection gives a fabricated ADO recordset built from the
            ' appended fields.
            MyTablesRS.Open(, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            With TVMisc
                .Nodes.Clear()
                ' Nodes are added with an empty key. The Name assigned afterwards is the value
                ' MiscNodeHandler matches on.
                oNode = .Nodes.Add("", "HL7 Vendors Summary", "REDLOGO", "REDLOGO")
                oNode.Name = "VENDORS"
                oNode.Tag = Me.myVendorsXML
                '----------------------------------------------
                oNode = .Nodes.Add("", "Current Vendor Details", "REDLOGO", "REDLOGO")
                oNode.Name = "VENDORDETAILS"
                '----------------------------------------------
                oNode = .Nodes.Add("", "HL7 Data Types", "BROWNLOGO", "BROWNLOGO")
                oNode.Name = "DATATYPES"
                With myXML
                    ' Data-type children are added only when the XML parses. Otherwise the "HL7
                    ' Data Types" node stays without children.
                    If (.OpenFromString(Me.MyDataTypesXML)) Then
                        MultiNodes = .GetRootElement.ChildNodes
                        If Not (MultiNodes Is Nothing) Then
                            For lngIdx = 0 To MultiNodes.Count - 1
                                strTable = .GetAttributeValue(MultiNodes(CInt(lngIdx)), "HL7TYPE", "")
                                strTableName = .GetAttributeValue(MultiNodes(CInt(lngIdx)), "DESCRIPTION", "")
                                Dim oTableNode As TreeNode = oNode.Nodes.Add("", strTable & " - " & strTableName, "PLAY", "PLAY")
                                ' For an HL7TYPE of "CE", the Name is "RAWDATATYPE.CE" and Tag
                                ' holds that element's outer XML. MiscNodeHandler passes "CE" to
                                ' the summary report.
                                oTableNode.Name = "RAWDATATYPE." & strTable
                                oTableNode.Tag = MultiNodes(CInt(lngIdx)).OuterXml
                            Next lngIdx
                        End If
                    End If
                End With
                '----------------------------------------------
                oNode = .Nodes.Add("", "HL7 Internal Tables", "BLUELOGO", "BLUELOGO")
                oNode.Name = "ALLTABLES"
                ' These two fixed names are matched exactly by the Select Case in MiscNodeHandler.
                ' They contain no "TABLE." with a dot, so the prefix test there does not catch
                ' them.
                oNode.Nodes.Add("", "Table List (By ID)", "GREEN", "GREEN").Name = "TABLEBYID"
                oNode.Nodes.Add("", "Table List (By Name)", "BLUE", "BLUE").Name = "TABLEBYNAME"
                lngIdx = 0
                With myXML
                    If (.OpenFromString(Me.myTablesXML)) Then
                        MultiNodes = .GetRootElement.ChildNodes
                        If Not (MultiNodes Is Nothing) Then
                            For lngIdx = 0 To MultiNodes.Count - 1
                                strTable = .GetAttributeValue(MultiNodes(CInt(lngIdx)), "TABLENAME", "")
                                strTableName = .GetAttributeValue(MultiNodes(CInt(lngIdx)), "TABLEID", "")
                                MyTablesRS.AddNew()
                                MyTablesRS.Fields("TABLENAME").Value = strTable
                                ' CLng throws when TABLEID is not numeric. Control then jumps to
                                ' the Catch, and the remaining tables are not added.
                                MyTablesRS.Fields("ID").Value = CLng(strTableName)
                                MyTablesRS.Fields("TABLEDATA").Value = ""
                                ' Each new row is committed to the batch as soon as it is filled.
                                MyTablesRS.UpdateBatch()
                                strDisplay = strTableName & " - " & strTable
                                Dim oTableNode As TreeNode = oNode.Nodes.Add("", strDisplay, "PLAY", "PLAY")
                                ' For TABLEID "1" and TABLENAME "Sex", the node reads "1 - Sex",
                                ' its Name is "TABLE.1" and its Tag is "1". MiscNodeHandler
                                ' converts the Tag with CInt.
                                oTableNode.Name = "TABLE." & strTableName
                                oTableNode.Tag = strTableName
                            Next lngIdx
                        End If
                    End If
                End With

                MultiNodes = Nothing
            End With
            MouseOff()
        Catch ex As Exception
            MouseOff()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "LoadMiscTree()")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the message tree for a message object. Under a "Message Manifest" root, each
    ''' segment gets a data-only node with a detailed child. The method then renders the manifest
    ''' report.
    ''' </summary>
    Private Sub LoadHL7MessageTree(ByVal obMsg As EasyHL7Message)
        '-------------------------------------------------------
        ' we are loading from a live message object
        '-------------------------------------------------------
        Try
            ' The whole report cache is cleared first, and then each existing top-level node's
            ' report is also removed by name before the tree is replaced.
            Me.RTF1.ClearCachedReports()
            Dim oNode As TreeNode
            Dim I As Integer
            With TVHL7Message
                If (.Nodes.Count > 0) Then
                    Dim Y As Integer
                    For Y = 0 To .Nodes.Count - 1
                        Me.RTF1.RemoveReportFromCache(.Nodes(Y).Name)
                    Next Y
                End If

                ' The title uses MSH field 10, component 1, of oHL7Message, which is the message
                ' control ID in HL7.
                Me.Text = "HL7 Message Report: Control ID [ " & oHL7Message.GetFieldValue(oHL7Message.MSHObject, 10, 1) & " ]"
                .Nodes.Clear()
                oNode = .Nodes.Add("", "Message Manifest", "GLOBE", "GLOBE")
                oNode.Name = "MESSAGEMANIFEST"

                ' we need a data view for a quick table look up
                Dim DV As New System.Data.DataView
                ' A DataView over RTF1's segment definition table, filtered once per segment to
                ' look up that segment's description.
                DV.Table = Me.RTF1.oVDS(VDSTableIdentifier.EN_Segments)

                ' Segment indexes start at 1. For the third segment, PID, the nodes are
                ' "DOSEGMENT.3" and its child "DETSEGMENT.3", both with Tag "3".
                ' TVHL7Message_AfterSelect tells them apart by the first two letters, "DE" or
                ' "DO".
                For I = 1 To CInt(obMsg.SegmentCount(""))
                    Dim strSegName As String = obMsg.GetSegmentByIDX(I).SegmentName
                    Dim sXtra As String = ""
                    DV.RowFilter = "SEGMENT = " & SQuote(strSegName)
                    ' A segment with no row in the definition table is labeled "(Undefined)".
                    If (DV.Count = 0) Then
                        sXtra = "(Undefined)"
                    Else
                        ' Concatenating with "" turns a DBNull description into an empty string.
                        sXtra = DV(0)("DESCRIPTION") & ""
                    End If
                    Dim strNodeName As String = ""
                    strNodeName = strSegName & " [Data Only] " & sXtra
                    Dim oDOnode As TreeNode = oNode.Nodes.Add("", strNodeName, "GREEN", "GREEN")
                    oDOnode.Name = "DOSEGMENT." & I.ToString
                    oDOnode.Tag = I.ToString
                    strNodeName = strSegName & " [Detailed] " & sXtra
                    Dim oDETnode As TreeNode = oDOnode.Nodes.Add("", strNodeName, "BLUE", "BLUE")
                    oDETnode.Name = "DETSEGMENT." & I.ToString
                    oDETnode.Tag = I.ToString
                Next I
            End With
            oNode.Expand()
            ' The manifest is rendered under the key "MESSAGEMANIFEST", the same name the manifest
            ' node carries.
            Call RTF1.MessageManifestReport(obMsg, oNode.Name)
            DotheAfterReport()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:LoadHL7MessageTree")
        End Try
    End Sub

    ''' <summary>
    ''' Activated fires every time the form gains focus. The IsLoaded check makes this setup run
    ''' only once per load.
    ''' </summary>
    Private Sub frmReports_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If (IsLoaded = True) Then Exit Sub
        MouseON()
        SizeSPC1()
        LoadData()
        With TabControl1
            If (IsMessageReport) Then
                ' Index 2 exists only for message reports, because Load removes the third tab
                ' otherwise. IsLoaded is still False here, so the tab change renders nothing.
                .SelectedIndex = 2
            Else
                .SelectedIndex = 0
            End If
        End With

        If (IsMessageReport) Then
            ' SaveBOM_EOM is set to False on the message before any message report is produced.
            oHL7Message.SaveBOM_EOM = False
            If (TVHL7Message.Nodes.Count > 0) Then
                ' The manifest is rendered again, this time with an empty key, after LoadData has
                ' already rendered it once.
                RTF1.MessageManifestReport(oHL7Message, "")
                Me.DotheAfterReport()
            End If
        Else
            ' A vendor report opens on the first segment, which triggers that segment's field
            ' expansion and its report.
            If (TVVendor.Nodes.Count > 0) Then Call VendorNodeHandler(TVVendor.Nodes(0))
        End If

        ' Set only after the initial reports, so that the tab and tree events raised above are
        ' ignored.
        IsLoaded = True
        ResizeRTF()
        MouseOff()
    End Sub

    ''' <summary>
    ''' Clears the loaded flag and releases both recordsets and the parser when the form closes.
    ''' </summary>
    Private Sub frmReports_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        IsLoaded = False
        KillRS(RTFRS)
        KillRS(MyTablesRS)
        myXML = Nothing
    End Sub

    ''' <summary>
    ''' Places VL2 to the right of VL1 and VL4 to the right of VL3 on VL3's row. The tab control is
    ''' moved to two VL3 heights below VL3 only when the panel is taller than that.
    ''' </summary>
    Private Sub SPC1_Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPC1.Panel1.Resize
        Try
            With SPC1.Panel1
                VL2.Left = VL1.Left + VL1.Width + 1
                VL3.Left = VL1.Left
                VL4.Top = VL3.Top
                VL4.Left = VL3.Left + VL3.Width + 1
                If (.ClientSize.Height > VL3.Location.Y + (VL3.Height * 2)) Then
                    TabControl1.Left = 0
                    TabControl1.Top = VL3.Location.Y + (VL3.Height * 2)
                    TabControl1.Width = .ClientSize.Width
                    TabControl1.Height = .ClientSize.Height - TabControl1.Top
                    RTF1.Top = TabControl1.Top + VL2.Height
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears and releases any file analyzer when the form closes, then requests a garbage
    ''' collection.
    ''' </summary>
    Private Sub frmReports_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If (Not (AAAFileAnalyzer Is Nothing)) Then
            Try
                AAAFileAnalyzer.Clear()
            Catch ex As Exception
            End Try
            AAAFileAnalyzer = Nothing
            System.GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Connects RTF1 to the vendor, sets the report options, shows an initial vendor summary, and
    ''' sets menu visibility and the title from the host strings. It also creates RTFRS and myXML.
    ''' Any exception, such as oVendor not being set, is swallowed, which leaves the rest of the
    ''' setup undone.
    ''' </summary>
    Private Sub frmReports_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            TVHL7Message.Dock = DockStyle.Fill
            Me.ToolStripLabelVP.Text = oVendor.VendorPath

            With RTF1
                .EasyHL7Vendor = oVendor
                .MyProductName = Me.MyProductName
                .HelpURL = Me.HelpURL
                .IncludeVendorAnnotations = True
                .IncludeVendorInstructions = False
                ' An empty key is passed for this first summary report.
                .GenerateVendorSummaryReport("")
            End With

            ' The Help menu appears if either string is set. With HelpURL empty and Website set,
            ' the menu shows only the website item.
            If (Len(Me.HelpURL) + Len(Me.Website) > 0) Then
                Me.HelpToolStripMenuItem.Visible = True
            Else
                HelpToolStripMenuItem.Visible = False
            End If
            Me.OpenWebsiteMenuItem.Visible = (Len(Me.Website) > 0)
            OpenHelpMenuItem.Visible = (Len(Me.HelpURL) > 0)
            If (Len(MyProductName) > 0) Then Text &= " [ " & MyProductName & " ]"
            ' RTFRS is created here and nowhere else, so AddRTFToCache and GetCachedRTF rely on
            ' Load having run.
            RTFRS = New ADODB.Recordset
            RTFRS.Fields.Append("KEY", ADODB.DataTypeEnum.adVarChar, 100, ADODB.FieldAttributeEnum.adFldIsNullable)
            RTFRS.Fields.Append("RTF", ADODB.DataTypeEnum.adLongVarChar, Integer.MaxValue, ADODB.FieldAttributeEnum.adFldIsNullable)
            RTFRS.Open(, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockBatchOptimistic)

            myXML = New MC40XML
            Me.VL2.Text = oVendor.VendorName
            Me.VL4.Text = oVendor.VendorVersion
            ' Tab index 2 is the message tab. ToolStripCMB1_SelectedIndexChanged adds TabPage3
            ' back when a message is first picked.
            If (IsMessageReport = False) Then
                With TabControl1
                    .TabPages.Remove(.TabPages.Item(2))
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RTF1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs)
        Try
            Process.Start(e.LinkText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SPC1_Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SPC1.Panel1.Paint
        Exit Sub
    End Sub

    ''' <summary>
    ''' Centers RTF1 under the toolstrip in panel 2 at a width of at most 736. Panel width 1000
    ''' gives width 736 and Left 500-368=132. Panel width 500 gives width 480 and Left 250-240=10.
    ''' Panel width 300 is not over 368, so the box fills it with Left 1 and width 298.
    ''' </summary>
    Private Sub ResizeRTF()
        Try
            Const nMaxWidth As Long = 736
            Dim nWidth As Long
            With SPC1.Panel2
                ToolStrip1.Top = 3
                RTF1.Top = ToolStrip1.Top + ToolStrip1.Height + 1
                RTF1.Height = .ClientSize.Height - RTF1.Top - 10
                ' The 368 threshold is half of nMaxWidth.
                If (.ClientSize.Width > 368) Then
                    nWidth = .ClientSize.Width
                    If (nWidth > nMaxWidth) Then
                        nWidth = nMaxWidth
                    Else
                        nWidth = nWidth - 20
                    End If
                    RTF1.Width = CInt(nWidth)
                    RTF1.Left = CInt((.ClientSize.Width / 2) - (nWidth / 2))
                Else
                    RTF1.Left = 1
                    RTF1.Width = .ClientSize.Width - 2
                End If
                ToolStrip1.Left = RTF1.Left
                ToolStrip1.Width = RTF1.Width
                ' Boxes narrower than 600 are shown at 75% zoom, for example the 480 and 298
                ' widths above. Wider boxes are shown at full size.
                If (RTF1.Width < 600) Then
                    RTF1.ZoomFactor = CSng(0.75)
                Else
                    RTF1.ZoomFactor = CSng(1)
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the report box laid out whenever the right-hand panel changes size.
    ''' </summary>
    Private Sub SPC1_Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPC1.Panel2.Resize
        Try
            ResizeRTF()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Routes a Misc tree selection to the matching RTF1 report, passing the node Name as the
    ''' report key and setting RTF1.Tag to it. Prefix names are tested with InStr before the exact
    ''' names in the Select Case. Errors are written into the report box instead of a dialog.
    ''' </summary>
    Private Sub MiscNodeHandler(ByVal nd As System.Windows.Forms.TreeNode)
        Dim strSegmentName As String = ""
        Try
            If (IsLoaded = False) Then Exit Sub
            If (nd Is Nothing) Then Exit Sub
            MouseON()
            Me.RTF1.Tag = nd.Name
            If (nd.Name = "DATATYPES") Then
                MouseON()
                Call RTF1.GenerateHL7DataTypesReport(nd.Name)
                Me.DotheAfterReport()
                MouseOff()
                Exit Sub
            ElseIf (InStr(nd.Name, "RAWDATATYPE.", CompareMethod.Binary) > 0) Then
                MouseON()
                ' Part 1 of the split name is the type code. For "RAWDATATYPE.CE" it is "CE".
                strSegmentName = Split(nd.Name, ".")(1)
                Call RTF1.GenerateHL7DataTypeSummary(strSegmentName, nd.Name)
                Me.DotheAfterReport()
                MouseOff()
                Exit Sub
            ElseIf (InStr(nd.Name, "TABLE.", CompareMethod.Binary) > 0) Then
                MouseON()
                ' The Tag holds the numeric table ID string set by LoadMiscTree. A non-numeric Tag
                ' makes CInt throw into the Catch.
                Call RTF1.GenerateTableReport(CInt(nd.Tag), nd.Name)
                Me.DotheAfterReport()
                MouseOff()

                Me.RTF1.Tag = nd.Name
                Exit Sub
            End If
            ' The fixed names are compared in upper case.
            Select Case nd.Name.ToUpper
                Case "VENDORS"
                    MouseON()
                    Call RTF1.GenerateAllVendorsReport(nd.Name)
                    Me.DotheAfterReport()
                    MouseOff()
                    Me.RTF1.Tag = nd.Name
                Case "VENDORDETAILS"
                    MouseON()
                    Call RTF1.GenerateVendorDetailReport(nd.Name)
                    Me.DotheAfterReport()
                    MouseOff()
                    Me.RTF1.Tag = nd.Name
                ' The table group node has no report of its own, so the box is simply emptied.
                Case "ALLTABLES"
                    Me.RTF1.Text = ""
                    MouseOff()
                Case "TABLEBYNAME"
                    MouseON()
                    Call RTF1.GenerateTablesSummaryByName(nd.Name)
                    Me.DotheAfterReport()
                    MouseOff()
                    Me.RTF1.Tag = nd.Name
                Case "TABLEBYID"
                    MouseON()
                    Call RTF1.GenerateTablesSummaryByTableID(nd.Name)
                    Me.DotheAfterReport()
                    MouseOff()
                    Me.RTF1.Tag = nd.Name
                ' Any other node shows its name as plain text.
                Case Else
                    Me.RTF1.Text = "Node Name: " & nd.Name
                    MouseOff()
            End Select
        Catch ex As Exception
            RTF1.Text = "MisNodeHandler.Exception (" & nd.Name & "): " & ex.Message
            MouseOff()
        End Try
    End Sub

    ''' <summary>
    ''' Handles a vendor tree selection. The first time a SEGMENT node is selected, it fetches the
    ''' segment's blank XML, adds one child per field and renders the report. Later selections
    ''' re-render only when RTF1.Tag holds a different key. Field nodes render their parent
    ''' segment's report.
    ''' </summary>
    Private Sub VendorNodeHandler(ByVal nd As TreeNode)
        Try
            Dim strSegment As String
            Dim strDecompose() As String
            If (InStr(nd.Name, "SEGMENT.", CompareMethod.Binary) > 0) Then
                strDecompose = SafeSplit(nd.Name, ".", -1, CompareMethod.Binary)
                ' The upper-cased name goes to the report, while the original-case strDecompose(1)
                ' is used for BlankSegmentXML and for the child keys.
                strSegment = strDecompose(1).ToUpper
                ' Having no children means the node was never expanded. A segment with no fields
                ' still gets one "No fields" child, so its XML is not fetched a second time.
                If (nd.GetNodeCount(True) = 0) Then
                    Dim strSegmentXML As String
                    MouseON()
                    strSegmentXML = oVendor.BlankSegmentXML(strDecompose(1), True, False)
                    ' The Tag changes from the segment name set in LoadData to the segment's XML.
                    nd.Tag = strSegmentXML
                    Dim xmlf As System.Xml.XmlElement
                    myXML.OpenFromString(strSegmentXML)
                    xmlf = myXML.GetRootElement
                    Dim nFieldCount As Long
                    Dim xmlFieldList As System.Xml.XmlNodeList

                    ' A missing FIELDCOUNT attribute counts as 0 and takes the "No fields" branch.
                    nFieldCount = CLng(myXML.GetAttributeValue(xmlf, "FIELDCOUNT", "0"))
                    If (nFieldCount <= 0) Then
                        nd.ImageKey = "RED"
                        nd.SelectedImageKey = "RED"
                        nd.Nodes.Add(strDecompose(1) & "_FIELD0", "No fields", "RED", "RED")
                    Else
                        ' This text is added only once, because the expansion runs once. For
                        ' example, "PID - Patient Identification" becomes "PID - Patient
                        ' Identification [30] Data Fields".
                        nd.Text = nd.Text & " [" & CStr(nFieldCount) & "] Data Fields"
                        Dim X As Long
                        xmlFieldList = Nothing

                        xmlFieldList = xmlf.ChildNodes
                        For X = 0 To xmlFieldList.Count - 1
                            ' X counts from 0, but the label counts from 1, giving text such as "1
                            ' [Set ID] Type [SI] Maxlen [4]".
                            strSegmentXML = CStr(X + 1) &
                                            " [" & myXML.GetAttributeValue(xmlFieldList(CInt(X)), "DESCRIPTION", "") &
                                            "] Type [" & myXML.GetAttributeValue(xmlFieldList(CInt(X)), "DATATYPE", "") &
                                            "] Maxlen [" & myXML.GetAttributeValue(xmlFieldList(CInt(X)), "FIELDLEN", "") & "]"
                            ' Field nodes are named "<segment>.FIELD.<n>". That name has no
                            ' "SEGMENT." in it, so a selection reaches the ".FIELD." branch below.
                            Dim MyNode = nd.Nodes.Add(strDecompose(1) & ".FIELD." & CStr(X + 1), strSegmentXML, "PLAY", "PLAY")
                            MyNode.Name = strDecompose(1) & ".FIELD." & CStr(X + 1)
                        Next X
                        nd.ImageKey = "GLOBE"
                        nd.SelectedImageKey = "GLOBE"
                        nd.Expand()
                    End If
                    With RTF1
                        If (_ShowSegmentDetails) Then
                            Call DoSegmentDetail(strSegment, nd.Name)
                        Else
                            Call DoSegmentSummary(strSegment, nd.Name)
                        End If
                    End With
                    MouseOff()
                ElseIf (RTF1.Tag <> nd.Name) Then
                    strDecompose = SafeSplit(nd.Name, ".", -1, CompareMethod.Binary)
                    strSegment = strDecompose(1).ToUpper
                    If (_ShowSegmentDetails) Then
                        Call DoSegmentDetail(strSegment, nd.Name)
                    Else
                        Call DoSegmentSummary(strSegment, nd.Name)
                    End If
                End If
            ElseIf (InStr(nd.Name, ".FIELD.", CompareMethod.Binary) > 0) Then
                ' A field uses its parent segment's name. Moving between fields of the same
                ' segment therefore does not re-render.
                With nd.Parent
                    strDecompose = SafeSplit(.Name, ".", -1, CompareMethod.Binary)
                End With
                strSegment = strDecompose(1).ToUpper()
                If (RTF1.Tag <> nd.Parent.Name) Then
                    If (_ShowSegmentDetails) Then
                        Call DoSegmentDetail(strSegment, nd.Parent.Name)
                    Else
                        Call DoSegmentSummary(strSegment, nd.Parent.Name)
                    End If
                End If
            End If
        Catch objException As Exception
            MsgBox(objException.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error: VendorNodeHandler()")
        End Try
    End Sub

    ''' <summary>
    ''' Ignores selections made before the first Activated pass ends and passes the rest to
    ''' VendorNodeHandler.
    ''' </summary>
    Private Sub TVVendor_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVVendor.AfterSelect
        Try
            If (IsLoaded = False) Then Exit Sub
            With e.Node
                Call VendorNodeHandler(e.Node)
            End With
        Catch objException As Exception
            MsgBox(objException.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form's vertical midpoint, Top plus half the Height, rounded by CInt.
    ''' </summary>
    Private Function MidHeight(ByVal frm As System.Windows.Forms.Form) As Integer
        With frm
            Return CInt(.Top + (.Height / 2))
        End With
    End Function

    ''' <summary>
    ''' Returns the form's horizontal midpoint, Left plus half the Width, rounded by CInt.
    ''' </summary>
    Private Function MidWidth(ByVal frm As System.Windows.Forms.Form) As Integer
        With frm
            Return CInt(.Left + (.Width / 2))
        End With
    End Function

    ''' <summary>
    ''' Stores an RTF string under a key in RTFRS. An empty key or an empty RTF is ignored. If the
    ''' key already exists, the first stored RTF is kept. Errors are swallowed.
    ''' </summary>
    Private Sub AddRTFToCache(ByVal strKey As String, ByVal strRTF As String)
        Try
            If (strKey.Length = 0) Then Exit Sub
            If (strRTF.Length = 0) Then Exit Sub
            If (RTFRS.RecordCount > 0) Then
                RTFRS.MoveFirst()
                ' Find searches forward from the current record, so the cursor is first moved to
                ' the start. EOF after Find means the key is absent.
                RTFRS.Find("KEY = " & SQuote(strKey), , )
                If Not (RTFRS.EOF) Then Exit Sub
            End If
            RTFRS.AddNew()
            RTFRS.Fields("KEY").Value = strKey
            RTFRS.Fields("RTF").Value = strRTF
            RTFRS.UpdateBatch()
        Catch objException As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up an RTF string by key in RTFRS. It returns "" when the cache is empty, the key is
    ''' empty, the key is not found or an error occurs.
    ''' </summary>
    Private Function GetCachedRTF(ByVal strKey As String) As String
        Try
            GetCachedRTF = ""
            If (RTFRS.RecordCount = 0) Then Exit Function
            If (strKey.Length = 0) Then Exit Function
            RTFRS.MoveFirst()
            RTFRS.Find("KEY = " & SQuote(strKey), , )
            If Not (RTFRS.EOF) Then
                GetCachedRTF = CStr(RTFRS.Fields("RTF").Value)
            End If
        Catch objException As Exception
            GetCachedRTF = ""
        End Try
    End Function

    Private Sub DoVendorsReport()

    End Sub

    ''' <summary>
    ''' Renders the segment summary under sKey and stores sKey in RTF1.Tag. The zoom is set to 0.5
    ''' first so that the final 0.75 or 1 assignment is always a change after the new content has
    ''' loaded.
    ''' </summary>
    Private Sub DoSegmentSummary(ByVal sSegmentName As String, Optional ByVal sKey As String = "")
        Try
            With RTF1
                Call .GenerateSegmentSummaryReport(sSegmentName, sKey)
                .ZoomFactor = CSng(0.5)
                Application.DoEvents()
                If (RTF1.Width < 600) Then
                    .ZoomFactor = CSng(0.75)
                Else
                    .ZoomFactor = 1
                End If
                RTF1.Refresh()
                RTF1.Tag = sKey
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same zoom sequence as the segment reports after any other report is generated:
    ''' 0.5 first, then 0.75 below width 600 and 1 otherwise.
    ''' </summary>
    Private Sub DotheAfterReport()
        Try
            With RTF1
                .ZoomFactor = CSng(0.5)
                Application.DoEvents()
                If (RTF1.Width < 600) Then
                    .ZoomFactor = CSng(0.75)
                Else
                    .ZoomFactor = 1
                End If
            End With
            RTF1.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renders the segment detail report under sKey plus "+", so "SEGMENT.PID+" and the summary's
    ''' "SEGMENT.PID" are separate report keys. RTF1.Tag still gets sKey without the "+", which
    ''' keeps VendorNodeHandler's comparison working for either mode.
    ''' </summary>
    Private Sub DoSegmentDetail(ByVal sSegmentName As String, Optional ByVal sKey As String = "")
        Try
            With RTF1
                Call .GenerateSegmentDetailReport(sSegmentName, sKey + "+")
                .ZoomFactor = CSng(0.5)
                Application.DoEvents()
                If (RTF1.Width < 600) Then
                    .ZoomFactor = CSng(0.75)
                Else
                    .ZoomFactor = 1
                End If
                RTF1.Refresh()
                RTF1.Tag = sKey
            End With

        Catch objException As Exception
        End Try
    End Sub

    Private Sub TVVendor_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVVendor.NodeMouseClick
    End Sub

    ''' <summary>
    ''' Shows the wait cursor. MouseOff restores the default cursor, and callers pair the two on
    ''' their error paths.
    ''' </summary>
    Private Sub MouseON()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MouseOff()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SPC1_Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SPC1.Panel2.Paint

    End Sub

    ''' <summary>
    ''' Makes TVMisc fill the second tab whenever that tab resizes.
    ''' </summary>
    Private Sub TabPage2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Resize
        Try
            With TabPage2
                TVMisc.Left = 0
                TVMisc.Top = 0
                TVMisc.Width = .ClientSize.Width
                TVMisc.Height = .ClientSize.Height
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps a report key to a title. Prefix tests use InStr = 1, so the key must start with the
    ''' prefix, and they are case-sensitive. The fixed names are compared in upper case. Empty or
    ''' unmatched keys give "HL7 Report".
    ''' </summary>
    Private Function GetReportName(ByVal strTag As String) As String
        Try
            If (Len(strTag) = 0) Then Return "HL7 Report"
            If (strTag.ToUpper = "VENDORDETAILS") Then Return "HL7 Vendor Definition"
            If (strTag.ToUpper = "MESSAGEMANIFEST") Then Return "HL7 Message Manifest"
            If (InStr(strTag, "TABLE.", CompareMethod.Binary) = 1) Then Return "HL7 Table Report"
            If (InStr(strTag, "RAWDATATYPE.", CompareMethod.Binary) = 1) Then Return "HL7 Data Type Details"
            If (InStr(strTag, "DOSEGMENT.", CompareMethod.Binary) = 1) Then Return "HL7 Message Segment Report (Data Only)"
            If (InStr(strTag, "DETSEGMENT.", CompareMethod.Binary) = 1) Then Return "HL7 Message Segment Report"
            If (InStr(strTag, "DATATYPE.", CompareMethod.Binary) = 1) Then Return "HL7 Data Type Detail Report"
            If (InStr(strTag, "SEGMENT.", CompareMethod.Binary) = 1) Then Return "HL7 Segment Definition"
            If (InStr(strTag, "MSGSEGMENTEXT.", CompareMethod.Binary) = 1) Then Return "Message Segment Report"
            If (InStr(strTag, "MSGSEGMENTDO.", CompareMethod.Binary) = 1) Then Return "Message Segment Report (Data Only)"
            If (UCase(strTag) = "DATATYPES") Then Return "HL7 Data Types"
            If (UCase(strTag) = "MESSAGEDO") Then Return "HL7 Message Report (Data Only)"
            If (UCase(strTag) = "MESSAGEDET") Then Return "HL7 Message Report"
            If (UCase(strTag) = "TABLEBYID") Then Return "HL7 Tables List"
            If (UCase(strTag) = "TABLEBYNAME") Then Return "HL7 Tables List"
            If (UCase(strTag) = "VENDORS") Then Return "Installed Vendor Definitions"


            Return "HL7 Report"
        Catch objException As Exception
            MessageBox.Show(objException.Message, "Error:GetReportName()")
            Return "Managed Code Print Preview"
        End Try
    End Function

    ''' <summary>
    ''' Copies the current RTF into MyRTFBoxEx, sized and placed like RTF1, and opens its print
    ''' preview with this form as owner. Errors are swallowed.
    ''' </summary>
    Private Sub PrintTheReport()
        Try
            With MyRTFBoxEx
                .Clear()
                .Top = RTF1.Top
                .Left = RTF1.Left
                .Width = RTF1.Width
                .Height = RTF1.Height
                .Rtf = RTF1.Rtf
                .Refresh()
                '---------------------------------
                .PreviewDialogBox(Me)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnPrint1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Call PrintTheReport()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Re-renders for the newly selected tab from that tab's selected node. Nothing happens before
    ''' IsLoaded is set.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        '-------------------------------------------
        ' when the tab changes so should out report
        '-------------------------------------------
        Dim msgRounRound As String
        Try
            If (Not (IsLoaded)) Then Exit Sub
            ResizeRTF()
            Select Case TabControl1.SelectedIndex
                Case 0
                    With TVVendor
                        If (.SelectedNode Is Nothing) Then
                        Else
                            VendorNodeHandler(.SelectedNode)
                        End If
                    End With
                Case 1
                    With TVMisc
                        ' The Misc tree is built on the first visit to this tab and again after
                        ' LoadData empties it.
                        If (.Nodes.Count = 0) Then Call LoadMiscTree()
                        If (.SelectedNode Is Nothing) Then
                        Else
                            MiscNodeHandler(.SelectedNode)
                        End If
                    End With
                    '-----------------------------------------------------
                    ' HL7 Message Tab
                    '-----------------------------------------------------
                Case 2
                    With TVHL7Message
                        If (.SelectedNode Is Nothing) Then
                        Else
                            ' The message tab shows the report RTF1 has cached under the selected
                            ' node's name. An empty result means nothing is cached for that node,
                            ' so a prompt is shown instead.
                            msgRounRound = RTF1.RetrieveReportFromCache(.SelectedNode.Name)
                            If (Len(msgRounRound) > 0) Then
                                RTF1.Rtf = msgRounRound
                                DotheAfterReport()
                            Else
                                RTF1.Text = "Select a report option from the message tree"
                                DotheAfterReport()
                            End If
                        End If
                    End With
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub CloseWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseWindowToolStripMenuItem.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fits the split container to the client area below the main menu, leaving a 1-pixel gap.
    ''' </summary>
    Private Sub SizeSPC1()
        Try
            With SPC1
                .Top = CInt(Me.mainMenu.Height) + 1
                .Left = 0
                .Width = Me.ClientSize.Width
                .Height = Me.ClientSize.Height - .Top
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmReports_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            SizeSPC1()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            PrintTheReport()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TVMisc_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVMisc.AfterSelect
        Try
            If (IsLoaded = False) Then Exit Sub
            Me.MiscNodeHandler(e.Node)
        Catch ex As Exception
            RTF1.Text = "Unexpected Exception!: " & ex.Message
            MouseOff()
        End Try
    End Sub

    ''' <summary>
    ''' Toggles vendor annotations in reports. The cache is cleared and RTF1.Tag reset so that the
    ''' next selection regenerates the report instead of being skipped by the Tag check. The report
    ''' already on screen is not redrawn.
    ''' </summary>
    Private Sub ToolMnuShowAnnotations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMnuShowAnnotations.Click
        Try
            If (ToolMnuShowAnnotations.Checked = True) Then
                ToolMnuShowAnnotations.Checked = False
            Else
                ToolMnuShowAnnotations.Checked = True
            End If
            Me._ShowAnnotations = ToolMnuShowAnnotations.Checked
            RTF1.ClearCachedReports()
            RTF1.IncludeVendorAnnotations = _ShowAnnotations
            RTF1.Tag = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles vendor instructions in the same way: the cache is cleared and the Tag reset, so the
    ''' change shows on the next selection.
    ''' </summary>
    Private Sub ToolMnuShowInstructions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMnuShowInstructions.Click
        Try
            With ToolMnuShowInstructions
                If (.Checked = True) Then
                    .Checked = False
                Else
                    .Checked = True
                End If
                RTF1.ClearCachedReports()
                RTF1.IncludeVendorInstructions = .Checked
                RTF1.Tag = ""
                Me._ShowInstructions = .Checked
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One check item drives both the segment detail and vendor detail flags. Clearing the cache
    ''' and Tag makes the next segment selection use the new mode.
    ''' </summary>
    Private Sub ToolMnuShowDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMnuShowDetails.Click
        Try
            With ToolMnuShowDetails
                If (.Checked = True) Then
                    .Checked = False
                Else
                    .Checked = True
                End If
                _ShowSegmentDetails = .Checked
                Me._ShowVendorDetails = .Checked
                RTF1.ClearCachedReports()
                RTF1.Tag = ""
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens HelpURL through OpenAnyFileURL, with the wait cursor shown during the call.
    ''' </summary>
    Private Sub OpenHelpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHelpMenuItem.Click
        Try
            MouseON()
            Call OpenAnyFileURL(Me.HelpURL, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub

    Private Sub OpenWebsiteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenWebsiteMenuItem.Click
        Try
            MouseON()
            Call OpenAnyFileURL(Me.Website, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub
#Region "New messages record set processing procedures"

    ''' <summary>
    ''' Checks registration and license, lets the user choose a non-empty file, analyzes it with a
    ''' new analyzer limited to 250 messages, and fills ToolStripCMB1 with one entry per message
    ''' found. Setting the combo's index loads the first message.
    ''' </summary>
    Private Function OpenHL7MessageFile() As Boolean
        Try
            If (oVendor.IsRegistered = False) Then
                MessageBox.Show("Vendor Registration Error!", "Error")
                Return False
            ElseIf (oVendor.LicenseExpired) Then
                MessageBox.Show("Your current evaluation license is expired", "Functionality Limited")
                Return False
            End If

            Dim lngSize As Long
            Dim lngAttributes As Long
            Dim strFilename As String = ""
            With OpenHL7Dialog
                If (.ShowDialog = Windows.Forms.DialogResult.Cancel) Then Return False
                strFilename = .FileName
                If (Not (IsFile(strFilename))) Then Return False
            End With

            lngAttributes = CLng(System.IO.File.GetAttributes(strFilename))
            lngSize = FileLen(strFilename)

            ' A zero-byte file is refused before any analyzer is created.
            If (lngSize = 0) Then
                MessageBox.Show("The file contains 0 bytes", "Empty File Selected")
                Return False
            End If
            ' Any previous analyzer is cleared and released before a new one is made, so only one
            ' file's messages are held at a time.
            If (Not (AAAFileAnalyzer Is Nothing)) Then
                Try
                    AAAFileAnalyzer.Clear()
                Catch ex As Exception
                End Try
                AAAFileAnalyzer = Nothing
                System.GC.Collect()
            End If
            AAAFileAnalyzer = oVendor.NewFileAnalyzer
            With ToolStripCMB1
                .Visible = False
                .Items.Clear()
            End With
            With ToolStripPB1
                .Value = 0
                .Visible = True
            End With
            Dim nCount As Integer
            MouseON()
            With AAAFileAnalyzer
                .MaxMessages = 250
                Call .AnalyzeHL7File(strFilename)
                System.Windows.Forms.Application.DoEvents()
                ' Polling with DoEvents keeps the form responsive and lets AnalyzingFile events
                ' move the progress bar until the analyzer finishes.
                While (.IsBusy)
                    System.Windows.Forms.Application.DoEvents()
                End While
                With ToolStripPB1
                    .Value = 0
                    .Visible = False
                End With
                ' The "no messages" notice appears only when the count is 0 and IsError is also
                ' set.
                If (.FileMessageCount = 0 AndAlso .IsError) Then
                    System.Windows.Forms.MessageBox.Show("The selected file contains no detectable HL7 messages", "Analysis Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    MouseOff()
                    Return False
                ElseIf (.FileMessageCount = (.MaxMessages)) Then
                    MouseOff()
                    System.Windows.Forms.MessageBox.Show("For performance purposes the HL7 message file analyzer will only load the first 250 HL7 messages in any given file. The selected file probably contains more than 250 messages but analysis was halted after the 250th message was detected.", "Analysis completed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    MouseON()
                End If
                With ToolStripCMB1
                    ' Labels are numbered from 1. The combo is made visible before SelectedIndex
                    ' is set to 0, so its change handler loads message 1.
                    For nCount = 1 To CInt(AAAFileAnalyzer.FileMessageCount)
                        .Items.Add("Message #" & nCount.ToString)
                    Next nCount
                    .Visible = True
                    .SelectedIndex = 0
                End With
            End With
            MouseOff()
            Return True
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Private Sub OpenHL7MessageMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHL7MessageMenuItem.Click
        Call OpenHL7MessageFile()
    End Sub

    ''' <summary>
    ''' Mirrors the analyzer's percent complete in the progress bar and pumps messages so the bar
    ''' repaints.
    ''' </summary>
    Private Sub AAAFileAnalyzer_AnalyzingFile(ByRef bCancel As Boolean, ByVal nPercentComplete As Long) Handles AAAFileAnalyzer.AnalyzingFile
        Try
            Me.ToolStripPB1.Value = CInt(nPercentComplete)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renders the report for a message tree node. The manifest node uses the whole message.
    ''' Segment nodes use the 1-based index in Tag: names starting with "DE" give the detailed
    ''' report and all others give the data-only report. This handler does not check IsLoaded.
    ''' </summary>
    Private Sub TVHL7Message_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVHL7Message.AfterSelect
        Try
            Dim nd As TreeNode = e.Node
            With nd
                ' The selected node's name is stored in RTF1.Tag before its report is rendered.
                Me.RTF1.Tag = .Name    ' cache the desired report loaded in
                MouseON()
                If (.Name = "MESSAGEMANIFEST") Then
                    Me.RTF1.MessageManifestReport(Me.oHL7Message, .Name)
                Else
                    Dim N As Integer = CInt(e.Node.Tag)
                    Dim oSeg As HL7MessageSegment = Me.oHL7Message.GetSegmentByIDX(CInt(N))
                    If (.Name.Substring(0, 2) = "DE") Then
                        RTF1.MessageSegmentReport(oSeg, .Name)
                    Else
                        RTF1.MessageSegmentReportDataOnly(oSeg, .Name)
                    End If
                End If
                Call Me.DotheAfterReport()
            End With
            MouseOff()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            MouseOff()
        End Try
    End Sub

    ''' <summary>
    ''' Shows RTF1's cache size and the number of cached reports.
    ''' </summary>
    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
        Try
            With RTF1
                MessageBox.Show("Cache Size: " & .CacheSize.ToString & " ReportCount = " & .CachedReportCount.ToString, "RTF Report Cache")
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Call PrintTheReport()
    End Sub

    ''' <summary>
    ''' Copies the current RTF into MyRTFBoxEx and calls its SaveAs. Errors are shown in a message
    ''' box.
    ''' </summary>
    Private Sub SaveTheReport()
        Try
            With MyRTFBoxEx
                .Clear()
                .Top = RTF1.Top
                .Left = RTF1.Left
                .Width = RTF1.Width
                .Height = RTF1.Height
                .Rtf = RTF1.Rtf
                .Refresh()
                '---------------------------------
                Call .SaveAs()
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error:SaveTheReport()")
        End Try
    End Sub
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Call SaveTheReport()
    End Sub

    ''' <summary>
    ''' Copies the whole report to the clipboard, then collapses the selection back to the start.
    ''' </summary>
    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        With Me.RTF1
            Try
                .SelectAll()
                .Copy()     ' using the copy method of the richtext box
                .Select(0, 0)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End With
    End Sub

    Private Sub SaveReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveReportToolStripMenuItem.Click
        Call SaveTheReport()
    End Sub

    ''' <summary>
    ''' Loads the picked message and shows the message tab. Changes made while the combo is hidden,
    ''' such as during Items.Clear, are ignored. The analyzer's messages are numbered from 1, hence
    ''' SelectedIndex + 1. TabPage3 is added only once, and switching to tab 2 then shows the cached
    ''' manifest.
    ''' </summary>
    Private Sub ToolStripCMB1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripCMB1.SelectedIndexChanged
        Try
            If (Not (ToolStripCMB1.Visible)) Then Exit Sub
            If (AAAFileAnalyzer Is Nothing) Then
                MessageBox.Show("File Analyzer object not initialized!", "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim obAN As HL7FileAnalyzer = AAAFileAnalyzer
            Me.MouseON()
            oHL7Message = obAN.GetHL7MessageObject(ToolStripCMB1.SelectedIndex + 1)
            If (Me.IsMessageReport = False) Then
                Me.TabControl1.TabPages.Add(Me.TabPage3)
                Me.IsMessageReport = True
            End If
            'All we need to do here is load the message manifest and title the form as required on the page
            Me.LoadHL7MessageTree(oHL7Message)
            Me.TabControl1.SelectedIndex = 2

            MouseOff()
            obAN = Nothing
        Catch ex As Exception
            MouseOff()
            MessageBox.Show(ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub OpenHL7ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenHL7ToolStripButton.Click
        Call OpenHL7MessageFile()
    End Sub
#End Region

#Region "Text Box Hyper Links"

    ''' <summary>
    ''' Opens a clicked link from the report through OpenAnyFileURL, showing the wait cursor during
    ''' the call.
    ''' </summary>
    Private Sub RTF1_LinkClicked1(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RTF1.LinkClicked
        Try
            MouseON()
            Call OpenAnyFileURL(e.LinkText, "")
            MouseOff()
        Catch ex As Exception
            MouseOff()
        End Try
    End Sub

#End Region

    Private Sub RTF1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTF1.TextChanged

    End Sub
#End Region

End Class
