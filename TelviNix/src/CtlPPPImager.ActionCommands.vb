' Samples colors from the active frame and turns action command objects into calls on the
' control's editing methods. SampleColorAt renders a region around a point into the shared
' ColorSamplerBmpBuffer, shrinks it into a small bitmap, blurs the larger case and reads the
' center pixel, with an optional second render that supplies only the alpha. Commands enter
' PharseActionCommand, which tests the runtime type and forwards history, description and refresh
' flags to the matching handler; ApplyGeneralAction then splits general commands on ActionType.
' AddObjectToImage builds an add-object command and sends it through the same path used for
' commands arriving from elsewhere. RecordSingleAction keeps copies of commands in
' ActionsCommandClc while l_RecordActions is set.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns an averaged, opaque color around a point in image coordinates, optionally with an
    ''' alpha taken from a second render. The sampled region is as large as ColorSamplerBmpBuffer
    ''' currently is, and each call overwrites that buffer's contents.
    ''' </summary>
    Public Function SampleColorAt(ByVal SampleCenter_RealX As Long, ByVal SampleCenter_RealY As Long, Optional ByVal SampleFromAllLayers As Boolean = True, Optional ByVal IncludeAlphaChannel As Boolean = False) As Color


        ' Shifts the render origin so the requested point lands at the buffer's center. The
        ' half-size is a Double, so with a 10-pixel-wide buffer and X = 100 rendering starts at X
        ' = 95. A width of 1 uses no shift, so the single pixel is the point itself.
        Dim l_AddX As Long = SampleCenter_RealX - IIf(ColorSamplerBmpBuffer.Width > 1, ColorSamplerBmpBuffer.Width / 2, 0)
        Dim l_AddY As Long = SampleCenter_RealY - IIf(ColorSamplerBmpBuffer.Height > 1, ColorSamplerBmpBuffer.Height / 2, 0)

        ' Source rectangle covering the whole buffer, reused by both DrawImage calls below.
        Dim l_rectDestImg As New Rectangle(0, 0, Me.ColorSamplerBmpBuffer.Width, Me.ColorSamplerBmpBuffer.Height)


        ' The two calls differ only in their last argument, chosen by SampleFromAllLayers. The
        ' eighth argument is False in this color pass and True in the alpha pass further down.
        If SampleFromAllLayers Then
            PPPImgActiveFrame.RenderImageIntoBitmap(Me.ColorSamplerBmpBuffer, l_AddX, l_AddY, Me.ColorSamplerBmpBuffer.Width, Me.ColorSamplerBmpBuffer.Height, 1, False, False, False)
        Else
            PPPImgActiveFrame.RenderImageIntoBitmap(Me.ColorSamplerBmpBuffer, l_AddX, l_AddY, Me.ColorSamplerBmpBuffer.Width, Me.ColorSamplerBmpBuffer.Height, 1, False, False, True)
        End If

        Dim l_SampledBmp As System.Drawing.Bitmap
        Dim l_SampledGraphic As System.Drawing.Graphics
        Dim l_sampledX As Integer
        Dim l_sampledY As Integer
        ' Buffers at least 5×5 are shrunk into a 5×5 bitmap with bilinear filtering and read at
        ' its center (2,2). Smaller buffers are squeezed into one pixel read at (0,0), and that
        ' path skips the blur.
        If ColorSamplerBmpBuffer.Width >= 5 And ColorSamplerBmpBuffer.Height >= 5 Then
            l_SampledBmp = New Bitmap(5, 5, Drawing.Imaging.PixelFormat.Format24bppRgb)

            l_sampledX = 2
            l_sampledY = 2

            l_SampledGraphic = Graphics.FromImage(l_SampledBmp)
            l_SampledGraphic.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        Else
            l_SampledBmp = New Bitmap(1, 1, Drawing.Imaging.PixelFormat.Format24bppRgb)
            l_SampledGraphic = Graphics.FromImage(l_SampledBmp)
            l_sampledX = 0
            l_sampledY = 0
        End If

        Dim l_rectDestImg2 As New Rectangle(0, 0, l_SampledBmp.Width, l_SampledBmp.Height)
        ' Scales the entire buffer into the small bitmap, so each output pixel mixes many source
        ' pixels. A 20×20 buffer, for example, maps a 4×4 block onto each of the 25 pixels.
        l_SampledGraphic.DrawImage(ColorSamplerBmpBuffer, l_rectDestImg2, l_rectDestImg, GraphicsUnit.Pixel)

        Dim tempColor As Color
        ' Only the 5×5 path sets a nonzero sample position, so this test limits the blur to that
        ' path.
        If l_sampledX > 0 Or l_sampledY > 0 Then
            ' Keeps the pre-blur bitmap reachable so it can still be disposed after BlurNormalFast
            ' replaces l_SampledBmp.
            Dim l_UnblurredBmp As Bitmap = l_SampledBmp
            ' tempColor is only passed along here; its value is not read afterward.
            BlurNormalFast(l_SampledBmp, 7, tempColor, MdlBitmapFunctions.ChannelMask.All_Channels)
            ' The blur returns a new bitmap, so the graphics is moved onto it for the alpha pass.
            l_SampledGraphic.Dispose()
            l_UnblurredBmp.Dispose()
            l_SampledGraphic = Graphics.FromImage(l_SampledBmp)
            l_SampledGraphic.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        End If

        ' The 24bpp bitmap holds no alpha, so the color is forced opaque. The alpha pass below may
        ' replace only that alpha.
        Dim l_SampledColor As Color = Color.FromArgb(255, l_SampledBmp.GetPixel(l_sampledX, l_sampledY))

        ' The second render overwrites ColorSamplerBmpBuffer and is scaled into the same small
        ' bitmap. In the 5×5 case that bitmap is already blurred, but this pass is not blurred
        ' again, so the alpha comes from the plain bilinear average.
        If IncludeAlphaChannel Then
            If SampleFromAllLayers Then
                PPPImgActiveFrame.RenderImageIntoBitmap(Me.ColorSamplerBmpBuffer, l_AddX, l_AddY, Me.ColorSamplerBmpBuffer.Width, Me.ColorSamplerBmpBuffer.Height, 1, False, True, False)
            Else
                PPPImgActiveFrame.RenderImageIntoBitmap(Me.ColorSamplerBmpBuffer, l_AddX, l_AddY, Me.ColorSamplerBmpBuffer.Width, Me.ColorSamplerBmpBuffer.Height, 1, False, True, True)
            End If

            l_SampledGraphic.DrawImage(ColorSamplerBmpBuffer, l_rectDestImg2, l_rectDestImg, GraphicsUnit.Pixel)
            ' Only the blue byte of the sampled pixel becomes the alpha. Red, green and blue stay as
            ' sampled in the first pass.
            l_SampledColor = Color.FromArgb(l_SampledBmp.GetPixel(l_sampledX, l_sampledY).B, l_SampledColor)
        End If

        ' The graphics object and the small bitmap are released on both paths. The shared buffer
        ' is kept for the next call.
        l_SampledGraphic.Dispose()
        l_SampledBmp.Dispose()

        Return l_SampledColor


    End Function


    ''' <summary>
    ''' Stores a copy of a command in ActionsCommandClc while recording is on. The collection is
    ''' created on the first call even when recording is off, so it exists after any call.
    ''' </summary>
    Private Sub RecordSingleAction(ByVal CommandActionClass As ClsActionCommand)

        If ActionsCommandClc Is Nothing Then ActionsCommandClc = New Collection

        Dim l_Action As ClsActionCommand
        If l_RecordActions Then

            ' l_Action starts as Nothing and is handed to CloneTo; the collection receives
            ' l_Action, not the caller's CommandActionClass object.
            CommandActionClass.CloneTo(l_Action)
            ActionsCommandClc.Add(l_Action)
            ' The parameter is ByVal, so this clears only this method's reference; the caller's
            ' variable still points to its command.
            CommandActionClass = Nothing

        End If

    End Sub

    Public Sub ExecuteActionsScript()

    End Sub

    ''' <summary>
    ''' Routes one command object to the method that applies it. Each type test is a separate If, so
    ''' a command matching several tests is handled by every matching branch in written order. A
    ''' Nothing command matches no TypeOf test and does nothing.
    ''' </summary>
    Public Sub PharseActionCommand(ByRef CommandActionClass As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)
        ' The parameter is typed ClsActionCommand, so this holds for every non-Nothing command,
        ' subclasses included. ApplyGeneralAction therefore runs first for all of them and acts
        ' only when ActionType matches one of its cases.
        If TypeOf CommandActionClass Is ClsActionCommand Then
            ApplyGeneralAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, RefreshView)
        End If
        If TypeOf CommandActionClass Is ClsRasterActionCommand Then
            ' The two literal flags are fixed for every raster command routed here, whatever the
            ' caller passed.
            ApplyRasterAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, True, False, RefreshView)
        End If

        If TypeOf CommandActionClass Is ClsSetActiveObjectActionCommand Then
            ' The refresh flag is not forwarded here; the third argument is always True.
            SetActiveObjectByIndex(CommandActionClass, AddSelectActionToHistory, True)
        End If
        If TypeOf CommandActionClass Is ClsSelectObjectActionCommand Then
            Select Case CType(CommandActionClass, ClsSelectObjectActionCommand).ActionSelectMode
                Case ClsSelectObjectActionCommand.SelectObjectMode.SelectObjectViaIndex
                    SelectObjectsByIndex(CommandActionClass, AddSelectActionToHistory, True)
                Case ClsSelectObjectActionCommand.SelectObjectMode.SelectObjectViaXY

            End Select
            ' Selection handlers get no refresh flag, so the view is refreshed here once,
            ' whichever select mode ran.
            If RefreshView Then Me.RefresfALLViewRect(False, True, False)
        End If
        If TypeOf CommandActionClass Is ClsChangeObjectPropertiesActionCommand Then
            ' Property changes branch first on which property changed, then for size, clippings,
            ' location, angle and the selected-area cases on RelativeChange versus AbsoluteChange.
            ' The delta-based handlers are reached through RelativeChange.
            Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeType
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectSize
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            ' RefreshView is not forwarded to the size, location or angle
                            ' handlers, unlike most property handlers below.
                            ChangeObjectByWiHe_ByDelta(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectClipings
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            ' This handler takes the refresh flag before the history flag, the
                            ' reverse of the size handler above; keep that order when editing.
                            ChangeObjectClippings_ByDelta(CommandActionClass, RefreshView, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            ' The third argument is fixed to True for moves coming through a
                            ' command.
                            MoveObjectCenterByXY(CommandActionClass, AddSelectActionToHistory, True)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectAngle
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            RotateObjectByAngle(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.GroupObject
                    GroupSelectedObjects(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.UnGroupObject
                    UnGroupSelectedObjects(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerVisiblility
                    SetObjectVisibility(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerMaskLockMode
                    SetObjectMaskLockMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerAlphaMaskEnable
                    SetObjectAlphaMaskMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerBlendMode
                    SetObjectBlendMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacity
                    SetObjectOpacity(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacityByDelta
                    ChangeObjectOpacityByDelta(CommandActionClass, RefreshView, AddSelectActionToHistory)

                ' Several property types share one handler. The handler still receives the
                ' command, which carries the exact PropertyChangeType.
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerDensity, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerFeather, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerFeatherModeSmooth, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerFeatherModeSharp
                    SetObjectCommonProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineThickness, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineStartCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineEndCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineDashStyle, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineDashCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineBOTHDashStyleAndCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineJoinMode, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineClosedCurveDrawStyle, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineCurveAddControlPoint, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineCurveRemoveControlPoint, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineAntiAliasoff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineAntiAliasON
                    SetObjectLineProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapePathAndLib, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeDrawStyle, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeOutlineThickness, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeBOTHDashStyleAndCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeOutlineJoinCornersMode, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeAntiAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeAntiAliasON
                    SetObjectShapeProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFChangeText
                    SetRTFtext(CommandActionClass, RefreshView, AddSelectActionToHistory)

                    ' After the RTF text is set, text editing is re-enabled every time, whatever
                    ' the history or refresh flags.
                    EnableRtfTextEditingAfterSelectingObject()
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFTextAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFTextAliasON
                    SetObjectRTFTextProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextShapeChanged, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextBold, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextItalic, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextUnderLine, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextStrikeout, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathFontFamilyName, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathFontSize, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathInsetPre, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTensPre, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextAntiAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextAntiAliasON
                    SetObjectTextOverPathProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                    ' Of all the text-over-path cases, only PathTextChange reopens the path text
                    ' editor.
                    If CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeType = ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextChange Then
                        EnableTextOverPathEdit()
                    End If

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaAngle
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            ' The selected-area handlers get only the history flag; RefreshView is
                            ' not passed.
                            RotateSelectedAreaGroupByAngle(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaSize
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            ChangeSelectedAreaGrouByWiHe_ByDelta(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaLocation
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange
                            MoveSelectedAreaGroupCenterByXY(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.AbsoluteChange

                        Case Else

                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectStyle
                    SetObjectStyle(CommandActionClass, RefreshView, AddSelectActionToHistory)
            End Select


        End If
        ' Area selection commands get neither the refresh flag nor the history description.
        If TypeOf CommandActionClass Is ClsSelectShapedAreaAction Then
            SelectShapedArea(CommandActionClass, AddSelectActionToHistory)
        End If

        If TypeOf CommandActionClass Is ClsMagicWandSelectAreaAction Then
            MagicWand_SelectArea(CommandActionClass, AddSelectActionToHistory)
        End If

        If TypeOf CommandActionClass Is ClsAddObjectToImageActionCommand Then
            ' The history description is forwarded here, unlike in most other branches.
            AddObjectToImage_ViaAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, RefreshView)
        End If

        If TypeOf CommandActionClass Is ClsCanvasActionCommand Then
            ' Only these two canvas modes call a handler; any other CanvasAction value passes
            ' through with no effect.
            Select Case CType(CommandActionClass, ClsCanvasActionCommand).CanvasAction
                Case CanvasActionCommandMode.AdjustBoardSizeAndResolution
                    AdjustBoardSizeAndResolution(CommandActionClass, AddSelectActionToHistory, RefreshView)
                Case CanvasActionCommandMode.ResizeImage
                    ResizeActiveFrame(CommandActionClass, AddSelectActionToHistory, RefreshView)
            End Select

        End If

        If TypeOf CommandActionClass Is ClsCropActionCommand Then
            ApplyCrop(CommandActionClass, AddSelectActionToHistory, RefreshView)
        End If
    End Sub
    ''' <summary>
    ''' Handles commands identified by ActionType rather than by class. Most cases act on the
    ''' current selection or active object and ignore the command's other fields. Rotate,
    ''' DeleteCurveActivePoint, ObjectPotisionChange and the script case pass the command on.
    ''' ActionType values not listed do nothing.
    ''' </summary>
    Public Sub ApplyGeneralAction(ByRef CommandActionClass As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)

        Select Case CommandActionClass.ActionType
            Case GeneralActionTypes.DeleteSelectedOrActiveObjects
                DeleteActiveAndSelectedObjects(AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.Copy
                Copy(AddSelectActionToHistory)
            Case GeneralActionTypes.CopyMergedLayes
                CopyMerged(AddSelectActionToHistory)
            Case GeneralActionTypes.PasteIntoCurrentImage
                Dim l_imgStyle As Cls2010Styles
                ' l_imgStyle is declared without a value and passed to FillStyleNeeded listeners
                ' before the paste uses it.
                RaiseEvent FillStyleNeeded(l_imgStyle)
                PasteIntoCurrentImage(l_imgStyle, AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.PasteAsNewOutlineSelection
                PasteAsNewOutlinedSelection(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.PasteIntoCurrentSelection
                PasteIntoCurrentSelectedArea(AddSelectActionToHistory, RefreshView)


            Case GeneralActionTypes.PasteObjectProperties
                PasteObjectProperties(AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.SelectAllArea
                SelectAllArea(AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.SelectNoneArea
                ' SelectNoneArea, SelectionInvert and CropSelectedArea take the refresh flag first
                ' and the history flag second, the reverse of the neighboring calls.
                SelectNoneArea(RefreshView, AddSelectActionToHistory)

            Case GeneralActionTypes.SelectionInvert
                SelectionInvert(RefreshView, AddSelectActionToHistory)
            Case GeneralActionTypes.SelectionCrop
                CropSelectedArea(RefreshView, AddSelectActionToHistory, False)


            Case GeneralActionTypes.FilpH, GeneralActionTypes.FlipV, GeneralActionTypes.FlipHV
                ' ActionType is cast straight to FlipMode, so the numeric values of FilpH, FlipV
                ' and FlipHV must equal the matching FlipMode members. ExecuteMode passes through
                ' unchanged.
                FlipObject(CType(CommandActionClass.ActionType, FlipMode), CommandActionClass.ExecuteMode, AddSelectActionToHistory)

            Case GeneralActionTypes.CloneLayer
                CloneLayer(AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.Rotate
                RotateByAngle(CommandActionClass, AddSelectActionToHistory)

            Case GeneralActionTypes.DeleteCurveActivePoint
                DeleteActiveCurvePoint_ViaAction(CommandActionClass, AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.ObjectPotisionChange
                ChangeObjectPotision(CommandActionClass, AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.CustomHistoryActionSctipt
                ' The history type travels in the Double field ActionExtraDBLParm1 and is turned
                ' back into the enum through CInt, so a stored 4.0 becomes 4. The script text
                ' comes from ActionScriptString.
                RestoreFromHistoryPharseScript(CType(CInt(CommandActionClass.ActionExtraDBLParm1), HistoryAddActionType), CommandActionClass.ActionScriptString, RefreshView)
        End Select


    End Sub
    ''' <summary>
    ''' Wraps a ready object in an add-object command and sends it down the same path commands
    ''' arriving elsewhere take. Direct adds and command adds therefore behave alike, and the
    ''' history entry holds the command. The default AddObjectAfterIndex of -1 goes into the command
    ''' unchanged.
    ''' </summary>
    Public Sub AddObjectToImage(ByRef l_VObjToAdd As Cls2010VectorialObject, Optional ByVal AddToHistory As Boolean = True, Optional ByVal AddToHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1)

        Dim l_ActionCommand As New ClsAddObjectToImageActionCommand
        l_ActionCommand.SetActionCommand(l_VObjToAdd, AddObjectAfterIndex)
        AddObjectToImage_ViaAction(l_ActionCommand, AddToHistory, AddToHistoryDescription, RefreshView)

        ' The history call inside AddObjectToImage_ViaAction may still hold the command; this only
        ' drops the local reference.
        l_ActionCommand = Nothing


    End Sub

    ''' <summary>
    ''' Adds a copy of the command's object to the active frame and selects it. When AddToHistory is
    ''' True, two history entries bracket the add: one recorded before it and one carrying the
    ''' command after it.
    ''' </summary>
    Public Sub AddObjectToImage_ViaAction(ByRef l_ActionCommand As ClsAddObjectToImageActionCommand, Optional ByVal AddToHistory As Boolean = True, Optional ByVal AddToHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)

        ' Clears any existing selection so the new object ends up the only selected one.
        ' SetONautoRunLastHistoryAction is called only on this path, right after the deselect.
        If SelectedObjectsCount > 0 Then
            DeselectAllObjectsAndGroups(AddToHistory, False, True)
            SetONautoRunLastHistoryAction()
        End If
        If AddToHistory Then
            ' This entry is recorded before the object exists and carries no command.
            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, AddToHistoryDescription, Nothing, False)
        End If

        Dim l_clsVobj As New Cls2010VectorialObject
        ' A fresh clone goes into the frame instead of the command's own object. The command keeps
        ' its original, which the second history entry stores.
        l_ActionCommand.GetAddedObject.CloneTo(l_clsVobj, True, False, False, True)
        AddObjectToActiveFrameCollection(l_clsVobj, True, True, l_ActionCommand.AddObjectAfterIndex)
        ' The index is looked up after insertion because AddObjectAfterIndex decides where the
        ' object lands. Selection then uses the index that was found.
        SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_clsVobj), False, False, False, False, True)


        ' The second entry stores the command itself, so the add can be replayed from history.
        If AddToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, AddToHistoryDescription, l_ActionCommand, False)

        ' The refresh happens once, after the add, selection and history steps are all done.
        If RefreshView Then Me.RefreshView(False)
    End Sub

End Class
