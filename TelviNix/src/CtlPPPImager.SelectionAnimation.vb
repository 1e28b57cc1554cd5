' Animates the dashed "marching ants" border of the selected areas in the viewer and keeps a
' view-sized selection mask in step with the current view. The same code draws, hides, moves,
' rotates and resizes the selection group. AnimanteSelArea advances a phase counter and calls
' RefreshSelAreaMarchingAnts. That method rebuilds SelAreaMsk_ViewBuffer through
' RefreshViewSelectedAreaBitmap when the view has changed, then paints the border into
' PicImgV.Image. RenderViewSelectedArea composites the visible selection objects into a 24-bit
' bitmap, at view zoom for the view mask and at zoom 1 for the real mask; a mask pixel with blue
' above zero counts as inside the selection. StopAndHideSelectionAnimationDuringUserInteract must
' run before the preview methods, because they restore PicImgV_Image_Buffer on every call.
Imports BelviVex

Partial Public Class CtlPPPImager
    Inherits UserControl

    'SelectionArea Related

    '------------------------Selected Area Related---------------------
    ''SelectionArea oblicing
    Private Sub AnimanteSelArea(Optional ForceDrawMoveRotateResizeInterface As Boolean = False, Optional UpdateAnimationCycle As Boolean = True)
        ' Without focus the method returns before anything else, so neither the phase counter nor
        ' the border changes.
        If (Not ControlIsInFocus) Then Exit Sub
        If UpdateAnimationCycle Then
            ' The phase steps by 2 and is reset once it passes 6, so successive ticks give 2, 4,
            ' 6, 0, 2. The reset also runs when UpdateAnimationCycle is False, which keeps an
            ' out-of-range value in 0..6.
            SelCycleStartPoint = SelCycleStartPoint + 2
        End If
        If SelCycleStartPoint > 6 Then SelCycleStartPoint = 0
        Me.RefreshSelAreaMarchingAnts()

        ' The border is already painted at this point; the transform interface below needs both
        ' the group and the mask.
        If PPPSelectedAreas_Group_SuccessfulyCreated = False Then Exit Sub
        If (SelAreaMsk_ViewBuffer Is Nothing) Then Exit Sub

        ' The mouse view coordinates are clamped into the mask bounds so GetPixel stays valid at
        ' the edges. A blue value above zero means the cursor is over a selected pixel.
        Dim clr As Color = SelAreaMsk_ViewBuffer.GetPixel(LimitValue(Me.Mouse_ViewX, 0, SelAreaMsk_ViewBuffer.Width - 1), LimitValue(Me.Mouse_ViewY, 0, SelAreaMsk_ViewBuffer.Height - 1))
        ' The interface is drawn only when the tool allows transforms and the cursor is over the
        ' selection. It is also skipped if it was drawn on the last cycle, unless
        ' ForceDrawMoveRotateResizeInterface is set, so it is not redrawn on every tick.
        If Me.l_ToolAllowsTransformSelectedAreas <> SelectedAreasTransformMode.NoTransformAllowed And clr.B > 0 And ((Not PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle) Or ForceDrawMoveRotateResizeInterface) Then
            ' Selection tools take the mode from CommonSelectionToolsTransformMode; any other tool
            ' uses its own l_ToolAllowsTransformSelectedAreas. Each mode maps to the same draw
            ' mode in both branches.
            If Me.l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType Then

                Select Case Me.CommonSelectionToolsTransformMode
                    Case SelectedAreasTransformMode.TransformSelection_Without_Content
                        Draw_VObjGroup_MoveResizeRotateInterface(Me.PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)
                    Case SelectedAreasTransformMode.TransformSelection_WITH_Content
                        Draw_VObjGroup_MoveResizeRotateInterface(Me.PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform)
                End Select

            Else
                Select Case Me.l_ToolAllowsTransformSelectedAreas
                    Case SelectedAreasTransformMode.TransformSelection_Without_Content
                        Draw_VObjGroup_MoveResizeRotateInterface(Me.PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)
                    Case SelectedAreasTransformMode.TransformSelection_WITH_Content
                        Draw_VObjGroup_MoveResizeRotateInterface(Me.PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform)
                End Select
            End If
            PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = True
        ElseIf PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle Then

            ' This is the interface margin converted from view pixels to real pixels. For example,
            ' with InterfaceRotateLineSize 20 at zoom 200 it is (20 + 10) / 2 = 15 real pixels.
            Dim RotateResizeInterfaceSize As Integer = CInt((InterfaceRotateLineSize + 10) / (ViewAdapter.Zoom / 100))
            Dim SelGroupOuterBlockWi As Double
            Dim SelGroupOuterBlockHe As Double
            ' The returned width and height are used as the extents of a box around the group
            ' centre, which takes the group angle into account.
            GetOuterBlockRectWH(PPPSelectedAreas_Group.Width, PPPSelectedAreas_Group.Height, PPPSelectedAreas_Group.Angle, SelGroupOuterBlockWi, SelGroupOuterBlockHe)

            ' The interface is erased only when the real mouse position leaves the group box
            ' widened by the margin on every side. Inside that margin it stays, so handles drawn
            ' outside the selection remain reachable.
            If Not IsPointInSquare(PPPSelectedAreas_Group.xCenter - SelGroupOuterBlockWi / 2 - RotateResizeInterfaceSize, PPPSelectedAreas_Group.yCenter - SelGroupOuterBlockHe / 2 - RotateResizeInterfaceSize, SelGroupOuterBlockWi + 2 * RotateResizeInterfaceSize, SelGroupOuterBlockHe + 2 * RotateResizeInterfaceSize, Me.MouseRealX, Me.MouseRealY) Then
                PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False
                ' Outside the crop tools, the saved snapshot is put back on screen. If there is no
                ' snapshot, or a crop tool is active, the whole view is redrawn instead.
                If ((PicImgV_Image_Buffer IsNot Nothing) And Me.ActiveEditingTool <> EditingToolType.ToolCrop And Me.ActiveEditingTool <> EditingToolType.ToolLevelerCrop) Then
                    PicImgV.Image = Nothing
                    ' A clone is shown so the snapshot itself stays unmodified for later restores.
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone(), Bitmap)

                    Me.Draw_SelectedVObjs_MoveResizeRotateInterface()
                Else
                    Me.RefresfALLViewRect(False, True, False)
                End If
                ' Restoring or redrawing the view wipes the border, so it is painted again at
                ' once.
                Me.RefreshSelAreaMarchingAnts()

            End If

        End If
        ' This runs on every tick that gets past the early exits, whether or not the interface
        ' changed.
        RefreshGrid(True)

    End Sub
    ''' <summary>
    ''' Paints the animated border from SelAreaMsk_ViewBuffer into the displayed image, rebuilding
    ''' the mask first when the view has scrolled or resized.
    ''' </summary>
    Private Sub RefreshSelAreaMarchingAnts(Optional ByVal Refresh_PicImgV As Boolean = True)
        If SelAreaMsk_ViewBuffer Is Nothing Then Exit Sub
        If Me.HideSelectionMark Then Exit Sub
        ' SelAreaMsk_ViewRendererAdapter holds the real rectangle the mask was built for. Any
        ' difference from ViewAdapter means the mask no longer lines up with the view.
        If SelAreaMsk_ViewRendererAdapter.RealX <> ViewAdapter.RealX Or SelAreaMsk_ViewRendererAdapter.RealY <> ViewAdapter.RealY Or SelAreaMsk_ViewRendererAdapter.RealWidth <> ViewAdapter.RealWidth Or SelAreaMsk_ViewRendererAdapter.RealHeight <> ViewAdapter.RealHeight Then
            RefreshViewSelectedAreaBitmap()
        End If

        Dim Step1 As Long = 0
        Dim step2 As Long = 0
        Dim Step3 As Long = 0
        Dim Step4 As Long = 0
        ' Each flag is set to 1 when the view touches a frame edge: left, right, top or bottom.
        ' They are passed to SelectionDetect with step2 ahead of Step1.
        If ViewAdapter.ViewX = 0 Then Step1 = 1
        ' A negative Abs_Zoom lowers the right-edge threshold, e.g. frame width 1000 at Abs_Zoom
        ' -4 gives 996. A zero or positive zoom leaves it at 1000.
        If ViewAdapter.RealX + ViewAdapter.RealWidth >= CLng(ActiveFrameWidthPx + Math.Min(ViewAdapter.Abs_Zoom, 0)) Then step2 = 1
        If ViewAdapter.ViewY = 0 Then Step3 = 1
        If ViewAdapter.RealY + ViewAdapter.RealHeight >= CLng(ActiveFrameHeightPx + Math.Min(ViewAdapter.Abs_Zoom, 0)) Then Step4 = 1

        Dim SelBmpCrt As New ClassBitmapFunctions1
        Try
            ' Ants are drawn only when the mask matches the displayed image size; otherwise the
            ' mask is rebuilt and this frame draws no border. Any exception is caught and ignored,
            ' so the refresh still finishes.
            If SelAreaMsk_ViewBuffer.Size = PicImgV.Image.Size Then
                ' SelCycleStartPoint supplies the phase that makes the two-colour border appear to
                ' move between ticks.
                SelBmpCrt.SelectionDetect(SelAreaMsk_ViewBuffer, DirectCast(PicImgV.Image, Bitmap), SelClr1, SelClr2, SelCycleStartPoint, step2, Step1, Step3, Step4)
            Else
                RefreshViewSelectedAreaBitmap()

            End If
        Catch ex As Exception
        End Try

        SelBmpCrt = Nothing

        If Refresh_PicImgV Then PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Rebuilds SelAreaMsk_ViewBuffer by rendering the selection over the visible real area, then
    ''' scaling it to the displayed image.
    ''' </summary>
    Private Sub RefreshViewSelectedAreaBitmap()
        ' The view adapter is fitted first so the map buffer size and real rectangle used below
        ' match PicImgV.
        Call FitViewAdapterToPicImgV()


        ' The intermediate buffer has map-buffer size, and RenderViewSelectedArea renders into it
        ' at the view's Abs_Zoom.
        Dim RealSelAreaBuffer As Bitmap = New Bitmap(CInt(ViewAdapter.MapBufferWidth), CInt(ViewAdapter.MapBufferHeight), Imaging.PixelFormat.Format24bppRgb)
        Call RenderViewSelectedArea(RealSelAreaBuffer, ViewAdapter.RealX, ViewAdapter.RealY, ViewAdapter.RealWidth, ViewAdapter.RealHeight, ViewAdapter.Abs_Zoom)

        ' The previous mask is disposed before being replaced. The new one takes the size of
        ' PicImgV.Image, which is what RefreshSelAreaMarchingAnts compares against.
        If SelAreaMsk_ViewBuffer IsNot Nothing Then SelAreaMsk_ViewBuffer.Dispose()
        SelAreaMsk_ViewBuffer = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, Imaging.PixelFormat.Format24bppRgb)

        Dim g As Graphics = Graphics.FromImage(SelAreaMsk_ViewBuffer)

        Dim MapBufferViewRct As RectangleF
        Dim DestDrawRct As RectangleF

        ' When magnifying, the source rectangle shifts by half a pixel so nearest-neighbour
        ' sampling lines up with GDI+ pixel centres. Each source pixel then fills a whole block.
        If ViewAdapter.Abs_Zoom > 1 Then
            MapBufferViewRct.X = -0.5!
            MapBufferViewRct.Y = -0.5!
        Else
            MapBufferViewRct.X = 0
            MapBufferViewRct.Y = 0
        End If

        MapBufferViewRct.Width = ViewAdapter.MapBufferWidth
        MapBufferViewRct.Height = ViewAdapter.MapBufferHeight

        DestDrawRct.X = 0
        DestDrawRct.Y = 0
        DestDrawRct.Width = ViewAdapter.ViewWidth
        DestDrawRct.Height = ViewAdapter.ViewHeight

        ' Below 100% bilinear sampling smooths the reduced mask; at 100% or more nearest neighbour
        ' keeps hard edges.
        If ViewAdapter.Zoom < 100 Then
            g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        Else
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If

        g.DrawImage(RealSelAreaBuffer, DestDrawRct, MapBufferViewRct, GraphicsUnit.Pixel)
        g.Dispose()
        RealSelAreaBuffer.Dispose()

        ' Storing the view state lets the comparison in RefreshSelAreaMarchingAnts detect the next
        ' scroll or zoom. Clearing the flag lets AnimanteSelArea draw the interface again.
        ViewAdapter.ClonViewAdapterTo(SelAreaMsk_ViewRendererAdapter)
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False

    End Sub
    ''' <summary>
    ''' Builds SelAreaMsk_RealMaskBuffer at zoom 1 over the union of all selection objects, padded
    ''' by SH and clamped to the frame.
    ''' </summary>
    Private Sub RefreshSelectedAreaRealMask()
        If PPPSelectedAreasClc Is Nothing Then Exit Sub
        If PPPSelectedAreasClc.Count > 0 Then
            ' Left and top start at the frame size and right and bottom at 0, so the first object
            ' sets all four bounds.
            Dim Left1 As Integer = ActiveFrameWidthPx
            Dim Top1 As Integer = ActiveFrameHeightPx
            Dim iRT As Integer = 0
            Dim iBT As Integer = 0
            For i As Integer = 1 To Me.PPPSelectedAreasClc.Count
                With DirectCast(Me.PPPSelectedAreasClc.Item(i), Cls2010VectorialObject)
                    If .bmScreenLeft < Left1 Then Left1 = CInt(.bmScreenLeft)
                    If .bmScreenTop < Top1 Then Top1 = CInt(.bmScreenTop)
                    If .bmScreenLeft + .bmScreenWidth > iRT Then iRT = CInt(.bmScreenLeft + .bmScreenWidth)
                    If .bmScreenTop + .bmScreenHeight > iBT Then iBT = CInt(.bmScreenTop + .bmScreenHeight)
                End With
            Next

            Dim SH As Integer = 5
            ' For objects spanning 10..109 (left 10, width 100, so iRT = 110), X = 5 and Width =
            ' min(110 - 10 + 1 + 5, frame width) = 106. That covers real columns 5 through 110.
            Me.SelAreaMsk_RealMaskSizeLocation.X = Math.Max(Left1 - SH, 0)
            Me.SelAreaMsk_RealMaskSizeLocation.Y = Math.Max(Top1 - SH, 0)
            Me.SelAreaMsk_RealMaskSizeLocation.Width = Math.Min((iRT - Left1 + 1) + SH, ActiveFrameWidthPx)
            Me.SelAreaMsk_RealMaskSizeLocation.Height = Math.Min((iBT - Top1 + 1) + SH, ActiveFrameHeightPx)

            ' The field is cleared so RenderViewSelectedArea, which takes it ByRef, allocates a
            ' bitmap of exactly the mask size.
            Me.SelAreaMsk_RealMaskBuffer = Nothing
            RenderViewSelectedArea(Me.SelAreaMsk_RealMaskBuffer, Me.SelAreaMsk_RealMaskSizeLocation.X, Me.SelAreaMsk_RealMaskSizeLocation.Y, Me.SelAreaMsk_RealMaskSizeLocation.Width, Me.SelAreaMsk_RealMaskSizeLocation.Height, 1)

        End If

    End Sub
    ''' <summary>
    ''' Reports whether the current mouse view position lies on a mask pixel with a blue component.
    ''' The coordinates are not clamped, so the mouse must lie inside the mask: GetPixel throws
    ''' outside it.
    ''' </summary>
    Private Function IsMouseOverSelectedArea() As Boolean
        Dim ResBln As Boolean = False
        If SelAreaMsk_ViewBuffer IsNot Nothing Then
            Dim clr As Color = SelAreaMsk_ViewBuffer.GetPixel(CInt(Me.Mouse_ViewX), CInt(Me.Mouse_ViewY))
            If clr.B > 0 Then ResBln = True
        End If
        Return ResBln

    End Function

    ''' <summary>
    ''' Composites every visible selection object that overlaps the source window into l_Bmp,
    ''' allocating it at WiSrc by HeSrc when it is Nothing. With no selection objects, l_Bmp is left
    ''' untouched.
    ''' </summary>
    Private Sub RenderViewSelectedArea(ByRef l_Bmp As System.Drawing.Bitmap, ByVal xSrc As Long, ByVal ySrc As Long, ByVal WiSrc As Long, ByVal HeSrc As Long, Optional ByVal l_AbsZoom As Long = 1)
        If PPPSelectedAreasClc Is Nothing Then Exit Sub
        If PPPSelectedAreasClc.Count < 1 Then Exit Sub

        If l_Bmp Is Nothing Then
            l_Bmp = New Bitmap(CInt(WiSrc), CInt(HeSrc), Imaging.PixelFormat.Format24bppRgb)
        End If

        BCls(l_Bmp)

        Dim ActiveObjectIdx As Long
        Dim BcF As New ClassBitmapFunctions1
        Dim ObjOpacity As Long
        With Me.PPPSelectedAreasClc
            Dim vObj As Cls2010VectorialObject
            Dim xTmp As Long
            Dim yTmp As Long
            Dim srcBmpPic As Bitmap
            Dim srcBmpMsk As Bitmap
            Dim FreeLoadedSrcBmpPic As Boolean
            Dim FreeLoadedSrcBmpMsk As Boolean
            ' These are the inclusive right and bottom edges, so the overlap test below also
            ' accepts objects that only touch the window edge.
            Dim sRight As Long = xSrc + WiSrc - 1
            Dim sBottom As Long = ySrc + HeSrc - 1
            Dim xTmp4 As Long
            Dim yTmp4 As Long
            Dim sWi As Long = WiSrc
            Dim sHe As Long = HeSrc
            For ActiveObjectIdx = 1 To .Count
                vObj = DirectCast(Me.PPPSelectedAreasClc(ActiveObjectIdx), Cls2010VectorialObject)
                If vObj.Visible = True And vObj.bmScreenLeft <= sRight And vObj.bmScreenRight >= xSrc And vObj.bmScreenTop <= sBottom And vObj.bmScreenBottom >= ySrc Then
                    ' For xSrc 100 and object left 130, xTmp4 = -30 becomes xTmp = 30 and xTmp4 =
                    ' 0: the object lands 30 pixels into l_Bmp. For object left 80, xTmp4 stays 20
                    ' and xTmp = 0: copying starts at the object's pixel 20. After this step both
                    ' offsets are never negative.
                    xTmp4 = xSrc - vObj.bmScreenLeft
                    yTmp4 = ySrc - vObj.bmScreenTop
                    If xTmp4 < 0 Then
                        xTmp = -xTmp4
                        xTmp4 = 0
                    Else
                        xTmp = 0
                    End If
                    If yTmp4 < 0 Then
                        yTmp = -yTmp4
                        yTmp4 = 0
                    Else
                        yTmp = 0
                    End If

                    FreeLoadedSrcBmpPic = False
                    FreeLoadedSrcBmpMsk = False
                    ' Pushed buffers are popped into new bitmaps owned here, while live buffers
                    ' are only borrowed. When both picture and mask are found, rendering is
                    ' skipped.
                    If vObj.BuffersAvailable Then
                        If vObj.PicBufferPushed Then
                            vObj.Pop_PicBfr(srcBmpPic)
                            FreeLoadedSrcBmpPic = True
                        Else
                            If vObj.VObjBufferPic Is Nothing = False Then
                                srcBmpPic = vObj.VObjBufferPic
                            End If
                        End If
                        If vObj.MskBufferPushed Then
                            vObj.Pop_MskBfr(srcBmpMsk)
                            FreeLoadedSrcBmpMsk = True
                        Else
                            If vObj.VObjBufferMsk Is Nothing = False Then
                                srcBmpMsk = vObj.VObjBufferMsk
                            End If
                        End If
                        If (srcBmpPic IsNot Nothing) And (srcBmpMsk IsNot Nothing) Then GoTo skiprender
                    End If

                    ' The object is rendered when its buffers are missing. The rendered pair is
                    ' treated as owned and disposed after the blit.
                    vObj.RenderObjectTobitmap(srcBmpPic, srcBmpMsk, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                    FreeLoadedSrcBmpPic = True
                    FreeLoadedSrcBmpMsk = True

skiprender:
                    ' When zoomed out, source offsets are rounded up to a multiple of |zoom| so
                    ' subsampling stays on the same pixel grid. For example, 7 at zoom -4 becomes
                    ' 8 and 8 stays 8. Since offsets are never negative here, the negative
                    ' branches only ever see 0.
                    If l_AbsZoom < -1 Then
                        Dim AbsZoom1 As Long = Math.Abs(l_AbsZoom)
                        If xTmp4 > 0 Then
                            If Math.Abs(xTmp4) Mod AbsZoom1 = 0 Then
                                xTmp4 = CLng(Int(Math.Abs(xTmp4) / AbsZoom1) * AbsZoom1)
                            Else
                                xTmp4 = CLng((Int(Math.Abs(xTmp4) / AbsZoom1) + 1) * AbsZoom1)
                            End If
                        Else
                            If Math.Abs(xTmp4) Mod AbsZoom1 = 0 Then
                                xTmp4 = CLng(-Int(Math.Abs(xTmp4) / AbsZoom1) * AbsZoom1)
                            Else
                                xTmp4 = CLng(-(Int(Math.Abs(xTmp4) / AbsZoom1) + 1) * AbsZoom1)
                            End If
                        End If
                        If yTmp4 > 0 Then
                            If Math.Abs(yTmp4) Mod AbsZoom1 = 0 Then
                                yTmp4 = CLng(Int(Math.Abs(yTmp4) / AbsZoom1) * AbsZoom1)
                            Else
                                yTmp4 = CLng((Int(Math.Abs(yTmp4) / AbsZoom1) + 1) * AbsZoom1)
                            End If
                        Else
                            If Math.Abs(yTmp4) Mod AbsZoom1 = 0 Then
                                yTmp4 = CLng(-Int(Math.Abs(yTmp4) / AbsZoom1) * AbsZoom1)
                            Else
                                yTmp4 = CLng(-(Int(Math.Abs(yTmp4) / AbsZoom1) + 1) * AbsZoom1)
                            End If
                        End If
                    End If
                    ' Percent opacity becomes 0..255; FillOpacity 50 gives 127.5, which CLng
                    ' rounds to the even value 128.
                    ObjOpacity = CLng(LimitValue(((vObj.FillOpacity) * 255) / 100, 0, 255))

                    With vObj
                        ' Every position and size passes through CShort, so values outside
                        ' -32768..32767 raise an overflow.
                        BcF.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, srcBmpPic, srcBmpMsk, CShort(xTmp), CShort(yTmp), CShort(sWi), CShort(sHe), CShort(xTmp4), CShort(yTmp4), CShort(xTmp4), CShort(yTmp4), .BlendModePOS24_API_VALUE, l_AbsZoom, 0, ObjOpacity, .HighlightObject)
                    End With

                End If

                ' Only bitmaps created here are disposed; borrowed object buffers stay alive.
                If FreeLoadedSrcBmpPic Then
                    If srcBmpPic IsNot Nothing Then srcBmpPic.Dispose()
                End If
                If FreeLoadedSrcBmpMsk Then
                    If srcBmpMsk IsNot Nothing Then srcBmpMsk.Dispose()
                End If
                ' The references are cleared each pass so the check before the render never sees
                ' the previous object's bitmaps.
                srcBmpPic = Nothing
                srcBmpMsk = Nothing
                vObj = Nothing

            Next
        End With
    End Sub

    ''' <summary>
    ''' Stops the border timer and snapshots the displayed image into PicImgV_Image_Buffer. The
    ''' preview methods and AnimanteSelArea restore from this clean background.
    ''' </summary>
    Public Sub StopAndHideSelectionAnimationDuringUserInteract()
        If PPPSelectedAreasClc.Count > 0 Then
            TimerAnimateSelectionArea.Enabled = False
            If PicImgV_Image_Buffer IsNot Nothing Then PicImgV_Image_Buffer.Dispose()
            PicImgV_Image_Buffer = Nothing
            PicImgV_Image_Buffer = DirectCast(PicImgV.Image.Clone(), Bitmap)
            Me.PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False

        End If
    End Sub
    ''' <summary>
    ''' The timer is restarted only when a selection exists.
    ''' </summary>
    Public Sub RestoreSelectionAnimationAfterUserInteractFinished()
        If PPPSelectedAreasClc.Count > 0 Then
            TimerAnimateSelectionArea.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Wraps the deltas in a relative SelectedAreaLocation command and applies it through the
    ''' command overload.
    ''' </summary>
    Public Sub MoveSelectedAreaGroupCenterByXY(ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double, Optional AddSelectActionToHistory As Boolean = False)
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New PointF(CSng(ObjRealXDiff), CSng(ObjRealYDiff)), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaLocation)
        Me.MoveSelectedAreaGroupCenterByXY(l_ActionCommand, AddSelectActionToHistory)
        l_ActionCommand = Nothing
    End Sub
    Public Sub MoveSelectedAreaGroupCenterByXY(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False)
        ' The negated delta is recorded first, then the real delta after the move. The sign is
        ' flipped back in between, so the ByRef command holds the original delta afterwards.
        If AddSelectActionToHistory Then
            l_ActionCommand.NewLocationOrDelta.X = l_ActionCommand.NewLocationOrDelta.X * -1.0!
            l_ActionCommand.NewLocationOrDelta.Y = l_ActionCommand.NewLocationOrDelta.Y * -1.0!
            Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Selection", l_ActionCommand, False)
            l_ActionCommand.NewLocationOrDelta.X = l_ActionCommand.NewLocationOrDelta.X * -1.0!
            l_ActionCommand.NewLocationOrDelta.Y = l_ActionCommand.NewLocationOrDelta.Y * -1.0!
        End If

        Dim vObj As ClsGroupVObj = Me.PPPSelectedAreas_Group
        Dim Obj As Cls2010VectorialObject
        Dim ObjRealXDiff As Double = l_ActionCommand.NewLocationOrDelta.X
        Dim ObjRealYDiff As Double = l_ActionCommand.NewLocationOrDelta.Y
        ' The group centre and every member move by the same delta, so members keep their offsets
        ' from the centre.
        With vObj
            .xCenter = .xCenter + ObjRealXDiff
            .yCenter = .yCenter + ObjRealYDiff
            Dim i As Long
            For i = 1 To .GroupObjectsCount
                Obj = .GetGroupedObjectByIdx(i)
                Me.MoveObjectCenterByXY(Obj, ObjRealXDiff, ObjRealYDiff, False)
            Next
        End With
        If AddSelectActionToHistory Then
            Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Selection", l_ActionCommand, False)

        End If
    End Sub
    ''' <summary>
    ''' Shows a move preview on the restored snapshot with translucent copies of the members. The
    ''' shift is applied to the real group and objects and stays, so each call's delta adds to the
    ''' previous ones.
    ''' </summary>
    Public Sub MoveSelectedAreaGroupCenterByXY_PreviewForMouseMoveEvent(ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double)
        Dim CurVwRect As ClsViewAdapter = New ClsViewAdapter
        Me.ViewAdapter.ClonViewAdapterTo(CurVwRect)
        Dim PrevViewImage As Image = PicImgV.Image
        PicImgV.Image = Nothing
        ' PicImgV_Image_Buffer must already hold a snapshot from
        ' StopAndHideSelectionAnimationDuringUserInteract. The image it replaces is disposed.
        PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone(), Bitmap)
        If PrevViewImage IsNot Nothing Then PrevViewImage.Dispose()
        Dim PPPBuffer As Bitmap
        PPPBuffer = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim vObj As ClsGroupVObj = Me.PPPSelectedAreas_Group
        Dim Obj As Cls2010VectorialObject
        Dim ObjTmpCcount As Long
        vObj.xCenter = vObj.xCenter + ObjRealXDiff
        vObj.yCenter = vObj.yCenter + ObjRealYDiff
        With vObj

            For ObjTmpCcount = 1 To .GroupObjectsCount
                Obj = .GetGroupedObjectByIdx(ObjTmpCcount)
                Me.MoveObjectCenterByXY(Obj, ObjRealXDiff, ObjRealYDiff, False)
                CurVwRect.RealX = CLng(Obj.xCenter)
                CurVwRect.RealY = CLng(Obj.yCenter)
                CurVwRect.RealWidth = CLng(Obj.Width)
                CurVwRect.RealHeight = CLng(Obj.Height)
                CurVwRect.ViewX -= ViewAdapter.ViewX
                CurVwRect.ViewY -= ViewAdapter.ViewY

                ' Objects whose fill blue exceeds 32 are drawn at alpha 128, others at 255, tinted
                ' pure blue. A blue of 200, for example, gives alpha 128 and colour (0, 0, 200).
                Obj.RenderObjectPreivewSemiTransToHDC(PPPBuffer, CurVwRect.ViewX, CurVwRect.ViewY, CurVwRect.Zoom, CInt(IIf(Obj.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255)), Color.FromArgb(255, 0, 0, Obj.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)

            Next
        End With
        Dim class_GdiPlusDrawing As New Cls2010GdiPlusDraw
        class_GdiPlusDrawing.SetImageBitmap(PicImgV.Image)
        ' The preview layer is combined onto the displayed image in a single call.
        class_GdiPlusDrawing.DrawImageSpecial1(PPPBuffer, 0, 0, 255)
        class_GdiPlusDrawing = Nothing
        PPPBuffer.Dispose()
        PPPBuffer = Nothing

        PicImgV.Refresh()
        Me.ActiveIntractedObject = InteractObjectType.SelectedArea
        Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The angle is snapped down to a multiple of 0.5 through Int, which floors: 1.3 becomes 1.0
    ''' and -1.3 becomes -1.5.
    ''' </summary>
    Public Sub RotateSelectedAreaGroupByAngle(ByVal ObjAngaleDiff As Double, Optional ByVal AddSelectActionToHistory As Boolean = True)
        ObjAngaleDiff = Int((ObjAngaleDiff / 0.5)) * 0.5
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, ObjAngaleDiff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaAngle)

        RotateSelectedAreaGroupByAngle(l_ActionCommand, AddSelectActionToHistory)
        l_ActionCommand = Nothing

    End Sub
    Public Sub RotateSelectedAreaGroupByAngle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        ' The negated angle is recorded under Change_B before the rotation, and the real angle
        ' under Change_A afterwards. Restoring the sign leaves the ByRef command unchanged.
        If AddSelectActionToHistory Then
            l_ActionCommand.NewAngleOrDelta *= -1
            Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Rotate Selection", l_ActionCommand, False)
            l_ActionCommand.NewAngleOrDelta *= -1
        End If

        Dim vObj As ClsGroupVObj = Me.PPPSelectedAreas_Group
        Dim Obj As Cls2010VectorialObject
        Dim ObjAngaleDiff As Double = l_ActionCommand.NewAngleOrDelta
        Dim RotatedAreaCx As Double = Nothing
        Dim RotatedAreaCy As Double = Nothing
        With vObj
            .Angle = .Angle + ObjAngaleDiff
            Dim i As Long
            ' The pivot is the group centre taken before the loop. Each member turns about its own
            ' centre, then its centre is rotated around the pivot from the position it had before
            ' turning.
            Dim cx As Double = .xCenter
            Dim cy As Double = .yCenter

            For i = 1 To .GroupObjectsCount
                Obj = .GetGroupedObjectByIdx(i)
                Dim nx, ny As Double
                nx = Obj.xCenter
                ny = Obj.yCenter

                RotateObjectByAngle(Obj, ObjAngaleDiff, False)
                RotateSinglePointDBL(cx, cy, nx, ny, ObjAngaleDiff, RotatedAreaCx, RotatedAreaCy, 0, False)
                Obj.xCenter = RotatedAreaCx
                Obj.yCenter = RotatedAreaCy
            Next
        End With
        If AddSelectActionToHistory Then
            Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Selection", l_ActionCommand, False)

        End If
    End Sub
    ''' <summary>
    ''' Shows a rotation preview by temporarily rotating each member around the group centre, then
    ''' restoring every angle and centre. The angle is therefore the total rotation from the
    ''' unchanged state, not a per-event step.
    ''' </summary>
    Public Sub RotateSelectedAreaGroupByAngle_PreviewForMouseMoveEvent(ByVal ObjAngaleDiff As Double)
        Dim CurVwRect As ClsViewAdapter = New ClsViewAdapter
        Me.ViewAdapter.ClonViewAdapterTo(CurVwRect)
        Dim PrevViewImage As Image = PicImgV.Image
        PicImgV.Image = Nothing
        PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone(), Bitmap)
        If PrevViewImage IsNot Nothing Then PrevViewImage.Dispose()
        Dim PPPBuffer As Bitmap
        PPPBuffer = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim vObj As ClsGroupVObj = Me.PPPSelectedAreas_Group
        Dim Obj As Cls2010VectorialObject
        Dim ObjTmpCcount As Long
        Dim ObjOldAngle As Double = vObj.Angle
        vObj.Angle += ObjAngaleDiff
        Dim cx As Double = vObj.xCenter
        Dim cy As Double = vObj.yCenter
        With vObj

            For ObjTmpCcount = 1 To .GroupObjectsCount
                Obj = .GetGroupedObjectByIdx(ObjTmpCcount)
                Dim ObjNewX As Double
                Dim ObjNewY As Double
                Dim ObjOldX As Double = Obj.xCenter
                Dim ObjOldY As Double = Obj.yCenter
                Dim OldObjAngle As Double = Obj.Angle

                ' The new centre is computed from the stored old centre, so the restore after
                ' drawing puts each object back exactly.
                RotateSinglePointDBL(cx, cy, ObjOldX, ObjOldY, ObjAngaleDiff, ObjNewX, ObjNewY, 0, False)
                Obj.xCenter = ObjNewX
                Obj.yCenter = ObjNewY
                CurVwRect.RealX = CLng(Obj.xCenter)
                CurVwRect.RealY = CLng(Obj.yCenter)
                CurVwRect.RealWidth = CLng(Obj.Width)
                CurVwRect.RealHeight = CLng(Obj.Height)
                CurVwRect.ViewX -= ViewAdapter.ViewX
                CurVwRect.ViewY -= ViewAdapter.ViewY
                Obj.Angle = Obj.Angle + ObjAngaleDiff
                Obj.RenderObjectPreivewSemiTransToHDC(PPPBuffer, CurVwRect.ViewX, CurVwRect.ViewY, CurVwRect.Zoom, CInt(IIf(Obj.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255)), Color.FromArgb(255, 0, 0, Obj.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)
                ' A single-object group refreshes its text while the object is still rotated, so
                ' the text shows the previewed values.
                If .GroupObjectsCount = 1 Then
                    Me.ActiveIntractedObject = InteractObjectType.SelectedArea
                    Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
                End If
                Obj.Angle = OldObjAngle
                Obj.xCenter = ObjOldX
                Obj.yCenter = ObjOldY

            Next
        End With
        Dim class_GdiPlusDrawing As New Cls2010GdiPlusDraw
        class_GdiPlusDrawing.SetImageBitmap(PicImgV.Image)
        class_GdiPlusDrawing.DrawImageSpecial1(PPPBuffer, 0, 0, 255)
        class_GdiPlusDrawing = Nothing
        PPPBuffer.Dispose()
        PPPBuffer = Nothing

        ' Groups with several objects refresh the text once, while the group angle is still
        ' rotated; it is restored right after.
        If vObj.GroupObjectsCount > 1 Then
            Me.ActiveIntractedObject = InteractObjectType.SelectedArea
            Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
        End If

        vObj.Angle = ObjOldAngle
        PicImgV.Refresh()
    End Sub

    ''' <summary>
    ''' Packs the size deltas, aspect flag, transform mode and negative-size flags into a relative
    ''' SelectedAreaSize command. The deltas pass through CInt and are applied through the command
    ''' overload.
    ''' </summary>
    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New System.Drawing.Point(CInt(ObjDelta_Wi), CInt(ObjDelta_He)), KeepAspectRatio, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaSize, 0, 0)

        ChangeSelectedAreaGrouByWiHe_ByDelta(l_ActionCommand, AddSelectActionToHistory)
        l_ActionCommand = Nothing
    End Sub


End Class
