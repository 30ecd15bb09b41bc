''' <summary>
''' A dialog for building a comma-separated list of character codes covering values 0 to 255. On
''' load it fills the left tree with every code and, if strAscii already holds a list, rebuilds the
''' right tree from it. Add, double-click and Remove edit the right tree, and OK joins its node Tags
''' back into strAscii in tree order. The caller sets strAscii and strCaption before showing the
''' form and reads strAscii after a DialogResult of OK.
''' </summary>
Friend Class frmChooseAscii

    ''' <summary>
    ''' Serves as both input and output: LoadData reads it to preselect items, and OK overwrites it.
    ''' </summary>
    Public strAscii As String = ""
    Public strCaption As String = "Choose ASCII Character(s)"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Dim i As Integer = 0
            Dim tvNode As TreeNode
            Dim strItems As String = ""
            With TVTo
                If .Nodes.Count = 0 Then
                    ' An empty right tree clears any list passed in.
                    strAscii = ""
                Else
                    For i = 0 To .Nodes.Count - 1
                        tvNode = .Nodes(i)
                        ' The comma goes only between items, so tags A, B and C give "A,B,C" with
                        ' no trailing comma.
                        If strItems.Length = 0 Then
                            strItems = tvNode.Tag
                        Else
                            strItems &= "," & tvNode.Tag
                        End If
                    Next
                    strAscii = strItems
                End If
            End With

        Catch ex As Exception
            ' On error the form stays open and DialogResult is not set.
            MessageBox.Show(ex.Message, "ChooseAscii()", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmChooseAscii_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Me.strCaption
        LoadData()
    End Sub

    Private Sub LoadData()
        Try
            Dim i As Integer = 0

            Dim strDisplay As String = ""
            ' Adds 256 nodes, where each Tag holds the ToHexStr code and the Text adds the decimal
            ' value.
            For i = 0 To 255
                strDisplay = EasyHL7MC40.modInternalUseOnly.ToHexStr(i.ToString) & " - Ascii(" & i.ToString & ")"
                TVFrom.Nodes.Add(strDisplay).Tag = EasyHL7MC40.modInternalUseOnly.ToHexStr(i.ToString)
            Next

            If strAscii.Length > 0 Then
                Dim strItems() As String = strAscii.Split(",")
                Dim strCode As String = ""
                For i = 0 To strItems.GetUpperBound(0)
                    ' Each item is decoded with FromHexStr, then Asc of its first character is
                    ' re-encoded with ToHexStr, so the Tag matches the left tree's format; any
                    ' exception drops the remaining items without a message.
                    strItems(i) = modInternalUseOnly.FromHexStr(strItems(i).Trim)
                    strDisplay = " - Ascii(" & Asc(strItems(i)) & ")"
                    strItems(i) = EasyHL7MC40.modInternalUseOnly.ToHexStr(Asc(strItems(i)))
                    strCode = strItems(i)
                    strDisplay = strItems(i) & strDisplay
                    TVTo.Nodes.Add(strDisplay).Tag = strCode
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        Try
            With TVFrom
                If .SelectedNode Is Nothing Then Exit Sub
                ' Duplicates are not checked, so the same code can appear twice in the result.
                TVTo.Nodes.Add(.SelectedNode.Text).Tag = .SelectedNode.Tag
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim iNode As Integer = 0
            With TVTo
                If .SelectedNode Is Nothing Then Exit Sub
                ' After removal, the node now at the same index is selected, or the previous one
                ' if the last was removed: removing index 2 of 3 leaves a count of 2, so index 1
                ' is selected.
                iNode = .SelectedNode.Index
                TVTo.Nodes.Remove(.SelectedNode)
                If TVTo.Nodes.Count > 0 Then
                    If TVTo.Nodes.Count >= iNode + 1 Then
                        TVTo.SelectedNode = TVTo.Nodes(iNode)
                    Else
                        iNode = iNode - 1
                        If TVTo.Nodes.Count >= iNode + 1 Then
                            TVTo.SelectedNode = TVTo.Nodes(iNode)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TVFrom_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TVFrom.AfterSelect

    End Sub

    Private Sub TVFrom_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TVFrom.NodeMouseDoubleClick
        Try
            ' Selects the clicked node first so the add uses it rather than the earlier selection.
            TVFrom.SelectedNode = e.Node
            With TVFrom
                TVTo.Nodes.Add(.SelectedNode.Text).Tag = .SelectedNode.Tag
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
