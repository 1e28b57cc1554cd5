' Applies a bitmap to the selected vector objects, or to the active object when nothing is
' selected, moves and scales gradient, pattern and custom-image styles, groups and ungroups the
' selection, and draws the move/resize/rotate handles. Selection walks use GetNextSelectedObject
' with an index that starts at 0. Bulk edits are wrapped in a before ("_B") and an after ("_A")
' history entry. Bitmap changes join each object's screen rectangle, widened by
' AdditionalFrameBorderToRefresh, and repaint only that area unless full-view refresh mode is on.
' TransformVObjStyle stores the request in shared fields, and the timer tick later passes them to
' Execute_TransformVObjStyle, which re-renders and refreshes the object.
Imports PosPictureProcessor
Imports IEvolution2
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports SkinSoft.VisualStyler.Components

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "Bitmap Processing"

    'Load Bitmap
    Public Sub SetObjectStyleBitmap_FromFile(ByVal l_ImagePath As String, Optional ByVal AddSetObjectStyleBitmapToHistory As Boolean = True)
        ' Stays False until the first object's rectangle seeds TotalChangedRectS, so later
        ' rectangles are merged into it rather than replacing it.
        Dim SetVObjStyleBitmap_JustInitialized As Boolean
        Dim SetVobjBitmap_AspectRatioMode As SetVobjBitmap_AspectRatioMode
        Dim ObjIDX As Integer = 0
        Dim TmpVObj As Cls2010VectorialObject
        Dim TotalChangedRectS, TmpRct As Rectangle

        SetVObjStyleBitmap_JustInitialized = False
        SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser

        ' With more than one object selected, the stretch mode is asked once through the dialog
        ' and reused for every object, so the user is not asked per object. A single object gets
        ' AskUser and is handled by the per-object overload.
        If Me.PPPSelectedObjectsClc.Count > 1 Then
            Dim DlgSelectStretchModeClc As New DlgSelectStretchMode
            SetVobjBitmap_AspectRatioMode = DlgSelectStretchModeClc.SelectImageStretchMode()
            DlgSelectStretchModeClc = Nothing
        Else
            SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser
        End If

        ' The "_B" entry before the change and the "_A" entry after it bracket the whole
        ' multi-object edit, so it can be undone as one step.
        If AddSetObjectStyleBitmapToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, "Change Objects Bitmap", Nothing, False)


        If Me.ObjectSelected Then
            ' ObjIDX starts at 0, so the first call reads item 1. The loop ends at the first item
            ' that is not a Cls2010VectorialObject.
            Do While Me.GetNextSelectedObject(ObjIDX, TmpVObj) = True
                ' Each object is passed False so it does not repaint on its own; a single repaint
                ' of the joined rectangle follows the loop.
                SetObjectStyleBitmap_FromFile(TmpVObj, l_ImagePath, False, SetVobjBitmap_AspectRatioMode)

                If SetVObjStyleBitmap_JustInitialized = False Then
                    SetVObjStyleBitmap_JustInitialized = True
                    ' The rectangle is read after the bitmap was applied, so it covers the
                    ' object's new extent.
                    TotalChangedRectS = TmpVObj.Get_bmScreenRect()
                Else
                    TmpRct = TmpVObj.Get_bmScreenRect()
                    ' Widens the running rectangle to include this object, plus the handle border,
                    ' so the handles drawn around the object are repainted as well.
                    TotalChangedRectS = MdlMain.GetTotalRect(TotalChangedRectS, TmpRct, Me.AdditionalFrameBorderToRefresh)
                End If
            Loop
            ' In full-view refresh mode the whole view is redrawn, and the joined rectangle is not
            ' used.
            If l_CommonActionsFullViewRefreshMode Then
                Me.RefresfALLViewRect(False, True, False)
            Else
                ' Restores the displayed image from a fresh clone of the clean buffer before the
                ' partial redraw. The previous displayed copy is disposed, but never when it is
                ' the buffer itself, because the buffer is still needed as the source for later
                ' clones.
                If Me.PicImgV.Image IsNot Nothing AndAlso Me.PicImgV.Image IsNot Me.PicImgV_Image_Buffer Then Me.PicImgV.Image.Dispose()
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                ' Clips the changed rectangle to the visible view rectangle before it is
                ' repainted.
                Me.RefresfPartOfViewRect_ViaRealCoards(Me.LimitAnyRealRectToViewRect(TotalChangedRectS), False)
            End If
        Else
            ' No selection: only the active object is changed. It is passed True, so the
            ' per-object call handles its own refresh.
            SetObjectStyleBitmap_FromFile(Me.PPPImgActiveFrame_ActiveObject, l_ImagePath, True, SetVobjBitmap_AspectRatioMode)
        End If

        If AddSetObjectStyleBitmapToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A, "Change Objects Bitmap", Nothing, False)
    End Sub


    ''' <summary>
    ''' Sets one object's bitmap from an existing Bitmap and re-renders it. When RefreshView is
    ''' True, it repaints the area covered by both the old and the new screen rectangle.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromBitmap(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_Bmp As Bitmap, Optional ByVal RefreshView As Boolean = True)
        Dim OldRct, NewRct, TotalChangedRectS As Rectangle
        ' Captured before the change, so a bitmap that shrinks the object still clears the area it
        ' used to cover.
        OldRct = l_Vobj.Get_bmScreenRect()

        l_Vobj.VObjBitmap_SetBitmap(l_Bmp, 0, 0, 0, 0)
        ' The object must be re-rendered into its inner buffers before any repaint, or the view
        ' would keep showing the old content.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)

        If RefreshView Then
            NewRct = l_Vobj.Get_bmScreenRect()
            ' Example: an old rectangle of (0,0,100,100) and a new one of (50,50,100,100) give one
            ' rectangle covering both, plus the handle border on each side.
            TotalChangedRectS = MdlMain.GetTotalRect(OldRct, NewRct, Me.AdditionalFrameBorderToRefresh)
            Me.RefresfPartOfViewRect_ViaRealCoards(Me.LimitAnyRealRectToViewRect(TotalChangedRectS), False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the file-based overload, but no stretch-mode dialog is shown, and the same
    ''' Bitmap reference goes to every selected object.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromBitmap(ByRef l_Bmp As Bitmap, Optional ByVal AddSetObjectStyleBitmapToHistory As Boolean = True)
        Dim SetVObjStyleBitmap_JustInitialized As Boolean
        Dim ObjIDX As Integer = 0
        Dim TmpVObj As Cls2010VectorialObject
        Dim TotalChangedRectS, TmpRct As Rectangle

        SetVObjStyleBitmap_JustInitialized = False

        If AddSetObjectStyleBitmapToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, "Change Objects Bitmap", Nothing, False)

        If Me.ObjectSelected Then
            Do While Me.GetNextSelectedObject(ObjIDX, TmpVObj) = True
                ' RefreshView is False so each object skips its own repaint; the single joined
                ' repaint after the loop covers all of them.
                SetObjectStyleBitmap_FromBitmap(TmpVObj, l_Bmp, False)

                If SetVObjStyleBitmap_JustInitialized = False Then
                    SetVObjStyleBitmap_JustInitialized = True
                    TotalChangedRectS = TmpVObj.Get_bmScreenRect()
                Else
                    TmpRct = TmpVObj.Get_bmScreenRect()
                    TotalChangedRectS = MdlMain.GetTotalRect(TotalChangedRectS, TmpRct, Me.AdditionalFrameBorderToRefresh)
                End If
            Loop
            If l_CommonActionsFullViewRefreshMode Then
                Me.RefresfALLViewRect(False, True, False)
            Else
                If Me.PicImgV.Image IsNot Nothing AndAlso Me.PicImgV.Image IsNot Me.PicImgV_Image_Buffer Then Me.PicImgV.Image.Dispose()
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(Me.LimitAnyRealRectToViewRect(TotalChangedRectS), False)
            End If
        Else
            ' With no selection only the active object changes, and it repaints its own old and
            ' new rectangles.
            SetObjectStyleBitmap_FromBitmap(Me.PPPImgActiveFrame_ActiveObject, l_Bmp, True)
        End If

        If AddSetObjectStyleBitmapToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A, "Change Objects Bitmap", Nothing, False)
    End Sub


