<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEditField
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddEditField))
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFieldSize = New System.Windows.Forms.NumericUpDown()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.COMPONENT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRIPTION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COMPONENTTYPE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TABLEID = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.MAXLENGTH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REQUIRED = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DEFAULTVALUE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HL7TYPE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PanelTopMain.SuspendLayout()
        Me.PanelTopRight.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
        Me.closePanel.SuspendLayout()
        CType(Me.txtFieldSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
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
        Me.PanelTopMain.Size = New System.Drawing.Size(550, 71)
        Me.PanelTopMain.TabIndex = 2
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.ForeColor = System.Drawing.Color.Blue
        Me.txtDescription.Location = New System.Drawing.Point(83, 35)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(353, 22)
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
        Me.txtVendorName.Size = New System.Drawing.Size(353, 22)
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
        Me.PanelTopRight.Location = New System.Drawing.Point(441, 0)
        Me.PanelTopRight.Name = "PanelTopRight"
        Me.PanelTopRight.Size = New System.Drawing.Size(109, 71)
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
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 423)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(550, 47)
        Me.PanelBottomMain.TabIndex = 3
        '
        'btnLoseChanges
        '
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
        Me.closePanel.Controls.Add(Me.Button2)
        Me.closePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.closePanel.Location = New System.Drawing.Point(418, 0)
        Me.closePanel.Name = "closePanel"
        Me.closePanel.Size = New System.Drawing.Size(132, 47)
        Me.closePanel.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Image = My.Resources.Resources.exit_16
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(17, 4)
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
        Me.BtnSave.Location = New System.Drawing.Point(9, 4)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 32)
        Me.BtnSave.TabIndex = 5
        Me.BtnSave.Text = "Save Changes"
        Me.BtnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnSave.UseVisualStyleBackColor = True
        Me.BtnSave.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(1, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 21)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Field Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Description:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(217, 77)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 21)
        Me.Button1.TabIndex = 6
        Me.Button1.TabStop = False
        Me.Button1.Text = "Click to change"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(100, 108)
        Me.TextBox1.MaxLength = 100
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(369, 20)
        Me.TextBox1.TabIndex = 7
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(179, 139)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(103, 21)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Properties"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 21)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "HL7 Data Type: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.Blue
        Me.TextBox2.Location = New System.Drawing.Point(116, 78)
        Me.TextBox2.MaxLength = 100
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(43, 20)
        Me.TextBox2.TabIndex = 10
        Me.TextBox2.TabStop = False
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.Color.Blue
        Me.TextBox3.Location = New System.Drawing.Point(130, 139)
        Me.TextBox3.MaxLength = 100
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(43, 20)
        Me.TextBox3.TabIndex = 11
        Me.TextBox3.TabStop = False
        Me.TextBox3.Tag = "0"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.ForeColor = System.Drawing.Color.Blue
        Me.TextBox4.Location = New System.Drawing.Point(369, 139)
        Me.TextBox4.MaxLength = 100
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(43, 20)
        Me.TextBox4.TabIndex = 14
        Me.TextBox4.TabStop = False
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(418, 139)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(103, 21)
        Me.Button4.TabIndex = 13
        Me.Button4.Text = "Properties"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(288, 139)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 21)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Table ID: "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox5.Location = New System.Drawing.Point(475, 108)
        Me.TextBox5.MaxLength = 100
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(70, 20)
        Me.TextBox5.TabIndex = 16
        Me.TextBox5.TabStop = False
        Me.TextBox5.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(542, 181)
        Me.RichTextBox1.TabIndex = 18
        Me.RichTextBox1.Text = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(346, 79)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(108, 17)
        Me.CheckBox1.TabIndex = 19
        Me.CheckBox1.TabStop = False
        Me.CheckBox1.Text = "Required Field"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(165, 79)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 21)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "of 100"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Maximum Size:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFieldSize
        '
        Me.txtFieldSize.Enabled = False
        Me.txtFieldSize.Location = New System.Drawing.Point(104, 179)
        Me.txtFieldSize.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.txtFieldSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtFieldSize.Name = "txtFieldSize"
        Me.txtFieldSize.Size = New System.Drawing.Size(75, 20)
        Me.txtFieldSize.TabIndex = 22
        Me.txtFieldSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtFieldSize.ThousandsSeparator = True
        Me.txtFieldSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(276, 178)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(85, 21)
        Me.Button5.TabIndex = 23
        Me.Button5.TabStop = False
        Me.Button5.Text = "Maximum"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(185, 178)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(85, 21)
        Me.Button6.TabIndex = 24
        Me.Button6.TabStop = False
        Me.Button6.Text = "Minimum"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(369, 178)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(176, 21)
        Me.Button7.TabIndex = 25
        Me.Button7.TabStop = False
        Me.Button7.Text = "Clear All Extended Properties"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.AllowUserToResizeColumns = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COMPONENT, Me.DESCRIPTION, Me.COMPONENTTYPE, Me.TABLEID, Me.MAXLENGTH, Me.REQUIRED, Me.DEFAULTVALUE, Me.HL7TYPE})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DG1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DG1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG1.Location = New System.Drawing.Point(0, 0)
        Me.DG1.Name = "DG1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DG1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DG1.RowHeadersWidth = 33
        Me.DG1.Size = New System.Drawing.Size(542, 181)
        Me.DG1.TabIndex = 26
        '
        'COMPONENT
        '
        Me.COMPONENT.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COMPONENT.DataPropertyName = "COMPONENT"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.COMPONENT.DefaultCellStyle = DataGridViewCellStyle4
        Me.COMPONENT.HeaderText = "#"
        Me.COMPONENT.Name = "COMPONENT"
        Me.COMPONENT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.COMPONENT.ToolTipText = "Component Number (readonly)"
        Me.COMPONENT.Width = 39
        '
        'DESCRIPTION
        '
        Me.DESCRIPTION.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DESCRIPTION.DataPropertyName = "DESCRIPTION"
        Me.DESCRIPTION.HeaderText = "Description"
        Me.DESCRIPTION.Name = "DESCRIPTION"
        Me.DESCRIPTION.ReadOnly = True
        Me.DESCRIPTION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DESCRIPTION.ToolTipText = "Component Description (readonly)"
        '
        'COMPONENTTYPE
        '
        Me.COMPONENTTYPE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.COMPONENTTYPE.DataPropertyName = "COMPONENTTYPE"
        Me.COMPONENTTYPE.HeaderText = "Type"
        Me.COMPONENTTYPE.Name = "COMPONENTTYPE"
        Me.COMPONENTTYPE.ReadOnly = True
        Me.COMPONENTTYPE.ToolTipText = "Component's HL7 data type (readonly)"
        Me.COMPONENTTYPE.Width = 37
        '
        'TABLEID
        '
        Me.TABLEID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.TABLEID.DataPropertyName = "TABLEID"
        Me.TABLEID.HeaderText = "Table"
        Me.TABLEID.Name = "TABLEID"
        Me.TABLEID.ReadOnly = True
        Me.TABLEID.ToolTipText = "HL7 Table ID for the component"
        Me.TABLEID.Width = 40
        '
        'MAXLENGTH
        '
        Me.MAXLENGTH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.MAXLENGTH.DataPropertyName = "MAXLENGTH"
        Me.MAXLENGTH.HeaderText = "Size"
        Me.MAXLENGTH.MaxInputLength = 8
        Me.MAXLENGTH.Name = "MAXLENGTH"
        Me.MAXLENGTH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MAXLENGTH.ToolTipText = "Maximum length of the component (0=not set)"
        Me.MAXLENGTH.Width = 33
        '
        'REQUIRED
        '
        Me.REQUIRED.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.REQUIRED.DataPropertyName = "REQUIRED"
        Me.REQUIRED.HeaderText = "Required"
        Me.REQUIRED.Name = "REQUIRED"
        Me.REQUIRED.ToolTipText = "Is data in this component required"
        Me.REQUIRED.Width = 56
        '
        'DEFAULTVALUE
        '
        Me.DEFAULTVALUE.DataPropertyName = "DEFAULTVALUE"
        Me.DEFAULTVALUE.HeaderText = "Default Value"
        Me.DEFAULTVALUE.Name = "DEFAULTVALUE"
        Me.DEFAULTVALUE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DEFAULTVALUE.ToolTipText = "The 'default' value used when creating HL7 messages"
        '
        'HL7TYPE
        '
        Me.HL7TYPE.DataPropertyName = "HL7TYPE"
        Me.HL7TYPE.HeaderText = "HL7TYPE"
        Me.HL7TYPE.Name = "HL7TYPE"
        Me.HL7TYPE.ReadOnly = True
        Me.HL7TYPE.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 216)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.ShowToolTips = True
        Me.TabControl1.Size = New System.Drawing.Size(550, 207)
        Me.TabControl1.TabIndex = 27
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RichTextBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(542, 181)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Annotation / Notes"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DG1)
        Me.TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(542, 181)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Extended Properties"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frmAddEditField
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(550, 470)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.txtFieldSize)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.PanelTopMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddEditField"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add / Edit HL7 Field"
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelTopMain.PerformLayout()
        Me.PanelTopRight.ResumeLayout(False)
        Me.PanelTopRight.PerformLayout()
        Me.PanelBottomMain.ResumeLayout(False)
        Me.closePanel.ResumeLayout(False)
        CType(Me.txtFieldSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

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
    Friend WithEvents btnLoseChanges As System.Windows.Forms.Button
    Friend WithEvents closePanel As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFieldSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents COMPONENT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESCRIPTION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COMPONENTTYPE As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TABLEID As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents MAXLENGTH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents REQUIRED As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DEFAULTVALUE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HL7TYPE As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
