''' <summary>
''' Shows a thumbnail preview of a rotation applied to part of a CtlPPPImager's picture, and applies
''' that rotation when OK is clicked. ExecuteAction fills the mode list, selects the starting mode,
''' builds the preview buffer through RefreshBuffer, draws the first preview and opens the dialog
''' modally. A mode change rebuilds the buffer, while an angle change only redraws from the existing
''' buffer. PrevBfr is the shared state: a thumbnail-sized copy of the chosen content that every
''' preview rotates.
''' </summary>
Public Class DlgMiniPreviewOnlyAction1
    Private l_RelatedPPPImage As CtlPPPImager
    Private l_ActionType As MiniPreviewOnlyActionType
    Private l_ExecuteMode As RenderPreviewImageMode
    ''' <summary>
    ''' Owned by this form; RefreshBuffer disposes and replaces it, and it holds a scaled clone
    ''' rather than the full-size image.
    ''' </summary>
    Private PrevBfr As Bitmap

    Public Sub ExecuteAction(ByRef RelatedPPPImage As CtlPPPImager, ByVal ActionType As MiniPreviewOnlyActionType, ByVal ExecuteMode As RenderPreviewImageMode)
        ' A missing imager means nothing is set up and no dialog appears.
        If RelatedPPPImage Is Nothing Then Exit Sub

        l_RelatedPPPImage = RelatedPPPImage
        CmbFuncMode.Items.Clear()
        ' The third item appears when the caller asks for area mode or the imager has a selected
        ' area. Item order must match the indexes RefreshBuffer maps: 0 is layers, 1 is canvas and
        ' 2 is area.
        If ExecuteMode <> RenderPreviewImageMode.ModeSelectedArea And Not RelatedPPPImage.SelectedArea Then
            CmbFuncMode.Items.Add("Selected Layers and Objects")
            CmbFuncMode.Items.Add("EntireImage (Canvas)")
        Else
            CmbFuncMode.Items.Add("Selected Layers and Objects")
            CmbFuncMode.Items.Add("EntireImage (Canvas)")
            CmbFuncMode.Items.Add("Selected Area")
        End If
        l_ExecuteMode = ExecuteMode
        Select Case l_ExecuteMode
            Case RenderPreviewImageMode.ModeSelectedLayers
                CmbFuncMode.SelectedIndex = 0
            Case RenderPreviewImageMode.ModeEntireImage
                CmbFuncMode.SelectedIndex = 1
            Case RenderPreviewImageMode.ModeSelectedArea
                CmbFuncMode.SelectedIndex = 2
        End Select
        ' This must run before the preview below, because RotetedImagePreview draws nothing while
        ' PrevBfr is Nothing.
        RefreshBuffer()
        l_ActionType = ActionType
        Select Case l_ActionType

            Case MiniPreviewOnlyActionType.Rotate
                GBRotate.Visible = True
                Text = "Rotate"
                RotetedImagePreview(CtlPosMultiAnglePicker1.AngleValue)
        End Select
        AddHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged

        ' Blocks until the form is hidden by OK or closed.
        ShowDialog()
    End Sub

    Private Sub CmbFuncMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFuncMode.SelectedIndexChanged
        RefreshBuffer()
        RefreshPreview()
    End Sub
    Private Sub RefreshBuffer()

        ' Any other index, such as -1, keeps the previous mode.
        Select Case CmbFuncMode.SelectedIndex
            Case 0
                l_ExecuteMode = RenderPreviewImageMode.ModeSelectedLayers
            Case 1
                l_ExecuteMode = RenderPreviewImageMode.ModeEntireImage
            Case 2
                l_ExecuteMode = RenderPreviewImageMode.ModeSelectedArea
        End Select
        If PrevBfr IsNot Nothing Then PrevBfr.Dispose()
        PrevBfr = l_RelatedPPPImage.GetPreviewBitmap(l_ExecuteMode)
        If PrevBfr IsNot Nothing Then
            Dim l_OldPrev As Image = PicPrev1.Image
            ' The old PictureBox image is held first so it can be disposed once
            ' ResizeBitmap_ForThumb has put the scaled image in its place.
            ResizeBitmap_ForThumb(PrevBfr, PicPrev1.Image, PicPrev1.Width, PicPrev1.Height, Drawing2D.InterpolationMode.HighQualityBicubic)
            If l_OldPrev IsNot Nothing Then l_OldPrev.Dispose()
            PrevBfr.Dispose()
            PrevBfr = Nothing
            ' Rotations then work on the small image, and the PictureBox keeps a separate copy.
            PrevBfr = DirectCast(PicPrev1.Image.Clone, Bitmap)
        End If

    End Sub
    Public Sub RefreshPreview()
        Select Case l_ActionType

            Case MiniPreviewOnlyActionType.Rotate
                RotetedImagePreview(CtlPosMultiAnglePicker1.AngleValue)
        End Select
    End Sub
    Private Sub CtlPosMultiAnglePicker1_UserSelectedNewAngle(ByVal NewAngleValue As Single) Handles CtlPosMultiAnglePicker1.UserSelectedNewAngle
        RefreshPreview()
    End Sub
    Private Sub RDRotatr180cw_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDRotatr180cw.CheckedChanged
        CtlPosMultiAnglePicker1.AngleValue = 180
        RefreshPreview()
    End Sub
    Private Sub RDRotatr90cw_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDRotatr90cw.CheckedChanged
        CtlPosMultiAnglePicker1.AngleValue = 90
        RefreshPreview()
    End Sub
    Private Sub RDRotatr90acw_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDRotatr90acw.CheckedChanged
        CtlPosMultiAnglePicker1.AngleValue = -90
        RefreshPreview()
    End Sub
    Private Sub RDRotatr180acw_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RDRotatr180acw.CheckedChanged
        CtlPosMultiAnglePicker1.AngleValue = -180
        RefreshPreview()
    End Sub

    Private Sub RotetedImagePreview(ByVal NewAngleValue As Single)
        If PrevBfr IsNot Nothing Then
            Dim TagretRecxWdthY As Double

            Dim TagretRecxWdth As Double
            Dim nBfr As Bitmap

            Dim BGC As Color
            Dim g As Graphics

            ' The angle passed on is 360 minus the chosen value, so 90 becomes 270. The outputs
            ' size the bitmap that holds the whole rotated buffer.
            GetOuterBlockRectWH(PrevBfr.Width, PrevBfr.Height, 360 - NewAngleValue, TagretRecxWdth, TagretRecxWdthY)
            ' A 32bpp RGB bitmap has no alpha channel, so the corners the rotated image does not
            ' cover are painted over first (libgdiplus shows a 24bpp one as nothing).
            nBfr = New Drawing.Bitmap(CInt(TagretRecxWdth), CInt(TagretRecxWdthY), Imaging.PixelFormat.Format32bppRgb)
            With New Cls2010GdiPlusDraw
                .SetImageBitmap(nBfr)
                .DrawTransparentBG_Bmp(0, 0, nBfr.Width, nBfr.Height, 1, 15, 15, BGC, BGC, 0, 0)
            End With

            g = Graphics.FromImage(nBfr)


            ' With Append order the steps run as written: move the buffer centre to the origin,
            ' rotate about it, then move it to the new bitmap's centre. For a 100x50 buffer, the
            ' first step shifts it by (-50,-25).
            g.TranslateTransform(-PrevBfr.Width / 2, -PrevBfr.Height / 2, Drawing2D.MatrixOrder.Append)


            g.RotateTransform(360 - NewAngleValue, Drawing2D.MatrixOrder.Append)
            g.TranslateTransform(TagretRecxWdth / 2, TagretRecxWdthY / 2, Drawing2D.MatrixOrder.Append)

            g.DrawImage(PrevBfr, 0, 0)
            g.Dispose()
            Dim l_OldPrev As Image = PicPrev1.Image
            ' Only the temporary bitmap is disposed, so the next angle starts again from the
            ' unrotated PrevBfr.
            ResizeBitmap_ForThumb(nBfr, PicPrev1.Image, PicPrev1.Width, PicPrev1.Height, Drawing2D.InterpolationMode.HighQualityBicubic)
            If l_OldPrev IsNot Nothing Then l_OldPrev.Dispose()
            nBfr.Dispose()
        End If

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Select Case l_ActionType

            Case MiniPreviewOnlyActionType.Rotate
                ' The imager receives the raw picker angle, not 360 minus it, along with the mode
                ' RefreshBuffer last set.
                l_RelatedPPPImage.RotateByAngle(CtlPosMultiAnglePicker1.AngleValue, l_ExecuteMode, True)
        End Select

        ' Hiding ends ShowDialog without disposing the form.
        Me.Hide()
    End Sub
End Class
