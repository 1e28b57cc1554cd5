' Applies a bitmap object's visual effects in place to its picture and mask. It also builds the
' pixel transformation matrix used for perspective. RenderEffectsChain walks RenderSequnceClc and
' runs each enabled effect in the order that collection lists. RenderEffectsChain_14112014 runs
' the same effects, minus paint, in a fixed order. Each effect goes to a fresh
' Cls2010EffectsGeoSpace1 along with the object's own settings, and both methods return True when
' any enabled effect is reached. The transform step shares state through
' TransformMatrix_xSrc/ySrc, their recorded size and the Enable and RefreshNextRender flags, which
' GenerateTransformationMatrix rebuilds when missing, flagged stale or sized for another bitmap.
Imports BelviVex
Imports BelviVex.ClassBitmapFunctions1
Imports System.Runtime.InteropServices
Partial Public Class Cls2010VObjEffects
    Implements IDisposable

    ''' <summary>
    ''' Both bitmaps are modified in place and shared by every step, so each effect works on the
    ''' output of the ones before it. Returns False only when no listed entry reaches an enabled
    ''' effect, which includes an empty sequence.
    ''' </summary>
    Public Function RenderEffectsChain(ByRef lPic As System.Drawing.Bitmap, ByRef lMsk As System.Drawing.Bitmap) As Boolean
        Dim Idx As Integer


        ' Becomes True as soon as any enabled effect is reached and is never reset, so later
        ' disabled entries do not clear it.
        Dim vRet As Boolean = False

        ' One effects instance serves the whole loop, and it is created even when nothing turns
        ' out to be enabled.
        Dim EffectsSpace1 As New Cls2010EffectsGeoSpace1

        ' RenderSequnceClc is read from index 1, as a one-based collection. Its order is the
        ' render order, and a type listed twice is applied twice.
        For Idx = 1 To RenderSequnceClc.Count
            ' Every entry must be a ClsVObjEffectsRenderSeqData or the CType fails. A Value that
            ' matches no case is skipped silently.
            Select Case (CType(RenderSequnceClc(Idx), ClsVObjEffectsRenderSeqData).Value)
                Case VectorialEffectTypes.InnerGlowEffect
                    If Me.InnerGlow_Enabled = True Then

                        ' Intensity has 50 as its neutral point and is passed as a signed offset,
                        ' so 50 becomes 0 and 80 becomes 30. The contour curves set is passed only
                        ' when its own enabled flag is set, otherwise Nothing, while the tension
                        ' value is passed either way.
                        EffectsSpace1.ApplyInnerGlowEffect(lPic, lMsk, InnerGlow_Level, InnerGlow_Opacity, InnerGlow_Blur, InnerGlow_Intensity - 50, InnerGlow_Color, InnerGlow_StyleHolder, InnerGlow_HighQuality, InnerGlow_Direction, InnerGlow_DirectionRadiusSize, Me.InnerGlow_InvertGlow <> 0, InnerGlow_InnerLightLevel, InnerGlow_BlendMode, InnerGlow_Density, IIf(InnerGlow_ContourCurvesSet_Enabled = True, InnerGlow_ContourCurvesSet, Nothing), InnerGlow_CountorTens)

                        vRet = True
                    End If
                Case VectorialEffectTypes.InlineEffect

                    If Me.Inline_Enabled = True Then
                        ' Same curves gating as inner glow: Inline_ContourCurvesSet is passed only
                        ' when Inline_ContourCurvesSet_Enabled is True.
                        EffectsSpace1.ApplyInlineContourEffect(lPic, lMsk, Inline_Level, Inline_Opacity, Me.Inline_Color, Inline_StyleHolder, Inline_HighQuality, Inline_BlendMode, Inline_Density, IIf(Inline_ContourCurvesSet_Enabled = True, Inline_ContourCurvesSet, Nothing), Inline_CountorTens)
                        vRet = True
                    End If

                Case VectorialEffectTypes.d3DBevel
                    If Me.d3D_Enabled = True Then
                        Dim BevelFact As Double

                        ' 3 D Gloss effects
                        ' in this section I avoid using the system provided bevelling effects 
                        ' Instead I use two not so sophisticated effects to simulate bevel
                        ' In this three level bevel, first the main object is colored entirely with foreground color then 
                        ' the object size is reduced from each side, the reduced area is colored with the background color
                        ' the second level of bevel, is the 1/3 of the first one, here the object size is more reduced
                        ' then the remained part is blured to produce smooth transition between the last two parts
                        ' third bevel level is again one third of the previous one and its the inverse effect of the
                        ' second bevel level, the only tough thing is to make an external mask that shifts back the original object to its original position
                        ' this is necessarry because the backgound is disolved because of reduceing the objects size
                        ' if we dont do this, the overal process will gain an inverse effect, like inner shadow
                        Select Case Me.d3D_BevelType
                            ' The two-shade bevel uses a fixed opacity of 64 and a light offset
                            ' with 200 as neutral, so d3D_Light 255 gives 55. The angle is turned
                            ' half a turn, so 45 becomes 225.
                            Case d3DBevelTypes.Bevel3D_TwoShades
                                Dim EffectOpacity As Integer = 64
                                Dim EffectValueOffset As Long = d3D_Light - 200
                                ' BevelFact shrinks as the slope factor grows. Level 10 with slope
                                ' 5 gives (10/5)/(0.5+0.5) = 2, and with slope 0 it gives 2/0.5 =
                                ' 4. The added 0.5 keeps the divisor above zero for non-negative
                                ' slopes.
                                BevelFact = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)
                                EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, EffectOpacity, d3D_Level, EffectValueOffset, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, BevelFact, False, 50, d3D_BlendMode, False, d3D_Density)
                            ' The one-shade bevel uses only the back color and style and leaves
                            ' the second color pair as Nothing. It lights from every direction and
                            ' passes -1 where the other cases pass a computed BevelFact.
                            Case d3DBevelTypes.Bevel3D_OneShade
                                EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, d3D_Light - 200, d3D_BevelBackColor, d3D_BevelBackStyle, Nothing, Nothing, d3d_BevelHighQuality, Effects_Directions.EffectDirection_All, -1, False, 50, d3D_BlendMode, False, d3D_Density)

                            ' The VB6-style bevel first shifts brightness with 255 as neutral
                            ' light, so d3D_Light 200 darkens by 55. It then bevels with a fixed
                            ' offset of -25 in additive blend, and d3D_BlendMode is not used.
                            Case d3DBevelTypes.Bevel3D_VB6Original
                                BevelFact = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)
                                With New ClassBitmapFunctions1
                                    ' apply fine tune offset and or de-emboss color tone configuration in the preffered configuration form
                                    .ApplyBrightness(lPic, d3D_Light - 255)
                                End With
                                EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, -25, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, BevelFact, False, 50, VObj_BlendMode.VObj_Blend_Add, True, d3D_Density)


                        End Select

                        ' Set whenever the bevel is enabled, even if d3D_BevelType matches none of
                        ' the three cases and nothing was drawn.
                        vRet = True
                    End If

                Case VectorialEffectTypes.InnerShadowEffect
                    If Me.InnerShadow_Enabled = True Then
                        Dim DxDy As PointF
                        ' Level and Direction form a polar offset around the origin, and
                        ' converting them gives the X and Y shift of the inner shadow.
                        DxDy = MdlMain.ConvertPolarToCartesian(Me.InnerShadow_Level, Me.InnerShadow_Direction, 0, 0)
                        ' Intensity uses the same 50-centred offset as the glow effects.
                        EffectsSpace1.DropInnerShadow(lPic, lMsk, DxDy.X, DxDy.Y, InnerShadow_Blur, InnerShadow_Opacity, InnerShadow_Color, InnerShadow_StyleHolder, InnerShadow_Intensity - 50, InnerShadow_HighQuality, Me.InnerShadow_BlendMode, InnerShadow_Density)

                        vRet = True
                    End If

                Case VectorialEffectTypes.OutlineEffect
                    If Me.Outline_Enabled = True Then
                        ' Outline passes False for its second flag and adds its edge filter mode.
                        ' Curves are gated by Outline_ContourCurvesSet_Enabled as in the other
                        ' contour effects.
                        EffectsSpace1.ApplyOutlineContourEffect(lPic, lMsk, Outline_Level, Me.Outline_Opacity, Me.Outline_Color, Me.Outline_StyleHolder, Outline_Antialias, False, Outline_BlendMode, Outline_Density, IIf(Outline_ContourCurvesSet_Enabled = True, Outline_ContourCurvesSet, Nothing), Me.Outline_CountorTens, Me.Outline_EdgeFilterMode)

                        vRet = True
                    End If

                Case VectorialEffectTypes.Emboss
                    ' Emboss intensity is centred on 128 rather than 50, so 128 passes 0 and 200
                    ' passes 72. Emboss_RenderIncludeOutline is not consulted here, because the
                    ' sequence alone decides whether emboss comes before or after the outline.
                    If Me.Emboss_Enabled = True Then
                        ' Emboss effect
                        EffectsSpace1.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, _
                                                                    Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, _
                                                                    Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert)
                        vRet = True
                    End If
                Case VectorialEffectTypes.GlowEffect
                    If Me.Glow_Enabled = True Then
                        ' Glow takes Glow_InvertGlowTH in the slot where inner glow takes its
                        ' inner light level. Intensity and curves follow the same rules as inner
                        ' glow.
                        EffectsSpace1.ApplyGlowEffect(lPic, lMsk, Glow_Level, Glow_Blur, Glow_Opacity, Glow_Color, Glow_StyleHolder, Glow_HighQuality, Glow_Direction, Glow_DirectionRadiusSize, Glow_Intensity - 50, Me.Glow_InvertGlow <> 0, Glow_InvertGlowTH, Glow_BlendMode, Glow_Density, IIf(Glow_ContourCurvesSet_Enabled = True, Glow_ContourCurvesSet, Nothing), Glow_CountorTens)
                        vRet = True
                    End If
                Case VectorialEffectTypes.Depth3D
                    If Me.Deep3D_Enabled = True Then
                        ' The depth effect receives the gradient held by DeepD3_Depth3DColorsGrd
                        ' and takes no curves, blend mode or density arguments.
                        EffectsSpace1.Apply_Depth3DEffect(lPic, lMsk, DeepD3_Depth3DColorsGrd.PosStyle_Gradient, Deep3D_DepthLevel, Deep3D_DepthAngGrad, Deep3D_ResizeFactor, Deep3D_DethSoften, Deep3D_DethSoftenGuassianFilter)
                        vRet = True
                    End If
                Case VectorialEffectTypes.ShadowEffect
                    If Me.Shadow_Enabled = True Then
                        ' Drop shadow uses the stored X and Y offsets directly, whereas the inner
                        ' shadow derives its offsets from polar values.
                        EffectsSpace1.DropShadow(lPic, lMsk, Shadow_OffsetX, Shadow_OffsetY, Shadow_Blur, Shadow_Opacity, Shadow_Color, Shadow_StyleHolder, Shadow_HighQuality, Shadow_BlendMode, Shadow_Density)
                        vRet = True
                    End If
                Case VectorialEffectTypes.PaintEffect
                    If Me.Paint_Enabled = True Then
                        ' Paint fills the object with Paint_StyleHolder's style, shaped by that
                        ' style's own mask, and blends the result onto lPic.
                        Dim ObjectContent As System.Drawing.Bitmap
                        Dim ObjectMask As System.Drawing.Bitmap


                        Dim BrushDensity As Integer


                        ' Both scratch bitmaps are 24-bit and sized from lPic and lMsk. The style
                        ' and its mask are then drawn over lPic's width and height.
                        ObjectContent = New System.Drawing.Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                        ObjectMask = New System.Drawing.Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)

                        Paint_StyleHolder.SetPosStyler_Style_To_Bitmap(ObjectContent, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False)

                        Paint_StyleHolder.SetPosStyler_Mask_To_Bitmap(ObjectMask, 0, 0, lPic.Width, lPic.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False)

                        With New ClassBitmapFunctions1

                            ' A density below 100 becomes an inverse 0-255 value. For example, 40
                            ' gives 255 - 102 = 153, and 99 gives CInt(2.55) = 3. Results of 2 or
                            ' less are skipped, and a density of 100 or more leaves the mask
                            ' untouched.
                            If Paint_Density < 100 Then
                                BrushDensity = CInt(255 - (CDbl(Paint_Density) / 100.0#) * 255)

                                If BrushDensity > 2 Then
                                    .ApplyBrushDensity(ObjectMask, BrushDensity)
                                End If

                            End If


                            ' Blends the style through the mask back into lPic, using the blend
                            ' mode converted to its API value. Opacity is passed inverted, so
                            ' Paint_Opacity 255 passes 0.
                            .PosAlphaMaskBlt24_WithZoom(lPic, lPic, ObjectContent, ObjectMask, 0, 0, lPic.Width, lPic.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(Paint_BlendMode), 0, 0, 255 - Paint_Opacity, 0)

                        End With
                        ' The scratch bitmaps are released here instead of waiting for the garbage
                        ' collector, since GDI+ bitmaps hold unmanaged memory.
                        ObjectContent.Dispose()
                        ObjectMask.Dispose()

                        vRet = True
                    End If
                Case VectorialEffectTypes.Curves
                    If Me.CurvesSet_Enabled = True Then
                        ' Curves render on the active layer, using both the picture and the mask.
                        Me.EffectsCurvesSet.RenderSet(lPic, lMsk, CurveRenderMode.RenderOnActiveLayer)
                        vRet = True
                    End If
                Case VectorialEffectTypes.Prespective
                    ' The transform step is gated by TransformationEffectsEnabled.
                    ' Prespective_Enabled is consulted only while the matrix is being built.
                    If Me.TransformationEffectsEnabled = True Then


                        ' Set before the matrix is checked, so True is returned even when the
                        ' matrix cannot be built and nothing is transformed.
                        vRet = True
                        '// generate a transfoemation matrix

                        If Me.TransformMatrix_Enable = False Or Me.TransformMatrix_RefreshNextRender = True Then
                            ' Rebuilds when no valid matrix exists or a refresh was requested, and
                            ' building clears the refresh flag.
                            Call GenerateTransformationMatrix(lPic.Width, lPic.Height)
                        End If

                        ' A matrix built for another size is rebuilt. For example, a 200x100
                        ' matrix with a 300x100 bitmap triggers this build even when the first
                        ' check did not.
                        If Me.TransformMatrix_Enable = True AndAlso ((Not lPic.Width = Me.TransformMatrix_Wi) Or (Not lPic.Height = Me.TransformMatrix_He)) Then
                            Call GenerateTransformationMatrix(lPic.Width, lPic.Height)
                        End If

                        ' Applies the matrix only when it is valid and matches the current size.
                        ' If building failed, Enable stays False, this block is skipped, and the
                        ' first check retries on the next render.
                        If Me.TransformMatrix_Enable = True AndAlso lPic.Width = Me.TransformMatrix_Wi AndAlso lPic.Height = Me.TransformMatrix_He Then


                            ' The coordinate arrays are pinned so their addresses stay fixed while
                            ' they are passed as raw pointers. The handles are released after the
                            ' With block.
                            Dim hXs As GCHandle = GCHandle.Alloc(Me.TransformMatrix_xSrc, GCHandleType.Pinned)
                            Dim hYs As GCHandle = GCHandle.Alloc(Me.TransformMatrix_ySrc, GCHandleType.Pinned)
                            Dim XsPtr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Me.TransformMatrix_xSrc, 0)
                            Dim YsPtr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Me.TransformMatrix_ySrc, 0)
                            With New BelviVex.ClassBitmapFunctions1

                                If Me.TransforomObjectContent = True Then
                                    ' The copy is the source and lPic is the output, so the
                                    ' transform reads unchanged pixels while it writes.
                                    Dim CloneLayer As System.Drawing.Bitmap = lPic.Clone

                                    .Matrix_RenderToOutputBMP(CloneLayer, lPic, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                                    CloneLayer.Dispose()
                                    CloneLayer = Nothing

                                End If


                                ' When the mask is transformed too, it moves with the content and
                                ' the background branch below is skipped.
                                If Me.TransforomObjectMask = True Then

                                    Dim CloneMask As System.Drawing.Bitmap = lMsk.Clone

                                    ' lMsk goes through BCls before it becomes the output, so the
                                    ' copy holds the only untouched mask.
                                    BCls(lMsk)

                                    .Matrix_RenderToOutputBMP(CloneMask, lMsk, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                                    CloneMask.Dispose()
                                    CloneMask = Nothing

                                ElseIf Me.TransforomObjectContent = True And Not Me.TransforomObjectBGStyle Is Nothing Then

                                    ' Here the content has moved but the mask has not. The mask is
                                    ' pushed through the same matrix into i, negated, and used to
                                    ' paint the background style outside the moved shape, while
                                    ' lMsk itself stays unchanged.
                                    Dim i As Bitmap
                                    Dim J As Bitmap
                                    i = New Bitmap(lMsk.Width, lMsk.Height, lMsk.PixelFormat)
                                    BCls(i)
                                    .Matrix_RenderToOutputBMP(lMsk, i, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                                    ' Negating inverts the transformed mask, so the area outside
                                    ' the moved shape is the part that gets selected.
                                    .NegativeBitmap(i)

                                    J = New Bitmap(lPic.Width, lPic.Height, lPic.PixelFormat)
                                    Me.TransforomObjectBGStyle.SetPosStyler_Style_To_Bitmap(J, 0, 0, J.Width, J.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False)
                                    ' Blends J onto lPic through the negated mask, and the two
                                    ' skipped optional arguments take their defaults.
                                    .PosAlphaMaskBlt24(lPic, lPic, J, i, 0, 0, J.Width, J.Height, 0, 0, , , 0, 0, 0)
                                    i.Dispose()
                                    J.Dispose()
                                    i = Nothing
                                    J = Nothing

                                End If

                            End With
                            ' Unpinned only after every render that uses XsPtr and YsPtr has
                            ' finished.
                            hXs.Free()
                            hYs.Free()
                        End If

                    End If
            End Select
        Next

        Return vRet

    End Function

    ''' <summary>
    ''' Runs the same effects as RenderEffectsChain in a fixed order with no paint step: inner glow,
    ''' inline, bevel, inner shadow, outline and emboss, glow, depth, shadow, curves, then
    ''' transform. Contour curves are never passed here, and each contour effect gets Nothing with
    ''' tension 1.
    ''' </summary>
    Public Function RenderEffectsChain_14112014(ByRef lPic As System.Drawing.Bitmap, ByRef lMsk As System.Drawing.Bitmap) As Boolean
        Dim vRet As Boolean = False

        Dim EffectsSpace1 As New Cls2010EffectsGeoSpace1

        If Me.InnerGlow_Enabled = True Then

            EffectsSpace1.ApplyInnerGlowEffect(lPic, lMsk, InnerGlow_Level, InnerGlow_Opacity, InnerGlow_Blur, InnerGlow_Intensity - 50, InnerGlow_Color, InnerGlow_StyleHolder, InnerGlow_HighQuality, InnerGlow_Direction, InnerGlow_DirectionRadiusSize, Me.InnerGlow_InvertGlow <> 0, InnerGlow_InnerLightLevel, InnerGlow_BlendMode, InnerGlow_Density, Nothing, 1)
            vRet = True
        End If
        If Me.Inline_Enabled = True Then
            EffectsSpace1.ApplyInlineContourEffect(lPic, lMsk, Inline_Level, Inline_Opacity, Me.Inline_Color, Inline_StyleHolder, Inline_HighQuality, Inline_BlendMode, Inline_Density, Nothing, 1)
            vRet = True
        End If
        If Me.d3D_Enabled = True Then
            Dim BevelFact As Double

            ' 3 D Gloss effects
            ' in this section I avoid using the system provided bevelling effects 
            ' Instead I use two not so sophisticated effects to simulate bevel
            ' In this three level bevel, first the main object is colored entirely with foreground color then 
            ' the object size is reduced from each side, the reduced area is colored with the background color
            ' the second level of bevel, is the 1/3 of the first one, here the object size is more reduced
            ' then the remained part is blured to produce smooth transition between the last two parts
            ' third bevel level is again one third of the previous one and its the inverse effect of the
            ' second bevel level, the only tough thing is to make an external mask that shifts back the original object to its original position
            ' this is necessarry because the backgound is disolved because of reduceing the objects size
            ' if we dont do this, the overal process will gain an inverse effect, like inner shadow
            Select Case Me.d3D_BevelType
                Case d3DBevelTypes.Bevel3D_TwoShades
                    Dim EffectOpacity As Integer = 64
                    Dim EffectValueOffset As Long = d3D_Light - 200
                    BevelFact = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)
                    EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, EffectOpacity, d3D_Level, EffectValueOffset, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, BevelFact, False, 50, d3D_BlendMode, False, d3D_Density)
                Case d3DBevelTypes.Bevel3D_OneShade
                    EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, d3D_Light - 200, d3D_BevelBackColor, d3D_BevelBackStyle, Nothing, Nothing, d3d_BevelHighQuality, Effects_Directions.EffectDirection_All, -1, False, 50, d3D_BlendMode, False, d3D_Density)

                Case d3DBevelTypes.Bevel3D_VB6Original
                    BevelFact = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)
                    With New ClassBitmapFunctions1
                        ' apply fine tune offset and or de-emboss color tone configuration in the preffered configuration form
                        .ApplyBrightness(lPic, d3D_Light - 255)
                    End With
                    EffectsSpace1.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, -25, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, BevelFact, False, 50, VObj_BlendMode.VObj_Blend_Add, True, d3D_Density)


            End Select

            vRet = True
        End If

        If Me.InnerShadow_Enabled = True Then
            Dim DxDy As PointF
            DxDy = MdlMain.ConvertPolarToCartesian(Me.InnerShadow_Level, Me.InnerShadow_Direction, 0, 0)
            EffectsSpace1.DropInnerShadow(lPic, lMsk, DxDy.X, DxDy.Y, InnerShadow_Blur, InnerShadow_Opacity, InnerShadow_Color, InnerShadow_StyleHolder, InnerShadow_Intensity - 50, InnerShadow_HighQuality, Me.InnerShadow_BlendMode, InnerShadow_Density)

            vRet = True
        End If


        ' Emboss_RenderIncludeOutline picks which side of the outline the emboss runs on. With
        ' False it embosses before the outline is drawn, and with True it embosses after, so the
        ' outline is embossed too. When emboss is enabled, exactly one of the two emboss blocks
        ' runs.
        If Me.Emboss_Enabled = True And Me.Emboss_RenderIncludeOutline = False Then
            ' Emboss effect
            EffectsSpace1.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, _
                                                        Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, _
                                                        Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert)
            vRet = True
        End If
        If Me.Outline_Enabled = True Then
            ' Unlike the sequenced path, no edge filter mode is passed here.
            EffectsSpace1.ApplyOutlineContourEffect(lPic, lMsk, Outline_Level, Me.Outline_Opacity, Me.Outline_Color, Me.Outline_StyleHolder, Outline_Antialias, False, Outline_BlendMode, Outline_Density, Nothing, 1)

            vRet = True
        End If
        If Me.Emboss_Enabled = True And Me.Emboss_RenderIncludeOutline = True Then
            ' Emboss effect
            EffectsSpace1.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, _
                                                        Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, _
                                                        Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert)
            vRet = True
        End If


        If Me.Glow_Enabled = True Then
            EffectsSpace1.ApplyGlowEffect(lPic, lMsk, Glow_Level, Glow_Blur, Glow_Opacity, Glow_Color, Glow_StyleHolder, Glow_HighQuality, Glow_Direction, Glow_DirectionRadiusSize, Glow_Intensity - 50, Me.Glow_InvertGlow <> 0, Glow_InvertGlowTH, Glow_BlendMode, Glow_Density, Nothing, 1)
            vRet = True
        End If
        If Me.Deep3D_Enabled = True Then
            EffectsSpace1.Apply_Depth3DEffect(lPic, lMsk, DeepD3_Depth3DColorsGrd.PosStyle_Gradient, Deep3D_DepthLevel, Deep3D_DepthAngGrad, Deep3D_ResizeFactor, Deep3D_DethSoften, Deep3D_DethSoftenGuassianFilter)
            vRet = True
        End If
        If Me.Shadow_Enabled = True Then
            EffectsSpace1.DropShadow(lPic, lMsk, Shadow_OffsetX, Shadow_OffsetY, Shadow_Blur, Shadow_Opacity, Shadow_Color, Shadow_StyleHolder, Shadow_HighQuality, Shadow_BlendMode, Shadow_Density)
            vRet = True
        End If
        If Me.CurvesSet_Enabled = True Then
            Me.EffectsCurvesSet.RenderSet(lPic, lMsk, CurveRenderMode.RenderOnActiveLayer)
            vRet = True
        End If

        ' render transformation effects


        If Me.TransformationEffectsEnabled = True Then


            ' From here the transform follows the same rules as in RenderEffectsChain: rebuild
            ' when missing, stale or resized, then apply to the content, the mask or the
            ' background.
            vRet = True
            '// generate a transfoemation matrix

            If Me.TransformMatrix_Enable = False Or Me.TransformMatrix_RefreshNextRender = True Then
                Call GenerateTransformationMatrix(lPic.Width, lPic.Height)
            End If

            If Me.TransformMatrix_Enable = True AndAlso ((Not lPic.Width = Me.TransformMatrix_Wi) Or (Not lPic.Height = Me.TransformMatrix_He)) Then
                Call GenerateTransformationMatrix(lPic.Width, lPic.Height)
            End If

            If Me.TransformMatrix_Enable = True AndAlso lPic.Width = Me.TransformMatrix_Wi AndAlso lPic.Height = Me.TransformMatrix_He Then


                Dim hXs As GCHandle = GCHandle.Alloc(Me.TransformMatrix_xSrc, GCHandleType.Pinned)
                Dim hYs As GCHandle = GCHandle.Alloc(Me.TransformMatrix_ySrc, GCHandleType.Pinned)
                Dim XsPtr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Me.TransformMatrix_xSrc, 0)
                Dim YsPtr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Me.TransformMatrix_ySrc, 0)
                With New BelviVex.ClassBitmapFunctions1

                    If Me.TransforomObjectContent = True Then
                        Dim CloneLayer As System.Drawing.Bitmap = lPic.Clone

                        .Matrix_RenderToOutputBMP(CloneLayer, lPic, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                        CloneLayer.Dispose()
                        CloneLayer = Nothing

                    End If


                    If Me.TransforomObjectMask = True Then

                        Dim CloneMask As System.Drawing.Bitmap = lMsk.Clone

                        BCls(lMsk)

                        .Matrix_RenderToOutputBMP(CloneMask, lMsk, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                        CloneMask.Dispose()
                        CloneMask = Nothing

                    ElseIf Me.TransforomObjectContent = True And Not Me.TransforomObjectBGStyle Is Nothing Then

                        Dim i As Bitmap
                        Dim J As Bitmap
                        i = New Bitmap(lMsk.Width, lMsk.Height, lMsk.PixelFormat)
                        BCls(i)
                        .Matrix_RenderToOutputBMP(lMsk, i, XsPtr, YsPtr, lPic.Width, lPic.Height, Me.TransformationHighQualityEnabled)

                        .NegativeBitmap(i)

                        J = New Bitmap(lPic.Width, lPic.Height, lPic.PixelFormat)
                        Me.TransforomObjectBGStyle.SetPosStyler_Style_To_Bitmap(J, 0, 0, J.Width, J.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False)
                        .PosAlphaMaskBlt24(lPic, lPic, J, i, 0, 0, J.Width, J.Height, 0, 0, , , 0, 0, 0)
                        i.Dispose()
                        J.Dispose()
                        i = Nothing
                        J = Nothing

                    End If

                End With
                hXs.Free()
                hYs.Free()
            End If

        End If

        EffectsSpace1 = Nothing

        Return vRet
    End Function

    ''' <summary>
    ''' Builds the source-coordinate arrays for a bitmap of the given size and records that size,
    ''' which the render methods compare against before use. It does nothing while
    ''' TransformationEffectsEnabled is False, leaving the flags and arrays as they were.
    ''' </summary>
    Public Sub GenerateTransformationMatrix(ByVal Matrix_Wi As Long, ByVal Matrix_He As Long)
        Dim EffectsSpace1 As New Cls2010EffectsGeoSpace1

        If Me.TransformationEffectsEnabled = True Then
            ' Cleared before building, so a failed build does not stay flagged for refresh. Enable
            ' being False is then enough to make the next render retry.
            Me.TransformMatrix_RefreshNextRender = False
            Me.TransformMatrix_Wi = Matrix_Wi
            Me.TransformMatrix_He = Matrix_He
            ' Enable records whether the base matrix could be set up in TransformMatrix_xSrc and
            ' TransformMatrix_ySrc. The render methods use those arrays only when it is True.
            Me.TransformMatrix_Enable = EffectsSpace1.SetTransformMatrix(Me.TransformMatrix_Wi, Me.TransformMatrix_He, Me.TransformMatrix_xSrc, Me.TransformMatrix_ySrc)
            If Me.TransformMatrix_Enable = True Then
                If Me.Prespective_Enabled = True Then
                    ' Perspective is layered onto the base matrix, with the same size for source
                    ' and target and Prespective_ParmWi and Prespective_ParmHe as its parameters.
                    EffectsSpace1.SetMatrixPrespectiveTransform(Me.TransformMatrix_Wi, Me.TransformMatrix_He, Me.TransformMatrix_Wi, Me.TransformMatrix_He, Me.TransformMatrix_xSrc, Me.TransformMatrix_ySrc, Me.Prespective_ParmWi, Me.Prespective_ParmHe)
                End If
            Else
                ' After a failed build the matrix memory is released, and Enable stays False, so
                ' the render methods skip the arrays.
                Call Clear_TransformMatrix_Memory()
            End If
        End If

        EffectsSpace1 = Nothing
    End Sub

End Class
