Imports EasyHL7MC40

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEditTable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddEditTable))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblVendor_1 = New System.Windows.Forms.Label()
        Me.txtVendor = New System.Windows.Forms.TextBox()
        Me.RadioReadOnly = New System.Windows.Forms.RadioButton()
        Me.RadioAllowUpdates = New System.Windows.Forms.RadioButton()
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.btnLoseChanges = New System.Windows.Forms.Button()
        Me.closePanel = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromVendorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromTableMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportTableMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelAddItems = New System.Windows.Forms.Panel()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAddToTable = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DG1 = New EasyHL7MC40_UI.ZMLDataGridView()
        Me.HL7CODE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CODEDESCRIPTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_DELETE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ITEMGUID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TABLEID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
        Me.closePanel.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.PanelAddItems.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblVendor_1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtVendor, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioReadOnly, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioAllowUpdates, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(533, 56)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'lblVendor_1
        '
        Me.lblVendor_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVendor_1.Location = New System.Drawing.Point(3, 9)
        Me.lblVendor_1.Name = "lblVendor_1"
        Me.lblVendor_1.Size = New System.Drawing.Size(428, 18)
        Me.lblVendor_1.TabIndex = 3
        Me.lblVendor_1.Text = "HL7 Vendor Definition"
        Me.lblVendor_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtVendor
        '
        Me.txtVendor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVendor.Location = New System.Drawing.Point(3, 30)
        Me.txtVendor.Name = "txtVendor"
        Me.txtVendor.ReadOnly = True
        Me.txtVendor.Size = New System.Drawing.Size(428, 20)
        Me.txtVendor.TabIndex = 0
        Me.txtVendor.TabStop = False
        '
        'RadioReadOnly
        '
        Me.RadioReadOnly.AutoSize = True
        Me.RadioReadOnly.Checked = True
        Me.RadioReadOnly.ForeColor = System.Drawing.Color.Blue
        Me.RadioReadOnly.Location = New System.Drawing.Point(437, 3)
        Me.RadioReadOnly.Name = "RadioReadOnly"
        Me.RadioReadOnly.Size = New System.Drawing.Size(75, 17)
        Me.RadioReadOnly.TabIndex = 4
        Me.RadioReadOnly.TabStop = True
        Me.RadioReadOnly.Text = "Read Only"
        Me.RadioReadOnly.UseVisualStyleBackColor = True
        '
        'RadioAllowUpdates
        '
        Me.RadioAllowUpdates.AutoSize = True
        Me.RadioAllowUpdates.ForeColor = System.Drawing.Color.Blue
        Me.RadioAllowUpdates.Location = New System.Drawing.Point(437, 30)
        Me.RadioAllowUpdates.Name = "RadioAllowUpdates"
        Me.RadioAllowUpdates.Size = New System.Drawing.Size(93, 17)
        Me.RadioAllowUpdates.TabIndex = 5
        Me.RadioAllowUpdates.Text = "Allow Updates"
        Me.RadioAllowUpdates.UseVisualStyleBackColor = True
        '
        'PanelBottomMain
        '
        Me.PanelBottomMain.Controls.Add(Me.btnLoseChanges)
        Me.PanelBottomMain.Controls.Add(Me.closePanel)
        Me.PanelBottomMain.Controls.Add(Me.BtnSave)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 391)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(533, 41)
        Me.PanelBottomMain.TabIndex = 10
        '
        'btnLoseChanges
        '
        Me.btnLoseChanges.Enabled = False
        Me.btnLoseChanges.Image = My.Resources.Resources.warn_16
        Me.btnLoseChanges.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoseChanges.Location = New System.Drawing.Point(151, 4)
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
        Me.closePanel.Controls.Add(Me.Button3)
        Me.closePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.closePanel.Location = New System.Drawing.Point(401, 0)
        Me.closePanel.Name = "closePanel"
        Me.closePanel.Size = New System.Drawing.Size(132, 41)
        Me.closePanel.TabIndex = 7
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Image = My.Resources.Resources.exit_16
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.Location = New System.Drawing.Point(17, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 32)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Close Window"
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button3.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Enabled = False
        Me.BtnSave.Image = My.Resources.Resources.save_Global_16
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.Location = New System.Drawing.Point(9, 4)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 32)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "Save Changes"
        Me.BtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSave.UseVisualStyleBackColor = True
        Me.BtnSave.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(533, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFromVendorMenuItem, Me.ImportFromTableMenuItem, Me.ImportFromXML, Me.ToolStripSeparator1, Me.ExportTableMenuItem1, Me.ToolStripSeparator2, Me.CloseWindowToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        Me.FileToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ImportFromVendorMenuItem
        '
        Me.ImportFromVendorMenuItem.Name = "ImportFromVendorMenuItem"
        Me.ImportFromVendorMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.ImportFromVendorMenuItem.Text = "&Import Table From Another Vendor"
        '
        'ImportFromTableMenuItem
        '
        Me.ImportFromTableMenuItem.Name = "ImportFromTableMenuItem"
        Me.ImportFromTableMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.ImportFromTableMenuItem.Text = "Import Values From Another Table"
        '
        'ImportFromXML
        '
        Me.ImportFromXML.Name = "ImportFromXML"
        Me.ImportFromXML.Size = New System.Drawing.Size(258, 22)
        Me.ImportFromXML.Text = "Import From File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(255, 6)
        '
        'ExportTableMenuItem1
        '
        Me.ExportTableMenuItem1.Name = "ExportTableMenuItem1"
        Me.ExportTableMenuItem1.Size = New System.Drawing.Size(258, 22)
        Me.ExportTableMenuItem1.Text = "Export This Table"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(255, 6)
        '
        'CloseWindowToolStripMenuItem
        '
        Me.CloseWindowToolStripMenuItem.Name = "CloseWindowToolStripMenuItem"
        Me.CloseWindowToolStripMenuItem.Size = New System.Drawing.Size(258, 22)
        Me.CloseWindowToolStripMenuItem.Text = "Close Window"
        '
        'PanelAddItems
        '
        Me.PanelAddItems.Controls.Add(Me.TextBox4)
        Me.PanelAddItems.Controls.Add(Me.Label5)
        Me.PanelAddItems.Controls.Add(Me.TextBox3)
        Me.PanelAddItems.Controls.Add(Me.Label1)
        Me.PanelAddItems.Controls.Add(Me.btnAddToTable)
        Me.PanelAddItems.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelAddItems.Location = New System.Drawing.Point(0, 353)
        Me.PanelAddItems.Name = "PanelAddItems"
        Me.PanelAddItems.Size = New System.Drawing.Size(533, 38)
        Me.PanelAddItems.TabIndex = 13
        Me.PanelAddItems.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(187, 10)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(1)
        Me.TextBox4.MaxLength = 255
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(229, 20)
        Me.TextBox4.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(133, 10)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 17)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Value:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(63, 10)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(1)
        Me.TextBox3.MaxLength = 50
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(69, 20)
        Me.TextBox3.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 16)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Code:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAddToTable
        '
        Me.btnAddToTable.Image = My.Resources.Resources.add_16
        Me.btnAddToTable.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddToTable.Location = New System.Drawing.Point(418, 8)
        Me.btnAddToTable.Margin = New System.Windows.Forms.Padding(1)
        Me.btnAddToTable.Name = "btnAddToTable"
        Me.btnAddToTable.Size = New System.Drawing.Size(111, 25)
        Me.btnAddToTable.TabIndex = 6
        Me.btnAddToTable.Text = "Add To Table"
        Me.btnAddToTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddToTable.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(533, 58)
        Me.Panel1.TabIndex = 14
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"User", "HL7"})
        Me.ComboBox1.Location = New System.Drawing.Point(437, 31)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(92, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(98, 31)
        Me.TextBox2.MaxLength = 50
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(278, 20)
        Me.TextBox2.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Table Name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(98, 5)
        Me.TextBox1.MaxLength = 6
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(64, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 20)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "HL7 Table ID:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(373, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 16)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Owner:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.DG1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 114)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(533, 239)
        Me.Panel2.TabIndex = 15
        '
        'DG1
        '
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.HL7CODE, Me.CODEDESCRIPTION, Me.BTN_DELETE, Me.ITEMGUID, Me.TABLEID})
        Me.DG1.IsDirty = False
        Me.DG1.IsError = True
        Me.DG1.LastError = "No vendor is open"
        Me.DG1.Location = New System.Drawing.Point(32, 11)
        Me.DG1.MultiSelect = False
        Me.DG1.MyTableID = EasyHL7MC40.VDSTableIdentifier.EN_AllVendors
        Me.DG1.Name = "DG1"
        Me.DG1.ReadOnly = True
        Me.DG1.Size = New System.Drawing.Size(336, 121)
        Me.DG1.TabIndex = 3
        Me.DG1.VendorPath = ""
        Me.DG1.ZMLKeyField = "ItemGUID"
        '
        'HL7CODE
        '
        Me.HL7CODE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.HL7CODE.DataPropertyName = "HL7CODE"
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HL7CODE.DefaultCellStyle = DataGridViewCellStyle1
        Me.HL7CODE.HeaderText = "Code"
        Me.HL7CODE.Name = "HL7CODE"
        Me.HL7CODE.ReadOnly = True
        Me.HL7CODE.Width = 57
        '
        'CODEDESCRIPTION
        '
        Me.CODEDESCRIPTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CODEDESCRIPTION.DataPropertyName = "CODEDESCRIPTION"
        Me.CODEDESCRIPTION.HeaderText = "Value / Description"
        Me.CODEDESCRIPTION.MaxInputLength = 255
        Me.CODEDESCRIPTION.Name = "CODEDESCRIPTION"
        Me.CODEDESCRIPTION.ReadOnly = True
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.BTN_DELETE.HeaderText = ""
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.ReadOnly = True
        Me.BTN_DELETE.Text = "Delete"
        Me.BTN_DELETE.UseColumnTextForButtonValue = True
        Me.BTN_DELETE.Visible = False
        Me.BTN_DELETE.Width = 65
        '
        'ITEMGUID
        '
        Me.ITEMGUID.DataPropertyName = "ITEMGUID"
        Me.ITEMGUID.HeaderText = "ITEMGUID"
        Me.ITEMGUID.Name = "ITEMGUID"
        Me.ITEMGUID.ReadOnly = True
        Me.ITEMGUID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ITEMGUID.Visible = False
        '
        'TABLEID
        '
        Me.TABLEID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TABLEID.DataPropertyName = "TABLEID"
        Me.TABLEID.HeaderText = "Table ID"
        Me.TABLEID.Name = "TABLEID"
        Me.TABLEID.ReadOnly = True
        Me.TABLEID.Visible = False
        '
        'frmAddEditTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(533, 432)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelAddItems)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmAddEditTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add / Edit HL7 Table"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.PanelBottomMain.ResumeLayout(False)
        Me.closePanel.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PanelAddItems.ResumeLayout(False)
        Me.PanelAddItems.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblVendor_1 As System.Windows.Forms.Label
    Friend WithEvents txtVendor As System.Windows.Forms.TextBox
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents closePanel As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents RadioReadOnly As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAllowUpdates As System.Windows.Forms.RadioButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFromVendorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFromTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportTableMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportFromXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelAddItems As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAddToTable As System.Windows.Forms.Button
    Friend WithEvents DG1 As EasyHL7MC40_UI.ZMLDataGridView
    Friend WithEvents HL7CODE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CODEDESCRIPTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_DELETE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ITEMGUID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TABLEID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
