' Shows a preview of one Cls2010Styles style in PicStylePreview and lets the holder be selected
' like a list item. The SetControlStyle overloads load or copy a style into a private buffer, and
' RefreshStylePreview repaints the preview from that buffer. Selected draws a highlight frame on
' the preview image, so every repaint erases the frame and has to restore it. Clicks on the
' picture are raised as the holder's own events.
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Public Class CtlStyleHolder
    Public HighlightRectangleColor As System.Drawing.Color = System.Drawing.SystemColors.Highlight

    Private l_Selected As Boolean = False

    Private l_ControlStyleBuffer As Cls2010Styles

    ''' <summary>
    ''' A path to a file that does not exist is ignored, leaving the previous style and preview
    ''' unchanged.
    ''' </summary>
    Public Sub SetControlStyle(ByVal l_StyleFilePath As String)
        If FileIO.FileSystem.FileExists(l_StyleFilePath) Then
            If l_ControlStyleBuffer Is Nothing Then
                l_ControlStyleBuffer = New Cls2010Styles(True)
            End If
            l_ControlStyleBuffer.LoadStyleFromFile(l_StyleFilePath, True)

            Me.RefreshStylePreview()
            ' The repaint wiped out the frame, so the flag is cleared first to make the Selected
            ' setter see a false-to-true change and draw the frame again.
            If l_Selected Then
                l_Selected = False
                Me.Selected = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' The given style is copied into the private buffer, so later changes to the caller's object
    ''' do not affect this preview.
    ''' </summary>
    Public Sub SetControlStyle(ByRef l_StyleClass As Cls2010Styles, Optional ByVal ReRenderStyle As Boolean = False)
        If l_ControlStyleBuffer Is Nothing Then
            l_ControlStyleBuffer = New Cls2010Styles(True)
        End If
        l_StyleClass.CloneStyleTo(l_ControlStyleBuffer)


        Me.RefreshStylePreview(ReRenderStyle)
        If l_Selected Then
            l_Selected = False
            Me.Selected = True
        End If

    End Sub
    Public Sub RefreshStylePreview(Optional ByVal ReRenderStyle As Boolean = False)

        '//Paint Background
        Dim GdiPlusDraw As New Cls2010GdiPlusDraw
        Dim v_BgBmp As New Bitmap(Me.PicStylePreview.Width, Me.PicStylePreview.Height, Imaging.PixelFormat.Format32bppRgb)
        GdiPlusDraw.SetImageBitmap(v_BgBmp)
        GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, v_BgBmp.Width, v_BgBmp.Height, 1, 10, 10, Nothing, Nothing, 0, 0)
        GdiPlusDraw = Nothing
        ' Each old image is disposed only after its replacement is assigned, so the picture box
        ' never shows a disposed bitmap.
        Dim v_OldBg As Image = Me.PicStylePreview.BackgroundImage
        Me.PicStylePreview.BackgroundImage = v_BgBmp
        If v_OldBg IsNot Nothing Then v_OldBg.Dispose()
        v_BgBmp = Nothing

        'Get Style Image
        Dim l_CtrlImage As Bitmap
        ' A style must already have been set, because only SetControlStyle creates the buffer.
        l_CtrlImage = l_ControlStyleBuffer.GetStylePreview(ReRenderStyle, False)

        'Paint Background Graphics
        Dim v_OldImage As Image = Me.PicStylePreview.Image
        Me.PicStylePreview.Image = New Bitmap(Me.PicStylePreview.Width, Me.PicStylePreview.Height, PixelFormat.Format32bppArgb)
        If v_OldImage IsNot Nothing Then v_OldImage.Dispose()
        Dim v_g As Graphics = Graphics.FromImage(Me.PicStylePreview.Image)

        'Paint Image
        v_g.DrawImage(l_CtrlImage, 0, 0, Me.PicStylePreview.Width, Me.PicStylePreview.Height)
        v_g.Dispose()
        Me.PicStylePreview.Refresh()

        l_CtrlImage = Nothing
    End Sub

    Public Property Selected() As Boolean
        Get
            Selected = l_Selected
        End Get
        Set(ByVal value As Boolean)
            ' Only an actual change draws or erases the frame, so setting the current value again
            ' does nothing.
            If l_Selected = False And value = True Then
                Using g As Graphics = Graphics.FromImage(Me.PicStylePreview.Image), framePen As New System.Drawing.Pen(HighlightRectangleColor, 2)
                    ' In a 100 by 50 box, the 2-pixel pen draws a rectangle from (1,1) to (99,49),
                    ' keeping the frame inside the image.
                    g.DrawRectangle(framePen, 1, 1, Me.PicStylePreview.Width - 2, Me.PicStylePreview.Height - 2)
                End Using
                Me.PicStylePreview.Refresh()
            ElseIf l_Selected = True And value = False Then
                Me.RefreshStylePreview()
            End If
            l_Selected = value
        End Set
    End Property

    Public Sub CloneHolderStyleTo(ByRef DesStyleClass As Cls2010Styles)
        l_ControlStyleBuffer.CloneStyleTo(DesStyleClass)
    End Sub

    ''' <summary>
    ''' The picture box fills the holder, so its clicks are passed on to the holder's listeners.
    ''' </summary>
    Private Sub PicStylePreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicStylePreview.Click
        Me.OnClick(e)
    End Sub

    Private Sub PicStylePreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicStylePreview.DoubleClick
        Me.OnDoubleClick(e)
    End Sub
End Class
