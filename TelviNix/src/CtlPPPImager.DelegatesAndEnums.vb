' Declares the delegate signatures, enumerations and value structures that the CtlPPPImager user
' control uses to describe its events, editing tools, selection modes and raster actions. It
' contains no executable logic. The delegates group into notifications about files, layers,
' history, the selected vectorial object, colour sampling, user interaction and progress. Several
' "Needed" delegates pass their object ByRef, so a handler can hand a different instance back to
' the raiser. The structures bundle tool settings as value types, so each assignment or argument
' pass copies every field.
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Runtime.InteropServices
Imports TelviNix.My

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Events Decl"

    ''' <summary>
    ''' Because the parameter is ByRef, a handler that assigns a new Cls2010VectorialObject replaces
    ''' the raiser's own variable rather than a local copy of the reference. The line, curve, shape
    ''' and text property delegates below share this shape.
    ''' </summary>
    Public Delegate Sub FloodOrMagicFillObjectdNeededEventHandler(ByRef pFloodFillPorpObj As Cls2010VectorialObject)

    Public Delegate Sub LinePropertiesObjectdNeededEventHandler(ByRef pLinePorpObj As Cls2010VectorialObject)
    Public Delegate Sub CurvePropertiesObjectdNeededEventHandler(ByRef pCurvePorpObj As Cls2010VectorialObject)
    Public Delegate Sub CurveClosePropertiesObjectdNeededEventHandler(ByRef pCurvePorpObj As Cls2010VectorialObject)
    Public Delegate Sub ShapePropertiesObjectdNeededEventHandler(ByRef pShapePorpObj As Cls2010VectorialObject)
    Public Delegate Sub TextOverPathPropertiesObjectdNeededEventHandler(ByRef pTextOverPathPorpObj As Cls2010VectorialObject)
    Public Delegate Sub RTFTextPropertiesObjectdNeededEventHandler(ByRef pRTFTextPorpObj As Cls2010VectorialObject)


    ''' <summary>
    ''' Both render and property-change notifications also take the object ByRef, so a handler may
    ''' swap the instance the raising code continues with.
    ''' </summary>
    Public Delegate Sub ObjectWasRenderEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)
    Public Delegate Sub ObjectPropertiesWereChangedEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)

    'Physical files releated Events
    Public Delegate Sub LoadFileStartedEventHandler()
    ''' <summary>
    ''' FileLoaded lets listeners of the finished notification tell a successful load from a failed
    ''' one without a separate event.
    ''' </summary>
    Public Delegate Sub LoadFileFinishedEventHandler(FileLoaded As Boolean)
    Public Delegate Sub InEditFilePath_ChangedEventHandler(NewInEditFilePath As String)
    'Interface Frames related Events


    Public Delegate Sub TitleTextChangedEventHandler(NewTitle As String)
    ''' <summary>
    ''' The fill and outline style requests have identical ByRef signatures, so each lets its
    ''' handler supply or replace the Cls2010Styles instance the raiser reads afterwards.
    ''' </summary>
    Public Delegate Sub FillStyleNeededEventHandler(ByRef pFillStyle As Cls2010Styles)
    Public Delegate Sub OutlineStyleNeededEventHandler(ByRef pFillStyle As Cls2010Styles)

    'Layers related Events
    Public Delegate Sub FullyRefreshAllLayerListEventHandler()
    ''' <summary>
    ''' The two flags let a listener refresh only the layer image, only the mask, both, or neither
    ''' in a single call.
    ''' </summary>
    Public Delegate Sub RefreshAllLayersPropertiesEventHandler(RefreshLayerImage As Boolean, RefreshLayerMask As Boolean)

    ''' <summary>
    ''' SingleLayerPropertyType narrows the layer-list update to one property instead of the full
    ''' refresh above.
    ''' </summary>
    Public Delegate Sub LayersListUpadateSpecificProperyEventHandler(ProperyToUpdate As SingleLayerPropertyType)

    'History Actions related Events
    Public Delegate Sub HistoryListAddNewActionEventHandler(ActionDescription As String, ActionIconKey As String)
    ''' <summary>
    ''' The undo and redo state and their descriptions arrive together, so a listener can set both
    ''' buttons' enabled state and captions from one notification.
    ''' </summary>
    Public Delegate Sub RefreshUndoRedoButtonsEventHandler(HistoryCanUndo As Boolean, HistoryCanRedo As Boolean, HistoryUndoActionDescription As String, HistoryRedoActionDescription As String)
    Public Delegate Sub HistoryListNeedFullRefreshEventHandler()


    'events forward in coding related to -- CURRENT Selected Vectorial Object
    Public Delegate Sub ActiveObjectChangedEventHandler()
    Public Delegate Sub ActiveEditingToolChangedEventHandler()
    Public Delegate Sub ActiveSelectedVObjOutlineStyleChangedEventHandler()
    Public Delegate Sub ActiveSelectedVObjFillStyleChangedEventHandler()

    ''' <summary>
    ''' The MouseUp and MouseMove variants carry the same SelectionObjectType argument, letting
    ''' listeners treat a finished change and a change in progress differently.
    ''' </summary>
    Public Delegate Sub ObjectsPropertiesChangedViaObjectInterface_MouseUpEventHandler(l_ObjectType As SelectionObjectType)
    Public Delegate Sub ObjectsPropertiesChangedViaObjectInterface_MouseMoveEventHandler(l_ObjectType As SelectionObjectType)
    ''' <summary>
    ''' The argument is an array, so one drag can deliver several file paths at once.
    ''' </summary>
    Public Delegate Sub DragFileToOpenEventHandler(l_FilePath As String())
    Public Delegate Sub VectorialEffectsChangedViaUserInterfaceEventHandler()

    ''' <summary>
    ''' MouseRightClicked separates a right-button pick from a left-button pick of the same colour;
    ''' the preview delegate below carries only the colour.
    ''' </summary>
    Public Delegate Sub ColorSamplerPickedEventHandler(PickedColor As Color, MouseRightClicked As Boolean)
    Public Delegate Sub ColorSamplerPreviewEventHandler(PickedColor As Color)

    Public Delegate Sub ActiveInterfactedObjectTextChangesEventHandler(ByVal l_Text As String)

    Public Delegate Sub SelectedObjectsCountChangedEventHandler(CurSelectedObjectCount As Integer)
    Public Delegate Sub SelectedAreaChangedEventHandler()
    Public Delegate Sub SelectedObjectsDeletedEventHandler()

    Public Delegate Sub RefeshParentToolbarsEventHandler()

    Public Delegate Sub CurvesPanelNeedsRefreshEventHandler()

    'Forward PPP Control properties/events

    Public Delegate Sub UserInteractStartedEventHandler(InteractAction As ObjectResizeAndMoveModeEnum)
    ''' <summary>
    ''' Start and end share ObjectResizeAndMoveModeEnum, so a listener can pair each end with the
    ''' start of the same interaction kind.
    ''' </summary>
    Public Delegate Sub UserInteractEndedEventHandler(InteractAction As ObjectResizeAndMoveModeEnum)

    Public Delegate Sub TotalObjectsCountChangedEventHandler(NewObjectCountInPPPImageCtl As Integer)

    Public Delegate Sub XYCoardsChangedEventHandler(ByVal l_clsUnits As ClsGeometricUnits)
    Public Delegate Sub WiHeChangedEventHandler(ByVal l_clsUnitsWiHe As ClsGeometricUnits)


    Public Delegate Sub ZoomChangedEventHandler(ByVal CurZoom As Integer)

    Public Delegate Sub NewDraggedBitmapFileAddedIntoCurrentImageEventHandler()

    ''' <summary>
    ''' Progress is reported as a current stage out of a total stage count, both Long. For example,
    ''' 3 of 12 means a quarter done.
    ''' </summary>
    Public Delegate Sub ProgressEventHandler(ByVal TotalStages As Long, ByVal CurrentSatge As Long)
    ''' <summary>
    ''' The bitmap is passed ByRef, so a handler could replace the caller's Bitmap reference.
    ''' </summary>
    Public Delegate Sub DebugStatus1EventHandler(ByRef l_StatusPic As Drawing.Bitmap)

#End Region

#Region "Enums Decl"

    ''' <summary>
    ''' Selects what happens when something is dragged onto a control that already holds content:
    ''' raise an event, load into an existing object, or add a new object.
    ''' </summary>
    Public Enum DragIntoNoneEmptyControlMode
        Mode_RaiseEvent = 0
        Mode_LoadIntoExistObject = 1
        Mode_LoadAsNewObject = 2
    End Enum

    Enum MagicWandSelectAreaMode
        SelectArea_ByAutoDetectLayer = 0
        SelectArea_ByActiveOrSelectedLayers = 1
        SelectArea_WholePictureLayer = 2
    End Enum

    Enum MagicWandSelectAreaMethod
        SelectArea_MethodNormal = 0
        SelectArea_MethodAllPixels = 1
        ''' <summary>
        ''' SuperWand sits at 100, apart from the two ordinary methods at 0 and 1.
        ''' </summary>
        SelectArea_SuperWand = 100
    End Enum


    Enum SetStyleMode
        SetAs_FillStyle = 0
        SetAs_OutlineStyle = 1
    End Enum

    Enum TransformStyleViaInterfaceMode
        Mode_AutoSelectStyle = 0
        Mode_FillStyle = 1
        Mode_OutlineStyle = 2
        Mode_AlphaMaskStyle = 3
    End Enum


    Enum SelectedAreasTransformMode
        NoTransformAllowed = 0
        TransformSelection_Without_Content = 1
        TransformSelection_WITH_Content = 2
    End Enum



    Enum DrawToolMode
        DrawAsVectorObject = 0
        DrawObjectDirectlyOnLayer = 1
    End Enum

    Enum MagiWandMatchMode
        Mode_MatchBrightness = 0
        Mode_MatchHue = 1
        Mode_MatchRGB = 2
    End Enum


    Enum SelectAreaMode
        StartNewSelection = 0
        AddToCurrentSelection = 1
        SubFromCurrentSelection = 2
        ''' <summary>
        ''' SelectNone is kept at 100, away from the three combine modes 0 to 2.
        ''' </summary>
        SelectNone = 100
    End Enum

    Enum ObjectRsterActionsPreviewDelay
        SuperFast = 10
        Fast = 50
        Normal = 100
        Slow = 150
    End Enum

    Enum ObjectActionMode
        PreformActionOnSelectedOrActive = 0 ' else mean selected O
        PreformActionOnSelecedONLY = 1 ' else mean selected O
    End Enum


    Enum InteractObjectType
        None = 0
        SelectedArea = 1
        VectorialObjects = 2
        CropRect = 3
    End Enum

    ''' <summary>
    ''' History_Idle is 0, so an unset HistoryInterfaceAction reads as idle.
    ''' </summary>
    Enum HistoryInterfaceAction
        History_Idle = 0
        History_Undo = 1
        History_Redo = 2
    End Enum

