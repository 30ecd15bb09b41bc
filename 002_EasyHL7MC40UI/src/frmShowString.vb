''' <summary>
''' Shows a report read-only: rtfText, or strText when that is non-empty, titled strCaption.
''' </summary>
Friend Class frmShowString
    Public strCaption As String = ""
    Public strText As String = ""
    Public rtfText As String = ""

    Private Sub frmShowString_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = strCaption
            If Len(strText) > 0 Then
                RTFReport.Text = strText
            Else
                RTFReport.Rtf = rtfText
            End If
            RTFReport.SelectionStart = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class
