<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditAnnotationSingle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditAnnotationSingle))
        Me.PanelTopMain = New System.Windows.Forms.Panel()
        Me.RTHeader = New System.Windows.Forms.RichTextBox()
        Me.PanelBottomMain = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.RTFData = New System.Windows.Forms.RichTextBox()
        Me.PanelTopMain.SuspendLayout()
        Me.PanelBottomMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTopMain
        '
        Me.PanelTopMain.Controls.Add(Me.RTHeader)
        Me.PanelTopMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTopMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopMain.Name = "PanelTopMain"
        Me.PanelTopMain.Size = New System.Drawing.Size(511, 50)
        Me.PanelTopMain.TabIndex = 1
        '
        'RTHeader
        '
        Me.RTHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.RTHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RTHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTHeader.ForeColor = System.Drawing.Color.Black
        Me.RTHeader.Location = New System.Drawing.Point(0, 0)
        Me.RTHeader.Name = "RTHeader"
        Me.RTHeader.ReadOnly = True
        Me.RTHeader.Size = New System.Drawing.Size(511, 50)
        Me.RTHeader.TabIndex = 0
        Me.RTHeader.TabStop = False
        Me.RTHeader.Text = ""
        '
        'PanelBottomMain
        '
        Me.PanelBottomMain.Controls.Add(Me.Panel1)
        Me.PanelBottomMain.Controls.Add(Me.ButtonOK)
        Me.PanelBottomMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomMain.Location = New System.Drawing.Point(0, 348)
        Me.PanelBottomMain.Name = "PanelBottomMain"
        Me.PanelBottomMain.Size = New System.Drawing.Size(511, 37)
        Me.PanelBottomMain.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ButtonCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(389, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(122, 37)
        Me.Panel1.TabIndex = 3
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Image = My.Resources.Resources.exit_16
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonCancel.Location = New System.Drawing.Point(8, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(102, 32)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Enabled = False
        Me.ButtonOK.Image = My.Resources.Resources.tick_16
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOK.Location = New System.Drawing.Point(12, 3)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(98, 32)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'RTFData
        '
        Me.RTFData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTFData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RTFData.Location = New System.Drawing.Point(0, 50)
        Me.RTFData.MaxLength = 32766
        Me.RTFData.Name = "RTFData"
        Me.RTFData.Size = New System.Drawing.Size(511, 298)
        Me.RTFData.TabIndex = 0
        Me.RTFData.Text = ""
        '
        'frmEditAnnotationSingle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(511, 385)
        Me.ControlBox = False
        Me.Controls.Add(Me.RTFData)
        Me.Controls.Add(Me.PanelBottomMain)
        Me.Controls.Add(Me.PanelTopMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditAnnotationSingle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HL7 Vendor Annotation"
        Me.PanelTopMain.ResumeLayout(False)
        Me.PanelBottomMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTopMain As System.Windows.Forms.Panel
    Friend WithEvents PanelBottomMain As System.Windows.Forms.Panel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents RTHeader As System.Windows.Forms.RichTextBox
    Friend WithEvents RTFData As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
