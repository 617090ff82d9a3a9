Namespace ImageComboBoxControl

    ''' <summary>
    ''' An owner-drawn combo box that draws item N with image N of ImageList beside its text.
    ''' </summary>
    Public Class ComboImage
        Inherits System.Windows.Forms.ComboBox

        ''' <summary>
        ''' Optional; when it is Nothing, or has fewer images than there are items, the items
        ''' without an image are drawn as text starting at the item's left edge.
        ''' </summary>
        Private mImageList As ImageList

        Public Property ImageList() As ImageList
            Get
                Return mImageList
            End Get
            Set(ByVal value As ImageList)
                mImageList = value
            End Set
        End Property

        ''' <summary>
        ''' Draws only when DrawMode is an owner-draw mode. Image e.Index goes at the item's
        ''' top-left, and the text moves right by the image width plus 2: with 16-pixel images and
        ''' Bounds.Left 0, the text starts at 18.
        ''' </summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            Dim textLeft As Integer = e.Bounds.Left

            e.DrawBackground()
            ' Index is -1 when there is no item to draw, so only the background and the focus
            ' rectangle are painted.
            If e.Index >= 0 Then
                If Not mImageList Is Nothing AndAlso e.Index < mImageList.Images.Count Then
                    mImageList.Draw(e.Graphics, e.Bounds.Left, e.Bounds.Top, e.Index)
                    textLeft = textLeft + mImageList.ImageSize.Width + 2
                End If
                Using brush As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(Items(e.Index).ToString(), e.Font, brush, textLeft, e.Bounds.Top)
                End Using
            End If
            e.DrawFocusRectangle()
            ' The base call raises the DrawItem event after this drawing, so handlers can draw
            ' over it.
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
