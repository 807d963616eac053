''' <summary>
''' Pairs a display text with an image index for one combo box entry; ToString returns the text, so
''' a list shows it as the caption.
''' </summary>
Class ComboBoxIconItem
    Public Property Text As String = ""
    Public Property ImageIndex As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String)
        Me.Text = text
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
        Me.Text = text
        Me.ImageIndex = imageIndex
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
