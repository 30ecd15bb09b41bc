<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendorProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendorProperties))
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.btnLoseChanges = New System.Windows.Forms.Button()
        Me.closePanel = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.PanelTopMain = New System.Windows.Forms.Panel()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelTopRight = New System.Windows.Forms.Panel()
        Me.RadioAllowUpdates = New System.Windows.Forms.RadioButton()
        Me.RadioReadOnly = New System.Windows.Forms.RadioButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMnuSegments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolMnuTestingCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageProperties = New System.Windows.Forms.TabPage()
        Me.txtEOM = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txtBOM = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtSegmentDelim = New System.Windows.Forms.TextBox()
        Me.btnSegment = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtEncoding5 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnSetEncoding = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEncoding4 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEncoding3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEncoding2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEncoding1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPageAnnotations = New System.Windows.Forms.TabPage()
        Me.PanelRTF = New System.Windows.Forms.Panel()
        Me.RTFAnnotations = New EasyHL7MC40_UI.myRichTextBoxEx()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ExportFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelBottomMain.SuspendLayout()
        Me.closePanel.SuspendLayout()
        Me.PanelTopMain.SuspendLayout()
        Me.PanelTopRight.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageProperties.SuspendLayout()
        Me.TabPageAnnotations.SuspendLayout()
        Me.PanelRTF.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelBottomMain
        '
        Me.PanelBottomMain.BackColor = System.Drawing.SystemColors.Control
        Me.PanelBottomMain.Controls.Add(Me.btnLoseChanges)
        Me.PanelBottomMain.Controls.Add(Me.closePanel)
        Me.PanelBottomMain.Controls.Add(Me.BtnSave)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 406)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(591, 44)
        Me.PanelBottomMain.TabIndex = 3
        '
        'btnLoseChanges
        '
        Me.btnLoseChanges.Enabled = False
        Me.btnLoseChanges.Image = My.Resources.Resources.warn_16
        Me.btnLoseChanges.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoseChanges.Location = New System.Drawing.Point(154, 7)
        Me.btnLoseChanges.Name = "btnLoseChanges"
        Me.btnLoseChanges.Size = New System.Drawing.Size(135, 32)
        Me.btnLoseChanges.TabIndex = 8
        Me.btnLoseChanges.Text = "Lose Changes"
        Me.btnLoseChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLoseChanges.UseVisualStyleBackColor = True
        '
        'closePanel
        '
        Me.closePanel.Controls.Add(Me.Button2)
        Me.closePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.closePanel.Location = New System.Drawing.Point(459, 0)
        Me.closePanel.Name = "closePanel"
        Me.closePanel.Size = New System.Drawing.Size(132, 44)
        Me.closePanel.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.exit_16
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(8, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 32)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Close Window"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Enabled = False
        Me.BtnSave.Image = My.Resources.Resources.save_Global_16
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.Location = New System.Drawing.Point(12, 7)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(135, 32)
        Me.BtnSave.TabIndex = 5
        Me.BtnSave.Text = "Save Changes"
        Me.BtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'PanelTopMain
        '
        Me.PanelTopMain.BackColor = System.Drawing.SystemColors.Control
        Me.PanelTopMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelTopMain.Controls.Add(Me.txtVersion)
        Me.PanelTopMain.Controls.Add(Me.txtVendorName)
        Me.PanelTopMain.Controls.Add(Me.Label8)
        Me.PanelTopMain.Controls.Add(Me.Label5)
        Me.PanelTopMain.Controls.Add(Me.PanelTopRight)
        Me.PanelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopMain.Location = New System.Drawing.Point(0, 24)
        Me.PanelTopMain.Name = "PanelTopMain"
        Me.PanelTopMain.Size = New System.Drawing.Size(591, 68)
        Me.PanelTopMain.TabIndex = 4
        '
        'txtVersion
        '
        Me.txtVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.ForeColor = System.Drawing.Color.Blue
        Me.txtVersion.Location = New System.Drawing.Point(74, 35)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(370, 22)
        Me.txtVersion.TabIndex = 19
        Me.txtVersion.TabStop = False
        Me.txtVersion.Text = "<Description>"
        '
        'txtVendorName
        '
        Me.txtVendorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorName.ForeColor = System.Drawing.Color.Blue
        Me.txtVendorName.Location = New System.Drawing.Point(74, 9)
        Me.txtVendorName.Name = "txtVendorName"
        Me.txtVendorName.ReadOnly = True
        Me.txtVendorName.Size = New System.Drawing.Size(370, 22)
        Me.txtVendorName.TabIndex = 18
        Me.txtVendorName.TabStop = False
        Me.txtVendorName.Text = "<Name>"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(14, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Version"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(16, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Vendor"
        '
        'PanelTopRight
        '
        Me.PanelTopRight.Controls.Add(Me.RadioAllowUpdates)
        Me.PanelTopRight.Controls.Add(Me.RadioReadOnly)
        Me.PanelTopRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelTopRight.Location = New System.Drawing.Point(457, 0)
        Me.PanelTopRight.Name = "PanelTopRight"
        Me.PanelTopRight.Size = New System.Drawing.Size(132, 66)
        Me.PanelTopRight.TabIndex = 0
        '
        'RadioAllowUpdates
        '
        Me.RadioAllowUpdates.AutoSize = True
        Me.RadioAllowUpdates.ForeColor = System.Drawing.Color.Blue
        Me.RadioAllowUpdates.Location = New System.Drawing.Point(11, 35)
        Me.RadioAllowUpdates.Name = "RadioAllowUpdates"
        Me.RadioAllowUpdates.Size = New System.Drawing.Size(93, 17)
        Me.RadioAllowUpdates.TabIndex = 1
        Me.RadioAllowUpdates.Text = "Allow Updates"
        Me.RadioAllowUpdates.UseVisualStyleBackColor = True
        '
        'RadioReadOnly
        '
        Me.RadioReadOnly.AutoSize = True
        Me.RadioReadOnly.Checked = True
        Me.RadioReadOnly.ForeColor = System.Drawing.Color.Blue
        Me.RadioReadOnly.Location = New System.Drawing.Point(11, 12)
        Me.RadioReadOnly.Name = "RadioReadOnly"
        Me.RadioReadOnly.Size = New System.Drawing.Size(75, 17)
        Me.RadioReadOnly.TabIndex = 0
        Me.RadioReadOnly.TabStop = True
        Me.RadioReadOnly.Text = "Read Only"
        Me.RadioReadOnly.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnFile, Me.ToolsToolStripMenuItem, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(591, 24)
        Me.MenuStrip1.TabIndex = 14
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnFile
        '
        Me.mnFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportMenuItem1, Me.ToolStripSeparator5, Me.ReportMenuItem1, Me.ToolStripSeparator2, Me.CancelMenuItem1})
        Me.mnFile.Name = "mnFile"
        Me.mnFile.Size = New System.Drawing.Size(37, 20)
        Me.mnFile.Text = "&File"
        '
        'ExportMenuItem1
        '
        Me.ExportMenuItem1.Image = My.Resources.Resources.SaveAsWebPageHS
        Me.ExportMenuItem1.Name = "ExportMenuItem1"
        Me.ExportMenuItem1.Size = New System.Drawing.Size(202, 22)
        Me.ExportMenuItem1.Text = "&Export Vendor Definition"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(199, 6)
        '
        'ReportMenuItem1
        '
        Me.ReportMenuItem1.Image = My.Resources.Resources.ActualSizeHS
        Me.ReportMenuItem1.Name = "ReportMenuItem1"
        Me.ReportMenuItem1.Size = New System.Drawing.Size(202, 22)
        Me.ReportMenuItem1.Text = "&Reports"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(199, 6)
        '
        'CancelMenuItem1
        '
        Me.CancelMenuItem1.Image = My.Resources.Resources.exit_16
        Me.CancelMenuItem1.Name = "CancelMenuItem1"
        Me.CancelMenuItem1.Size = New System.Drawing.Size(202, 22)
        Me.CancelMenuItem1.Text = "Close Window"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolMnuSegments, Me.ToolStripSeparator6, Me.ToolMnuTestingCode})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.ToolsToolStripMenuItem.Visible = False
        '
        'ToolMnuSegments
        '
        Me.ToolMnuSegments.Image = My.Resources.Resources.Edit_16
        Me.ToolMnuSegments.Name = "ToolMnuSegments"
        Me.ToolMnuSegments.Size = New System.Drawing.Size(209, 22)
        Me.ToolMnuSegments.Text = "View / Edit HL7 Segments"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(206, 6)
        '
        'ToolMnuTestingCode
        '
        Me.ToolMnuTestingCode.Image = My.Resources.Resources.ActualSizeHS
        Me.ToolMnuTestingCode.Name = "ToolMnuTestingCode"
        Me.ToolMnuTestingCode.Size = New System.Drawing.Size(209, 22)
        Me.ToolMnuTestingCode.Text = "Testing Code"
        Me.ToolMnuTestingCode.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenHelpToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'OpenHelpToolStripMenuItem
        '
        Me.OpenHelpToolStripMenuItem.Image = My.Resources.Resources.Help
        Me.OpenHelpToolStripMenuItem.Name = "OpenHelpToolStripMenuItem"
        Me.OpenHelpToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.OpenHelpToolStripMenuItem.Text = "&Open Help"
        '
        'PanelMain
        '
        Me.PanelMain.BackColor = System.Drawing.SystemColors.Control
        Me.PanelMain.Controls.Add(Me.TabControl1)
        Me.PanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMain.Location = New System.Drawing.Point(0, 92)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(591, 314)
        Me.PanelMain.TabIndex = 15
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageProperties)
        Me.TabControl1.Controls.Add(Me.TabPageAnnotations)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(591, 314)
        Me.TabControl1.TabIndex = 23
        '
        'TabPageProperties
        '
        Me.TabPageProperties.Controls.Add(Me.txtEOM)
        Me.TabPageProperties.Controls.Add(Me.Button4)
        Me.TabPageProperties.Controls.Add(Me.txtBOM)
        Me.TabPageProperties.Controls.Add(Me.Button3)
        Me.TabPageProperties.Controls.Add(Me.txtSegmentDelim)
        Me.TabPageProperties.Controls.Add(Me.btnSegment)
        Me.TabPageProperties.Controls.Add(Me.Button1)
        Me.TabPageProperties.Controls.Add(Me.txtEncoding5)
        Me.TabPageProperties.Controls.Add(Me.Label10)
        Me.TabPageProperties.Controls.Add(Me.btnSetEncoding)
        Me.TabPageProperties.Controls.Add(Me.Label9)
        Me.TabPageProperties.Controls.Add(Me.txtEncoding4)
        Me.TabPageProperties.Controls.Add(Me.Label7)
        Me.TabPageProperties.Controls.Add(Me.txtEncoding3)
        Me.TabPageProperties.Controls.Add(Me.Label6)
        Me.TabPageProperties.Controls.Add(Me.txtEncoding2)
        Me.TabPageProperties.Controls.Add(Me.Label4)
        Me.TabPageProperties.Controls.Add(Me.txtEncoding1)
        Me.TabPageProperties.Controls.Add(Me.Label3)
        Me.TabPageProperties.Controls.Add(Me.Label1)
        Me.TabPageProperties.Controls.Add(Me.txtDescription)
        Me.TabPageProperties.Controls.Add(Me.Label2)
        Me.TabPageProperties.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPageProperties.Location = New System.Drawing.Point(4, 22)
        Me.TabPageProperties.Name = "TabPageProperties"
        Me.TabPageProperties.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageProperties.Size = New System.Drawing.Size(583, 288)
        Me.TabPageProperties.TabIndex = 0
        Me.TabPageProperties.Text = "HL7 Vendor Properties"
        Me.ToolTip1.SetToolTip(Me.TabPageProperties, "Vendor extended properties")
        Me.TabPageProperties.UseVisualStyleBackColor = True
        '
        'txtEOM
        '
        Me.txtEOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEOM.ForeColor = System.Drawing.Color.Black
        Me.txtEOM.Location = New System.Drawing.Point(269, 251)
        Me.txtEOM.MaxLength = 50
        Me.txtEOM.Name = "txtEOM"
        Me.txtEOM.ReadOnly = True
        Me.txtEOM.Size = New System.Drawing.Size(204, 20)
        Me.txtEOM.TabIndex = 42
        Me.txtEOM.TabStop = False
        Me.txtEOM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEOM, "the delimiter used for HL7 fields (default is | )")
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(16, 244)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(247, 27)
        Me.Button4.TabIndex = 41
        Me.Button4.TabStop = False
        Me.Button4.Text = "End of Message (EOM) Character(s)"
        Me.ToolTip1.SetToolTip(Me.Button4, "Used to indicate the end of an HL7 message")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'txtBOM
        '
        Me.txtBOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBOM.ForeColor = System.Drawing.Color.Black
        Me.txtBOM.Location = New System.Drawing.Point(269, 185)
        Me.txtBOM.MaxLength = 50
        Me.txtBOM.Name = "txtBOM"
        Me.txtBOM.ReadOnly = True
        Me.txtBOM.Size = New System.Drawing.Size(204, 20)
        Me.txtBOM.TabIndex = 40
        Me.txtBOM.TabStop = False
        Me.txtBOM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtBOM, "the delimiter used for HL7 fields (default is | )")
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(16, 178)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(247, 27)
        Me.Button3.TabIndex = 39
        Me.Button3.TabStop = False
        Me.Button3.Text = "Start of Message (BOM) Character(s)"
        Me.ToolTip1.SetToolTip(Me.Button3, "Used to indicate the beginning of an HL7 message")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtSegmentDelim
        '
        Me.txtSegmentDelim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSegmentDelim.ForeColor = System.Drawing.Color.Black
        Me.txtSegmentDelim.Location = New System.Drawing.Point(269, 218)
        Me.txtSegmentDelim.MaxLength = 50
        Me.txtSegmentDelim.Name = "txtSegmentDelim"
        Me.txtSegmentDelim.ReadOnly = True
        Me.txtSegmentDelim.Size = New System.Drawing.Size(204, 20)
        Me.txtSegmentDelim.TabIndex = 38
        Me.txtSegmentDelim.TabStop = False
        Me.txtSegmentDelim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSegmentDelim, "the delimiter used for HL7 fields (default is | )")
        '
        'btnSegment
        '
        Me.btnSegment.Location = New System.Drawing.Point(16, 211)
        Me.btnSegment.Name = "btnSegment"
        Me.btnSegment.Size = New System.Drawing.Size(247, 27)
        Me.btnSegment.TabIndex = 37
        Me.btnSegment.TabStop = False
        Me.btnSegment.Text = "End of Segment Character(s)"
        Me.ToolTip1.SetToolTip(Me.btnSegment, "Character(s) used to separate HL7 segments")
        Me.btnSegment.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(189, 123)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(284, 27)
        Me.Button1.TabIndex = 36
        Me.Button1.TabStop = False
        Me.Button1.Text = "Set Enveloping Characters to HL7 Standard"
        Me.ToolTip1.SetToolTip(Me.Button1, "reset the enveloping characters to their HL7 default values")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtEncoding5
        '
        Me.txtEncoding5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncoding5.ForeColor = System.Drawing.Color.Black
        Me.txtEncoding5.Location = New System.Drawing.Point(503, 83)
        Me.txtEncoding5.MaxLength = 1
        Me.txtEncoding5.Name = "txtEncoding5"
        Me.txtEncoding5.Size = New System.Drawing.Size(26, 20)
        Me.txtEncoding5.TabIndex = 35
        Me.txtEncoding5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEncoding5, "the delimiter used for HL7 sub-component values")
        '
        'Label10
        '
        Me.Label10.AutoEllipsis = True
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(414, 86)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Sub-Component"
        '
        'btnSetEncoding
        '
        Me.btnSetEncoding.Location = New System.Drawing.Point(189, 50)
        Me.btnSetEncoding.Name = "btnSetEncoding"
        Me.btnSetEncoding.Size = New System.Drawing.Size(284, 27)
        Me.btnSetEncoding.TabIndex = 33
        Me.btnSetEncoding.TabStop = False
        Me.btnSetEncoding.Text = "Set Encoding Characters to HL7 Standard"
        Me.ToolTip1.SetToolTip(Me.btnSetEncoding, "reset the encoding characters to their HL7 default values")
        Me.btnSetEncoding.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoEllipsis = True
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(13, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(170, 15)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "HL7 Message Enveloping"
        '
        'txtEncoding4
        '
        Me.txtEncoding4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncoding4.ForeColor = System.Drawing.Color.Black
        Me.txtEncoding4.Location = New System.Drawing.Point(382, 83)
        Me.txtEncoding4.MaxLength = 1
        Me.txtEncoding4.Name = "txtEncoding4"
        Me.txtEncoding4.Size = New System.Drawing.Size(26, 20)
        Me.txtEncoding4.TabIndex = 31
        Me.txtEncoding4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEncoding4, "the delimiter used to 'Escape' HL7 data")
        '
        'Label7
        '
        Me.Label7.AutoEllipsis = True
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(333, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Escape"
        '
        'txtEncoding3
        '
        Me.txtEncoding3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncoding3.ForeColor = System.Drawing.Color.Black
        Me.txtEncoding3.Location = New System.Drawing.Point(301, 83)
        Me.txtEncoding3.MaxLength = 1
        Me.txtEncoding3.Name = "txtEncoding3"
        Me.txtEncoding3.Size = New System.Drawing.Size(26, 20)
        Me.txtEncoding3.TabIndex = 29
        Me.txtEncoding3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEncoding3, "the delimiter used for HL7 repeating fields")
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(253, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Repeat"
        '
        'txtEncoding2
        '
        Me.txtEncoding2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncoding2.ForeColor = System.Drawing.Color.Black
        Me.txtEncoding2.Location = New System.Drawing.Point(221, 83)
        Me.txtEncoding2.MaxLength = 1
        Me.txtEncoding2.Name = "txtEncoding2"
        Me.txtEncoding2.Size = New System.Drawing.Size(26, 20)
        Me.txtEncoding2.TabIndex = 27
        Me.txtEncoding2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEncoding2, "the delimiter used for HL7 field components")
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(154, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Component"
        '
        'txtEncoding1
        '
        Me.txtEncoding1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEncoding1.ForeColor = System.Drawing.Color.Black
        Me.txtEncoding1.Location = New System.Drawing.Point(122, 83)
        Me.txtEncoding1.MaxLength = 1
        Me.txtEncoding1.Name = "txtEncoding1"
        Me.txtEncoding1.Size = New System.Drawing.Size(26, 20)
        Me.txtEncoding1.TabIndex = 25
        Me.txtEncoding1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtEncoding1, "the delimiter used for HL7 fields (default is | )")
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(35, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Field Separator"
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(11, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 15)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Encoding Characters"
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Black
        Me.txtDescription.Location = New System.Drawing.Point(73, 18)
        Me.txtDescription.MaxLength = 75
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Vendor Description")
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Description"
        '
        'TabPageAnnotations
        '
        Me.TabPageAnnotations.Controls.Add(Me.PanelRTF)
        Me.TabPageAnnotations.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPageAnnotations.ForeColor = System.Drawing.Color.Blue
        Me.TabPageAnnotations.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAnnotations.Name = "TabPageAnnotations"
        Me.TabPageAnnotations.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAnnotations.Size = New System.Drawing.Size(583, 288)
        Me.TabPageAnnotations.TabIndex = 1
        Me.TabPageAnnotations.Text = "Annotations"
        Me.ToolTip1.SetToolTip(Me.TabPageAnnotations, "Enter your own vendor annotations")
        Me.TabPageAnnotations.UseVisualStyleBackColor = True
        '
        'PanelRTF
        '
        Me.PanelRTF.Controls.Add(Me.RTFAnnotations)
        Me.PanelRTF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelRTF.Location = New System.Drawing.Point(3, 3)
        Me.PanelRTF.Name = "PanelRTF"
        Me.PanelRTF.Size = New System.Drawing.Size(577, 282)
        Me.PanelRTF.TabIndex = 0
        '
        'RTFAnnotations
        '
        Me.RTFAnnotations.AcceptsTab = True
        Me.RTFAnnotations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTFAnnotations.Filename = Nothing
        Me.RTFAnnotations.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTFAnnotations.Location = New System.Drawing.Point(0, 0)
        Me.RTFAnnotations.Name = "RTFAnnotations"
        Me.RTFAnnotations.savedRTF = Nothing
        Me.RTFAnnotations.Size = New System.Drawing.Size(577, 282)
        Me.RTFAnnotations.TabIndex = 0
        Me.RTFAnnotations.TabStop = False
        Me.RTFAnnotations.Text = ""
        '
        'ExportFileDialog1
        '
        Me.ExportFileDialog1.DefaultExt = "vDef"
        Me.ExportFileDialog1.Filter = "Vendor Definitions (*.vDef)|*.vDef"
        '
        'frmVendorProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(591, 450)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.PanelTopMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVendorProperties"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Extended HL7 Vendor Definition Properties"
        Me.PanelBottomMain.ResumeLayout(False)
        Me.closePanel.ResumeLayout(False)
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelTopMain.PerformLayout()
        Me.PanelTopRight.ResumeLayout(False)
        Me.PanelTopRight.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PanelMain.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageProperties.ResumeLayout(False)
        Me.TabPageProperties.PerformLayout()
        Me.TabPageAnnotations.ResumeLayout(False)
        Me.PanelRTF.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents closePanel As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents PanelTopMain As System.Windows.Forms.Panel
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelTopRight As System.Windows.Forms.Panel
    Friend WithEvents RadioAllowUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents RadioReadOnly As System.Windows.Forms.RadioButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReportMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMnuSegments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolMnuTestingCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProperties As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAnnotations As System.Windows.Forms.TabPage
    Friend WithEvents txtEncoding1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEncoding4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEncoding3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEncoding2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSetEncoding As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEncoding5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSegment As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtBOM As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtSegmentDelim As System.Windows.Forms.TextBox
    Friend WithEvents txtEOM As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PanelRTF As System.Windows.Forms.Panel
    Friend WithEvents RTFAnnotations As EasyHL7MC40_UI.myRichTextBoxEx
    Friend WithEvents ExportFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
