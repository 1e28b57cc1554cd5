' Copies effect settings from one effects object to another, exposes each effect's enabled flag,
' and derives how much margin the enabled effects need around an image. It also fills colour and
' gradient styles and computes the four corner points of a perspective quadrilateral. Most
' enabled-flag setters raise UpdateRelatedCtlObjEffectsPanel on every assignment, so CloneTo,
' which writes through those setters, fires that event on the destination several times. The eight
' corner fields (Xlt, Ylt, xRt, yRt, Xlb, Ylb, Xrb, Yrb) are written by SetPrespevtivePointsValue
' and copied by CloneTo whether or not perspective is enabled.
Imports TelviNix.MdlMain.tagPOINTFS
Imports TelviNix.MdlMain.D3DXVECTOR4
Imports TelviNix.MdlMain.D3DTLVERTEX
Imports TelviNix.MdlMain.ComPlusEffect_Base_ParamsInfo
Imports System.Drawing.Drawing2D

Imports TelviNix.MdlMain
Imports TelviNix.MdlPosStyler

Partial Public Class Cls2010VObjEffects
  Implements IDisposable

#Region "2010135---3D change "

  ''' <summary>
  ''' ReDim without Preserve discards both transform matrices and replaces each with a small 2-by-2
  ''' array (bounds 0 to 1), releasing whatever large buffers they held.
  ''' </summary>
  Private Function Clear_TransformMatrix_Memory()
    ReDim TransformMatrix_xSrc(1, 1)
    ReDim TransformMatrix_ySrc(1, 1)
  End Function

  ''' <summary>
  ''' Reading this property has side effects: when perspective is off, it frees the transform
  ''' matrices and clears TransformMatrix_Enable before returning False. Only Prespective_Enabled
  ''' decides the result.
  ''' </summary>
  Public ReadOnly Property TransformationEffectsEnabled() As Boolean
    Get
      If Prespective_Enabled = True Then
        Return True
      End If

      Clear_TransformMatrix_Memory()
      ' Assigning to the property name inside its own getter sets the value the getter returns.
      TransformationEffectsEnabled = False : TransformMatrix_Enable = False
    End Get
  End Property

  ''' <summary>
  ''' Collapses Prespective_HighQuality to a flag: any positive value, for example 3, gives 1, while
  ''' zero or a negative value gives 0.
  ''' </summary>
  Public ReadOnly Property TransformationHighQualityEnabled() As Long
    Get
      If Prespective_HighQuality > 0 Then
        Return 1
      End If

      Return 0
    End Get
  End Property


#End Region

#Region "2010135---Change CloneTo function "
  ''' <summary>
  ''' The destination is passed ByRef, so a Nothing destination is replaced by a new instance that
  ''' the caller receives. With CloneDisabledEffectsToo set to False, only the effect groups enabled
  ''' on the source are copied.
  ''' </summary>
  Public Sub CloneTo(ByRef DesClsVObjEffects As Cls2010VObjEffects _
                                       , Optional ByVal CloneDisabledEffectsToo As Boolean = True)

    If DesClsVObjEffects Is Nothing Then
      DesClsVObjEffects = New Cls2010VObjEffects
    ElseIf CloneDisabledEffectsToo = False Then
      DesClsVObjEffects.ResetAllEffects(False)
    End If

    ' Each group follows the same rule: it is copied when cloning everything or when the source
    ' group is enabled. For example, with CloneDisabledEffectsToo False and Shadow_Enabled False,
    ' the destination keeps its reset shadow values.
    If _
      CloneDisabledEffectsToo = True Or Shadow_Enabled = True Then '1
      ' Style holders and contour curve sets are written into the destination's existing objects
      ' through their own clone calls, instead of by assigning the source references.
      Shadow_StyleHolder.CloneStyleTo(DesClsVObjEffects.Shadow_StyleHolder)
      ' This assignment goes through the destination's Shadow_Enabled setter, so it raises that
      ' object's UpdateRelatedCtlObjEffectsPanel event.
      DesClsVObjEffects.Shadow_Enabled = Shadow_Enabled
      DesClsVObjEffects.Shadow_Color = Shadow_Color
      DesClsVObjEffects.Shadow_OffsetX = Shadow_OffsetX
      DesClsVObjEffects.Shadow_OffsetY = Shadow_OffsetY
      DesClsVObjEffects.Shadow_Level = Shadow_Level
      DesClsVObjEffects.Shadow_Blur = Shadow_Blur
      DesClsVObjEffects.Shadow_Opacity = Shadow_Opacity
      DesClsVObjEffects.Shadow_HighQuality = Shadow_HighQuality
      DesClsVObjEffects.Shadow_BlendMode = Shadow_BlendMode
      DesClsVObjEffects.Shadow_Density = Shadow_Density
      Shadow_ContourCurvesSet.CloneTo(DesClsVObjEffects.Shadow_ContourCurvesSet)
      DesClsVObjEffects.Shadow_ContourCurvesSet_Enabled = Shadow_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or InnerShadow_Enabled = True Then '2
      InnerShadow_StyleHolder.CloneStyleTo(DesClsVObjEffects.InnerShadow_StyleHolder)
      DesClsVObjEffects.InnerShadow_Enabled = InnerShadow_Enabled
      DesClsVObjEffects.InnerShadow_Color = InnerShadow_Color
      DesClsVObjEffects.InnerShadow_Level = InnerShadow_Level
      DesClsVObjEffects.InnerShadow_Opacity = InnerShadow_Opacity
      DesClsVObjEffects.InnerShadow_Blur = InnerShadow_Blur
      DesClsVObjEffects.InnerShadow_Intensity = InnerShadow_Intensity
      DesClsVObjEffects.InnerShadow_Direction = InnerShadow_Direction
      DesClsVObjEffects.InnerShadow_HighQuality = InnerShadow_HighQuality
      DesClsVObjEffects.InnerShadow_BlendMode = InnerShadow_BlendMode
      DesClsVObjEffects.InnerShadow_Density = InnerShadow_Density
      InnerShadow_ContourCurvesSet.CloneTo(DesClsVObjEffects.InnerShadow_ContourCurvesSet)
      DesClsVObjEffects.InnerShadow_ContourCurvesSet_Enabled = InnerShadow_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or Glow_Enabled = True Then '3
      Glow_StyleHolder.CloneStyleTo(DesClsVObjEffects.Glow_StyleHolder)
      DesClsVObjEffects.Glow_Enabled = Glow_Enabled
      DesClsVObjEffects.Glow_Color = Glow_Color
      DesClsVObjEffects.Glow_Level = Glow_Level
      DesClsVObjEffects.Glow_Opacity = Glow_Opacity
      DesClsVObjEffects.Glow_Blur = Glow_Blur
      DesClsVObjEffects.Glow_Intensity = Glow_Intensity
      DesClsVObjEffects.Glow_Direction = Glow_Direction
      DesClsVObjEffects.Glow_DirectionRadiusSize = Glow_DirectionRadiusSize
      DesClsVObjEffects.Glow_InvertGlow = Glow_InvertGlow
      DesClsVObjEffects.Glow_InvertGlowTH = Glow_InvertGlowTH
      DesClsVObjEffects.Glow_HighQuality = Glow_HighQuality
      DesClsVObjEffects.Glow_EdgeFilterMode = Glow_EdgeFilterMode
      DesClsVObjEffects.Glow_BlendMode = Glow_BlendMode
      DesClsVObjEffects.Glow_Density = Glow_Density
      DesClsVObjEffects.Glow_CountorTens = Glow_CountorTens
      Glow_ContourCurvesSet.CloneTo(DesClsVObjEffects.Glow_ContourCurvesSet)
      DesClsVObjEffects.Glow_ContourCurvesSet_Enabled = Glow_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or InnerGlow_Enabled = True Then '4
      InnerGlow_StyleHolder.CloneStyleTo(DesClsVObjEffects.InnerGlow_StyleHolder)
      DesClsVObjEffects.InnerGlow_Enabled = InnerGlow_Enabled
      DesClsVObjEffects.InnerGlow_Color = InnerGlow_Color
      DesClsVObjEffects.InnerGlow_Level = InnerGlow_Level
      DesClsVObjEffects.InnerGlow_InnerLightLevel = InnerGlow_InnerLightLevel
      DesClsVObjEffects.InnerGlow_Opacity = InnerGlow_Opacity
      DesClsVObjEffects.InnerGlow_Blur = InnerGlow_Blur
      DesClsVObjEffects.InnerGlow_Intensity = InnerGlow_Intensity
      DesClsVObjEffects.InnerGlow_Direction = InnerGlow_Direction
      DesClsVObjEffects.InnerGlow_DirectionRadiusSize = InnerGlow_DirectionRadiusSize
      DesClsVObjEffects.InnerGlow_InvertGlow = InnerGlow_InvertGlow
      DesClsVObjEffects.InnerGlow_HighQuality = InnerGlow_HighQuality
      DesClsVObjEffects.InnerGlow_EdgeFilterMode = InnerGlow_EdgeFilterMode
      DesClsVObjEffects.InnerGlow_BlendMode = InnerGlow_BlendMode
      DesClsVObjEffects.InnerGlow_Density = InnerGlow_Density
      DesClsVObjEffects.InnerGlow_CountorTens = InnerGlow_CountorTens
      InnerGlow_ContourCurvesSet.CloneTo(DesClsVObjEffects.InnerGlow_ContourCurvesSet)
      DesClsVObjEffects.InnerGlow_ContourCurvesSet_Enabled = InnerGlow_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or Outline_Enabled = True Then '5
      Outline_StyleHolder.CloneStyleTo(DesClsVObjEffects.Outline_StyleHolder)
      DesClsVObjEffects.Outline_Enabled = Outline_Enabled
      DesClsVObjEffects.Outline_Color = Outline_Color
      DesClsVObjEffects.Outline_Level = Outline_Level
      DesClsVObjEffects.Outline_Opacity = Outline_Opacity
      DesClsVObjEffects.Outline_Antialias = Outline_Antialias
      DesClsVObjEffects.Outline_EdgeFilterMode = Outline_EdgeFilterMode
      DesClsVObjEffects.Outline_BlendMode = Outline_BlendMode
      DesClsVObjEffects.Outline_Density = Outline_Density
      DesClsVObjEffects.Outline_CountorTens = Outline_CountorTens
      Outline_ContourCurvesSet.CloneTo(DesClsVObjEffects.Outline_ContourCurvesSet)
      DesClsVObjEffects.Outline_ContourCurvesSet_Enabled = Outline_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or Inline_Enabled = True Then '6
      Inline_StyleHolder.CloneStyleTo(DesClsVObjEffects.Inline_StyleHolder)
      DesClsVObjEffects.Inline_Enabled = Inline_Enabled
      DesClsVObjEffects.Inline_Color = Inline_Color
      DesClsVObjEffects.Inline_Level = Inline_Level
      DesClsVObjEffects.Inline_Opacity = Inline_Opacity
      DesClsVObjEffects.Inline_HighQuality = Inline_HighQuality
      DesClsVObjEffects.Inline_EdgeFilterMode = Inline_EdgeFilterMode
      DesClsVObjEffects.Inline_BlendMode = Inline_BlendMode
      DesClsVObjEffects.Inline_Density = Inline_Density
      DesClsVObjEffects.Inline_CountorTens = Inline_CountorTens
      Inline_ContourCurvesSet.CloneTo(DesClsVObjEffects.Inline_ContourCurvesSet)
      DesClsVObjEffects.Inline_ContourCurvesSet_Enabled = Inline_ContourCurvesSet_Enabled
    End If
    ' The 3D bevel group has no contour curve set. Its two bevel styles are cloned after the
    ' scalar values.
    If CloneDisabledEffectsToo = True Or d3D_Enabled = True Then '7
      'Effect
      DesClsVObjEffects.d3D_Enabled = d3D_Enabled
      DesClsVObjEffects.d3D_Level = d3D_Level
      DesClsVObjEffects.d3D_Light = d3D_Light
      DesClsVObjEffects.d3D_Angle = d3D_Angle
      DesClsVObjEffects.d3D_Quality = d3D_Quality
      DesClsVObjEffects.d3D_Antialias = d3D_Antialias
      DesClsVObjEffects.d3D_BevelType = d3D_BevelType
      DesClsVObjEffects.d3D_BevelBackColor = d3D_BevelBackColor
      DesClsVObjEffects.d3D_BevelForeColor = d3D_BevelForeColor
      DesClsVObjEffects.d3D_SloopFactor = d3D_SloopFactor
      DesClsVObjEffects.d3d_BevelHighQuality = d3d_BevelHighQuality
      DesClsVObjEffects.d3D_BlendMode = d3D_BlendMode
      DesClsVObjEffects.d3D_Density = d3D_Density
      d3D_BevelForeStyle.CloneStyleTo(DesClsVObjEffects.d3D_BevelForeStyle)
      d3D_BevelBackStyle.CloneStyleTo(DesClsVObjEffects.d3D_BevelBackStyle)
    End If
    ' Only the flag and the three perspective parameters are gated here. The corner points that
    ' perspective uses are copied unconditionally further down.
    If CloneDisabledEffectsToo = True Or Prespective_Enabled = True Then '13
      DesClsVObjEffects.Prespective_Enabled = Prespective_Enabled
      DesClsVObjEffects.Prespective_ParmWi = Prespective_ParmWi
      DesClsVObjEffects.Prespective_ParmHe = Prespective_ParmHe
      DesClsVObjEffects.Prespective_ParmScale = Prespective_ParmScale
    End If

    If CloneDisabledEffectsToo = True Or Deep3D_Enabled = True Then '14
      DesClsVObjEffects.Deep3D_Enabled = Deep3D_Enabled
      DeepD3_Depth3DColorsGrd.CloneStyleTo(DesClsVObjEffects.DeepD3_Depth3DColorsGrd)
      DesClsVObjEffects.Deep3D_DepthLevel = Deep3D_DepthLevel
      DesClsVObjEffects.Deep3D_DepthAngGrad = Deep3D_DepthAngGrad
      DesClsVObjEffects.Deep3D_ResizeFactor = Deep3D_ResizeFactor
      DesClsVObjEffects.Deep3D_DethSoften = Deep3D_DethSoften
      DesClsVObjEffects.Deep3D_DethSoftenGuassianFilter = Deep3D_DethSoftenGuassianFilter

    End If

    If CloneDisabledEffectsToo = True Or Emboss_Enabled = True Then '15
      DesClsVObjEffects.Emboss_Enabled = Emboss_Enabled
      DesClsVObjEffects.Emboss_EffectType = Emboss_EffectType
      Emboss_EmbossOverlayStyle.CloneStyleTo(DesClsVObjEffects.Emboss_EmbossOverlayStyle)

      DesClsVObjEffects.Emboss_SlopeLevel = Emboss_SlopeLevel
      DesClsVObjEffects.Emboss_Angle = Emboss_Angle
      DesClsVObjEffects.Emboss_Light = Emboss_Light
      DesClsVObjEffects.Emboss_Intensity = Emboss_Intensity
      DesClsVObjEffects.Emboss_CountoursCount = Emboss_CountoursCount
      DesClsVObjEffects.Emboss_CountoursThicknessONLevel = Emboss_CountoursThicknessONLevel
      DesClsVObjEffects.Emboss_CountoursThicknessOFFLevel = Emboss_CountoursThicknessOFFLevel
      DesClsVObjEffects.Emboss_Opacity = Emboss_Opacity
      DesClsVObjEffects.Emboss_Margins = Emboss_Margins
      DesClsVObjEffects.Emboss_BlendMode = Emboss_BlendMode
      DesClsVObjEffects.Emboss_Density = Emboss_Density
      DesClsVObjEffects.Emboss_HighQuality = Emboss_HighQuality
      DesClsVObjEffects.Emboss_EdgeFilterMode = Emboss_EdgeFilterMode
      DesClsVObjEffects.Emboss_RenderIncludeOutline = Emboss_RenderIncludeOutline
      DesClsVObjEffects.Emboss_MarginSmoothFactor = Emboss_MarginSmoothFactor
      DesClsVObjEffects.Emboss_CountourSmoothFactor = Emboss_CountourSmoothFactor
      DesClsVObjEffects.Ebmoss_Invert = Ebmoss_Invert
      Ebmoss_ContourCurvesSet.CloneTo(DesClsVObjEffects.Ebmoss_ContourCurvesSet)
      DesClsVObjEffects.Ebmoss_ContourCurvesSet_Enabled = Ebmoss_ContourCurvesSet_Enabled
    End If
    If CloneDisabledEffectsToo = True Or Paint_Enabled = True Then
      Paint_StyleHolder.CloneStyleTo(DesClsVObjEffects.Paint_StyleHolder)
      DesClsVObjEffects.Paint_Enabled = Paint_Enabled
      DesClsVObjEffects.Paint_Opacity = Paint_Opacity
      DesClsVObjEffects.Paint_BlendMode = Paint_BlendMode
      DesClsVObjEffects.Paint_Density = Paint_Density
    End If

    ' The CurvesSet_Enabled setter raises UpdateRelatedCtlEditCurvesSet rather than the
    ' effects-panel event.
    If CloneDisabledEffectsToo = True Or CurvesSet_Enabled = True Then
      DesClsVObjEffects.CurvesSet_Enabled = CurvesSet_Enabled
      EffectsCurvesSet.CloneTo(DesClsVObjEffects.EffectsCurvesSet)
    End If
    ' The corner points are copied even when perspective is disabled on the source, so the
    ' destination always ends with the source's quadrilateral.
    DesClsVObjEffects.Xlb = Xlb
    DesClsVObjEffects.Ylb = Ylb
    DesClsVObjEffects.Xlt = Xlt
    DesClsVObjEffects.Ylt = Ylt
    DesClsVObjEffects.xRt = xRt
    DesClsVObjEffects.yRt = yRt
    DesClsVObjEffects.Xrb = Xrb
    DesClsVObjEffects.Yrb = Yrb

    ' The render order is applied last. The destination rebuilds its order from the string the
    ' source produces.
    DesClsVObjEffects.ResetEffectsRenderSqeunce(GetEffectsRenderSqeunceString)
  End Sub

