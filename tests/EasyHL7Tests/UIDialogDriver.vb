''' <summary>
''' Drives the modal dialogs of a UserInterfaces job from a WinForms timer. Each step names the form
''' it waits for and runs once that form is the top visible one, posted after the tick returns so a
''' step may open a nested modal dialog. A failing step or a stall cancels the open dialogs one by
''' one, so the job under test always returns; Finish reports what went wrong.
''' </summary>
Friend Class DialogDriver
    Implements IDisposable

    Private ReadOnly oSteps As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private WithEvents oTimer As New System.Windows.Forms.Timer With {.Interval = 200}
    Private intStep As Integer = 0
    Private intWaited As Integer = 0
    Private ReadOnly lstProblems As New List(Of String)
    Private ReadOnly oBusy As New HashSet(Of Form)

    Friend Function [Then](Of T As Form)(ByVal aStep As Action(Of T)) As DialogDriver
        oSteps.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) aStep(CType(f, T))))
        Return Me
    End Function

    Friend Function Start() As DialogDriver
        oTimer.Start()
        Return Me
    End Function

    ' Stops the timer and fails the test unless every step ran without a problem.
    Friend Sub Finish()
        oTimer.Stop()
        Assert.True(lstProblems.Count = 0 AndAlso intStep = oSteps.Count,
                    "ran " & intStep & " of " & oSteps.Count & " steps. " & String.Join("; ", lstProblems))
    End Sub

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oTimer.Tick
        Dim f As Form = Nothing
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms(i).Visible Then f = Application.OpenForms(i) : Exit For
        Next
        If f Is Nothing Then Return
        ' A form whose step is still running (it pumps messages) waits until the step is done.
        If lstProblems.Count = 0 AndAlso intStep < oSteps.Count AndAlso f.GetType() Is oSteps(intStep).Key AndAlso Not oBusy.Contains(f) Then
            Dim aStep As Action(Of Form) = oSteps(intStep).Value
            intStep += 1
            intWaited = 0
            oBusy.Add(f)
            f.BeginInvoke(New MethodInvoker(Sub() RunStep(aStep, f)))
            Return
        End If
        intWaited += 1
        If lstProblems.Count = 0 AndAlso intWaited < 25 Then Return
        If lstProblems.Count = 0 Then lstProblems.Add("stalled before step " & (intStep + 1) & " on " & Describe(f))
        f.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub RunStep(ByVal aStep As Action(Of Form), ByVal f As Form)
        Try
            aStep(f)
        Catch ex As Exception
            lstProblems.Add("step " & intStep & " on " & f.GetType().Name & ": " & ex.Message)
            f.DialogResult = DialogResult.Cancel
        Finally
            oBusy.Remove(f)
        End Try
    End Sub

    ' The form's type and caption, and the text of a message box (kept in a private field on Mono).
    Private Shared Function Describe(ByVal f As Form) As String
        Dim strText As String = f.GetType().Name & " '" & f.Text & "'"
        Dim fi As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then strText &= ": " & CStr(fi.GetValue(f))
        Return strText
    End Function

    ' Selects the list entry whose first column is strText (and only that one).
    Friend Shared Sub Pick(ByVal lv As ListView, ByVal strText As String)
        For Each itm As ListViewItem In lv.Items
            itm.Selected = (itm.Text = strText)
        Next
    End Sub

    ' The first column of the selected list entry, "" when none is selected.
    Friend Shared Function Picked(ByVal lv As ListView) As String
        For Each itm As ListViewItem In lv.Items
            If itm.Selected Then Return itm.Text
        Next
        Return ""
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        oTimer.Dispose()
    End Sub

End Class
