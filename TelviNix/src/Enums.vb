Public Enum RenderSequenceChangeOption
    MoveUp
    ModeDown
End Enum

Public Enum RenderPreviewImageMode
    ''' <summary>
    ''' No member is 0, so an unset field of this type holds a value that matches no mode.
    ''' </summary>
    ModeSelectedLayers = 2
    ModeEntireImage = 1
    ModeSelectedArea = 3
End Enum

Public Enum MiniPreviewOnlyActionType
    Rotate
End Enum

''' <summary>
''' Effects actions with their directions
''' </summary>
Public Enum Effects_Directions
    ''' <summary>
    ''' Directions are angles in degrees, counterclockwise from Up: Left is 90, Down is 180 and
    ''' Right is 270, with the diagonals halfway between. All is -1, outside the 0 to 359 range
    ''' of real angles.
    ''' </summary>
    EffectDirection_All = -1
    EffectDirection_NW = 45
    EffectDirection_Up = 0
    EffectDirection_NE = 315
    EffectDirection_Right = 270
    EffectDirection_SE = 225
    EffectDirection_Down = 180
    EffectDirection_SW = 135
    EffectDirection_Left = 90
End Enum

Public Enum Effects_Directions_OLDVB6
    '    'Directions
    EffectDirection_All = -1
    ''' <summary>
    ''' Uses the same angle numbers as Effects_Directions, so a value means the same direction
    ''' in either enum.
    ''' </summary>
    EffectDirection_ResizeObjectNW = 45
    EffectDirection_ResizeObjectUp = 0
    EffectDirection_ResizeObjectNE = 315
    EffectDirection_ResizeObjectRight = 270
    EffectDirection_ResizeObjectSE = 225
    EffectDirection_ResizeObjectDown = 180
    EffectDirection_ResizeObjectSW = 135
    EffectDirection_ResizeObjectLeft = 90
End Enum

''' <summary>
''' Defines the drawing mode for the editor's Function Graphs If we have Bezier curve functions
''' </summary>
''' <remarks></remarks>
Public Enum CurveType
    FreeCurve
    BezierCurve
End Enum

Public Enum CurveRenderMode
    ''' <summary>
    ''' No member has the value 2.
    ''' </summary>
    RenderOnActiveLayer = 0
    RenderOnActiveLayerAndALLUnderlayingLayers = 1
    RenderAlways = 3
End Enum

