' Applies vector effects to drawing objects in the imager control: 3D depth, outline, inline,
' paint and inner glow. Each private Excute routine writes one effect's settings into the object's
' VObjEffects, using either a copied style or a plain color. It then re-renders the object's inner
' buffers and can repaint the area the object covered before and after the change. The public
' per-object overloads forward to these routines. The selection-wide overloads write a history
' entry before and after the change, apply the effect to each selected object with its own repaint
' turned off, and then repaint the combined area once. When nothing is selected, they apply the
' effect to the active object instead, which repaints itself.
Imports System.Runtime.InteropServices
Imports Telerik.WinControls.UI.RadSplitContainer
Imports Telerik.WinControls.UI.RadSplitButtonElement
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.Themes
Imports System.Drawing
Imports System.Windows.Forms
Imports Telerik.WinControls.Primitives
Imports GongSolutions.Shell
Imports System.text

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Enhancements"
#Region "3D Depth"
    ''' <summary>
    ''' Applies 3D depth to each selected object, or to the active object when ObjectSelected is
    ''' False. The whole change sits between two history entries labelled "3D Effect", because
    ''' Replace turns "~ Effect" into "3D Effect". The default ResizeFactor evaluates to 100 - (2 *
    ''' 5) = 90. Passing AddEffectActionToHistory as False skips both entries.
    ''' </summary>
    Public Sub SetDepth3D(Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing, Optional ByVal DepthLevel As Integer = 10, Optional ByVal DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, Optional ByVal ResizeFactor As Single = 100 - (2 * 5), Optional ByVal DethSoften As Integer = 0, Optional ByVal DethSoftenGuassianFilter As Boolean = False, Optional AddEffectActionToHistory As Boolean = True)
        If AddEffectActionToHistory Then
            ' The B entry is written before any object changes and the A entry after all of them.
            ' Both are guarded by the same flag, so they are always written as a pair or not at
            ' all.
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "3D"), Nothing, False)
        End If
        If ObjectSelected Then
            Dim UpdatedTotalRect As Rectangle
            Dim I As Integer : Dim l_Vobj As Cls2010VectorialObject
            Dim gotarect As Boolean

            I = 0 : gotarect = False
            While GetNextSelectedObject(I, l_Vobj)
                ' Each selected object is updated with False in the last argument, while the
                ' active-object branch below passes True. The combined repaint after the loop
                ' redraws the whole affected area in one pass.
                Call SetDepth3D(l_Vobj, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, False)
                ' The first object's rect seeds the total, so it is never merged with the default
                ' empty Rectangle at (0,0). Each rect is read after its update, so it includes any
                ' growth the effect caused. If no selected object is returned, UpdatedTotalRect
                ' stays empty.
                If Not gotarect Then : gotarect = True : UpdatedTotalRect = l_Vobj.Get_bmScreenRect
                Else : UpdatedTotalRect = GetTotalRect(UpdatedTotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            ' Full-view mode redraws the entire view. Otherwise the shown image is replaced by a
            ' fresh copy of the buffer, and only the combined area is redrawn.
            If l_CommonActionsFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False)
            Else
                ' The shown image is disposed unless it is the PicImgV_Image_Buffer object itself.
                ' Disposing the buffer would destroy the source that every later clone is taken
                ' from.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                ' The control receives its own clone of the buffer, so the shown image and the
                ' buffer stay separate objects.
                PicImgV.Image = Nothing : PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                ' The combined rect is clipped by LimitAnyRealRectToViewRect before the partial
                ' refresh, so the refresh stays within the view.
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(UpdatedTotalRect), False)
            End If
        Else
            ' With no selection, only the active object is updated, with True in the last
            ' argument, and no combined repaint follows here.
            Call SetDepth3D(PPPImgActiveFrame_ActiveObject, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, True)
        End If
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "3D"), Nothing, False)
        End If
    End Sub

#End Region

