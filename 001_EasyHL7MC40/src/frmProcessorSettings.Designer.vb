<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProcessorSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMessageFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkArchiveFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtArchiveFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkSaveErrorFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtErrorFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMinimumFileAge As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPollingInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtExtension As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMessageFolder = New System.Windows.Forms.TextBox()
        Me.chkArchiveFiles = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtArchiveFolder = New System.Windows.Forms.TextBox()
        Me.chkSaveErrorFiles = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtErrorFolder = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMinimumFileAge = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPollingInterval = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtExtension = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.Text = "Message folder:"
        '
        'txtMessageFolder
        '
        Me.txtMessageFolder.Location = New System.Drawing.Point(175, 12)
        Me.txtMessageFolder.Name = "txtMessageFolder"
        Me.txtMessageFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtMessageFolder.TabIndex = 0
        '
        'chkArchiveFiles
        '
        Me.chkArchiveFiles.Location = New System.Drawing.Point(175, 40)
        Me.chkArchiveFiles.Name = "chkArchiveFiles"
        Me.chkArchiveFiles.Size = New System.Drawing.Size(300, 20)
        Me.chkArchiveFiles.TabIndex = 1
        Me.chkArchiveFiles.Text = "Archive processed files"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 20)
        Me.Label2.Text = "Archive folder:"
        '
        'txtArchiveFolder
        '
        Me.txtArchiveFolder.Location = New System.Drawing.Point(175, 68)
        Me.txtArchiveFolder.Name = "txtArchiveFolder"
        Me.txtArchiveFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtArchiveFolder.TabIndex = 2
        '
        'chkSaveErrorFiles
        '
        Me.chkSaveErrorFiles.Location = New System.Drawing.Point(175, 96)
        Me.chkSaveErrorFiles.Name = "chkSaveErrorFiles"
        Me.chkSaveErrorFiles.Size = New System.Drawing.Size(300, 20)
        Me.chkSaveErrorFiles.TabIndex = 3
        Me.chkSaveErrorFiles.Text = "Save files with errors"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 20)
        Me.Label3.Text = "Error folder:"
        '
        'txtErrorFolder
        '
        Me.txtErrorFolder.Location = New System.Drawing.Point(175, 124)
        Me.txtErrorFolder.Name = "txtErrorFolder"
        Me.txtErrorFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtErrorFolder.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 20)
        Me.Label4.Text = "Minimum file age (seconds):"
        '
        'txtMinimumFileAge
        '
        Me.txtMinimumFileAge.Location = New System.Drawing.Point(175, 152)
        Me.txtMinimumFileAge.Name = "txtMinimumFileAge"
        Me.txtMinimumFileAge.Size = New System.Drawing.Size(300, 20)
        Me.txtMinimumFileAge.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 20)
        Me.Label5.Text = "Polling interval (seconds):"
        '
        'txtPollingInterval
        '
        Me.txtPollingInterval.Location = New System.Drawing.Point(175, 180)
        Me.txtPollingInterval.Name = "txtPollingInterval"
        Me.txtPollingInterval.Size = New System.Drawing.Size(300, 20)
        Me.txtPollingInterval.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 211)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 20)
        Me.Label6.Text = "File extension:"
        '
        'txtExtension
        '
        Me.txtExtension.Location = New System.Drawing.Point(175, 208)
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(300, 20)
        Me.txtExtension.TabIndex = 7
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(319, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        '
        'frmProcessorSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(490, 276)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMessageFolder)
        Me.Controls.Add(Me.chkArchiveFiles)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtArchiveFolder)
        Me.Controls.Add(Me.chkSaveErrorFiles)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtErrorFolder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMinimumFileAge)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtPollingInterval)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtExtension)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProcessorSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Folder Processor Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
