' Builds and changes the control's selection areas. The magic wand samples a colour at a click and
' grows a mask from it, either on one layer's bitmap or on a rendering of the whole active frame.
' It crops that mask, wraps it as a bitmap-styled vectorial object and passes it to
' AddAreaToSelectedAreas. Select all, select none and invert build or clear areas the same way,
' bracketing each change with a "B" history entry before and an "A" entry after.
' AddAreaToSelectedAreas is where every change meets. It ungroups the areas, edits
' PPPSelectedAreasClc, refreshes the mask buffers, the view and the marching-ants timer, then
' regroups and raises SelectedAreaChanged.
#Region "Imports"
Imports TelviNix.MdlMain
Imports TelviNix.MdlPaths
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlBitmapMemoryBltFunctions
Imports TelviNix.MdlTextureNoiseFunctions
Imports TelviNix.MdlDithering
imports TelviNix.MdlLayersBlenders

Imports TelviNix.CtlPPPImager

Imports BelviVex
Imports System.Math
#End Region



Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Private Members"

#End Region


#Region "Selection Areas Functions"


#Region "Magic Wand"

    ''' <summary>
    ''' Chooses a source under the click, a single layer or the whole frame, and reads the hit
    ''' colour. It runs one of three mask routines into a 24bpp bitmap the size of the source. When
    ''' W_CloseHolesTreshHold &gt; 0 it repeats the run on a blurred source and combines the two
    ''' masks. The mask is then cropped to its bounds and added as an area according to SelectMode.
    ''' An empty mask leaves the selection unchanged.
    ''' </summary>
    Public Sub MagicWand_SelectArea_22102013(ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, Optional ByVal W_MatchMode As MagiWandMatchMode = MagiWandMatchMode.Mode_MatchBrightness,
                                             Optional ByVal W_Tolerance As Integer = 10, Optional ByVal W_AntiAlias As Integer = 0, Optional ByVal W_FeatherLevel As Integer = 0, Optional ByVal W_SharpFeather As Long = 0,
                                             Optional ByVal W_SelectAreaBy As MagicWandSelectAreaMode = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer,
                                             Optional ByVal W_SelectMethod As MagicWandSelectAreaMethod = MagicWandSelectAreaMethod.SelectArea_MethodNormal,
                                             Optional ByVal W_CloseHolesTreshHold As Integer = 0, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection)

        ' Stays Nothing when no layer is found under the click, and that sends control on to the
        ' whole-frame path.
        Dim WandHitVobj As Cls2010VectorialObject

        Dim W_SelectedStyle As Cls2010Styles
        Dim WandByLayers As Boolean = False
        W_SelectedStyle = New Cls2010Styles(True)
        W_SelectedStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor

        ' This style becomes the solid part of the final area. Subtraction gets opaque black and
        ' every other SelectMode gets opaque white, and that colour is the only thing in the area
        ' object that marks a subtract area.
        Select Case SelectMode
            Case SelectAreaMode.SubFromCurrentSelection
                W_SelectedStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
            Case Else
                W_SelectedStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End Select

        ' Only the three listed modes go on. Any other value exits with the selection untouched,
        ' and the whole-picture mode skips layer detection entirely.
        Select Case W_SelectAreaBy
            Case MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer, MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers
            Case MagicWandSelectAreaMode.SelectArea_WholePictureLayer
                GoTo WandByWholeLayers
            Case Else
                Exit Sub
        End Select

        Dim WandLID As Long

        ' Find the clicked Object in Selected Objects
        If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer Then
            ' Auto-detect takes the first visible layer under the point, and an index of 0 or less
            ' means nothing was hit. When no object is selected yet, the hit layer is also made
            ' the active object.
            WandLID = GetFirstVisibleObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, True)
            If WandLID > 0 Then
                WandHitVobj = PPPImgActiveFrame.GetLayerRef(WandLID)
                If SelectedObjectsCount = 0 Then
                    SetActiveObject(WandHitVobj, True, True)
                End If
            End If
        Else
            ' The other mode searches only the selected objects and falls back to the active
            ' object when the point lies over it.
            WandLID = GetSelectedObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, False)
            If WandLID > 0 Then
                WandHitVobj = PPPSelectedObjectsClc(WandLID)
            Else
                If GetIfPointIsOverActiveObject_ViaRealCoards(WandHit_RealX, WandHit_RealY, False) Then
                    WandHitVobj = ActiveVObjRef
                End If
            End If
        End If


        If Not (WandHitVobj Is Nothing) Then
            ' In the active-or-selected mode, a hit layer that is neither selected nor active is
            ' ignored. The whole-frame path runs instead, with WandByLayers set.
            If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                If Not (WandHitVobj.Selected Or WandHitVobj Is ActiveVObjRef) Then
                    GoTo WandByWholeLayers
                End If
            End If

            Try

                ' Get the color of where the magic hit...
                Dim HitPointColor As Color = GetRealPointColor(WandHitVobj, WandHit_RealX, WandHit_RealY)

                Dim WandMask As Bitmap
                Dim WandBitmap As Bitmap


                Dim XOF_RealHitBmp As Long
                Dim YOF_RealHitBmp As Long

                ' These calls fill WandBitmap and WandMask with the hit layer's picture and mask.
                ' SelectionBitmap has the picture's size, so mask coordinates equal layer-bitmap
                ' coordinates.
                WandHitVobj.Get_PicBfr_Pointer(WandBitmap)
                WandHitVobj.Get_MskBfr_Pointer(WandMask)
                Dim SelectionBitmap As New Bitmap(WandBitmap.Width, WandBitmap.Height, Imaging.PixelFormat.Format24bppRgb)


                ' The three weights sum to 1.0, so white gives 255 and black gives 0. Pure green
                ' (0,255,0) gives 0.813 × 255 = 207.3, which becomes 207.
                Dim HitBw As Integer = CType(0.011 * HitPointColor.B + 0.813 * HitPointColor.G + 0.176 * HitPointColor.R, Integer)

                Dim W_RelBright As Integer = 0
                Dim W_blue As Integer = 0
                Dim W_green As Integer = 0
                Dim W_red As Integer = 0
                Dim W_AllChannels As Integer = 0
                Dim W_Hue As Integer = 0

                ' Stays -999 unless the match mode is hue, where GetPointHSL writes the hit
                ' colour's hue into it.
                Dim W_hHue As Integer = -999

                ' The tolerance reaches only the chosen mode's parameters, and the others stay 0.
                ' In RGB mode a tolerance of 10 sets blue, green, red and W_AllChannels to 10
                ' while W_RelBright stays 0. SuperWand reads only W_AllChannels, so in brightness
                ' or hue mode it runs with a tolerance of 0.
                Select Case W_MatchMode
                    Case MagiWandMatchMode.Mode_MatchBrightness
                        W_RelBright = W_Tolerance
                    Case MagiWandMatchMode.Mode_MatchRGB
                        W_blue = W_Tolerance
                        W_green = W_Tolerance
                        W_red = W_Tolerance
                        W_AllChannels = W_Tolerance
                    Case MagiWandMatchMode.Mode_MatchHue
                        W_Hue = W_Tolerance
                        GetPointHSL(HitPointColor.R, HitPointColor.G, HitPointColor.B, W_hHue, 0, 0, True)
                End Select

                ' Converts the click from frame coordinates to layer-bitmap coordinates. A click
                ' at (150,80) on a layer at left 100, top 50 gives (50,30). A point outside the
                ' layer's width and height skips the wand and adds nothing.
                XOF_RealHitBmp = WandHit_RealX - WandHitVobj.bmScreenLeft
                YOF_RealHitBmp = WandHit_RealY - WandHitVobj.bmScreenTop

                If XOF_RealHitBmp >= 0 And YOF_RealHitBmp >= 0 Then
                    If XOF_RealHitBmp < WandHitVobj.bmScreenWidth And YOF_RealHitBmp < WandHitVobj.bmScreenHeight Then

                        Dim WandFunctions As New ClassBitmapFunctions1

                        ' Normal and AllPixels receive the brightness, per-channel and hue
                        ' tolerances together with HitBw. SuperWand receives only the combined
                        ' channel tolerance and the hit RGB. Every routine seeds from the hit
                        ' point in layer coordinates and limits itself with the layer's mask.
                        Select Case W_SelectMethod
                            Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                                ' Create and Draw a selection based on the Magical Wand Hit...
                                WandFunctions.MagicWandSelectBrightnessLMask(SelectionBitmap, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                        YOF_RealHitBmp, HitBw, W_RelBright, HitPointColor.R, _
                                                                                        HitPointColor.G, HitPointColor.B, W_blue, W_green, W_red, W_hHue, _
                                                                                        W_Hue, 0, 0)
                            Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                                WandFunctions.MagicWandSelectBrightnessLMaskAll(SelectionBitmap, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                        YOF_RealHitBmp, HitBw, W_RelBright, HitPointColor.R, _
                                                                                        HitPointColor.G, HitPointColor.B, W_blue, W_green, W_red, W_hHue, _
                                                                                        W_Hue, 0, 0)
                            Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                                WandFunctions.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectionBitmap, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                        YOF_RealHitBmp, W_AllChannels, HitPointColor.R, _
                                                                                        HitPointColor.G, HitPointColor.B, 0, 0)
                        End Select


                        ' Hole closing points WandBitmap at a blurred copy, leaving the layer's own buffer as it
                        ' is, and runs the same wand a second time on the blurred pixels. HitPointColor and
                        ' HitBw were read before the blur, so the second pass still matches against the
                        ' unblurred hit colour.
                        If W_CloseHolesTreshHold > 0 Then

                            ' Blur 
                            BlurNormalFast(WandBitmap, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

                            ' The second pass writes into its own bitmap of the same size, so the
                            ' first result survives until the two are combined.
                            Dim SelectionBitmap2 As New Bitmap(WandBitmap.Width, WandBitmap.Height, Imaging.PixelFormat.Format24bppRgb)

                            Select Case W_SelectMethod
                                Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                                    ' Create and Draw a selection based on the Magical Wand Hit...
                                    WandFunctions.MagicWandSelectBrightnessLMask(SelectionBitmap2, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                           YOF_RealHitBmp, HitBw, W_RelBright, HitPointColor.R, _
                                                                                           HitPointColor.G, HitPointColor.B, W_blue, W_green, W_red, W_hHue, _
                                                                                           W_Hue, 0, 0)
                                Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                                    WandFunctions.MagicWandSelectBrightnessLMaskAll(SelectionBitmap2, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                           YOF_RealHitBmp, HitBw, W_RelBright, HitPointColor.R, _
                                                                                           HitPointColor.G, HitPointColor.B, W_blue, W_green, W_red, W_hHue, _
                                                                                           W_Hue, 0, 0)
                                Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                                    WandFunctions.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectionBitmap2, WandBitmap, WandMask, XOF_RealHitBmp, _
                                                                                           YOF_RealHitBmp, W_AllChannels, HitPointColor.R, _
                                                                                           HitPointColor.G, HitPointColor.B, 0, 0)
                            End Select

                            ' Combines the blurred-pass mask into SelectionBitmap over the full
                            ' area at offset 0,0. Both bitmaps share one size, so no clipping
                            ' happens.
                            BitBltHighValueFast(SelectionBitmap, SelectionBitmap2, 0, 0, SelectionBitmap2.Width, SelectionBitmap2.Height, 0, 0, 0)

                        End If


                        ' Finds the bounds of the marked part of the mask. A zero width or height
                        ' means nothing matched, so no area is added.
                        Dim WandSelectionRect As Rectangle = WandFunctions.SelectionRectBoundDetect(SelectionBitmap)

                        If (WandSelectionRect.Width > 0 And WandSelectionRect.Height > 0) Then

                            ' Cropping keeps the area's bitmap small. The crop origin
                            ' WandSelectionRect.X/Y is added back when the object is positioned
                            ' below.
                            SelectionBitmap = SelectionBitmap.Clone(WandSelectionRect, SelectionBitmap.PixelFormat)

                            Dim WandFinalStyle As Cls2010Styles
                            WandFinalStyle = New Cls2010Styles(True)
                            WandFinalStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                            WandFinalStyle.StyleCustomImage = SelectionBitmap
                            WandFinalStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp

                            Dim WandFinalObj As New Cls2010VectorialObject
                            ' Combines the solid style (black or white) with the cropped mask
                            ' image. The anti-alias and feather settings apply only here, when the
                            ' area object is built.
                            WandFinalObj.CreateVecBitmap(W_SelectedStyle, WandFinalStyle, SelectionBitmap.Width, SelectionBitmap.Height, W_AntiAlias, W_FeatherLevel, W_SharpFeather)
                            ' Position is the layer offset plus the crop origin, minus the
                            ' object's TotalSurfaceSecurityBorder. With layer left 100, crop X 20
                            ' and a border of 4, bmScreenLeft becomes 116.
                            WandFinalObj.bmScreenLeft = WandHitVobj.bmScreenLeft - WandFinalObj.TotalSurfaceSecurityBorder + WandSelectionRect.X
                            WandFinalObj.bmScreenTop = WandHitVobj.bmScreenTop - WandFinalObj.TotalSurfaceSecurityBorder + WandSelectionRect.Y

                            ' ForceFlatSelectionAreaGroup is True here, so the existing areas are
                            ' always merged into one flat area before this one is added, whatever
                            ' their angle.
                            AddAreaToSelectedAreas(WandFinalObj, SelectMode, True, True, True)

                            WandFinalStyle = Nothing
                        End If

                        WandFunctions = Nothing

                        SelectionBitmap = Nothing
                    End If
                End If

            Catch ex As Exception
                ' Any failure in the layer path ends in this message box, including the error
                ' GetRealPointColor raises for a point outside the layer. The whole-frame path is
                ' not tried afterwards.
                MsgBox(ex.Message)
            End Try
            ' Skips the whole-frame path once the layer path has run.
            GoTo EndMagicWand
        End If

' Three routes reach this label: the whole-picture mode, a hit layer that is neither selected nor
' active, and falling through when no layer was hit. Only the active-or-selected mode sets
' WandByLayers for the renderings below.
WandByWholeLayers:
        If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
WandByLayers:
            WandByLayers = True
        End If

        ' Works in frame coordinates, so the click itself is the seed and the final area needs no
        ' layer offset.
        Dim WholeSelectionBitmap As New Bitmap(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, Imaging.PixelFormat.Format24bppRgb)
        Dim TmpAnimBm As Bitmap
        Dim TmpWholeBmp As Bitmap

        ' Renders the active frame twice at full size and scale 1. TmpWholeBmp supplies the
        ' colours. TmpAnimBm differs only in the eighth argument and is passed where the layer
        ' path passes the layer's mask.
        PPPImgActiveFrame.RenderImageIntoBitmap(TmpWholeBmp, 0, 0, PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, False, WandByLayers)
        PPPImgActiveFrame.RenderImageIntoBitmap(TmpAnimBm, 0, 0, PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, True, WandByLayers)

        ' GetPixel throws when the click lies outside the frame. There is no handler in this path,
        ' so the exception reaches the caller.
        Dim WholeSelectionPointColor As Color = TmpWholeBmp.GetPixel(WandHit_RealX, WandHit_RealY)
        Dim HitBw2 As Integer = CType(0.011 * WholeSelectionPointColor.B + 0.813 * WholeSelectionPointColor.G + 0.176 * WholeSelectionPointColor.R, Integer)

        Dim W_RelBright2 As Integer = 0
        Dim W_blue2 As Integer = 0
        Dim W_green2 As Integer = 0
        Dim W_red2 As Integer = 0
        Dim W_AllChannels2 As Integer = 0
        Dim W_Hue2 As Integer = 0

        Dim W_hHue2 As Integer = -999

        ' Spreads the tolerance the same way as the layer path, with the same SuperWand caveat.
        Select Case W_MatchMode
            Case MagiWandMatchMode.Mode_MatchBrightness
                W_RelBright2 = W_Tolerance
            Case MagiWandMatchMode.Mode_MatchRGB
                W_blue2 = W_Tolerance
                W_green2 = W_Tolerance
                W_red2 = W_Tolerance
                W_AllChannels2 = W_Tolerance
            Case MagiWandMatchMode.Mode_MatchHue
                W_Hue2 = W_Tolerance

                GetPointHSL(WholeSelectionPointColor.R, WholeSelectionPointColor.G, WholeSelectionPointColor.B, W_hHue2, 0, 0, True)
        End Select

        Dim WandFunctions2 As New ClassBitmapFunctions1

        Select Case W_SelectMethod
            Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                ' Create and Draw a selection based on the Magical Wand Hit...
                WandFunctions2.MagicWandSelectBrightnessLMask(WholeSelectionBitmap, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                        WandHit_RealY, HitBw2, W_RelBright2, WholeSelectionPointColor.R, _
                                                                        WholeSelectionPointColor.G, WholeSelectionPointColor.B, W_blue2, W_green2, _
                                                                        W_red2, W_hHue2, W_Hue2, 0, 0)
            Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                WandFunctions2.MagicWandSelectBrightnessLMaskAll(WholeSelectionBitmap, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                        WandHit_RealY, HitBw2, W_RelBright2, WholeSelectionPointColor.R, _
                                                                        WholeSelectionPointColor.G, WholeSelectionPointColor.B, W_blue2, W_green2, _
                                                                        W_red2, W_hHue2, W_Hue2, 0, 0)
            Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                WandFunctions2.MagicWandSelectBrightnessLMask_RelativeTol_RGB(WholeSelectionBitmap, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                        WandHit_RealY, W_AllChannels2, WholeSelectionPointColor.R, _
                                                                       WholeSelectionPointColor.G, WholeSelectionPointColor.B, 0, 0)
        End Select

        ' The blur changes only TmpWholeBmp, a rendering local to this method. The hit colour and
        ' HitBw2 were read before it, so the second pass still matches the unblurred colour.
        If W_CloseHolesTreshHold > 0 Then

            ' Blur 
            BlurNormalFast(TmpWholeBmp, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

            Dim SelectionBitmap2 As New Bitmap(TmpWholeBmp.Width, TmpWholeBmp.Height, Imaging.PixelFormat.Format24bppRgb)

            Select Case W_SelectMethod
                Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                    ' Create and Draw a selection based on the Magical Wand Hit...
                    WandFunctions2.MagicWandSelectBrightnessLMask(SelectionBitmap2, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                           WandHit_RealY, HitBw2, W_RelBright2, WholeSelectionPointColor.R, _
                                                                           WholeSelectionPointColor.G, WholeSelectionPointColor.B, W_blue2, W_green2, _
                                                                           W_red2, W_hHue2, W_Hue2, 0, 0)
                Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                    WandFunctions2.MagicWandSelectBrightnessLMaskAll(SelectionBitmap2, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                           WandHit_RealY, HitBw2, W_RelBright2, WholeSelectionPointColor.R, _
                                                                           WholeSelectionPointColor.G, WholeSelectionPointColor.B, W_blue2, W_green2, _
                                                                           W_red2, W_hHue2, W_Hue2, 0, 0)
                Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                    WandFunctions2.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectionBitmap2, TmpWholeBmp, TmpAnimBm, WandHit_RealX, _
                                                                           WandHit_RealY, W_AllChannels2, WholeSelectionPointColor.R, _
                                                                          WholeSelectionPointColor.G, WholeSelectionPointColor.B, 0, 0)
            End Select

            BitBltHighValueFast(WholeSelectionBitmap, SelectionBitmap2, 0, 0, SelectionBitmap2.Width, SelectionBitmap2.Height, 0, 0, 0)

        End If

        TmpWholeBmp = Nothing
        TmpAnimBm = Nothing

        ' As in the layer path, an empty bounds rectangle leaves the selection untouched.
        Dim WholeSelectionRect As Rectangle = WandFunctions2.SelectionRectBoundDetect(WholeSelectionBitmap)

        If (WholeSelectionRect.Width > 0 And WholeSelectionRect.Height > 0) Then

            WholeSelectionBitmap = WholeSelectionBitmap.Clone(WholeSelectionRect, WholeSelectionBitmap.PixelFormat)

            Dim WholeFinalStyle As Cls2010Styles
            WholeFinalStyle = New Cls2010Styles(True)
            WholeFinalStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            WholeFinalStyle.StyleCustomImage = WholeSelectionBitmap
            WholeFinalStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp

            Dim WholeFinalObj As New Cls2010VectorialObject
            WholeFinalObj.CreateVecBitmap(W_SelectedStyle, WholeFinalStyle, WholeSelectionBitmap.Width, WholeSelectionBitmap.Height, W_AntiAlias, W_FeatherLevel, W_SharpFeather)
            ' No layer offset applies here. A crop X of 30 with a border of 4 gives bmScreenLeft
            ' 26.
            WholeFinalObj.bmScreenLeft = -WholeFinalObj.TotalSurfaceSecurityBorder + WholeSelectionRect.X
            WholeFinalObj.bmScreenTop = -WholeFinalObj.TotalSurfaceSecurityBorder + WholeSelectionRect.Y

            AddAreaToSelectedAreas(WholeFinalObj, SelectMode, True, True, True)

            WholeFinalStyle = Nothing
        End If

        WandFunctions2 = Nothing

        WholeSelectionBitmap = Nothing

' Every path ends here, both the finished layer path and the finished whole-frame path.
EndMagicWand:
    End Sub

    ''' <summary>
    ''' Returns the picture colour of the first visible layer under a frame point. When no layer is
    ''' hit it returns fully transparent black (all ARGB parts 0).
    ''' </summary>
    Private Function GetRealPointColor(ByVal PointRealX As Long, ByVal PointRealY As Long) As Color
        ' Find the clicked Object in visible Layers
        Dim P_LID As Long
        P_LID = GetFirstVisibleObjectIndex_ViaRealCoards(PointRealX, PointRealY, True)
        If P_LID > 0 Then
            Dim P_ClickedVObj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(P_LID)
            Return GetRealPointColor(P_ClickedVObj, PointRealX, PointRealY)
        End If
        Return Color.FromArgb(0, 0, 0, 0)
    End Function
    ''' <summary>
    ''' Subtracts the layer's screen offset and reads the pixel from the layer's picture bitmap. A
    ''' point outside the layer's width or height raises an error through Err.Raise instead of
    ''' returning a colour, so callers must handle it.
    ''' </summary>
    Private Function GetRealPointColor(ByRef l_VObj As Cls2010VectorialObject, ByVal PointRealX As Long, ByVal PointRealY As Long) As Color
        Dim HitPointBitmapX As Long
        Dim HitPointBitmapY As Long
        HitPointBitmapX = PointRealX - l_VObj.bmScreenLeft
        HitPointBitmapY = PointRealY - l_VObj.bmScreenTop
        If HitPointBitmapX >= 0 And HitPointBitmapY >= 0 Then
            If HitPointBitmapX < l_VObj.bmScreenWidth And HitPointBitmapY < l_VObj.bmScreenHeight Then
                Dim Pbm As Bitmap
                l_VObj.Get_PicBfr_Pointer(Pbm)
                Return Pbm.GetPixel(HitPointBitmapX, HitPointBitmapY)
            End If
        End If
        Err.Raise(-1004001, , -1004001)
    End Function