''' <summary>
''' Use to define a valid custom enumerator for ctlCommandHistory.AddAction
''' WARNING: The order on this enum is VERY IMPORTANT, do not change it!
''' </summary>
Public Enum HistoryAddActionType
    ''' <summary>
    ''' Every pair shown keeps an even _B value and its _A value at _B + 1, for example 600 and
    ''' 601 for SelectedAreas_Change. A new pair should follow the same rule.
    ''' </summary>
    Object_DoNothing_B = 0
    Object_DoNothing_A = 1
    Object_SelectedObjectsNoRenderNeedProperties_Changed_B = 100
    Object_SelectedObjectsNoRenderNeedProperties_Changed_A = 101
    Object_SelectedObjectsRenderNEEDProperties_Changed_B = 110
    Object_SelectedObjectsRenderNEEDProperties_Changed_A = 111
    Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B = 112
    Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A = 113
    Object_SelectedObjectsVectorialEffectsProperties_Changed_B = 114
    Object_SelectedObjectsVectorialEffectsProperties_Changed_A = 115
    Object_SelectedObjectsFillStyle_Changed_B = 120
    Object_SelectedObjectsFillStyle_Changed_A = 121
    Object_SelectedObjectsOutlineStyle_Changed_B = 122
    Object_SelectedObjectsOutlineStyle_Changed_A = 123
    Object_SelectedObjectsVectBitmapMaskStyle_Changed_B = 124
    Object_SelectedObjectsVectBitmapMaskStyle_Changed_A = 125
    Object_SelectedObjectsStylesAndEffects_Changed_B = 126
    Object_SelectedObjectsStylesAndEffects_Changed_A = 127
    'single styles change
    Object_ActiveObjectFillStyle_Changed_B = 130
    Object_ActiveObjectFillStyle_Changed_A = 131
    Object_ActiveObjectOutlineStyle_Changed_B = 132
    Object_ActiveObjectOutlineStyle_Changed_A = 133
    Object_SelectedObjectsFillANDMaskStyle_Changed_B = 150
    Object_SelectedObjectsFillANDMaskStyle_Changed_A = 151
    ' - The selected objs changed by mouse or keyboard or the entire layer order or the 
    'active SELECTED obj is changed and NOT the selected objs change
    'THIS action type saves also selected objs Order.
    Object_ActiveSelectedObjs_Changed_B = 200
    Object_ActiveSelectedObjs_Changed_A = 201
    'Object is deleted
    Object_ActiveSelectedObjs_Deleted_B = 300
    Object_ActiveSelectedObjs_Deleted_A = 301
    'Points of a line or curve is changed
    Object_CurveObjectPointsChanged_Changed_B = 400
    Object_CurveObjectPointsChanged_Changed_A = 401
    Object_RTFTextChange_Changed_B = 410
    Object_RTFTextChange_Changed_A = 411
    'This saves compleate objects creation order
    Object_BeforeGrouping_Change_B = 500
    Object_BeforeGrouping_Change_A = 501
    ' - Selected areas changed
    SelectedAreas_Change_B = 600
    SelectedAreas_Change_A = 601
    Object_RasterizedArea_Changed_B = 700
    Object_RasterizedArea_Changed_A = 701
    Object_RasterizedAreaANDMask_Changed_B = 702
    Object_RasterizedAreaANDMask_Changed_A = 703
    Object_CustomRasterizedArea_Changed_B = 710
    Object_CustomRasterizedArea_Changed_A = 711
    Object_EntireImageObjectsRenderNEEDProperties_Changed_B = 800
    Object_EntireImageObjectsRenderNEEDProperties_Changed_A = 801
    Object_EntireImageObjectsNoRenderNeedProperties_Changed_B = 802
    Object_EntireImageObjectsNoRenderNeedProperties_Changed_A = 803
    Object_AllImageObjectsFULLDATA_Changed_B = 804
    Object_AllImageObjectsFULLDATA_Changed_A = 805
    Object_AdjustBoardSizeAndResulotion_Changed_B = 900
    Object_AdjustBoardSizeAndResulotion_Changed_A = 901
    Object_CropImage_B = 902
    Object_CropImage_A = 903
    Object_LayersOrder_B = 910
    Object_LayersOrder_A = 911
    ' - These two event will occur when a CommandBaseLike opration is going to aplay to the selected objects
    'Actual objs data changed like ObjData, Appearance, Effects, Reduce Animation...and  works everytime 
    'A command like that is triggered ...here we addes new Action when the function Starts with param IsBeginJob=True 
    ObjectChangedByActionCommand_Change_B = 10000
    ObjectChangedByActionCommand_Change_A = 10001
    'Custom actions
    'with this we initialize new event to grab undo/redo history from outside VectorialDraw control
    CustomHistoryScript_B = 50000
    CustomHistoryScript_A = 50001
End Enum

''' <summary>
''' Actions Values:
''' 0=Idle
''' 1=Sin Wave
''' 2=Cos Wave
''' 1000=Squared1 Wave
''' 2000=Squared2 Wave
''' 3000=Triangular Wave
''' 4000=ZigZag Wave
''' </summary>
Public Enum CWaveMode
    Idle = 0
    Sin_Wave = 1
    Cos_Wave = 2
    ''' <summary>
    ''' The square, triangle and zigzag waves sit on thousands, apart from the 1 and 2 used by
    ''' sine and cosine.
    ''' </summary>
    Squared1_Wave = 1000
    Squared2_Wave = 2000
    Triangular_Wave = 3000
    ZigZag_Wave = 4000
