' Runs the image-editor control's start-up, keyboard routing, key handling, focus and visibility
' tracking, progress relay and file drag-and-drop. ProcessKeyPreview either forwards raw key
' messages to a hidden, disabled RichTextBox while a selected regular-text object is being edited,
' or turns message 257 into a call to CtlPPPImager_KeyUp. That handler nudges or resizes the
' selected objects or selected area by arrow or I/J/K/M keys. Drag-and-drop is a three-step
' protocol over shared state. DragEnter snapshots the view into PicImgV_Image_DragEnterBuffer and
' may create Dragged_VObj, setting DraggedBitmapAdded. DragOver moves or highlights the target,
' and DragDrop commits the result and clears that state.
#Region "Imports"

Imports TelviNix.MdlPosLanguages
Imports TelviNix.MdlPosStyler
Imports System.Math
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles


#End Region

#Region "CtlPPPImager Control"
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    Private WithEvents l_CtlRtfEditor As New RichTextBox

    ''' <summary>
    ''' Builds two bitmap objects from the same image file, each with an opaque white solid-colour
    ''' style, and adds them to the active frame at (100,100) and (200,200).
    ''' </summary>
    Public Sub AddTestObjects()

        Dim NewVecObj As New Cls2010VectorialObject
        Dim NewVecObj_Style As New Cls2010Styles(True)
        Dim Bm1 As Bitmap
        Dim NewSpareStyle As New Cls2010Styles(True)

        Dim NewTestStyle As New Cls2010Styles(True)
        NewTestStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        NewTestStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        ' The instance made by the declaration is replaced here, and again before the second
        ' object, so each object added to the collection is a separate instance.
        NewVecObj = Nothing
        NewVecObj = New Cls2010VectorialObject
        Bm1 = New Bitmap("c:\Photo024.jpg")
        NewVecObj.ObjectName = "Dana & Lee Image"
        NewVecObj.CreateVecBitmap(Bm1, NewTestStyle, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        ' Inner buffers are rendered before the position is set and before the object joins the
        ' collection, so the collection receives an object whose buffers are already filled.
        NewVecObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        NewVecObj.x1 = 100
        NewVecObj.y1 = 100
        Bm1 = Nothing
        PPPImgActiveFrame.AddObjectToCollection(NewVecObj, True, -1)
        NewVecObj = Nothing
        NewVecObj = New Cls2010VectorialObject
        Bm1 = New Bitmap("c:\Photo024.jpg")
        NewVecObj.ObjectName = "123"
        NewVecObj.CreateVecBitmap(Bm1, NewTestStyle, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        NewVecObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        NewVecObj.x1 = 200
        NewVecObj.y1 = 200
        Bm1 = Nothing
        PPPImgActiveFrame.AddObjectToCollection(NewVecObj, True, -1)

    End Sub

    ''' <summary>
    ''' Follows the same flow as AddTestObjects for a single object, but passes Nothing as the style
    ''' bitmap and 50 instead of 100 as the fifth argument, and places the object at (500,500).
    ''' </summary>
    Public Sub AddBigBitmap()

        Dim NewVecObj As New Cls2010VectorialObject
        Dim Bm1 As New Bitmap("c:\Photo024.jpg")
        NewVecObj.ObjectName = "Photo024.jpg BMP"

        NewVecObj.CreateVecBitmap(Bm1, CType(Nothing, Bitmap), 0, 0, 50, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        NewVecObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        NewVecObj.x1 = 500
        NewVecObj.y1 = 500
        Bm1 = Nothing

        PPPImgActiveFrame.AddObjectToCollection(NewVecObj, True, -1)
        NewVecObj = Nothing

    End Sub

    Public Sub ShowPicImgVData()

    End Sub

    ''' <summary>
    ''' Every state field gets its default before InitializeComponent runs. The instance ID,
    ''' menu-glyph bitmap, cursors and hidden RTF editor are prepared after it.
    ''' </summary>
    Public Sub New()

        ' Stays 0 until after InitializeComponent, when it takes the incremented instance counter.
        Cur_CtlPPPImagerClass_InstaneID = 0
        PPPSelectedObjectsClc = New Collection
        PPPSelectedAreasClc = New Collection
        PPPSelectedAreas_Group = New ClsGroupVObj
        PPPSelectedAreas_Group_SuccessfulyCreated = False
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False
        DraggedBitmapAdded = False
        l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        HideObjectInterfaceDuringInteraction = False
        l_ControlIsInFocus = True
        UserIsScorlling = False
        SelAreaMsk_ViewRendererAdapter = New ClsViewAdapter
        SelCycleStartPoint = 0
        HideSelectionMark = False
        SelClr1 = Color.White
        SelClr2 = Color.Black
        ControlInFocus = False
        ImageLoaded = False
        ViewAdapter = New ClsViewAdapter
        InterfaceSqrSize = 3
        InterfaceRotateLineSize = 30
        InterfaceLineThicknessLineSize = 10
        InterfaceMenuBtnRenderer = Nothing
        InterfaceMenuBtnElement = VisualStyleElement.TreeView.Glyph.Closed
        InterfaceDefOpenFilePath = ""
        l_ScrollBarsVisible = True
        InterfaceExtraSqrSize = 2
        l_ActiveEditingTool = EditingToolType.ToolPointer
        l_ActiveEditingToolGroupType = EditingToolGroupType.OtherToolGroupType
        l_ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.NoExtraInterface
        l_ToolAllowsSelectingObjects = False
        l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.NoTransformAllowed
        l_CommonSelectionToolsTransformMode = SelectedAreasTransformMode.TransformSelection_Without_Content
        l_MouseInsidePaintableArea = False
        CurrentMouseAction = MouseActionType.Action_Idle
        l_OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        ControlInDragProccess = False
        l_Ctrl_Pressed = False
        l_Shift_Pressed = False
        l_cUnits = New ClsGeometricUnits
        HScrl1_OldValue = 0
        VScrl1_OldValue = 0
        ActiveIntractedObject = InteractObjectType.None
        MinZoomValue = 10
        MaxZoomValue = 1600
        ZoomSteps = 10
        DrawenLineObjCounter = 0
        DrawenCurveObjCounter = 0
        DrawenShapeObjCounter = 0
        DrawenRTFTextObjCounter = 0
        DrawenTextOverPathObjCounter = 0
        DrawLineState = DrawObjectState.DrawIdle
        DrawCurveState = DrawObjectState.DrawIdle
        DrawShapeState = DrawObjectState.DrawIdle
        DrawRTFTextState = DrawObjectState.DrawIdle
        DrawTextOverPathState = DrawObjectState.DrawIdle
        DrawCropFrameState = DrawObjectState.DrawIdle
        DrawLevelerState = DrawObjectState.DrawIdle
        LastHistoryRestoreAction = HistoryInterfaceAction.History_Idle
        MoneHistory = 0
        MaxHistorySteps = 50
        HistoryClc = New Collection
        GridWi = 20
        GridHe = 20
        AxisLinesColor1 = Color.FromArgb(200, 200, 200, 200)
        AxisLinesColor2 = Color.FromArgb(200, 100, 100, 100)
        GridLinesColor1 = Color.FromArgb(255, 200, 200, 200)
        GridLinesColor2 = Color.FromArgb(255, 100, 100, 100)
        RulersWiHe = 18
        RulersFontSize = 6.5F
        RulersBackcolor1 = Color.FromArgb(255, 55, 55, 55)
        RulersBackcolor2 = Color.FromArgb(255, 27, 27, 27)
        RulersForecolor = Color.FromArgb(255, 220, 220, 220)
        RulersMarkercolor = Color.Red
        RulersBigGap_px = 40
        ShowRftTextCaret = False
        TimerRtfTextPreview_MouseDownEnabledEnabled = False
        ProcessKeyPreview_PrevMgsID = -1
        Switch_ControlObjectsActionMode = ObjectActionMode.PreformActionOnSelectedOrActive
        Switch_EnableVOBjContextMenu = True
        Switch_DrawSelectedVObjSouroundRect = True
        Switch_DrawSelectedVGroupSouroundRect = True
        Switch_PerformZoomByMouseWhell = True
        Switch_RenderEffectsDuringStyleTransform = True
        Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.Fast
        Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadIntoExistObject
        Switch_StyleTransformViaInterfaceMode = TransformStyleViaInterfaceMode.Mode_AutoSelectStyle
        Switch_DrawLinesCuvesMode = DrawToolMode.DrawAsVectorObject
        Switch_DrawShapesMode = DrawToolMode.DrawAsVectorObject
        l_Switch_ShowGrid = False
        l_Switch_ShowRulers = False
        l_Switch_AxisLines = False
        Switch_AutoFocusObjectOnPreviewlessFunction = False
        l_RecordActions = False

        InitializeComponent()

        ' The ID equals the counter's new value: if the counter held 2 before this line, this
        ' instance gets ID 3.
        CtlPPPImagerClass_Instance_Counter = CtlPPPImagerClass_Instance_Counter + 1
        Cur_CtlPPPImagerClass_InstaneID = CtlPPPImagerClass_Instance_Counter

        Dim Gr As Graphics
        ' Because And evaluates both operands, IsElementDefined runs even when visual styles are
        ' off. Any exception from either call is swallowed and leaves InterfaceMenuBtnRenderer as
        ' Nothing.
        Try
            If Application.RenderWithVisualStyles And VisualStyleRenderer.IsElementDefined(InterfaceMenuBtnElement) Then
                InterfaceMenuBtnRenderer = New VisualStyleRenderer(InterfaceMenuBtnElement)
            End If
        Catch ex As Exception
        End Try

        ' The 16x16 ARGB glyph bitmap is created in every case, but a background is drawn into it
        ' only when a renderer was obtained. Without one it stays undrawn.
        InterfaceMenuBmp = New Bitmap(16, 16, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Gr = Graphics.FromImage(InterfaceMenuBmp)
        Dim BtnRect As Rectangle
        If InterfaceMenuBtnRenderer IsNot Nothing Then
            BtnRect.X = 0
            BtnRect.Y = 0
            BtnRect.Width = 16
            BtnRect.Height = 16
            InterfaceMenuBtnRenderer.DrawBackground(Gr, BtnRect)
        End If
        ' Only the Graphics is released here; the bitmap itself is kept in InterfaceMenuBmp for
        ' later drawing.
        Gr.Dispose()
        Gr = Nothing

        LoadCtlCursors()

        ' The editor sits at the origin with no border and stays disabled. It receives keys only
        ' through SendMessage from ProcessKeyPreview, not through focus. HideSelection = False
        ' keeps its selection visible even though it never holds focus.
        l_CtlRtfEditor.Top = 0
        l_CtlRtfEditor.Left = 0
        l_CtlRtfEditor.HideSelection = False
        l_CtlRtfEditor.Enabled = False
        l_CtlRtfEditor.BorderStyle = BorderStyle.None

    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Routes key messages before the control's own handlers. In text-edit mode they are copied to
    ''' the RTF editor; otherwise a 257 message is replayed as a KeyUp. The base implementation runs
    ''' in both paths.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean

        ' Stored on entry, so any later comparison against this field in the same call sees the
        ' current message, not the one before.
        ProcessKeyPreview_PrevMgsID = m.Msg
        Dim RtfEditorHandle As IntPtr
        Dim KeyArgs As KeyEventArgs
        Dim KeyValue As Integer

        If AllowTextEdit() Then
            If ActiveVObjRef IsNot Nothing Then
                ' Only messages 256, 257 and 258 are forwarded, and only while the active object
                ' is a selected regular-text object. And evaluates both the type test and
                ' Selected.
                If (ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected) AndAlso (m.Msg = 256 Or m.Msg = 257 Or m.Msg = 258) Then
                    ' Reading Handle makes the editor's window exist before messages are sent to
                    ' it.
                    RtfEditorHandle = l_CtlRtfEditor.Handle
                    ' Because the field was set from m.Msg on entry, this test holds for any 257
                    ' message whose WParam is 37 to 40. For those, the editor first receives a 256
                    ' with the same parameters, then the 257 itself below.
                    If ProcessKeyPreview_PrevMgsID = 257 And m.Msg = 257 And (m.WParam = New IntPtr(37) Or m.WParam = New IntPtr(38) Or m.WParam = New IntPtr(39) Or m.WParam = New IntPtr(40)) Then
                        ' WParam and LParam are rebuilt through ToInt64 in a 64-bit process and
                        ' ToInt32 otherwise, since ToInt32 on a 64-bit pointer value can overflow.
                        If Environment.Is64BitProcess Then
                            MdlDeclare1.SendMessage(RtfEditorHandle, 256, New IntPtr(m.WParam.ToInt64), New IntPtr(m.LParam.ToInt64))
                        Else
                            MdlDeclare1.SendMessage(RtfEditorHandle, 256, New IntPtr(m.WParam.ToInt32), New IntPtr(m.LParam.ToInt32))
                        End If
                    End If
                    If Environment.Is64BitProcess Then
                        MdlDeclare1.SendMessage(RtfEditorHandle, m.Msg, New IntPtr(m.WParam.ToInt64), New IntPtr(m.LParam.ToInt64))
                    Else
                        MdlDeclare1.SendMessage(RtfEditorHandle, m.Msg, New IntPtr(m.WParam.ToInt32), New IntPtr(m.LParam.ToInt32))
                    End If
                End If
            End If
        ElseIf m.Msg = 257 Then
            ' Same bitness split as above; on 64-bit the value is narrowed with CInt, which throws
            ' if it does not fit in an Integer.
            If Environment.Is64BitProcess Then
                KeyValue = CInt(m.WParam.ToInt64)
            Else
                KeyValue = m.WParam.ToInt32
            End If
            ' The raw WParam is cast straight to Keys, with no modifier bits, so the handler reads
            ' Ctrl and Shift from its own Ctrl_Pressed and Shift_Pressed state.
            KeyArgs = New KeyEventArgs(CType(KeyValue, Keys))
            CtlPPPImager_KeyUp(Me, KeyArgs)
        End If

        ' Always defers to the base result, so forwarding a key does not by itself mark it as
        ' handled.
        Return MyBase.ProcessKeyPreview(m)

    End Function

    ''' <summary>
    ''' Mono hands a letter to the window's mnemonics, the menus' too, before the view gets it.
    ''' While a selected regular-text object takes the keys, the letter is left for
    ''' ProcessKeyPreview to forward to the RTF editor.
    ''' </summary>
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        ' True claims the character as processed here, which keeps the base from passing it on.
        If AllowTextEdit() Then Return False
        Return MyBase.ProcessDialogChar(charCode)
    End Function

    ''' <summary>
    ''' Turns image-list pictures into cursors through GetHicon. Each bitmap is disposed right
    ''' after, since the cursor is built from the separate icon handle that GetHicon returns.
    ''' </summary>
    Private Sub LoadCtlCursors()

        Dim CursorBm As New Bitmap(ImgLstToosIcons.Images("RotateCursor.png"))
        l_RotateCursor = Nothing
        l_RotateCursor = New Cursor(CursorBm.GetHicon)
        CursorBm.Dispose()
        CursorBm = Nothing

        CursorBm = New Bitmap(ImgLstToosIcons2.Images("MoveStyle2.png"))
        l_StyleTransform_MoveCursor = Nothing
        l_StyleTransform_MoveCursor = New Cursor(CursorBm.GetHicon)
        CursorBm.Dispose()
        CursorBm = Nothing

        ' The same image as the rotate cursor is loaded again, so the style-rotate cursor is a
        ' separate Cursor object with its own handle.
        CursorBm = New Bitmap(ImgLstToosIcons.Images("RotateCursor.png"))
        l_StyleTransform_RotateCursor = Nothing
        l_StyleTransform_RotateCursor = New Cursor(CursorBm.GetHicon)
        CursorBm.Dispose()
        CursorBm = Nothing

    End Sub

    Private Sub CtlPPPImager_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        FitAndRefreshCtl(-1, -1, True)
    End Sub

    Private Sub TimerAsyncResize_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAsyncResize.Tick

    End Sub

    ''' <summary>
    ''' Handles key release for delete, crop commit or cancel, deselection, nudging and resizing,
    ''' and select-all. Every key, handled or not, ends by refreshing the active object's text.
    ''' </summary>
    Private Sub CtlPPPImager_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        Dim DeltaX As Integer
        Dim DeltaY As Integer

        Select Case e.KeyCode
            Case Keys.Delete
                PreformDefualtDeleteAction(True)

            Case Keys.Return, Keys.Escape
                ' With a crop tool active, Return applies and Escape clears an existing crop
                ' rectangle. Exit Select then skips the deselection below, but the text refresh at
                ' the end still runs. With no crop rectangle, both keys fall through to
                ' deselection.
                If ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop Then
                    If e.KeyCode = Keys.Return AndAlso VirtualCropRealRect IsNot Nothing Then
                        ApplyCrop()
                        Exit Select
                    End If
                    If e.KeyCode = Keys.Escape AndAlso VirtualCropRealRect IsNot Nothing Then
                        ClearCropRect()
                        Exit Select
                    End If
                End If
                ' Deselection priority depends on the transform mode. In
                ' TransformSelection_Without_Content, selected objects are cleared before a
                ' selected area; in any other mode the area is cleared first. Only one of the two
                ' is cleared per key press.
                If l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content Then
                    If SelectedObjectsCount > 0 Then
                        DeselectAllObjectsAndGroups(True, True, True)
                    ElseIf SelectedArea Then
                        SelectNoneArea(True, True)
                    End If
                ElseIf SelectedArea Then
                    SelectNoneArea(True, True)
                ElseIf SelectedObjectsCount > 0 Then
                    DeselectAllObjectsAndGroups(True, True, True)
                End If

            ' Each key sets only one axis, so one press changes X or Y but never both. The step is
            ' 1 pixel, or 10 with Ctrl held. For example, Ctrl+Left gives DeltaX = -10 and DeltaY
            ' = 0.
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.I, Keys.J, Keys.K, Keys.M
                If e.KeyCode = Keys.K Or e.KeyCode = Keys.Right Then
                    DeltaX = IIf(Ctrl_Pressed, 10, 1)
                End If
                If e.KeyCode = Keys.J Or e.KeyCode = Keys.Left Then
                    DeltaX = -IIf(Ctrl_Pressed, 10, 1)
                End If
                If e.KeyCode = Keys.I Or e.KeyCode = Keys.Up Then
                    DeltaY = -IIf(Ctrl_Pressed, 10, 1)
                End If
                If e.KeyCode = Keys.M Or e.KeyCode = Keys.Down Then
                    DeltaY = IIf(Ctrl_Pressed, 10, 1)
                End If

                ' Uses the same priority split as Return/Escape. The area wins in
                ' TransformSelection_Without_Content mode; otherwise selected objects win and the
                ' area is used only when no object is selected.
                If l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content Then
                    If SelectedArea Then
                        ' Shift turns a nudge into a resize from the SE handle. The deltas are
                        ' passed negated, and two flags tell which axis the key changed.
                        If Shift_Pressed Then
                            ChangeSelectedAreaGrouByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                        Else
                            MoveSelectedAreaGroupCenterByXY(DeltaX, DeltaY, True)
                        End If
                        ' An area change needs its view bitmap rebuilt and the whole view
                        ' refreshed here. The object branches pass True to their own calls and do
                        ' no refresh in this handler.
                        RefreshViewSelectedAreaBitmap()
                        RefresfALLViewRect(True, True, False)
                    ElseIf SelectedObjectsCount > 0 Then
                        If Shift_Pressed Then
                            ChangeObjectByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                        Else
                            MoveObjectCenterByXY(DeltaX, DeltaY, True, True)
                        End If
                    End If
                ElseIf SelectedObjectsCount > 0 Then
                    If Shift_Pressed Then
                        ChangeObjectByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                    Else
                        MoveObjectCenterByXY(DeltaX, DeltaY, True, True)
                    End If
                ElseIf SelectedArea Then
                    If Shift_Pressed Then
                        ChangeSelectedAreaGrouByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                    Else
                        MoveSelectedAreaGroupCenterByXY(DeltaX, DeltaY, False)
                    End If
                    RefreshViewSelectedAreaBitmap()
                    RefresfALLViewRect(True, True, False)
                End If

            ' Ctrl+A selects the whole area. A without Ctrl does nothing except the refresh below.
            Case Keys.A
                If Ctrl_Pressed Then
                    SelectAllArea(True, True)
                End If
        End Select

        ' Runs after every key, including keys the Select ignores.
        Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)

    End Sub

    Private Sub CtlPPPImager_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ControlInFocus = True
    End Sub

    Public Sub CtlPPPImager_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ControlInFocus = False
    End Sub

    Private Sub CtlPPPImager_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The picture box follows ImageLoaded rather than the control's own visibility.
        PicImgV.Visible = ImageLoaded
        If PicImgV.Visible Then
            ' With no buffer, the full view is re-rendered. Otherwise a clone of the buffer is
            ' shown, so the displayed image and PicImgV_Image_Buffer are separate objects.
            If PicImgV_Image_Buffer Is Nothing Then
                RefresfALLViewRect(False, True, False)
            Else
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Load and save stages are both relayed through the same Progress event, so a listener cannot
    ''' tell them apart from the arguments.
    ''' </summary>
    Private Sub PPPImgActiveFrame_LoadProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long) Handles PPPImgActiveFrame.LoadProjectStage
        RaiseEvent Progress(TotalStages, CurrentSatge)
    End Sub

    Private Sub PPPImgActiveFrame_SaveProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long) Handles PPPImgActiveFrame.SaveProjectStage
        RaiseEvent Progress(TotalStages, CurrentSatge)
    End Sub

    ''' <summary>
    ''' Starts a drag. ControlInDragProccess stays True until DragDrop resets it.
    ''' </summary>
    Private Sub CtlPPPImager_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter

        Dim DroppedBm As Bitmap = Nothing
        ControlInDragProccess = True

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Keeps a clean copy of the current view so DragOver and DragDrop can restore it after
            ' drawing highlights.
            If PicImgV.Image IsNot Nothing Then
                PicImgV_Image_DragEnterBuffer = Nothing
                PicImgV_Image_DragEnterBuffer = CType(PicImgV.Image.Clone, Bitmap)
            End If
            e.Effect = DragDropEffects.All

            ' Adds a new object only once per drag. DraggedBitmapAdded blocks a second add on a
            ' later DragEnter until DragDrop clears it.
            If ImageLoaded And Not DraggedBitmapAdded And Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject Then
                Dim ObjRect As Rectangle
                Dim FileName As String
                Dim NewStyle As Cls2010Styles
                Dim NewVecObj As Cls2010VectorialObject
                Dim DroppedFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Only the first dropped file is used for the preview object.
                FileName = DroppedFiles(0)
                Dim DropPoint As Point

                ' The extension comparison ignores case. An fpos project is loaded and rendered at
                ' its real width and height into DroppedBm. If the load fails, the handler returns
                ' with no object added.
                If LCase(GetFileExt(FileName)) = LCase("fpos") Then
                    Dim ProjectHolder As New ClsPPPImageHolder
                    If Not ProjectHolder.LoadProject_FPOSver_1XX(FileName, "", True) Then
                        Exit Sub
                    End If
                    ProjectHolder.RenderImageIntoBitmap(DroppedBm, 0, 0, ProjectHolder.ImageRealWidth, ProjectHolder.ImageRealHeight, 1, True, False, False)
                    ProjectHolder = Nothing
                Else
                    ' Any file the Bitmap constructor cannot read ends the handler silently, and
                    ' no object is added.
                    Try
                        DroppedBm = New Bitmap(DroppedFiles(0))
                    Catch ex As Exception
                        Exit Sub
                    End Try
                End If

                If SelectedObjectsCount > 0 Then
                    DeselectAllObjectsAndGroups(True, False, True)
                End If

                ' e.X and e.Y are screen coordinates. They are turned into PicImgV client
                ' coordinates and then into real image coordinates, which are saved as the
                ' starting point for DragOver's relative moves.
                DropPoint = New Point(e.X, e.Y)
                DropPoint = PicImgV.PointToClient(DropPoint)
                SetMouseRealXY(DropPoint.X, DropPoint.Y)
                Last_MouseMove_RealX = MouseRealX
                Last_MouseMove_RealY = MouseRealY

                NewVecObj = New Cls2010VectorialObject
                NewStyle = New Cls2010Styles(True)
                NewStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                NewStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                NewVecObj.CreateVecBitmap(DroppedBm, NewStyle, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
                ' Centres the bitmap on the drop point. A 400x300 bitmap at real (1000, 800) gets
                ' left 800 and top 650; CLng rounds half values to even.
                NewVecObj.bmScreenLeft = CLng(Last_MouseMove_RealX - DroppedBm.Width / 2)
                NewVecObj.bmScreenTop = CLng(Last_MouseMove_RealY - DroppedBm.Height / 2)
                ' The object is added, selected, and only its rectangle, clipped to the view, is
                ' redrawn instead of the whole view.
                AddObjectToActiveFrameCollection(NewVecObj, True, True, -1)
                SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(NewVecObj), False, False, False, False, True)
                ObjRect = NewVecObj.Get_bmScreenRect()
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ObjRect), False)
                ' DragOver moves this reference and DragDrop records it in history.
                Dragged_VObj = NewVecObj
                NewStyle = Nothing
                NewVecObj = Nothing
                DraggedBitmapAdded = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' In LoadIntoExistObject mode, tracks and highlights the object under the cursor. In
    ''' LoadAsNewObject mode, moves the object added by DragEnter along with the cursor.
    ''' </summary>
    Private Sub CtlPPPImager_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragOver

        ControlInDragProccess = True
        Dim LayerIndex As Long
        Dim LayerObj As Cls2010VectorialObject
        Dim ObjIndex As Long
        Dim OverPoint As Point
        Dim MovePoint As Point

        If ImageLoaded And Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadIntoExistObject Then
            OverPoint = New Point(e.X, e.Y)
            OverPoint = PicImgV.PointToClient(OverPoint)
            SetMouseRealXY(OverPoint.X, OverPoint.Y)
            ' The first visible object at the cursor becomes active. Highlights on every layer,
            ' indexed from 1, are then reset to 0 so that only this object is highlighted
            ' afterwards.
            ObjIndex = GetFirstVisibleObjectIndex_ViaRealCoards(MouseRealX, MouseRealY, True)
            SetActiveObjectByIndex(ObjIndex, False, True)
            If PPPImgActiveFrame IsNot Nothing Then
                For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
                    LayerObj = PPPImgActiveFrame.GetLayerRef(LayerIndex)
                    LayerObj.HighlightObject = 0
                Next
            End If
            ' Restores the clean snapshot before highlighting. The replaced image is disposed only
            ' when it is neither the view buffer nor the snapshot, so neither buffer is destroyed.
            If PicImgV_Image_DragEnterBuffer IsNot Nothing Then
                Dim OldDragImage As Image = PicImgV.Image
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_DragEnterBuffer.Clone, Image)
                If OldDragImage IsNot Nothing AndAlso OldDragImage IsNot PicImgV_Image_Buffer AndAlso OldDragImage IsNot PicImgV_Image_DragEnterBuffer Then
                    OldDragImage.Dispose()
                End If
            End If
            HighlightObject(ActiveVObjRef, 1, True)
        End If

        If ImageLoaded And Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject AndAlso DraggedBitmapAdded Then
            MovePoint = New Point(e.X, e.Y)
            MovePoint = PicImgV.PointToClient(MovePoint)
            SetMouseRealXY(MovePoint.X, MovePoint.Y)
            ' Moves by the change since the last event. From (500,400) to (510,395) the object
            ' moves by (10,-5), and the new point becomes the base for the next event.
            MoveObjectCenterByXY(MouseRealX - Last_MouseMove_RealX, MouseRealY - Last_MouseMove_RealY, False, True)
            Last_MouseMove_RealX = MouseRealX
            Last_MouseMove_RealY = MouseRealY
        End If

    End Sub

    ''' <summary>
    ''' Commits a file drop according to Switch_DragOnNoneEmptyControlMode, then always clears the
    ''' drag state.
    ''' </summary>
    Private Sub CtlPPPImager_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FileIndex As Integer
            Dim DroppedFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim HourGlass As ClsHourGlass
            Dim LayerObj As Cls2010VectorialObject
            Dim ObjIndex As Long
            Dim DropPoint As Point
            Dim LayerIndex As Long
            Dim AddObjCommand As ClsAddObjectToImageActionCommand

            ' When no image is loaded, the first file is opened as the image and the loop ends.
            ' The RaiseEvent and LoadIntoExistObject paths also stop after the first file.
            For FileIndex = 0 To DroppedFiles.Length - 1
                If Not ImageLoaded Then
                    LoadImageFromFile(DroppedFiles(FileIndex), "", True, "")
                    Exit For
                End If

                Select Case Switch_DragOnNoneEmptyControlMode
                    Case DragIntoNoneEmptyControlMode.Mode_RaiseEvent
                        RaiseEvent DragFileToOpen(DroppedFiles)
                        Exit For

                    ' Works like DragOver's tracking but ends by loading the file as the style
                    ' bitmap of the object under the drop point and selecting that object.
                    Case DragIntoNoneEmptyControlMode.Mode_LoadIntoExistObject
                        HourGlass = New ClsHourGlass
                        DropPoint = New Point(e.X, e.Y)
                        DropPoint = PicImgV.PointToClient(DropPoint)
                        SetMouseRealXY(DropPoint.X, DropPoint.Y)
                        DeselectAllObjectsAndGroups(True, False, True)
                        ObjIndex = GetFirstVisibleObjectIndex_ViaRealCoards(MouseRealX, MouseRealY, True)
                        SetActiveObjectByIndex(ObjIndex, False, True)
                        If PPPImgActiveFrame IsNot Nothing Then
                            For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
                                LayerObj = PPPImgActiveFrame.GetLayerRef(LayerIndex)
                                LayerObj.HighlightObject = 0
                            Next
                        End If
                        ' The clean snapshot is shown again so the highlight drawn during DragOver
                        ' does not stay in the view.
                        If PicImgV_Image_DragEnterBuffer IsNot Nothing Then
                            PicImgV.Image = Nothing
                            PicImgV.Image = CType(PicImgV_Image_DragEnterBuffer.Clone, Image)
                        End If
                        SetObjectStyleBitmap_FromFile(DroppedFiles(FileIndex), True)
                        SelectObjectsByIndex(ObjIndex, True, False, True, True, True)
                        HourGlass = Nothing
                        Exit For

                    ' The object already entered the frame in DragEnter; here it is written to
                    ' history. Setting DraggedBitmapAdded to False makes any later loop passes do
                    ' nothing.
                    Case DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject
                        If DraggedBitmapAdded Then
                            If Dragged_VObj IsNot Nothing Then
                                ' Two entries labelled "Drag Image File" are written: one of type
                                ' Object_ActiveSelectedObjs_Deleted_A, then one holding an
                                ' add-object command with the dragged object and the active index.
                                AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Drag Image File", Nothing, False)
                                AddObjCommand = New ClsAddObjectToImageActionCommand
                                AddObjCommand.SetActionCommand(Dragged_VObj, GetActiveObjectIndex())
                                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Drag Image File", AddObjCommand, False)
                                AddObjCommand = Nothing
                                Dragged_VObj = Nothing
                            End If
                            RaiseEvent NewDraggedBitmapFileAddedIntoCurrentImage()
                            DraggedBitmapAdded = False
                        End If
                End Select
            Next
        End If

        ' Reached for every drop, file or not, so the snapshot and both flags never carry over
        ' into the next drag.
        PicImgV_Image_DragEnterBuffer = Nothing
        ControlInDragProccess = False
        DraggedBitmapAdded = False

    End Sub

End Class

#End Region
