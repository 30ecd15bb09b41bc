<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditSegments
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditSegments))
        Me.PanelTopMain = New System.Windows.Forms.Panel()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelTopRight = New System.Windows.Forms.Panel()
        Me.RadioAllowUpdates = New System.Windows.Forms.RadioButton()
        Me.RadioReadOnly = New System.Windows.Forms.RadioButton()
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnLoseChanges = New System.Windows.Forms.Button()
        Me.DG1 = New EasyHL7MC40_UI.ZMLDataGridView()
        Me.SEGMENT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRIPTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_ANNOTATE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_EDITFIELDS = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_DELETE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.RECORD_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VENDOR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ITEMGUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VERSION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HASNOTES = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NOTES = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelTopMain.SuspendLayout()
        Me.PanelTopRight.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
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
        Me.PanelTopMain.Size = New System.Drawing.Size(685, 68)
        Me.PanelTopMain.TabIndex = 0
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Blue
        Me.txtDescription.Location = New System.Drawing.Point(112, 35)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(441, 22)
        Me.txtDescription.TabIndex = 19
        Me.txtDescription.TabStop = False
        Me.txtDescription.Text = "<Description>"
        '
        'txtVendorName
        '
        Me.txtVendorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorName.ForeColor = System.Drawing.Color.Blue
        Me.txtVendorName.Location = New System.Drawing.Point(112, 9)
        Me.txtVendorName.Name = "txtVendorName"
        Me.txtVendorName.ReadOnly = True
        Me.txtVendorName.Size = New System.Drawing.Size(441, 22)
        Me.txtVendorName.TabIndex = 18
        Me.txtVendorName.TabStop = False
        Me.txtVendorName.Text = "<Name>"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(19, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Description"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(3, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Vendor Name"
        '
        'PanelTopRight
        '
        Me.PanelTopRight.Controls.Add(Me.RadioAllowUpdates)
        Me.PanelTopRight.Controls.Add(Me.RadioReadOnly)
        Me.PanelTopRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelTopRight.Location = New System.Drawing.Point(553, 0)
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
        Me.PanelBottomMain.Controls.Add(Me.BtnSave)
        Me.PanelBottomMain.Controls.Add(Me.Button1)
        Me.PanelBottomMain.Controls.Add(Me.Button4)
        Me.PanelBottomMain.Controls.Add(Me.Button2)
        Me.PanelBottomMain.Controls.Add(Me.btnLoseChanges)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 455)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(685, 37)
        Me.PanelBottomMain.TabIndex = 1
        '
        'BtnSave
        '
        Me.BtnSave.Image = My.Resources.Resources.save_Global_16
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.Location = New System.Drawing.Point(155, 2)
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
        Me.Button1.Location = New System.Drawing.Point(12, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 32)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Add Segment"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.tick_16
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button4.Location = New System.Drawing.Point(456, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(98, 32)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Ok"
        Me.Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.exit_16
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(579, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(102, 32)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Close Window"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnLoseChanges
        '
        Me.btnLoseChanges.Image = My.Resources.Resources.warn_16
        Me.btnLoseChanges.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoseChanges.Location = New System.Drawing.Point(297, 3)
        Me.btnLoseChanges.Name = "btnLoseChanges"
        Me.btnLoseChanges.Size = New System.Drawing.Size(136, 32)
        Me.btnLoseChanges.TabIndex = 9
        Me.btnLoseChanges.Text = "Lose Changes"
        Me.btnLoseChanges.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLoseChanges.UseVisualStyleBackColor = True
        Me.btnLoseChanges.Visible = False
        '
        'DG1
        '
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToResizeColumns = False
        Me.DG1.AllowUserToResizeRows = False
        Me.DG1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SEGMENT, Me.DESCRIPTION, Me.BTN_ANNOTATE, Me.BTN_EDITFIELDS, Me.BTN_DELETE, Me.RECORD_ID, Me.VENDOR, Me.ITEMGUID, Me.VERSION, Me.HASNOTES, Me.NOTES})
        Me.DG1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG1.IsDirty = False
        Me.DG1.IsError = True
        Me.DG1.LastError = "No vendor is open"
        Me.DG1.Location = New System.Drawing.Point(0, 68)
        Me.DG1.MultiSelect = False
        Me.DG1.MyTableID = EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersWidth = 33
        Me.DG1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DG1.Size = New System.Drawing.Size(685, 387)
        Me.DG1.TabIndex = 2
        Me.DG1.VendorPath = ""
        Me.DG1.ZMLKeyField = "ItemGUID"
        '
        'SEGMENT
        '
        Me.SEGMENT.DataPropertyName = "Segment"
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEGMENT.DefaultCellStyle = DataGridViewCellStyle1
        Me.SEGMENT.HeaderText = "Segment"
        Me.SEGMENT.MaxInputLength = 3
        Me.SEGMENT.Name = "SEGMENT"
        Me.SEGMENT.ReadOnly = True
        Me.SEGMENT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SEGMENT.ToolTipText = "HL7 Segment Name"
        Me.SEGMENT.Width = 70
        '
        'DESCRIPTION
        '
        Me.DESCRIPTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DESCRIPTION.DataPropertyName = "DESCRIPTION"
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightGray
        Me.DESCRIPTION.DefaultCellStyle = DataGridViewCellStyle2
        Me.DESCRIPTION.HeaderText = "Segment Description"
        Me.DESCRIPTION.MaxInputLength = 100
        Me.DESCRIPTION.MinimumWidth = 300
        Me.DESCRIPTION.Name = "DESCRIPTION"
        Me.DESCRIPTION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DESCRIPTION.ToolTipText = "HL7 Segment Description"
        '
        'BTN_ANNOTATE
        '
        Me.BTN_ANNOTATE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BTN_ANNOTATE.HeaderText = ""
        Me.BTN_ANNOTATE.Name = "BTN_ANNOTATE"
        Me.BTN_ANNOTATE.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.BTN_ANNOTATE.Text = "Annotate"
        Me.BTN_ANNOTATE.ToolTipText = "Add / Edit an annotation for the segment"
        Me.BTN_ANNOTATE.UseColumnTextForButtonValue = True
        Me.BTN_ANNOTATE.Width = 70
        '
        'BTN_EDITFIELDS
        '
        Me.BTN_EDITFIELDS.HeaderText = ""
        Me.BTN_EDITFIELDS.Name = "BTN_EDITFIELDS"
        Me.BTN_EDITFIELDS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.BTN_EDITFIELDS.Text = "Properties"
        Me.BTN_EDITFIELDS.ToolTipText = "Edit the HL7 Fields"
        Me.BTN_EDITFIELDS.UseColumnTextForButtonValue = True
        Me.BTN_EDITFIELDS.Width = 70
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.HeaderText = ""
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.BTN_DELETE.Text = "Delete"
        Me.BTN_DELETE.ToolTipText = "Delete the segment"
        Me.BTN_DELETE.UseColumnTextForButtonValue = True
        Me.BTN_DELETE.Visible = False
        Me.BTN_DELETE.Width = 50
        '
        'RECORD_ID
        '
        Me.RECORD_ID.DataPropertyName = "RECORD_ID"
        Me.RECORD_ID.HeaderText = "RECORD_ID"
        Me.RECORD_ID.Name = "RECORD_ID"
        Me.RECORD_ID.Visible = False
        '
        'VENDOR
        '
        Me.VENDOR.DataPropertyName = "VENDOR"
        Me.VENDOR.HeaderText = "VENDOR"
        Me.VENDOR.Name = "VENDOR"
        Me.VENDOR.Visible = False
        '
        'ITEMGUID
        '
        Me.ITEMGUID.DataPropertyName = "ITEMGUID"
        Me.ITEMGUID.HeaderText = "ITEMGUID"
        Me.ITEMGUID.MaxInputLength = 50
        Me.ITEMGUID.Name = "ITEMGUID"
        Me.ITEMGUID.Visible = False
        '
        'VERSION
        '
        Me.VERSION.DataPropertyName = "VERSION"
        Me.VERSION.HeaderText = "VERSION"
        Me.VERSION.MaxInputLength = 10
        Me.VERSION.Name = "VERSION"
        Me.VERSION.Visible = False
        '
        'HASNOTES
        '
        Me.HASNOTES.DataPropertyName = "HASNOTES"
        Me.HASNOTES.HeaderText = "HASNOTES"
        Me.HASNOTES.Name = "HASNOTES"
        Me.HASNOTES.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.HASNOTES.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.HASNOTES.Visible = False
        '
        'NOTES
        '
        Me.NOTES.DataPropertyName = "NOTES"
        Me.NOTES.HeaderText = "NOTES"
        Me.NOTES.Name = "NOTES"
        Me.NOTES.Visible = False
        '
        'frmEditSegments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(685, 492)
        Me.ControlBox = False
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.PanelTopMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(701, 531)
        Me.MinimumSize = New System.Drawing.Size(701, 531)
        Me.Name = "frmEditSegments"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HL7 Segment Definitions"
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelTopMain.PerformLayout()
        Me.PanelTopRight.ResumeLayout(False)
        Me.PanelTopRight.PerformLayout()
        Me.PanelBottomMain.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTopMain As System.Windows.Forms.Panel
    Friend WithEvents PanelTopRight As System.Windows.Forms.Panel
    Friend WithEvents RadioAllowUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents RadioReadOnly As System.Windows.Forms.RadioButton
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents DG1 As EasyHL7MC40_UI.ZMLDataGridView
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorName As System.Windows.Forms.TextBox
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents SEGMENT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRIPTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ANNOTATE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_EDITFIELDS As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents BTN_DELETE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents RECORD_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VENDOR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ITEMGUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VERSION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HASNOTES As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NOTES As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
