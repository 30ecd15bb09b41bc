''' <summary>
''' A two-button dialog: both buttons close it with DialogResult OK and record the choice in
''' PasswordOnly, False from Button1 and True from Button2.
''' </summary>
Public Class frmChooseUpdateType

    ''' <summary>
    ''' Starts True, so closing the form without either button leaves PasswordOnly reading True.
    ''' </summary>
    Private _PasswordOnly As Boolean = True

    Public Property PasswordOnly() As Boolean
        Get
            Return _PasswordOnly
        End Get
        Set(ByVal value As Boolean)
            _PasswordOnly = value
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            PasswordOnly = False
            ' Setting DialogResult closes a modally shown form, and the flag is set before it.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            PasswordOnly = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception

        End Try
    End Sub
End Class
