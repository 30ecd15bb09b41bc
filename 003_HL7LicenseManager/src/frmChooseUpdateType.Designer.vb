<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseUpdateType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChooseUpdateType))
        Me.BannerMainPanel = New System.Windows.Forms.Panel()
        Me.AlraRixLogoPanel = New System.Windows.Forms.Panel()
        Me.lblMilaTroScribes = New System.Windows.Forms.Label()
        Me.AlraRixBanner = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BannerMainPanel.SuspendLayout()
        Me.AlraRixLogoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'BannerMainPanel
        '
        Me.BannerMainPanel.Controls.Add(Me.AlraRixLogoPanel)
        Me.BannerMainPanel.Controls.Add(Me.AlraRixBanner)
        Me.BannerMainPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.BannerMainPanel.Location = New System.Drawing.Point(0, 0)
        Me.BannerMainPanel.Name = "BannerMainPanel"
        Me.BannerMainPanel.Size = New System.Drawing.Size(427, 100)
        Me.BannerMainPanel.TabIndex = 21
        '
        'AlraRixLogoPanel
        '
        Me.AlraRixLogoPanel.BackgroundImage = My.Resources.Resources.AlraRix_Banner
        Me.AlraRixLogoPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AlraRixLogoPanel.Controls.Add(Me.lblMilaTroScribes)
        Me.AlraRixLogoPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.AlraRixLogoPanel.Location = New System.Drawing.Point(0, 0)
        Me.AlraRixLogoPanel.Name = "AlraRixLogoPanel"
        Me.AlraRixLogoPanel.Size = New System.Drawing.Size(343, 100)
        Me.AlraRixLogoPanel.TabIndex = 3
        '
        'lblMilaTroScribes
        '
        Me.lblMilaTroScribes.AutoEllipsis = True
        Me.lblMilaTroScribes.AutoSize = True
        Me.lblMilaTroScribes.BackColor = System.Drawing.Color.Transparent
        Me.lblMilaTroScribes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMilaTroScribes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMilaTroScribes.Location = New System.Drawing.Point(6, 75)
        Me.lblMilaTroScribes.Name = "lblMilaTroScribes"
        Me.lblMilaTroScribes.Size = New System.Drawing.Size(212, 13)
        Me.lblMilaTroScribes.TabIndex = 3
        Me.lblMilaTroScribes.Text = "A division of Example Parent Company"
        '
        'AlraRixBanner
        '
        Me.AlraRixBanner.BackgroundImage = My.Resources.Resources.AlraRix_Banner_BackgroundPanel
        Me.AlraRixBanner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AlraRixBanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlraRixBanner.Location = New System.Drawing.Point(0, 0)
        Me.AlraRixBanner.Name = "AlraRixBanner"
        Me.AlraRixBanner.Size = New System.Drawing.Size(427, 100)
        Me.AlraRixBanner.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(12, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 25)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "I would like to...."
        '
        'Button3
        '
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Red
        Me.Button3.Image = My.Resources.Resources.Cancel32
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button3.Location = New System.Drawing.Point(17, 297)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(398, 62)
        Me.Button3.TabIndex = 25
        Me.Button3.Text = "&Cancel"
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = My.Resources.Resources.Password32
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.Location = New System.Drawing.Point(17, 223)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(398, 68)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "Change my Logon Password only"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = My.Resources.Resources.Logon32
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(17, 153)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(398, 64)
        Me.Button1.TabIndex = 23
        Me.Button1.Text = "Change my Account Information (Name, Address, Phone etc)"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmChooseUpdateType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(427, 371)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BannerMainPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseUpdateType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update your Account Information"
        Me.BannerMainPanel.ResumeLayout(False)
        Me.AlraRixLogoPanel.ResumeLayout(False)
        Me.AlraRixLogoPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BannerMainPanel As System.Windows.Forms.Panel
    Friend WithEvents AlraRixLogoPanel As System.Windows.Forms.Panel
    Friend WithEvents lblMilaTroScribes As System.Windows.Forms.Label
    Friend WithEvents AlraRixBanner As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
