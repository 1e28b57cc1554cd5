''' <summary>
''' Shows each item as the image at the same index in ItemsImages, followed by the item's text drawn
''' in black. Item height and width come from the list's ImageSize, both when measured and on every
''' draw. The text is always offset by the image width, even for items past the last image, which
''' are drawn with text only. New gives the control an empty ImageList and owner-draw, list-only
''' style.
''' </summary>
Public Class CtlPosImageCombo
    Inherits System.Windows.Forms.ComboBox

    Private _ItemsImages As ImageList
    Public Property ItemsImages() As ImageList
        Get
            Return _ItemsImages
        End Get
        Set(ByVal p_Value As ImageList)
            _ItemsImages = p_Value
        End Set
    End Property

    Public Sub New()
        ItemsImages = New ImageList
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DrawMode = DrawMode.OwnerDrawVariable
    End Sub

    Private Sub CtlPosImageCombo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        If e.Index = -1 Then Return

        Me.ItemHeight = ItemsImages.ImageSize.Height

        e.DrawBackground()

        If e.Index < ItemsImages.Images.Count And ItemsImages.Images.Count > 0 Then
            Using l_ItemImage As Image = ItemsImages.Images(e.Index)
                e.Graphics.DrawImage(l_ItemImage, e.Bounds.Left, e.Bounds.Top)
            End Using
        End If
        e.Graphics.DrawString(CStr(Me.Items(e.Index)), Me.Font, Brushes.Black, New PointF(e.Bounds.Left + ItemsImages.ImageSize.Width, e.Bounds.Top))
    End Sub

    Private Sub CtlPosImageCombo_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem
        e.ItemHeight = ItemsImages.ImageSize.Height
        e.ItemWidth = ItemsImages.ImageSize.Width
    End Sub

End Class