End Enum

Public Enum d3DBevelTypes
    Bevel3D_TwoShades
    Bevel3D_OneShade
    Bevel3D_VB6Original
End Enum

Public Enum CopyObjectPropertiesMode
    'NOTE: If CopyObjectProperties is changed then stylePicker will need a one line update
    CopyObjectPropertiesAll = CopyHelperDataType.StylePropertiesString + CopyHelperDataType.ObjectPropertiesString + CopyHelperDataType.HelpMaskBitmap
    CopyObjectPropertiesStyle
    CopyObjectPropertiesEffects
End Enum

Public Enum GeneralActionTypes
    RenderActionScriptString = 0
    DeleteSelectedOrActiveObjects = 1
    Copy = 11
    CopyMergedLayes = 12
    CopyObjectPropertiesAll = 13
    CopyObjectPropertiesStyle = 14
    CopyObjectPropertiesEffects = 15
    PasteIntoCurrentImage = 20
    PasteAsNewOutlineSelection = 21
    PasteIntoCurrentSelection = 22
    PasteObjectProperties = 30
    PasteObjectPropertiesMerged = 31
    SelectAllArea = 100
    SelectNoneArea = 101
    SelectionInvert = 102
    SelectionCrop = 110
    FilpH = 200
    FlipV = 201
    FlipHV = 202
    Rotate = 300
    DeleteCurveActivePoint = 400
    CloneLayer = 2000
    ObjectPotisionChange = 3000
    CustomHistoryActionSctipt = 10000
End Enum

''' <summary>
''' Defines Layer option modification action
''' </summary>
''' <remarks></remarks>
Public Enum SingleLayerPropertyType
    LayerName
    LayerOpacity
    LayerVisiblility
    LayerMaskLockMode
    LayerAlphaMaskEnable
    LayerBlendMode
End Enum

Public Enum ChangeLayerPositionAction
    MoveToTop = 1
    MoveUp = 2
    MoveDown = 3
    MoveBottom = 4
End Enum

Public Enum VectorialEffectTypes
    ShadowEffect
    InnerShadowEffect
    GlowEffect
    InnerGlowEffect
    OutlineEffect
    InlineEffect
    d3DBevel
    Prespective
    Depth3D
    Emboss
    Curves
    PaintEffect
End Enum

''' <summary>These options are only set-up on allow paint mode.
''' This options enables or disables which transparent areas could be paint.
''' </summary>
''' <remarks></remarks>
Public Enum MaskLockOptions
    MaskIs_Unlocked = 0
    MaskIs_Locked = 1
End Enum

Public Enum ObjectItemRenderTiming
    ''' <summary>
    ''' RenderBeforeEffects is the implicit 0, so a default NewLayerProperties renders its alpha
    ''' mask and clippings before effects.
    ''' </summary>
    RenderBeforeEffects
    RenderAfterEffects
End Enum

Public Enum RasterActionMode
    RunActionOnObjectBitmap = 0
    RunActionOnObjectMask = 1
    RunActionOnObjectBitmapANDMask = 2
    ''' <summary>
    ''' Values 10 and 11 are the conditional forms of RunActionOnObjectMask. They differ only in
    ''' what happens when the mask is locked.
    ''' </summary>
    RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap = 10
    RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing = 11
End Enum

Public Enum ExecuteActionMode
    DefAutoExecute
    AllLayers
    SelectedLayres
    SelectedArea
End Enum

Public Enum CanvasActionCommandMode
    AdjustBoardSizeAndResolution = 0
    ResizeImage = 1
End Enum

Public Enum PPPCommonCurveTypes
    OutEqualToIn
    OutEqualToMax
    S_ShapedCurve
    Bell_ShapedCurve1
    Bell_ShapedCurve2
    InvertOutputCurve
    CutoffTresholdCurve
End Enum

