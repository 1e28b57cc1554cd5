' Holds every setting for a group of image effects on one object (shadow, inner shadow, glow,
' inner glow, outline, inline, bevel, perspective, depth, emboss, paint and a curves set) as
' public fields, plus perspective transform buffers and an ordered render sequence. Each effect
' group keeps its own style holder, levels, blend mode, density and, for most groups, a contour
' curve set. The constructor calls ResetAllEffects. That method first runs ResetGeoEffects1, which
' gives every group fixed defaults and new style and curve objects. It then rebuilds the render
' sequence from a comma-separated string and can raise UpdateRelatedCtlObjEffectsPanel. Dispose
' releases each style holder and the transform buffers once, guarded by disposedValue.
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Partial Public Class Cls2010VObjEffects
    Implements IDisposable
    ''' <summary>
    ''' Set to True at the end of every Dispose(Boolean) call. After the first call the guarded
    ''' block is skipped, so holders and buffers are not released twice.
    ''' </summary>
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Everything inside runs only on the first call. The disposing argument is not read, so
        ' the same objects are released whatever value is passed.
        If Not Me.disposedValue Then
            ' Free other state (managed objects).
            If Not Shadow_StyleHolder Is Nothing Then
                Shadow_StyleHolder.Dispose()
                Shadow_StyleHolder = Nothing
            End If

            If Not InnerShadow_StyleHolder Is Nothing Then
                InnerShadow_StyleHolder.Dispose()
                InnerShadow_StyleHolder = Nothing
            End If

            If Not Glow_StyleHolder Is Nothing Then
                Glow_StyleHolder.Dispose()
                Glow_StyleHolder = Nothing
            End If

            If Not InnerGlow_StyleHolder Is Nothing Then
                InnerGlow_StyleHolder.Dispose()
                InnerGlow_StyleHolder = Nothing
            End If

            If Not Outline_StyleHolder Is Nothing Then
                Outline_StyleHolder.Dispose()
                Outline_StyleHolder = Nothing
            End If

            If Not Inline_StyleHolder Is Nothing Then
                Inline_StyleHolder.Dispose()
                Inline_StyleHolder = Nothing
            End If

            ' The two bevel styles, the emboss overlay, paint, depth gradient and transform
            ' background holders follow the same dispose-then-clear pattern as the effect holders
            ' above.
            If Not d3D_BevelBackStyle Is Nothing Then
                d3D_BevelBackStyle.Dispose()
                d3D_BevelBackStyle = Nothing
            End If

            If Not d3D_BevelForeStyle Is Nothing Then
                d3D_BevelForeStyle.Dispose()
                d3D_BevelForeStyle = Nothing
            End If

            If Not Emboss_EmbossOverlayStyle Is Nothing Then
                Emboss_EmbossOverlayStyle.Dispose()
                Emboss_EmbossOverlayStyle = Nothing
            End If

            If Not Paint_StyleHolder Is Nothing Then
                Paint_StyleHolder.Dispose()
                Paint_StyleHolder = Nothing
            End If

            If Not DeepD3_Depth3DColorsGrd Is Nothing Then
                DeepD3_Depth3DColorsGrd.Dispose()
                DeepD3_Depth3DColorsGrd = Nothing
            End If

            If Not TransforomObjectBGStyle Is Nothing Then
                TransforomObjectBGStyle.Dispose()
                TransforomObjectBGStyle = Nothing
            End If

            ' The transform buffers are released last, through the same helper that
            ' ResetGeoEffects1 calls before it rebuilds state.
            Clear_TransformMatrix_Memory()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance, because the call above has
        ' already done the cleanup.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Raised at the end of ResetAllEffects when RaiseRelatedEvents is True. By then all fields and
    ''' the render sequence are reset, so a handler reads the final values.
    ''' </summary>
    Public Event UpdateRelatedCtlObjEffectsPanel As UpdateRelatedCtlObjEffectsPanelEventHandler
    Public Event UpdateRelatedCtlEditCurvesSet As UpdateRelatedCtlEditCurvesSetEventHandler
    Public Parent_ObjAngleDeg As Double

    ''' <summary>
    ''' Private backing flag. ResetGeoEffects1 sets Shadow_Enabled instead of writing this field
    ''' directly, and the other effect groups follow the same pattern.
    ''' </summary>
    Private l_Shadow_Enabled As Boolean
    ''' <summary>
    ''' The shadow fill comes from this style. ResetGeoEffects1 gives it solid opaque black and
    ''' leaves Shadow_Color as Color.Empty.
    ''' </summary>
    Public Shadow_StyleHolder As Cls2010Styles
    Public Shadow_Color As System.Drawing.Color
    Public Shadow_OffsetX As Long
    Public Shadow_OffsetY As Long
    Public Shadow_Level As Long
    Public Shadow_Blur As Long
    Public Shadow_Opacity As Long
    Public Shadow_HighQuality As Boolean
    Public Shadow_BlendMode As VObj_BlendMode
    Public Shadow_Density As Integer
    ''' <summary>
    ''' The flag below decides whether this contour set is used. Reset sets it to True with an
    ''' identity curve, so enabling it alone changes nothing.
    ''' </summary>
    Public Shadow_ContourCurvesSet As ClsPPPCurvesSet
    Public Shadow_ContourCurvesSet_Enabled As Boolean

    Private l_InnerShadow_Enabled As Boolean
    Public InnerShadow_StyleHolder As Cls2010Styles
    Public InnerShadow_Color As System.Drawing.Color
    Public InnerShadow_Level As Long
    Public InnerShadow_Opacity As Long
    Public InnerShadow_Blur As Long
    Public InnerShadow_Intensity As Long
    Public InnerShadow_Direction As Effects_Directions
    Public InnerShadow_HighQuality As Boolean
    Public InnerShadow_BlendMode As VObj_BlendMode
    Public InnerShadow_Density As Integer

    Public InnerShadow_ContourCurvesSet As ClsPPPCurvesSet
    Public InnerShadow_ContourCurvesSet_Enabled As Boolean

    Private l_Glow_Enabled As Boolean
    Public Glow_StyleHolder As Cls2010Styles
    Public Glow_Color As System.Drawing.Color
    Public Glow_Level As Long
    Public Glow_Opacity As Long
    Public Glow_Blur As Long
    Public Glow_Intensity As Long
    Public Glow_Direction As Effects_Directions
    Public Glow_DirectionRadiusSize As Double
    Public Glow_InvertGlow As Long
    Public Glow_InvertGlowTH As Long
    ''' <summary>
    ''' This initializer matches the value ResetGeoEffects1 assigns, so a new instance keeps
    ''' LowestQuality.
    ''' </summary>
    Public Glow_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Glow_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Glow_BlendMode As VObj_BlendMode
    Public Glow_Density As Integer
    Public Glow_CountorTens As Integer
    Public Glow_ContourCurvesSet As ClsPPPCurvesSet
    Public Glow_ContourCurvesSet_Enabled As Boolean
    
    Private l_InnerGlow_Enabled As Boolean
    Public InnerGlow_StyleHolder As Cls2010Styles
    Public InnerGlow_Color As System.Drawing.Color
    Public InnerGlow_Level As Long
    Public InnerGlow_InnerLightLevel As Long
    Public InnerGlow_Opacity As Long
    Public InnerGlow_Blur As Long
    Public InnerGlow_Intensity As Long
    Public InnerGlow_Direction As Effects_Directions
    Public InnerGlow_DirectionRadiusSize As Double
    Public InnerGlow_InvertGlow As Long
    Public InnerGlow_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public InnerGlow_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public InnerGlow_BlendMode As VObj_BlendMode
    Public InnerGlow_Density As Integer
    Public InnerGlow_CountorTens As Integer
    Public InnerGlow_ContourCurvesSet As ClsPPPCurvesSet
    Public InnerGlow_ContourCurvesSet_Enabled As Boolean

    Private l_Outline_Enabled As Boolean
    Public Outline_StyleHolder As Cls2010Styles
    Public Outline_Color As System.Drawing.Color
    Public Outline_Level As Long
    Public Outline_Opacity As Long
    Public Outline_Antialias As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Outline_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Outline_BlendMode As VObj_BlendMode
    Public Outline_Density As Integer
    Public Outline_CountorTens As Integer
    Public Outline_ContourCurvesSet As ClsPPPCurvesSet
    Public Outline_ContourCurvesSet_Enabled As Boolean

    Private l_Inline_Enabled As Boolean
    Public Inline_StyleHolder As Cls2010Styles
    Public Inline_Color As System.Drawing.Color
    Public Inline_Level As Long
    Public Inline_Opacity As Long
    Public Inline_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Inline_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Inline_BlendMode As VObj_BlendMode
    Public Inline_Density As Integer
    Public Inline_CountorTens As Integer
    Public Inline_ContourCurvesSet As ClsPPPCurvesSet
    Public Inline_ContourCurvesSet_Enabled As Boolean

    Private l_d3D_Enabled As Boolean
    Public d3D_Level As Long
    Public d3D_Light As Long
    Public d3D_Angle As Long
    Public d3D_SloopFactor As Double
    Public d3D_Quality As Long
    Public d3D_Antialias As Long
    Public d3D_BevelType As d3DBevelTypes
    Public d3D_BevelBackColor As System.Drawing.Color
    Public d3D_BevelForeColor As System.Drawing.Color
    ''' <summary>
    ''' The two bevel colours are carried by these style holders. Reset makes the back one solid
    ''' black and the fore one solid white, and leaves both Color fields as Color.Empty.
    ''' </summary>
    Public d3D_BevelBackStyle As Cls2010Styles
    Public d3D_BevelForeStyle As Cls2010Styles
    Public d3d_BevelHighQuality As Boolean
    Public d3D_BlendMode As VObj_BlendMode
    Public d3D_Density As Integer

    Public Prespective_Enabled As Boolean
    Public Prespective_ParmWi As Long
    Public Prespective_ParmHe As Long
    Public Prespective_ParmScale As Double
    Public Prespective_HighQuality As Long

    ''' <summary>
    ''' Unlike most groups, the perspective and depth switches are plain public fields with no
    ''' private l_ backing flag.
    ''' </summary>
    Public Deep3D_Enabled As Boolean
    Public DeepD3_Depth3DColorsGrd As Cls2010Styles
    Public Deep3D_DepthLevel As Long
    Public Deep3D_DepthAngGrad As Effects_Directions
    Public Deep3D_ResizeFactor As Long
    Public Deep3D_DethSoften As Long
    Public Deep3D_DethSoftenGuassianFilter As Boolean

    ''' <summary>
    ''' Unlike the private l_ flags of the other effects, this flag and l_Paint_Enabled are Public.
    ''' Callers can change them without going through Emboss_Enabled or Paint_Enabled.
    ''' </summary>
    Public l_Emboss_Enabled As Boolean
    Public Emboss_EffectType As EmbossType = EmbossType.StyleOverlayEmboss
    Public Emboss_EmbossOverlayStyle As Cls2010Styles
    ''' <summary>
    ''' These initializers repeat the values ResetGeoEffects1 assigns. Because New always runs that
    ''' reset after the initializers, the reset values are the ones that count.
    ''' </summary>
    Public Emboss_SlopeLevel As Long = 9
    Public Emboss_Angle As Long = 225
    Public Emboss_Light As Long = 0
    Public Emboss_Intensity As Long = 128
    Public Emboss_CountoursCount As Integer = 1
    Public Emboss_CountoursThicknessONLevel As Integer = 5
    Public Emboss_CountoursThicknessOFFLevel As Integer = 5
    Public Emboss_Opacity As Integer = 0
    Public Emboss_Margins As Integer = 0
    Public Emboss_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal
    Public Emboss_Density As Integer = 100
    ''' <summary>
    ''' The initializer says DrafQuality, but field initializers run before the constructor body,
    ''' and ResetGeoEffects1 then assigns LowestQuality. A new instance therefore ends up with
    ''' LowestQuality.
    ''' </summary>
    Public Emboss_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.DrafQuality
    Public Emboss_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Emboss_RenderIncludeOutline As Boolean = False
    Public Emboss_MarginSmoothFactor As Integer = 0
    Public Emboss_CountourSmoothFactor As Integer = 0
    Public Ebmoss_Invert As Boolean = False
    Public Emboss_CountorTens As Integer
    Public Ebmoss_ContourCurvesSet As ClsPPPCurvesSet
    Public Ebmoss_ContourCurvesSet_Enabled As Boolean

    Public l_Paint_Enabled As Boolean
    Public Paint_StyleHolder As Cls2010Styles
    Public Paint_Opacity As Long
    Public Paint_BlendMode As VObj_BlendMode
    Public Paint_Density As Integer

    'Prespective Transform Matrix-----------------------------------------------
    Public Xlb As Long
    Public Ylb As Long
    Public Xlt As Long
    Public Ylt As Long
    Public xRt As Long
    Public yRt As Long
    Public Xrb As Long
    Public Yrb As Long

    ''' <summary>
    ''' Two-dimensional Single buffers, held with the width and height fields below.
    ''' Clear_TransformMatrix_Memory releases them both in Dispose and in ResetGeoEffects1.
    ''' </summary>
    Private TransformMatrix_xSrc(,) As Single
    Private TransformMatrix_ySrc(,) As Single
    Private TransformMatrix_Wi As Long
    Private TransformMatrix_He As Long
    Private TransformMatrix_Enable As Boolean = False
    ''' <summary>
    ''' Starts False. ResetGeoEffects1 does not assign it, so its current value survives a reset.
    ''' </summary>
    Public TransformMatrix_RefreshNextRender As Boolean = False
    'End Prespective Transform Matrix----------------------------------------------------

    Public TransforomObjectContent As Boolean = True
    Public TransforomObjectMask As Boolean = True
    Public TransforomObjectBGStyle As Cls2010Styles

    'CurvesSet
    Public l_CurvesSet_Enabled As Boolean
    ''' <summary>
    ''' Replaced by a new identity curve set on every reset, and CurvesSet_Enabled is set back to
    ''' True.
    ''' </summary>
    Public EffectsCurvesSet As ClsPPPCurvesSet

    'Render Sequnce list
    Dim RenderSequnceClc As New Collection

    ''' <summary>
    ''' RaiseRelatedEvents keeps its default of True here. No handler can be attached before the
    ''' constructor returns, so this first UpdateRelatedCtlObjEffectsPanel event reaches no
    ''' listener.
    ''' </summary>
    Sub New()
        ResetAllEffects()
    End Sub
    ''' <summary>
    ''' With RaiseRelatedEvents False, the fields and render sequence are still reset, but the panel
    ''' event is not raised.
    ''' </summary>
    Sub ResetAllEffects(Optional RaiseRelatedEvents As Boolean = True)
        ' Fields are reset before the sequence and before the event, so a handler triggered by the
        ' event sees the new values.
        ResetGeoEffects1()

        ' Called with no argument, so any custom render order is replaced by the default order.
        ResetEffectsRenderSqeunce()

        If RaiseRelatedEvents Then
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End If
        
    End Sub
    ''' <summary>
    ''' The old Collection contents are cleared first. Then one ClsVObjEffectsRenderSeqData is built
    ''' per comma-separated item and added in string order. With the default string, Split returns
    ''' 12 items (indices 0 to 11). The Collection, which is 1-based, then holds 12 entries: item 1
    ''' is built from "3" and item 12 from "11".
    ''' </summary>
    Sub ResetEffectsRenderSqeunce(Optional SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7,11")
        Dim i As Integer
        Dim tmpVBA() As String
        Dim RSL_CLS As ClsVObjEffectsRenderSeqData
        ' Items are not trimmed. With "3, 5", the second item " 5" reaches the constructor with
        ' its leading space.
        tmpVBA = Split(SqeunceStr, ",")
        RenderSequnceClc.Clear()
        For i = 0 To UBound(tmpVBA)
            RSL_CLS = New ClsVObjEffectsRenderSeqData(tmpVBA(i))
            RenderSequnceClc.Add(RSL_CLS)
            ' Setting the local variable to Nothing does not remove the entry. The Collection
            ' keeps its own reference to the object just added.
            RSL_CLS = Nothing
        Next
    End Sub
    ''' <summary>
    ''' Gives every effect group fixed defaults and replaces each style holder and contour curve set
    ''' with a new instance. Every effect and perspective/depth switch ends False, while
    ''' CurvesSet_Enabled and each ContourCurvesSet_Enabled flag end True. Parent_ObjAngleDeg, the
    ''' corner coordinates and TransformMatrix_RefreshNextRender are not touched.
    ''' </summary>
    Sub ResetGeoEffects1()
        Shadow_Enabled = False
        Shadow_StyleHolder = New Cls2010Styles(False)
        ' SetSolidColorStyle fills the new holder with one colour. FromArgb(255, 0, 0, 0) here is
        ' fully opaque black.
        SetSolidColorStyle(Shadow_StyleHolder, System.Drawing.Color.FromArgb(255, 0, 0, 0))
        Shadow_Color = System.Drawing.Color.Empty
        Shadow_OffsetX = 6
        Shadow_OffsetY = 6
        Shadow_Level = 30
        Shadow_Blur = 25
        Shadow_Opacity = 30
        Shadow_HighQuality = False
        Shadow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Shadow_Density = 100
        ' The per-effect contour curve sets start as the identity curve on the brightness channel,
        ' with tension 0.5, so an enabled contour changes nothing until it is edited.
        Shadow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        Shadow_ContourCurvesSet_Enabled = True


        InnerShadow_Enabled = False
        InnerShadow_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(InnerShadow_StyleHolder, System.Drawing.Color.FromArgb(255, 0, 0, 0))
        InnerShadow_Color = System.Drawing.Color.Empty
        InnerShadow_Level = 5
        InnerShadow_Opacity = 20
        InnerShadow_Blur = 60
        InnerShadow_Intensity = 50
        InnerShadow_Direction = Effects_Directions.EffectDirection_SE
        InnerShadow_HighQuality = False
        InnerShadow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        InnerShadow_Density = 100
        InnerShadow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        InnerShadow_ContourCurvesSet_Enabled = True

        Glow_Enabled = False
        Glow_StyleHolder = New Cls2010Styles(False)
        ' The glow and inner glow holders get the same opaque colour, FromArgb(255, 128, 255,
        ' 255). The outline and inline holders below each get their own colour.
        SetSolidColorStyle(Glow_StyleHolder, System.Drawing.Color.FromArgb(255, 128, 255, 255))
        Glow_Color = System.Drawing.Color.Empty
        Glow_Level = 15
        Glow_Opacity = 20
        Glow_Blur = 20
        Glow_Intensity = 50
        Glow_Direction = Effects_Directions.EffectDirection_All
        Glow_DirectionRadiusSize = -1
        Glow_InvertGlow = 0
        Glow_InvertGlowTH = 32
        Glow_HighQuality = FilterQuality.LowestQuality
        Glow_EdgeFilterMode = EdgeDetectFilterAlgorithm.AutoSelect
        Glow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Glow_Density = 100
        Glow_CountorTens = 1
        Glow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        Glow_ContourCurvesSet_Enabled = True

        InnerGlow_Enabled = False
        InnerGlow_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(InnerGlow_StyleHolder, System.Drawing.Color.FromArgb(255, 128, 255, 255))
        InnerGlow_Color = System.Drawing.Color.Empty
        InnerGlow_Level = 5
        InnerGlow_InnerLightLevel = 50
        InnerGlow_Opacity = 20
        InnerGlow_Blur = 5
        InnerGlow_Intensity = 50
        InnerGlow_Direction = Effects_Directions.EffectDirection_All
        InnerGlow_DirectionRadiusSize = -1
        InnerGlow_InvertGlow = 0
        InnerGlow_HighQuality = FilterQuality.LowestQuality
        InnerGlow_EdgeFilterMode = EdgeDetectFilterAlgorithm.AutoSelect
        InnerGlow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        InnerGlow_Density = 100
        InnerGlow_CountorTens = 1
        InnerGlow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        InnerGlow_ContourCurvesSet_Enabled = True

        Outline_Enabled = False
        Outline_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(Outline_StyleHolder, System.Drawing.Color.FromArgb(255, 0, 128, 255))
        Outline_Color = System.Drawing.Color.Empty
        Outline_Level = 2
        Outline_Opacity = 0
        Outline_Antialias = FilterQuality.LowestQuality
        Outline_EdgeFilterMode = EdgeDetectFilterAlgorithm.AutoSelect
        Outline_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Outline_Density = 100
        Outline_CountorTens = 1
        Outline_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        Outline_ContourCurvesSet_Enabled = True

        Inline_Enabled = False
        Inline_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(Inline_StyleHolder, System.Drawing.Color.FromArgb(255, 128, 0, 255))
        Inline_Color = System.Drawing.Color.Empty
        Inline_Level = 2
        Inline_Opacity = 0
        Inline_HighQuality = FilterQuality.LowestQuality
        Inline_EdgeFilterMode = EdgeDetectFilterAlgorithm.AutoSelect
        Inline_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Inline_Density = 100
        Inline_CountorTens = 1
        Inline_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        Inline_ContourCurvesSet_Enabled = True

        d3D_Enabled = False
        d3D_Level = 20
        d3D_Light = 200
        d3D_Angle = 45
        d3D_Quality = 0
        d3D_Antialias = 0
        d3D_BevelType = d3DBevelTypes.Bevel3D_TwoShades
        ' The back style is created and filled before the fore style. Each needs its own New
        ' Cls2010Styles instance so the two colours stay separate.
        d3D_BevelBackStyle = New Cls2010Styles(False)
        SetSolidColorStyle(d3D_BevelBackStyle, System.Drawing.Color.FromArgb(255, 0, 0, 0))
        d3D_BevelForeStyle = New Cls2010Styles(False)
        SetSolidColorStyle(d3D_BevelForeStyle, System.Drawing.Color.FromArgb(255, 255, 255, 255))
        d3D_BevelBackColor = System.Drawing.Color.Empty
        d3D_BevelForeColor = System.Drawing.Color.Empty
        d3D_SloopFactor = 5
        d3d_BevelHighQuality = True
        d3D_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        d3D_Density = 100

        Prespective_Enabled = False
        Prespective_ParmWi = 15
        Prespective_ParmHe = -15
        Prespective_ParmScale = 100
        Prespective_HighQuality = 0

        Deep3D_Enabled = False
        DeepD3_Depth3DColorsGrd = New Cls2010Styles(False)
        ' Style type, colour mode and both colours are all assigned before RefreshGrads is called,
        ' so that call sees the complete two-colour setup.
        DeepD3_Depth3DColorsGrd.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        DeepD3_Depth3DColorsGrd.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr1 = System.Drawing.Color.FromArgb(255, 92, 92, 92)
        DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr2 = System.Drawing.Color.FromArgb(255, 222, 222, 222)
        DeepD3_Depth3DColorsGrd.RefreshGrads()
        Deep3D_DepthLevel = 10
        Deep3D_DepthAngGrad = Effects_Directions.EffectDirection_NW
        Deep3D_ResizeFactor = 100
        Deep3D_DethSoften = 0
        Deep3D_DethSoftenGuassianFilter = False

        Emboss_Enabled = False
        Emboss_EffectType = EmbossType.StyleOverlayEmboss
        Emboss_EmbossOverlayStyle = New Cls2010Styles(False)
        SetSolidColorStyle(Emboss_EmbossOverlayStyle, System.Drawing.Color.FromArgb(255, 0, 0, 0))
        Emboss_SlopeLevel = 9
        Emboss_Angle = 225
        Emboss_Light = 0
        Emboss_Intensity = 128
        Emboss_CountoursCount = 1
        Emboss_CountoursThicknessONLevel = 5
        Emboss_CountoursThicknessOFFLevel = 5
        Emboss_Opacity = 0
        Emboss_Margins = 0
        Emboss_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Emboss_Density = 100
        ' This overrides the DrafQuality field initializer.
        Emboss_HighQuality = FilterQuality.LowestQuality
        Emboss_EdgeFilterMode = EdgeDetectFilterAlgorithm.AutoSelect
        Emboss_RenderIncludeOutline = False
        Emboss_MarginSmoothFactor = 0
        Emboss_CountourSmoothFactor = 0
        Ebmoss_Invert = False
        Emboss_CountorTens = 1
        Ebmoss_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
        Ebmoss_ContourCurvesSet_Enabled = True

        Paint_Enabled = False
        ' This is the only new holder in the reset that is not passed to SetSolidColorStyle. It
        ' keeps whatever New Cls2010Styles(False) sets up.
        Paint_StyleHolder = New Cls2010Styles(False)
        Paint_Opacity = 0
        Paint_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Paint_Density = 100

        ' The buffers are released and TransformMatrix_Enable is set to False, so no old transform
        ' data survives the reset. TransformMatrix_RefreshNextRender is left as it was.
        Clear_TransformMatrix_Memory()
        TransformMatrix_Enable = False
        TransforomObjectContent = True
        TransforomObjectMask = True
        TransforomObjectBGStyle = New Cls2010Styles(False)
        ' The background style for transformed content becomes solid opaque white, FromArgb(255,
        ' 255, 255, 255).
        SetSolidColorStyle(TransforomObjectBGStyle, System.Drawing.Color.FromArgb(255, 255, 255, 255))

        ' Curves start enabled, as the same identity curve as the per-effect contour sets.
        CurvesSet_Enabled = True
        EffectsCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness,
                                                       PPPCustomCurveChannel.Brightness, 0.5, , Nothing)
    End Sub

End Class
