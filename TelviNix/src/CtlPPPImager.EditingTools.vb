' Configures the image control's editing tool and forwards mouse input to an embedded rich-text
' editor. Assigning ActiveEditingTool first resets every tool-dependent flag to a default. It then
' lets the chosen tool's case set the cursor, interface drawing, object selection, area-transform
' mode and tool group. The group decides which kind of target later interaction works on:
' vectorial objects, the selected area or the crop rectangle. After that the setter refreshes the
' interface, runs the focus handlers and raises ActiveEditingToolChanged. Separately, the PicImgV
' message hook maps mouse coordinates into the unrotated frame of a selected text object and sends
' the message on to the editor's window. RasterDrawingToolIsActive reports which tool and mode
' pairs paint straight onto the layer.
Option Explicit On

Imports IEvolution2
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlMain

Imports System.Drawing.Rectangle
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Tools ENUMs"


    ''' <summary>
    ''' The setter works as reset-then-override, so a case only sets what differs from the defaults
    ''' below. A tool with no case, or a case that skips a field, keeps the default. For example,
    ''' ToolColorSampler never sets the group, so it stays OtherToolGroupType and is later mapped to
    ''' VectorialObjects.
    ''' </summary>
    Public Property ActiveEditingTool() As EditingToolType
        Set(ByVal value As EditingToolType)

            Me.l_ActiveEditingTool = value

            ' Every tool change clears the extra interface to NoExtraInterface. A pan mode chosen
            ' through ToolMoveRotateResizeTool_ExtraInterface therefore does not carry over into
            ' the next tool.
            Me.l_ActiveEditingToolGroupType = EditingToolGroupType.OtherToolGroupType
            Me.l_ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.NoExtraInterface
            Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
            Me.l_ToolAllowsSelectingObjects = False
            Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.NoTransformAllowed

            ' Most cases build a Bitmap from the ImgLstToosIcons entry with the given key and wrap
            ' its GetHicon handle in a new Cursor. The key must exist in the image list for this
            ' to succeed.
            Select Case l_ActiveEditingTool

                'CURSOR ------------------------------------------------------------------
                'GENERAL-------------------------------------------------------
                Case EditingToolType.ToolPointer
                    ' The pointer tool uses the system default cursor and keeps all reset values:
                    ' no move/resize/rotate interface, no object selection, no area transform, and
                    ' group Other.
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = Cursors.Default

                'RESOLUTION---------------------------------------------------
                Case EditingToolType.ToolZoom
                    ' Zoom draws the interface and allows moving the selection without its pixels.
                    ' Its group stays Other, so the Select further down targets VectorialObjects.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("ZoomCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content

                ' This is the only case that allows transforming a selection together with its
                ' content, and the only one using ObjectDeformationType. That group has no case in
                ' the later Select, so it falls to Case Else and targets VectorialObjects.
                Case EditingToolType.ToolMoveRotateResize

                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = Cursors.Default
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_WITH_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.ObjectDeformationType
                    'SELECTIONS------------------------------------------------------
                Case EditingToolType.ToolStandardAreaSelection

                    ' The cursor comes from the selection mode at the moment this setter runs. Add
                    ' and subtract modes get their own icons, and any other mode gets the plain
                    ' selection cursor.
                    Select Case Tool_StandardSelection_Propetries.SelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("SelectAddCursor.png"))
                            Me.l_ActiveToolDefaultCursor = Nothing
                            Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                        Case SelectAreaMode.SubFromCurrentSelection
                            Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("SelectSubCursor.png"))
                            Me.l_ActiveToolDefaultCursor = Nothing
                            Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                        Case Else
                            Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                            Me.l_ActiveToolDefaultCursor = Nothing
                            Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    End Select


                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType


                ' The cursor follows the same mode-to-icon pattern, read from the magic wand
                ' properties. Object selection stays disabled here, unlike the standard rectangle
                ' selection.
                Case EditingToolType.ToolMagicWandAreaSelection
                    Dim NewCursor As Bitmap
                    Select Case Tool_MagicWandSelection_Propetries.WandSelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        Case SelectAreaMode.SubFromCurrentSelection
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        Case Else
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                    End Select
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = False
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType

                ' The super wand reads the same WandSelectionMode and uses the same cursor images
                ' as the magic wand. It ends in an identical state apart from the stored tool
                ' value.
                Case EditingToolType.ToolSuperWandAreaSelection
                    Dim NewCursor As Bitmap
                    Select Case Tool_MagicWandSelection_Propetries.WandSelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        Case SelectAreaMode.SubFromCurrentSelection
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        Case Else
                            NewCursor = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))

                    End Select

                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = False
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType


                'DRAWING TOOLS-----------------------------------------------------------------
                'VECTORIAL--------------------------------------------------------
                'LINES----------------------------------------------------
                Case EditingToolType.ToolLine
                    ' Line, continuous-line and curve tools share the general cursor and allow
                    ' selecting objects. Their DrawingToolType group makes them target
                    ' VectorialObjects.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolContLines
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolCurve
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType

                'SHAPES---------------------------------------------------
                Case EditingToolType.ToolShape
                    ' Shape and custom shape are set up exactly like the line tools. Whether they
                    ' draw objects or paint onto the layer is decided elsewhere by the draw-mode
                    ' switches checked in RasterDrawingToolIsActive.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType

                Case EditingToolType.ToolCustomShape
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType

                'BUCKET---------------------------------------------------
                Case EditingToolType.ToolFloodFill

                    ' Flood fill and magic fill share one cursor and disable object selection.
                    ' RasterDrawingToolIsActive treats both as raster tools whatever the draw mode
                    ' is.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("FloodFillCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = False
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType


                Case EditingToolType.ToolMagicFill

                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("FloodFillCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = False
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType

                'CAMERA MODS TOOLS-------------------------------------------
                'CROPPING-------------------------------------------------
                Case EditingToolType.ToolCrop
                    ' Crop maps to CropToolType, which targets CropRect. InitCropRect(False) runs
                    ' after the flags are set, so the crop rectangle is prepared while the control
                    ' is already in crop mode.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("Crop.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.CropToolType

                    InitCropRect(False)

                Case EditingToolType.ToolLevelerCrop
                    ' The leveler crop shares the crop group and CropRect target but calls
                    ' ClearCropRect instead of initialising a rectangle.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.CropToolType

                    ClearCropRect()

                'COLOR SAMPLER TOOL--------------------------------------
                Case EditingToolType.ToolColorSampler
                    ' The color sampler sets no group, so it keeps OtherToolGroupType and ends up
                    ' targeting VectorialObjects through Case Else.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("ColorSampler1.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = False
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content

                'TEXT-----------------------------
                Case EditingToolType.RegularText
                    ' Regular text and text-over-path behave like drawing tools: general cursor,
                    ' objects selectable, and vectorial objects as the target.
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType


                Case EditingToolType.TextOverPath
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    Me.l_ToolAllowsSelectingObjects = True
                    Me.l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    Me.l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType


            End Select


            ' The group-to-target mapping has explicit cases only for drawing, area-selection and
            ' crop groups. Other and ObjectDeformationType both fall through to VectorialObjects.
            Select Case l_ActiveEditingToolGroupType
                Case EditingToolGroupType.DrawingToolType
                    Me.ActiveIntractedObject = InteractObjectType.VectorialObjects
                Case EditingToolGroupType.SelectAreaToolGroupType
                    Me.ActiveIntractedObject = InteractObjectType.SelectedArea
                Case EditingToolGroupType.CropToolType
                    Me.ActiveIntractedObject = InteractObjectType.CropRect
                Case Else
                    Me.ActiveIntractedObject = InteractObjectType.VectorialObjects
            End Select

            ' The refresh order is fixed: clear the active object text, apply the new cursor to
            ' PicImgV, redraw the interface without refreshing the image, then run the lost-focus
            ' handler before the got-focus handler.
            Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
            Me.PicImgV.Cursor = l_ActiveToolDefaultCursor
            Me.RefreshObjectInterface_WitoutRefreshImage(True)
            Me.ActiveObject_LostFocus_ChangedPropertiesSet()
            Me.ActiveObject_GotFocus_ChangedPropertiesSet()

            ' The event is raised last, so handlers see the tool, flags, target and cursor already
            ' updated.
            Me.Raise_ActiveEditingToolChanged()

        End Set
        Get
            Return l_ActiveEditingTool
        End Get
    End Property

    ''' <summary>
    ''' Wrapper used by the ActiveEditingTool setter to raise ActiveEditingToolChanged after all
    ''' tool state is applied.
    ''' </summary>
    Sub Raise_ActiveEditingToolChanged()
        RaiseEvent ActiveEditingToolChanged()
    End Sub

    ''' <summary>
    ''' Only ScrollImage changes the cursor. It loads Pan.png, passes 75 and bilinear interpolation
    ''' to ResizeBitmap, and assigns the result straight to PicImgV. Any other value keeps the
    ''' current cursor and only refreshes the interface.
    ''' </summary>
    Public Property ToolMoveRotateResizeTool_ExtraInterface() As ExtraVObjectInterfaceType
        Set(ByVal value As ExtraVObjectInterfaceType)
            Me.l_ToolMoveRotateResizeTool_ExtraInterface = value
            Select Case Me.l_ToolMoveRotateResizeTool_ExtraInterface
                Case ExtraVObjectInterfaceType.ScrollImage
                    Dim NewCursor As New Bitmap(ImgLstToosIcons.Images("Pan.png"))
                    ResizeBitmap(NewCursor, 75, Drawing2D.InterpolationMode.Bilinear)
                    Me.l_ActiveToolDefaultCursor = Nothing
                    Me.l_ActiveToolDefaultCursor = New Cursor(NewCursor.GetHicon())
                    PicImgV.Cursor = Me.l_ActiveToolDefaultCursor
            End Select
            Me.RefreshObjectInterface_WitoutRefreshImage(True)
        End Set
        Get
            Return Me.l_ToolMoveRotateResizeTool_ExtraInterface
        End Get
    End Property

    ''' <summary>
    ''' Stored in l_CommonSelectionToolsTransformMode, a separate field from
    ''' l_ToolAllowsTransformSelectedAreas that the tool setter resets. Changing the tool therefore
    ''' leaves this value as it was.
    ''' </summary>
    Public Property CommonSelectionToolsTransformMode() As SelectedAreasTransformMode
        Set(ByVal value As SelectedAreasTransformMode)
            Me.l_CommonSelectionToolsTransformMode = value
            Me.RefreshObjectInterface_WitoutRefreshImage(True)
        End Set
        Get
            Return Me.l_CommonSelectionToolsTransformMode
        End Get
    End Property


    ''' <summary>
    ''' Returns True for shape, line, curve, continuous-line and custom-shape tools only when their
    ''' mode is DrawObjectDirectlyOnLayer, and always for the two fill tools. The custom shape is
    ''' checked against Switch_DrawLinesCuvesMode, not Switch_DrawShapesMode. So ToolCustomShape
    ''' with only the shapes switch set to direct gives False.
    ''' </summary>
    Public Function RasterDrawingToolIsActive() As Boolean
        If (Me.l_ActiveEditingTool = EditingToolType.ToolShape And Me.Switch_DrawShapesMode = DrawToolMode.DrawObjectDirectlyOnLayer) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolLine And Me.Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolCurve And Me.Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolContLines And Me.Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolCustomShape And Me.Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolFloodFill) Or _
       (Me.l_ActiveEditingTool = EditingToolType.ToolMagicFill) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region


