<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFields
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditFields))
        Me.PanelTopMain = New System.Windows.Forms.Panel()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelTopRight = New System.Windows.Forms.Panel()
        Me.RadioAllowUpdates = New System.Windows.Forms.RadioButton()
        Me.RadioReadOnly = New System.Windows.Forms.RadioButton()
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.btnLoseChanges = New System.Windows.Forms.Button()
        Me.closePanel = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DG1 = New EasyHL7MC40_UI.ZMLDataGridView()
        Me.FIELDNUMBER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REQUIRED = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DESCRIPTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIELDLEN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HL7DATATYPE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TABLEID = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_PROPERTIES = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_DELETE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DEFAULTVALUE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HASCOMPONENTS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RECORD_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VENDOR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VERSION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HL7ITEMNUM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HasNotes = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Notes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAXCOMPONENTS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ITEMGUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelTopMain.SuspendLayout()
        Me.PanelTopRight.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
        Me.closePanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelTopMain
        '
        Me.PanelTopMain.Controls.Add(Me.txtDescription)
        Me.PanelTopMain.Controls.Add(Me.txtVendorName)
        Me.PanelTopMain.Controls.Add(Me.Label8)
        Me.PanelTopMain.Controls.Add(Me.Label5)
        Me.PanelTopMain.Controls.Add(Me.PanelTopRight)
        Me.PanelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopMain.Name = "PanelTopMain"
        Me.PanelTopMain.Size = New System.Drawing.Size(693, 68)
        Me.PanelTopMain.TabIndex = 1
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Blue
        Me.txtDescription.Location = New System.Drawing.Point(83, 35)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(407, 22)
        Me.txtDescription.TabIndex = 19
        Me.txtDescription.TabStop = False
        Me.txtDescription.Text = "<Description>"
        '
        'txtVendorName
        '
        Me.txtVendorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorName.ForeColor = System.Drawing.Color.Blue
        Me.txtVendorName.Location = New System.Drawing.Point(83, 9)
        Me.txtVendorName.Name = "txtVendorName"
        Me.txtVendorName.ReadOnly = True
        Me.txtVendorName.Size = New System.Drawing.Size(407, 22)
        Me.txtVendorName.TabIndex = 18
        Me.txtVendorName.TabStop = False
        Me.txtVendorName.Text = "<Name>"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(5, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Segment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(16, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Vendor"
        '
        'PanelTopRight
        '
        Me.PanelTopRight.Controls.Add(Me.RadioAllowUpdates)
        Me.PanelTopRight.Controls.Add(Me.RadioReadOnly)
        Me.PanelTopRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelTopRight.Location = New System.Drawing.Point(561, 0)
        Me.PanelTopRight.Name = "PanelTopRight"
        Me.PanelTopRight.Size = New System.Drawing.Size(132, 68)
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
        'PanelBottomMain
        '
        Me.PanelBottomMain.Controls.Add(Me.btnLoseChanges)
        Me.PanelBottomMain.Controls.Add(Me.closePanel)
        Me.PanelBottomMain.Controls.Add(Me.BtnSave)
        Me.PanelBottomMain.Controls.Add(Me.Button1)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 400)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(693, 52)
        Me.PanelBottomMain.TabIndex = 2
        '
        'btnLoseChanges
        '
        Me.btnLoseChanges.Image = My.Resources.Resources.warn_16
        Me.btnLoseChanges.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoseChanges.Location = New System.Drawing.Point(297, 16)
        Me.btnLoseChanges.Name = "btnLoseChanges"
        Me.btnLoseChanges.Size = New System.Drawing.Size(136, 32)
        Me.btnLoseChanges.TabIndex = 8
        Me.btnLoseChanges.Text = "Lose Changes"
        Me.btnLoseChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLoseChanges.UseVisualStyleBackColor = True
        Me.btnLoseChanges.Visible = False
        '
        'closePanel
        '
        Me.closePanel.Controls.Add(Me.Button2)
        Me.closePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.closePanel.Location = New System.Drawing.Point(561, 0)
        Me.closePanel.Name = "closePanel"
        Me.closePanel.Size = New System.Drawing.Size(132, 52)
        Me.closePanel.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Image = My.Resources.Resources.exit_16
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(17, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 32)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Close Window"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Image = My.Resources.Resources.save_Global_16
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.Location = New System.Drawing.Point(155, 16)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 32)
        Me.BtnSave.TabIndex = 5
        Me.BtnSave.Text = "Save Changes"
        Me.BtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSave.UseVisualStyleBackColor = True
        Me.BtnSave.Visible = False
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.tick_16
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(12, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 32)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Add Field"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.DG1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 68)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(693, 332)
        Me.Panel1.TabIndex = 3
        '
        'DG1
        '
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToResizeColumns = False
        Me.DG1.AllowUserToResizeRows = False
        Me.DG1.BackgroundColor = System.Drawing.Color.Gray
        Me.DG1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FIELDNUMBER, Me.REQUIRED, Me.DESCRIPTION, Me.FIELDLEN, Me.HL7DATATYPE, Me.TABLEID, Me.BTN_PROPERTIES, Me.BTN_DELETE, Me.DEFAULTVALUE, Me.HASCOMPONENTS, Me.RECORD_ID, Me.VENDOR, Me.VERSION, Me.HL7ITEMNUM, Me.HasNotes, Me.Notes, Me.MAXCOMPONENTS, Me.ITEMGUID})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DG1.IsDirty = False
        Me.DG1.IsError = True
        Me.DG1.LastError = "No vendor is open"
        Me.DG1.Location = New System.Drawing.Point(8, 6)
        Me.DG1.MultiSelect = False
        Me.DG1.MyTableID = EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
        Me.DG1.Name = "DG1"
        Me.DG1.ReadOnly = True
        Me.DG1.RowHeadersWidth = 33
        Me.DG1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG1.Size = New System.Drawing.Size(657, 308)
        Me.DG1.TabIndex = 0
        Me.DG1.VendorPath = ""
        Me.DG1.ZMLKeyField = "ItemGUID"
        '
        'FIELDNUMBER
        '
        Me.FIELDNUMBER.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.FIELDNUMBER.DataPropertyName = "FieldNumber"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FIELDNUMBER.DefaultCellStyle = DataGridViewCellStyle2
        Me.FIELDNUMBER.HeaderText = "Fld#"
        Me.FIELDNUMBER.Name = "FIELDNUMBER"
        Me.FIELDNUMBER.ReadOnly = True
        Me.FIELDNUMBER.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.FIELDNUMBER.ToolTipText = "Field Number"
        Me.FIELDNUMBER.Width = 57
        '
        'REQUIRED
        '
        Me.REQUIRED.DataPropertyName = "Required"
        Me.REQUIRED.FalseValue = "0"
        Me.REQUIRED.HeaderText = "Required"
        Me.REQUIRED.Name = "REQUIRED"
        Me.REQUIRED.ReadOnly = True
        '
        'DESCRIPTION
        '
        Me.DESCRIPTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DESCRIPTION.DataPropertyName = "DESCRIPTION"
        Me.DESCRIPTION.HeaderText = "Description"
        Me.DESCRIPTION.MaxInputLength = 90
        Me.DESCRIPTION.Name = "DESCRIPTION"
        Me.DESCRIPTION.ReadOnly = True
        Me.DESCRIPTION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DESCRIPTION.ToolTipText = "Field Description"
        '
        'FIELDLEN
        '
        Me.FIELDLEN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.FIELDLEN.DataPropertyName = "FIELDLEN"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.FIELDLEN.DefaultCellStyle = DataGridViewCellStyle3
        Me.FIELDLEN.HeaderText = "Size"
        Me.FIELDLEN.Name = "FIELDLEN"
        Me.FIELDLEN.ReadOnly = True
        Me.FIELDLEN.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FIELDLEN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FIELDLEN.ToolTipText = "The maximum length of all components in the field combined"
        Me.FIELDLEN.Width = 37
        '
        'HL7DATATYPE
        '
        Me.HL7DATATYPE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.HL7DATATYPE.DataPropertyName = "HL7DATATYPE"
        Me.HL7DATATYPE.HeaderText = "Type"
        Me.HL7DATATYPE.Name = "HL7DATATYPE"
        Me.HL7DATATYPE.ReadOnly = True
        Me.HL7DATATYPE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.HL7DATATYPE.ToolTipText = "HL7 Data Type"
        Me.HL7DATATYPE.Width = 41
        '
        'TABLEID
        '
        Me.TABLEID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TABLEID.DataPropertyName = "TABLEID"
        Me.TABLEID.HeaderText = "Table"
        Me.TABLEID.Name = "TABLEID"
        Me.TABLEID.ReadOnly = True
        Me.TABLEID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TABLEID.ToolTipText = "HL7 Table ID"
        Me.TABLEID.Width = 45
        '
        'BTN_PROPERTIES
        '
        Me.BTN_PROPERTIES.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BTN_PROPERTIES.FillWeight = 80.0!
        Me.BTN_PROPERTIES.HeaderText = ""
        Me.BTN_PROPERTIES.Name = "BTN_PROPERTIES"
        Me.BTN_PROPERTIES.ReadOnly = True
        Me.BTN_PROPERTIES.Text = "Properties"
        Me.BTN_PROPERTIES.ToolTipText = "View / Edit Extended Field Properties"
        Me.BTN_PROPERTIES.UseColumnTextForButtonValue = True
        Me.BTN_PROPERTIES.Width = 70
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BTN_DELETE.FillWeight = 80.0!
        Me.BTN_DELETE.HeaderText = ""
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.ReadOnly = True
        Me.BTN_DELETE.Text = "Delete"
        Me.BTN_DELETE.ToolTipText = "Delete a field from this segment"
        Me.BTN_DELETE.UseColumnTextForButtonValue = True
        Me.BTN_DELETE.Visible = False
        Me.BTN_DELETE.Width = 70
        '
        'DEFAULTVALUE
        '
        Me.DEFAULTVALUE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DEFAULTVALUE.DataPropertyName = "DEFAULTVALUE"
        Me.DEFAULTVALUE.HeaderText = "Default Value"
        Me.DEFAULTVALUE.MaxInputLength = 256
        Me.DEFAULTVALUE.Name = "DEFAULTVALUE"
        Me.DEFAULTVALUE.ReadOnly = True
        Me.DEFAULTVALUE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.DEFAULTVALUE.Visible = False
        '
        'HASCOMPONENTS
        '
        Me.HASCOMPONENTS.DataPropertyName = "HASCOMPONENTS"
        Me.HASCOMPONENTS.HeaderText = "HASCOMPONENTS"
        Me.HASCOMPONENTS.Name = "HASCOMPONENTS"
        Me.HASCOMPONENTS.ReadOnly = True
        Me.HASCOMPONENTS.Visible = False
        '
        'RECORD_ID
        '
        Me.RECORD_ID.DataPropertyName = "RECORD_ID"
        Me.RECORD_ID.HeaderText = "RECORD_ID"
        Me.RECORD_ID.Name = "RECORD_ID"
        Me.RECORD_ID.ReadOnly = True
        Me.RECORD_ID.Visible = False
        '
        'VENDOR
        '
        Me.VENDOR.DataPropertyName = "VENDOR"
        Me.VENDOR.HeaderText = "VENDOR"
        Me.VENDOR.Name = "VENDOR"
        Me.VENDOR.ReadOnly = True
        Me.VENDOR.Visible = False
        '
        'VERSION
        '
        Me.VERSION.DataPropertyName = "VERSION"
        Me.VERSION.HeaderText = "VERSION"
        Me.VERSION.Name = "VERSION"
        Me.VERSION.ReadOnly = True
        Me.VERSION.Visible = False
        '
        'HL7ITEMNUM
        '
        Me.HL7ITEMNUM.DataPropertyName = "HL7ITEMNUM"
        Me.HL7ITEMNUM.HeaderText = "HL7ITEMNUM"
        Me.HL7ITEMNUM.Name = "HL7ITEMNUM"
        Me.HL7ITEMNUM.ReadOnly = True
        Me.HL7ITEMNUM.Visible = False
        '
        'HasNotes
        '
        Me.HasNotes.DataPropertyName = "HasNotes"
        Me.HasNotes.HeaderText = "HasNotes"
        Me.HasNotes.Name = "HasNotes"
        Me.HasNotes.ReadOnly = True
        Me.HasNotes.Visible = False
        '
        'Notes
        '
        Me.Notes.DataPropertyName = "Notes"
        Me.Notes.HeaderText = "Notes"
        Me.Notes.Name = "Notes"
        Me.Notes.ReadOnly = True
        Me.Notes.Visible = False
        '
        'MAXCOMPONENTS
        '
        Me.MAXCOMPONENTS.DataPropertyName = "MAXCOMPONENTS"
        Me.MAXCOMPONENTS.HeaderText = "MAXCOMPONENTS"
        Me.MAXCOMPONENTS.Name = "MAXCOMPONENTS"
        Me.MAXCOMPONENTS.ReadOnly = True
        Me.MAXCOMPONENTS.Visible = False
        '
        'ITEMGUID
        '
        Me.ITEMGUID.DataPropertyName = "ItemGUID"
        Me.ITEMGUID.HeaderText = "ITEMGUID"
        Me.ITEMGUID.Name = "ITEMGUID"
        Me.ITEMGUID.ReadOnly = True
        Me.ITEMGUID.Visible = False
        '
        'frmEditFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(693, 452)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.PanelTopMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditFields"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "View / Edit Segment Fields"
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelTopMain.PerformLayout()
        Me.PanelTopRight.ResumeLayout(False)
        Me.PanelTopRight.PerformLayout()
        Me.PanelBottomMain.ResumeLayout(False)
        Me.closePanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTopMain As System.Windows.Forms.Panel
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelTopRight As System.Windows.Forms.Panel
    Friend WithEvents RadioAllowUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents RadioReadOnly As System.Windows.Forms.RadioButton
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DG1 As EasyHL7MC40_UI.ZMLDataGridView
    Friend WithEvents closePanel As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents FIELDNUMBER As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents REQUIRED As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DESCRIPTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIELDLEN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HL7DATATYPE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TABLEID As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_PROPERTIES As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_DELETE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DEFAULTVALUE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HASCOMPONENTS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RECORD_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VENDOR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VERSION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HL7ITEMNUM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HasNotes As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Notes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MAXCOMPONENTS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ITEMGUID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
