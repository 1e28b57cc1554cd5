' Hit-tests a pointer position against the on-screen handles of a selected vector object or group
' and returns a string code for the handle under the pointer, or an empty string when none is hit.
' It also manages the selected-area state: building, ungrouping and disposing the group that holds
' the selected areas, and turning shaped-area and magic-wand requests into action-command objects
' that are run and recorded in history. Each hit test copies the shared ViewAdapter, finds the
' view-space centre of the object, passes every handle point through RotateSinglePoint with that
' centre and the object's angle, and checks the point it returns with IsPointInSquare. Handles are
' tested in a fixed order and the first hit wins, so earlier checks take priority where handles
' overlap.
Imports TelviNix.MdlMain
Imports VB = Microsoft.VisualBasic
Imports WSC = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing
Imports TelviNix.CtlPPPImager
Imports Telerik.WinControls

Partial Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl








    ''' <summary>
    ''' Returns a handle code such as "P-3-1", "P-2-2-line", "ecP-1-1", "CurvePoint-4",
    ''' "ShapeOutlineThickness", "P-rotate-1-2", "P-rotate", "P-vobj-button", "esP-rotate" or
    ''' "esP-GradCenterPoint", or "" when no handle is hit. DetectObjectSpecificInterface set to
    ''' False turns off the line-only handles and the curve-point handles.
    ''' </summary>
    Private Function VObjInterface_HotPoints_Test(ByRef l_VObj As Cls2010VectorialObject, ByVal Px As Long, ByVal Py As Long, Optional ByVal DetectObjectSpecificInterface As Boolean = True) As String
        ' The shared ViewAdapter is copied rather than changed, so giving the copy this object's
        ' real rectangle does not move the control's own view.
        Dim l_ViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

        l_ViewAdapter.RealX = l_VObj.X1
        l_ViewAdapter.RealY = l_VObj.Y1
        l_ViewAdapter.RealWidth = l_VObj.Width
        l_ViewAdapter.RealHeight = l_VObj.Height

        l_ViewAdapter.ViewX = l_ViewAdapter.ViewX - ViewAdapter.ViewX        ' remove switch interface offset
        l_ViewAdapter.ViewY = l_ViewAdapter.ViewY - ViewAdapter.ViewY

        Dim RotPointVx As Double
        Dim RotPointVy As Double


        ' The centre is the midpoint of the copy's view rectangle; with ViewX 40 and ViewWidth
        ' 100, RotPointVx is 40 + 50 = 90. Every handle below is passed through RotateSinglePoint
        ' with this same centre and angle.
        RotPointVx = l_ViewAdapter.ViewX + l_ViewAdapter.ViewWidth / 2
        RotPointVy = l_ViewAdapter.ViewY + l_ViewAdapter.ViewHeight / 2


        Dim PointPx, PointPy, AdditionalX, AdditionalY As Integer

        Dim RotatedPointOutX, RotatedPointOutY As Double

        ' A fully locked object skips every move, resize and rotate handle; only the menu button
        ' and the style-interface handles below can still be hit.
        If l_VObj.ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then

            ' Lines get their own handle set unless the clip-edit interface is active, in which
            ' case the line falls through to the clip grid below.
            If l_VObj.ObjectType = SelectionObjectType.type_Line And DetectObjectSpecificInterface = True And Not l_VObj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditClipInteface Then
                ' Handle (2,1) is tested before the row loop and returns the plain code "P-2-1"
                ' without the "-line" suffix.
                PointPx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(2, 1)
                PointPy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(2, 1)
                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                RotatedPointOutY = RotatedPointOutY
                RotatedPointOutX = RotatedPointOutX

                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                    VObjInterface_HotPoints_Test = "P-" & 2 & "-" & 1
                    Exit Function
                End If

                ' Only the middle row is checked for lines, giving handles (1,2), (2,2) and (3,2),
                ' each returned with the "-line" suffix.
                For AdditionalY = 2 To 2
                    For AdditionalX = 1 To 3
                        PointPx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(AdditionalX, AdditionalY)
                        PointPy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(AdditionalX, AdditionalY)
                        RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                        RotatedPointOutY = RotatedPointOutY
                        RotatedPointOutX = RotatedPointOutX

                        If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                            VObjInterface_HotPoints_Test = "P-" & AdditionalX & "-" & AdditionalY & "-line"
                            Exit Function
                        End If
                    Next
                Next
            Else


                ' The clip-edit interface uses the same 3×3 handle arrays as the normal interface
                ' but prefixes its codes with "ec", so callers can tell the two modes apart.
                Select Case l_VObj.VObjVisualInterface.ExtraTransformInterface_Type
                    Case ExtraVObjectInterfaceType.EditClipInteface

                        For AdditionalY = 1 To 3
                            For AdditionalX = 1 To 3
                                PointPx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(AdditionalX, AdditionalY)
                                PointPy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(AdditionalX, AdditionalY)
                                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                                RotatedPointOutY = RotatedPointOutY
                                RotatedPointOutX = RotatedPointOutX

                                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                                    VObjInterface_HotPoints_Test = "ecP-" & AdditionalX & "-" & AdditionalY
                                    Exit Function
                                End If
                            Next
                        Next

                    Case Else

                        ' Walks the 3×3 resize grid row by row, so at a shared pixel a handle in
                        ' an earlier row or column is reported first.
                        For AdditionalY = 1 To 3
                            For AdditionalX = 1 To 3
                                PointPx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(AdditionalX, AdditionalY)
                                PointPy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(AdditionalX, AdditionalY)
                                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                                RotatedPointOutY = RotatedPointOutY
                                RotatedPointOutX = RotatedPointOutX

                                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                                    VObjInterface_HotPoints_Test = "P-" & AdditionalX & "-" & AdditionalY
                                    Exit Function
                                End If
                            Next
                        Next

                        ' Curve control points are tested only after the resize grid has missed,
                        ' so a control point lying on a resize handle is reported as that handle.
                        If l_VObj.ObjectType = SelectionObjectType.type_VectorialCurve And DetectObjectSpecificInterface = True Then
                            If Not l_VObj.VObjVisualInterface.IntrefaceCurvePoints Is Nothing Then
                                ' IntrefaceCurvePoints is indexed from 0 to its upper bound, and
                                ' the returned index is that array index.
                                For AdditionalX = 0 To UBound(l_VObj.VObjVisualInterface.IntrefaceCurvePoints, 1)
                                    PointPx = l_VObj.VObjVisualInterface.IntrefaceCurvePoints(AdditionalX).X
                                    PointPy = l_VObj.VObjVisualInterface.IntrefaceCurvePoints(AdditionalX).Y
                                    RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                                    RotatedPointOutY = RotatedPointOutY
                                    RotatedPointOutX = RotatedPointOutX

                                    If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                                        VObjInterface_HotPoints_Test = "CurvePoint-" & AdditionalX
                                        Exit Function
                                    End If
                                Next
                            End If
                        End If

                        ' A value of -1 in either coordinate means there is no outline-width
                        ' handle, so it is not tested.
                        If l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointX > -1 And l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointY > -1 Then
                            PointPx = l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointX
                            PointPy = l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointY
                            RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                            RotatedPointOutY = RotatedPointOutY
                            RotatedPointOutX = RotatedPointOutX

                            If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                                ' A hit on this handle returns a code only for shapes and curves;
                                ' for any other type, the test goes on to the rotate points.
                                If l_VObj.ObjectType = SelectionObjectType.type_Shape Then
                                    VObjInterface_HotPoints_Test = "ShapeOutlineThickness"
                                    Exit Function
                                ElseIf l_VObj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                                    VObjInterface_HotPoints_Test = "CurveLineThickness"
                                    Exit Function
                                End If
                            End If
                        End If

                End Select

                ' The 2×2 rotate points are hit-tested like any other handle and return codes such
                ' as "P-rotate-2-1". Lines do not reach this loop.
                For AdditionalY = 1 To 2
                    For AdditionalX = 1 To 2
                        PointPx = l_VObj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(AdditionalX, AdditionalY)
                        PointPy = l_VObj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(AdditionalX, AdditionalY)
                        RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                        RotatedPointOutY = RotatedPointOutY
                        RotatedPointOutX = RotatedPointOutX

                        If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                            VObjInterface_HotPoints_Test = "P-rotate" & "-" & AdditionalX & "-" & AdditionalY
                            Exit Function
                        End If
                    Next
                Next
            End If

            ' The main rotate handle is tested for every unlocked object, lines included, after
            ' all the branch-specific handles.
            PointPx = l_VObj.VObjVisualInterface.InterfaceRotatePointX
            PointPy = l_VObj.VObjVisualInterface.InterfaceRotatePointY
            RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

            RotatedPointOutY = RotatedPointOutY
            RotatedPointOutX = RotatedPointOutX

            If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                VObjInterface_HotPoints_Test = "P-rotate"
                Exit Function
            End If

        End If

        ' The context-menu button is tested even for locked objects, but only while
        ' Switch_EnableVOBjContextMenu is set.
        If Switch_EnableVOBjContextMenu = True Then

            PointPx = l_VObj.VObjVisualInterface.InterfaceMenuButtonPointX
            PointPy = l_VObj.VObjVisualInterface.InterfaceMenuButtonPointY
            RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

            RotatedPointOutY = RotatedPointOutY
            RotatedPointOutX = RotatedPointOutX

            ' The button uses a fixed hit size of 8 instead of InterfaceSqrSize, so its hit area
            ' does not change when the handle size changes.
            If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, 8, Px, Py)) Then
                VObjInterface_HotPoints_Test = "P-vobj-button"
                Exit Function
            End If
        End If


        ' Style-transform handles sit outside the lock check, so a locked object's fill, outline
        ' or mask style can still be edited.
        Select Case l_VObj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface
                Dim VStyleObjectMode As StyleTransformMode
                ' The recommended mode decides which of the object's three styles is examined for
                ' the gradient-centre check further down.
                VStyleObjectMode = Me.RecomendedObjectTransformStyleMode(l_VObj)

                Dim l_Style As Cls2010Styles
                Select Case VStyleObjectMode
                    Case StyleTransformMode.Transform_FillStyle
                        l_Style = l_VObj.FillStyle
                    Case StyleTransformMode.Transform_ShapeOutlineStyle
                        l_Style = l_VObj.ShapeOutlineStyle
                    Case StyleTransformMode.Transform_AlphaMaskStyle
                        l_Style = l_VObj.AlphaMaskStyle
                End Select

                ' The 2×2 style corner points and the style rotate point are tested before the
                ' gradient centre, so they win where they overlap it.
                For AdditionalY = 1 To 2
                    For AdditionalX = 1 To 2
                        PointPx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(AdditionalX, AdditionalY)
                        PointPy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(AdditionalX, AdditionalY)
                        RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                        RotatedPointOutY = RotatedPointOutY
                        RotatedPointOutX = RotatedPointOutX

                        If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                            VObjInterface_HotPoints_Test = "esP-" & AdditionalX & "-" & AdditionalY
                            Exit Function
                        End If
                    Next
                Next


                PointPx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX
                PointPy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY
                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                RotatedPointOutY = RotatedPointOutY
                RotatedPointOutX = RotatedPointOutX

                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                    VObjInterface_HotPoints_Test = "esP-rotate"
                    Exit Function
                End If


                ' A gradient-centre handle exists only for custom gradients with a circular,
                ' radial, rectangular or shape-based layout.
                If l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient Then
                    If l_Style.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or l_Style.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or l_Style.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or l_Style.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        PointPx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX
                        PointPy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY
                        RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_VObj.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                        RotatedPointOutY = RotatedPointOutY
                        RotatedPointOutX = RotatedPointOutX

                        If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                            VObjInterface_HotPoints_Test = "esP-GradCenterPoint"
                            Exit Function
                        End If
                    End If
                End If
        End Select

        ' An empty string means the pointer is over none of this object's handles.
        VObjInterface_HotPoints_Test = ""

    End Function

    ''' <summary>
    ''' Group version of the object hit test. It has no lock check and no type-specific handles, and
    ''' its menu button returns "P-group-button".
    ''' </summary>
    Private Function VGroupInterface_HotPoints_Test(ByRef l_Group As ClsGroupVObj, ByVal Px As Long, ByVal Py As Long) As String

        Dim l_ViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

        l_ViewAdapter.RealX = l_Group.x1
        l_ViewAdapter.RealY = l_Group.y1
        l_ViewAdapter.RealWidth = l_Group.Width
        l_ViewAdapter.RealHeight = l_Group.Height

        l_ViewAdapter.ViewX = l_ViewAdapter.ViewX - ViewAdapter.ViewX        ' remove switch interface offset
        l_ViewAdapter.ViewY = l_ViewAdapter.ViewY - ViewAdapter.ViewY

        Dim RotPointVx As Double
        Dim RotPointVy As Double


        RotPointVx = l_ViewAdapter.ViewX + l_ViewAdapter.ViewWidth / 2
        RotPointVy = l_ViewAdapter.ViewY + l_ViewAdapter.ViewHeight / 2


        Dim PointPx, PointPy, AdditionalX, AdditionalY As Integer

        Dim RotatedPointOutX, RotatedPointOutY As Double

        ' Tests the 3×3 resize grid first, then the 2×2 rotate points, then the main rotate
        ' handle, then the menu button; the first hit wins.
        For AdditionalY = 1 To 3
            For AdditionalX = 1 To 3
                PointPx = l_Group.GroupVisualInterface.InterfaceSquarePointsX(AdditionalX, AdditionalY)
                PointPy = l_Group.GroupVisualInterface.InterfaceSquarePointsY(AdditionalX, AdditionalY)
                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_Group.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                RotatedPointOutY = RotatedPointOutY
                RotatedPointOutX = RotatedPointOutX

                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                    VGroupInterface_HotPoints_Test = "P-" & AdditionalX & "-" & AdditionalY
                    Exit Function
                End If
            Next
        Next


        For AdditionalY = 1 To 2
            For AdditionalX = 1 To 2
                PointPx = l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(AdditionalX, AdditionalY)
                PointPy = l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(AdditionalX, AdditionalY)
                RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_Group.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

                RotatedPointOutY = RotatedPointOutY
                RotatedPointOutX = RotatedPointOutX

                If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
                    VGroupInterface_HotPoints_Test = "P-rotate" & "-" & AdditionalX & "-" & AdditionalY
                    Exit Function
                End If
            Next
        Next

        PointPx = l_Group.GroupVisualInterface.InterfaceRotatePointX
        PointPy = l_Group.GroupVisualInterface.InterfaceRotatePointY
        RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_Group.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)
        RotatedPointOutY = RotatedPointOutY
        RotatedPointOutX = RotatedPointOutX
        If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, InterfaceSqrSize, Px, Py)) Then
            VGroupInterface_HotPoints_Test = "P-rotate"
            Exit Function
        End If


        ' As with single objects, the group menu button uses a fixed hit size of 8 and is tested
        ' only when the context menu is enabled.
        If Switch_EnableVOBjContextMenu = True Then
            PointPx = l_Group.GroupVisualInterface.InterfaceMenuButtonPointX
            PointPy = l_Group.GroupVisualInterface.InterfaceMenuButtonPointY
            RotateSinglePoint(RotPointVx, RotPointVy, PointPx, PointPy, l_Group.Angle, RotatedPointOutX, RotatedPointOutY, 0, False)

            RotatedPointOutY = RotatedPointOutY
            RotatedPointOutX = RotatedPointOutX

            If (IsPointInSquare(RotatedPointOutX, RotatedPointOutY, 8, Px, Py)) Then
                VGroupInterface_HotPoints_Test = "P-group-button"
                Exit Function
            End If
        End If

        ' Returns "" when no group handle is under the pointer.
        VGroupInterface_HotPoints_Test = ""

    End Function

    ''' <summary>
    ''' True only when the selected-objects collection exists and holds at least one item; a Nothing
    ''' collection counts as no selection.
    ''' </summary>
    Public ReadOnly Property ObjectSelected As Boolean
        Get
            Dim l_ObjectSelected As Boolean

            l_ObjectSelected = False

            If Not PPPSelectedObjectsClc Is Nothing Then
                If PPPSelectedObjectsClc.Count > 0 Then
                    l_ObjectSelected = True
                End If
            End If

            ObjectSelected = l_ObjectSelected

        End Get
    End Property

    ''' <summary>
    ''' Controls whether the active object's move, resize and rotate interface is drawn.
    ''' </summary>
    Public Property PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface() As Boolean
        Get
            Return l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface
        End Get
        Set(ByVal RHS As Boolean)
            ' Work is done only when the value actually changes, so assigning the same value again
            ' does not redraw.
            If RHS <> l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Then
                l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = RHS

                ' When a buffered image exists, the picture box gets a fresh clone of it; this
                ' avoids a full RefreshView and keeps the buffer itself from being handed to the
                ' control.
                If Not PicImgV_Image_Buffer Is Nothing Then
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                Else
                    RefreshView(False)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drops every reference to the current frame: history, selection, active object, mouse state
    ''' and the unsaved-changes flag.
    ''' </summary>
    Private Sub ClearAllRefrencesTo_PPPImgActiveFrame()

        ' TbrHistoryEnable runs after the history items and the MoneHistory counter are reset.
        RemoveItemsFromHistory(1, -1, False)
        MoneHistory = 0
        TbrHistoryEnable()
        PPPSelectedObjectsClc.Clear()
        PPPImgActiveFrame_ActiveObject = Nothing 'the active object
        ImageLoaded = False
        ResetMouseActions()

        ' The image is marked as unchanged since the last save, so clearing it does not count as
        ' an edit.
        l_ImageChangedSinceLastSave = False

    End Sub

    Private Sub ResetMouseActions()
        Me.CurrentMouseAction = MouseActionType.Action_Idle 'set the CurrentMouseAction so the posible actions will not be changed by hovering over another object
        Me.OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        ' Clearing the key leaves no object or group tied to a pending mouse action.
        Me.OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = ""
    End Sub


    ''' <summary>
    ''' True only when the selected-areas collection exists and is not empty.
    ''' </summary>
    Public ReadOnly Property SelectedArea As Boolean
        Get
            Dim l_SelectedArea As Boolean

            l_SelectedArea = False

            If Not PPPSelectedAreasClc Is Nothing Then
                If PPPSelectedAreasClc.Count > 0 Then
                    l_SelectedArea = True
                End If
            End If

            SelectedArea = l_SelectedArea

        End Get
    End Property

    ''' <summary>
    ''' Builds a new group over all selected areas and records whether CreateGroup succeeded. When
    ''' there are no areas, the existing group and flag stay as they are.
    ''' </summary>
    Private Sub CreateSelectAreaGroup()
        If Not PPPSelectedAreasClc Is Nothing Then
            If PPPSelectedAreasClc.Count > 0 Then

                PPPSelectedAreas_Group = New ClsGroupVObj
                PPPSelectedAreas_Group_SuccessfulyCreated = PPPSelectedAreas_Group.CreateGroup(PPPSelectedAreasClc, 1, 0)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes each selected area out of the selected-areas group.
    ''' </summary>
    Public Sub UnGroupSelectedAreas()
        If Not PPPSelectedAreasClc Is Nothing Then
            If PPPSelectedAreasClc.Count > 0 Then
                Dim I As Integer
                ' The collection is indexed from 1 to Count.
                For I = 1 To PPPSelectedAreasClc.Count

                    Dim X As Cls2010VectorialObject
                    X = PPPSelectedAreasClc.Item(I)
                    RemoveSelectedAreaFromGroup(X)
                    X = Nothing
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing object is ignored.
    ''' </summary>
    Private Sub RemoveSelectedAreaFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If l_VObj Is Nothing Then Exit Sub
        ' Only objects with a non-zero RelatedGroupClassID belong to a group, so only they are
        ' removed from it.
        If l_VObj.RelatedGroupClassID <> 0 Then
            With PPPSelectedAreas_Group
                .RemoveObjectFromGroup(l_VObj)
                ' Called after each removal, so the group is disposed as soon as its last member
                ' has left.
                DeleteEmptySelectedAreaGroup()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Disposes the selected-areas group only once it holds no objects; a non-empty group is left
    ''' alone.
    ''' </summary>
    Public Sub DeleteEmptySelectedAreaGroup()
        With PPPSelectedAreas_Group
            If .GroupObjectsCount = 0 Then
                .Dispose()
            End If
        End With
    End Sub


    ''' <summary>
    ''' Overload taking plain values. It packs them into a SelectShapedAreaInfo, wraps that in an
    ''' action command and runs the command-based overload.
    ''' </summary>
    Public Sub SelectShapedArea(ByVal SelX As Integer, ByVal SelY As Integer, ByVal SelWi As Integer, ByVal SelHe As Integer, Optional ByVal SelShapeLib As MdlPaths.pathType = MdlPaths.pathType.Geometric, Optional ByVal SelShapeID As Integer = 0, Optional ByVal AntiAlias As Integer = 0, Optional ByVal SelFeather As Integer = 0, Optional ByVal SelSharpFeather As Integer = 0, Optional ByVal SelAngle As Double = 0, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional ByVal AddActionToHistory As Boolean = True)
        ' A value-type record, declared without New, whose fields are filled in one by one below.
        Dim l_ActionCommand As CtlPPPImager.SelectShapedAreaInfo

        l_ActionCommand.SizeAndLocation.X = SelX
        l_ActionCommand.SizeAndLocation.Y = SelY
        l_ActionCommand.SizeAndLocation.Width = SelWi
        l_ActionCommand.SizeAndLocation.Height = SelHe
        l_ActionCommand.ExtendedProperties.SelectionShapeLib = SelShapeLib
        l_ActionCommand.ExtendedProperties.SelectionShapeID = SelShapeID
        l_ActionCommand.ExtendedProperties.SelectionAntiAlias = AntiAlias
        l_ActionCommand.ExtendedProperties.SelectionShapeFeatherLevel = SelFeather
        l_ActionCommand.ExtendedProperties.SelectionSharpFeather = SelSharpFeather
        l_ActionCommand.ExtendedProperties.SelectionAngle = SelAngle
        l_ActionCommand.ExtendedProperties.SelectionMode = SelectMode

        Dim X As New ClsSelectShapedAreaAction
        X.SetActionCommand(l_ActionCommand)
        ' Running every selection through an action-command object lets the same object be stored
        ' in history and replayed.
        SelectShapedArea(X, AddActionToHistory)
        X = Nothing
    End Sub

    ''' <summary>
    ''' Creates a filled vector shape from the command's geometry and adds it to the selected areas
    ''' in the chosen mode, recording history around the change when asked.
    ''' </summary>
    Public Sub SelectShapedArea(ByRef l_ActionCommand As ClsSelectShapedAreaAction, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim SelX As Integer
        Dim SelY As Integer
        Dim SelWi As Integer
        Dim SelHe As Integer

        Dim SelShapeLib As MdlPaths.pathType
        Dim SelShapeID As Integer
        Dim AntiAlias As Integer
        Dim SelFeather As Integer
        Dim SelSharpFeather As Integer
        Dim SelAngle As Double
        Dim SelectMode As SelectAreaMode

        SelX = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.X
        SelY = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Y
        SelWi = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Width
        SelHe = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Height
        SelShapeLib = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib
        SelShapeID = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID
        AntiAlias = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias
        SelFeather = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel
        SelSharpFeather = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather
        SelAngle = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle
        SelectMode = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionMode

        Dim l_VObj As Cls2010VectorialObject
        Dim l_VObjStyle As Cls2010Styles

        l_VObj = New Cls2010VectorialObject
        l_VObjStyle = New Cls2010Styles(True)

        ' Selection shapes always use a solid colour: opaque black when subtracting from the
        ' selection, opaque white in every other mode.
        l_VObjStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor

        Select Case SelectMode
            Case SelectAreaMode.SubFromCurrentSelection
                l_VObjStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
            Case Else
                l_VObjStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End Select

        ' For geometric shapes 1 and 3, both sides become 0.707 of the diagonal, with each sign
        ' kept. For example, 300×100 gives √100000 ≈ 316.2, times 0.707 ≈ 223.6, rounded to 224,
        ' so the shape becomes 224×224; -300×100 becomes -224×224.
        If SelShapeLib = MdlPaths.pathType.Geometric And (SelShapeID = 1 Or SelShapeID = 3) Then

            Dim DiagonalSize As Long

            DiagonalSize = CLng(0.707 * Math.Sqrt(SelWi ^ 2 + SelHe ^ 2))

            SelWi = CInt(DiagonalSize * Math.Sign(SelWi))
            SelHe = CInt(DiagonalSize * Math.Sign(SelHe))

        End If

        ' The shape is created at its size first and then placed at SelX, SelY. Sharp feather is
        ' set separately from the feather level passed to CreateVShape.
        l_VObj.CreateVShape(SelWi, SelHe, AntiAlias, 100, SelFeather, 100, 100, 1, 2, SelShapeLib, CStr(SelShapeID), l_VObjStyle, Nothing, SelAngle, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
        l_VObj.x1 = SelX
        l_VObj.y1 = SelY
        l_VObj.SharpFeather = SelSharpFeather

        ' When adding to, or otherwise combining with, a selection group that has a different
        ' angle, the group is flattened first. A new selection or a select-none does not need
        ' this, because it replaces the group.
        If l_VObj.Angle <> PPPSelectedAreas_Group.Angle And Not SelectMode = SelectAreaMode.StartNewSelection And Not SelectMode = SelectAreaMode.SelectNone Then

            FlatSelectionAreaGroup(AddSelectActionToHistory)

        End If

        ' The "B" history entry is written before the area is added and the "A" entry after it, so
        ' the two entries bracket the change together with its action command.
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
        End If

        AddAreaToSelectedAreas(l_VObj, SelectMode, False, False, True)

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)
        End If


        l_VObjStyle = Nothing
        l_VObj = Nothing

    End Sub


    ''' <summary>
    ''' Overload taking plain values. It packs the wand settings into a
    ''' MagicWandSelectionToolProperties record and runs them through an action command, in the same
    ''' way as SelectShapedArea.
    ''' </summary>
    Public Sub MagicWand_SelectArea(ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, Optional ByVal W_MatchMode As CtlPPPImager.MagiWandMatchMode = CtlPPPImager.MagiWandMatchMode.Mode_MatchBrightness, Optional ByVal W_Tolerance As Integer = 10, Optional ByVal W_AntiAlias As Integer = 0, Optional ByVal W_FeatherLevel As Integer = 0, Optional ByVal W_SharpFeather As Long = 0, Optional ByVal W_SelectAreaBy As MagicWandSelectAreaMode = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer, Optional ByVal W_SelectMethod As MagicWandSelectAreaMethod = MagicWandSelectAreaMethod.SelectArea_MethodNormal, Optional ByVal W_CloseHolesTreshHold As Integer = 0, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional ByVal W_SelectOnlyContour As Boolean = False, Optional ByVal AddActionToHistory As Boolean = True)

        Dim l_MagicWandSelectionToolProperties As CtlPPPImager.MagicWandSelectionToolProperties

        l_MagicWandSelectionToolProperties.WandMatchMode = W_MatchMode
        l_MagicWandSelectionToolProperties.WandTolerance = W_Tolerance
        l_MagicWandSelectionToolProperties.WandCloseHolesTreshHold = W_CloseHolesTreshHold
        l_MagicWandSelectionToolProperties.WandSelectAreaBy = W_SelectAreaBy
        l_MagicWandSelectionToolProperties.WandSelectMethod = W_SelectMethod
        l_MagicWandSelectionToolProperties.WandAntiAlias = W_AntiAlias
        l_MagicWandSelectionToolProperties.WandFeatherLevel = W_FeatherLevel
        l_MagicWandSelectionToolProperties.WandSharpFeather = W_SharpFeather
        l_MagicWandSelectionToolProperties.WandSelectionMode = SelectMode
        l_MagicWandSelectionToolProperties.WandSelectContourOnly = W_SelectOnlyContour


        Dim X As New ClsMagicWandSelectAreaAction
        ' The hit point is given in real image coordinates, and the selection mode is passed both
        ' inside the properties and as its own argument.
        X.SetActionCommand(l_MagicWandSelectionToolProperties, WandHit_RealX, WandHit_RealY, SelectMode)
        ' The command-based overload does the actual selection and history recording;
        ' AddActionToHistory is passed on unchanged.
        MagicWand_SelectArea(X, AddActionToHistory)
        X = Nothing
    End Sub

End Class