#Region "Editing Tools Releated Enum declaration"

    ''' <summary>
    ''' Values are grouped by tens: selection tools 0 to 5, drawing 10 to 18, crop 30 to 31,
    ''' samplers 40 to 43 and text 50 to 51. An unset EditingToolType is ToolPointer (0).
    ''' Renumbering a member changes any value already stored as an integer.
    ''' </summary>
    Enum EditingToolType ' NOTE!!!!!!  EditingToolType -- new tools List,  ToolContLines toolType

        'VectorialSelectAreaTools -- NO UNDO action
        ToolPointer = 0  ''editing tool ToolPointer
        ToolZoom = 1  ''editing tool ToolZoom
        ToolMoveRotateResize = 2 ''editing tool ToolMove
        ToolStandardAreaSelection = 3

        ToolMagicWandAreaSelection = 4 ''editing tool ToolMagicWandArea
        ToolSuperWandAreaSelection = 5 ''editing tool ToolSuperWandArea


        'VectorialDrawingTools ------------- NOTE: save to histoty as separate object
        ToolLine = 10  ''editing tool ToolDrawLine
        ToolContLines = 11
        ToolCurve = 12  ''EditingToolDrawFreeHand Drawing Type
        ToolShape = 15   ''editing tool DrawTool
        ToolCustomShape = 16   ''editing tool DrawTool
        ToolFloodFill = 17
        ToolMagicFill = 18

        'VoctorialCropTool -- also selecting area
        ToolCrop = 30
        ToolLevelerCrop = 31

        'NotVectorialTools  ------------- save to histoty as sigle photo by photo (creating a new history object by the control point of view)
        ToolColorSampler = 40
        ToolGradientSampler = 41
        ToolPatternSampler = 42
        ToolTextureSampler = 43


        'Voctorial text drawing Tool -- NOTE: save to histoty as separate object
        RegularText = 50
        TextOverPath = 51

    End Enum


    Enum EditingToolGroupType
        OtherToolGroupType = 0
        SelectAreaToolGroupType = 1
        DrawingToolType = 2
        CropToolType = 3
        ObjectDeformationType = 4
    End Enum

#End Region


    ''' <summary>
    ''' ModeStandard (0) is the default interface draw mode. The other two modes distinguish
    ''' transforming the selected area alone from transforming it together with its content.
    ''' </summary>
    Enum GroupMoveRotateResize_Interface_DrawMode
        ModeStandard = 0
        ModeSelectedArea = 1
        ModeSelectedAreaContentTransform = 2
    End Enum


#Region "RasterActionEnums"

    ''' <summary>
    ''' Members are grouped by numeric range: sharpen 100 to 110, blur 120 to 130, red-eye 200 to
    ''' 201, noise reduction 210 to 250, bitmap and overlay actions 1000 to 1101, advanced filters
    ''' 2000 to 2410, and spin, shear and wave transforms 5000 to 5003.
    ''' </summary>
    Enum RasterActionType
        Sharp_Custom = 100
        Sharp_Light = 101
        Sharp_Medium = 102
        Sharp_Extreme = 103
        Sharp_UnsharpMask = 105

        Sharp_SuperSharp = 106
        Sharp_MacroSharp = 107
        Sharp_AutoMacroEnhance = 108

        Sharp_ColorSharp = 109
        Sharp_AutoColorEnhance = 110

        Blur_Custom = 120
        Blur_Soften = 121
        Blur_SoftenMore = 122
        Blur_Light = 123
        Blur_Medium = 124
        Blur_Extreme = 125
        Blur_Gaussian = 130


        ''' <summary>
        ''' The colour and tone adjustments occupy 0 to 26. Because BrightnessContrast is 0, an
        ''' uninitialised RasterActionType variable holds BrightnessContrast.
        ''' </summary>
        BrightnessContrast = 0
        AutoBrightness = 1
        AutoContrast = 2
        AutoCorrectDarkPicture = 3
        AutoWhiteBalance = 4
        ManualWhiteBalance = 5

        RGB = 6
        RGBabs = 7
        ColdWarm = 8
        LogStretch = 9
        ExpStretch = 10
        Gamma = 11

        GrayScale = 12
        NegativeBitmap = 13
        HSL = 14
        Solarize = 15

        Colorize = 16
        Xolorize = 17
        Posterize = 18
        FadeToGray = 19
        Metalize = 20
        RGBtoBGR = 21
        Duotone = 22
        BlackAndWhitePhotograph = 23
        Sepia = 24
        HSV = 25
        ColorReplace = 26


        RedEyeAuto_Filter = 200
        RedEyeCustom_Filter = 201


        PPPNoiseReduction1Auto_Filter = 210
        PPPNoiseReduction1AutoSuper_Filter = 211
        PPPNoiseReduction_ModerateMedian_Filter = 215
        PPPNoiseReduction_ExtremeMedian_Filter = 216


        PPPNoiseReduction1Custom_Filter = 250

        PPPClassis_EdgeDetect = 260

        PPPCustomConvlutionFilter = 270
        PPPCustomRasterCurvesSet = 280


        ClearBitmapArea = 1000

        ObjectOverlay = 1100
        ObjectMASKOverlay = 1101

        'Advanced
        HistogramView = 2000
        HistogramAutoEqualize = 2001
        HistogramAdjustsSaturationAndLuminance = 2002

        IEAdjustTemperature = 2010

        IEAutoWhiteBalance = 2100
        IEWhiteBalanceGrayWorld = 2101
        IEAutoBlackWhiteBalance = 2102


        IEConvertToBWDithered = 2200
        IEConvertToBWAutoTH = 2201
        IEConvertToBWFloydSteinberg = 2202
        IEConvertToBWAutoLocalThreshold = 2203
        IEConvertToBWCustom = 2204

        IEConvertToCustomColorNum = 2210

        IEFilter_MedianAuto = 2300

        IEFilter_EdgeDetectShenCastan = 2400
        IEFilter_EdgeDetectSobel = 2401

        'New Morphing effect
        IEMorphingFilter = 2410

        'Special Transforms
        Spin_Transfrom = 5000
        SpinWave_Transfrom = 5001

        ShearXY_Transform = 5002
        WaveFlag_Transform = 5003

    End Enum