#End Region


    ''' <summary>
    ''' Advances l_LastObjIDX by one and returns the selected item at that 1-based position through
    ''' pRetNextSelectedObject. Returns False past the end of the collection, on an empty
    ''' collection, or when the item is not a Cls2010VectorialObject; in those cases the output
    ''' argument is left unchanged.
    ''' </summary>
    Private Function GetNextSelectedObject(ByRef l_LastObjIDX As Integer, ByRef pRetNextSelectedObject As Cls2010VectorialObject) As Boolean
        Dim l_ObjectGeted As Boolean = False

        l_LastObjIDX += 1
        ' Clamps to 1, so a start value of 0 or any negative value still begins with the first
        ' item.
        If l_LastObjIDX < 1 Then l_LastObjIDX = 1

        ' The count tests use And, so both are evaluated. Item is reached only through AndAlso,
        ' after the index has been shown to be within 1..Count.
        If ((Me.PPPSelectedObjectsClc.Count > 0) And (Me.PPPSelectedObjectsClc.Count >= l_LastObjIDX)) AndAlso (TypeOf Me.PPPSelectedObjectsClc.Item(l_LastObjIDX) Is Cls2010VectorialObject) Then
            pRetNextSelectedObject = Me.PPPSelectedObjectsClc.Item(l_LastObjIDX)
            l_ObjectGeted = True
        End If

        Return l_ObjectGeted
    End Function

