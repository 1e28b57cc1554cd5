' Builds a new selection area from a magic-wand click in the image control. MagicWand_SelectArea
' reads the tolerance, match mode, method, blur, anti-alias, feather and contour settings from the
' action command. It then chooses between sampling a single layer and sampling a render of the
' whole frame, and runs one of three mask routines of BelviVex.ClassBitmapFunctions1 to fill a
' 24-bit mask. The mask is trimmed to its bounding rectangle and wrapped as a custom-image style
' inside a new Cls2010VectorialObject. That object is positioned in picture coordinates and handed
' to AddAreaToSelectedAreas with the action's select mode. When history is requested, a history
' entry is recorded before the change, and a second entry carrying the action command is recorded
' after it.
Option Strict On
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports System.ComponentModel.Design
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.Security
Imports System.Security.Cryptography
Imports TelviNix.MdlMain
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms


Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "SELECTED AREAS AREAS VARIABLES"

    '*********************************************************************************
    'MAIN MAG WAND SELECTION FUCTIONS
    '*********************************************************************************
    Public Sub MagicWand_SelectArea(ByRef l_ActionCommand As ClsMagicWandSelectAreaAction, Optional ByVal AddSelectActionToHistory As Boolean = True)

        '*********************************************************************************
        'LAYER HIT, SEARCH FOR ALL SELECTION SETTINGS IN ACTION COMMAND
        'AND ACTIVE ZOOM AND START V SELECTION MODIFICATIONS
        'CONTAINED OBJECTS
        '*********************************************************************************

        Dim l_AuxVectorialObjectRef As Cls2010VectorialObject
        ' The layer's picture and mask buffers, filled by the Get_PicBfr_Pointer and
        ' Get_MskBfr_Pointer calls and passed to the wand routines as source image and mask.
        Dim l_ColorMaskBitmapImage As Bitmap
        Dim l_RawSourceBitmapImage As Bitmap
        Dim l_Color As Color
        Dim l_BlurBackColor As Color
        Dim l_MagiWandMatchMode As CtlPPPImager.MagiWandMatchMode
        Dim l_WandColorTolerance As Integer
        Dim l_WandCloseHolesTreshHold As Integer
        Dim l_WandSelectAreaBy As MagicWandSelectAreaMode
        Dim l_WandSelectMethod As MagicWandSelectAreaMethod
        Dim l_WandAntiAlias As Integer
        Dim l_WandFeatherLevel As Integer
        Dim l_WandSharpFeather As Long
        Dim l_WandSelectContourOnly As Boolean
        ' Set whenever the layer path cannot or should not run; the whole-picture block below then
        ' samples a render of the frame instead of one layer.
        Dim l_SelectInWholePicture As Boolean = False

        ' Called first, with the same history flag, so the history entry added next is taken after
        ' this flattening has run.
        FlatSelectionAreaGroup(AddSelectActionToHistory)

        If AddSelectActionToHistory = True Then
            ' Records the selection state before the wand changes it; a matching entry with the
            ' action command is added at the end, and both happen only when
            ' AddSelectActionToHistory is True.
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
        End If

        ' All wand settings are copied once from the action command's MagicWand_Properties, so the
        ' rest of the method reads only these locals.
        l_MagiWandMatchMode = l_ActionCommand.MagicWand_Properties.WandMatchMode
        l_WandColorTolerance = l_ActionCommand.MagicWand_Properties.WandTolerance
        l_WandCloseHolesTreshHold = l_ActionCommand.MagicWand_Properties.WandCloseHolesTreshHold
        l_WandSelectAreaBy = l_ActionCommand.MagicWand_Properties.WandSelectAreaBy
        l_WandSelectMethod = l_ActionCommand.MagicWand_Properties.WandSelectMethod
        l_WandAntiAlias = l_ActionCommand.MagicWand_Properties.WandAntiAlias
        l_WandFeatherLevel = l_ActionCommand.MagicWand_Properties.WandFeatherLevel
        l_WandSharpFeather = l_ActionCommand.MagicWand_Properties.WandSharpFeather
        l_WandSelectContourOnly = l_ActionCommand.MagicWand_Properties.WandSelectContourOnly

        Dim l_ForceToMergeAllLayersWhenGetColor As Boolean
        Dim l_WandSelectMode As SelectAreaMode


        ' W_SelMode decides both the fill colour of the new area and how AddAreaToSelectedAreas
        ' combines it with the current selection.
        l_WandSelectMode = l_ActionCommand.W_SelMode

        Dim l_RealActionHotX As Long
        Dim l_RealActionHotY As Long

        ' The hit point in real picture coordinates; the layer path converts it to layer-local
        ' pixels, while the whole-picture path uses it directly as a pixel position in the
        ' rendered frame.
        l_RealActionHotX = l_ActionCommand.WHit_RealX
        l_RealActionHotY = l_ActionCommand.WHit_RealY


        Dim l_HG As ClsHourGlass
        l_HG = New ClsHourGlass()

        ' Stays False unless the mode is ByActiveOrSelectedLayers and either more than one object
        ' is selected or that mode falls back to the whole picture; it is passed to
        ' RenderImageIntoBitmap.
        l_ForceToMergeAllLayersWhenGetColor = False

        Dim l_StyleCustom As Cls2010Styles

        ' Solid-colour style passed as the first style of every new area: opaque black when
        ' subtracting from the current selection, opaque white for every other select mode.
        l_StyleCustom = New Cls2010Styles(True)
        l_StyleCustom.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor

        If l_WandSelectMode = SelectAreaMode.SubFromCurrentSelection Then
            l_StyleCustom.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
        Else
            l_StyleCustom.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End If
        '**********************************************************************************
        'MAGIC WAND ABOUT SELECTED O VISIBLE OBJECTS
        '**********************************************************************************
        Select Case l_WandSelectAreaBy

            '**********************************************************************************
            'MAG WAND SELECT ABOUT UNIQUE VECTORIAL OBJECT
            '**********************************************************************************
            Case MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers, MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer

                ' In both lookups below only an index above zero counts as a hit; anything else
                ' leaves l_AuxVectorialObjectRef as Nothing, which sends the click to the
                ' whole-picture path.
                Dim l_ObjectHitIndex As Long

                If l_WandSelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer Then
                    ' Auto-detect takes the first visible object under the point whether or not it
                    ' is selected, and makes it the active object only when nothing is selected at
                    ' all.
                    l_ObjectHitIndex = GetFirstVisibleObjectIndex_ViaRealCoards(l_RealActionHotX, l_RealActionHotY, True)

                    If l_ObjectHitIndex > 0 Then
                        l_AuxVectorialObjectRef = PPPImgActiveFrame.GetLayerRef(l_ObjectHitIndex)
                        If SelectedObjectsCount = 0 Then
                            Me.SetActiveObject(l_AuxVectorialObjectRef, True, True)
                        End If
                    End If
                Else
                    ' With two or more selected objects no single layer is sampled: the reference
                    ' stays Nothing, so the whole-picture path runs with layer merging forced on.
                    If SelectedObjectsCount > 1 And l_WandSelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                        l_ForceToMergeAllLayersWhenGetColor = True
                    Else
                        ' With one or no selected object, a selected object under the point is
                        ' looked for first, and the active object is used as a fallback only if
                        ' the point lies over it.
                        l_ObjectHitIndex = GetSelectedObjectIndex_ViaRealCoards(l_RealActionHotX, l_RealActionHotY, False)

                        If l_ObjectHitIndex > 0 Then
                            l_AuxVectorialObjectRef = CType(PPPSelectedObjectsClc.Item(l_ObjectHitIndex), Cls2010VectorialObject)
                        Else
                            If GetIfPointIsOverActiveObject_ViaRealCoards(l_RealActionHotX, l_RealActionHotY, False) Then
                                l_AuxVectorialObjectRef = Me.ActiveVObjRef
                            End If
                        End If
                    End If 'If SelectedObjectsCount > 1 And l_WandSelectAreaBy
                End If

                'MagicWand select for this layer if needed
                If l_AuxVectorialObjectRef IsNot Nothing Then

                    ' In ByActiveOrSelectedLayers mode a layer that is neither selected nor active
                    ' is not sampled on its own, and the whole picture is used instead;
                    ' auto-detected layers skip this test.
                    If l_WandSelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers AndAlso (l_AuxVectorialObjectRef.Selected = False And l_AuxVectorialObjectRef IsNot Me.ActiveVObjRef) Then
                        l_SelectInWholePicture = True
                    Else

                        ' Any exception in the layer path is shown in a message box and the method
                        ' carries on, so the closing history entry is still added.
                        Try

                            ' The seed colour is read from this layer at the real hit point, not
                            ' from the merged picture.
                            l_Color = Me.GetRealPointColor(l_AuxVectorialObjectRef, l_RealActionHotX, l_RealActionHotY)

                            l_AuxVectorialObjectRef.Get_PicBfr_Pointer(l_RawSourceBitmapImage)
                            l_AuxVectorialObjectRef.Get_MskBfr_Pointer(l_ColorMaskBitmapImage)

                            Dim OUT_MagicWandSelectRGBLumMask As Bitmap
                            ' The output mask is sized to the whole layer buffer; the wand
                            ' routines write into it and the later bound detection trims it.
                            OUT_MagicWandSelectRGBLumMask = New Bitmap(l_RawSourceBitmapImage.Width, l_RawSourceBitmapImage.Height, Imaging.PixelFormat.Format24bppRgb)

                            Dim l_SourceLumCorrected As Integer
                            Dim l_SourceHueCorrected As Integer

                            Dim l_WandAreasBrightLevel As Integer
                            Dim l_WandAreasRLevel As Integer
                            Dim l_WandAreasGLevel As Integer
                            Dim l_WandAreasBLevel As Integer
                            Dim l_WandAreasHSLHueLevel As Integer
                            Dim l_WandAreasHSL As Integer

                            ' Weighted brightness of the seed colour; the three weights sum to
                            ' 1.0, so the result stays within 0 to 255. For R=100, G=200, B=50:
                            ' 17.6 + 162.6 + 0.55 = 180.75, which CInt rounds to 181.
                            l_SourceLumCorrected = CInt(0.011 * l_Color.B + 0.813 * l_Color.G + 0.176 * l_Color.R)

                            ' Every tolerance starts at zero, and only those belonging to the
                            ' chosen match mode receive l_WandColorTolerance; the seed hue stays
                            ' -999 unless hue mode computes it.
                            l_WandAreasBrightLevel = 0
                            l_WandAreasRLevel = 0
                            l_WandAreasGLevel = 0
                            l_WandAreasBLevel = 0
                            l_WandAreasHSL = 0
                            l_WandAreasHSLHueLevel = 0
                            l_SourceHueCorrected = -999

                            Select Case l_MagiWandMatchMode
                                Case MagiWandMatchMode.Mode_MatchBrightness

                                    l_WandAreasBrightLevel = l_WandColorTolerance

                                Case MagiWandMatchMode.Mode_MatchRGB

                                    ' RGB mode also fills l_WandAreasHSL, the only tolerance the
                                    ' super wand takes, so the super wand receives a nonzero
                                    ' tolerance only in this mode.
                                    l_WandAreasRLevel = l_WandColorTolerance
                                    l_WandAreasGLevel = l_WandColorTolerance
                                    l_WandAreasBLevel = l_WandColorTolerance

                                    l_WandAreasHSL = l_WandColorTolerance


                                Case MagiWandMatchMode.Mode_MatchHue

                                    l_WandAreasHSLHueLevel = l_WandColorTolerance

                                    Dim l_SrcH As Double
                                    Dim l_SrcS As Double
                                    Dim l_SrcL As Double

                                    ' l_SrcH enters GetPointHSL preset to -999 and is read back
                                    ' after the call as the seed hue; CInt then rounds it, so
                                    ' 212.6 becomes 213.
                                    l_SrcH = l_SourceHueCorrected
                                    l_SrcS = 0
                                    l_SrcL = 0

                                    GetPointHSL(l_Color.R, _
                                                l_Color.G, _
                                                l_Color.B, _
                                                l_SrcH, _
                                                l_SrcS, _
                                                l_SrcL, True)

                                    l_SourceHueCorrected = CInt(l_SrcH)

                            End Select

                            Dim AuxAbsArrePosX As Long
                            Dim AuxAbsArrePosY As Long

                            ' Converts the hit point to layer-local pixels: with the hit at X 250
                            ' and the layer's left edge at 200, the seed column is 50.
                            AuxAbsArrePosX = l_RealActionHotX - l_AuxVectorialObjectRef.bmScreenLeft
                            AuxAbsArrePosY = l_RealActionHotY - l_AuxVectorialObjectRef.bmScreenTop


                            ' A seed outside the layer's screen rectangle produces no mask and no
                            ' area; the check uses bmScreenWidth and bmScreenHeight rather than
                            ' the bitmap size.
                            If (AuxAbsArrePosX >= 0 And AuxAbsArrePosY >= 0 And _
                                AuxAbsArrePosX < l_AuxVectorialObjectRef.bmScreenWidth And AuxAbsArrePosY < l_AuxVectorialObjectRef.bmScreenHeight) Then


                                ' One helper instance serves the wand call, the contour pass and
                                ' the bound detection below.
                                Dim LocalMagicWand As New BelviVex.ClassBitmapFunctions1

                                '****************************************************************
                                'NOW BLUR (IF OPTION IS ACTIVE)
                                '****************************************************************
                                If l_WandCloseHolesTreshHold > 0 Then
                                    ' The close-holes threshold is the blur radius, and the source
                                    ' is blurred before the wand runs, so the wand compares
                                    ' smoothed colours instead of the raw pixels.
                                    MdlBitmapFunctions.BlurNormalFast(l_RawSourceBitmapImage, l_WandCloseHolesTreshHold, l_BlurBackColor, MdlBitmapFunctions.ChannelMask.All_Channels)
                                End If
                                '-----------------------------------------------------------------------------------------------------

                                Select Case l_WandSelectMethod
                                    Case MagicWandSelectAreaMethod.SelectArea_MethodNormal

                                        ' The normal and all-pixels methods take the same
                                        ' arguments: seed position, seed brightness and its
                                        ' tolerance, seed R, G, B and their tolerances, then seed
                                        ' hue and hue tolerance. CShort throws an
                                        ' OverflowException for values above 32767, which in this
                                        ' path ends in the message box.
                                        LocalMagicWand.MagicWandSelectBrightnessLMask( _
                                                OUT_MagicWandSelectRGBLumMask, _
                                                l_RawSourceBitmapImage, _
                                                l_ColorMaskBitmapImage, _
                                                CShort(AuxAbsArrePosX), _
                                                CShort(AuxAbsArrePosY), _
                                                CShort(l_SourceLumCorrected), _
                                                CShort(l_WandAreasBrightLevel), _
                                                CShort(l_Color.R), _
                                                CShort(l_Color.G), _
                                                CShort(l_Color.B), _
                                                CShort(l_WandAreasRLevel), _
                                                CShort(l_WandAreasGLevel), _
                                                CShort(l_WandAreasBLevel), _
                                                CShort(l_SourceHueCorrected), _
                                                CShort(l_WandAreasHSLHueLevel), _
                                                0, _
                                                0)


                                    Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels

                                        LocalMagicWand.MagicWandSelectBrightnessLMaskAll( _
                                                OUT_MagicWandSelectRGBLumMask, _
                                                l_RawSourceBitmapImage, _
                                                l_ColorMaskBitmapImage, _
                                                CShort(AuxAbsArrePosX), _
                                                CShort(AuxAbsArrePosY), _
                                                CShort(l_SourceLumCorrected), _
                                                CShort(l_WandAreasBrightLevel), _
                                                CShort(l_Color.R), _
                                                CShort(l_Color.G), _
                                                CShort(l_Color.B), _
                                                CShort(l_WandAreasRLevel), _
                                                CShort(l_WandAreasGLevel), _
                                                CShort(l_WandAreasBLevel), _
                                                CShort(l_SourceHueCorrected), _
                                                CShort(l_WandAreasHSLHueLevel), _
                                                0, _
                                                0)


                                    Case MagicWandSelectAreaMethod.SelectArea_SuperWand


                                        ' The super wand takes only the seed position,
                                        ' l_WandAreasHSL as tolerance and the seed R, G and B; the
                                        ' brightness and hue settings never reach it.
                                        LocalMagicWand.MagicWandSelectBrightnessLMask_RelativeTol_RGB( _
                                                OUT_MagicWandSelectRGBLumMask, _
                                                l_RawSourceBitmapImage, _
                                                l_ColorMaskBitmapImage, _
                                                CShort(AuxAbsArrePosX), _
                                                CShort(AuxAbsArrePosY), _
                                                CShort(l_WandAreasHSL), _
                                                CShort(l_Color.R), _
                                                CShort(l_Color.G), _
                                                CShort(l_Color.B), _
                                                0, _
                                                0)

                                End Select

                                If l_WandCloseHolesTreshHold > 0 Then l_RawSourceBitmapImage.Dispose()

                                '****************************************************************
                                'CONTOUR ONLY IF NEEDED
                                '****************************************************************


                                If l_WandSelectContourOnly = True Then
                                    Dim AuxBitmapMask As Bitmap
                                    ' Contour mode works on a clone of the mask with a one-pixel
                                    ' black frame drawn along its outer edge; the rerun below is
                                    ' seeded at (0,0), which lies on that frame.
                                    AuxBitmapMask = CType(OUT_MagicWandSelectRGBLumMask.Clone, Bitmap)
                                    Dim tGr As Graphics

                                    tGr = Graphics.FromImage(AuxBitmapMask)
                                    tGr.DrawRectangle(Pens.Black, 0, 0, AuxBitmapMask.Width - 1, AuxBitmapMask.Height - 1)
                                    tGr.Dispose()
                                    ' The output is cleared, refilled by the normal wand over the
                                    ' framed clone with every colour and tolerance at zero and the
                                    ' seed at the top-left corner, and then inverted by
                                    ' NegativeBitmap.
                                    LocalMagicWand.ClearBitmap(OUT_MagicWandSelectRGBLumMask)
                                    LocalMagicWand.MagicWandSelectBrightnessLMask(OUT_MagicWandSelectRGBLumMask, _
                                                                                  AuxBitmapMask, l_ColorMaskBitmapImage, _
                                                                                  0, 0, 0, 0, 0, _
                                                                                  0, 0, 0, 0, 0, _
                                                                                  0, 0, 0, 0)
                                    AuxBitmapMask.Dispose()
                                    AuxBitmapMask = Nothing

                                    LocalMagicWand.NegativeBitmap(OUT_MagicWandSelectRGBLumMask)
                                End If

                                Dim l_SelectionRect As Rectangle
                                ' Bounding rectangle of the mask's content; a zero width or height
                                ' means nothing was selected, and no area is added.
                                l_SelectionRect = LocalMagicWand.SelectionRectBoundDetect(OUT_MagicWandSelectRGBLumMask)

                                If (l_SelectionRect.Width > 0 And l_SelectionRect.Height > 0) Then
                                    Dim l_FullMask As Bitmap = OUT_MagicWandSelectRGBLumMask
                                    ' Crops the mask to that rectangle and disposes the full-size
                                    ' mask, so the new area covers only the selected region: an
                                    ' 800x600 mask with content at (20, 30, 100, 50) becomes a
                                    ' 100x50 bitmap.
                                    OUT_MagicWandSelectRGBLumMask = l_FullMask.Clone(l_SelectionRect, l_FullMask.PixelFormat)
                                    l_FullMask.Dispose()

                                    ' The cropped mask becomes a custom-image style with Clamp
                                    ' wrap, so the image is not tiled beyond its edges.
                                    Dim Aux_PosStyle1 As Cls2010Styles
                                    Aux_PosStyle1 = New Cls2010Styles(True)
                                    Aux_PosStyle1.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                                    Aux_PosStyle1.StyleCustomImage = OUT_MagicWandSelectRGBLumMask
                                    Aux_PosStyle1.StyleCustomImageWrapMode = WrapMode.Clamp

                                    Dim l_AuxSelectVectAreaRef As Cls2010VectorialObject
                                    l_AuxSelectVectAreaRef = New Cls2010VectorialObject
                                    ' The new area is sized to the cropped mask, and its
                                    ' anti-alias, feather level and sharp feather come straight
                                    ' from the wand settings.
                                    l_AuxSelectVectAreaRef.CreateVecBitmap(l_StyleCustom, Aux_PosStyle1, OUT_MagicWandSelectRGBLumMask.Width, _
                                                                           OUT_MagicWandSelectRGBLumMask.Height, l_WandAntiAlias, l_WandFeatherLevel, l_WandSharpFeather)


                                    ' Places the area in picture coordinates as layer left minus
                                    ' the area's security border plus the crop offset, so 200 - 3
                                    ' + 20 gives 217; the top edge follows the same rule.
                                    l_AuxSelectVectAreaRef.bmScreenLeft = (l_AuxVectorialObjectRef.bmScreenLeft - _
                                                                           l_AuxSelectVectAreaRef.TotalSurfaceSecurityBorder + _
                                                                           l_SelectionRect.X)

                                    l_AuxSelectVectAreaRef.bmScreenTop = (l_AuxVectorialObjectRef.bmScreenTop - _
                                                                          l_AuxSelectVectAreaRef.TotalSurfaceSecurityBorder + _
                                                                          l_SelectionRect.Y)

                                    ' Adds the area with the action's select mode; both paths pass
                                    ' the three trailing flags the same way.
                                    AddAreaToSelectedAreas(l_AuxSelectVectAreaRef, l_WandSelectMode, False, False, True)
                                    Aux_PosStyle1 = Nothing

                                End If

                                LocalMagicWand = Nothing

                                OUT_MagicWandSelectRGBLumMask = Nothing

                            End If

                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                    End If

                Else
                    ' When no layer was found under the point, the whole picture is sampled
                    ' instead.
                    l_SelectInWholePicture = True
                End If

            Case MagicWandSelectAreaMode.SelectArea_WholePictureLayer

                ' Whole-picture mode never looks at individual layers and always samples the
                ' rendered frame.
                l_SelectInWholePicture = True

        End Select

        '**********************************************************************************
        'NOW BY ALL VECTORIAL OBJECTS
        '**********************************************************************************
        If l_SelectInWholePicture Then

            Dim SrcRawBitmap As Bitmap
            Dim SrcMaskBitmap As Bitmap

            ' For ByActiveOrSelectedLayers the fallback always renders with merging forced on; for
            ' the other modes the flag stays False.
            If l_WandSelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                l_ForceToMergeAllLayersWhenGetColor = True
            End If


            '**********************************************************************************
            'GET THE COLOR IN THE HIT POINT OF THE REAL PICTURE
            '**********************************************************************************

            Dim OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap As Bitmap
            ' The output mask covers the full real image size, so its pixel coordinates match the
            ' real hit point directly.
            OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap = New Bitmap(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, Imaging.PixelFormat.Format24bppRgb)

            ' Two renders of the full frame that differ only in the eighth argument, False for the
            ' picture in SrcRawBitmap and True for the mask in SrcMaskBitmap; both honour the
            ' merge flag.
            PPPImgActiveFrame.RenderImageIntoBitmap(SrcRawBitmap, CInt(0), CInt(0), PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, False, l_ForceToMergeAllLayersWhenGetColor)
            PPPImgActiveFrame.RenderImageIntoBitmap(SrcMaskBitmap, CInt(0), CInt(0), PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, True, l_ForceToMergeAllLayersWhenGetColor)

            ' The seed colour comes from the rendered picture; GetPixel throws
            ' ArgumentOutOfRangeException if the hit lies outside it, and this path has no Try
            ' block.
            l_Color = SrcRawBitmap.GetPixel(CInt(l_RealActionHotX), CInt(l_RealActionHotY))


            '----------------------------------------------------------------------------------------------------------

            Dim l_RealSourceLumCorrected As Integer
            Dim l_RealSourceHueCorrected As Integer

            Dim l_RealWandAreasBrightLevel As Integer
            Dim l_RealWandAreasRLevel As Integer
            Dim l_RealWandAreasGLevel As Integer
            Dim l_RealWandAreasBLevel As Integer
            Dim l_RealWandAreasHSLHueLevel As Integer
            Dim l_RealWandAreasHSL As Integer

            ' Same weighted brightness and tolerance setup as the layer path, now applied to the
            ' colour of the rendered picture.
            l_RealSourceLumCorrected = CInt(0.011 * l_Color.B + 0.813 * l_Color.G + 0.176 * l_Color.R)

            l_RealWandAreasBrightLevel = 0
            l_RealWandAreasRLevel = 0
            l_RealWandAreasGLevel = 0
            l_RealWandAreasBLevel = 0
            l_RealWandAreasHSLHueLevel = 0
            l_RealWandAreasHSL = 0
            l_RealSourceHueCorrected = -999

            Select Case l_MagiWandMatchMode

                Case MagiWandMatchMode.Mode_MatchBrightness

                    l_RealWandAreasBrightLevel = l_WandColorTolerance

                Case MagiWandMatchMode.Mode_MatchRGB

                    l_RealWandAreasRLevel = l_WandColorTolerance
                    l_RealWandAreasGLevel = l_WandColorTolerance
                    l_RealWandAreasBLevel = l_WandColorTolerance
                    l_RealWandAreasHSL = l_WandColorTolerance

                Case MagiWandMatchMode.Mode_MatchHue

                    l_RealWandAreasHSLHueLevel = l_WandColorTolerance

                    Dim l_SrcH As Double
                    Dim l_SrcS As Double
                    Dim l_SrcL As Double

                    l_SrcH = l_RealSourceHueCorrected
                    l_SrcS = 0
                    l_SrcL = 0

                    GetPointHSL(l_Color.R, _
                                l_Color.G, _
                                l_Color.B, _
                                l_SrcH, _
                                l_SrcS, _
                                l_SrcL, True)

                    l_RealSourceHueCorrected = CInt(l_SrcH)

            End Select

            ' New helper instance for this path, since the layer path's instance exists only
            ' inside its own block.
            Dim LocalMagicWand As New BelviVex.ClassBitmapFunctions1

            '****************************************************************
            'BLUR (IF OPTION IS ACTIVE)
            '****************************************************************

            If l_WandCloseHolesTreshHold > 0 Then
                ' When the close-holes threshold is above zero, the rendered picture is blurred
                ' before the wand runs.
                MdlBitmapFunctions.BlurNormalFast(SrcRawBitmap, l_WandCloseHolesTreshHold, l_BlurBackColor, MdlBitmapFunctions.ChannelMask.All_Channels)
            End If
            '-----------------------------------------------------------------------------------------------------

            Select Case l_WandSelectMethod
                Case MagicWandSelectAreaMethod.SelectArea_MethodNormal


                    ' The seed coordinates are the real hit point itself, because the rendered
                    ' frame starts at the picture origin; CShort throws for values above 32767.
                    LocalMagicWand.MagicWandSelectBrightnessLMask( _
                            OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap, _
                            SrcRawBitmap, _
                            SrcMaskBitmap, _
                            CShort(l_RealActionHotX), _
                            CShort(l_RealActionHotY), _
                            CShort(l_RealSourceLumCorrected), _
                            CShort(l_RealWandAreasBrightLevel), _
                            CShort(l_Color.R), _
                            CShort(l_Color.G), _
                            CShort(l_Color.B), _
                            CShort(l_RealWandAreasRLevel), _
                            CShort(l_RealWandAreasGLevel), _
                            CShort(l_RealWandAreasBLevel), _
                            CShort(l_RealSourceHueCorrected), _
                            CShort(l_RealWandAreasHSLHueLevel), _
                            0, _
                            0)


                Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                    LocalMagicWand.MagicWandSelectBrightnessLMaskAll( _
                            OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap, _
                            SrcRawBitmap, _
                            SrcMaskBitmap, _
                            CShort(l_RealActionHotX), _
                            CShort(l_RealActionHotY), _
                            CShort(l_RealSourceLumCorrected), _
                            CShort(l_RealWandAreasBrightLevel), _
                            CShort(l_Color.R), _
                            CShort(l_Color.G), _
                            CShort(l_Color.B), _
                            CShort(l_RealWandAreasRLevel), _
                            CShort(l_RealWandAreasGLevel), _
                            CShort(l_RealWandAreasBLevel), _
                            CShort(l_RealSourceHueCorrected), _
                            CShort(l_RealWandAreasHSLHueLevel), _
                            0, _
                            0)

                Case MagicWandSelectAreaMethod.SelectArea_SuperWand


                    ' As in the layer path, only l_RealWandAreasHSL and the seed colour reach the
                    ' super wand.
                    LocalMagicWand.MagicWandSelectBrightnessLMask_RelativeTol_RGB( _
                            OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap, _
                            SrcRawBitmap, _
                            SrcMaskBitmap, _
                            CShort(l_RealActionHotX), _
                            CShort(l_RealActionHotY), _
                            CShort(l_RealWandAreasHSL), _
                            CShort(l_Color.R), _
                            CShort(l_Color.G), _
                            CShort(l_Color.B), _
                            0, _
                            0)

            End Select

            ' The rendered picture is not needed once the mask exists; the rendered mask is kept
            ' because the contour pass still reads it.
            SrcRawBitmap.Dispose()
            SrcRawBitmap = Nothing

            '****************************************************************
            'CONTOUR ONLY IF NEEDED
            '****************************************************************


            If l_WandSelectContourOnly = True Then
                ' Same contour pass as in the layer path, using the rendered mask as the wand's
                ' mask input.
                Dim AuxBitmapMask As Bitmap
                AuxBitmapMask = CType(OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap.Clone, Bitmap)
                Dim tGr As Graphics

                tGr = Graphics.FromImage(AuxBitmapMask)
                tGr.DrawRectangle(Pens.Black, 0, 0, AuxBitmapMask.Width - 1, AuxBitmapMask.Height - 1)
                tGr.Dispose()
                LocalMagicWand.ClearBitmap(OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap)
                LocalMagicWand.MagicWandSelectBrightnessLMask(OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap, _
                                                              AuxBitmapMask, SrcMaskBitmap, _
                                                              0, 0, 0, 0, 0, _
                                                              0, 0, 0, 0, 0, _
                                                              0, 0, 0, 0)
                AuxBitmapMask.Dispose()
                AuxBitmapMask = Nothing

                LocalMagicWand.NegativeBitmap(OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap)
            End If

            ' Disposed only after the contour pass, which is its last user.
            If SrcMaskBitmap IsNot Nothing Then SrcMaskBitmap.Dispose()
            SrcMaskBitmap = Nothing

            Dim l_SelectionRect1 As Rectangle
            l_SelectionRect1 = LocalMagicWand.SelectionRectBoundDetect(OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap)

            ' An empty bound disposes the full-size mask and adds no area.
            If (l_SelectionRect1.Width > 0 And l_SelectionRect1.Height > 0) Then
                Dim l_FullMask1 As Bitmap = OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap
                ' Crops the full-frame mask to the bound and disposes the uncropped one.
                OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap = l_FullMask1.Clone(l_SelectionRect1, l_FullMask1.PixelFormat)
                l_FullMask1.Dispose()

                Dim l_StylepnlCopyFromActiveAlayerd1 As Cls2010Styles
                l_StylepnlCopyFromActiveAlayerd1 = New Cls2010Styles(True)

                l_StylepnlCopyFromActiveAlayerd1.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                l_StylepnlCopyFromActiveAlayerd1.StyleCustomImage = OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap
                l_StylepnlCopyFromActiveAlayerd1.StyleCustomImageWrapMode = WrapMode.Clamp

                Dim PosVectSelectArea1 As Cls2010VectorialObject
                PosVectSelectArea1 = New Cls2010VectorialObject
                ' Built the same way as the layer area, with the same solid style and wand
                ' settings.
                PosVectSelectArea1.CreateVecBitmap(l_StyleCustom, _
                                                   l_StylepnlCopyFromActiveAlayerd1, _
                                                   OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap.Width, OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap.Height, _
                                                   l_WandAntiAlias, l_WandFeatherLevel, l_WandSharpFeather)
                '------------------------------------------------------------------------------------------------

                PosVectSelectArea1.bmScreenLeft = 0 - PosVectSelectArea1.TotalSurfaceSecurityBorder + l_SelectionRect1.X
                ' The rendered frame sits at picture origin 0, so only the security border and the
                ' crop offset place the area: a crop at X 40 with a border of 3 gives a left edge
                ' of 37.
                PosVectSelectArea1.bmScreenTop = 0 - PosVectSelectArea1.TotalSurfaceSecurityBorder + l_SelectionRect1.Y

                AddAreaToSelectedAreas(PosVectSelectArea1, l_WandSelectMode, False, False, True)

                l_StylepnlCopyFromActiveAlayerd1 = Nothing


            Else
                OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap.Dispose()
            End If

            LocalMagicWand = Nothing

            OUT_RealMagicWand_SelectBrightnessRGBMask_Bitmap = Nothing

        End If

        If AddSelectActionToHistory = True Then
            ' Second history entry, recorded after the area has been added, and carrying the
            ' action command itself.
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)
        End If

    End Sub

#End Region

End Class
