' Renders a vectorial object into a picture bitmap and a matching mask bitmap, then runs the pair
' through a fixed chain: clipping and alpha masking (before or after the effects chain, per their
' timing settings), effects, feather, density, rotation, back-style fill, preview thumbnails and
' storage into the PicBfr/MskBfr fields. The flag l_ObjectNeedRasterizeBeforeRasterChange is
' cleared at the start of each render and set by every stage that changes the raster beyond a
' plain draw. Stored buffers can be pushed out as PNG data, to a file or a byte array chosen by
' BufferMemory, and popped back later. The pushed flags record which buffer is held outside its
' bitmap field, so a pop must run under the same BufferMemory setting as the push that stored it.
Imports BelviVex
Imports TelviNix.MdlMain



Partial Public Class Cls2010VectorialObject
    Implements System.IDisposable

    'alpha mask


    ''' <summary>
    ''' Render object to destination picbox
    ''' </summary>
    ''' <param name="lPic"></param>
    ''' <param name="lMsk"></param>	
    ''' <param name="RenderMode">--not used </param>
    ''' <remarks></remarks>
    Public Sub RenderObjectTobitmap(ByRef lPic As Bitmap, ByRef lMsk As Bitmap, Optional RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal, Optional RenderEffectsChain As Boolean = True, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, Optional ShowTextCaret As Boolean = False)
        'l_ObjectNeedRasterizeBeforeRasterChange property will be useful for pushing buffers as original if object was not rasterized yet through ( rotating or applaying any effect...etc) so we will get best quality
        l_ObjectNeedRasterizeBeforeRasterChange = False

        ' These hold the caller's bitmaps while the unrotated render draws into temporary bitmaps;
        ' the rotation step later reuses them for the rotated output.
        Dim tLpic As Bitmap = Nothing
        Dim tLmsk As Bitmap = Nothing
        Dim MakeModeEffectsObj As Cls2010VObjEffects
        ' Supplies the mask thresholding, brush density, negation and alpha blit helpers used by
        ' the later stages.
        Dim Bfc As New BelviVex.ClassBitmapFunctions1
        If Not (RenderMode = VObj_RenderState.VObj_RenderNormal) Then
            MakeModeEffectsObj = New Cls2010VObjEffects
            Select Case RenderMode
                Case VObj_RenderState.VObj_RenderOnMouseOver
                Case VObj_RenderState.VObj_RenderOnMouseDown
            End Select
        End If

        '--------now render object
        If lPic Is Nothing Then
            ' A 2x2 placeholder makes sure the renderers and the later stages, which read Width
            ' and Height, get a bitmap rather than Nothing.
            lPic = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If
        If lMsk Is Nothing Then
            lMsk = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If

        ' The effects object is given the current angle, and its security border is copied into
        ' this object before any drawing, so both values are current for this pass.
        VObjEffects.Parent_ObjAngleDeg = Angle
        EffectsSecurityBorder = VObjEffects.EffectSecurityBoarder

        'we will render object normal ofr all kind of rotations when RotateClassItem enabled
        If Angle Mod 360 = 0 Or (RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjChildClassRotate) Then
            ' Angle Mod 360 = 0 covers 0, 360, -720 and so on. In that case, or when child classes
            ' rotate themselves, the sub-object draws straight into the caller's bitmaps. For
            ' type_LayerBitmap and unlisted types nothing is drawn, so lPic and lMsk keep their
            ' previous contents.
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_RegularText
                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, l_RelatedRTFeditor, ShowTextCaret)
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True)
                Case SelectionObjectType.type_Line
                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.RenderCurve_To_Bitmap(lPic, lMsk, False, True)
                Case SelectionObjectType.type_LayerBitmap
                Case Else
            End Select
        Else
            ' This class rotates the result itself further down, so the final raster will differ
            ' from the plain vector drawing.
            l_ObjectNeedRasterizeBeforeRasterChange = True
            'we will render it to temp original unrotated object and free buffers after that
            Dim l_ObjectAngle As Double = Angle ' backup angle
            ' Angle is zeroed so anything that reads it during the sub-render sees an unrotated
            ' object. It is restored below.
            Angle = 0 'best way of rendering is to neglect angle value and render normal bitmap
            Dim lTmpMsk As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            Dim lTmpPic As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            ' The caller's bitmaps are parked in tLpic/tLmsk, and fresh 2x2 bitmaps are passed to
            ' the renderer in their place.
            tLpic = lPic
            tLmsk = lMsk
            lPic = Nothing
            lPic = lTmpPic
            lMsk = Nothing
            lMsk = lTmpMsk

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_RegularText
                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, l_RelatedRTFeditor, ShowTextCaret)
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True)
                Case SelectionObjectType.type_Line
                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.RenderCurve_To_Bitmap(lPic, lMsk, False, True)
            End Select

            ' This must run before the rotation block, which tests Angle <> 0 to decide whether to
            ' rotate.
            Angle = l_ObjectAngle
        End If
        '-------------------

        'If caption is present and defined then make the render with size and adjustment
        If Not (CaptionAttachedVObj Is Nothing) Then
            ' The caption takes this object's width and a height reduced by its own top offset
            ' when that offset is positive. For example, Height 200 with y1 30 gives 170, while y1
            ' -10 gives 200. x1 and y1 are saved first and written back after the resize, so the
            ' caption keeps its position.
            l_ObjectNeedRasterizeBeforeRasterChange = True
            Dim tx1 As Long = CaptionAttachedVObj.x1
            Dim ty1 As Long = CaptionAttachedVObj.y1
            CaptionAttachedVObj.Width = Width
            CaptionAttachedVObj.Height = Height - FindMax(ty1, 0)
            CaptionAttachedVObj.x1 = tx1
            CaptionAttachedVObj.y1 = ty1
            Dim lCapPic As Bitmap = Nothing
            Dim lCapMsk As Bitmap = Nothing
            CaptionAttachedVObj.RenderObjectTobitmap(lCapPic, lCapMsk, False)
        End If

        ' With RenderBeforeEffects timing, the clipping and alpha mask shape the mask before
        ' effects read it. RenderAfterEffects timing applies them afterwards instead. Each timing
        ' holds one value, so each step runs at most once per pass.
        If RenderClipingsTiming = ObjectItemRenderTiming.RenderBeforeEffects Then
            RenderClipings(lMsk)
        End If

        If RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderBeforeEffects Then
            RenderAlphaMask(lMsk)
        End If

        If RenderEffectsChain Then
            ' A True result from RenderEffects means the effects altered the raster.
            If RenderEffects(lPic, lMsk) Then
                l_ObjectNeedRasterizeBeforeRasterChange = True
            End If
        End If

        If RenderClipingsTiming = ObjectItemRenderTiming.RenderAfterEffects Then
            RenderClipings(lMsk)
        End If

        If RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderAfterEffects Then
            RenderAlphaMask(lMsk)
        End If

        'make feather or blur--should be the last action
        If Feather > 0 Then
            l_ObjectNeedRasterizeBeforeRasterChange = True
            ' The mask is thresholded first, so the feather works from a hard-edged shape.
            Bfc.ApplayMaskChannelAutoTH(lMsk, 0)

            ' Two clones are made. lEDec receives edge detection with radius Feather/1.5 (Feather
            ' 6 gives 4). lEDec1 keeps the unblurred mask so it can be merged back after the blur.
            Dim lEDec As Bitmap = lMsk.Clone
            Dim lEDec1 As Bitmap = lMsk.Clone
            If SharpFeather = 0 Then
                EdgeDetectFast(lEDec, Feather / 1.5, Color.Black, False, 0, , 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
            Else
                EdgeDetectFast(lEDec, Feather / 1.5, Color.Black, False, 0, , 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
            End If
            ' The detected edges are merged into the mask with the high-value blit before
            ' blurring.
            MdlBitmapMemoryBltFunctions.BitBltHighValueFast(lMsk, lEDec, 0, 0, lEDec.Width, lEDec.Height, 0, 0, 0)
            lEDec = Nothing
            Dim tclr As Color
            If SharpFeather = 0 Then
                ' The normal blur uses radius Feather/2 (Feather 6 gives 3) and the gaussian blur
                ' uses Feather. Both work only on the blue channel of the mask.
                BlurNormalFast(lMsk, Feather / 2, tclr, ChannelMask.Blue_Channel)
            Else
                BlurGaussianFast(Feather, lMsk, tclr, ChannelMask.Blue_Channel)
            End If
            ' The pre-blur copy is merged back with the same high-value blit after the blur.
            MdlBitmapMemoryBltFunctions.BitBltHighValueFast(lMsk, lEDec1, 0, 0, lEDec1.Width, lEDec1.Height, 0, 0, 0)
            lEDec1 = Nothing
        End If

        'make density
        Dim l_LuminanceToKill As Integer = 255 - Density / 100 * 255
        ' Density 100 gives 0 and skips this step. Density 50 gives 255 - 127.5, which converts to
        ' 128. Density 99 gives 2.55, which becomes 3 and is applied. Results of 2 or less, such
        ' as Density 99.5 giving 1, are skipped.
        If l_LuminanceToKill > 2 Then
            l_ObjectNeedRasterizeBeforeRasterChange = True
            Dim tl As Long
            tl = Bfc.ApplyBrushDensity(lMsk, l_LuminanceToKill)
        End If

        'we should render ro if need rasterization, or tmp pic modified by style and filters 
        If (Angle <> 0 And RotateRenderMode = Cls2010VectorialObject.VObj_RotateMode.VObj_RotateMode_VObjClassRotate) Then
            ' This is rotation by this class. The target bitmaps are sized from the sub-object's
            ' draw rectangle, or the block rectangle for lines.
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    tLpic = New Bitmap(CInt(vShape.DrawRectW), CInt(vShape.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_RegularText
                    tLpic = New Bitmap(CInt(vRftText.DrawRectW), CInt(vRftText.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_TextOverPath
                    tLpic = New Bitmap(CInt(vTextOverPath.DrawRectW), CInt(vTextOverPath.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_Line
                    tLpic = New Bitmap(CInt(vLine.LineBlockRectW()), CInt(vLine.LineBlockRectH()), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_VectorialBitmap
                    tLpic = New Bitmap(CInt(vVecBitmap.DrawRectW), CInt(vVecBitmap.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_VectorialCurve
                    tLpic = New Bitmap(CInt(vCurve.DrawRectW), CInt(vCurve.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tLmsk = New Bitmap(tLpic.Width, tLpic.Height, Imaging.PixelFormat.Format24bppRgb)
            End Select
            Dim gH As New Cls2010GdiPlusDraw
            Dim gAH As New Cls2010GdiPlusDraw

            gH.SetImageBitmap(tLpic)
            gAH.SetImageBitmap(tLmsk)
            ' Arbitrary angles use bilinear sampling for smooth edges. Multiples of 90 use nearest
            ' neighbour, because those pixels map one-to-one.
            If AntiAlias = 1 Then
                gH.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
                gAH.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
                If Not ((Angle Mod 90) = 0) Then
                    gH.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
                    gAH.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
                Else
                    gH.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
                    gAH.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
                End If
            End If
            ' Nearest neighbour is forced for right angles even when AntiAlias is off.
            If ((Angle Mod 90) = 0) Then
                gH.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
                gAH.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
            End If
            ' The rotation transform is set on both drawers over the full target area before
            ' anything is drawn.
            gH.RotateFlipOnCustomAxis(0, 0, tLpic.Width, tLpic.Height, Angle, False, False)
            gAH.RotateFlipOnCustomAxis(0, 0, tLmsk.Width, tLmsk.Height, Angle, False, False)

            If Not ((Angle Mod 90) = 0) Then
                ' The source is drawn centred in the larger target. For example, a 141x141 target
                ' and a 100x100 source give an offset of 20.5. The mask uses a source rectangle
                ' one pixel larger on every side.
                gH.DrawImage(lPic, ((tLpic.Width - lPic.Width) / 2), ((tLpic.Height - lPic.Height) / 2), 255)
                gAH.DrawStretchImage(lMsk, ((tLmsk.Width - lMsk.Width) / 2), ((tLmsk.Height - lMsk.Height) / 2), lMsk.Width, lMsk.Height, -1, -1, lMsk.Width + 2, lMsk.Height + 2, 255)
            Else
                ' Right angles replace the sized targets with clones rotated by RotateFlip. -90
                ' and 270 map to Rotate90, 180 and -180 to Rotate180, and 90 and -270 to
                ' Rotate270. Angle Mod 360 = 0 (for example 360) leaves the clone unrotated, and
                ' 450 behaves like 90.
                tLpic = lPic.Clone
                tLmsk = lMsk.Clone
                Select Case (Angle Mod 360)
                    Case -90, 270
                        tLpic.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        tLmsk.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    Case 180, -180
                        tLpic.RotateFlip(RotateFlipType.Rotate180FlipNone)
                        tLmsk.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    Case -270, 90
                        tLpic.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        tLmsk.RotateFlip(RotateFlipType.Rotate270FlipNone)
                End Select
            End If
            gH = Nothing
            gAH = Nothing
            ' The rotated bitmaps replace lPic and lMsk, so the caller receives them through
            ' ByRef.
            lPic = Nothing
            lPic = tLpic
            lMsk = Nothing
            lMsk = tLmsk
        End If

        If Not (BackStyle Is Nothing) Then
            If (BackStyle.PosStyleType_SelectedStyle <> MdlPosStyler.PosStyleType.PosStyleType_Transparent) Then
                ' The style is painted into a full-size bitmap and blended into the picture
                ' through the negated mask, which fills the areas the object does not cover. The
                ' mask is then filled white because the background now covers the whole rectangle.
                l_ObjectNeedRasterizeBeforeRasterChange = True
                Dim tLPS As New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                BackStyle.SetPosStyler_Style_To_Bitmap(tLPS, 0, 0, tLPS.Width, tLPS.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
                Bfc.NegativeBitmap(lMsk)
                Bfc.PosAlphaMaskBlt24(lPic, lPic, tLPS, lMsk, 0, 0, lPic.Width, lPic.Height, 0, 0, 0, 0, 0, 1, 0)
                ClsBmp(lMsk, Color.FromArgb(255, 255, 255, 255))
                tLPS = Nothing
            End If
        End If

        'Render Thumbprivew for Effectprevirew available control
        If GeneratePreviewThumbs Then
            Dim f As Single
            Dim lMskThumb As Bitmap = Nothing
            ' f is a percentage. For example, PrevThumbWi 64 and a width of 256 give 25, and the
            ' same factor is used for the mask so both thumbs match.
            f = PrevThumbWi / lPic.Width * 100
            ResizeBitmap(lPic, PreviewImageThumb, f, Drawing2D.InterpolationMode.HighQualityBilinear)
            ResizeBitmap(lMsk, lMskThumb, f, Drawing2D.InterpolationMode.HighQualityBilinear)

            ' The thumb is converted to 32bpp ARGB so the mask thumb can be written into its alpha
            ' channel.
            PreviewImageThumb = CloneBitmapAreaToFormat(PreviewImageThumb, New Rectangle(0, 0, PreviewImageThumb.Width, PreviewImageThumb.Height), Imaging.PixelFormat.Format32bppArgb)
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(PreviewImageThumb, lMskThumb, 0, 0, lMskThumb.Width, lMskThumb.Height, 0, 0, 0)
        End If

        'set the behbeviour of saving pic and mask buffers to memory if we set so
        If SaveOutputToBuffer() Then
            ' If the caller passed PicBfr and MskBfr themselves, they already hold the output and
            ' are only pushed. Otherwise the output is drawn into new 24bpp buffers, so later
            ' changes to lPic and lMsk do not reach them.
            l_BuffersAvailable = True
            If PicBfr Is lPic And MskBfr Is lMsk Then
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then
                    Call PushBuffers()
                End If
            Else
                PicBfr = New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim lGrfG As Graphics = Graphics.FromImage(PicBfr)
                lGrfG.DrawImage(lPic, 0, 0, PicBfr.Width, PicBfr.Height)
                lGrfG.Dispose()
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then
                    PushPicBfr()
                End If

                MskBfr = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim lGrfG1 As Graphics = Graphics.FromImage(MskBfr)
                lGrfG1.DrawImage(lMsk, 0, 0, MskBfr.Width, MskBfr.Height)
                lGrfG1.Dispose()
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then
                    PushMskBfr()
                End If
            End If
        Else
            ' When output is not saved, both fields get 2x2 placeholders so PicBfr and MskBfr are
            ' never Nothing.
            l_BuffersAvailable = False
            PicBfr = Nothing
            MskBfr = Nothing
            PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If

        'FreeUnusedTempBuffers=======
        If Not (RenderMode = VObj_RenderState.VObj_RenderNormal) Then
        End If

        ' Raised last, after buffers and thumbs are updated, so handlers see the final state.
        RaiseEvent AfterRender(Me)
    End Sub


#Region "Object render extra adjustments and effects"
    ''' <summary>
    ''' Hides each clipped border by filling a black band across the mask. The band width is the
    ''' clip value plus ExtraMargins; for example, left 10 with margins 4 gives a 14 px band at x 0.
    ''' Right and bottom bands start at the far edge minus the band and use the full size as their
    ''' extent, and GDI+ clips the part beyond the bitmap.
    ''' </summary>
    Private Sub RenderClipings(ByRef lMsk As Bitmap)
        If (BorderClipings.Cliping_BorderLeftABS_WithFlip > 0) Or (BorderClipings.Cliping_BorderRightABS_WithFlip > 0) Or (BorderClipings.Cliping_BorderTopABS_WithFlip > 0) Or (BorderClipings.Cliping_BorderBottomABS_WithFlip > 0) Then
            l_ObjectNeedRasterizeBeforeRasterChange = True
            Dim gMsk As Graphics = Graphics.FromImage(lMsk)
            Dim tlSB As New SolidBrush(Color.FromArgb(255, 0, 0, 0))
            If BorderClipings.Cliping_BorderLeftABS_WithFlip > 0 Then
                gMsk.FillRectangle(tlSB, 0, 0, CInt(BorderClipings.Cliping_BorderLeftABS_WithFlip + ExtraMargins), lMsk.Height)
            End If
            If BorderClipings.Cliping_BorderRightABS_WithFlip > 0 Then
                gMsk.FillRectangle(tlSB, lMsk.Width - CInt(BorderClipings.Cliping_BorderRightABS_WithFlip + ExtraMargins), 0, lMsk.Width, lMsk.Height)
            End If
            If BorderClipings.Cliping_BorderTopABS_WithFlip > 0 Then
                gMsk.FillRectangle(tlSB, 0, 0, lMsk.Width, CInt(BorderClipings.Cliping_BorderTopABS_WithFlip + ExtraMargins))
            End If
            If BorderClipings.Cliping_BorderBottomABS_WithFlip > 0 Then
                gMsk.FillRectangle(tlSB, 0, lMsk.Height - CInt(BorderClipings.Cliping_BorderBottomABS_WithFlip + ExtraMargins), lMsk.Width, lMsk.Height)
            End If
            tlSB.Dispose()
            gMsk.Dispose()
            gMsk = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Draws the alpha mask style into a new bitmap the size of the mask, inset on every side by
    ''' TotalSurfaceSecurityBorder. For example, width 300 with border 20 draws 260 px starting at x
    ''' 20, and the border strip stays black. The result is merged into the mask with the low-value
    ''' blit, and a thumb is stored when previews are enabled.
    ''' </summary>
    Private Sub RenderAlphaMask(ByRef lMsk As Bitmap)
        If (ObjectHaveAlphaMask And ObjectAlphaMaskEnabled) Then
            l_ObjectNeedRasterizeBeforeRasterChange = True
            'we will always render in resolution of destination bitmap size (best quality) and jus we will fill our destionation bitmap at empty areas as nor synced dimensions between vobj,objects
            Dim tLPS As New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
            AlphaMaskStyle.SetPosStyler_Style_To_Bitmap(tLPS, TotalSurfaceSecurityBorder(), TotalSurfaceSecurityBorder(), tLPS.Width - 2 * TotalSurfaceSecurityBorder(), tLPS.Height - 2 * TotalSurfaceSecurityBorder(), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            MdlBitmapMemoryBltFunctions.BitBltLowValueFast(lMsk, tLPS, 0, 0, tLPS.Width, tLPS.Height, 0, 0, 0)

            'now get the preview thumb for the effect
            If Me.GeneratePreviewThumbs Then
                Dim f As Single = PrevThumbWi / lMsk.Width * 100
                ResizeBitmap(tLPS, PreviewAlphaMaskThumb, f, Drawing2D.InterpolationMode.HighQualityBilinear)
            End If
            tLPS = Nothing
        End If
    End Sub
#End Region

#Region "Buffers Rendering"
    ''' <summary>
    ''' Pushes the picture buffer, then the mask buffer.
    ''' </summary>
    Public Function PushBuffers()
        PushPicBfr()
        PushMskBfr()
    End Function

    ''' <summary>
    ''' Saves PicBfr as PNG, either to its buffer file or into the byte array l_PicBufferStr. It
    ''' then swaps in a 2x2 placeholder and sets the pushed flag. The render method calls this only
    ''' in the disk and compressed modes.
    ''' </summary>
    Public Function PushPicBfr()
        l_PicBufferStr = Nothing
        Select Case BufferMemory
            Case vObjBufferMemoryConsts.Memory_Disk
                PicBfr.Save(ObjectMemory_Pic_BufferFileName(), System.Drawing.Imaging.ImageFormat.Png)
            Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                Dim lMstrm As New IO.MemoryStream
                PicBfr.Save(lMstrm, Imaging.ImageFormat.Png)
                Dim lmstmRd As New IO.StreamReader(lMstrm)
                l_PicBufferStr = lMstrm.ToArray
        End Select
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        l_PicBufferPushed = True
    End Function
    ''' <summary>
    ''' This is the mask counterpart of PushPicBfr, using l_MskBufferStr, the mask file name and
    ''' l_MskBufferPushed.
    ''' </summary>
    Public Function PushMskBfr()
        l_MskBufferStr = Nothing
        Select Case BufferMemory
            Case vObjBufferMemoryConsts.Memory_Disk
                MskBfr.Save(ObjectMemory_Msk_BufferFileName(), System.Drawing.Imaging.ImageFormat.Png)
            Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                Dim lMstrm As New IO.MemoryStream
                MskBfr.Save(lMstrm, Imaging.ImageFormat.Png)
                Dim lmstmRd As New IO.StreamReader(lMstrm)
                l_MskBufferStr = lMstrm.ToArray
        End Select
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        l_MskBufferPushed = True
    End Function

    ''' <summary>
    ''' Reloads the selected buffers into PicBfr and MskBfr, then discards the stored copy by
    ''' deleting the file or clearing the array. Clearing the pushed flag stops a second pop from
    ''' reloading stale data.
    ''' </summary>
    Public Function PopBuffers(Optional ByVal PopPicBfr As Boolean = True, Optional ByVal PopMskBfr As Boolean = True)
        If PopPicBfr Then
            Call Pop_PicBfr(PicBfr)
            Select Case BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk
                    DeleteDiskMemory_PicBuffer()
                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                    l_PicBufferStr = Nothing
            End Select
            l_PicBufferPushed = False 'reset buffer status
        End If

        If PopMskBfr Then
            Call Pop_MskBfr(MskBfr)
            Select Case BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk
                    DeleteDiskMemory_MskBuffer()
                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                    l_MskBufferStr = Nothing
            End Select
            l_MskBufferPushed = False 'reset buffer status
        End If
    End Function

    ''' <summary>
    ''' Does nothing unless the picture was pushed. The file is copied into a MemoryStream before
    ''' the Bitmap is built, because a GDI+ bitmap needs its stream to stay open, and this lets the
    ''' file be closed at once. A missing file leaves pOutBmp unchanged.
    ''' </summary>
    Public Function Pop_PicBfr(ByRef pOutBmp As Bitmap)
        If l_PicBufferPushed Then
            Select Case BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk
                    If IsFileExist(ObjectMemory_Pic_BufferFileName) Then
                        Dim tg As New IO.FileStream(ObjectMemory_Pic_BufferFileName, IO.FileMode.Open)
                        Dim tm As New IO.MemoryStream()
                        tg.CopyTo(tm)
                        tm.Position = 0
                        pOutBmp = New Bitmap(tm)
                        tg.Close()
                    End If
                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                    Dim lMstrm As New IO.MemoryStream(l_PicBufferStr, 0, l_PicBufferStr.Length)
                    pOutBmp = New Bitmap(lMstrm)
            End Select
        End If
    End Function
    ''' <summary>
    ''' Works like Pop_PicBfr for the mask. In the disk mode it also deletes the mask file right
    ''' after reading it.
    ''' </summary>
    Public Sub Pop_MskBfr(ByRef pOutBmp As Bitmap)
        If l_MskBufferPushed Then
            Select Case BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk
                    If IsFileExist(ObjectMemory_Msk_BufferFileName) Then
                        Dim tg As New IO.FileStream(ObjectMemory_Msk_BufferFileName, IO.FileMode.Open)
                        Dim tm As New IO.MemoryStream()
                        tg.CopyTo(tm)
                        tm.Position = 0
                        pOutBmp = New Bitmap(tm)
                        tg.Close()
                        Call DeleteDiskMemory_MskBuffer()
                    End If
                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr
                    Dim lMstrm As New IO.MemoryStream(l_MskBufferStr, 0, l_MskBufferStr.Length)
                    pOutBmp = New Bitmap(lMstrm)
            End Select
        End If
    End Sub

#End Region
End Class
