' Designer half of a Windows Forms user control that hosts an image canvas with scroll bars,
' optional rulers and tool cursors, plus the field declarations the rest of the partial class
' works from. InitializeComponent creates the child controls, two image lists and fourteen timers,
' sets their layout and intervals, and adds five controls to the Controls collection inside a
' SuspendLayout/ResumeLayout pair so layout runs once at the end. The image lists and timers are
' created with the components container, which Dispose releases, while the scroll bars and picture
' boxes live in Controls and go down with the base control. The fields below hold editing state,
' mouse coordinates, selection buffers, undo history, grid and ruler settings and the events
' raised to the hosting form.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports PowerPacks
Imports GongSolutions.Shell
Imports PosIpCtlTypesX0Y0Z1Cs
Imports PosIpCtlOperations0
Imports System.Threading
Imports PosNetIPCLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base class still releases its window and children even if
        ' disposing the container throws.
        Try
            ' disposing is False when the call comes from the finalizer, when managed objects must
            ' not be touched; components is Nothing if InitializeComponent never ran.
            If disposing AndAlso components IsNot Nothing Then
                ' Only objects built with Me.components live in this container: both image lists
                ' and all timers, so disposing it also stops any timer still running.
                components.Dispose()
            End If
        Finally
            ' The base control disposes the child controls held in Controls, which covers the
            ' scroll bars and the three picture boxes.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlPPPImager))
        Me.VScrl1 = New System.Windows.Forms.VScrollBar()
        Me.HScrl1 = New System.Windows.Forms.HScrollBar()
        Me.ImgLstToosIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgLstToosIcons2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerAnimateSelectionArea = New System.Windows.Forms.Timer(Me.components)
        Me.TimerGlobal = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncStyleTransform = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncPointerScrollTool = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncResize = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRefreshGrid = New System.Windows.Forms.Timer(Me.components)
        Me.PicRulersX = New System.Windows.Forms.PictureBox()
        Me.PicRulersY = New System.Windows.Forms.PictureBox()
        Me.TimerRefreshRulers = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRtfTextUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRtfTextPreview = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRTFTextStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.PicImgV = New TelviNix.CtlPosPictureBox()
        Me.TimerTextOverPathUpdate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PicRulersX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRulersY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImgV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VScrl1
        '
        Me.VScrl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrl1.Location = New System.Drawing.Point(299, 0)
        Me.VScrl1.Name = "VScrl1"
        Me.VScrl1.Size = New System.Drawing.Size(20, 253)
        Me.VScrl1.TabIndex = 2
        '
        'HScrl1
        '
        Me.HScrl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrl1.Location = New System.Drawing.Point(0, 252)
        Me.HScrl1.Name = "HScrl1"
        Me.HScrl1.Size = New System.Drawing.Size(300, 17)
        Me.HScrl1.TabIndex = 1
        '
        'ImgLstToosIcons
        '
        Me.ImgLstToosIcons.ImageStream = CType(resources.GetObject("ImgLstToosIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstToosIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstToosIcons.Images.SetKeyName(0, "GeneralCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(1, "ZoomCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(2, "Pan.png")
        Me.ImgLstToosIcons.Images.SetKeyName(3, "RotateCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(4, "SelectCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(5, "SelectAddCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(6, "SelectSubCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(7, "MagicWandCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(8, "MagicWandAddCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(9, "MagicWandSubCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(10, "FloodFillCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(11, "Crop.png")
        Me.ImgLstToosIcons.Images.SetKeyName(12, "ColorSampler1.png")
        '
        'ImgLstToosIcons2
        '
        Me.ImgLstToosIcons2.ImageStream = CType(resources.GetObject("ImgLstToosIcons2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstToosIcons2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstToosIcons2.Images.SetKeyName(0, "MoveStyle2.png")
        '
        'TimerAnimateSelectionArea
        '
        Me.TimerAnimateSelectionArea.Interval = 250
        '
        'TimerGlobal
        '
        Me.TimerGlobal.Enabled = True
        '
        'TimerAsyncStyleTransform
        '
        Me.TimerAsyncStyleTransform.Interval = 50
        '
        'TimerAsyncPointerScrollTool
        '
        Me.TimerAsyncPointerScrollTool.Interval = 25
        '
        'TimerAsyncResize
        '
        Me.TimerAsyncResize.Interval = 200
        '
        'TimerRefreshGrid
        '
        Me.TimerRefreshGrid.Interval = 10
        '
        'PicRulersX
        '
        Me.PicRulersX.Location = New System.Drawing.Point(0, 0)
        Me.PicRulersX.Name = "PicRulersX"
        Me.PicRulersX.Size = New System.Drawing.Size(319, 22)
        Me.PicRulersX.TabIndex = 3
        Me.PicRulersX.TabStop = False
        Me.PicRulersX.Visible = False
        '
        'PicRulersY
        '
        Me.PicRulersY.Location = New System.Drawing.Point(0, 0)
        Me.PicRulersY.Name = "PicRulersY"
        Me.PicRulersY.Size = New System.Drawing.Size(29, 268)
        Me.PicRulersY.TabIndex = 4
        Me.PicRulersY.TabStop = False
        Me.PicRulersY.Visible = False
        '
        'TimerRefreshRulers
        '
        Me.TimerRefreshRulers.Interval = 10
        '
        'TimerRtfTextUpdate
        '
        Me.TimerRtfTextUpdate.Interval = 500
        '
        'TimerRtfTextPreview
        '
        Me.TimerRtfTextPreview.Interval = 500
        '
        'PicImgV
        '
        Me.PicImgV.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicImgV.BackColor = System.Drawing.Color.White
        Me.PicImgV.Location = New System.Drawing.Point(58, 44)
        Me.PicImgV.Name = "PicImgV"
        Me.PicImgV.Size = New System.Drawing.Size(196, 159)
        Me.PicImgV.TabIndex = 0
        Me.PicImgV.TabStop = False
        '
        'TimerTextOverPathUpdate
        '
        Me.TimerTextOverPathUpdate.Interval = 500
        '
        'CtlPPPImager
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.VScrl1)
        Me.Controls.Add(Me.HScrl1)
        Me.Controls.Add(Me.PicImgV)
        Me.Controls.Add(Me.PicRulersX)
        Me.Controls.Add(Me.PicRulersY)
        Me.DoubleBuffered = True
        Me.Name = "CtlPPPImager"
        Me.Size = New System.Drawing.Size(319, 269)
        CType(Me.PicRulersX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRulersY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImgV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' The canvas is anchored to no edge, so resizing the control does not stretch or move it. It
    ''' starts at 58,44 with a white background and a size of 196 by 159.
    ''' </summary>
    Friend WithEvents PicImgV As CtlPosPictureBox
    ''' <summary>
    ''' Anchored top, bottom and right, so it keeps hugging the right edge and grows with the
    ''' height; it starts at x 299 in a 319 wide control.
    ''' </summary>
    Friend WithEvents VScrl1 As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' Anchored bottom, left and right, so it follows the bottom edge at y 252 and widens with the
    ''' control.
    ''' </summary>
    Friend WithEvents HScrl1 As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' Thirteen cursor images whose keys are set by index 0 to 12. Code that fetches an image by
    ''' index depends on this order.
    ''' </summary>
    Friend WithEvents ImgLstToosIcons As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Holds a single image keyed "MoveStyle2.png" at index 0.
    ''' </summary>
    Friend WithEvents ImgLstToosIcons2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Ticks every 250 ms once started; it is disabled at design time.
    ''' </summary>
    Friend WithEvents TimerAnimateSelectionArea As System.Windows.Forms.Timer
    ''' <summary>
    ''' The only timer enabled from construction. No Interval is set, so it uses the Windows Forms
    ''' default of 100 ms.
    ''' </summary>
    Friend WithEvents TimerGlobal As System.Windows.Forms.Timer
    ''' <summary>
    ''' 50 ms interval, disabled until started.
    ''' </summary>
    Friend WithEvents TimerAsyncStyleTransform As System.Windows.Forms.Timer
    ''' <summary>
    ''' 25 ms interval, the shortest of the non-refresh timers, disabled until started.
    ''' </summary>
    Friend WithEvents TimerAsyncPointerScrollTool As System.Windows.Forms.Timer
    ''' <summary>
    ''' 200 ms interval, disabled until started.
    ''' </summary>
    Friend WithEvents TimerAsyncResize As System.Windows.Forms.Timer
    ''' <summary>
    ''' 10 ms interval; TimerRefreshRulers uses the same value.
    ''' </summary>
    Friend WithEvents TimerRefreshGrid As System.Windows.Forms.Timer
    ''' <summary>
    ''' A 319 by 22 strip at the top-left corner, hidden at start.
    ''' </summary>
    Friend WithEvents PicRulersX As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A 29 by 268 strip also placed at 0,0, so it overlaps the top ruler in the corner; hidden at
    ''' start.
    ''' </summary>
    Friend WithEvents PicRulersY As System.Windows.Forms.PictureBox
    Friend WithEvents TimerRefreshRulers As System.Windows.Forms.Timer
    ''' <summary>
    ''' 500 ms interval, the same as TimerRtfTextPreview and TimerTextOverPathUpdate.
    ''' </summary>
    Friend WithEvents TimerRtfTextUpdate As System.Windows.Forms.Timer
    Friend WithEvents TimerRtfTextPreview As System.Windows.Forms.Timer
    ''' <summary>
    ''' Never configured in InitializeComponent, so it has the default 100 ms interval and starts
    ''' disabled.
    ''' </summary>
    Friend WithEvents TimerRTFTextStartUp As System.Windows.Forms.Timer
    Friend WithEvents TimerTextOverPathUpdate As System.Windows.Forms.Timer


    Private Cur_CtlPPPImagerClass_InstaneID As Integer

#Region "-- PPP Main object declaration"
    ''Image Class (.PPPIC format) support independent collection of Scene layers each with own bitmaps, vecdtors texts and effects
    Private l_PPPImgActiveFilePath As String
    ''' <summary>
    ''' The single object currently active, kept apart from the selected-object collection below.
    ''' </summary>
    Private PPPImgActiveFrame_ActiveObject As Cls2010VectorialObject
    ''' <summary>
    ''' Visual Basic Collection objects are 1-based, so the first item of this and the
    ''' selected-areas collection is at index 1, not 0.
    ''' </summary>
    Private PPPSelectedObjectsClc As Collection
    Private PPPSelectedAreasClc As Collection
    Private PPPSelectedAreas_Group As ClsGroupVObj
    ''' <summary>
    ''' This flag and the next are Boolean fields that start False until code sets them.
    ''' </summary>
    Private PPPSelectedAreas_Group_SuccessfulyCreated As Boolean
    Private PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle As Boolean
    Private DraggedBitmapAdded As Boolean
    Private Dragged_VObj As Cls2010VectorialObject
    Private l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface As Boolean
    Private HideObjectInterfaceDuringInteraction As Boolean
    Private l_ControlIsInFocus As Boolean
    Private UserIsScorlling As Boolean

    ''' <summary>
    ''' The view adapter, view buffer and real mask buffer are kept together for the selection mask.
    ''' The rectangle at the next line records the size and location the real buffer was built for.
    ''' </summary>
    Private SelAreaMsk_ViewRendererAdapter As ClsViewAdapter
    Private SelAreaMsk_ViewBuffer As Bitmap
    Private SelAreaMsk_RealMaskBuffer As Bitmap
    Private SelAreaMsk_RealMaskSizeLocation As Rectangle  'These propeties will kelp us know if the real buffer needs updating
    ''' <summary>
    ''' Declared as Long, the 64-bit integer type, unlike the Integer counters further down.
    ''' </summary>
    Private SelCycleStartPoint As Long
    Private HideSelectionMark As Boolean
    Private SelPriviewObj As Cls2010VectorialObject

    ''' <summary>
    ''' Public Color structures default to Color.Empty until something assigns them.
    ''' </summary>
    Public SelClr1 As Color
    Public SelClr2 As Color
#End Region

#Region "-- PicViewer Objects Declararation"
    Private ControlInFocus As Boolean
    Private ImageLoaded As Boolean
    Private ViewAdapter As ClsViewAdapter
    ''' <summary>
    ''' These three interface sizes start at 0 until code assigns them.
    ''' </summary>
    Private InterfaceSqrSize As Integer
    Private InterfaceRotateLineSize As Integer
    Private InterfaceLineThicknessLineSize As Integer
    ''' <summary>
    ''' The renderer and element come from System.Windows.Forms.VisualStyles, reached through the
    ''' VisualStyles name because the Forms namespace is in scope.
    ''' </summary>
    Private InterfaceMenuBtnRenderer As VisualStyles.VisualStyleRenderer
    Private InterfaceMenuBtnElement As VisualStyles.VisualStyleElement
    Private InterfaceMenuBmp As Bitmap
    Private InterfaceDefOpenFilePath As String
#End Region

    Private l_ScrollBarsVisible As Boolean
    Private l_RenderEffectsDuringTransform As Boolean

    Private InterfaceExtraSqrSize As Integer

    ''' <summary>
    ''' A bitmap buffer for the canvas, separate from the drag-enter buffer declared later.
    ''' </summary>
    Private PicImgV_Image_Buffer As Bitmap


#Region "-- Toolbox Pnael"


    ''' <summary>
    ''' The active tool and its group are kept as separate fields, so both have to be kept in step
    ''' when the tool changes.
    ''' </summary>
    Private l_ActiveEditingTool As EditingToolType
    Private l_ActiveEditingToolGroupType As EditingToolGroupType
    Private l_ToolMoveRotateResizeTool_ExtraInterface As ExtraVObjectInterfaceType
    Private l_ToolAllowsSelectingObjects As Boolean
    Private l_ToolAllowsTransformSelectedAreas As SelectedAreasTransformMode

    Private l_ActiveToolDefaultCursor As Cursor
    Private l_RotateCursor As Cursor

    ''' <summary>
    ''' Reference, mode, base style and deltas for a style transform are stored as fields rather
    ''' than locals, so their values outlive the call that sets them.
    ''' </summary>
    Private AsyncTransformVObjStyle_VObjRef As Cls2010VectorialObject
    Private AsyncTransformVObjStyle_VObjStryleTransformMode As StyleTransformMode
    Private AsyncTransformVObjStyle_BaseStyleParametersRef As Cls2010Styles
    Private AsyncTransformVObjStyle_xDelta As Integer
    Private AsyncTransformVObjStyle_yDelta As Integer
    ''' <summary>
    ''' Angle, scale and gradient-centre deltas are Double, while the x and y deltas above are
    ''' Integer.
    ''' </summary>
    Private AsyncTransformVObjStyle_AngleDelta As Double
    Private AsyncTransformVObjStyle_ScaleXYdelta As Double
    Private AsyncTransformVObjStyle_ScaleXdelta As Double
    Private AsyncTransformVObjStyle_ScaleYdelta As Double
    Private AsyncTransformVObjStyle_GradCenterPointXdelta As Double
    Private AsyncTransformVObjStyle_GradCenterPointYdelta As Double

    ''Selection Tool
    Public Tool_StandardSelection_Propetries As StandardSelectionToolProperties
    ''' <summary>
    ''' Four public fields share the MagicWandSelectionToolProperties type, including the flood-fill
    ''' and magic-fill ones, so each tool keeps its own instance of the same settings shape.
    ''' </summary>
    Public Tool_MagicWandSelection_Propetries As MagicWandSelectionToolProperties
    Public Tool_SuperWandSelection_Propetries As MagicWandSelectionToolProperties
    Public Tool_FloodFill_Propetries As MagicWandSelectionToolProperties
    Public Tool_MagicFill_Propetries As MagicWandSelectionToolProperties
    ''' <summary>
    ''' Public despite the l_ prefix, so outside code can read and write it directly.
    ''' </summary>
    Public l_CommonSelectionToolsTransformMode As SelectedAreasTransformMode


    Private l_StyleTransform_RotateCursor As Cursor
    Private l_StyleTransform_MoveCursor As Cursor


    Private l_MouseInsidePaintableArea As Boolean

    ''ColorSampler
    Private l_Tool_ColorSampler_Properties As SamplerToolProperties
    Private ColorSamplerBmpBuffer As Bitmap

#End Region

#Region "--- Mouse Coords"
    'mouse coordinates and position in general meassuring units
    Private MouseRealX As Long
    ''' <summary>
    ''' Each position is kept twice, in real image units and in view pixels, because zoom and
    ''' scrolling make the two differ.
    ''' </summary>
    Private MouseRealY As Long
    Private Mouse_ViewX As Long
    Private Mouse_ViewY As Long
    'mouse coordinates when mouse went down and up
    Private MouseDown_RealX As Long
    ''' <summary>
    ''' Down positions and last-move positions are kept separately, so a drag can be measured either
    ''' from its start or from the previous move.
    ''' </summary>
    Private MouseDown_RealY As Long
    Private Last_MouseMove_RealX As Long
    Private Last_MouseMove_RealY As Long
    Private MouseDown_ViewX As Long
    Private MouseDown_ViewY As Long
    Private Last_MouseMove_ViewX As Long
    Private Last_MouseMove_ViewY As Long
#End Region

#Region "--- Mouse Interact Object information"
    Private MouseDown_InteractFillStyle As Cls2010Styles
    Private MouseDown_Interact_StyleTransforMode As StyleTransformMode
    Private CurrentMouseAction As MouseActionType
    ''' <summary>
    ''' The related object or group key at the next line is a String, so lookups by key match only
    ''' if both sides use the same text.
    ''' </summary>
    Private l_OptionalMouseMoveOrTransformAction As ObjectResizeAndMoveModeEnum
    Private OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey As String
    Private MouseInteractedInterfaceAngle As Double
    Private MouseStyleIntractInterfaceAngle As Double
    Private MouseInteractedInterfaceAngleCenterX As Double
    Private MouseInteractedInterfaceAngleCenterY As Double
    Private MouseInteractedInterfaceWi As Double
    Private MouseInteractedInterfaceHe As Double

    ''' <summary>
    ''' Fields prefixed OuseDown record the curve point index and its value when the mouse went
    ''' down.
    ''' </summary>
    Private OuseDown_InteractCurvePointIDX As Integer
    Private OuseDown_CurPValue As PointF
    Private MouseDown_SCLineThickness As Integer
#End Region

    ''' <summary>
    ''' A separate bitmap for drag-enter, so the normal canvas buffer is left alone while a drag is
    ''' in progress.
    ''' </summary>
    Private PicImgV_Image_DragEnterBuffer As Bitmap
    Private ControlInDragProccess As Boolean

#Region "-- Keyboard"
    ''' <summary>
    ''' Cached modifier-key states; they start False.
    ''' </summary>
    Private l_Ctrl_Pressed As Boolean
    Private l_Shift_Pressed As Boolean
#End Region

#Region "-- position global shared properties"
    Private l_cUnits As ClsGeometricUnits
#End Region

#Region "Public Status Infomormation"
    Private l_ImageTitleText As String
    Private l_ImageCursorInfoText As String
    ''' <summary>
    ''' Stored as Long, while ScrollBar.Value is an Integer, so assigning a Value here widens it
    ''' without loss.
    ''' </summary>
    Private HScrl1_OldValue As Long
    Private VScrl1_OldValue As Long
    Private ActiveIntractedObject As InteractObjectType
    Private MouseMoveTempInteractedObjectInfo As InteractedObjectProperties

    ''' <summary>
    ''' The minimum, maximum and step values are Double and start at 0 until initialized.
    ''' </summary>
    Private MinZoomValue As Double
    Private MaxZoomValue As Double
    Private ZoomSteps As Double

    Private l_ImageChangedSinceLastSave As Boolean
#End Region

#Region "New Vector Object drawing state"
    ''' <summary>
    ''' One running counter per kind of drawn object, all starting at 0.
    ''' </summary>
    Private DrawenLineObjCounter As Integer
    Private DrawenCurveObjCounter As Integer
    Private DrawenShapeObjCounter As Integer
    Private DrawenRTFTextObjCounter As Integer
    Private DrawenTextOverPathObjCounter As Integer
    Private DrawnObjPrev As Cls2010VectorialObject

    ''' <summary>
    ''' Each drawing tool keeps its own state field, so switching tools does not reset another
    ''' tool's progress.
    ''' </summary>
    Private DrawLineState As DrawObjectState
    Private DrawCurveState As DrawObjectState
    Private DrawShapeState As DrawObjectState
    Private DrawRTFTextState As DrawObjectState
    Private DrawTextOverPathState As DrawObjectState
    Private DrawCropFrameState As DrawObjectState  'Crop Frames are obviously never drawn. They werely stae is triggred to draw the frame when mouse doen
    Private DrawLevelerState As DrawObjectState
    ''' <summary>
    ''' Two crop rectangles are kept, one in real coordinates and one for the visible view.
    ''' </summary>
    Private VirtualCropRealRect As Cls2010VectorialObject
    Private VisibleCropViewRect As Cls2010VectorialObject

#End Region

#Region "+++ - Control event Declaration"
    'control properties
    Public Event TitleTextChanged As TitleTextChangedEventHandler
    Public Event XYCoardsChanged As XYCoardsChangedEventHandler
    Public Event WiHeChanged As WiHeChangedEventHandler
    Public Event ActiveInterfactedObjectTextChanges As ActiveInterfactedObjectTextChangesEventHandler
    Public Event Progress As ProgressEventHandler

    Public Event RefreshUndoRedoButtons As RefreshUndoRedoButtonsEventHandler

    Public Event LoadFileStarted As LoadFileStartedEventHandler
    Public Event LoadFileFinished As LoadFileFinishedEventHandler

    Public Event SelectedObjectsCountChanged As SelectedObjectsCountChangedEventHandler
    Public Event ZoomChanged As ZoomChangedEventHandler
    Public Event ActiveSelectedVObjFillStyleChanged As ActiveSelectedVObjFillStyleChangedEventHandler
    Public Event ActiveSelectedVObjOutlineStyleChanged As ActiveSelectedVObjOutlineStyleChangedEventHandler
    Public Event UserInteractStarted As UserInteractStartedEventHandler
    Public Event UserInteractEnded As UserInteractEndedEventHandler
    Public Event InEditFilePath_Changed As InEditFilePath_ChangedEventHandler
    Public Event DragFileToOpen As DragFileToOpenEventHandler
    Public Event NewDraggedBitmapFileAddedIntoCurrentImage As NewDraggedBitmapFileAddedIntoCurrentImageEventHandler

    ''Tool Properties The ParentForm Toolbars Will Share
    Public Event FillStyleNeeded As FillStyleNeededEventHandler
    Public Event OutlineStyleNeeded As OutlineStyleNeededEventHandler
    Public Event LinePropertiesObjectdNeeded As LinePropertiesObjectdNeededEventHandler
    Public Event CurvePropertiesObjectdNeeded As CurvePropertiesObjectdNeededEventHandler
    Public Event CurveClosePropertiesObjectdNeeded As CurveClosePropertiesObjectdNeededEventHandler
    Public Event ShapePropertiesObjectdNeeded As ShapePropertiesObjectdNeededEventHandler
    Public Event RTFTextPropertiesObjectdNeeded As RTFTextPropertiesObjectdNeededEventHandler
    Public Event TextOverPathPropertiesObjectdNeeded As TextOverPathPropertiesObjectdNeededEventHandler
    Public Event FloodOrMagicFillObjectdNeeded As FloodOrMagicFillObjectdNeededEventHandler

    Public Event ColorSamplerPicked As ColorSamplerPickedEventHandler
    Public Event ColorSamplerPreview As ColorSamplerPreviewEventHandler

    Public Event HistoryListNeedFullRefresh As HistoryListNeedFullRefreshEventHandler
    Public Event HistoryListAddNewAction As HistoryListAddNewActionEventHandler

    Public Event ObjectWasRender As ObjectWasRenderEventHandler
    Public Event ObjectPropertiesWereChanged As ObjectPropertiesWereChangedEventHandler

    Public Event RefreshAllLayersProperties As RefreshAllLayersPropertiesEventHandler
    Public Event FullyRefreshAllLayerList As FullyRefreshAllLayerListEventHandler


    Public Event ActiveEditingToolChanged As ActiveEditingToolChangedEventHandler
    Public Event ActiveObjectChanged As ActiveObjectChangedEventHandler
    Public Event SelectedObjectsDeleted As SelectedObjectsDeletedEventHandler
    Public Event TotalObjectsCountChanged As TotalObjectsCountChangedEventHandler
    Public Event LayersListUpadateSpecificPropery As LayersListUpadateSpecificProperyEventHandler
    Public Event SelectedAreaChanged As SelectedAreaChangedEventHandler


    Public Event ObjectsPropertiesChangedViaObjectInterface_MouseMove As ObjectsPropertiesChangedViaObjectInterface_MouseMoveEventHandler
    Public Event ObjectsPropertiesChangedViaObjectInterface_MouseUp As ObjectsPropertiesChangedViaObjectInterface_MouseUpEventHandler
    Public Event RefeshParentToolbars As RefeshParentToolbarsEventHandler
    Public Event VectorialEffectsChangedViaUserInterface As VectorialEffectsChangedViaUserInterfaceEventHandler
    Public Event CurvesPanelNeedsRefresh As CurvesPanelNeedsRefreshEventHandler
    Public Event DebugStatus1 As DebugStatus1EventHandler

#End Region


#Region "++++ History Information & Undo/Redo Info"

    Private LastHistoryRestoreAction As HistoryInterfaceAction
    Private MoneHistory As Long
    ''' <summary>
    ''' MoneHistory and MaxHistorySteps are Long; HistoryClc is a 1-based Collection.
    ''' </summary>
    Private MaxHistorySteps As Long
    Private HistoryClc As Collection
    ''' <summary>
    ''' Two distinct delimiter tokens, one between items and one between values, let a history
    ''' string be split on two levels. Text stored inside them must not contain either token.
    ''' </summary>
    Private Const HistoryInfoStringItemSplitter As String = "<HI_ITM>"
    Private Const HistoryInfoStringValueSplitter As String = "<HI_VAL>"


#End Region

    'AsyncScroll image
    Private PointerScrollImage_RealXStart As Long
    ''' <summary>
    ''' The start point and the async refresh point are both kept in real units.
    ''' </summary>
    Private PointerScrollImage_RealYStart As Long
    Private PointerScrollImage_RealXAsyncRefresh As Long
    Private PointerScrollImage_RealYAsyncRefresh As Long

#Region "Gris and Rulers"
    'Grid
    Public GridWi As Integer
    ''' <summary>
    ''' Grid cell width and height start at 0 until set.
    ''' </summary>
    Public GridHe As Integer
    Public AxisLinesColor1 As Color
    Public AxisLinesColor2 As Color
    Public GridLinesColor1 As Color
    Public GridLinesColor2 As Color
    Private l_RefreshGrid_RefreshPicImgV As Boolean
    'Rulers
    Private RulersWiHe As Integer
    Private RulersFontSize As Single
    Private RulersBackcolor1 As Color
    Private RulersBackcolor2 As Color
    Private RulersForecolor As Color
    Private RulersMarkercolor As Color
    Private RulersBigGap_px As Integer

#End Region

#Region "+++++ Rich Text Edito Async Timer Update"
    ''' <summary>
    ''' Last message ID values are stored as Integer, so later messages can be compared against
    ''' them.
    ''' </summary>
    Private CtlRtfEditor_LastMSGID As Integer
    Private ShowRftTextCaret As Boolean
    Private TimerRtfTextPreview_MouseDownEnabledEnabled As Boolean
    Private ProcessKeyPreview_PrevMgsID As Integer
#End Region

#Region "-- Extra Switches"

    ''' <summary>
    ''' Public switches that the hosting form can set directly, with no property code running on
    ''' change.
    ''' </summary>
    Public Switch_ControlObjectsActionMode As ObjectActionMode
    Public Switch_EnableVOBjContextMenu As Boolean
    Public Switch_DrawSelectedVObjSouroundRect As Boolean
    Public Switch_DrawSelectedVGroupSouroundRect As Boolean
    Public Switch_PerformZoomByMouseWhell As Boolean
    Public Switch_RenderEffectsDuringStyleTransform As Boolean
    Public Switch_RatserEffectsPreiveDelay As ObjectRsterActionsPreviewDelay
    Public Switch_DragOnNoneEmptyControlMode As DragIntoNoneEmptyControlMode
    Public Switch_StyleTransformViaInterfaceMode As TransformStyleViaInterfaceMode
    Public Switch_DrawLinesCuvesMode As DrawToolMode
    Public Switch_DrawShapesMode As DrawToolMode

    ''' <summary>
    ''' Public fields despite the l_ prefix.
    ''' </summary>
    Public l_Switch_ShowGrid As Boolean
    Public l_Switch_ShowRulers As Boolean
    Public l_Switch_AxisLines As Boolean
    Public Switch_AutoFocusObjectOnPreviewlessFunction As Boolean


#End Region

#Region "--==-- Programig Macro Support Collection and functions"
    ''' <summary>
    ''' A 1-based Collection of recorded commands, paired with the recording flag below.
    ''' </summary>
    Private ActionsCommandClc As Collection
    Private l_RecordActions As Boolean

#End Region

#Region "PPP Misceenioues"
    ''' <summary>
    ''' A delimiter pair like the history one, one token for items and one for values.
    ''' </summary>
    Private Const PPPMiscInfoItemSplitter As String = "<PPPMiscDataInfoSperator>"
    Private Const PPPMiscValueItemSplitter As String = "<PPPMiscDataValueSperator>"
#End Region

End Class
