''' <summary>
''' Draws a selection frame when Selected goes from False to True. It replaces Image with a new
''' bitmap the size of the control, filled with BackColor and outlined by a 2-pixel
''' HighlightRectangleColor rectangle. Going back to False clears Image and disposes whatever image
''' it held. Assigning the value it already has only stores it, so the bitmap is built once per
''' selection. An image set before selecting is replaced without being disposed.
''' </summary>
Public Class ClsPosPictureBox
    Inherits PictureBox

    Public HighlightRectangleColor As Color = SystemColors.Highlight
    Private l_Selected As Boolean = False
    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal p_value As Boolean)
            If l_Selected = False And p_value = True Then
                Me.Image = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(Me.Image), br As New SolidBrush(Me.BackColor), pn As New Pen(HighlightRectangleColor, 2)
                    g.FillRectangle(br, 0, 0, Me.Width, Me.Height)
                    g.DrawRectangle(pn, 1, 1, Me.Width - 2, Me.Height - 2)
                End Using
                Me.Refresh()
            ElseIf l_Selected = True And p_value = False Then
                Dim oldImage As Image = Me.Image
                Me.Image = Nothing
                If oldImage IsNot Nothing Then oldImage.Dispose()
                Me.Refresh()
            End If
            l_Selected = p_value
        End Set
    End Property
End Class
