Imports System.Drawing.Printing

''' <summary>
''' RichTextBox with a save dialog and a print preview. The preview draws the box's plain text
''' (font of the box, paged within the margins); rich formatting is not reproduced.
''' </summary>
Public Class myRichTextBoxEx
    Inherits RichTextBox

    Private _Filename As String = Nothing
    Private _SavedRTF As String = Nothing
    Private _PrintPos As Integer = 0

    Public Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal Value As String)
            _Filename = Value
        End Set
    End Property

    Public Property savedRTF() As String
        Get
            Return _SavedRTF
        End Get
        Set(ByVal Value As String)
            _SavedRTF = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks for a file name and writes the RTF there. Cancel writes nothing.
    ''' </summary>
    Public Sub SaveAs()
        Using dlg As New SaveFileDialog
            dlg.Filter = "Rich Text Files (*.rtf)|*.rtf|All Files (*.*)|*.*"
            dlg.DefaultExt = "rtf"
            dlg.AddExtension = True
            If Len(_Filename) > 0 Then dlg.FileName = _Filename
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            _SavedRTF = Me.Rtf
            System.IO.File.WriteAllText(dlg.FileName, _SavedRTF)
            _Filename = dlg.FileName
        End Using
    End Sub

    ''' <summary>
    ''' Shows a print preview of the text, owned by objOwner.
    ''' </summary>
    Public Sub PreviewDialogBox(ByVal objOwner As Form)
        Using doc As New PrintDocument
            AddHandler doc.BeginPrint, AddressOf Doc_BeginPrint
            AddHandler doc.PrintPage, AddressOf Doc_PrintPage
            If Not objOwner Is Nothing Then doc.DocumentName = objOwner.Text
            Using dlg As New PrintPreviewDialog
                dlg.Document = doc
                dlg.ShowDialog(objOwner)
            End Using
        End Using
    End Sub

    Private Sub Doc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        _PrintPos = 0
    End Sub

    Private Sub Doc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim strRest As String = ""
        Dim nChars As Integer = 0
        Dim nLines As Integer = 0
        If _PrintPos < Me.Text.Length Then strRest = Me.Text.Substring(_PrintPos)
        Using fmt As New StringFormat(StringFormatFlags.LineLimit)
            e.Graphics.MeasureString(strRest, Me.Font, New SizeF(e.MarginBounds.Width, e.MarginBounds.Height), fmt, nChars, nLines)
            e.Graphics.DrawString(strRest, Me.Font, Brushes.Black, New RectangleF(e.MarginBounds.X, e.MarginBounds.Y, e.MarginBounds.Width, e.MarginBounds.Height), fmt)
        End Using
        _PrintPos += nChars
        e.HasMorePages = (nChars > 0 AndAlso _PrintPos < Me.Text.Length)
    End Sub

End Class