Public Enum PPPCustomCurveChannel
    ''' <summary>
    ''' Channels are grouped in tens. Value \ 10 gives 0 for brightness, 1 for red, green and
    ''' blue, 2 for alpha and 3 for hue, saturation and luminance.
    ''' </summary>
    Brightness = 0
    Red = 10
    Green = 11
    Blue = 12
    Alpha = 20
    Hue = 30
    Sat = 31
    Lum = 32
End Enum

Public Enum ClsGdiDraw_Mask_Channel
    ''' <summary>
    ''' 0 and 255 are the two ends of a byte mask channel. Values between them have no member.
    ''' </summary>
    ClsGdiDraw_Channel_Masked = 0
    ClsGdiDraw_Channel_Visible = 255
End Enum

Public Enum CGdiPDraw_GradStretchMode
    CGdiPDraw_GradsStretchMode_Full
    ''' <summary>
    ''' Scales gradient from the first rib till last rib
    ''' </summary>
    ''' <remarks></remarks>
    CGdiPDraw_GradsStretchMode_Max_Rib
    ''' <summary>
    ''' Scales gradient thatcan fit from the first rib till last rib
    ''' </summary>
    ''' <remarks></remarks>
    CGdiPDraw_GradsStretchMode_Min_Rib
    CGdiPDraw_GradsStretchMode_Smart_Fit
End Enum

Public Enum ClsGdiPDraw_FunctionDrawMode
    Normal_ARGB_Image = 0
    Generate_RGB_Image = 1
    Generate_GrayMask_FromAlpha_Image = 2
End Enum

Public Enum CGdiPDraw_GradMode
    CGdiPDraw_GradMode_Linear
    CGdiPDraw_GradMode_Shape
    CGdiPDraw_GradMode_Radial
End Enum

''' <summary>This are the alerts og graphic engine, only after take this action 
''' user can use for example the copy/paste with mask + with the object data
''' </summary>
''' <remarks></remarks>
Public Enum CopyHelperDataType
    ''' <summary>
    ''' Used as addends in CopyObjectPropertiesMode.CopyObjectPropertiesAll, so a change here
    ''' moves those members too.
    ''' </summary>
    ObjectDataString = 0
    HelpMaskBitmap = 1
    ObjectPropertiesString = 2
    StylePropertiesString = 10
End Enum

Public Enum IEConvertToBWMode
    ModeDitherOrdered = 0
    ModeThreshold = 1
    ModeFloydSteinberg = 2
    ModeAutoLocalThreshold = 9
    ModeLocalMean = 10
    ModeLocalMedian = 11
    ModeLocalMeanMinMax = 12
End Enum

Public Enum IEMorhpingFilterType
    Filter_Minimum = 0
    Filter_Maximum = 1
    Filter_Opening = 2
    Filter_Closing = 3
End Enum

Public Enum EnumUnitsName
    Pixels
    Inches
    Centimeters
End Enum

Public Enum EmbossType
    StyleOverlayEmboss
    SolidEmboss
    ClassicEmboss
End Enum

Public Enum PathScaleMode
    Mode_AutoFitAndScale = 0
    Mode_ZoomScale = 1
End Enum

Public Enum TranslateToPathCoords_FixedHeight_Mode
    Mode_Ignore = 0
    Mode_Normal = 1
    Mode_Negative = 2
End Enum

Public Enum SetVobjBitmap_AspectRatioMode
    AskUser = 0
    AutoFit = 1
    AutoFit_MaxFill = 2
    Stretch = 3
End Enum

Public Enum FixedThumbSize
    Thumb_Small20 = 20
    Thumb_Small40 = 40
    Thumb_Small60 = 60
    Thumb_Small = 80
    ''' <summary>
    ''' Thumb_Small81 and Thumb_Medium151 are one above Thumb_Small and Thumb_Medium. If the
    ''' numbers were made equal, the members would become aliases that ToString and parsing
    ''' could not tell apart.
    ''' </summary>
    Thumb_Small81 = 81
    Thumb_Small100 = 100
    Thumb_Medium = 150
    Thumb_Medium151 = 151
    Thumb_Large = 220