#End Region

#Region "1-  Shadow Effect"
  'Shadow Effect-------------------------------------------------------------------------
  Public Property Shadow_Enabled As Boolean
    Get
      Return l_Shadow_Enabled
    End Get
    Set(value As Boolean)
      ' The backing field is set, and the panel event is raised even when the new value equals the
      ' old one. The other effect flags below follow the same pattern.
      l_Shadow_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "2-  Inner Shadow Effect"
  'Inner Shadow Effect-------------------------------------------------------------------
  Public Property InnerShadow_Enabled() As Boolean
    Get
      Return l_InnerShadow_Enabled
    End Get
    Set(value As Boolean)
      l_InnerShadow_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "3-  Glow"
  'Glow----------/----------------------------
  Public Property Glow_Enabled As Boolean
    Get
      Return l_Glow_Enabled
    End Get
    Set(value As Boolean)
      l_Glow_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "InnerGlow"
  'InnerGlow----------/----------------------------
  Public Property InnerGlow_Enabled() As Boolean
    Get
      Return l_InnerGlow_Enabled
    End Get
    Set(value As Boolean)
      l_InnerGlow_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "3D-    Bevel and Emboss general"
#Region "5-  Outline"
  'Outline----------/----------------------------
  Public Property Outline_Enabled As Boolean
    Get
      Return l_Outline_Enabled
    End Get
    Set(value As Boolean)
      l_Outline_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "6-  Inline"
  'Inline----------/----------------------------
  Public Property Inline_Enabled As Boolean
    Get
      Return l_Inline_Enabled
    End Get
    Set(value As Boolean)
      l_Inline_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "7-  3D"
  '3D----------/----------------------------
  Public Property d3D_Enabled As Boolean
    Get
      Return l_d3D_Enabled
    End Get
    Set(value As Boolean)
      l_d3D_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region

