<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.grpAccount = New System.Windows.Forms.GroupBox()
        Me.lblLogonID = New System.Windows.Forms.Label()
        Me.txtLogonID = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnLogOn = New System.Windows.Forms.Button()
        Me.btnForgotPassword = New System.Windows.Forms.Button()
        Me.btnUpdateAccount = New System.Windows.Forms.Button()
        Me.btnEmailNCS = New System.Windows.Forms.Button()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.lvKeys = New System.Windows.Forms.ListView()
        Me.colProductName = New System.Windows.Forms.ColumnHeader()
        Me.colUserComment = New System.Windows.Forms.ColumnHeader()
        Me.colProductID = New System.Windows.Forms.ColumnHeader()
        Me.colCreated = New System.Windows.Forms.ColumnHeader()
        Me.btnRetrieveKey = New System.Windows.Forms.Button()
        Me.grpActivation = New System.Windows.Forms.GroupBox()
        Me.btnRequestFromFile = New System.Windows.Forms.Button()
        Me.btnRequestFromClipboard = New System.Windows.Forms.Button()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.rtbRequestReport = New System.Windows.Forms.RichTextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.grpAccount.SuspendLayout()
        Me.grpActivation.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAccount
        '
        Me.grpAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAccount.Controls.Add(Me.lblLogonID)
        Me.grpAccount.Controls.Add(Me.txtLogonID)
        Me.grpAccount.Controls.Add(Me.lblPassword)
        Me.grpAccount.Controls.Add(Me.txtPassword)
        Me.grpAccount.Controls.Add(Me.btnLogOn)
        Me.grpAccount.Controls.Add(Me.btnForgotPassword)
        Me.grpAccount.Controls.Add(Me.btnUpdateAccount)
        Me.grpAccount.Controls.Add(Me.btnEmailNCS)
        Me.grpAccount.Controls.Add(Me.lblAccount)
        Me.grpAccount.Controls.Add(Me.lvKeys)
        Me.grpAccount.Controls.Add(Me.btnRetrieveKey)
        Me.grpAccount.Location = New System.Drawing.Point(12, 12)
        Me.grpAccount.Name = "grpAccount"
        Me.grpAccount.Size = New System.Drawing.Size(616, 250)
        Me.grpAccount.TabIndex = 0
        Me.grpAccount.TabStop = False
        Me.grpAccount.Text = "Account"
        '
        'lblLogonID
        '
        Me.lblLogonID.AutoSize = True
        Me.lblLogonID.Location = New System.Drawing.Point(12, 25)
        Me.lblLogonID.Name = "lblLogonID"
        Me.lblLogonID.Size = New System.Drawing.Size(53, 13)
        Me.lblLogonID.TabIndex = 0
        Me.lblLogonID.Text = "Logon ID:"
        '
        'txtLogonID
        '
        Me.txtLogonID.Location = New System.Drawing.Point(90, 22)
        Me.txtLogonID.Name = "txtLogonID"
        Me.txtLogonID.Size = New System.Drawing.Size(180, 20)
        Me.txtLogonID.TabIndex = 1
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 53)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(90, 50)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(180, 20)
        Me.txtPassword.TabIndex = 3
        '
        'btnLogOn
        '
        Me.btnLogOn.Location = New System.Drawing.Point(280, 19)
        Me.btnLogOn.Name = "btnLogOn"
        Me.btnLogOn.Size = New System.Drawing.Size(120, 25)
        Me.btnLogOn.TabIndex = 4
        Me.btnLogOn.Text = "&Log On"
        Me.btnLogOn.UseVisualStyleBackColor = True
        '
        'btnForgotPassword
        '
        Me.btnForgotPassword.Location = New System.Drawing.Point(280, 47)
        Me.btnForgotPassword.Name = "btnForgotPassword"
        Me.btnForgotPassword.Size = New System.Drawing.Size(120, 25)
        Me.btnForgotPassword.TabIndex = 5
        Me.btnForgotPassword.Text = "&Forgot Password"
        Me.btnForgotPassword.UseVisualStyleBackColor = True
        '
        'btnUpdateAccount
        '
        Me.btnUpdateAccount.Location = New System.Drawing.Point(410, 19)
        Me.btnUpdateAccount.Name = "btnUpdateAccount"
        Me.btnUpdateAccount.Size = New System.Drawing.Size(194, 25)
        Me.btnUpdateAccount.TabIndex = 6
        Me.btnUpdateAccount.Text = "&Update Account..."
        Me.btnUpdateAccount.UseVisualStyleBackColor = True
        '
        'btnEmailNCS
        '
        Me.btnEmailNCS.Location = New System.Drawing.Point(410, 47)
        Me.btnEmailNCS.Name = "btnEmailNCS"
        Me.btnEmailNCS.Size = New System.Drawing.Size(194, 25)
        Me.btnEmailNCS.TabIndex = 7
        Me.btnEmailNCS.Text = "&E-mail Customer Service..."
        Me.btnEmailNCS.UseVisualStyleBackColor = True
        '
        'lblAccount
        '
        Me.lblAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccount.ForeColor = System.Drawing.Color.Navy
        Me.lblAccount.Location = New System.Drawing.Point(12, 82)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(592, 18)
        Me.lblAccount.TabIndex = 8
        Me.lblAccount.Text = "Not logged on"
        '
        'lvKeys
        '
        Me.lvKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvKeys.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colProductName, Me.colUserComment, Me.colProductID, Me.colCreated})
        Me.lvKeys.FullRowSelect = True
        Me.lvKeys.HideSelection = False
        Me.lvKeys.Location = New System.Drawing.Point(12, 105)
        Me.lvKeys.MultiSelect = False
        Me.lvKeys.Name = "lvKeys"
        Me.lvKeys.Size = New System.Drawing.Size(460, 133)
        Me.lvKeys.TabIndex = 9
        Me.lvKeys.UseCompatibleStateImageBehavior = False
        Me.lvKeys.View = System.Windows.Forms.View.Details
        '
        'colProductName
        '
        Me.colProductName.Text = "Product"
        Me.colProductName.Width = 140
        '
        'colUserComment
        '
        Me.colUserComment.Text = "Your Note"
        Me.colUserComment.Width = 110
        '
        'colProductID
        '
        Me.colProductID.Text = "Product ID"
        Me.colProductID.Width = 120
        '
        'colCreated
        '
        Me.colCreated.Text = "Created"
        Me.colCreated.Width = 80
        '
        'btnRetrieveKey
        '
        Me.btnRetrieveKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRetrieveKey.Location = New System.Drawing.Point(480, 105)
        Me.btnRetrieveKey.Name = "btnRetrieveKey"
        Me.btnRetrieveKey.Size = New System.Drawing.Size(124, 40)
        Me.btnRetrieveKey.TabIndex = 10
        Me.btnRetrieveKey.Text = "&Retrieve Product Key"
        Me.btnRetrieveKey.UseVisualStyleBackColor = True
        '
        'grpActivation
        '
        Me.grpActivation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpActivation.Controls.Add(Me.btnRequestFromFile)
        Me.grpActivation.Controls.Add(Me.btnRequestFromClipboard)
        Me.grpActivation.Controls.Add(Me.btnActivate)
        Me.grpActivation.Controls.Add(Me.rtbRequestReport)
        Me.grpActivation.Location = New System.Drawing.Point(12, 270)
        Me.grpActivation.Name = "grpActivation"
        Me.grpActivation.Size = New System.Drawing.Size(616, 290)
        Me.grpActivation.TabIndex = 1
        Me.grpActivation.TabStop = False
        Me.grpActivation.Text = "Activation Request"
        '
        'btnRequestFromFile
        '
        Me.btnRequestFromFile.Location = New System.Drawing.Point(12, 20)
        Me.btnRequestFromFile.Name = "btnRequestFromFile"
        Me.btnRequestFromFile.Size = New System.Drawing.Size(180, 25)
        Me.btnRequestFromFile.TabIndex = 0
        Me.btnRequestFromFile.Text = "Request from F&ile..."
        Me.btnRequestFromFile.UseVisualStyleBackColor = True
        '
        'btnRequestFromClipboard
        '
        Me.btnRequestFromClipboard.Location = New System.Drawing.Point(198, 20)
        Me.btnRequestFromClipboard.Name = "btnRequestFromClipboard"
        Me.btnRequestFromClipboard.Size = New System.Drawing.Size(180, 25)
        Me.btnRequestFromClipboard.TabIndex = 1
        Me.btnRequestFromClipboard.Text = "Request from &Clipboard"
        Me.btnRequestFromClipboard.UseVisualStyleBackColor = True
        '
        'btnActivate
        '
        Me.btnActivate.Location = New System.Drawing.Point(384, 20)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(120, 25)
        Me.btnActivate.TabIndex = 2
        Me.btnActivate.Text = "&Activate..."
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'rtbRequestReport
        '
        Me.rtbRequestReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbRequestReport.BackColor = System.Drawing.Color.White
        Me.rtbRequestReport.Location = New System.Drawing.Point(12, 51)
        Me.rtbRequestReport.Name = "rtbRequestReport"
        Me.rtbRequestReport.ReadOnly = True
        Me.rtbRequestReport.Size = New System.Drawing.Size(592, 227)
        Me.rtbRequestReport.TabIndex = 3
        Me.rtbRequestReport.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 568)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(640, 22)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Enter your Logon ID and Password and click 'Log On'."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnLogOn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(640, 590)
        Me.Controls.Add(Me.grpAccount)
        Me.Controls.Add(Me.grpActivation)
        Me.Controls.Add(Me.lblStatus)
        Me.MinimumSize = New System.Drawing.Size(600, 500)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Manager"
        Me.grpAccount.ResumeLayout(False)
        Me.grpAccount.PerformLayout()
        Me.grpActivation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAccount As System.Windows.Forms.GroupBox
    Friend WithEvents lblLogonID As System.Windows.Forms.Label
    Friend WithEvents txtLogonID As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnLogOn As System.Windows.Forms.Button
    Friend WithEvents btnForgotPassword As System.Windows.Forms.Button
    Friend WithEvents btnUpdateAccount As System.Windows.Forms.Button
    Friend WithEvents btnEmailNCS As System.Windows.Forms.Button
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents lvKeys As System.Windows.Forms.ListView
    Friend WithEvents colProductName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUserComment As System.Windows.Forms.ColumnHeader
    Friend WithEvents colProductID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRetrieveKey As System.Windows.Forms.Button
    Friend WithEvents grpActivation As System.Windows.Forms.GroupBox
    Friend WithEvents btnRequestFromFile As System.Windows.Forms.Button
    Friend WithEvents btnRequestFromClipboard As System.Windows.Forms.Button
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents rtbRequestReport As System.Windows.Forms.RichTextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