End Enum

Public Enum FileOpenDialogWP_GraphicFilterType
    All_SupportedGraphicsAndProjects = 0
    All_SupportedGraphics_Exclude_ProjectFiles = 1
    ProjectFilesOnle = 2
    PhotoFilesFormatsOnly = 3
    WebPhotoFilesFormatOnly = 4
    GradientsColorSetFilesOnly = 100
    StylesFilesOnly = 101
End Enum

Public Enum CtlPreviewDialog_DialogType
    OpenDialog = 0
    SaveDialog = 1
End Enum

Public Enum CtlNextPrevBtn_ButtonType
    ButtonType_Next = 0
    ButtonType_Back = 1
End Enum

#Region "ObjectSelectionEnums"

''' <summary>
''' Actions Values:
''' 0 - Nothing
''' 1 - GeneralSelection
''' 2 - Line
''' 3 - Shape
''' 4 - Normal Text
''' 5 - Text Over Path
''' 6 - LayerBitmap
''' 7 - VectorialBitmap
''' 8 - VectorialCurve
''' </summary>
Public Enum SelectionObjectType
    type_Nothing = 0
    type_GeneralSelection = 1
    type_Line = 2
    type_Shape = 3
    type_RegularText = 4
    type_TextOverPath = 5
    type_LayerBitmap = 6
    type_VectorialBitmap = 7
    type_VectorialCurve = 8
End Enum

''' <summary>
''' Values 0 to 8 match SelectionObjectType member for member. The values 1000 and up have no
''' counterpart there.
''' </summary>
Public Enum SelectionObjectType_Extended
    type_Nothing = 0
    type_GeneralSelection = 1
    type_Line = 2
    type_Shape = 3
    type_RegularText = 4
    type_TextOverPath = 5
    type_LayerBitmap = 6
    type_VectorialBitmap = 7
    type_VectorialCurve = 8
    type_VectorialContinuesLine = 1000
    type_VectorialCustomShape = 1001
    type_MixedObjects = 5000
End Enum

Public Enum ObjectResizeAndMoveModeEnum
    NoResizeOrMoveAction = 0
    MoveObject = 1
    ResizeObjectNW = 2
    ResizeObjectUp = 3
    ResizeObjectNE = 4
    ResizeObjectRight = 5
    ResizeObjectSE = 6
    ResizeObjectDown = 7
    ResizeObjectSW = 8
    ResizeObjectLeft = 9
    RotateObject = 10
    RotateObjectTopRight = 11
    RotateObjectTopLeft = 12
    RotateObjectBottomLeft = 13
    RotateObjectBottomRight = 14
    MoveLeftLineEdgePoint = 20
    MoveRightLineEdgePoint = 21
    MenuBtnStandard = 30
    EditStyle_Move = 100
    EditStyle_ScaleXY = 101
    EditStyle_ScaleX = 102
    EditStyle_ScaleY = 103
    EditStyle_Rotate = 110
    EditStyle_MoveGradCenterPoint = 120
    Change_ShapeOutlineThickness = 130
    Change_CurveLineThickness = 131
    ClipObjectUp = 200
    ClipObjectRight = 201
    ClipObjectDown = 202
    ClipObjectLeft = 203
    ''' <summary>
    ''' CurvePoint1 and CurvePoint1000 name only the two ends of the 100000 to 101000 range. The
    ''' values between them have no member of their own.
    ''' </summary>
    CurvePoint1 = 100000
    CurvePoint1000 = 101000
    ''' <summary>
    ''' The selected-area block repeats Move through RotateObjectBottomRight with 500000 added.
    ''' For example, ResizeObjectSE 6 becomes Resize_SelectedArea_ObjectSE 500006.
    ''' </summary>
    Move_SelectedArea_Object = 500001
    Resize_SelectedArea_ObjectNW = 500002
    Resize_SelectedArea_ObjectUp = 500003
    Resize_SelectedArea_ObjectNE = 500004
    Resize_SelectedArea_ObjectRight = 500005
    Resize_SelectedArea_ObjectSE = 500006
    Resize_SelectedArea_ObjectDown = 500007
    Resize_SelectedArea_ObjectSW = 500008
    Resize_SelectedArea_ObjectLeft = 500009
    Rotate_SelectedArea_Object = 500010
    Rotate_SelectedArea_ObjectTopRight = 500011
    Rotate_SelectedArea_ObjectTopLeft = 500012
    Rotate_SelectedArea_ObjectBottomLeft = 500013
    Rotate_SelectedArea_ObjectBottomRight = 500014
    ''' <summary>
    ''' The crop-area block uses an offset of 600000 for the same members. For example,
    ''' ResizeObjectSE 6 becomes Resize_CropArea_ObjectSE 600006.
    ''' </summary>
    Move_CropArea_Object = 600001
    Resize_CropArea_ObjectNW = 600002
    Resize_CropArea_ObjectUp = 600003
    Resize_CropArea_ObjectNE = 600004
    Resize_CropArea_ObjectRight = 600005
    Resize_CropArea_ObjectSE = 600006
    Resize_CropArea_ObjectDown = 600007
    Resize_CropArea_ObjectSW = 600008
    Resize_CropArea_ObjectLeft = 600009
    Rotate_CropArea_Object = 600010
    Rotate_CropArea_ObjectTopRight = 600011
    Rotate_CropArea_ObjectTopLeft = 600012
    Rotate_CropArea_ObjectBottomLeft = 600013
    Rotate_CropArea_ObjectBottomRight = 600014