#Region "14-  3D transformation"

#End Region

#Region "15-  Emboss"
  Public Property Emboss_Enabled As Boolean
    Get
      Return l_Emboss_Enabled
    End Get
    Set(value As Boolean)
      l_Emboss_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property


#End Region

#End Region

#Region "Special Paint Effect"
#Region "Special Paint Effect"
#Region "Special Paint"
  Public Property Paint_Enabled As Boolean
    Get
      Return l_Paint_Enabled
    End Get
    Set(value As Boolean)
      l_Paint_Enabled = value : RaiseEvent UpdateRelatedCtlObjEffectsPanel()
    End Set
  End Property

#End Region
#End Region
#End Region

#Region "Adjustments layer"
#Region "Curvs"
  Public Property CurvesSet_Enabled As Boolean
    Get
      Return l_CurvesSet_Enabled
    End Get
    Set(value As Boolean)
      ' Unlike the effect flags, this setter notifies the curves editor instead of the effects
      ' panel.
      l_CurvesSet_Enabled = value : RaiseEvent UpdateRelatedCtlEditCurvesSet()
    End Set
  End Property

#End Region

#End Region

  ''' <summary>
  ''' The property name serves as the accumulator and starts at 0. Outer effects always add margin.
  ''' Inner effects (Inline, InnerGlow, InnerShadow, Perspective) add margin only while the total is
  ''' still under 2, so the order of these checks changes the result. Example: Outline level 3 gives
  ''' 5; Glow level 4 then adds 4*1.5+2 to reach 13; Shadow offsets (-3, 5) then add 10+2, for a
  ''' total of 25.
  ''' </summary>
  Public ReadOnly Property EffectSecurityBoarder() As Long
    Get
      If Outline_Enabled = True Then
        EffectSecurityBoarder = EffectSecurityBoarder + Outline_Level + 2
      End If
      If Inline_Enabled = True AndAlso EffectSecurityBoarder < 2 Then
        EffectSecurityBoarder = EffectSecurityBoarder + 2
      End If
      If Glow_Enabled = True Then
        ' Glow_Level*1.5 can be fractional. Storing the sum back into the Long result rounds it.
        EffectSecurityBoarder = EffectSecurityBoarder + Glow_Level * 1.5 + 2
      End If
      If InnerGlow_Enabled = True AndAlso EffectSecurityBoarder < 2 Then
        ' Adds the larger of the glow level and the direction radius; for example, 4 and 7 add 7.
        ' This happens only when no earlier outer effect has already raised the total to 2 or
        ' more.
        EffectSecurityBoarder = EffectSecurityBoarder + IIf(InnerGlow_Level > InnerGlow_DirectionRadiusSize, InnerGlow_Level, InnerGlow_DirectionRadiusSize)
      End If
      If Shadow_Enabled = True Then
        ' The offset is doubled, probably so either side can hold the shadow. For example, offsets
        ' (-3, 5) give max(6, 10) = 10, plus 2.
        EffectSecurityBoarder = EffectSecurityBoarder + FindMax(Math.Abs(Shadow_OffsetX) * 2, Math.Abs(Shadow_OffsetY) * 2) + 2
      End If
      If InnerShadow_Enabled = True AndAlso EffectSecurityBoarder < 2 Then
        EffectSecurityBoarder = EffectSecurityBoarder + 2
      End If
      If d3D_Enabled = True Then
        EffectSecurityBoarder = EffectSecurityBoarder + 5
        EffectSecurityBoarder = EffectSecurityBoarder + d3D_Level
      End If
      If Prespective_Enabled = True AndAlso EffectSecurityBoarder < 2 Then
        EffectSecurityBoarder = EffectSecurityBoarder + 2
      End If
      If Deep3D_Enabled = True Then
        Dim DepthLevel As Integer
        Dim GeoSpace As New Cls2010EffectsGeoSpace1
        ' The depth contribution comes from a new Cls2010EffectsGeoSpace1 created on each read,
        ' using the depth level converted by CInt together with the resize factor.
        DepthLevel = GeoSpace.GetDepth3D_DepthLevel(CInt(Deep3D_DepthLevel), Deep3D_ResizeFactor)
        EffectSecurityBoarder = EffectSecurityBoarder + DepthLevel + 2
      End If
      If Emboss_Enabled = True Then
        EffectSecurityBoarder = EffectSecurityBoarder + 5
        EffectSecurityBoarder = EffectSecurityBoarder + Emboss_SlopeLevel
      End If
    End Get
  End Property

#Region "Caret Functions"
  ''' <summary>
  ''' Delegates to MdlMain.InstantSetSolidColorStyle. The holder is passed ByRef, so whatever that
  ''' routine assigns reaches the caller.
  ''' </summary>
  Public Sub SetSolidColorStyle(ByRef TmpStyleHolder1 As Cls2010Styles, ByVal LClr As Color)
    MdlMain.InstantSetSolidColorStyle(TmpStyleHolder1, LClr)
  End Sub

  ''' <summary>
  ''' Creates the holder if it is Nothing. It then marks the holder as a custom two-colour gradient,
  ''' stores the colours and angle, and rebuilds PosStyle_Gradient from the stored colours. The
  ''' angle is only stored on the holder; it is not passed to the gradient call.
  ''' </summary>
  Public Sub Set2ColorsGradStyle(ByRef TmpStyleHolder1 As Cls2010Styles _
                                 , ByVal LClr1 As Color _
                                 , ByVal LClr2 As Color _
                                 , ByVal AngDeg As Long)

    If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
    TmpStyleHolder1.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
    TmpStyleHolder1.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
    TmpStyleHolder1.c2ColorsGrad_Clr1 = LClr1 : TmpStyleHolder1.c2ColorsGrad_Clr2 = LClr2 : TmpStyleHolder1.PosStyleType_GradRotateAngle = AngDeg
    TmpStyleHolder1.PosStyle_Gradient.Set2ColorsLinearGradients(TmpStyleHolder1.c2ColorsGrad_Clr1 _
                                                               , TmpStyleHolder1.c2ColorsGrad_Clr2)

  End Sub

  ''' <summary>
  ''' Same sequence as Set2ColorsGradStyle, but it selects the three-colour gradient mode and
  ''' rebuilds the gradient from three stored colours.
  ''' </summary>
  Public Sub Set3ColorsGradStyle(ByRef TmpStyleHolder1 As Cls2010Styles _
                                 , ByVal LClr1 As Color _
                                 , ByVal LClr2 As Color _
                                 , ByVal LClr3 As Color _
                                 , ByVal AngDeg As Long)

    If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
    TmpStyleHolder1.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
    TmpStyleHolder1.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
    TmpStyleHolder1.c3ColorsGrad_Clr1 = LClr1 : TmpStyleHolder1.c3ColorsGrad_Clr2 = LClr2 : TmpStyleHolder1.c3ColorsGrad_Clr3 = LClr3 : TmpStyleHolder1.PosStyleType_GradRotateAngle = AngDeg
    TmpStyleHolder1.PosStyle_Gradient.Set3ColorsLinearGradients(TmpStyleHolder1.c3ColorsGrad_Clr1 _
                                                                , TmpStyleHolder1.c3ColorsGrad_Clr2 _
                                                                , TmpStyleHolder1.c3ColorsGrad_Clr3)

  End Sub

  ''' <summary>
  ''' Fills the eight corner fields of a perspective quadrilateral. The sign of each position
  ''' parameter chooses which edge is narrowed, and the scale then shrinks every edge symmetrically
  ''' about its own centre.
  ''' </summary>
  Public Sub SetPrespevtivePointsValue(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal Parm1 As Long, ByVal Parm2 As Long, ByVal Parm3 As Double)
    'Parm1 & Parm2 : Position in persentage
    'Parm3 : Scale in persentage

    Dim Xlt As Long, Ylt As Long

    Dim ppvX(3) As Long, ppvY(3) As Long
    Dim wi1 As Double, he1 As Double
    Dim adddiffF As Long
    Dim cx As Double, cy As Double, ImgX As Double, ImgY As Double
    wi1 = TPic1.Width : he1 = TPic1.Height

    ' The local Xlt hides the field, hence the Me.Xlt writes. A positive offset narrows the top
    ' edge and keeps the bottom edge at full width 1 to wi1-1. Example: width 101, Parm1 20, Parm3
    ' 80 gives an offset of 20. The top edge becomes 21..80, and a shrink of 5.9 rounds to 6,
    ' giving 27..74. The bottom edge is 1..100, and a shrink of 9.9 rounds to 10, giving 11..90.
    Xlt = (wi1 - 1) * (Parm1 / 100)
    If Xlt >= 0 Then
      Me.Xlt = Xlt + 1 : xRt = wi1 - 1 - Xlt
      ' (100 - Parm3) / 2 percent of the edge length is removed from each end. Parm3 = 100 removes
      ' nothing, and Parm3 = 80 removes 10% from each side.
      adddiffF = (xRt - Me.Xlt) * ((100 - Parm3) / 2 / 100)
      Me.Xlt = Me.Xlt + adddiffF : xRt = xRt - adddiffF

      Xlb = 1
      Xrb = wi1 - 1

      adddiffF = (Xrb - Xlb) * ((100 - Parm3) / 2 / 100)
      Xlb = Xlb + adddiffF
      Xrb = Xrb - adddiffF
    Else
      Me.Xlt = 1 : xRt = wi1 - 1
      adddiffF = (xRt - Me.Xlt) * ((100 - Parm3) / 2 / 100)
      Me.Xlt = Me.Xlt + adddiffF : xRt = xRt - adddiffF

      ' For a negative offset the top edge stays at full width, and the bottom edge is inset by
      ' the offset's absolute value on both sides instead.
      Xlb = Xlt * -1 + 1
      Xrb = (wi1 - 1) - Xlt * -1

      adddiffF = (Xrb - Xlb) * ((100 - Parm3) / 2 / 100)
      Xlb = Xlb + adddiffF
      Xrb = Xrb - adddiffF
    End If

    ' The vertical pass mirrors the horizontal one on the side edges. A positive Parm2 narrows the
    ' left edge (Ylt to Ylb) and keeps the right edge at 1 to he1-1.
    Ylt = (he1 - 1) * (Parm2 / 100)
    If Ylt >= 0 Then
      Me.Ylt = Ylt + 1 : Ylb = he1 - 1 - Ylt
      adddiffF = (Ylb - Me.Ylt) * ((100 - Parm3) / 2 / 100)
      Me.Ylt = Me.Ylt + adddiffF : Ylb = Ylb - adddiffF
      yRt = 1
      Yrb = he1 - 1
      adddiffF = (Yrb - yRt) * ((100 - Parm3) / 2 / 100)

      yRt = yRt + adddiffF
      Yrb = Yrb - adddiffF

    Else
      Me.Ylt = 1 : Ylb = he1 - 1
      adddiffF = (Ylb - Me.Ylt) * ((100 - Parm3) / 2 / 100)
      Me.Ylt = Me.Ylt + adddiffF : Ylb = Ylb - adddiffF
      ' For a negative Parm2 the left edge keeps full height, and the right edge is inset by the
      ' absolute offset at both ends.
      yRt = Ylt * -1 + 1
      Yrb = (he1 - 1) - Ylt * -1
      adddiffF = (Yrb - yRt) * ((100 - Parm3) / 2 / 100)
      yRt = yRt + adddiffF
      Yrb = Yrb - adddiffF

    End If

    cx = wi1 / 2 : cy = he1 / 2 : ImgX = (wi1 - TPic1.Width) / 2 : ImgY = (he1 - TPic1.Height) / 2

  End Sub


#End Region

End Class