#Region "OutLine"
    ''' <summary>
    ''' Turns the outline on for l_Vobj, copies every outline setting into its VObjEffects,
    ''' re-renders the object and can repaint it. OutlineLevel defaults to 2.5 * 2 = 5, and
    ''' OutlineOpacity defaults to 0&amp; / 100 = 0. HighQuality is a FilterQuality value stored as
    ''' Outline_Antialias, not a Boolean.
    ''' </summary>
    Private Sub ExcuteAddOutline(ByRef l_Vobj As Cls2010VectorialObject, Optional OutlineColor As Color = Nothing, Optional ByRef OutlineStyle As Cls2010Styles = Nothing, Optional OutlineLevel As Long = 2.5 * 2, Optional OutlineOpacity As Long = 0& / 100, Optional HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, Optional RefreshView As Boolean = True, _
    Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100, Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

        Dim UpdtRect As Rectangle
        Dim ExtRect As Rectangle
        ' The rect is captured before the change because the outline settings can alter the
        ' object's screen bounds. Repainting only the new rect could leave old pixels behind when
        ' the bounds shrink.
        UpdtRect = l_Vobj.Get_bmScreenRect

        With l_Vobj.VObjEffects
            .Outline_Enabled = True
            .Outline_Level = OutlineLevel
            .Outline_Opacity = OutlineOpacity
            .Outline_Antialias = HighQuality
            .Outline_EdgeFilterMode = l_EdgeFilterAlgorithm
            .Outline_BlendMode = Effect_BlendMode
            .Outline_Density = EffectDensity
            .Outline_CountorTens = CountorTens
            .Outline_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
            ' Curves are copied only when the flag is on and a set is supplied. If the flag is on
            ' but the set is Nothing, Outline_ContourCurvesSet keeps whatever it already held.
            If ContourCurvesSet_Enabled And Not CountourCurvesSet Is Nothing Then
                CountourCurvesSet.CloneTo(.Outline_ContourCurvesSet)
            End If
            ' A style takes precedence over a color. The effect gets a newly created Cls2010Styles
            ' holder filled by CloneStyleTo, not the caller's instance. The color is set to
            ' Color.FromArgb(0), which is fully transparent.
            If Not OutlineStyle Is Nothing Then
                .Outline_StyleHolder = Nothing
                .Outline_StyleHolder = New Cls2010Styles(False)
                Call OutlineStyle.CloneStyleTo(.Outline_StyleHolder)
                .Outline_Color = Color.FromArgb(0)
            Else
                ' Without a style, the holder is cleared, so no style from an earlier call stays
                ' attached to the outline.
                .Outline_StyleHolder = Nothing
                ' Comparing to Nothing tests against Color.Empty, and an unset color falls back to
                ' opaque ARGB (255, 128, 255, 255). Color.Transparent or Color.FromArgb(0) is not
                ' Empty, so either is stored as given.
                If OutlineColor = Nothing Then
                    .Outline_Color = Color.FromArgb(255, 128, 255, 255)
                Else
                    .Outline_Color = OutlineColor
                End If
            End If
        End With
        ' The buffers are rebuilt with the new settings before ExtRect is read, so the second rect
        ' reflects the effect's new extent.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)
        ExtRect = l_Vobj.Get_bmScreenRect
        ' The repaint covers both rects, combined by GetTotalRect with
        ' AdditionalFrameBorderToRefresh. Selection-wide callers pass RefreshView as False and
        ' repaint all objects together afterwards.
        If RefreshView Then Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(UpdtRect, ExtRect, AdditionalFrameBorderToRefresh), False)
    End Sub

    ''' <summary>
    ''' Color overload. It passes Nothing as the style, so ExcuteAddOutline takes the color branch.
    ''' </summary>
    Public Sub SetOutline(ByRef l_Vobj As Cls2010VectorialObject, ByVal OutlineColor As Color, Optional OutlineLevel As Long = 2.5 * 2, Optional OutlineOpacity As Long = 0& / 100, Optional HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, Optional RefreshView As Boolean = True, _
                          Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100, Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        Call ExcuteAddOutline(l_Vobj, OutlineColor, Nothing, OutlineLevel, OutlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub

    ''' <summary>
    ''' Style overload. It passes Nothing as the color. If OutlineStyle is also Nothing, any
    ''' previous style is cleared and the default color (255, 128, 255, 255) is used.
    ''' </summary>
    Public Sub SetOutline(ByRef l_Vobj As Cls2010VectorialObject, ByRef OutlineStyle As Cls2010Styles, Optional OutlineLevel As Long = 2.5 * 2, Optional OutlineOpacity As Long = 0& / 100, Optional HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, Optional RefreshView As Boolean = True, _
                          Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100, Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        Call ExcuteAddOutline(l_Vobj, Nothing, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub

    ''' <summary>
    ''' Selection-wide outline, following the same flow as SetDepth3D with history labelled "Outline
    ''' Effect". Only a style can be applied this way, and the per-object defaults for level (5) and
    ''' opacity (0) carry over unchanged.
    ''' </summary>
    Public Sub SetOutline(ByRef OutlineStyle As Cls2010Styles, Optional OutlineLevel As Long = 2.5 * 2, Optional OutlineOpacity As Long = 0& / 100, Optional HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, Optional AddEffectActionToHistory As Boolean = True, _
                          Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100, Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Outline"), Nothing, False)
        End If
        If ObjectSelected Then
            Dim UpdatedTotalRect As Rectangle
            Dim I As Integer : Dim l_Vobj As Cls2010VectorialObject
            Dim gotarect As Boolean

            I = 0 : gotarect = False
            While GetNextSelectedObject(I, l_Vobj)
                ' RefreshView is False here, so ExcuteAddOutline does not repaint each object; the
                ' combined rect below is redrawn once instead.
                Call SetOutline(l_Vobj, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, False, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
                If Not gotarect Then : gotarect = True : UpdatedTotalRect = l_Vobj.Get_bmScreenRect
                Else : UpdatedTotalRect = GetTotalRect(UpdatedTotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            If l_CommonActionsFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False)
            Else
                ' Same disposal rule as above: the shown image is released unless it is the buffer
                ' itself.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing : PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(UpdatedTotalRect), False)
            End If
        Else
            ' The active object is passed with RefreshView True, so ExcuteAddOutline repaints its
            ' own before-and-after area.
            Call SetOutline(PPPImgActiveFrame_ActiveObject, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, True, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
        End If
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Outline"), Nothing, False)
        End If
    End Sub

#End Region

#Region "Inline"
    ''' <summary>
    ''' Same sequence as ExcuteAddOutline, applied to the inline settings. There are no contour
    ''' curves or edge filter, and HighQuality here is a plain Boolean. The default InlineOpacity of
    ''' 50&amp; / 100 is 0.5, which round-half-to-even converts to the Long value 0. InlineLevel
    ''' defaults to 5.
    ''' </summary>
    Private Sub ExcuteAddInline(ByRef l_Vobj As Cls2010VectorialObject, Optional InlineColor As Color = Nothing, Optional ByRef InlineStyle As Cls2010Styles = Nothing, Optional InlineLevel As Long = 2.5 * 2, Optional InlineOpacity As Long = 50& / 100, Optional HighQuality As Boolean = False, Optional RefreshView As Boolean = True, _
                        Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Dim UpdtRect As Rectangle
        Dim ExtRect As Rectangle

        ' Captured before the change so the repaint also covers the old extent if the inline
        ' settings move the bounds.
        UpdtRect = l_Vobj.Get_bmScreenRect

        With l_Vobj.VObjEffects
            .Inline_Enabled = True
            .Inline_Level = InlineLevel
            .Inline_Opacity = InlineOpacity
            .Inline_HighQuality = HighQuality
            .Inline_BlendMode = Effect_BlendMode
            .Inline_Density = EffectDensity
            ' A supplied style gets its own new holder and a transparent color. Otherwise the
            ' holder is cleared and the color is taken from InlineColor, or from the default (255,
            ' 128, 255, 255) when InlineColor is Empty.
            If Not InlineStyle Is Nothing Then
                .Inline_StyleHolder = Nothing
                .Inline_StyleHolder = New Cls2010Styles(False)
                Call InlineStyle.CloneStyleTo(.Inline_StyleHolder)
                .Inline_Color = Color.FromArgb(0)
            Else
                .Inline_StyleHolder = Nothing
                If InlineColor = Nothing Then
                    .Inline_Color = Color.FromArgb(255, 128, 255, 255)
                Else
                    .Inline_Color = InlineColor
                End If
            End If
        End With
        ' Rendering must happen before ExtRect is read, for the same reason as in the outline
        ' routine.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)
        ExtRect = l_Vobj.Get_bmScreenRect
        If RefreshView Then Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(UpdtRect, ExtRect, AdditionalFrameBorderToRefresh), False)
    End Sub

    ''' <summary>
    ''' Color overload. Its default InlineOpacity of 25&amp; / 100 = 0.25 also converts to 0, the
    ''' same value the style overloads default to.
    ''' </summary>
    Public Sub SetInline(ByRef l_Vobj As Cls2010VectorialObject, ByVal InlineColor As Color, Optional InlineLevel As Long = 2.5 * 2, Optional InlineOpacity As Long = 25& / 100, Optional HighQuality As Boolean = False, Optional RefreshView As Boolean = True, _
                         Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Call ExcuteAddInline(l_Vobj, InlineColor, Nothing, InlineLevel, InlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub

    ''' <summary>
    ''' Style overload. A Nothing style falls through to the default inline color.
    ''' </summary>
    Public Sub SetInline(ByRef l_Vobj As Cls2010VectorialObject, ByRef InlineStyle As Cls2010Styles, Optional InlineLevel As Long = 2.5 * 2, Optional InlineOpacity As Long = 0& / 100, Optional HighQuality As Boolean = False, Optional RefreshView As Boolean = True, _
                         Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Call ExcuteAddInline(l_Vobj, Nothing, InlineStyle, InlineLevel, InlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub

    ''' <summary>
    ''' Selection-wide inline, with history labelled "Inline Effect". Each selected object goes
    ''' through the style overload with RefreshView False. The active object goes through it with
    ''' True.
    ''' </summary>
    Public Sub SetInline(ByRef InlineStyle As Cls2010Styles, Optional InlineLevel As Long = 2.5 * 2, Optional InlineOpacity As Long = 0& / 100, Optional HighQuality As Boolean = False, Optional AddEffectActionToHistory As Boolean = True, _
                         Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Inline"), Nothing, False)
        End If
        If ObjectSelected Then
            Dim UpdatedTotalRect As Rectangle
            Dim I As Integer : Dim l_Vobj As Cls2010VectorialObject
            Dim gotarect As Boolean

            I = 0 : gotarect = False
            While GetNextSelectedObject(I, l_Vobj)
                ' HighQuality is forwarded unchanged as a Boolean. Per-object repaint is off, and
                ' the loop gathers the combined rect instead.
                Call SetInline(l_Vobj, InlineStyle, InlineLevel, InlineOpacity, HighQuality, False, Effect_BlendMode, EffectDensity)
                If Not gotarect Then : gotarect = True : UpdatedTotalRect = l_Vobj.Get_bmScreenRect
                Else : UpdatedTotalRect = GetTotalRect(UpdatedTotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            If l_CommonActionsFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False)
            Else
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing : PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(UpdatedTotalRect), False)
            End If
        Else
            Call SetInline(PPPImgActiveFrame_ActiveObject, InlineStyle, InlineLevel, InlineOpacity, HighQuality, True, Effect_BlendMode, EffectDensity)
        End If
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Inline"), Nothing, False)
        End If
    End Sub

#End Region

#Region "Paint Object"
    ''' <summary>
    ''' Turns on the paint effect and stores its opacity, blend mode and density. No color is
    ''' involved. When PaintStyle is Nothing, the existing Paint_StyleHolder is left untouched,
    ''' unlike outline and inline, which clear theirs. So a call without a style keeps whatever
    ''' style was set earlier.
    ''' </summary>
    Private Sub ExcuteAddPaintObject(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef PaintStyle As Cls2010Styles = Nothing, Optional PaintOpacity As Long = 0& / 100, Optional RefreshView As Boolean = True, _
                                    Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)

        Dim UpdtRect As Rectangle
        Dim ExtRect As Rectangle

        ' The pre-change rect lets the repaint cover the old extent as well as the new one.
        UpdtRect = l_Vobj.Get_bmScreenRect

        With l_Vobj.VObjEffects
            .Paint_Enabled = True
            .Paint_Opacity = PaintOpacity
            .Paint_BlendMode = Effect_BlendMode
            .Paint_Density = EffectDensity
            If Not PaintStyle Is Nothing Then
                .Paint_StyleHolder = Nothing
                .Paint_StyleHolder = New Cls2010Styles(False)
                Call PaintStyle.CloneStyleTo(.Paint_StyleHolder)
            End If
        End With

        ' The buffers are rebuilt before the new rect is read, so the repaint uses the rendered
        ' size.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)

        ExtRect = l_Vobj.Get_bmScreenRect
        If RefreshView Then Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(UpdtRect, ExtRect, AdditionalFrameBorderToRefresh), False)
    End Sub

    ''' <summary>
    ''' Per-object entry point. It forwards directly to ExcuteAddPaintObject, so PaintStyle may be
    ''' Nothing here.
    ''' </summary>
    Public Sub SetPaint(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef PaintStyle As Cls2010Styles = Nothing, Optional PaintOpacity As Long = 0& / 100, Optional RefreshView As Boolean = True, _
                           Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Call ExcuteAddPaintObject(l_Vobj, PaintStyle, PaintOpacity, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub

    ''' <summary>
    ''' Selection-wide paint, with history labelled "Paint Object Effect". Each selected object is
    ''' painted with RefreshView False, and the active object with True.
    ''' </summary>
    Public Sub SetPaint(ByRef PaintStyle As Cls2010Styles, Optional PaintOpacity As Long = 0& / 100, Optional AddEffectActionToHistory As Boolean = True, _
                        Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Paint Object"), Nothing, False)
        End If
        If ObjectSelected Then
            Dim UpdatedTotalRect As Rectangle
            Dim I As Integer : Dim l_Vobj As Cls2010VectorialObject
            Dim gotarect As Boolean

            I = 0 : gotarect = False
            While GetNextSelectedObject(I, l_Vobj)
                Call SetPaint(l_Vobj, PaintStyle, PaintOpacity, False, Effect_BlendMode, EffectDensity)
                If Not gotarect Then : gotarect = True : UpdatedTotalRect = l_Vobj.Get_bmScreenRect
                Else : UpdatedTotalRect = GetTotalRect(UpdatedTotalRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            If l_CommonActionsFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False)
            Else
                ' The previous image is kept in OldViewImage and disposed only after the control
                ' already holds the new clone. The control therefore never shows a disposed image
                ' during the swap. The buffer itself is still never disposed.
                Dim OldViewImage As Image = PicImgV.Image
                PicImgV.Image = Nothing : PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                If OldViewImage IsNot Nothing AndAlso OldViewImage IsNot PicImgV_Image_Buffer Then OldViewImage.Dispose()
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(UpdatedTotalRect), False)
            End If
        Else
            ' With no selection, the active object repaints its own area through RefreshView True.
            Call SetPaint(PPPImgActiveFrame_ActiveObject, PaintStyle, PaintOpacity, True, Effect_BlendMode, EffectDensity)
        End If
        If AddEffectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Paint Object"), Nothing, False)
        End If
    End Sub

#End Region

#Region "InnerGlow"
    ''' <summary>
    ''' Turns on inner glow and stores every setting: level, light level, blur, opacity, quality,
    ''' direction, radius size, intensity, invert flag, blend mode and density. It then re-renders
    ''' the object and can repaint it, like the other effects. This routine's own defaults (blur 25,
    ''' opacity 30) are not used by the two SetInnerGlow overloads below. Those always pass their
    ''' own values (blur 5, opacity 20).
    ''' </summary>
    Private Sub ExcuteAddInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, Optional InnerGlowColor As Color = Nothing, Optional ByRef InnerGlowStyle As Cls2010Styles = Nothing, Optional InnerGlowLevel As Long = 5, Optional InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All,
                                   Optional DirectionRadiusSize As Double = -1, Optional InnerGlowBlur As Long = 25, Optional InnerGlowOpacity As Long = 30, Optional HighQuality As Boolean = False, Optional EffectIntensity As Integer = 50,
                                   Optional InvertInnerGlow As Boolean = False, Optional InnerLightLevel As Long = 50, Optional RefreshView As Boolean = True, Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Dim UpdtRect As Rectangle
        Dim ExtRect As Rectangle
        ' The rect is captured before any setting changes so the repaint covers the old extent.
        UpdtRect = l_Vobj.Get_bmScreenRect

        With l_Vobj.VObjEffects
            .InnerGlow_Enabled = True
            .InnerGlow_Level = InnerGlowLevel
            .InnerGlow_InnerLightLevel = InnerLightLevel
            .InnerGlow_Blur = InnerGlowBlur
            .InnerGlow_Opacity = InnerGlowOpacity
            .InnerGlow_HighQuality = HighQuality
            ' InnerGlowAngledDeg holds an Effects_Directions value, stored unchanged as
            ' InnerGlow_Direction. DirectionRadiusSize, -1 by default, is likewise stored without
            ' any check.
            .InnerGlow_Direction = InnerGlowAngledDeg
            .InnerGlow_DirectionRadiusSize = DirectionRadiusSize
            .InnerGlow_Intensity = EffectIntensity
            .InnerGlow_InvertGlow = InvertInnerGlow
            .InnerGlow_BlendMode = Effect_BlendMode
            .InnerGlow_Density = EffectDensity
            ' A style takes precedence over a color and gets its own new holder. Without a style,
            ' the holder is cleared and the color falls back to (255, 128, 255, 255) when
            ' InnerGlowColor is Empty.
            If Not InnerGlowStyle Is Nothing Then
                .InnerGlow_StyleHolder = Nothing
                .InnerGlow_StyleHolder = New Cls2010Styles(False)
                Call InnerGlowStyle.CloneStyleTo(.InnerGlow_StyleHolder)
                .InnerGlow_Color = Color.FromArgb(0)
            Else
                .InnerGlow_StyleHolder = Nothing
                If InnerGlowColor = Nothing Then
                    .InnerGlow_Color = Color.FromArgb(255, 128, 255, 255)
                Else
                    .InnerGlow_Color = InnerGlowColor
                End If
            End If
        End With
        ' Rendering comes before ExtRect is read, so the repaint includes any size change caused
        ' by the glow.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False)
        ExtRect = l_Vobj.Get_bmScreenRect
        If RefreshView Then Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(UpdtRect, ExtRect, AdditionalFrameBorderToRefresh), False)
    End Sub

    ''' <summary>
    ''' Color overload. It passes Nothing as the style and forwards every other argument unchanged.
    ''' </summary>
    Public Sub SetInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, ByVal InnerGlowColor As Color, Optional InnerGlowLevel As Long = 5, Optional InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All,
                            Optional DirectionRadiusSize As Double = -1, Optional InnerGlowBlur As Long = 5, Optional InnerGlowOpacity As Long = 20, Optional HighQuality As Boolean = False, Optional EffectIntensity As Integer = 50,
                            Optional InvertInnerGlow As Boolean = False, Optional InnerLightLevel As Long = 50, Optional RefreshView As Boolean = True, Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Call ExcuteAddInnerGlow(l_Vobj, InnerGlowColor, Nothing, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub

    ''' <summary>
    ''' Style overload. It passes Nothing as the color, so a Nothing style leads to the default
    ''' color.
    ''' </summary>
    Public Sub SetInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, ByRef InnerGlowStyle As Cls2010Styles, Optional InnerGlowLevel As Long = 5, Optional InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All,
                            Optional DirectionRadiusSize As Double = -1, Optional InnerGlowBlur As Long = 5, Optional InnerGlowOpacity As Long = 20, Optional HighQuality As Boolean = False, Optional EffectIntensity As Integer = 50,
                            Optional InvertInnerGlow As Boolean = False, Optional InnerLightLevel As Long = 50, Optional RefreshView As Boolean = True, Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100)
        Call ExcuteAddInnerGlow(l_Vobj, Nothing, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub

#End Region

#End Region

End Class
