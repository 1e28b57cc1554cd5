' Applies edits to vectorial objects and the active frame: curve sets, effect render order, rich
' text, canvas resizing and loading a file image as an object's bitmap or fill. Each edit follows
' the same path. It notes the object's old screen rectangle, changes the object, re-renders its
' inner buffers, then redraws only the union of the old and new rectangles. Selection-wide
' overloads loop over the selected objects and suppress each object's own redraw, so they can
' redraw once at the end. Undoable edits add a "B" history entry before the change and an "A"
' entry after it, and the A entry usually carries a replayable action command.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Telerik.WinControls.UI


Partial Public Class CtlPPPImager
    Inherits UserControl

    ''' <summary>
    ''' Returns early when no curve set is given, but the object itself is not checked. The old
    ''' rectangle is read before the change so that the redraw covers the area the object leaves as
    ''' well as the area it now fills.
    ''' </summary>
    Private Sub ExcuteAddVectorialCurve(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal RefreshView As Boolean = True)
        If l_CurveSet Is Nothing = True Then Exit Sub
        Dim OldRect, NewRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect
        ' The curve set is cloned into the object's effects, so later changes to the caller's set
        ' do not reach this object.
        l_CurveSet.CloneTo(l_Vobj.VObjEffects.EffectsCurvesSet)
        l_Vobj.RenderObjectToInnerBuffers()

        NewRect = l_Vobj.Get_bmScreenRect
        If RefreshView = True Then
            ' The union of both rectangles, widened by AdditionalFrameBorderToRefresh, is redrawn
            ' without clipping to the view.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub
    ''' <summary>
    ''' Entry point for a single object. It makes no history entries; the selection-wide overload
    ''' below adds those.
    ''' </summary>
    Public Sub SetAddVectorialCurve(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal RefreshView As Boolean = True)
        ExcuteAddVectorialCurve(l_Vobj, l_CurveSet, RefreshView)
    End Sub
    ''' <summary>
    ''' Applies one curve set to every selected object, or to the active object when nothing is
    ''' selected, and brackets the change with before and after history entries.
    ''' </summary>
    Public Sub SetAddVectorialCurve(ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal AddEffectActionToHistory As Boolean = True)
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Edit Object Curves", "~", "Curves"), Nothing)
        End If

        Dim AllObjsRect As Rectangle
        Dim FirstObjDone As Boolean, ObjOloc As Integer
        ObjOloc = 0
        FirstObjDone = False
        If ObjectSelected = True Then
            Dim VobjRef As Cls2010VectorialObject
            ' The loop relies on GetNextSelectedObject advancing ObjOloc and returning False after
            ' the last selected object. Each object is edited with its redraw suppressed, and its
            ' rectangle is folded into AllObjsRect so the view is redrawn once.
            While GetNextSelectedObject(ObjOloc, VobjRef)
                SetAddVectorialCurve(VobjRef, l_CurveSet, False)
                If FirstObjDone = False Then
                    FirstObjDone = True
                    AllObjsRect = VobjRef.Get_bmScreenRect
                Else
                    AllObjsRect = GetTotalRect(AllObjsRect, VobjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False)
            Else
                ' Partial redraw path. The displayed image is disposed unless it is the shared
                ' buffer itself, and is then replaced by a fresh clone of the buffer. The union
                ' rectangle is clipped to the view before it is redrawn.
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AllObjsRect), False)
            End If
        Else
            ' With no selection, the active object is edited with the default redraw, so the view
            ' refresh happens inside that call.
            SetAddVectorialCurve(PPPImgActiveFrame_ActiveObject, l_CurveSet)

        End If

        If AddEffectActionToHistory = True Then
            Dim SclsActionCommand As ClsActionCommand
            Dim l_VectorialEffectsPropertiesScript As String
            ' The script is read after the change, so the A entry's command replays the new effect
            ' properties of the selected objects.
            l_VectorialEffectsPropertiesScript = GetSelectedObjectsVectorialEffectsPropertiesScript(False)

            SclsActionCommand = New ClsActionCommand
            SclsActionCommand.SetActionCommand("CurveSetPointMove", Replace("Edit Object Curves", "~", "Curves"), GeneralActionTypes.CustomHistoryActionSctipt, l_VectorialEffectsPropertiesScript, ExecuteActionMode.DefAutoExecute)
            l_VectorialEffectsPropertiesScript = ""
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, Replace("Edit Object Curves", "~", "Curves"), SclsActionCommand)
            SclsActionCommand = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Moves one effect a step up or down in the object's render order. Any other option leaves the
    ''' order as it is, but the object is still re-rendered and redrawn.
    ''' </summary>
    Private Sub ExcuteAddRenderSequenceChange(ByRef l_Vobj As Cls2010VectorialObject, ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal RefreshView As Boolean = True)
        Dim OldRect, NewRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect

        Select Case MoveEffectTo
            Case RenderSequenceChangeOption.MoveUp
                l_Vobj.VObjEffects.MoveEffectUp(EffectIDX)
            Case RenderSequenceChangeOption.ModeDown
                l_Vobj.VObjEffects.MoveEffectDown(EffectIDX)
        End Select

        l_Vobj.RenderObjectToInnerBuffers()

        NewRect = l_Vobj.Get_bmScreenRect
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub
    ''' <summary>
    ''' Single-object entry point with no history entries.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange(ByRef l_Vobj As Cls2010VectorialObject, ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal RefreshView As Boolean = True)
        ExcuteAddRenderSequenceChange(l_Vobj, MoveEffectTo, EffectIDX, RefreshView)
    End Sub
    ''' <summary>
    ''' Applies the same effect move to every selected object, or to the active object when nothing
    ''' is selected. Unlike the curve and sequence-string overloads, the after entry here carries no
    ''' action command.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange(ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal AddEffectActionToHistory As Boolean = True)
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Edit Object Curves", "~", "Curves"), Nothing)

        End If

        Dim AllObjsRect As Rectangle
        Dim FirstObjDone As Boolean, ObjOloc As Integer
        ObjOloc = 0
        FirstObjDone = False
        If ObjectSelected = True Then
            Dim VobjRef As Cls2010VectorialObject
            While GetNextSelectedObject(ObjOloc, VobjRef)
                SetAddRenderSequenceChange(VobjRef, MoveEffectTo, EffectIDX, False)
                If FirstObjDone = False Then
                    FirstObjDone = True
                    AllObjsRect = VobjRef.Get_bmScreenRect
                Else
                    AllObjsRect = GetTotalRect(AllObjsRect, VobjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False)
            Else
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AllObjsRect), False)
            End If
        Else
            SetAddRenderSequenceChange(PPPImgActiveFrame_ActiveObject, MoveEffectTo, EffectIDX)
        End If

        If AddEffectActionToHistory = True Then
            ' The after entry uses the effects-properties "A" type with Nothing as its command,
            ' and reuses the curves label.
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("Edit Object Curves", "~", "Curves"), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the object's whole effect render order with the comma-separated index list in
    ''' SqeunceStr. The default list holds eleven indices.
    ''' </summary>
    Private Sub ExcuteAddAddRenderSequenceChange_FromSequenceString(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal RefreshView As Boolean = True)
        Dim OldRect, NewRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.ResetEffectsRenderSqeunce(SqeunceStr)
        l_Vobj.RenderObjectToInnerBuffers()

        NewRect = l_Vobj.Get_bmScreenRect
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh), False)
        End If
    End Sub
    ''' <summary>
    ''' Single-object entry point with no history entries.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange_FromSequenceString(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal RefreshView As Boolean = True)
        ExcuteAddAddRenderSequenceChange_FromSequenceString(l_Vobj, SqeunceStr, RefreshView)
    End Sub
    ''' <summary>
    ''' Applies one render-order string to every selected object, or to the active object, using the
    ''' same single-redraw loop as the methods above.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange_FromSequenceString(Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal AddEffectActionToHistory As Boolean = True)
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, "Vectorial Effects Render Sequence Changed", Nothing)
        End If

        Dim AllObjsRect As Rectangle
        Dim FirstObjDone As Boolean, ObjOloc As Integer
        ObjOloc = 0
        FirstObjDone = False
        If ObjectSelected = True Then
            Dim VobjRef As Cls2010VectorialObject
            While GetNextSelectedObject(ObjOloc, VobjRef)
                SetAddRenderSequenceChange_FromSequenceString(VobjRef, SqeunceStr, False)
                If FirstObjDone = False Then
                    FirstObjDone = True
                    AllObjsRect = VobjRef.Get_bmScreenRect
                Else
                    AllObjsRect = GetTotalRect(AllObjsRect, VobjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False)
            Else
                If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AllObjsRect), False)
            End If
        Else
            SetAddRenderSequenceChange_FromSequenceString(PPPImgActiveFrame_ActiveObject, SqeunceStr)
        End If

        If AddEffectActionToHistory = True Then
            Dim SclsActionCommand As ClsActionCommand
            Dim l_VectorialEffectsPropertiesScript As String
            ' The script is captured after the reorder, so the "AddOrEditVectorialEffects" command
            ' stored in the A entry replays the new order.
            l_VectorialEffectsPropertiesScript = GetSelectedObjectsVectorialEffectsPropertiesScript(False)

            SclsActionCommand = New ClsActionCommand
            SclsActionCommand.SetActionCommand("AddOrEditVectorialEffects", "Add/Edit Vectorial Effects", GeneralActionTypes.CustomHistoryActionSctipt, l_VectorialEffectsPropertiesScript, ExecuteActionMode.DefAutoExecute)
            l_VectorialEffectsPropertiesScript = ""
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effects Render Sequence Changed", SclsActionCommand)
            SclsActionCommand = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Wraps the text in a RTFChangeText property command and hands it to the command overload. It
    ''' returns True in every case, even when that overload changes nothing.
    ''' </summary>
    Public Function SetRTFtext(ByVal l_RTFtext As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        ' l_Wait keeps a ClsHourGlass instance alive for the duration of this call.
        Dim l_Wait As New ClsHourGlass

        Dim SclsChangeObjectPropertiesActionCommand As New ClsChangeObjectPropertiesActionCommand
        SclsChangeObjectPropertiesActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFChangeText, l_RTFtext)

        SetRTFtext(SclsChangeObjectPropertiesActionCommand, RefreshView, AddChangeToHistory)
        SclsChangeObjectPropertiesActionCommand = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Acts only when the active object is a regular text object. Otherwise it returns without a
    ''' change and without any history entry.
    ''' </summary>
    Public Sub SetRTFtext(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True)
        If ActiveVObjRef Is Nothing = True Then Exit Sub
        Dim ObjRef As Cls2010VectorialObject, OldRect As Rectangle
        ObjRef = ActiveVObjRef
        If ObjRef.ObjectType = SelectionObjectType.type_RegularText Then
            Dim OldText As String
            Dim NewRect, TotalRect As Rectangle
            If AddChangeToHistory = True Then
                ' The same command object goes into both the before entry and the after entry.
                AddActionToHistory(HistoryAddActionType.Object_RTFTextChange_Changed_B, "Text(s) Changed", l_ActionCommand)
            End If

            OldRect = ObjRef.Get_bmScreenRect
            ' Despite its name, OldText receives the new text, which is read from the command's
            ' parameter.
            OldText = CStr(l_ActionCommand.PropertyChangeParms)

            ObjRef.RtfText = OldText
            ObjRef.RenderObjectToInnerBuffers()

            ' The new rectangle is computed only when a redraw is wanted, and the redrawn area is
            ' clipped to the view.
            If RefreshView = True Then
                NewRect = ObjRef.Get_bmScreenRect
                TotalRect = GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh)
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False)
            End If

            If AddChangeToHistory = True Then
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Changed", l_ActionCommand)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the resize dialog, which is created here unless the caller passes one in. The dialog
    ''' is seeded with the frame's pixel size and DPI in absolute mode. A selected area takes
    ''' priority over selected objects; with neither, the whole image is resized.
    ''' </summary>
    Public Sub Resize_ViaUserInterface(Optional ByRef l_PreLoadedFrmResizeImage As FrmResizeImage = Nothing)
        Dim l_FrmResizeImage As FrmResizeImage
        If l_PreLoadedFrmResizeImage Is Nothing = True Then
            l_FrmResizeImage = New FrmResizeImage
        Else
            l_FrmResizeImage = l_PreLoadedFrmResizeImage
        End If

        Dim SCurImgSizingProps As ImageSizingProperties
        SCurImgSizingProps.SizingMode = ImageSizingMode.ModeAbsolute
        SCurImgSizingProps.DesDPI = DPI
        SCurImgSizingProps.SrcWiPx = ActiveFrameWidthPx
        SCurImgSizingProps.SrcHePx = ActiveFrameHeightPx
        SCurImgSizingProps.DesWi = ActiveFrameWidthPx
        SCurImgSizingProps.DesHe = ActiveFrameHeightPx
        SCurImgSizingProps.ResizeType = RenderPreviewImageMode.ModeEntireImage

        If SelectedArea = True Then
            SCurImgSizingProps.ResizeType = RenderPreviewImageMode.ModeSelectedArea
            Dim SOrgSize As ClsGeometricUnits
            ' For a selected area, the source and default target sizes come from the selected-area
            ' group's size in pixels.
            GetGroupSizeAndLocationText("", PPPSelectedAreas_Group, False, Nothing, SOrgSize)
            SCurImgSizingProps.SrcWiPx = SOrgSize.X_InPixels
            SCurImgSizingProps.SrcHePx = SOrgSize.Y_InPixels
            SCurImgSizingProps.DesWi = SOrgSize.X_InPixels
            SCurImgSizingProps.DesHe = SOrgSize.Y_InPixels
        ElseIf SelectedObjectsCount > 0 Then
            SCurImgSizingProps.ResizeType = RenderPreviewImageMode.ModeSelectedLayers
            Dim SvobjSize As ClsGeometricUnits
            ' For selected objects, only the active object's size seeds the dialog, not the union
            ' of the whole selection.
            GetObjectSizeAndLocationText(" ", ActiveVObjRef, True, False, Nothing, SvobjSize)
            SCurImgSizingProps.SrcWiPx = SvobjSize.X_InPixels
            SCurImgSizingProps.SrcHePx = SvobjSize.Y_InPixels

            SCurImgSizingProps.DesWi = SvobjSize.X_InPixels
            SCurImgSizingProps.DesHe = SvobjSize.Y_InPixels
        End If


        ' The frame is resized only when the dialog reports True, using the properties as they are
        ' after the dialog call.
        If l_FrmResizeImage.ResizeImage(Me, SCurImgSizingProps) = True Then
            ResizeActiveFrame(SCurImgSizingProps)

        End If
        ' Only a locally created form is released; a form supplied by the caller stays with the
        ' caller.
        If l_PreLoadedFrmResizeImage Is Nothing = True Then
            l_FrmResizeImage = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Packs the sizing properties into a "ResizeImage" canvas command, so the same path serves
    ''' both direct calls and history replays.
    ''' </summary>
    Public Sub ResizeActiveFrame(ByRef NewBoardInfo As ImageSizingProperties, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)

        Dim SclsActionCommand As ClsCanvasActionCommand
        SclsActionCommand = New ClsCanvasActionCommand
        SclsActionCommand.SetActionCommand("ResizeImage", "Resize Image", 1, NewBoardInfo.SizingMode, NewBoardInfo.Units, NewBoardInfo.DesWi, NewBoardInfo.DesHe, 4 * 8, 0, 0, NewBoardInfo.DesDPI, False, Nothing, NewBoardInfo.SrcWiPx, NewBoardInfo.SrcHePx, NewBoardInfo.ResizeType, NewBoardInfo.ResizeBitmapAlgorithm, NewBoardInfo.ResizeVectorialRelateds, NewBoardInfo.ResizeTextFonts, NewBoardInfo.ResizeEffectsLevel)
        ResizeActiveFrame(SclsActionCommand, AddSelectActionToHistory, RefreshScreen)
        SclsActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Converts the command's target size to pixels according to the sizing mode, clamps it, and
    ''' applies it to the selected layers, the whole frame or the selected area.
    ''' </summary>
    Public Sub ResizeActiveFrame(ByRef l_ActionCommand As ClsCanvasActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)
        Dim SResTypee As ImageSizingMode

        Dim SWi, SHe, DeWi, DeHe As Double, DDPI As Long

        Dim DeWiPx, DeHePx As Long
        SResTypee = l_ActionCommand.SizeMode
        SWi = l_ActionCommand.SrcWi
        SHe = l_ActionCommand.SrcHe
        DeWi = l_ActionCommand.DesWi
        DeHe = l_ActionCommand.DesHe
        DDPI = l_ActionCommand.NewDPI
        Dim SclsGeo As New ClsGeometricUnits
        SclsGeo.DPI = l_ActionCommand.NewDPI
        SclsGeo.Units = l_ActionCommand.Units


        ' Absolute mode converts the target from the command's units to pixels at the new DPI.
        ' Expand and Contract convert the target the same way, then add it to or subtract it from
        ' the source pixels.
        Select Case SResTypee
            Case ImageSizingMode.ModeAbsolute
                SclsGeo.x_InCurrentUnits = DeWi
                SclsGeo.y_InCurrentUnits = DeHe
                DeWiPx = SclsGeo.X_InPixels
                DeHePx = SclsGeo.Y_InPixels
            Case ImageSizingMode.Expand
                SclsGeo.x_InCurrentUnits = DeWi
                SclsGeo.y_InCurrentUnits = DeHe
                DeWiPx = SWi + SclsGeo.X_InPixels
                DeHePx = SHe + SclsGeo.Y_InPixels
            Case ImageSizingMode.Contract
                SclsGeo.x_InCurrentUnits = DeWi
                SclsGeo.y_InCurrentUnits = DeHe
                DeWiPx = SWi - SclsGeo.X_InPixels
                DeHePx = SHe - SclsGeo.Y_InPixels
            ' Percentage mode scales the source size: for example, 801 px at 50 gives 400.5.
            ' Assigning that to a Long rounds half to even, so the result is 400.
            Case ImageSizingMode.ModeRelativPepercentage
                DeWiPx = SWi * (DeWi / 100)
                DeHePx = SHe * (DeHe / 100)
        End Select


        ' Results are clamped to 1..MaxImageWiHe. A contraction larger than the source, or a mode
        ' not listed above that leaves the value at 0, therefore gives 1 px.
        DeWiPx = LimitValue(DeWiPx, 1, MaxImageWiHe)
        DeHePx = LimitValue(DeHePx, 1, MaxImageWiHe)

        Select Case l_ActionCommand.DesResizeType
            Case RenderPreviewImageMode.ModeSelectedLayers
                ' Width and height are applied as two separate south-east resizes, each by the
                ' difference from the source size. For example, a source of 200 with a target of
                ' 300 moves the edge by +100.
                If GetSelectedObjectsCount() > 0 Then
                    ChangeObjectByWiHe_ByDelta(DeWiPx - SWi, 0, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE)
                    SetONautoRunLastHistoryAction()
                    ChangeObjectByWiHe_ByDelta(0, DeHePx - SHe, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE)
                Else
                    MsgBox("No Selected Layers/Objects Were Found. Please Select The Desired Layers/Objects And Try Again")
                End If
            Case RenderPreviewImageMode.ModeEntireImage

                ' The before entry snapshots the full data of every object, so the whole-frame
                ' resize can be undone.
                If AddSelectActionToHistory = True Then
                    AddActionToHistory(HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, "Resize Image", Nothing)
                End If

                ResizeActiveFrame(DeWiPx, DeHePx, l_ActionCommand.DesResizeVectorialRelateds, l_ActionCommand.DesResizeTextFonts, l_ActionCommand.DesResizeEffectsLevel, l_ActionCommand.DesResizeBitmapAlgorithm)

                RefreshAllAciveFrameGroupsMembers()

                ' The DPI is changed only when the command carries a positive value; zero keeps
                ' the current DPI.
                If DDPI > 0 Then DPI = DDPI


                If RefreshScreen = True Then
                    FitAndRefreshCtl()
                    RefreshAllTexts()
                    AutoFit()
                End If
                If AddSelectActionToHistory = True Then
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Image", l_ActionCommand)
                End If
            Case RenderPreviewImageMode.ModeSelectedArea
                ' The selected area's content is floated first. The resize happens only if
                ' floating succeeds, and then both deltas are applied in one call.
                If FloatSelectedAreaContect(True) = True Then
                    ChangeObjectByWiHe_ByDelta(DeWiPx - SWi, DeHePx - SHe, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Low-level frame resize. This path clamps to MinImageWiHe rather than 1, so requests below
    ''' that minimum are raised to it here.
    ''' </summary>
    Public Sub ResizeActiveFrame(ByVal NewPxOutW As Long, _
                                ByVal NewPxOutH As Long, _
                                Optional ByVal ResizeVectorialRelateds As Boolean = True, _
                                Optional ByVal ResizeTextFonts As Boolean = True, _
                                Optional ByVal ResizeEffectsLevel As Boolean = True, _
                                Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)

        NewPxOutW = LimitValue(NewPxOutW, MinImageWiHe, MaxImageWiHe)
        NewPxOutH = LimitValue(NewPxOutH, MinImageWiHe, MaxImageWiHe)


        If PPPImgActiveFrame Is Nothing = False Then
            PPPImgActiveFrame.VectorialFrameResize(NewPxOutW, NewPxOutH, ResizeVectorialRelateds, ResizeTextFonts, ResizeEffectsLevel, BitmapResizeAlgorytihm)

            ' The view adapter is reset to cover the frame's whole real extent from the origin,
            ' because the old extent no longer matches the resized frame.
            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight

            FitAndRefreshCtl()
            RefreshAllTexts()
        End If
    End Sub

    ''' <summary>
    ''' Computes an oversampled bitmap size for a target box. The size is enlarged by a factor
    ''' chosen from the target area, then capped at the source size while keeping proportions. Signs
    ''' of the outputs are kept, and the sizes are returned through the ByRef parameters.
    ''' </summary>
    Private Sub SetRecomendedAdditionalBitmapQuality(ByVal SrcWi As Long, ByVal SrcHe As Long, ByRef OutWi As Long, ByRef OutHe As Long)
        Dim OutWiHeSignx, OutWiHeSigny As Long
        ' Each sign is saved as +1 or -1, so the arithmetic below can work on magnitudes and
        ' restore direction at the end.
        OutWiHeSignx = OutWi / Math.Abs(OutWi)
        OutWiHeSigny = OutHe / Math.Abs(OutHe)

        SrcWi = Math.Abs(SrcWi)
        SrcHe = Math.Abs(SrcHe)
        OutWi = Math.Abs(OutWi)
        OutHe = Math.Abs(OutHe)


        Dim RatX, RatY As Double
        Dim MuliMinValue As Double
        MuliMinValue = 1
        ' Smaller targets get a larger factor. For example, 150x100 has an area of 15000, which
        ' falls in the first band, so the size becomes 600x400. Targets above 4,000,000 px keep a
        ' factor of 1.
        Select Case OutWi * OutHe
            Case 0 To 40000 : MuliMinValue = 4
            Case 40001 To 160000 : MuliMinValue = 3
            Case 160001 To 360000 : MuliMinValue = 2
            Case 360001 To 1000000 : MuliMinValue = 1.5
            Case 1000001 To 2250000 : MuliMinValue = 1.5
            Case 2250001 To 4000000 : MuliMinValue = 1.25
            Case Else : MuliMinValue = 1

        End Select
        OutWi = OutWi * MuliMinValue
        OutHe = OutHe * MuliMinValue

        ' The capping never upsamples past the source. For example, 600x400 against a 300x300
        ' source gives RatX 2 and becomes 300x200; 200 is within 300, so the height is not capped.
        If OutWi > SrcWi Then
            RatX = OutWi / SrcWi
            OutWi = SrcWi
            OutHe = OutHe / RatX
        End If

        If OutHe > SrcHe Then
            RatY = OutHe / SrcHe
            OutHe = SrcHe
            OutWi = OutWi / RatY
        End If
        OutWi = OutWi * OutWiHeSignx
        OutHe = OutHe * OutWiHeSigny

    End Sub
    ''' <summary>
    ''' Loads an image file and either sets it as a bitmap object's pixels or installs it as the
    ''' object's custom-image fill. It picks a fit mode, resamples once to a quality-adjusted size,
    ''' and redraws the union of the old and new rectangles.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromFile(ByRef l_Vobj As Cls2010VectorialObject, ByVal l_ImagePath As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal ResizeMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser)
        Dim FinalResizeMode As SetVobjBitmap_AspectRatioMode
        Dim SBitmap As Drawing.Bitmap
        Dim OldRect As Rectangle = l_Vobj.Get_bmScreenRect
        Try

            Dim l_TargetW, l_TargetH As Double
            Dim SPppFrm As New ClsPPPImageHolder
            SPppFrm.CreateNew(l_ImagePath)
            ' The whole image is rendered at scale 1, so SBitmap holds the file at its full real
            ' size.
            SPppFrm.RenderImageIntoBitmap(SBitmap, 0, 0, SPppFrm.ImageRealWidth, SPppFrm.ImageRealHeight, 1, True)
            SPppFrm = Nothing
            Dim SrcRatio As Double, FillRatio As Double


            SrcRatio = SBitmap.Width / SBitmap.Height
            FillRatio = l_Vobj.Width / l_Vobj.Height

            ' When the image's aspect ratio is within 0.3 of the object's, AutoFit_MaxFill is used
            ' without asking, whatever ResizeMode says. For example, a 1.5 image on a 1.33 object
            ' takes this path.
            If SrcRatio >= FillRatio - 0.3 And SrcRatio <= FillRatio + 0.3 Then
                FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
            Else
                Select Case ResizeMode
                    Case SetVobjBitmap_AspectRatioMode.AskUser
                        Dim frmStretchSelect As New DlgSelectStretchMode
                        ' Only this branch shows the stretch-mode dialog, and the mode the dialog
                        ' returns is used as it is.
                        FinalResizeMode = frmStretchSelect.SelectImageStretchMode()
                        frmStretchSelect = Nothing
                    Case SetVobjBitmap_AspectRatioMode.AutoFit
                        FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit
                    Case SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                        FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                    Case SetVobjBitmap_AspectRatioMode.Stretch
                        FinalResizeMode = SetVobjBitmap_AspectRatioMode.Stretch
                End Select
            End If

            If (FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit Or FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill) Then

                ' A smaller FillRatio means the image is relatively wider, so the width is fixed
                ' and the height follows. For example, a 400x200 image (2.0) in a 200x200 object
                ' gives a 200x100 target, which the quality step turns into 800x400 and then caps
                ' to 400x200.
                If FillRatio < SrcRatio Then
                    l_TargetW = l_Vobj.Width
                    l_TargetH = l_TargetW / SrcRatio
                Else
                    l_TargetH = l_Vobj.Height
                    l_TargetW = l_TargetH * SrcRatio
                End If
            Else
                l_TargetW = l_Vobj.Width
                l_TargetH = l_Vobj.Height
            End If


            ' The Double targets pass to Long ByRef parameters, so they come back as whole
            ' numbers.
            SetRecomendedAdditionalBitmapQuality(SBitmap.Width, SBitmap.Height, l_TargetW, l_TargetH)

            ' The resampled bitmap is 24-bit RGB, so any alpha in the source is dropped.
            Dim F_Bitmap As New Drawing.Bitmap(Math.Abs(l_TargetW), Math.Abs(l_TargetH), Drawing.Imaging.PixelFormat.Format24bppRgb)
            Dim F_Graphics As Drawing.Graphics = Graphics.FromImage(F_Bitmap)
            Dim VrSrcRect, VrDesRect As Rectangle
            VrSrcRect = New Rectangle(0, 0, SBitmap.Width, SBitmap.Height)
            VrDesRect = New Rectangle(0, 0, F_Bitmap.Width, F_Bitmap.Height)
            F_Graphics.InterpolationMode = InterpolationMode.Bilinear

            F_Graphics.DrawImage(SBitmap, VrDesRect, VrSrcRect, Drawing.GraphicsUnit.Pixel)
            F_Graphics.Dispose()

            ' Bitmap objects receive F_Bitmap directly. Other objects get a copy in a new fill
            ' image, and F_Bitmap is disposed after the copy.
            If l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
                l_Vobj.VObjBitmap_SetBitmap(F_Bitmap, 0, 0, F_Bitmap.Width, F_Bitmap.Height)
            Else
                If l_Vobj.FillStyle.StyleCustomImage IsNot Nothing Then l_Vobj.FillStyle.StyleCustomImage.Dispose()
                l_Vobj.FillStyle.StyleCustomImage = New Drawing.Bitmap(F_Bitmap.Width, F_Bitmap.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                CloneBitmapUsingGraphics(F_Bitmap, l_Vobj.FillStyle.StyleCustomImage)
                F_Bitmap.Dispose()

                ' The fill is switched to the custom image, and its path, scales, angle and
                ' offsets are reset, so that no earlier placement distorts the new image.
                l_Vobj.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                l_Vobj.FillStyle.StyleCustomImagePath = ""
                l_Vobj.FillStyle.StyleCustomImageScale = 100
                l_Vobj.FillStyle.StyleCustomImageScaleX = 100
                l_Vobj.FillStyle.StyleCustomImageScaleY = 100
                l_Vobj.FillStyle.StyleCustomImageAngle = 0

                l_Vobj.FillStyle.StyleCustomImage_OffsetX_Prec = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetY_Prec = 0
            End If

            ' The fit mode is stored in the wrap-mode field: the two AutoFit modes are cast from
            ' StyleWarpMode values, and every other mode gives Clamp.
            If FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit, Drawing2D.WrapMode)
            ElseIf FinalResizeMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(StyleWarpMode.WM_AutoFit_MaxFill, Drawing2D.WrapMode)
            Else
                l_Vobj.FillStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
            End If

            SBitmap.Dispose()
            ' Setting the reference to Nothing after disposal keeps the Finally block from
            ' disposing it a second time.
            SBitmap = Nothing

            l_Vobj.RenderObjectToInnerBuffers()
            If RefreshView = True Then
                Dim NewRect, TotalRect As Rectangle
                NewRect = l_Vobj.Get_bmScreenRect
                TotalRect = GetTotalRect(OldRect, NewRect, AdditionalFrameBorderToRefresh)

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False)
            End If
        Catch ex As Exception

        Finally
            If SBitmap IsNot Nothing Then SBitmap.Dispose()
        End Try
    End Sub


End Class
