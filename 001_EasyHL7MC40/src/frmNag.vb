''' <summary>
''' Reminder shown while the computer runs on a demo licence.
''' </summary>
Friend Class frmNag
    Public oRegInfo As HL7Vendor

    Private Sub frmNag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Default text, used when no vendor is set or when a licence query throws.
        Dim s As String = "This computer is running with a DEMO license."
        Try
            If oRegInfo IsNot Nothing Then
                If Not oRegInfo.IsRegistered Then
                    s = "This computer is not registered. It runs in DEMO mode."
                ElseIf oRegInfo.IsDemo Then
                    s = s & Environment.NewLine & Environment.NewLine & "The DEMO license expires on " & oRegInfo.LicenseExpiresOn & "."
                End If
            End If
        Catch ex As Exception
        End Try
        ' The activation advice is appended after a blank line in every case.
        lblMessage.Text = s & Environment.NewLine & Environment.NewLine & "To use the library without this reminder, activate the computer with a runtime or developer's license."
    End Sub
End Class
