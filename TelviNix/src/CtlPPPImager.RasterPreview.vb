' Runs a raster action as a live preview on the selected objects, or on the active object, and
' then puts their pixel buffers back so the change reaches the view but not the objects. For each
' object visible in the view, it saves a full-size copy of the bitmap and/or mask in a collection
' keyed by ObjectKEY. It then crops the visible part, shrinks it when the view is zoomed out, runs
' ApplyRasterAction on the crop with the selection or pattern mask, and draws the result back into
' the object's live buffer. The view is refreshed from those altered buffers, and only after that
' are the saved copies drawn back, so the refresh must come before the restore. The other members
' start actions from the user interface and work out which part of an object's bitmap lies inside
' the view.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlBitmapMemoryBltFunctions
Imports TelviNix.MdlSpecialSelectionFunctions
Imports TelviNix.CtlPosPictureBox
Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlLayers
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "   Properties Area             "
#End Region
#Region "   Raster Actions Functions"

    ''' <summary>
    ''' Returns the RGBLut from the last ApplyRasterAction call made. In BitmapANDMask mode two
    ''' calls run, and the mask call's value is the one returned. Param1 to Param6 pass through
    ''' unchanged, except those flagged in AutoResizeFactor, which are scaled by the view zoom
    ''' first.
    ''' </summary>
    Public Function ApplyRasterActionPreview(ByVal RatsreAction As RasterActionType, Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByRef l_Texture As Cls2010PatternTexture = Nothing, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal PreviewMode As Boolean = False, Optional ByVal OutputOpacity As Integer = 255, Optional ByVal AutoResizeFactor As AutoApplyResizeFactorMode = Nothing, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal l_PreviewCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As RGBLut

        Dim VO_b_Pic As Bitmap
        Dim VO_b_PicANDMask As Bitmap
        Dim SmallBuffer As Bitmap
        Dim AreaMaskBufferOrg As Bitmap
        Dim ShowAreaRect As Rectangle
        Dim NewG As Graphics
        Dim CurrentVObj As Cls2010VectorialObject
        Dim RedoToolDeltesMask As Bitmap
        Dim ActionReurnValue As RGBLut
        Dim VObjs_Coll As Collection
        Dim SMBuffers_Coll As Collection
        Dim ObjectIndexCounter As Integer = 0
        Dim AreaMasksVisibleAtLastOne As Boolean
        Dim AreaMaskOffsetLeft As Long = 0
        Dim AreaMaskOffsetTop As Long = 0
        Dim PreviewInvObjectMaskRectVisible As Rectangle
        Dim I_G As Graphics
        Dim PreviewSizeFactor As Integer


        'Exit if the action is not available from preview
        Select Case l_PreviewCommandMode
            ' Only these three object-level modes can be previewed. Any other mode is not
            ' rejected; it falls back to processing the object bitmap.
            Case RasterActionMode.RunActionOnObjectBitmap, RasterActionMode.RunActionOnObjectMask, RasterActionMode.RunActionOnObjectBitmapANDMask
            Case Else
                l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmap
        End Select
        ' Each collection holds full-size copies of a processed object's buffers, keyed by
        ' ObjectKEY. The restore pass at the end reads them to undo the preview.
        VObjs_Coll = New Collection
        SMBuffers_Coll = New Collection
        AreaMasksVisibleAtLastOne = False
        ' PreviewSizeFactor stays 1 unless Abs_Zoom is -2 or lower, where its magnitude is used.
        ' For example, Abs_Zoom -3 gives 3, and crops and masks are then resized with 100 / 3,
        ' about 33.33.
        PreviewSizeFactor = 1
        If ViewAdapter.Abs_Zoom <= -2 Then
            PreviewSizeFactor = ViewAdapter.Abs_Zoom * -1
        End If

        ' Rebuilds SelAreaMsk_RealMaskBuffer and SelAreaMsk_RealMaskSizeLocation, which every
        ' overlap test and offset below reads. A caller that has just refreshed them can pass
        ' False.
        If RefreshSelAreaMask = True Then RefreshSelectedAreaRealMask()

        ' Flagged parameters are scaled by Zoom / 100 so they match screen pixels. For example,
        ' Zoom 50 turns Param1 = 10 into 5; unflagged parameters keep their values.
        With AutoResizeFactor
            If .ResizeParam1 = True Then Param1 = Param1 * (ViewAdapter.Zoom / 100)
            If .ResizeParam2 = True Then Param2 = Param2 * (ViewAdapter.Zoom / 100)
            If .ResizeParam3 = True Then Param3 = Param3 * (ViewAdapter.Zoom / 100)
            If .ResizeParam4 = True Then Param4 = Param4 * (ViewAdapter.Zoom / 100)
            If .ResizeParam5 = True Then Param5 = Param5 * (ViewAdapter.Zoom / 100)
            If .ResizeParam6 = True Then Param6 = Param6 * (ViewAdapter.Zoom / 100)
        End With

        ' With objects selected, each one is previewed in turn; otherwise only
        ' PPPImgActiveFrame_ActiveObject is.
        If ObjectSelected = True Then
            While GetNextSelectedObject(ObjectIndexCounter, CurrentVObj)
                ' An object with no part inside the view is skipped and gets no saved copy, so the
                ' restore pass below meets a missing key for it.
                If GetVObjViewVisibleBitmapArea(CurrentVObj, PreviewInvObjectMaskRectVisible) = True Then


                    ' The selection mask is taken only when its bounds overlap the object's screen
                    ' bounds. When the selection misses the object, AreaMaskBufferOrg stays
                    ' Nothing and the object is skipped by the test further down.
                    If SelectedArea = True And _
                       CurrentVObj.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And _
                       CurrentVObj.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And _
                       CurrentVObj.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And _
                       CurrentVObj.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top _
                    Then
                        ' A texture that has an image replaces the plain selection mask, and that
                        ' case builds its own mask below.
                        If l_Texture Is Nothing Then
                            AreaMaskBufferOrg = SelAreaMsk_RealMaskBuffer
                        Else
                            If l_Texture.lImage Is Nothing Then
                                AreaMaskBufferOrg = SelAreaMsk_RealMaskBuffer
                            End If
                        End If
                        ' The offset places the mask relative to the visible crop, not to the
                        ' whole object. For example, mask X 100, object left 150 and visible X 20
                        ' give 0 - (100 - 150) + 20 = 70.
                        AreaMaskOffsetLeft = 0 - (SelAreaMsk_RealMaskSizeLocation.X - CurrentVObj.bmScreenLeft)
                        AreaMaskOffsetTop = 0 - (SelAreaMsk_RealMaskSizeLocation.Y - CurrentVObj.bmScreenTop)
                        AreaMaskOffsetLeft = AreaMaskOffsetLeft + PreviewInvObjectMaskRectVisible.X
                        AreaMaskOffsetTop = AreaMaskOffsetTop + PreviewInvObjectMaskRectVisible.Y
                    End If

                    'If needed, create an area mask
                    If Not (l_Texture Is Nothing) Then
                        ' The pattern is painted into a new 24-bit bitmap the size of the
                        ' selection mask, or the size of the object when there is no selection.
                        ' When a selection exists, the painted bitmap is then combined with it by
                        ' BitBltBlueChLowValueFast.
                        If Not l_Texture.lImage Is Nothing Then


                            Dim l_Style As Cls2010Styles

                            l_Style = New Cls2010Styles(True)

                            l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern

                            l_Texture.ClonePattenTextureTo(l_Style.PosStyle_Pattern)



                            If SelAreaMsk_RealMaskBuffer Is Nothing Then
                                AreaMaskBufferOrg = New Bitmap(CurrentVObj.bmScreenWidth, CurrentVObj.bmScreenHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                            Else
                                AreaMaskBufferOrg = New Bitmap(SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                            End If

                            l_Style.SetPosStyler_Style_To_Bitmap(AreaMaskBufferOrg, 0, 0, AreaMaskBufferOrg.Width, AreaMaskBufferOrg.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit)

                            If Not SelAreaMsk_RealMaskBuffer Is Nothing Then
                                BitBltBlueChLowValueFast(AreaMaskBufferOrg, SelAreaMsk_RealMaskBuffer)
                            End If


                        End If
                    End If


                    ' An object goes on to processing when there is no selection at all, or when
                    ' an area mask was found for it.
                    If (SelectedArea = True And Not (AreaMaskBufferOrg Is Nothing)) Or _
                       SelectedArea = False Then
                        ' The mask is shrunk by the same factor as the crop so their pixels stay
                        ' aligned. The mask is resized with bilinear interpolation, while the
                        ' content uses Low.
                        If SelectedArea = True And Not (AreaMaskBufferOrg Is Nothing) And PreviewSizeFactor > 1 Then ResizeBitmap(AreaMaskBufferOrg, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Bilinear)

                        ' Existing buffers are cloned so the untouched originals can be restored
                        ' later. Objects without buffers are rendered to new bitmaps instead.
                        If CurrentVObj.BuffersAvailable = True Then
                            Select Case l_PreviewCommandMode
                                Case RasterActionMode.RunActionOnObjectBitmap
                                    VO_b_Pic = CType(CurrentVObj.VObjBufferPic.Clone, Bitmap)
                                Case RasterActionMode.RunActionOnObjectMask
                                    VO_b_Pic = CType(CurrentVObj.VObjBufferMsk.Clone, Bitmap)
                                Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                    VO_b_Pic = CType(CurrentVObj.VObjBufferPic.Clone, Bitmap)
                                    VO_b_PicANDMask = CType(CurrentVObj.VObjBufferMsk.Clone, Bitmap)
                            End Select
                        Else
                            Select Case l_PreviewCommandMode
                                Case RasterActionMode.RunActionOnObjectBitmap, _
                                     RasterActionMode.RunActionOnObjectBitmapANDMask
                                    CurrentVObj.RenderObjectTobitmap(VO_b_Pic, VO_b_PicANDMask, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                                Case RasterActionMode.RunActionOnObjectMask
                                    ' Mask mode swaps the two output arguments so the mask ends up
                                    ' in VO_b_Pic, which is the bitmap every later step crops and
                                    ' processes.
                                    CurrentVObj.RenderObjectTobitmap(VO_b_PicANDMask, VO_b_Pic, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                            End Select
                            ' The second rendered bitmap is dropped unless both the picture and
                            ' the mask are being processed.
                            If l_PreviewCommandMode <> RasterActionMode.RunActionOnObjectBitmapANDMask Then VO_b_PicANDMask = Nothing
                        End If
                        SmallBuffer = Nothing
                        ' Only the visible part is processed, which ties the preview cost to the
                        ' view size rather than to the object size.
                        SmallBuffer = VO_b_Pic.Clone(PreviewInvObjectMaskRectVisible, VO_b_Pic.PixelFormat)

                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            RedoToolDeltesMask = Nothing
                            RedoToolDeltesMask = VO_b_PicANDMask.Clone(PreviewInvObjectMaskRectVisible, VO_b_Pic.PixelFormat)
                        End If

                        ' Shrinking happens after the crop, so the crop rectangle is still in
                        ' full-size object pixels. For example, a 600 x 400 crop at factor 2 ends
                        ' up near 300 x 200.
                        If PreviewSizeFactor > 1 Then
                            ResizeBitmap(SmallBuffer, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Low)
                            If Not RedoToolDeltesMask Is Nothing Then
                                ResizeBitmap(RedoToolDeltesMask, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Low)
                            End If
                        End If


                        ' The full-size copies are saved here, not the crops. ObjectKEY must be
                        ' unique among the selected objects, since Collection.Add throws on a
                        ' repeated key.
                        VObjs_Coll.Add(VO_b_Pic, CurrentVObj.ObjectKEY, Nothing, Nothing)
                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            SMBuffers_Coll.Add(VO_b_PicANDMask, CurrentVObj.ObjectKEY, Nothing, Nothing)
                        End If
                        VO_b_Pic = Nothing
                        VO_b_PicANDMask = Nothing


                        ' The offsets are divided by the same factor as the crop. CLng rounds
                        ' halves to even, so 75 / 2 = 37.5 becomes 38.
                        ActionReurnValue = ApplyRasterAction( _
                                                   SmallBuffer, _
                                                   AreaMaskBufferOrg, _
                                                   CLng((AreaMaskOffsetLeft / PreviewSizeFactor)), _
                                                   CLng((AreaMaskOffsetTop / PreviewSizeFactor)), _
                                                   RatsreAction, _
                                                   OutputBlendMode, _
                                                   OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)


                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then

                            ' The same action, with the same mask, offsets and parameters, runs on
                            ' the mask crop. Its return value replaces the one from the picture
                            ' call.
                            ActionReurnValue = ApplyRasterAction( _
                                                       RedoToolDeltesMask, _
                                                       AreaMaskBufferOrg, _
                                                       CLng((AreaMaskOffsetLeft / PreviewSizeFactor)), _
                                                       CLng((AreaMaskOffsetTop / PreviewSizeFactor)), _
                                                       RatsreAction, _
                                                       OutputBlendMode, _
                                                       OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                        End If


                        'Refresh obj real Rect
                        If Not ((SmallBuffer Is CurrentVObj.VObjBufferPic)) Then
                            ' The processed crop is drawn back into the live buffer, stretched to
                            ' the visible rectangle, so a shrunken crop is scaled back up at Low
                            ' interpolation. This alters the object until the restore pass below.
                            Select Case l_PreviewCommandMode
                                Case RasterActionMode.RunActionOnObjectBitmap
                                    I_G = Graphics.FromImage(CurrentVObj.VObjBufferPic)

                                Case RasterActionMode.RunActionOnObjectMask
                                    I_G = Graphics.FromImage(CurrentVObj.VObjBufferMsk)
                                Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                    I_G = Graphics.FromImage(CurrentVObj.VObjBufferPic)
                                    NewG = Graphics.FromImage(CurrentVObj.VObjBufferMsk)
                            End Select
                            I_G.InterpolationMode = InterpolationMode.Low
                            I_G.DrawImage(SmallBuffer, PreviewInvObjectMaskRectVisible.X, PreviewInvObjectMaskRectVisible.Y, PreviewInvObjectMaskRectVisible.Width, PreviewInvObjectMaskRectVisible.Height)
                            I_G.Dispose()
                            I_G = Nothing
                            ' NewG is set only in BitmapANDMask mode, so the mask crop is written
                            ' back only in that mode.
                            If Not NewG Is Nothing Then
                                NewG.InterpolationMode = InterpolationMode.Low
                                NewG.DrawImage(RedoToolDeltesMask, PreviewInvObjectMaskRectVisible.X, PreviewInvObjectMaskRectVisible.Y, PreviewInvObjectMaskRectVisible.Width, PreviewInvObjectMaskRectVisible.Height)
                                NewG.Dispose()
                                NewG = Nothing
                            End If
                        End If
                        SmallBuffer = Nothing
                        RedoToolDeltesMask = Nothing


                        ' ShowAreaRect starts as the first processed object's screen rectangle. It
                        ' then becomes the union with each later one, padded by
                        ' AdditionalFrameBorderToRefresh, so a single refresh covers all of them.
                        If Not AreaMasksVisibleAtLastOne = True Then
                            AreaMasksVisibleAtLastOne = True
                            ShowAreaRect = CurrentVObj.Get_bmScreenRect

                        Else
                            ShowAreaRect = GetTotalRect(ShowAreaRect, CurrentVObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                        End If

                    End If
                    ' Cleared for each object so the next object's overlap test starts without a
                    ' mask.
                    AreaMaskBufferOrg = Nothing
                End If
                ' Forces a collection after each object so the dropped crops and renders are
                ' released before the next object is cloned.
                GC.Collect()

            End While

            ' The view is refreshed while the object buffers still hold the preview, which is what
            ' makes the result visible. The restore further down has to follow this step.
            If l_CommonActionsFullViewRefreshMode = True Then

                RefresfALLViewRect(False, True, False)

            Else
                ' In partial mode the displayed image is reset from a copy of
                ' PicImgV_Image_Buffer, and only the union rectangle, clipped to the view, is
                ' redrawn.
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Bitmap)
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ShowAreaRect), False)
            End If

        Else

            ' The active-object path repeats the loop's steps for that single object.
            If GetVObjViewVisibleBitmapArea(PPPImgActiveFrame_ActiveObject, PreviewInvObjectMaskRectVisible) = True Then

                If SelectedArea = True And _
                   PPPImgActiveFrame_ActiveObject.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And _
                   PPPImgActiveFrame_ActiveObject.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And _
                   PPPImgActiveFrame_ActiveObject.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And _
                   PPPImgActiveFrame_ActiveObject.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top _
                Then
                    If l_Texture Is Nothing Then
                        AreaMaskBufferOrg = SelAreaMsk_RealMaskBuffer
                    Else
                        If l_Texture.lImage Is Nothing Then
                            AreaMaskBufferOrg = SelAreaMsk_RealMaskBuffer
                        End If
                    End If
                    ' Same offset rule as in the loop, measured from the active object's screen
                    ' position and its visible crop.
                    AreaMaskOffsetLeft = 0 - (SelAreaMsk_RealMaskSizeLocation.X - PPPImgActiveFrame_ActiveObject.bmScreenLeft)
                    AreaMaskOffsetTop = 0 - (SelAreaMsk_RealMaskSizeLocation.Y - PPPImgActiveFrame_ActiveObject.bmScreenTop)
                    AreaMaskOffsetLeft = AreaMaskOffsetLeft + PreviewInvObjectMaskRectVisible.X
                    AreaMaskOffsetTop = AreaMaskOffsetTop + PreviewInvObjectMaskRectVisible.Y
                End If

                'If needed, create an area mask
                If Not (l_Texture Is Nothing) Then
                    If Not l_Texture.lImage Is Nothing Then

                        Dim l_Style As Cls2010Styles

                        l_Style = New Cls2010Styles(True)

                        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern

                        l_Texture.ClonePattenTextureTo(l_Style.PosStyle_Pattern)

                        If SelAreaMsk_RealMaskBuffer Is Nothing Then
                            AreaMaskBufferOrg = New Bitmap(PPPImgActiveFrame_ActiveObject.bmScreenWidth, PPPImgActiveFrame_ActiveObject.bmScreenHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                        Else
                            AreaMaskBufferOrg = New Bitmap(SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                        End If

                        l_Style.SetPosStyler_Style_To_Bitmap(AreaMaskBufferOrg, 0, 0, AreaMaskBufferOrg.Width, AreaMaskBufferOrg.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit)

                        If Not SelAreaMsk_RealMaskBuffer Is Nothing Then
                            BitBltBlueChLowValueFast(AreaMaskBufferOrg, SelAreaMsk_RealMaskBuffer)
                        End If


                    End If
                End If


                If (SelectedArea = True And Not (AreaMaskBufferOrg Is Nothing)) Or _
                   SelectedArea = False Then
                    ' The area mask is shrunk to match the crop, just as for selected objects.
                    If SelectedArea = True And Not (AreaMaskBufferOrg Is Nothing) And PreviewSizeFactor > 1 Then ResizeBitmap(AreaMaskBufferOrg, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Bilinear)

                    If PPPImgActiveFrame_ActiveObject.BuffersAvailable = True Then
                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap
                                VO_b_Pic = CType(PPPImgActiveFrame_ActiveObject.VObjBufferPic.Clone, Bitmap)
                            Case RasterActionMode.RunActionOnObjectMask
                                VO_b_Pic = CType(PPPImgActiveFrame_ActiveObject.VObjBufferMsk.Clone, Bitmap)
                            Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                VO_b_Pic = CType(PPPImgActiveFrame_ActiveObject.VObjBufferPic.Clone, Bitmap)
                                VO_b_PicANDMask = CType(PPPImgActiveFrame_ActiveObject.VObjBufferMsk.Clone, Bitmap)
                        End Select
                    Else


                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap, _
                                 RasterActionMode.RunActionOnObjectBitmapANDMask
                                PPPImgActiveFrame_ActiveObject.RenderObjectTobitmap(VO_b_Pic, VO_b_PicANDMask, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                            Case RasterActionMode.RunActionOnObjectMask
                                PPPImgActiveFrame_ActiveObject.RenderObjectTobitmap(VO_b_PicANDMask, VO_b_Pic, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                        End Select
                        If l_PreviewCommandMode <> RasterActionMode.RunActionOnObjectBitmapANDMask Then VO_b_PicANDMask = Nothing
                    End If
                    SmallBuffer = Nothing
                    SmallBuffer = VO_b_Pic.Clone(PreviewInvObjectMaskRectVisible, VO_b_Pic.PixelFormat)

                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        RedoToolDeltesMask = Nothing
                        RedoToolDeltesMask = VO_b_PicANDMask.Clone(PreviewInvObjectMaskRectVisible, VO_b_Pic.PixelFormat)
                    End If

                    If PreviewSizeFactor > 1 Then
                        ResizeBitmap(SmallBuffer, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Low)
                        If Not RedoToolDeltesMask Is Nothing Then
                            ResizeBitmap(RedoToolDeltesMask, 100 / CDbl(PreviewSizeFactor), InterpolationMode.Low)
                        End If
                    End If

                    ' The active object's full-size copies are stored under its ObjectKEY for the
                    ' restore pass.
                    VObjs_Coll.Add(VO_b_Pic, PPPImgActiveFrame_ActiveObject.ObjectKEY, Nothing, Nothing)

                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        SMBuffers_Coll.Add(VO_b_PicANDMask, PPPImgActiveFrame_ActiveObject.ObjectKEY, Nothing, Nothing)
                    End If
                    VO_b_Pic = Nothing
                    VO_b_PicANDMask = Nothing

                    ActionReurnValue = ApplyRasterAction( _
                                               SmallBuffer, _
                                               AreaMaskBufferOrg, _
                                               CLng((AreaMaskOffsetLeft / PreviewSizeFactor)), _
                                               CLng((AreaMaskOffsetTop / PreviewSizeFactor)), _
                                               RatsreAction, _
                                               OutputBlendMode, _
                                               OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then

                        ActionReurnValue = ApplyRasterAction( _
                                                   RedoToolDeltesMask, _
                                                   AreaMaskBufferOrg, _
                                                   CLng((AreaMaskOffsetLeft / PreviewSizeFactor)), _
                                                   CLng((AreaMaskOffsetTop / PreviewSizeFactor)), _
                                                   RatsreAction, _
                                                   OutputBlendMode, _
                                                   OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                    End If

                    'Refresh obj real Rect
                    If Not ((SmallBuffer Is PPPImgActiveFrame_ActiveObject.VObjBufferPic)) Then
                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap
                                I_G = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)

                            Case RasterActionMode.RunActionOnObjectMask
                                I_G = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                            Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                I_G = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)
                                NewG = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                        End Select
                        I_G.InterpolationMode = InterpolationMode.Low
                        I_G.DrawImage(SmallBuffer, PreviewInvObjectMaskRectVisible.X, PreviewInvObjectMaskRectVisible.Y, PreviewInvObjectMaskRectVisible.Width, PreviewInvObjectMaskRectVisible.Height)
                        I_G.Dispose()
                        I_G = Nothing
                        If Not NewG Is Nothing Then
                            NewG.InterpolationMode = InterpolationMode.Low
                            NewG.DrawImage(RedoToolDeltesMask, PreviewInvObjectMaskRectVisible.X, PreviewInvObjectMaskRectVisible.Y, PreviewInvObjectMaskRectVisible.Width, PreviewInvObjectMaskRectVisible.Height)
                            NewG.Dispose()
                            NewG = Nothing
                        End If


                    End If

                    SmallBuffer = Nothing
                    RedoToolDeltesMask = Nothing

                    ' Only the active object's own rectangle is refreshed here, instead of a union
                    ' rectangle.
                    RefresfPartOfViewRect_RefreshObjectRect(PPPImgActiveFrame_ActiveObject, True)
                End If

                AreaMaskBufferOrg = Nothing
            End If

        End If

        ' From here on, every object that received a preview is put back from its saved full-size
        ' copy.
        GC.Collect()

        'restore objects Original
        ObjectIndexCounter = 0
        If ObjectSelected = True Then
            While GetNextSelectedObject(ObjectIndexCounter, CurrentVObj)
                ' An object skipped above has no entry, so Collection.Item raises an
                ' ArgumentException whose HRESULT is &H80070057. That code is ignored, and any
                ' other error is raised again through Err.Raise.
                Try

                    VO_b_Pic = CType(VObjs_Coll.Item(CurrentVObj.ObjectKEY), Bitmap)
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then VO_b_PicANDMask = CType(SMBuffers_Coll.Item(CurrentVObj.ObjectKEY), Bitmap)
                    Select Case l_PreviewCommandMode
                        Case RasterActionMode.RunActionOnObjectBitmap, _
                             RasterActionMode.RunActionOnObjectBitmapANDMask
                            NewG = Graphics.FromImage(CurrentVObj.VObjBufferPic)
                        Case RasterActionMode.RunActionOnObjectMask
                            NewG = Graphics.FromImage(CurrentVObj.VObjBufferMsk)
                    End Select
                    ' The copy is drawn at 0, 0 at its own size, which covers the whole region the
                    ' preview crop was drawn into.
                    NewG.DrawImage(VO_b_Pic, 0, 0, VO_b_Pic.Width, VO_b_Pic.Height)
                    NewG.Dispose()
                    NewG = Nothing

                    ' In BitmapANDMask mode the mask buffer is also restored, from the second
                    ' collection.
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        I_G = Graphics.FromImage(CurrentVObj.VObjBufferMsk)
                        I_G.DrawImage(VO_b_PicANDMask, 0, 0, VO_b_PicANDMask.Width, VO_b_PicANDMask.Height)
                        I_G.Dispose()
                        I_G = Nothing
                    End If

                    VO_b_Pic = Nothing
                    VO_b_PicANDMask = Nothing

                Catch ex As Exception
                    Select Case Runtime.InteropServices.Marshal.GetHRForException(ex)
                        Case &H80070057
                        Case Else
                            Err.Raise(Runtime.InteropServices.Marshal.GetHRForException(ex), , ex.Message)
                    End Select
                End Try
                GC.Collect()
            End While

        Else

            ' For the active object, a missing entry, such as when it lay outside the view, is
            ' ignored in the same way.
            Try

                VO_b_Pic = CType(VObjs_Coll.Item(PPPImgActiveFrame_ActiveObject.ObjectKEY), Bitmap)
                If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then VO_b_PicANDMask = CType(SMBuffers_Coll.Item(PPPImgActiveFrame_ActiveObject.ObjectKEY), Bitmap)
                Select Case l_PreviewCommandMode
                    Case RasterActionMode.RunActionOnObjectBitmap, _
                         RasterActionMode.RunActionOnObjectBitmapANDMask
                        NewG = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)
                    Case RasterActionMode.RunActionOnObjectMask
                        NewG = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                End Select
                NewG.DrawImage(VO_b_Pic, 0, 0, VO_b_Pic.Width, VO_b_Pic.Height)
                NewG.Dispose()
                NewG = Nothing

                If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                    I_G = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                    I_G.DrawImage(VO_b_PicANDMask, 0, 0, VO_b_PicANDMask.Width, VO_b_PicANDMask.Height)
                    I_G.Dispose()
                    I_G = Nothing
                End If

                VO_b_Pic = Nothing
                VO_b_PicANDMask = Nothing

            Catch ex As Exception
                Select Case Runtime.InteropServices.Marshal.GetHRForException(ex)
                    Case &H80070057
                    Case Else
                        Err.Raise(Runtime.InteropServices.Marshal.GetHRForException(ex), , ex.Message)
                End Select
            End Try


        End If

        ' Dropping both collections and collecting afterwards releases the saved full-size copies.
        VObjs_Coll = Nothing
        SMBuffers_Coll = Nothing


        GC.Collect()


        ' When no object was processed, no ApplyRasterAction call ran and the variable's default
        ' value is returned.
        Return ActionReurnValue
    End Function
#End Region
#Region "Raster Actions"
    'This Function 'll fill out LeftToRefresh
    Public Sub ApplyRasterActionViaUserInterface(ByVal RatsreAction As RasterActionType)
        Dim Filter_DLG As DlgRasterActions1


        ' Stops with a message before any dialog is created when the selected layers or area hold
        ' no visible data.
        If IsAreaContainsVisibleData() = False Then MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area") : Exit Sub

        Filter_DLG = New DlgRasterActions1

        ' The real selection mask is rebuilt before either the dialog or the direct call below
        ' uses it.
        RefreshSelectedAreaRealMask()

        ' And binds tighter than Or, so focus-and-fit runs for action codes 5000 through 5999,
        ' such as 5120. It also runs for any action when
        ' Switch_AutoFocusObjectOnPreviewlessFunction is set.
        If CInt(RatsreAction) >= 5000 And CInt(RatsreAction) < 6000 Or Switch_AutoFocusObjectOnPreviewlessFunction = True Then AutoFocusAndFit(False)

        ' An action without parameters shows no dialog and is run here.
        If Not Filter_DLG.PreformRasterAction(Me, RatsreAction) Then ApplyRasterAction(RatsreAction, True, Replace(RatsreAction.ToString, "_", " "))
        Filter_DLG = Nothing
    End Sub

    ''' <summary>
    ''' Finds which part of an object's screen bitmap lies inside the view, in the bitmap's own
    ''' coordinates. It returns False when no part does, and in that case the rectangle argument is
    ''' left unchanged.
    ''' </summary>
    Public Function GetVObjViewVisibleBitmapArea(ByRef l_VObj As Cls2010VectorialObject, ByRef l_VisibleBitmapRect As Rectangle) As Boolean

        ' A Nothing object returns the function's default value, False.
        If l_VObj Is Nothing Then Exit Function

        GetVObjViewVisibleBitmapArea = False

        ' If the object lies fully outside the view on either axis, nothing of it is visible.
        If l_VObj.bmScreenLeft > ViewAdapter.RealRight Or _
           l_VObj.bmScreenTop > ViewAdapter.RealBottom Or _
           l_VObj.bmScreenRight < ViewAdapter.RealX Or _
           l_VObj.bmScreenBottom < ViewAdapter.RealY _
        Then
            GetVObjViewVisibleBitmapArea = False
        Else

            ' Each axis has four cases: inside the view, wider than the view on both sides, cut on
            ' the left, or cut on the right. With RealX 0 and RealRight 800, an object from -100
            ' to 300 (width 400) gives X 100 and width 300. An object from 600 to 1000 gives X 0
            ' and width 400 - 200 = 200.
            If l_VObj.bmScreenLeft >= ViewAdapter.RealX And l_VObj.bmScreenRight <= ViewAdapter.RealRight Then
                l_VisibleBitmapRect.X = 0
                l_VisibleBitmapRect.Width = l_VObj.bmScreenWidth
            ElseIf l_VObj.bmScreenLeft < ViewAdapter.RealX And l_VObj.bmScreenRight > ViewAdapter.RealRight Then
                l_VisibleBitmapRect.X = CLng(ViewAdapter.RealX - l_VObj.bmScreenLeft)
                l_VisibleBitmapRect.Width = CLng(ViewAdapter.RealWidth)
            ElseIf l_VObj.bmScreenLeft < ViewAdapter.RealX Then
                l_VisibleBitmapRect.X = CLng(ViewAdapter.RealX - l_VObj.bmScreenLeft)
                l_VisibleBitmapRect.Width = CLng(l_VObj.bmScreenWidth - l_VisibleBitmapRect.X)
            Else
                l_VisibleBitmapRect.X = 0
                l_VisibleBitmapRect.Width = CLng(l_VObj.bmScreenWidth - (l_VObj.bmScreenRight - ViewAdapter.RealRight))
            End If

            ' The vertical cases mirror the horizontal ones, using RealY, RealBottom and
            ' RealHeight.
            If l_VObj.bmScreenTop >= ViewAdapter.RealY And l_VObj.bmScreenBottom <= ViewAdapter.RealBottom Then
                l_VisibleBitmapRect.Y = 0
                l_VisibleBitmapRect.Height = CLng(l_VObj.bmScreenHeight)
            ElseIf l_VObj.bmScreenTop < ViewAdapter.RealY And l_VObj.bmScreenBottom > ViewAdapter.RealBottom Then
                l_VisibleBitmapRect.Y = CLng(ViewAdapter.RealY - l_VObj.bmScreenTop)
                l_VisibleBitmapRect.Height = CLng(ViewAdapter.RealHeight)
            ElseIf l_VObj.bmScreenTop < ViewAdapter.RealY Then
                l_VisibleBitmapRect.Y = CLng(ViewAdapter.RealY - l_VObj.bmScreenTop)
                l_VisibleBitmapRect.Height = CLng(l_VObj.bmScreenHeight - l_VisibleBitmapRect.Y)
            Else
                l_VisibleBitmapRect.Y = 0
                l_VisibleBitmapRect.Height = CLng(l_VObj.bmScreenHeight - (l_VObj.bmScreenBottom - ViewAdapter.RealBottom))
            End If

            GetVObjViewVisibleBitmapArea = True

        End If
    End Function


#End Region

#Region "   Applying Actions with mini-preview"

    Public Sub ApplyActionWithMiniPreviewViaUserInterface(ByVal ActionType As MiniPreviewOnlyActionType)
        Dim Filter_DLG As DlgMiniPreviewOnlyAction1
        Dim l_RenderMode As RenderPreviewImageMode

        Filter_DLG = New DlgMiniPreviewOnlyAction1

        ' The render mode follows a fixed priority: a selected area wins over selected objects,
        ' which win over the entire image.
        If SelectedArea = True Then
            l_RenderMode = RenderPreviewImageMode.ModeSelectedArea
        ElseIf SelectedObjectsCount > 0 Then
            l_RenderMode = RenderPreviewImageMode.ModeSelectedLayers
        Else
            l_RenderMode = RenderPreviewImageMode.ModeEntireImage
        End If

        ' The dialog receives this control together with the chosen mode and carries out the
        ' action.
        Filter_DLG.ExecuteAction(Me, ActionType, l_RenderMode)
        Filter_DLG = Nothing
    End Sub

#End Region
End Class
