<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProcessInternetRequest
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
        Me.BannerMainPanel = New System.Windows.Forms.Panel()
        Me.AlraRixLogoPanel = New System.Windows.Forms.Panel()
        Me.lblMilaTroScribes = New System.Windows.Forms.Label()
        Me.AlraRixBanner = New System.Windows.Forms.Panel()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.RTFStepList = New System.Windows.Forms.RichTextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.BannerMainPanel.SuspendLayout()
        Me.AlraRixLogoPanel.SuspendLayout()
        Me.AlraRixBanner.SuspendLayout()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BannerMainPanel
        '
        Me.BannerMainPanel.Controls.Add(Me.AlraRixLogoPanel)
        Me.BannerMainPanel.Controls.Add(Me.AlraRixBanner)
        Me.BannerMainPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.BannerMainPanel.Location = New System.Drawing.Point(0, 0)
        Me.BannerMainPanel.Name = "BannerMainPanel"
        Me.BannerMainPanel.Size = New System.Drawing.Size(480, 100)
        Me.BannerMainPanel.TabIndex = 21
        '
        'AlraRixLogoPanel
        '
        Me.AlraRixLogoPanel.BackgroundImage = Global.HL7LicenseManager.My.Resources.Resources.AlraRix_Banner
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
        Me.lblMilaTroScribes.Text = "A division of MilaTro Scribes Ltd"
        '
        'AlraRixBanner
        '
        Me.AlraRixBanner.BackgroundImage = Global.HL7LicenseManager.My.Resources.Resources.AlraRix_Banner_BackgroundPanel
        Me.AlraRixBanner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.AlraRixBanner.Controls.Add(Me.PB1)
        Me.AlraRixBanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlraRixBanner.Location = New System.Drawing.Point(0, 0)
        Me.AlraRixBanner.Name = "AlraRixBanner"
        Me.AlraRixBanner.Size = New System.Drawing.Size(480, 100)
        Me.AlraRixBanner.TabIndex = 2
        '
        'PB1
        '
        Me.PB1.BackColor = System.Drawing.Color.Transparent
        Me.PB1.BackgroundImage = Global.HL7LicenseManager.My.Resources.Resources.YinYang_A
        Me.PB1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PB1.Location = New System.Drawing.Point(422, 25)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(55, 50)
        Me.PB1.TabIndex = 2
        Me.PB1.TabStop = False
        '
        'RTFStepList
        '
        Me.RTFStepList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RTFStepList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TableLayoutPanel1.SetColumnSpan(Me.RTFStepList, 2)
        Me.RTFStepList.ForeColor = System.Drawing.Color.Black
        Me.RTFStepList.Location = New System.Drawing.Point(3, 30)
        Me.RTFStepList.Name = "RTFStepList"
        Me.RTFStepList.ReadOnly = True
        Me.RTFStepList.Size = New System.Drawing.Size(474, 157)
        Me.RTFStepList.TabIndex = 25
        Me.RTFStepList.TabStop = False
        Me.RTFStepList.Tag = "0"
        Me.RTFStepList.Text = ""
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.RTFStepList, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 100)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(480, 217)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.ProgressBar1, 2)
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(474, 21)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 26
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.ProgressBar2, 2)
        Me.ProgressBar2.Location = New System.Drawing.Point(3, 193)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ProgressBar2.Size = New System.Drawing.Size(474, 21)
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar2.TabIndex = 27
        '
        'frmProcessInternetRequest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(480, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.BannerMainPanel)
        Me.Name = "frmProcessInternetRequest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AlraRix Web Services Secure Communications"
        Me.BannerMainPanel.ResumeLayout(False)
        Me.AlraRixLogoPanel.ResumeLayout(False)
        Me.AlraRixLogoPanel.PerformLayout()
        Me.AlraRixBanner.ResumeLayout(False)
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BannerMainPanel As System.Windows.Forms.Panel
    Friend WithEvents AlraRixLogoPanel As System.Windows.Forms.Panel
    Friend WithEvents lblMilaTroScribes As System.Windows.Forms.Label
    Friend WithEvents AlraRixBanner As System.Windows.Forms.Panel
    Friend WithEvents RTFStepList As System.Windows.Forms.RichTextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
End Class
