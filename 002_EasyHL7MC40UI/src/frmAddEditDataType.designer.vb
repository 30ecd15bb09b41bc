<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEditDataType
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddEditDataType))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClone = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.btnLoseChanges = New System.Windows.Forms.Button()
        Me.closePanel = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.DG1 = New EasyHL7MC40_UI.ZMLDataGridView()
        Me.COMPONENT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRIPTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COMPONENTTYPE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_DELETE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ITEMGUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelMiddleMain = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtInstructions = New System.Windows.Forms.TextBox()
        Me.btn_AddComponent = New System.Windows.Forms.Button()
        Me.txtDataType = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBaseType = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDataTypeDescription = New System.Windows.Forms.TextBox()
        Me.PanelTopMain = New System.Windows.Forms.Panel()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
        Me.closePanel.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMiddleMain.SuspendLayout()
        Me.PanelTopMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnFile, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(493, 24)
        Me.MenuStrip1.TabIndex = 15
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnFile
        '
        Me.mnFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClone, Me.ToolStripSeparator1, Me.CancelMenuItem1})
        Me.mnFile.Name = "mnFile"
        Me.mnFile.Size = New System.Drawing.Size(37, 20)
        Me.mnFile.Text = "&File"
        '
        'mnuClone
        '
        Me.mnuClone.Image = My.Resources.Resources.copy
        Me.mnuClone.Name = "mnuClone"
        Me.mnuClone.Size = New System.Drawing.Size(216, 22)
        Me.mnuClone.Text = "Clone an existing data type"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(213, 6)
        '
        'CancelMenuItem1
        '
        Me.CancelMenuItem1.Image = My.Resources.Resources.exit_16
        Me.CancelMenuItem1.Name = "CancelMenuItem1"
        Me.CancelMenuItem1.Size = New System.Drawing.Size(216, 22)
        Me.CancelMenuItem1.Text = "Close Window"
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
        'PanelBottomMain
        '
        Me.PanelBottomMain.Controls.Add(Me.btnLoseChanges)
        Me.PanelBottomMain.Controls.Add(Me.closePanel)
        Me.PanelBottomMain.Controls.Add(Me.BtnSave)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 456)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(493, 41)
        Me.PanelBottomMain.TabIndex = 16
        '
        'btnLoseChanges
        '
        Me.btnLoseChanges.Enabled = False
        Me.btnLoseChanges.Image = My.Resources.Resources.warn_16
        Me.btnLoseChanges.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoseChanges.Location = New System.Drawing.Point(151, 5)
        Me.btnLoseChanges.Name = "btnLoseChanges"
        Me.btnLoseChanges.Size = New System.Drawing.Size(136, 32)
        Me.btnLoseChanges.TabIndex = 8
        Me.btnLoseChanges.Text = "Lose Changes"
        Me.btnLoseChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLoseChanges.UseVisualStyleBackColor = True
        '
        'closePanel
        '
        Me.closePanel.Controls.Add(Me.btnClose)
        Me.closePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.closePanel.Location = New System.Drawing.Point(361, 0)
        Me.closePanel.Name = "closePanel"
        Me.closePanel.Size = New System.Drawing.Size(132, 41)
        Me.closePanel.TabIndex = 7
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.exit_16
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.Location = New System.Drawing.Point(17, 7)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 32)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close Window"
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Enabled = False
        Me.BtnSave.Image = My.Resources.Resources.save_Global_16
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.Location = New System.Drawing.Point(9, 5)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 32)
        Me.BtnSave.TabIndex = 5
        Me.BtnSave.Text = "Save Changes"
        Me.BtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.DG1)
        Me.PanelMain.Controls.Add(Me.PanelMiddleMain)
        Me.PanelMain.Controls.Add(Me.PanelTopMain)
        Me.PanelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelMain.Location = New System.Drawing.Point(0, 24)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(493, 432)
        Me.PanelMain.TabIndex = 17
        '
        'DG1
        '
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToResizeColumns = False
        Me.DG1.AllowUserToResizeRows = False
        Me.DG1.BackgroundColor = System.Drawing.Color.Gray
        Me.DG1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COMPONENT, Me.DESCRIPTION, Me.COMPONENTTYPE, Me.BTN_DELETE, Me.ITEMGUID})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DG1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG1.IsDirty = False
        Me.DG1.IsError = False
        Me.DG1.LastError = ""
        Me.DG1.Location = New System.Drawing.Point(0, 243)
        Me.DG1.MultiSelect = False
        Me.DG1.MyTableID = EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersWidth = 33
        Me.DG1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(493, 189)
        Me.DG1.TabIndex = 24
        Me.DG1.VendorPath = ""
        Me.DG1.ZMLKeyField = "ItemGUID"
        '
        'COMPONENT
        '
        Me.COMPONENT.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COMPONENT.DataPropertyName = "COMPONENT"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.COMPONENT.DefaultCellStyle = DataGridViewCellStyle4
        Me.COMPONENT.HeaderText = "C#"
        Me.COMPONENT.Name = "COMPONENT"
        Me.COMPONENT.ReadOnly = True
        Me.COMPONENT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.COMPONENT.ToolTipText = "Component Number"
        Me.COMPONENT.Width = 48
        '
        'DESCRIPTION
        '
        Me.DESCRIPTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DESCRIPTION.DataPropertyName = "DESCRIPTION"
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.DESCRIPTION.DefaultCellStyle = DataGridViewCellStyle1
        Me.DESCRIPTION.HeaderText = "Description"
        Me.DESCRIPTION.MaxInputLength = 90
        Me.DESCRIPTION.Name = "DESCRIPTION"
        Me.DESCRIPTION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DESCRIPTION.ToolTipText = "Field Description"
        '
        'COMPONENTTYPE
        '
        Me.COMPONENTTYPE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COMPONENTTYPE.DataPropertyName = "COMPONENTTYPE"
        Me.COMPONENTTYPE.HeaderText = "Type"
        Me.COMPONENTTYPE.Name = "COMPONENTTYPE"
        Me.COMPONENTTYPE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COMPONENTTYPE.ToolTipText = "HL7 Data Type"
        Me.COMPONENTTYPE.Width = 41
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BTN_DELETE.FillWeight = 80.0!
        Me.BTN_DELETE.HeaderText = ""
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Text = "Delete"
        Me.BTN_DELETE.ToolTipText = "Delete a component from this data type"
        Me.BTN_DELETE.UseColumnTextForButtonValue = True
        Me.BTN_DELETE.Width = 70
        '
        'ITEMGUID
        '
        Me.ITEMGUID.DataPropertyName = "ITEMGUID"
        Me.ITEMGUID.HeaderText = "HL7ITEMNUM"
        Me.ITEMGUID.Name = "ITEMGUID"
        Me.ITEMGUID.ReadOnly = True
        Me.ITEMGUID.Visible = False
        '
        'PanelMiddleMain
        '
        Me.PanelMiddleMain.Controls.Add(Me.Label4)
        Me.PanelMiddleMain.Controls.Add(Me.txtInstructions)
        Me.PanelMiddleMain.Controls.Add(Me.btn_AddComponent)
        Me.PanelMiddleMain.Controls.Add(Me.txtDataType)
        Me.PanelMiddleMain.Controls.Add(Me.Label1)
        Me.PanelMiddleMain.Controls.Add(Me.txtBaseType)
        Me.PanelMiddleMain.Controls.Add(Me.Label2)
        Me.PanelMiddleMain.Controls.Add(Me.Label3)
        Me.PanelMiddleMain.Controls.Add(Me.txtDataTypeDescription)
        Me.PanelMiddleMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMiddleMain.Location = New System.Drawing.Point(0, 65)
        Me.PanelMiddleMain.Name = "PanelMiddleMain"
        Me.PanelMiddleMain.Size = New System.Drawing.Size(493, 178)
        Me.PanelMiddleMain.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.AutoEllipsis = True
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(6, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Instructions"
        '
        'txtInstructions
        '
        Me.txtInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInstructions.ForeColor = System.Drawing.Color.Black
        Me.txtInstructions.Location = New System.Drawing.Point(71, 89)
        Me.txtInstructions.MaxLength = 1000
        Me.txtInstructions.Multiline = True
        Me.txtInstructions.Name = "txtInstructions"
        Me.txtInstructions.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInstructions.Size = New System.Drawing.Size(397, 57)
        Me.txtInstructions.TabIndex = 3
        '
        'btn_AddComponent
        '
        Me.btn_AddComponent.Image = My.Resources.Resources.add_16
        Me.btn_AddComponent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_AddComponent.Location = New System.Drawing.Point(5, 152)
        Me.btn_AddComponent.Name = "btn_AddComponent"
        Me.btn_AddComponent.Size = New System.Drawing.Size(125, 26)
        Me.btn_AddComponent.TabIndex = 24
        Me.btn_AddComponent.TabStop = False
        Me.btn_AddComponent.Text = "Add Component"
        Me.btn_AddComponent.UseVisualStyleBackColor = True
        '
        'txtDataType
        '
        Me.txtDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataType.ForeColor = System.Drawing.Color.Black
        Me.txtDataType.Location = New System.Drawing.Point(71, 3)
        Me.txtDataType.MaxLength = 6
        Me.txtDataType.Name = "txtDataType"
        Me.txtDataType.Size = New System.Drawing.Size(61, 20)
        Me.txtDataType.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(6, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Data Type"
        '
        'txtBaseType
        '
        Me.txtBaseType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBaseType.ForeColor = System.Drawing.Color.Black
        Me.txtBaseType.Location = New System.Drawing.Point(71, 61)
        Me.txtBaseType.MaxLength = 50
        Me.txtBaseType.Name = "txtBaseType"
        Me.txtBaseType.ReadOnly = True
        Me.txtBaseType.Size = New System.Drawing.Size(336, 20)
        Me.txtBaseType.TabIndex = 23
        Me.txtBaseType.TabStop = False
        Me.txtBaseType.Text = "User Defined"
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(6, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Description"
        '
        'Label3
        '
        Me.Label3.AutoEllipsis = True
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(6, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Category"
        '
        'txtDataTypeDescription
        '
        Me.txtDataTypeDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataTypeDescription.ForeColor = System.Drawing.Color.Black
        Me.txtDataTypeDescription.Location = New System.Drawing.Point(71, 33)
        Me.txtDataTypeDescription.MaxLength = 75
        Me.txtDataTypeDescription.Name = "txtDataTypeDescription"
        Me.txtDataTypeDescription.Size = New System.Drawing.Size(336, 20)
        Me.txtDataTypeDescription.TabIndex = 2
        '
        'PanelTopMain
        '
        Me.PanelTopMain.Controls.Add(Me.txtDescription)
        Me.PanelTopMain.Controls.Add(Me.txtVendorName)
        Me.PanelTopMain.Controls.Add(Me.Label8)
        Me.PanelTopMain.Controls.Add(Me.Label5)
        Me.PanelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopMain.Name = "PanelTopMain"
        Me.PanelTopMain.Size = New System.Drawing.Size(493, 65)
        Me.PanelTopMain.TabIndex = 3
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Blue
        Me.txtDescription.Location = New System.Drawing.Point(59, 35)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(422, 20)
        Me.txtDescription.TabIndex = 19
        Me.txtDescription.TabStop = False
        Me.txtDescription.Text = "<Description>"
        '
        'txtVendorName
        '
        Me.txtVendorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorName.ForeColor = System.Drawing.Color.Blue
        Me.txtVendorName.Location = New System.Drawing.Point(59, 9)
        Me.txtVendorName.Name = "txtVendorName"
        Me.txtVendorName.ReadOnly = True
        Me.txtVendorName.Size = New System.Drawing.Size(422, 20)
        Me.txtVendorName.TabIndex = 18
        Me.txtVendorName.TabStop = False
        Me.txtVendorName.Text = "<Name>"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(9, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Version"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(10, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Vendor"
        '
        'frmAddEditDataType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(493, 497)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddEditDataType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Data Type"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PanelBottomMain.ResumeLayout(False)
        Me.closePanel.ResumeLayout(False)
        Me.PanelMain.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMiddleMain.ResumeLayout(False)
        Me.PanelMiddleMain.PerformLayout()
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelTopMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents closePanel As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents PanelTopMain As System.Windows.Forms.Panel
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDataTypeDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataType As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseType As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mnuClone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DG1 As EasyHL7MC40_UI.ZMLDataGridView
    Friend WithEvents PanelMiddleMain As System.Windows.Forms.Panel
    Friend WithEvents btn_AddComponent As System.Windows.Forms.Button
    Friend WithEvents COMPONENT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRIPTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COMPONENTTYPE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_DELETE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ITEMGUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInstructions As System.Windows.Forms.TextBox
End Class
