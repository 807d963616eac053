''' <summary>
''' Draws combo box items itself so each can show an image from ImageList ahead of its text. The
''' constructor turns on owner drawing, and OnDrawItem paints each item: a ComboBoxIconItem with
''' ImageIndex other than -1 gets its image, then text shifted right by the image width. Other items
''' fall to the Catch and are drawn as plain text.
''' </summary>
Public Class ComboIcon
    Inherits ComboBox

    Property ImageList() As ImageList
        Get
            Return ListaImg1
        End Get
        Set(ByVal value As ImageList)
            ListaImg1 = value
        End Set
    End Property

    Private ListaImg1 As ImageList = New ImageList

    Public Sub New()
        MyBase.New()
        ' Without owner drawing, OnDrawItem is never called and no images appear.
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed  'con questa linea
    End Sub


    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        e.DrawFocusRectangle()
        Dim it As New ComboBoxIconItem
        Dim tSize As New Size
        ' With 16x16 images, text starts at Left+16, just past the icon.
        tSize = ListaImg1.ImageSize
        Dim tBound As New Rectangle
        tBound = e.Bounds
        'inizio disegno
        Dim Brush As New SolidBrush(e.ForeColor)
        Try
            it = CType(Me.Items(e.Index), ComboBoxIconItem)
            If it.ImageIndex <> -1 Then
                ImageList.Draw(e.Graphics, tBound.Left, tBound.Top, it.ImageIndex)
                e.Graphics.DrawString(it.Text, e.Font, Brush, tBound.Left + tSize.Width, tBound.Top)
            Else
                e.Graphics.DrawString(it.Text, e.Font, Brush, tBound.Left, tBound.Top)
            End If
        Catch ex As Exception

            ' Index -1 means no list item is being drawn, so the control's Text is used.
            If e.Index <> -1 Then
                e.Graphics.DrawString(Me.Items(e.Index).ToString, e.Font, Brush, tBound.Left, tBound.Top)
            Else

                e.Graphics.DrawString(Me.Text, e.Font, Brush, tBound.Left, tBound.Top)
            End If

        End Try
        Brush.Dispose()

        ' The base call raises the DrawItem event for any handlers.
        MyBase.OnDrawItem(e)
    End Sub
End Class