#Region "Object Style Processing"

    ''' <summary>
    ''' True only when full-view refresh mode and the render-effects switch are both on. Reading the
    ''' property also stores the result in l_RenderEffectsDuringTransform.
    ''' </summary>
    Public ReadOnly Property RenderEffectsDuringTransform() As Boolean
        Get
            l_RenderEffectsDuringTransform = MdlMain.l_CommonActionsFullViewRefreshMode And Me.Switch_RenderEffectsDuringStyleTransform

            Return l_RenderEffectsDuringTransform
        End Get
    End Property

    ''' <summary>
    ''' Does not transform right away. It saves every argument in the AsyncTransformVObjStyle_
    ''' fields and starts the timer. If it is called again before the tick, the fields are
    ''' overwritten, so only the latest request runs.
    ''' </summary>
    Private Function TransformVObjStyle(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal VObjStryleTransformMode As StyleTransformMode = StyleTransformMode.Transform_FillStyle, Optional ByRef BaseStyleParameters As Cls2010Styles = Nothing, Optional ByVal xDelta As Integer = 0, Optional ByVal yDelta As Integer = 0, Optional ByVal AngleDelta As Double = 0, Optional ByVal ScaleXYdelta As Double = 0, Optional ByVal ScaleXdelta As Double = 0, Optional ByVal ScaleYdelta As Double = 0, Optional ByVal GradCenterPointXdelta As Double = 0, Optional ByVal GradCenterPointYdelta As Double = 0)

        Me.AsyncTransformVObjStyle_VObjRef = l_VObj
        Me.AsyncTransformVObjStyle_VObjStryleTransformMode = VObjStryleTransformMode
        Me.AsyncTransformVObjStyle_BaseStyleParametersRef = BaseStyleParameters
        ' Multiplying by the sign of the width reverses the horizontal delta for an object with a
        ' negative width. Example: xDelta 10 with Width -200 stores -10.
        Me.AsyncTransformVObjStyle_xDelta = CInt(xDelta * (l_VObj.Width / Math.Abs(l_VObj.Width)))
        ' Same rule for the vertical delta, using the sign of the height.
        Me.AsyncTransformVObjStyle_yDelta = CInt(yDelta * (l_VObj.Height / Math.Abs(l_VObj.Height)))
        Me.AsyncTransformVObjStyle_AngleDelta = AngleDelta
        Me.AsyncTransformVObjStyle_ScaleXYdelta = ScaleXYdelta
        Me.AsyncTransformVObjStyle_ScaleXdelta = ScaleXdelta
        Me.AsyncTransformVObjStyle_ScaleYdelta = ScaleYdelta
        Me.AsyncTransformVObjStyle_GradCenterPointXdelta = GradCenterPointXdelta
        Me.AsyncTransformVObjStyle_GradCenterPointYdelta = GradCenterPointYdelta


        Me.TimerAsyncStyleTransform.Enabled = True
    End Function

    Private Sub TimerAsyncStyleTransform_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerAsyncStyleTransform.Tick
        ' The timer is turned off first so each request runs only once. Another TransformVObjStyle
        ' call re-enables it.
        Me.TimerAsyncStyleTransform.Enabled = False

        Me.Execute_TransformVObjStyle(Me.AsyncTransformVObjStyle_VObjRef, Me.AsyncTransformVObjStyle_VObjStryleTransformMode, Me.AsyncTransformVObjStyle_BaseStyleParametersRef, Me.AsyncTransformVObjStyle_xDelta, Me.AsyncTransformVObjStyle_yDelta, Me.AsyncTransformVObjStyle_AngleDelta, Me.AsyncTransformVObjStyle_ScaleXYdelta, Me.AsyncTransformVObjStyle_ScaleXdelta, Me.AsyncTransformVObjStyle_ScaleYdelta, Me.AsyncTransformVObjStyle_GradCenterPointXdelta, Me.AsyncTransformVObjStyle_GradCenterPointYdelta)

        ' Clears the stored references after the run so the object and base style are not held
        ' until the next request.
        Me.AsyncTransformVObjStyle_VObjRef = Nothing
        Me.AsyncTransformVObjStyle_BaseStyleParametersRef = Nothing
    End Sub

    ''' <summary>
    ''' Picks the fill, outline or alpha-mask style according to the mode, then updates it according
    ''' to its style type. Without BaseStyleParameters, offsets, angle and scales are set from the
    ''' deltas alone. With it, each value is the base value plus or minus the delta, so repeated
    ''' calls with growing totals do not add up. Every call ends with a re-render and a repaint of
    ''' the object's rectangle.
    ''' </summary>
    Private Function Execute_TransformVObjStyle(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal VObjStryleTransformMode As StyleTransformMode = StyleTransformMode.Transform_FillStyle, Optional ByRef BaseStyleParameters As Cls2010Styles = Nothing, Optional ByVal xDelta As Integer = 0, Optional ByVal yDelta As Integer = 0, Optional ByVal AngleDelta As Double = 0, Optional ByVal ScaleXYdelta As Double = 0, Optional ByVal ScaleXdelta As Double = 0, Optional ByVal ScaleYdelta As Double = 0, Optional ByVal GradCenterPointXdelta As Double = 0, Optional ByVal GradCenterPointYdelta As Double = 0)
        Dim l_Style As Cls2010Styles

        Select Case VObjStryleTransformMode
            Case StyleTransformMode.Transform_FillStyle
                l_Style = l_VObj.FillStyle
            Case StyleTransformMode.Transform_ShapeOutlineStyle
                l_Style = l_VObj.ShapeOutlineStyle
            Case StyleTransformMode.Transform_AlphaMaskStyle
                l_Style = l_VObj.AlphaMaskStyle
        End Select

        ' A style type other than gradient, pattern or custom image changes nothing here, but the
        ' object is still re-rendered and refreshed.
        Select Case l_Style.PosStyleType_SelectedStyle
            Case PosStyleType.PosStyleType_Custom_Gradient
                If BaseStyleParameters Is Nothing Then
                    ' The offset is a percentage of the object width, enlarged by the stretch
                    ' value. Example: xDelta 10, Grad_StretchValue 50, Width 200 gives
                    ' 10*100*1.5/200 = 7.5.
                    l_Style.PosStyleType_TotalGradX_Offset_Prec = CSng(((((xDelta * 100) * ((l_Style.Grad_StretchValue + 100) / 100))) / l_VObj.Width))
                    l_Style.PosStyleType_TotalGradY_Offset_Prec = CSng(((((yDelta * 100) * ((l_Style.Grad_StretchValue + 100) / 100))) / l_VObj.Height))

                    ' The angle is stored negated, so a positive AngleDelta turns the gradient the
                    ' opposite way.
                    l_Style.PosStyleType_GradRotateAngle = CSng(-AngleDelta)
                    ' A linear gradient always changes GradScale. Other shapes change GradScale
                    ' while it is above 1 (when shrinking) or below 1000 (when growing). Past
                    ' those points they change GradScaleX and GradScaleY together instead.
                    If ScaleXYdelta <> 0 Then
                        If l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                            l_Style.GradScale = CSng(l_Style.GradScale - ScaleXYdelta)
                        Else
                            If ScaleXYdelta > 0 Then
                                If l_Style.GradScale > 1 Then
                                    l_Style.GradScale = CSng(l_Style.GradScale - ScaleXYdelta)
                                Else
                                    l_Style.GradScaleX = CSng(l_Style.GradScaleX - ScaleXYdelta)
                                    l_Style.GradScaleY = CSng(l_Style.GradScaleY - ScaleXYdelta)

                                End If
                            Else
                                If l_Style.GradScale < 1000 Then
                                    l_Style.GradScale = CSng(l_Style.GradScale - ScaleXYdelta)
                                Else
                                    l_Style.GradScaleX = CSng(l_Style.GradScaleX - ScaleXYdelta)
                                    l_Style.GradScaleY = CSng(l_Style.GradScaleY - ScaleXYdelta)

                                End If

                            End If
                        End If
                    End If

                    If l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                        ' A linear gradient has only GradScale, so the X and Y deltas both write
                        ' it. When both are non-zero, the Y delta is written last and wins.
                        ' Example: ScaleYdelta 20 gives 80.
                        If ScaleXdelta <> 0 Then l_Style.GradScale = CSng(100 - ScaleXdelta)
                        If ScaleYdelta <> 0 Then l_Style.GradScale = CSng(100 - ScaleYdelta)
                    Else
                        If ScaleXdelta <> 0 Then l_Style.GradScaleX = CSng(100 - ScaleXdelta)
                        If ScaleYdelta <> 0 Then l_Style.GradScaleY = CSng(100 - ScaleYdelta)
                    End If


                    ' Only circular, radial, rectangular and shape gradients have a movable
                    ' center. Zero deltas leave the center as it is.
                    If (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape) Then
                        If GradCenterPointXdelta <> 0 Then l_Style.PosStyleType_GradXCenterPre = CSng(GradCenterPointXdelta)
                        If GradCenterPointYdelta <> 0 Then l_Style.PosStyleType_GradYCenterPre = CSng(GradCenterPointYdelta)
                    End If

                Else
                    ' Same percentage rule as above, added to the base offset. Example: base 5,
                    ' xDelta 10, stretch 50, Width 200 gives 12.5.
                    l_Style.PosStyleType_TotalGradX_Offset_Prec = CSng(BaseStyleParameters.PosStyleType_TotalGradX_Offset_Prec + ((((xDelta * 100) * ((l_Style.Grad_StretchValue + 100) / 100))) / l_VObj.Width))
                    l_Style.PosStyleType_TotalGradY_Offset_Prec = CSng(BaseStyleParameters.PosStyleType_TotalGradY_Offset_Prec + ((((yDelta * 100) * ((l_Style.Grad_StretchValue + 100) / 100))) / l_VObj.Height))

                    ' Subtracts the delta from the base angle, which matches the negation used
                    ' when there is no base.
                    l_Style.PosStyleType_GradRotateAngle = CSng(BaseStyleParameters.PosStyleType_GradRotateAngle - AngleDelta)

                    If ScaleXYdelta <> 0 Then
                        If l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                            l_Style.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                        Else
                            If ScaleXYdelta > 0 Then
                                ' The threshold is checked on the current GradScale, but the new
                                ' value is taken from the base style.
                                If l_Style.GradScale > 1 Then
                                    l_Style.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                                Else
                                    l_Style.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXYdelta)
                                    l_Style.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleXYdelta)
                                End If
                            Else
                                If l_Style.GradScale < 1000 Then
                                    l_Style.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                                Else
                                    l_Style.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXYdelta)
                                    l_Style.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleXYdelta)

                                End If
                            End If
                        End If
                    End If

                    If l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                        ' As in the branch without a base, the Y delta overwrites the X result for
                        ' linear gradients.
                        If ScaleXdelta <> 0 Then l_Style.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXdelta)
                        If ScaleYdelta <> 0 Then l_Style.GradScale = CSng(BaseStyleParameters.GradScale - ScaleYdelta)
                    Else
                        If ScaleXdelta <> 0 Then l_Style.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXdelta)
                        If ScaleYdelta <> 0 Then l_Style.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleYdelta)
                    End If

                    If (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular) Or (l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape) Then
                        If GradCenterPointXdelta <> 0 Then l_Style.PosStyleType_GradXCenterPre = CSng(BaseStyleParameters.PosStyleType_GradXCenterPre + GradCenterPointXdelta)
                        If GradCenterPointYdelta <> 0 Then l_Style.PosStyleType_GradYCenterPre = CSng(BaseStyleParameters.PosStyleType_GradYCenterPre + GradCenterPointYdelta)
                    End If

                End If

            Case PosStyleType.PosStyleType_Custom_Pattern
                If BaseStyleParameters Is Nothing Then
                    ' The offset is a percentage of the pattern image size, scaled by its resize
                    ' ratio. Example: xDelta 20, image width 100, lResizeRetio 50 gives
                    ' 20*100/100*0.5 = 10.
                    l_Style.AutoOffsetPrec_X = CSng((CDbl(xDelta * 100) / CDbl(l_Style.PosStyle_Pattern.lImage.Width)) * (l_Style.PosStyle_Pattern.lResizeRetio / 100))
                    l_Style.AutoOffsetPrec_Y = CSng((CDbl(yDelta * 100) / CDbl(l_Style.PosStyle_Pattern.lImage.Height)) * (l_Style.PosStyle_Pattern.lResizeRetio / 100))
                    ' CLng rounds the angle to a whole number, so fractional angle deltas are
                    ' lost.
                    l_Style.PosStyle_Pattern.lRotateAngle = CLng(AngleDelta)
                    If ScaleXYdelta <> 0 Then l_Style.PosStyle_Pattern.Scale = CSng(100 - ScaleXYdelta)
                    If ScaleXdelta <> 0 Then l_Style.PosStyle_Pattern.ScaleX = CSng(100 - ScaleXdelta)
                    If ScaleYdelta <> 0 Then l_Style.PosStyle_Pattern.ScaleY = CSng(100 - ScaleYdelta)
                Else
                    ' When the base style has no pattern, the pattern style is left unchanged.
                    If BaseStyleParameters.PosStyle_Pattern IsNot Nothing Then
                        l_Style.AutoOffsetPrec_X = CSng(BaseStyleParameters.AutoOffsetPrec_X + (CDbl(xDelta * 100) / CDbl(l_Style.PosStyle_Pattern.lImage.Width)) * (l_Style.PosStyle_Pattern.lResizeRetio / 100))
                        l_Style.AutoOffsetPrec_Y = CSng(BaseStyleParameters.AutoOffsetPrec_Y + (CDbl(yDelta * 100) / CDbl(l_Style.PosStyle_Pattern.lImage.Height)) * (l_Style.PosStyle_Pattern.lResizeRetio / 100))
                        l_Style.PosStyle_Pattern.lRotateAngle = CLng(BaseStyleParameters.PosStyle_Pattern.lRotateAngle + AngleDelta)
                        If ScaleXYdelta <> 0 Then l_Style.PosStyle_Pattern.Scale = CSng(BaseStyleParameters.PosStyle_Pattern.Scale - ScaleXYdelta)
                        If ScaleXdelta <> 0 Then l_Style.PosStyle_Pattern.ScaleX = CSng(BaseStyleParameters.PosStyle_Pattern.ScaleX - ScaleXdelta)
                        If ScaleYdelta <> 0 Then l_Style.PosStyle_Pattern.ScaleY = CSng(BaseStyleParameters.PosStyle_Pattern.ScaleY - ScaleYdelta)
                    End If
                End If

            Case PosStyleType.PosStyleType_Custom_Image
                If BaseStyleParameters Is Nothing Then
                    ' The offset is a percentage of the custom image size. Example: xDelta 30 on
                    ' an image 300 wide gives 10.
                    l_Style.StyleCustomImage_OffsetX_Prec = CSng((CDbl(xDelta * 100) / CDbl(l_Style.StyleCustomImage.Width)))
                    l_Style.StyleCustomImage_OffsetY_Prec = CSng((CDbl(yDelta * 100) / CDbl(l_Style.StyleCustomImage.Height)))
                    l_Style.StyleCustomImageAngle = CSng(AngleDelta)
                    ' Scales count down from 100, so a delta of 25 gives 75.
                    If ScaleXYdelta <> 0 Then l_Style.StyleCustomImageScale = CSng(100 - ScaleXYdelta)
                    If ScaleXdelta <> 0 Then l_Style.StyleCustomImageScaleX = CSng(100 - ScaleXdelta)
                    If ScaleYdelta <> 0 Then l_Style.StyleCustomImageScaleY = CSng(100 - ScaleYdelta)
                Else
                    l_Style.StyleCustomImage_OffsetX_Prec = CSng(BaseStyleParameters.StyleCustomImage_OffsetX_Prec + (CDbl(xDelta * 100) / CDbl(l_Style.StyleCustomImage.Width)))
                    l_Style.StyleCustomImage_OffsetY_Prec = CSng(BaseStyleParameters.StyleCustomImage_OffsetY_Prec + (CDbl(yDelta * 100) / CDbl(l_Style.StyleCustomImage.Height)))
                    l_Style.StyleCustomImageAngle = CSng(BaseStyleParameters.StyleCustomImageAngle + AngleDelta)
                    If ScaleXYdelta <> 0 Then l_Style.StyleCustomImageScale = CSng(BaseStyleParameters.StyleCustomImageScale - ScaleXYdelta)
                    If ScaleXdelta <> 0 Then l_Style.StyleCustomImageScaleX = CSng(BaseStyleParameters.StyleCustomImageScaleX - ScaleXdelta)
                    If ScaleYdelta <> 0 Then l_Style.StyleCustomImageScaleY = CSng(BaseStyleParameters.StyleCustomImageScaleY - ScaleYdelta)
                End If

        End Select
        ' Effects are rendered during the transform only when RenderEffectsDuringTransform is
        ' True.
        l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, Me.RenderEffectsDuringTransform, Nothing, False)

        Me.RefresfPartOfViewRect_RefreshObjectRect(l_VObj, True)
    End Function

    ''' <summary>
    ''' Chooses which of the object's styles an interactive transform should change, based on the
    ''' interface switch. Outline is chosen only for an outlined shape that has an outline style.
    ''' Alpha mask is chosen only when the object has one. Every other case uses the fill style.
    ''' </summary>
    Public Function RecomendedObjectTransformStyleMode(ByRef l_Vobj As Cls2010VectorialObject) As StyleTransformMode
        Dim RetrunStyleMode As StyleTransformMode

        Select Case Me.Switch_StyleTransformViaInterfaceMode
            Case TransformStyleViaInterfaceMode.Mode_AutoSelectStyle
                If (l_Vobj.ObjectType = SelectionObjectType.type_Shape) And (l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) And (l_Vobj.ShapeOutlineStyle IsNot Nothing) Then
                    RetrunStyleMode = StyleTransformMode.Transform_ShapeOutlineStyle
                Else
                    RetrunStyleMode = StyleTransformMode.Transform_FillStyle
                End If

            Case TransformStyleViaInterfaceMode.Mode_FillStyle
                RetrunStyleMode = StyleTransformMode.Transform_FillStyle

            Case TransformStyleViaInterfaceMode.Mode_OutlineStyle
                ' Outline mode is used only when the object has an outline style. Without one, the
                ' inner test cannot pass, so the fill style is returned.
                If l_Vobj.ShapeOutlineStyle Is Nothing Then
                    If (l_Vobj.ObjectType = SelectionObjectType.type_Shape) And (l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) And (l_Vobj.ShapeOutlineStyle IsNot Nothing) Then
                        RetrunStyleMode = StyleTransformMode.Transform_ShapeOutlineStyle
                    Else
                        RetrunStyleMode = StyleTransformMode.Transform_FillStyle
                    End If
                Else
                    RetrunStyleMode = StyleTransformMode.Transform_ShapeOutlineStyle
                End If

            Case TransformStyleViaInterfaceMode.Mode_AlphaMaskStyle
                ' Without an alpha mask this case falls back to the auto-select rule: outline for
                ' an outlined shape with an outline style, otherwise fill.
                If l_Vobj.AlphaMaskStyle Is Nothing Then
                    If (l_Vobj.ObjectType = SelectionObjectType.type_Shape) And (l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) And (l_Vobj.ShapeOutlineStyle IsNot Nothing) Then
                        RetrunStyleMode = StyleTransformMode.Transform_ShapeOutlineStyle
                    Else
                        RetrunStyleMode = StyleTransformMode.Transform_FillStyle
                    End If
                Else
                    RetrunStyleMode = StyleTransformMode.Transform_AlphaMaskStyle
                End If

        End Select

        Return RetrunStyleMode
    End Function
#End Region

#Region "Vector Objects Grouping"

    ''' <summary>
    ''' Wraps the call in a GroupObject action command so the history entry records the grouping as
    ''' a command. Returns whether a group was created.
    ''' </summary>
    Public Function GroupSelectedObjects(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectGroupAction.GroupObject)
        GroupSelectedObjects = GroupSelectedObjects(l_ActionCommand, RefreshView, AddGroupingChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    Public Function GroupSelectedObjects(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean
        Dim l_GroupCreated As Boolean = False

        ' Fewer than two selected objects, or no collection at all: nothing changes, no history is
        ' recorded, and False is returned.
        If (PPPSelectedObjectsClc IsNot Nothing) AndAlso (PPPSelectedObjectsClc.Count > 1) Then
            If AddGroupingChangeToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_BeforeGrouping_Change_B, "Group Selected Objects", Nothing, False)

            ' Removes the selected objects from any groups they are in before the new group is
            ' built. It is called with False, False so the ungroup writes no history of its own
            ' and does not repaint; the outer "_B"/"_A" pair covers both steps.
            Me.UnGroupSelectedObjects(False, False)

            Dim l_TmpGroup As New ClsGroupVObj

            If l_TmpGroup.CreateGroup(PPPSelectedObjectsClc, 2, 0) = True Then
                ' The group is added to the active frame only when CreateGroup reports success.
                ' The view refresh and history entry still happen either way.
                Me.PPPImgActiveFrame.AddGroupToCollection(l_TmpGroup, True)
                l_GroupCreated = True
            End If

            l_TmpGroup = Nothing

            If RefreshView Then Me.RefresfALLViewRect(False, True, False)
            If AddGroupingChangeToHistory Then Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Group Selected Objects", l_ActionCommand, False)

            ' Raised whenever the selection had two or more objects, even if no group was created.
            Me.FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        End If

        Return l_GroupCreated
    End Function

    ''' <summary>
    ''' Ungroups with an UnGroupObject action command, so the history entry records it as a command.
    ''' </summary>
    Public Function UnGroupSelectedObjects(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectGroupAction.UnGroupObject)
        Call UnGroupSelectedObjects(l_ActionCommand, RefreshView, AddGroupingChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    Public Sub UnGroupSelectedObjects(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddGroupingChangeToHistory As Boolean = True)

        ' Like grouping, ungrouping needs at least two selected objects. A single selected object
        ' is never removed from its group here.
        If (PPPSelectedObjectsClc IsNot Nothing) AndAlso (PPPSelectedObjectsClc.Count > 1) Then
            If AddGroupingChangeToHistory Then Me.AddActionToHistory(HistoryAddActionType.Object_BeforeGrouping_Change_B, "Ungroup Selected Objects", Nothing, False)

            Dim l_Vobj As Cls2010VectorialObject

            ' Walks the collection by its 1-based index and removes each selected object from its
            ' group, whether or not it had one.
            For xI As Integer = 1 To PPPSelectedObjectsClc.Count
                l_Vobj = PPPSelectedObjectsClc.Item(xI)
                Me.RemoveObjectFromGroup(l_Vobj)
                l_Vobj = Nothing
            Next

            If RefreshView Then Me.RefresfALLViewRect(False, True, False)
            If AddGroupingChangeToHistory Then Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Ungroup Selected Objects", l_ActionCommand, False)

            Me.FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The extra margin added around changed rectangles so the handles drawn outside an object are
    ''' repainted too. It is the handle square size plus the rotate line length, multiplied by the
    ''' zoom's magnitude when Abs_Zoom is negative. Example: 8 + 20 = 28, and with a zoom of -2 that
    ''' becomes 56.
    ''' </summary>
    Public ReadOnly Property AdditionalFrameBorderToRefresh() As Integer
        Get
            AdditionalFrameBorderToRefresh = InterfaceSqrSize + InterfaceRotateLineSize

            If ViewAdapter.Abs_Zoom < 0 Then
                AdditionalFrameBorderToRefresh *= Math.Abs(ViewAdapter.Abs_Zoom)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Draws move/resize/rotate handles for the selection, then repaints the picture box at once.
    ''' Objects outside a group, or in a group that is not selected, get their own handles. Each
    ''' selected group gets its group handles plus handles on each of its members. Returns False
    ''' when drawing is turned off or hidden during interaction, and True otherwise.
    ''' </summary>
    Private Function Draw_SelectedVObjs_MoveResizeRotateInterface() As Boolean
        Dim l_ObjsShowed As Boolean = False

        If Me.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False Then
            Exit Function
        End If

        If Me.HideObjectInterfaceDuringInteraction = True Then
            Exit Function
        End If

        'Process Objects Draw Interfaces: 
        Dim l_TmpOBJ As Cls2010VectorialObject
        Dim ObjIDX As Integer = 0

        ' The IDs of selected groups are stored in SelectedGroupsIDS starting at index 1. Slot 0
        ' is never used, and GroupsCount is always one more than the number of IDs stored.
        Dim SelectedGroups As New Collection
        Dim SelectedGroupsIDS() As Long
        Dim l_AddNewGroup As Boolean

        ' Starting with upper bound 0 means the loop over group IDs runs no times when no group
        ' was found.
        ReDim SelectedGroupsIDS(0)
        Dim GroupsCount As Long = 1

        Dim l_SelectedGroupsAvailable As Boolean = False


        Do While Me.GetNextSelectedObject(ObjIDX, l_TmpOBJ) = True
            If l_TmpOBJ.RelatedGroupClassID = 0 Then
                ' The second argument is True only when exactly one object is selected. The third
                ' marks the object that is the active object reference.
                If Me.PPPSelectedObjectsClc.Count = 1 Then
                    Me.Draw_VObj_MoveResizeRotateInterface(l_TmpOBJ, True, CBool(l_TmpOBJ Is Me.ActiveVObjRef))
                Else
                    Me.Draw_VObj_MoveResizeRotateInterface(l_TmpOBJ, False, CBool(l_TmpOBJ Is Me.ActiveVObjRef))
                End If
            Else
                Dim TmpGroupRef As ClsGroupVObj
                TmpGroupRef = Me.PPPImgActiveFrame.GetGroupRef(l_TmpOBJ.RelatedGroupClassID)
                ' An object whose group is selected is not drawn here. Only its group ID is kept,
                ' so the group and all its members are drawn once after the loop.
                If TmpGroupRef.Selected Then
                    l_SelectedGroupsAvailable = True

                    If GroupsCount = 1 Then
                        ' The first group: ReDim without Preserve is enough, because the array
                        ' held only the unused slot 0.
                        ReDim SelectedGroupsIDS(GroupsCount)
                        SelectedGroupsIDS(GroupsCount) = l_TmpOBJ.RelatedGroupClassID
                        GroupsCount += 1

                    Else
                        l_AddNewGroup = True


                        ' Linear search of the stored IDs, so a group with several selected
                        ' members is added only once.
                        For xI As Long = 1 To GroupsCount - 1
                            If SelectedGroupsIDS(xI) = l_TmpOBJ.RelatedGroupClassID Then
                                l_AddNewGroup = False
                                Exit For
                            End If
                        Next

                        If l_AddNewGroup Then
                            ' Preserve keeps the IDs already stored while the array grows by one.
                            ReDim Preserve SelectedGroupsIDS(GroupsCount)
                            SelectedGroupsIDS(GroupsCount) = l_TmpOBJ.RelatedGroupClassID
                            GroupsCount += 1

                        Else
                            'Group already added | do nothing
                        End If



                    End If
                Else
                    'The object will be handled like single vobj if its group is not selected
                    If Me.PPPSelectedObjectsClc.Count = 1 Then
                        Me.Draw_VObj_MoveResizeRotateInterface(l_TmpOBJ, True, CBool(l_TmpOBJ Is Me.ActiveVObjRef))
                    Else
                        Me.Draw_VObj_MoveResizeRotateInterface(l_TmpOBJ, False, CBool(l_TmpOBJ Is Me.ActiveVObjRef))
                    End If
                End If
            End If
        Loop

        If l_SelectedGroupsAvailable Then
            Dim l_TmpGR As ClsGroupVObj
            For xI As Long = 1 To UBound(SelectedGroupsIDS)
                l_TmpGR = Me.PPPImgActiveFrame.GetGroupRef(SelectedGroupsIDS(xI))
                Me.Draw_VObjGroup_MoveResizeRotateInterface(l_TmpGR, GroupMoveRotateResize_Interface_DrawMode.ModeStandard)
                ' Every member of a selected group gets handles, including members that are not in
                ' the selection, and none of them is marked as the single selection.
                For xK As Integer = 1 To l_TmpGR.GroupObjectsCount
                    l_TmpOBJ = l_TmpGR.GetGroupedObjectByIdx(xK)
                    Me.Draw_VObj_MoveResizeRotateInterface(l_TmpOBJ, False, CBool(l_TmpOBJ Is Me.ActiveVObjRef))
                Next
            Next
        End If


        ' Refresh repaints the control right away, so the handles show without waiting for the
        ' next paint message.
        Me.PicImgV.Refresh()

        l_ObjsShowed = True

        Return l_ObjsShowed
    End Function

End Class
