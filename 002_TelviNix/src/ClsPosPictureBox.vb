Public Class ClsPosPictureBox
    Inherits PictureBox

    Public HighlightRectangleColor As Color = SystemColors.Highlight
    Private l_Selected As Boolean = False
    ''' <summary>
    ''' Redraws only when the value changes. Selecting replaces Image with a bitmap of the control's
    ''' current size that has a 2-pixel highlight border. Deselecting clears Image.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal p_value As Boolean)
            If l_Selected = False And p_value = True Then
                Me.Image = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim g As Graphics = Graphics.FromImage(Me.Image)
                g.FillRectangle(New SolidBrush(Me.BackColor), 0, 0, Me.Width, Me.Height)
                g.DrawRectangle(New Pen(HighlightRectangleColor, 2), 1, 1, Me.Width - 2, Me.Height - 2)
                Me.Refresh()
            ElseIf l_Selected = True And p_value = False Then
                Me.Image = Nothing
                Me.Refresh()
            End If
            l_Selected = p_value
        End Set
    End Property
End Class
