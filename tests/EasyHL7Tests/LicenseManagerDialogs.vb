''' <summary>
''' Answers the modal dialogs a License Manager job opens, from a WinForms timer. Expected dialogs
''' (type name or caption, in order) get their answer; frmProcessInternetRequest is left to do its
''' own work unless it stalls; any other dialog is recorded with its text and cancelled, so the job
''' always returns. Finish fails the test on a stray, stalled or missing dialog.
''' </summary>
Friend Class LicenseManagerDialogs
    Implements IDisposable

    Private Const WORKING_FORM As String = "frmProcessInternetRequest"

    Private ReadOnly oExpected As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private ReadOnly oAnswered As New HashSet(Of Form)
    Private ReadOnly oWatch As New Stopwatch
    Private oWatched As Form = Nothing
    Private intNext As Integer = 0
    Private ReadOnly lstProblems As New List(Of String)

    ' "caption: text" of every expected dialog met, in order.
    Friend ReadOnly Shown As New List(Of String)

    ' Nothing as answer = close the dialog.
    Friend Function Expect(ByVal strTypeOrCaption As String, Optional ByVal aAnswer As Action(Of Form) = Nothing) As LicenseManagerDialogs
        oExpected.Add(New KeyValuePair(Of String, Action(Of Form))(strTypeOrCaption, aAnswer))
        Return Me
    End Function

    Friend Function Start() As LicenseManagerDialogs
        oTimer.Start()
        Return Me
    End Function

    Friend Sub Finish()
        oTimer.Stop()
        Assert.True(lstProblems.Count = 0 AndAlso intNext = oExpected.Count,
                    "answered " & intNext & " of " & oExpected.Count & " expected dialogs. " & String.Join("; ", lstProblems))
    End Sub

    Friend Function ShownText() As String
        Return String.Join(vbLf, Shown)
    End Function

    ' Fills the prompt's text boxes in order and clicks its OK button.
    Friend Shared Sub FillPrompt(ByVal f As Form, ByVal ParamArray strValues() As String)
        Dim oBoxes As List(Of TextBox) = f.Controls.OfType(Of TextBox)().ToList()
        For i As Integer = 0 To strValues.Length - 1
            oBoxes(i).Text = strValues(i)
        Next
        f.AcceptButton.PerformClick()
    End Sub

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        Try
            Dim f As Form = Nothing
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                If Application.OpenForms(i).Visible AndAlso Application.OpenForms(i).Modal Then f = Application.OpenForms(i) : Exit For
            Next
            If f Is Nothing Then Return

            If f IsNot oWatched Then
                oWatched = f
                oWatch.Restart()
            End If
            ' A dialog at work (or one already answered and closing) is left alone for a while.
            If f.GetType().Name = WORKING_FORM OrElse oAnswered.Contains(f) Then
                If oWatch.Elapsed.TotalSeconds < 30 Then Return
                lstProblems.Add("stalled: " & Describe(f))
                f.DialogResult = DialogResult.Cancel
                Return
            End If

            oAnswered.Add(f)
            If intNext < oExpected.Count AndAlso (f.GetType().Name = oExpected(intNext).Key OrElse f.Text = oExpected(intNext).Key) Then
                Dim aAnswer As Action(Of Form) = oExpected(intNext).Value
                intNext += 1
                Shown.Add(Describe(f))
                If aAnswer Is Nothing Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    aAnswer(f)
                End If
            Else
                lstProblems.Add("unexpected dialog " & Describe(f))
                f.DialogResult = DialogResult.Cancel
            End If
        Catch ex As Exception
            lstProblems.Add("answer failed: " & ex.Message)
            For Each f As Form In Application.OpenForms
                If f.Visible AndAlso f.Modal Then f.DialogResult = DialogResult.Cancel
            Next
        End Try
    End Sub

    ' Caption and text: a message box's text (a private field on Mono) or the form's rich text.
    Private Shared Function Describe(ByVal f As Form) As String
        Dim strText As String = ""
        Dim fi As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then strText = CStr(fi.GetValue(f))
        Dim oStack As New Stack(Of Control)
        oStack.Push(f)
        Do While oStack.Count > 0
            For Each c As Control In oStack.Pop().Controls
                If TypeOf c Is RichTextBox Then strText &= " " & c.Text
                oStack.Push(c)
            Next
        Loop
        Return f.GetType().Name & " '" & f.Text & "': " & strText.Replace(vbLf, " ").Trim()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        oTimer.Dispose()
    End Sub

End Class