#End Region


    ''' <summary>
    ''' Wraps select-all in a ClsActionCommand. SelectAllArea_ViaAction stores that command in the
    ''' "A" history entry.
    ''' </summary>
    Public Sub SelectAllArea(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim NewCm As New ClsActionCommand
        NewCm.SetActionCommand("SelectAll", "Select All Image Area", GeneralActionTypes.SelectAllArea, ExecuteActionMode.DefAutoExecute, 0)
        SelectAllArea_ViaAction(NewCm, AddSelectActionToHistory, RefreshView)
        NewCm = Nothing
    End Sub
    ''' <summary>
    ''' Replaces the selection with a white-filled shape the size of the frame, placed at 0,0. The
    ''' "B" and "A" entries are written here around the call. AddAreaToSelectedAreas gets False for
    ''' history, so the entries are not written twice.
    ''' </summary>
    Public Sub SelectAllArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim AreaObj As New Cls2010VectorialObject
        Dim WS As New Cls2010Styles(True)
        WS.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        WS.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        AreaObj.CreateVShape(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 0, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, MdlPaths.pathType.Geometric, 0, WS, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
        AreaObj.x1 = 0
        AreaObj.y1 = 0
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
        AddAreaToSelectedAreas(AreaObj, SelectAreaMode.StartNewSelection, False, False, RefreshView)
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)
        WS = Nothing
        AreaObj = Nothing
    End Sub

    ''' <summary>
    ''' Here RefreshView comes first in the parameter list, unlike SelectAllArea.
    ''' SelectNoneArea_ViaAction takes the history flag first, and the call below passes the values
    ''' in that order.
    ''' </summary>
    Public Sub SelectNoneArea(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim NewCm As New ClsActionCommand
        NewCm.SetActionCommand("SelectNone", "De-Select All Image Area", GeneralActionTypes.SelectNoneArea, ExecuteActionMode.DefAutoExecute, 0)
        SelectNoneArea_ViaAction(NewCm, AddSelectActionToHistory, RefreshView)
        NewCm = Nothing
    End Sub
    Public Sub SelectNoneArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select None", Nothing, False)
        End If
        ' With SelectNone and no area, AddAreaToSelectedAreas clears the collection.
        ' RefreshSelectAreaChange then stops the marching-ants timer and drops both mask buffers.
        AddAreaToSelectedAreas(Nothing, SelectAreaMode.SelectNone, False, False, RefreshView)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select None", l_ActionCommand, False)
        End If
    End Sub

    Public Sub SelectionInvert(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim NewCm As New ClsActionCommand
        NewCm.SetActionCommand("SelectionInvert", "Selection Invert", GeneralActionTypes.SelectionInvert, ExecuteActionMode.DefAutoExecute, 0)
        SelectionInvert_ViaAction(NewCm, RefreshView, AddSelectActionToHistory)
        NewCm = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the real mask from the current areas, negates it over a frame-sized bitmap and
    ''' crops the result. It then replaces the whole selection with that one bitmap area.
    ''' </summary>
    Public Sub SelectionInvert_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)
        ' Must run first so that SelAreaMsk_RealMaskBuffer and its location describe the current
        ' areas before they are drawn below.
        RefreshSelectedAreaRealMask()
        Dim ImgSelArea As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(ImgSelArea)
        ' The mask is drawn at its own location on a frame-sized black bitmap. Pixels outside the
        ' mask stay black and become selected after the negative. With no area there is no mask
        ' (RefreshSelectAreaChange drops it), so the whole frame becomes selected.
        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then g.DrawImage(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y)
        Dim mBmF As New ClassBitmapFunctions1
        ' Negation flips every pixel. A white selected pixel (255) becomes 0, and the black
        ' outside becomes 255, which makes it selected.
        mBmF.NegativeBitmap(ImgSelArea, 0)
        Dim InvertSelBoundRect As Rectangle = mBmF.SelectionRectBoundDetect(ImgSelArea)
        ' Empty bounds after negation mean the old selection covered the whole frame, so the
        ' invert selects nothing. The last history item is then renamed so the step reads as
        ' "Selection Invert" rather than "Select None".
        If InvertSelBoundRect.Width > 0 And InvertSelBoundRect.Height > 0 Then
            ImgSelArea = ImgSelArea.Clone(InvertSelBoundRect, ImgSelArea.PixelFormat)
        Else
            SelectNoneArea(RefreshView, AddSelectActionToHistory)
            ReSetLastUndoRedoHistoryItemDesctiprion("Selection Invert")
            Exit Sub
        End If
        mBmF = Nothing
        Dim WS As New Cls2010Styles(True)
        WS.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        WS.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        Dim WS2 As New Cls2010Styles(True)
        WS2.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        WS2.StyleCustomImage = ImgSelArea
        WS2.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
        Dim newVObj As New Cls2010VectorialObject
        newVObj.CreateVecBitmap(WS, WS2, ImgSelArea.Width, ImgSelArea.Height, 0, 0, 0)
        ' The new area sits at the crop origin in frame coordinates, and its bitmap is exactly the
        ' cropped negative.
        newVObj.bmScreenLeft = InvertSelBoundRect.X
        newVObj.bmScreenTop = InvertSelBoundRect.Y
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Selection Invert", Nothing, False)
        AddAreaToSelectedAreas(newVObj, SelectAreaMode.StartNewSelection, False, False, RefreshView)
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Selection Invert", l_ActionCommand, False)
    End Sub

    ''' <summary>
    ''' Every selection change passes through here, in a fixed order. First comes the optional
    ''' flattening, then the "B" history entry and auto-buffering of the new area. The areas are
    ''' then ungrouped, the collection is edited according to SelectMode and the view is refreshed.
    ''' Last come the regrouping, the "A" history entry and the SelectedAreaChanged event.
    ''' </summary>
    Private Sub AddAreaToSelectedAreas(ByRef l_SelectedAreaObj As Cls2010VectorialObject, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional ByVal ForceFlatSelectionAreaGroup As Boolean = False, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If ForceFlatSelectionAreaGroup = True Then
            FlatSelectionAreaGroup()
        Else
            If l_SelectedAreaObj IsNot Nothing Then
                ' Adding or subtracting an area whose angle differs from the group's first merges
                ' all existing areas into one flat bitmap area. FlatSelectionAreaGroup records its
                ' own history entries only when AddSelectActionToHistory is set.
                If (Not l_SelectedAreaObj.Angle = PPPSelectedAreas_Group.Angle) And Not (SelectMode = SelectAreaMode.StartNewSelection) And Not (SelectMode = SelectAreaMode.SelectNone) Then
                    FlatSelectionAreaGroup(AddSelectActionToHistory)
                End If
            End If
        End If
        ' The "B" entry is recorded before the collection changes and the "A" entry after, so the
        ' pair brackets exactly this change.
        If AddSelectActionToHistory Then
            If SelectMode = SelectAreaMode.SelectNone Then
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select None", Nothing, False)
            Else
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
            End If
        End If
        ' Null only for SelectNone, which adds no object.
        If l_SelectedAreaObj IsNot Nothing Then
            l_SelectedAreaObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Auto_Buffer
        End If
        ' Areas are ungrouped before the collection is edited and regrouped afterwards by
        ' CreateSelectAreaGroup. The group's Angle that the angle check reads is taken from that
        ' rebuilt group.
        UnGroupSelectedAreas()
        Select Case SelectMode
            Case SelectAreaMode.AddToCurrentSelection
                PPPSelectedAreasClc.Add(l_SelectedAreaObj)
            Case SelectAreaMode.SubFromCurrentSelection
                ' Subtracting from an empty selection adds nothing, and the passed object is
                ' dropped. A subtract area joins the same collection as added ones; only its black
                ' fill sets it apart.
                If Not (PPPSelectedAreasClc.Count = 0) Then
                    PPPSelectedAreasClc.Add(l_SelectedAreaObj)
                End If
            Case SelectAreaMode.SelectNone
                PPPSelectedAreasClc.Clear()
            ' StartNewSelection and any other unlisted mode replace the whole collection with the
            ' one new area.
            Case Else
                PPPSelectedAreasClc.Clear()
                PPPSelectedAreasClc.Add(l_SelectedAreaObj)
        End Select
        ' Runs before CreateSelectAreaGroup, so the view and masks are refreshed from the
        ' ungrouped collection.
        RefreshSelectAreaChange(RefreshView)
        CreateSelectAreaGroup()
        If AddSelectActionToHistory Then
            If SelectMode = SelectAreaMode.SelectNone Then
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select None", Nothing, False)
            Else
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select Area", Nothing, False)
            End If
        End If
        ' Raised after every call, even when nothing changed, such as a subtraction from an empty
        ' selection.
        RaiseEvent SelectedAreaChanged()
    End Sub

    ''' <summary>
    ''' Areas present with RefreshView False: nothing here runs, and the timer keeps its state.
    ''' Areas present with RefreshView True: the view mask, image, handles and marching ants are
    ''' redrawn and the timer starts. With no areas, the timer stops and both mask buffers are
    ''' cleared whether or not the view is refreshed, and SelectionInvert relies on that.
    ''' </summary>
    Private Sub RefreshSelectAreaChange(Optional ByVal RefreshView As Boolean = True)
        If PPPSelectedAreasClc.Count > 0 Then
            If RefreshView Then
                RefreshViewSelectedAreaBitmap()
                If RefreshView Then
                    If PicImgV_Image_Buffer IsNot Nothing Then
                        PicImgV.Image = Nothing
                        ' PicImgV gets a clone, so PicImgV_Image_Buffer stays unchanged for the
                        ' next redraw.
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                        Draw_SelectedVObjs_MoveResizeRotateInterface()
                    Else
                        RefresfALLViewRect(False, True, False)
                    End If
                End If
                ' Marching ants are redrawn only on a view refresh, and only then is the timer
                ' that animates them switched on.
                RefreshSelAreaMarchingAnts(RefreshView)
                TimerAnimateSelectionArea.Enabled = True
            End If
        Else
            TimerAnimateSelectionArea.Enabled = False
            SelAreaMsk_ViewBuffer = Nothing
            SelAreaMsk_RealMaskBuffer = Nothing
            If RefreshView Then
                If PicImgV_Image_Buffer IsNot Nothing Then
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    Draw_SelectedVObjs_MoveResizeRotateInterface()
                Else
                    RefresfALLViewRect(RefreshView, True, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces all current areas with one bitmap area made from the real mask, placed at the
    ''' mask's location. When the mask is missing or empty, nothing changes, not even history. It
    ''' neither refreshes the view nor raises an event, because its callers do both afterwards.
    ''' </summary>
    Private Sub FlatSelectionAreaGroup(Optional ByVal AddSelectActionToHistory As Boolean = True)
        RefreshSelectedAreaRealMask()
        If Not (SelAreaMsk_RealMaskBuffer Is Nothing) AndAlso (SelAreaMsk_RealMaskBuffer.Width > 0 And SelAreaMsk_RealMaskBuffer.Height > 0) Then
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
            Dim WS As New Cls2010Styles(True)
            WS.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            WS.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
            Dim WS2 As New Cls2010Styles(True)
            WS2.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            WS2.StyleCustomImage = SelAreaMsk_RealMaskBuffer
            WS2.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp

            Dim newVObj As New Cls2010VectorialObject
            newVObj.CreateVecBitmap(WS, WS2, SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, 0, 0, 0)
            ' The same border offset as the magic wand: mask location X of 10 with a border of 4
            ' gives -4 + 10 = 6.
            newVObj.bmScreenLeft = -newVObj.TotalSurfaceSecurityBorder + SelAreaMsk_RealMaskSizeLocation.X
            newVObj.bmScreenTop = -newVObj.TotalSurfaceSecurityBorder + SelAreaMsk_RealMaskSizeLocation.Y

            ' The same ungroup, replace and regroup order as in AddAreaToSelectedAreas, so the
            ' group is rebuilt around the single flattened area.
            UnGroupSelectedAreas()
            PPPSelectedAreasClc.Clear()
            PPPSelectedAreasClc.Add(newVObj)
            CreateSelectAreaGroup()


            WS2 = Nothing
            WS = Nothing
            newVObj = Nothing
            If AddSelectActionToHistory Then
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select Area", Nothing, False)
            End If
        End If
    End Sub

#End Region

#Region "Actions Handlers"

    ''' <summary>
    ''' Each tick advances the marching-ants animation. RefreshSelectAreaChange turns the timer on
    ''' only while areas exist and the view was refreshed, and turns it off when the selection is
    ''' emptied.
    ''' </summary>
    Private Sub TimerAnimateSelectionArea_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAnimateSelectionArea.Tick
        AnimanteSelArea(False, True)
    End Sub

#End Region

End Class