End Enum

#End Region

#Region "cCtlObjectPanel_Enums"

Public Enum LineObjectProperyName
    'Density, feather and contrast: the layer values of ObjectPropertyType
    ObjectStrechDensity = 110
    ObjectFeather = 120
    ObjectOnSofttContrast = 121
    ObjectOnSharpContrast = 122
    'Thickness
    LineThickness = 2000
    'Start and End Cap
    LineStartCap = 2001
    LineEndCap = 2002
    'Dash Style and Cap
    LineDashStyle = 2003
    LineDashCap = 2004
    LineBOTHDashStyleAndCap = 2005
    'JoinMode
    LineJoinMode = 2006
    'Remove Curve Point
    LineCurveRemoveControlPoint = 2100
    'Add Curve Point
    LineCurveAddControlPoint = 2101
    'Set Up number of perpoints
    LineCurveSetCustomeControlPointsCount = 2110
    'Set tens  value
    LineCurveTensValue = 2120
    LineClosedCurveDrawStyle = 2130
    'Set Up AA
    LineAntiAliasOFF = 2150
    LineAntiAliasON = 2151
End Enum

Public Enum RTFObjectPropertyName
    'RTF Text Properties
    RTFChangeText = 4000

    RTFTextAlignLeft = 4010
    RTFTextAlignCenter = 4011
    RTFTextAlignRight = 4012

    RTFTextBold = 4020
    RTFTextItalic = 4021
    RTFTextUnderLine = 4022
    RTFTextStrikeout = 4023
    'Set Up AA
    RTFTextAliasOFF = 4150
    RTFTextAliasON = 4151
End Enum

Public Enum TextOverPathObjectPropertyName
    'Text Over Path Properties
    'WARNING: In this enum box all the Values can be defined are when that require only String
    PathTextChange = 5000
    'When the path shape is changed
    PathTextShapeChanged = 5010
    PathTextBold = 5020
    PathTextItalic = 5021
    PathTextUnderLine = 5022
    PathTextStrikeout = 5023
    PathFontFamilyName = 5030
    PathFontSize = 5031
    'Path points text distance from the centerline of the path in pixels
    PathInsetPre = 5040
    PathTensPre = 5041
    'Set Up AA
    PathTextAntiAliasOFF = 5150
    PathTextAntiAliasON = 5151