#Region "PicImgV Message Loop"

    ''' <summary>
    ''' Runs for each window message PicImgV reports. The message is only copied to the rich-text
    ''' editor and is neither changed nor cancelled here.
    ''' </summary>
    Private Sub PicImgV_WinMsgProc(ByRef m As System.Windows.Forms.Message) Handles PicImgV.WinMsgProc

        If Not ActiveVObjRef Is Nothing Then
            ' Forwarding happens only while the active object is selected regular text. The
            ' messages passed on are left button down, left button up and mouse move (&H201,
            ' &H202, &H200); all others are ignored.
            If (ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected = True) AndAlso (m.Msg = &H201 Or m.Msg = &H202 Or m.Msg = &H200) Then
                Dim RTFHandle As IntPtr = l_CtlRtfEditor.Handle
                Dim L_param As IntPtr
                ' The two branches differ only in how WParam is narrowed before being sent:
                ' ToInt64 in a 64-bit process, ToInt32 otherwise.
                If Environment.Is64BitProcess Then
                    ' CShort throws OverflowException if a mouse coordinate lies outside the Short
                    ' range.
                    Dim realmosex As Short = CShort(MouseRealX)
                    Dim realmosey As Short = CShort(MouseRealY)
                    Dim TempxNew As Short
                    Dim TempyNew As Short
                    ' Rotating the mouse point by the negative object angle around its center
                    ' undoes the object's rotation. The editor then gets coordinates as if the
                    ' text box were upright.
                    RotateSinglePointDBL(ActiveVObjRef.xCenter, ActiveVObjRef.yCenter, realmosex, realmosey, -ActiveVObjRef.Angle, TempxNew, TempyNew, 0, False)
                    ' Subtracting the object's x1, y1 makes the point relative to the text box's
                    ' top-left corner. For example, with angle 0, x1 = 100, y1 = 50 and the mouse
                    ' at 130, 70, the editor receives (30, 20).
                    L_param = MakeLParam(TempxNew - ActiveVObjRef.x1, TempyNew - ActiveVObjRef.y1)
                    SendMessage(RTFHandle, m.Msg, CType(m.WParam.ToInt64, IntPtr), L_param)
                Else
                    Dim realmosex As Short = CShort(MouseRealX)
                    Dim realmosey As Short = CShort(MouseRealY)
                    Dim TempxNew As Short
                    Dim TempyNew As Short
                    RotateSinglePointDBL(ActiveVObjRef.xCenter, ActiveVObjRef.yCenter, realmosex, realmosey, -ActiveVObjRef.Angle, TempxNew, TempyNew, 0, False)
                    L_param = MakeLParam(TempxNew - ActiveVObjRef.x1, TempyNew - ActiveVObjRef.y1)
                    SendMessage(RTFHandle, m.Msg, CType(m.WParam.ToInt32, IntPtr), L_param)
                End If

            End If
        End If
    End Sub

#End Region

#Region "Keyboard Commands (KeyDown Management)"

    ''' <summary>
    ''' Left empty: cursor changes on PicImgV, including those the tool setters make, trigger no
    ''' extra work here.
    ''' </summary>
    Private Sub PicImgV_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicImgV.CursorChanged
    End Sub

    ''' <summary>
    ''' Key presses previewed by PicImgV get no handling in this handler.
    ''' </summary>
    Private Sub PicImgV_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles PicImgV.PreviewKeyDown
    End Sub

#End Region


End Class