#End Region

    ''' <summary>
    ''' Values are spaced so related mouse actions share a range, for example the three selection
    ''' actions at 20 to 22. Action_Idle (0) is the default.
    ''' </summary>
    Public Enum MouseActionType
        Action_Idle = 0
        Action_MoveRotateResize = 10
        Action_StandardSelection = 20
        Action_MagicWandSelection = 21
        Action_SuperWandSelection = 22
        Action_ObjectDrwaing = 30
        Action_Crop = 40
        Action_Leveler = 41
        Action_ImageScroll = 300
    End Enum


    ''' <summary>
    ''' DrawEnded is given 0, the same value as DrawIdle. The two therefore compare equal, and a
    ''' stored DrawObjectState cannot tell them apart. This enum is Private, so only CtlPPPImager
    ''' sees it.
    ''' </summary>
    Private Enum DrawObjectState
        DrawIdle = 0
        DrawStarted = 1
        Drawing = 2
        DrawEnded = 0
    End Enum


    ''' <summary>
    ''' As a Structure, assigning or passing this copies every field, so edits to a copy do not
    ''' reach the original. SelectionMode defaults to StartNewSelection (0).
    ''' </summary>
    Public Structure StandardSelectionToolProperties
        Public SelectionShapeLib As MdlPaths.pathType
        Public SelectionShapeID As Long
        Public SelectionShapeFeatherLevel As Integer
        Public SelectionSharpFeather As Long
        Public SelectionAntiAlias As Integer
        Public SelectionAngle As Double
        Public SelectionMode As SelectAreaMode
    End Structure

    ''' <summary>
    ''' Defaults follow the enum zeros: brightness matching, auto-detected layer, the normal method
    ''' and a new selection. Numeric fields start at 0 and WandSelectContourOnly starts False.
    ''' </summary>
    Public Structure MagicWandSelectionToolProperties
        Public WandMatchMode As MagiWandMatchMode
        Public WandTolerance As Integer
        Public WandAntiAlias As Integer
        Public WandFeatherLevel As Integer
        Public WandSharpFeather As Long
        Public WandSelectAreaBy As MagicWandSelectAreaMode
        Public WandSelectMethod As MagicWandSelectAreaMethod
        Public WandCloseHolesTreshHold As Integer
        Public WandSelectionMode As SelectAreaMode
        Public WandSelectContourOnly As Boolean

        Public FillOpacity As Integer  ' 0-255
        Public FillDensity As Integer  ' 0-255
        Public FillBlendMode As VObj_BlendMode
        Public FillAsContinuesPattren As Boolean

    End Structure

    ''' <summary>
    ''' The two Boolean flags default to False, so by default sampling is not taken from all layers
    ''' and does not include the alpha channel.
    ''' </summary>
    Public Structure SamplerToolProperties
        Public Tool_SamplerCommon_SampleAllLayers As Boolean
        Public Tool_SamplerCommon_SampleWithAlphaChannel As Boolean
        Public ToolSamplerSize As Size
    End Structure

    Public Enum StyleTransformMode
        Transform_FillStyle = 0
        Transform_ShapeOutlineStyle = 1
        Transform_AlphaMaskStyle = 2
    End Enum

    ''' <summary>
    ''' Values step by tens, and NoExtraInterface (0) is the default.
    ''' </summary>
    Public Enum ExtraVObjectInterfaceType
        NoExtraInterface = 0
        EditStyleInterface = 1  '  colros fonts brushes  gradient
        EditPrespectiveInteface = 10 ''  red dots 
        EditClipInteface = 20 'text  graphick
        ScrollImage = 30  ''only for picture
    End Enum

    ''' <summary>
    ''' The nested StandardSelectionToolProperties is held by value, so copying this structure also
    ''' copies all of the nested selection settings.
    ''' </summary>
    Public Structure SelectShapedAreaInfo
        Public SizeAndLocation As Rectangle
        Public ExtendedProperties As StandardSelectionToolProperties
    End Structure

    ''' <summary>
    ''' The position, size and angle fields are Double and default to 0. TitleText defaults to
    ''' Nothing until assigned.
    ''' </summary>
    Public Structure InteractedObjectProperties
        Public Xc As Double
        Public Yc As Double
        Public Wi As Double
        Public He As Double
        Public AngleDeg As Double
        Public TitleText As String
    End Structure

#End Region

End Class