End Enum

Public Enum ShapeObjectProperyName
    ShapePathAndLib = 3000
    ShapeDrawStyle = 3001
    ShapeOutlineThickness = 3010
    ShapeOutlineJoinCornersMode = 3011
    ShapeBOTHDashStyleAndCap = 3012
    'Set Up AA
    ShapeAntiAliasOFF = 3150
    ShapeAntiAliasON = 3151
End Enum

#End Region

#Region "VECTORIALDRAWINGLIBRARY"

Public Enum VObj_BlendMode
    VObj_Blend_Normal
    VObj_Blend_Darker
    VObj_Blend_Lighter
    VObj_Blend_Multiply
    VObj_Blend_Add
    VObj_Blend_Subtract
    VObj_Blend_Highlight
    VObj_Blend_Shadow
    VObj_Blend_Midtone
    VObj_Blend_Compare
    VObj_Blend_DeCompare
    VObj_Blend_And
    VObj_Blend_Or
    VObj_Blend_Xor
    VObj_Blend_NegativeLighter
    VObj_Blend_NegativeDarker
    ''' <summary>
    ''' Members before this take 0 to 15 implicitly, so 16 and 17 are unused. The members after
    ''' it count on from 18: Negative is 19 and SoftLight is 30. Inserting a member without an
    ''' explicit value renumbers every member after it.
    ''' </summary>
    VObj_Blend_SoftAdd = 18
    VObj_Blend_Negative
    VObj_Blend_Glow
    VObj_Blend_Exceptional
    VObj_Blend_Combo1
    VObj_Blend_Combo2
    VObj_Blend_Divide
    VObj_Blend_Screen
    VObj_Blend_Overlay
    VObj_Blend_Dodge
    VObj_Blend_Burn
    VObj_Blend_HardLight
    VObj_Blend_SoftLight

    'FOR MASK OPERATION ONLY
    VObj_Blend_BGReplaceBrighter = 700
    VObj_Blend_BGReplaceDarker
    VObj_Blend_BGReplaceGreenScreenMode
End Enum

Public Enum VObj_RenderState
    VObj_RenderNormal = 0
    VObj_RenderOnMouseOver = 1
    VObj_RenderOnMouseDown = 2
End Enum

Public Enum VObjMemoryHadnlingMode
    ''' <summary>Memory process to get max speed</summary>
    Fast_ModeFullBuffering = 0
    ''' <summary>Memory process to get max available space and less proccess speed</summary>
    Slow_ModeAutoBeffering = 1
End Enum

Public Enum ShapeDrawStyle
    ShapeDrawStyle_FilledAndOutlined = 0
    ShapeDrawStyle_OutLined = 1
    ShapeDrawStyle_Filled = 2
End Enum

Public Enum StyleWarpMode
    ''' <summary>
    ''' These five take their numbers from GDI+ WrapMode, so a cast between the two enums keeps
    ''' the meaning.
    ''' </summary>
    WM_Clamp = System.Drawing.Drawing2D.WrapMode.Clamp
    WM_Tile = System.Drawing.Drawing2D.WrapMode.Tile
    WM_TileFlipX = System.Drawing.Drawing2D.WrapMode.TileFlipX
    WM_TileFlipXY = System.Drawing.Drawing2D.WrapMode.TileFlipXY
    WM_TileFlipY = System.Drawing.Drawing2D.WrapMode.TileFlipY
    '
    WM_AutoFit = 1000
    WM_AutoFit_MaxFill = 1001
End Enum

#End Region

#Region "cCtlScrollAreaDrawBoard"

Public Enum FlipMode
    ''' <summary>
    ''' Same numbers as FilpH, FlipV and FlipHV in GeneralActionTypes, 200 to 202. A value keeps
    ''' its meaning across the two enums only while these stay equal.
    ''' </summary>
    FilpH = 200
    FlipV = 201
    FlipHV = 202
End Enum

#End Region
