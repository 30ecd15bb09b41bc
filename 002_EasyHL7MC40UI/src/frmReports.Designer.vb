<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReports
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReports))
        Me.SPC1 = New System.Windows.Forms.SplitContainer()
        Me.VL4 = New System.Windows.Forms.Label()
        Me.VL3 = New System.Windows.Forms.Label()
        Me.VL2 = New System.Windows.Forms.Label()
        Me.VL1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TVVendor = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TVMisc = New System.Windows.Forms.TreeView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TVHL7Message = New System.Windows.Forms.TreeView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OpenHL7ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripCMB1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripPB1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MyRTFBoxEx = New EasyHL7MC40_UI.myRichTextBoxEx()
        Me.RTF1 = New EasyHL7MC40_UI.EasyHL7RichTextBox()
        Me.mainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHL7MessageMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMnuShowAnnotations = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMnuShowInstructions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMnuShowDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenWebsiteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHL7Dialog = New System.Windows.Forms.OpenFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripLabelVP = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.SPC1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPC1.Panel1.SuspendLayout()
        Me.SPC1.Panel2.SuspendLayout()
        Me.SPC1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.mainMenu.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SPC1
        '
        Me.SPC1.BackColor = System.Drawing.Color.Maroon
        Me.SPC1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SPC1.Location = New System.Drawing.Point(0, 27)
        Me.SPC1.Name = "SPC1"
        '
        'SPC1.Panel1
        '
        Me.SPC1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SPC1.Panel1.Controls.Add(Me.VL4)
        Me.SPC1.Panel1.Controls.Add(Me.VL3)
        Me.SPC1.Panel1.Controls.Add(Me.VL2)
        Me.SPC1.Panel1.Controls.Add(Me.VL1)
        Me.SPC1.Panel1.Controls.Add(Me.TabControl1)
        '
        'SPC1.Panel2
        '
        Me.SPC1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SPC1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SPC1.Panel2.Controls.Add(Me.MyRTFBoxEx)
        Me.SPC1.Panel2.Controls.Add(Me.RTF1)
        Me.SPC1.Panel2.ForeColor = System.Drawing.Color.Black
        Me.SPC1.Size = New System.Drawing.Size(728, 422)
        Me.SPC1.SplitterDistance = 274
        Me.SPC1.TabIndex = 0
        '
        'VL4
        '
        Me.VL4.AutoSize = True
        Me.VL4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VL4.ForeColor = System.Drawing.Color.Black
        Me.VL4.Location = New System.Drawing.Point(61, 31)
        Me.VL4.Margin = New System.Windows.Forms.Padding(0)
        Me.VL4.Name = "VL4"
        Me.VL4.Size = New System.Drawing.Size(23, 13)
        Me.VL4.TabIndex = 4
        Me.VL4.Text = "2.3"
        '
        'VL3
        '
        Me.VL3.AutoSize = True
        Me.VL3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VL3.ForeColor = System.Drawing.Color.Black
        Me.VL3.Location = New System.Drawing.Point(9, 31)
        Me.VL3.Margin = New System.Windows.Forms.Padding(0)
        Me.VL3.Name = "VL3"
        Me.VL3.Size = New System.Drawing.Size(52, 13)
        Me.VL3.TabIndex = 3
        Me.VL3.Text = "Version:"
        '
        'VL2
        '
        Me.VL2.AutoSize = True
        Me.VL2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VL2.ForeColor = System.Drawing.Color.Black
        Me.VL2.Location = New System.Drawing.Point(56, 9)
        Me.VL2.Margin = New System.Windows.Forms.Padding(0)
        Me.VL2.Name = "VL2"
        Me.VL2.Size = New System.Drawing.Size(84, 13)
        Me.VL2.TabIndex = 2
        Me.VL2.Text = "<VendorName>"
        '
        'VL1
        '
        Me.VL1.AutoSize = True
        Me.VL1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VL1.ForeColor = System.Drawing.Color.Black
        Me.VL1.Location = New System.Drawing.Point(6, 9)
        Me.VL1.Margin = New System.Windows.Forms.Padding(0)
        Me.VL1.Name = "VL1"
        Me.VL1.Size = New System.Drawing.Size(53, 13)
        Me.VL1.TabIndex = 1
        Me.VL1.Text = "Vendor: "
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(3, 72)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(238, 350)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TVVendor)
        Me.TabPage1.ForeColor = System.Drawing.Color.Black
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(230, 324)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Definition"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TVVendor
        '
        Me.TVVendor.HideSelection = False
        Me.TVVendor.ImageIndex = 5
        Me.TVVendor.ImageList = Me.ImageList1
        Me.TVVendor.Location = New System.Drawing.Point(2, 3)
        Me.TVVendor.Name = "TVVendor"
        Me.TVVendor.SelectedImageIndex = 0
        Me.TVVendor.Size = New System.Drawing.Size(199, 306)
        Me.TVVendor.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.Add("REDLOGO", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("BLUELOGO", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("BROWNLOGO", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("GREENPLUS", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("GLOBE", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("GREEN", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("RED", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("BLUE", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        Me.ImageList1.Images.Add("PLAY", Global.EasyHL7MC40_UI.My.Resources.Resources.tick_16)
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TVMisc)
        Me.TabPage2.ForeColor = System.Drawing.Color.Black
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(230, 324)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Miscellaneous"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TVMisc
        '
        Me.TVMisc.HideSelection = False
        Me.TVMisc.ImageIndex = 3
        Me.TVMisc.ImageList = Me.ImageList1
        Me.TVMisc.Location = New System.Drawing.Point(16, 9)
        Me.TVMisc.Name = "TVMisc"
        Me.TVMisc.SelectedImageIndex = 0
        Me.TVMisc.Size = New System.Drawing.Size(199, 306)
        Me.TVMisc.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TVHL7Message)
        Me.TabPage3.ForeColor = System.Drawing.Color.Black
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(230, 324)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Message Data"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TVHL7Message
        '
        Me.TVHL7Message.HideSelection = False
        Me.TVHL7Message.ImageIndex = 3
        Me.TVHL7Message.ImageList = Me.ImageList1
        Me.TVHL7Message.Location = New System.Drawing.Point(18, 26)
        Me.TVHL7Message.Name = "TVHL7Message"
        Me.TVHL7Message.SelectedImageIndex = 0
        Me.TVHL7Message.Size = New System.Drawing.Size(199, 139)
        Me.TVHL7Message.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenHL7ToolStripButton, Me.ToolStripSeparator3, Me.SaveToolStripButton, Me.ToolStripSeparator2, Me.PrintToolStripButton, Me.toolStripSeparator, Me.CopyToolStripButton, Me.ToolStripSeparator5, Me.ToolStripCMB1, Me.ToolStripPB1})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 44)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(425, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenHL7ToolStripButton
        '
        Me.OpenHL7ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenHL7ToolStripButton.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.openHS
        Me.OpenHL7ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenHL7ToolStripButton.Name = "OpenHL7ToolStripButton"
        Me.OpenHL7ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenHL7ToolStripButton.Text = "Open"
        Me.OpenHL7ToolStripButton.ToolTipText = "Open an HL7 Message File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        Me.SaveToolStripButton.ToolTipText = "Save to disk"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        Me.PrintToolStripButton.ToolTipText = "Print Preview"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        Me.CopyToolStripButton.ToolTipText = "Copy to the Clipboard"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripCMB1
        '
        Me.ToolStripCMB1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripCMB1.Name = "ToolStripCMB1"
        Me.ToolStripCMB1.Size = New System.Drawing.Size(121, 25)
        Me.ToolStripCMB1.Visible = False
        '
        'ToolStripPB1
        '
        Me.ToolStripPB1.Name = "ToolStripPB1"
        Me.ToolStripPB1.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripPB1.Visible = False
        '
        'MyRTFBoxEx
        '
        Me.MyRTFBoxEx.Filename = Nothing
        Me.MyRTFBoxEx.Location = New System.Drawing.Point(40, 250)
        Me.MyRTFBoxEx.Name = "MyRTFBoxEx"
        Me.MyRTFBoxEx.savedRTF = Nothing
        Me.MyRTFBoxEx.Size = New System.Drawing.Size(304, 94)
        Me.MyRTFBoxEx.TabIndex = 4
        Me.MyRTFBoxEx.TabStop = False
        Me.MyRTFBoxEx.Text = ""
        Me.MyRTFBoxEx.Visible = False
        '
        'RTF1
        '
        Me.RTF1.AboutString = ""
        Me.RTF1.BackColor = System.Drawing.Color.White
        Me.RTF1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTF1.EasyHL7Vendor = Nothing
        Me.RTF1.ForeColor = System.Drawing.Color.Black
        Me.RTF1.HelpURL = ""
        Me.RTF1.IncludeHelpURLInReports = True
        Me.RTF1.IncludeProductNameInReports = True
        Me.RTF1.IncludeVendorAnnotations = True
        Me.RTF1.IncludeVendorInstructions = False
        Me.RTF1.IncludeWebsiteInReports = True
        Me.RTF1.Location = New System.Drawing.Point(3, 109)
        Me.RTF1.MaxHl7FieldRawSize = 512
        Me.RTF1.MaxHl7SegmentRawSize = 512
        Me.RTF1.MyProductName = ""
        Me.RTF1.Name = "RTF1"
        Me.RTF1.ReadOnly = True
        Me.RTF1.ShowSelectionMargin = True
        Me.RTF1.Size = New System.Drawing.Size(368, 92)
        Me.RTF1.TabIndex = 3
        Me.RTF1.TabStop = False
        Me.RTF1.Text = "The Report Goes Here. Visit http://www.hl7tools.example for more info!"
        Me.RTF1.Website = ""
        '
        'mainMenu
        '
        Me.mainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnFile, Me.ReportOptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mainMenu.Location = New System.Drawing.Point(0, 0)
        Me.mainMenu.Name = "mainMenu"
        Me.mainMenu.Size = New System.Drawing.Size(740, 24)
        Me.mainMenu.TabIndex = 1
        Me.mainMenu.Text = "MenuStrip1"
        '
        'mnFile
        '
        Me.mnFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenHL7MessageMenuItem, Me.ToolStripSeparator1, Me.SaveReportToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem1, Me.CloseWindowToolStripMenuItem})
        Me.mnFile.Name = "mnFile"
        Me.mnFile.Size = New System.Drawing.Size(37, 20)
        Me.mnFile.Text = "&File"
        '
        'OpenHL7MessageMenuItem
        '
        Me.OpenHL7MessageMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.openHS
        Me.OpenHL7MessageMenuItem.Name = "OpenHL7MessageMenuItem"
        Me.OpenHL7MessageMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.OpenHL7MessageMenuItem.Text = "&Open HL7 Message File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(194, 6)
        '
        'SaveReportToolStripMenuItem
        '
        Me.SaveReportToolStripMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.save_Global_16
        Me.SaveReportToolStripMenuItem.Name = "SaveReportToolStripMenuItem"
        Me.SaveReportToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.SaveReportToolStripMenuItem.Text = "&Save Report"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(194, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.PrintHS
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(194, 6)
        '
        'CloseWindowToolStripMenuItem
        '
        Me.CloseWindowToolStripMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.exit_16
        Me.CloseWindowToolStripMenuItem.Name = "CloseWindowToolStripMenuItem"
        Me.CloseWindowToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.CloseWindowToolStripMenuItem.Text = "&Close Window"
        '
        'ReportOptionsToolStripMenuItem
        '
        Me.ReportOptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolMnuShowAnnotations, Me.ToolMnuShowInstructions, Me.ToolMnuShowDetails, Me.TestToolStripMenuItem})
        Me.ReportOptionsToolStripMenuItem.Name = "ReportOptionsToolStripMenuItem"
        Me.ReportOptionsToolStripMenuItem.Size = New System.Drawing.Size(99, 20)
        Me.ReportOptionsToolStripMenuItem.Text = "&Report Options"
        '
        'ToolMnuShowAnnotations
        '
        Me.ToolMnuShowAnnotations.Checked = True
        Me.ToolMnuShowAnnotations.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolMnuShowAnnotations.Name = "ToolMnuShowAnnotations"
        Me.ToolMnuShowAnnotations.Size = New System.Drawing.Size(192, 22)
        Me.ToolMnuShowAnnotations.Text = "Show Annotations"
        '
        'ToolMnuShowInstructions
        '
        Me.ToolMnuShowInstructions.Name = "ToolMnuShowInstructions"
        Me.ToolMnuShowInstructions.Size = New System.Drawing.Size(192, 22)
        Me.ToolMnuShowInstructions.Text = "Show Instructions"
        '
        'ToolMnuShowDetails
        '
        Me.ToolMnuShowDetails.Checked = True
        Me.ToolMnuShowDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolMnuShowDetails.Name = "ToolMnuShowDetails"
        Me.ToolMnuShowDetails.Size = New System.Drawing.Size(192, 22)
        Me.ToolMnuShowDetails.Text = "Show Extended Details"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.TestToolStripMenuItem.Text = "Test"
        Me.TestToolStripMenuItem.Visible = False
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenHelpMenuItem, Me.OpenWebsiteMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'OpenHelpMenuItem
        '
        Me.OpenHelpMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.Help
        Me.OpenHelpMenuItem.Name = "OpenHelpMenuItem"
        Me.OpenHelpMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OpenHelpMenuItem.Text = "Open Help"
        '
        'OpenWebsiteMenuItem
        '
        Me.OpenWebsiteMenuItem.Image = Global.EasyHL7MC40_UI.My.Resources.Resources.ie7
        Me.OpenWebsiteMenuItem.Name = "OpenWebsiteMenuItem"
        Me.OpenWebsiteMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.OpenWebsiteMenuItem.Text = "Visit our Website"
        '
        'OpenHL7Dialog
        '
        Me.OpenHL7Dialog.Filter = "HL7 Data Files (*.hl7)|*.hl7|HL7 Data files (*.txt)|*.txt|HL7 Data Files (*.*)|*." & _
            "*"
        Me.OpenHL7Dialog.Title = "Open a file containing HL7 Messages"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripLabelVP})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 494)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(740, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(79, 17)
        Me.ToolStripStatusLabel1.Text = "Vendor Path:"
        '
        'ToolStripLabelVP
        '
        Me.ToolStripLabelVP.AutoSize = False
        Me.ToolStripLabelVP.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabelVP.Name = "ToolStripLabelVP"
        Me.ToolStripLabelVP.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripLabelVP.Size = New System.Drawing.Size(646, 17)
        Me.ToolStripLabelVP.Spring = True
        Me.ToolStripLabelVP.Text = "<Vendor Path>"
        Me.ToolStripLabelVP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(740, 516)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mainMenu)
        Me.Controls.Add(Me.SPC1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mainMenu
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "frmReports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HL7 Definition Report"
        Me.SPC1.Panel1.ResumeLayout(False)
        Me.SPC1.Panel1.PerformLayout()
        Me.SPC1.Panel2.ResumeLayout(False)
        CType(Me.SPC1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPC1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mainMenu.ResumeLayout(False)
        Me.mainMenu.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SPC1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TVVendor As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TVMisc As System.Windows.Forms.TreeView
    Friend WithEvents VL1 As System.Windows.Forms.Label
    Friend WithEvents VL4 As System.Windows.Forms.Label
    Friend WithEvents VL3 As System.Windows.Forms.Label
    Friend WithEvents VL2 As System.Windows.Forms.Label
    Friend WithEvents mainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RTF1 As EasyHL7RichTextBox
    Friend WithEvents ReportOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMnuShowAnnotations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMnuShowInstructions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMnuShowDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHelpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenWebsiteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHL7Dialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenHL7MessageMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TVHL7Message As System.Windows.Forms.TreeView
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyRTFBoxEx As myRichTextBoxEx
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenHL7ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripCMB1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripPB1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripLabelVP As System.Windows.Forms.ToolStripStatusLabel
End Class
