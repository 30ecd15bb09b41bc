''' <summary>
''' Holds the RichTextBox that RTFBuilder writes into. Never shown.
''' </summary>
Friend Class frmRTFBuilder

End Class
