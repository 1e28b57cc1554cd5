' Supplies the moving, stretching and rotating commands of the imager control, together with the
' unit, DPI and scroll-position properties and the text that reports a group's size and location.
' Each command that takes only coordinates or an angle walks the current selection. Objects that
' are loose, or whose group is not selected, go one by one through a per-object overload that
' records the screen rectangle before the change and refreshes the union of old and new
' rectangles. Selected groups are gathered into a "~" separated ID list and handled afterwards,
' with their members moved or rotated together, followed by a full view refresh. The relative move
' and the rotate-by-angle commands are wrapped in action-command objects so the same values can be
' written to the undo history before and after the change.
Option Explicit On
Imports TelviNix.clsCommandLineFeed
Imports TelviNix.mdlMain
Imports TelviNix.ClsActionCommand
Partial Public Class CtlPPPImager
    Inherits UserControl


#Region "Program flow helper Objecsts"
#End Region 'Program flow helper Objecsts -------------------------------------------------------------------------------

#Region "support functions"
    ''' <summary>
    ''' Builds a status line for a group, giving either its top-left and bottom-right corners and
    ''' size (unrotated) or its center, size and angle (rotated), in the current display units, and
    ''' hands back the computed position and size through the optional out parameters.
    ''' </summary>
    Private Function GetGroupSizeAndLocationText(ByVal TitleText As String, ByRef l_Grp As ClsGroupVObj, Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String
        Dim dX As Double, dY As Double, dW As Double, dH As Double
        Dim l_Obj As Cls2010VectorialObject
        ' With no group the function returns Nothing and leaves both out parameters as they were.
        If l_Grp Is Nothing Then Exit Function

        ' A one-member group is reported exactly like that single object; the view-values flag is
        ' not passed on, because this path always passes False.
        If l_Grp.GroupObjectsCount = 1 Then 'Get obj Location
            l_Obj = l_Grp.GetGroupedObjectByIdx(1)
            GetGroupSizeAndLocationText = GetObjectSizeAndLocationText(TitleText, l_Obj, False, False, p_OutXY, p_OutSize)
            Exit Function
        End If

        Dim p_XyClone As New ClsGeometricUnits, p_SizeClone As New ClsGeometricUnits
        Dim l_Vclon As ClsViewAdapter
        ' When the group's numbers are view values, a cloned adapter converts them to real values,
        ' so the shared ViewAdapter is never changed by this report.
        If ObjectSizeAndLocationInViewValues Then
            ViewAdapter.ClonViewAdapterTo(l_Vclon)

            l_Vclon.ViewX = l_Grp.xCenter
            l_Vclon.ViewY = l_Grp.yCenter
            l_Vclon.ViewWidth = l_Grp.Width
            l_Vclon.ViewHeight = l_Grp.Height

            dX = l_Vclon.RealX
            dY = l_Vclon.RealY
            dW = l_Vclon.RealWidth
            dH = l_Vclon.RealHeight

        Else
            dX = l_Grp.xCenter
            dY = l_Grp.yCenter
            dW = l_Grp.Width
            dH = l_Grp.Height
        End If

        ' Working copies of the shared l_cUnits carry its units and DPI for the conversion without
        ' writing pixel values into l_cUnits itself.
        l_cUnits.ClonClsGeometricUnitsTo(p_XyClone)
        l_cUnits.ClonClsGeometricUnitsTo(p_SizeClone)

        p_SizeClone.X_InPixels = dW
        p_SizeClone.Y_InPixels = dH

        ' An unrotated group is shown by its corners: center (100,50) with size 40 x 20 pixels
        ' gives (80,40) - (120,60) = (40 x 20), each converted to current units before printing.
        If l_Grp.Angle = 0 Then
            p_XyClone.X_InPixels = dX - dW / 2
            p_XyClone.Y_InPixels = dY - dH / 2

            GetGroupSizeAndLocationText = TitleText & ": (" & p_XyClone.x_InCurrentUnits & "," & p_XyClone.y_InCurrentUnits & ") - (" & p_XyClone.x_InCurrentUnits + p_SizeClone.x_InCurrentUnits & "," & p_XyClone.y_InCurrentUnits + p_SizeClone.y_InCurrentUnits & ") = (" & p_SizeClone.x_InCurrentUnits & " x " & p_SizeClone.y_InCurrentUnits & ") " & p_SizeClone.UnitsName
        Else
            ' A rotated group has no axis-aligned corners worth showing, so its center, size and
            ' angle in degrees are printed instead.
            p_XyClone.X_InPixels = dX
            p_XyClone.Y_InPixels = dY

            GetGroupSizeAndLocationText = TitleText & ": (xc,yc " & p_XyClone.x_InCurrentUnits & "," & p_XyClone.y_InCurrentUnits & ") , (h,w " & p_SizeClone.x_InCurrentUnits & " x " & p_SizeClone.y_InCurrentUnits & ") " & p_SizeClone.UnitsName & ", " & l_Grp.Angle & "°"
        End If

        ' The out parameters always receive fresh objects filled from the working copies, so any
        ' object the caller passed in is replaced rather than modified.
        p_OutXY = New ClsGeometricUnits
        p_OutSize = New ClsGeometricUnits

        p_XyClone.ClonClsGeometricUnitsTo(p_OutXY)
        p_SizeClone.ClonClsGeometricUnitsTo(p_OutSize)

    End Function
#End Region 'support functions

#Region "Disp unit manipulation"
    ''' <summary>
    ''' Changing units rewrites every text and the rulers so all displayed measurements switch
    ''' together.
    ''' </summary>
    Public Property Units() As EnumUnitsName
        Get
            Units = l_cUnits.Units
        End Get
        Set(ByVal NewVal As EnumUnitsName)
            l_cUnits.Units = NewVal
            RefreshAllTexts()
            RefreshRulers()
        End Set
    End Property
    ''' <summary>
    ''' A DPI change affects only the conversion behind the texts, so only the texts are refreshed
    ''' here.
    ''' </summary>
    Public Property DPI() As Double
        Get
            DPI = l_cUnits.DPI
        End Get
        Set(ByVal NewVal As Double)
            l_cUnits.DPI = NewVal
            RefreshAllTexts()
        End Set
    End Property

#End Region 'Disp unit manipulation

#Region "Scroll bar manipulation"
    ''' <summary>
    ''' Scroll position in unzoomed terms: above zoom 1 the scroll bar runs in zoomed pixels, so the
    ''' value is divided or multiplied by Abs_Zoom on the way out or in.
    ''' </summary>
    Public Property XScroll() As Long
        Get
            If ViewAdapter.Abs_Zoom > 1 Then
                ' The Double quotient is rounded when it is assigned to the Long result.
                XScroll = HScrl1.Value / ViewAdapter.Abs_Zoom
            Else
                XScroll = HScrl1.Value
            End If
        End Get
        Set(ByVal NewVal As Long)
            If ViewAdapter.Abs_Zoom > 1 Then
                Dim l_NewVal As Long
                With HScrl1
                    Try
                        ' Setting clamps to the range a user can actually reach, Minimum up to
                        ' Maximum - (LargeChange - 1); for example zoom 2, Maximum 1000 and
                        ' LargeChange 101 give a limit of 900, so 300 becomes 600 and is set,
                        ' while 500 becomes 1000 and is cut to 900.
                        l_NewVal = NewVal * ViewAdapter.Abs_Zoom

                        ' Any exception from the assignments is caught and ignored, so a bad value
                        ' leaves the scroll bar where it was.
                        If l_NewVal >= .Minimum And l_NewVal <= .Maximum - (.LargeChange - 1) Then _
                            .Value = l_NewVal
                        If l_NewVal < .Minimum Then .Value = .Minimum
                        If l_NewVal > .Maximum - (.LargeChange - 1) Then .Value = .Maximum - (.LargeChange - 1)
                    Catch ex As Exception
                    End Try
                End With
            Else
                With HScrl1
                    Try

                        If NewVal >= .Minimum And NewVal <= .Maximum - (.LargeChange - 1) Then _
                            .Value = NewVal
                        If NewVal < .Minimum Then .Value = .Minimum
                        If NewVal > .Maximum - (.LargeChange - 1) Then .Value = .Maximum - (.LargeChange - 1)
                    Catch ex As Exception
                    End Try
                End With
            End If
        End Set
    End Property
    ''' <summary>
    ''' Vertical twin of XScroll: the same zoom scaling, clamping and ignored exceptions, applied to
    ''' VScrl1.
    ''' </summary>
    Public Property YScroll() As Long
        Get
            If ViewAdapter.Abs_Zoom > 1 Then
                YScroll = VScrl1.Value / ViewAdapter.Abs_Zoom
            Else
                YScroll = VScrl1.Value
            End If
        End Get
        Set(ByVal NewVal As Long)
            If ViewAdapter.Abs_Zoom > 1 Then
                Dim l_NewVal As Long
                With VScrl1
                    Try
                        l_NewVal = NewVal * ViewAdapter.Abs_Zoom
                        If l_NewVal >= .Minimum And l_NewVal <= .Maximum - (.LargeChange - 1) Then _
                            .Value = l_NewVal
                        If l_NewVal < .Minimum Then .Value = .Minimum
                        If l_NewVal > .Maximum - (.LargeChange - 1) Then .Value = .Maximum - (.LargeChange - 1)
                    Catch ex As Exception

                    End Try
                End With
            Else
                With VScrl1
                    Try
                        If NewVal >= .Minimum And NewVal <= .Maximum - (.LargeChange - 1) Then _
                            .Value = NewVal
                        If NewVal < .Minimum Then .Value = .Minimum
                        If NewVal > .Maximum - (.LargeChange - 1) Then .Value = .Maximum - (.LargeChange - 1)
                    Catch ex As Exception

                    End Try
                End With
            End If
        End Set
    End Property
#End Region 'Scroll bar manipulation -------------------------------------------------------------------------------------


#Region "Move Objects to XY"
    ''' <summary>
    ''' Places one object's center at a real position; the screen rectangle must be read before the
    ''' change so the area the object leaves is repainted as well as the area it enters.
    ''' </summary>
    Public Sub MoveObjectCenterTo(ByRef l_Vobj As Cls2010VectorialObject, ByVal NewObjRealX As Double, ByVal NewObjRealY As Double, Optional ByVal RefreshView As Boolean = True)
        Dim ObjScreenBoundingRectBeforeUpdate As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.xCenter = NewObjRealX
        l_Vobj.yCenter = NewObjRealY

        If RefreshView Then
            Dim ObjScreenBoundingRectAfterUpdate As Rectangle = l_Vobj.Get_bmScreenRect
            ' The union of both rectangles plus a border, clipped to the view, is repainted in one
            ' call instead of two.
            Dim TotalRectRefresh As Rectangle = GetTotalRect(ObjScreenBoundingRectBeforeUpdate, ObjScreenBoundingRectAfterUpdate, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRectRefresh), False)
        End If

    End Sub

    ''' <summary>
    ''' Puts the center of every selected item on one real point, or of the active object when
    ''' nothing is selected; loose objects are moved individually, selected groups afterwards as a
    ''' whole.
    ''' </summary>
    Public Sub MoveObjectCenterTo(ByVal NewObjRealX As Double, ByVal NewObjRealY As Double)
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_GroupID As Long
        Dim t_IdxText, t_GrpIDText As String
        Dim l_GrpObj As ClsGroupVObj
        Dim t_Strings() As String
        Dim l_Idx As Long, l_IdxObj As Long
        Dim l_DiffX As Double, l_DiffY As Double
        Dim l_NewLocX As Double, l_NewLocY As Double

        l_Idx = 0
        t_IdxText = ""
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_Idx, l_Vobj)
                l_GroupID = l_Vobj.RelatedGroupClassID
                ' A group ID of 0 means the object is not grouped; an object whose group is not
                ' selected is also moved on its own.
                If l_GroupID = 0 Then
                    GoTo MoveObj
                Else
                    l_GrpObj = PPPImgActiveFrame.GetGroupRef(l_GroupID)
                    If l_GrpObj.Selected Then
                    Else
                        GoTo MoveObj
                    End If
                End If
                t_GrpIDText = l_GroupID & "~"
                ' Searching with a leading "~" matches whole IDs only: with the list "11~",
                ' looking for "~1~" in "~11~" finds nothing, so group 1 is still added, while a
                ' second member of group 11 finds "~11~" and is skipped.
                l_GroupID = InStr("~" & t_IdxText, "~" & t_GrpIDText)
                If l_GroupID = 0 Then
                    t_IdxText = t_IdxText & t_GrpIDText
                End If
                GoTo NextObj
MoveObj:
                MoveObjectCenterTo(l_Vobj, NewObjRealX, NewObjRealY, False)
NextObj:
            Loop
            ' The per-object moves ran without their own repaint, so when no group follows, one
            ' full refresh covers them here.
            If t_IdxText = "" Then
                RefresfALLViewRect(False, True, False)
            End If
        Else
            ' With no selection only the active object moves, and its own partial repaint is
            ' enough.
            MoveObjectCenterTo(PPPImgActiveFrame_ActiveObject, NewObjRealX, NewObjRealY, True)
        End If


        If t_IdxText = "" Then
        Else
            'Update objects contained in GROUPs
            t_Strings = Split(t_IdxText, "~")
            ' The list always ends with "~", so Split leaves an empty last element, which the
            ' upper bound minus one excludes.
            For l_Idx = 0 To UBound(t_Strings) - 1
                l_GrpObj = PPPImgActiveFrame.GetGroupRef(t_Strings(l_Idx))
                ' Members keep their layout by moving by the group's offset: group center (50,50)
                ' sent to (80,60) shifts every member by (30,10).
                l_DiffX = NewObjRealX - l_GrpObj.xCenter
                l_DiffY = NewObjRealY - l_GrpObj.yCenter
                l_GrpObj.xCenter = NewObjRealX
                l_GrpObj.yCenter = NewObjRealY
                For l_IdxObj = 1 To l_GrpObj.GroupObjectsCount
                    l_Vobj = l_GrpObj.GetGroupedObjectByIdx(l_IdxObj)
                    l_NewLocX = l_Vobj.xCenter + l_DiffX
                    l_NewLocY = l_Vobj.yCenter + l_DiffY
                    MoveObjectCenterTo(l_Vobj, l_NewLocX, l_NewLocY, False)

                Next
            Next
            RefresfALLViewRect(False, True, False)
        End If

        ' The picture box is redrawn on every path, after all objects and groups are placed.
        PicImgV.Refresh()

    End Sub

#End Region 'Move Objects to XY
#Region "Move Objects by XY"

    ''' <summary>
    ''' Shifts one object's center by a real offset; x1 and y1 are first floored with Int, so
    ''' negative fractions round down (-2.5 becomes -3).
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ByRef l_Vobj As Cls2010VectorialObject, ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double, Optional ByVal RefreshView As Boolean = True)
        Dim ObjScreenBoundingRectBeforeUpdate As Rectangle = l_Vobj.Get_bmScreenRect

        l_Vobj.x1 = Int(l_Vobj.x1)
        l_Vobj.y1 = Int(l_Vobj.y1)
        l_Vobj.xCenter = l_Vobj.xCenter + ObjRealXDiff
        l_Vobj.yCenter = l_Vobj.yCenter + ObjRealYDiff

        ' The curve's active point is reset after the move.
        l_Vobj.ResetCurveActivePoint()

        If RefreshView Then
            Dim ObjScreenBoundingRectAfterUpdate As Rectangle = l_Vobj.Get_bmScreenRect
            Dim TotalRectRefresh As Rectangle = GetTotalRect(ObjScreenBoundingRectBeforeUpdate, ObjScreenBoundingRectAfterUpdate, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRectRefresh), True)
        End If

    End Sub

    ''' <summary>
    ''' Wraps the offset in a relative object-location command so the move can be stored in the
    ''' history, then runs the command form of this method.
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal RefreshView As Boolean = True)

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New System.Drawing.PointF(ObjRealXDiff, ObjRealYDiff), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)
        MoveObjectCenterByXY(l_ActionCommand, AddSelectActionToHistory, RefreshView)

        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Moves the selection by the command's delta; with history on, the selected objects'
    ''' properties are recorded before the move and the command after it, so undo and redo have both
    ''' ends.
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal RefreshView As Boolean = True)
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_GroupID As Long
        Dim t_IdxText, t_GrpIDText As String
        Dim l_GrpObj As ClsGroupVObj
        Dim t_Strings() As String
        Dim l_Idx As Long, l_IdxObj As Long

        Dim ObjRealXDiff As Double, ObjRealYDiff As Double

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Move Objects", Nothing, False)
        End If
        ' For a relative change NewLocationOrDelta holds the offset, not a target position.
        ObjRealXDiff = l_ActionCommand.NewLocationOrDelta.X
        ObjRealYDiff = l_ActionCommand.NewLocationOrDelta.Y

        l_Idx = 0
        t_IdxText = ""
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_Idx, l_Vobj)
                l_GroupID = l_Vobj.RelatedGroupClassID
                If l_GroupID = 0 Then
                    GoTo MoveObj
                Else
                    l_GrpObj = PPPImgActiveFrame.GetGroupRef(l_GroupID)
                    If l_GrpObj.Selected Then
                    Else
                        GoTo MoveObj
                    End If
                End If
                t_GrpIDText = l_GroupID & "~"
                l_GroupID = InStr("~" & t_IdxText, "~" & t_GrpIDText)
                If l_GroupID = 0 Then
                    t_IdxText = t_IdxText & t_GrpIDText
                End If
                GoTo NextObj
MoveObj:
                ' Per-object moves skip their own repaint; one refresh follows after the loop when
                ' RefreshView is set.
                MoveObjectCenterByXY(l_Vobj, ObjRealXDiff, ObjRealYDiff, False)
NextObj:
            Loop
            If t_IdxText = "" Then
                If RefreshView Then _
                    RefresfALLViewRect(True, True, True)
            End If
        Else
            ' Without a selection the active object moves and repaints itself according to
            ' RefreshView.
            MoveObjectCenterByXY(PPPImgActiveFrame_ActiveObject, ObjRealXDiff, ObjRealYDiff, RefreshView)
        End If


        If t_IdxText = "" Then
        Else
            'Update objects contained in GROUPs
            t_Strings = Split(t_IdxText, "~")
            For l_Idx = 0 To UBound(t_Strings) - 1
                l_GrpObj = PPPImgActiveFrame.GetGroupRef(t_Strings(l_Idx))
                ' A selected group is shifted as one: its own center and every member move by the
                ' same offset, so relative positions inside the group do not change.
                l_GrpObj.xCenter = l_GrpObj.xCenter + ObjRealXDiff
                l_GrpObj.yCenter = l_GrpObj.yCenter + ObjRealYDiff
                For l_IdxObj = 1 To l_GrpObj.GroupObjectsCount
                    l_Vobj = l_GrpObj.GetGroupedObjectByIdx(l_IdxObj)
                    MoveObjectCenterByXY(l_Vobj, ObjRealXDiff, ObjRealYDiff, False)
                Next
            Next
            If RefreshView Then _
                RefresfALLViewRect(True, True, True)
        End If

        ' When RefreshView is False nothing is repainted here, leaving the caller to refresh after
        ' a batch of moves.
        If RefreshView Then PicImgV.Refresh()
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Objects", l_ActionCommand, False)
        End If

    End Sub

#End Region 'Move Objects by XY
#Region "Stretch Line objects by X1Y1_X2Y2"
    ''' <summary>
    ''' Moves each end of a line separately by its own offset, which stretches, shrinks or turns the
    ''' line, then re-renders the object's inner buffers before repainting the old and new areas.
    ''' </summary>
    Public Sub ChangeLine_X1Y1_X2Y2_By(ByRef l_Vobj As Cls2010VectorialObject, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, Optional ByVal RefreshView As Boolean = True)
        Dim ObjScreenBoundingRectBeforeUpdate As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.Xl1 = l_Vobj.Xl1 + dX1
        l_Vobj.Yl1 = l_Vobj.Yl1 + dY1
        l_Vobj.Xl2 = l_Vobj.Xl2 + dX2
        l_Vobj.Yl2 = l_Vobj.Yl2 + dY2

        l_Vobj.RenderObjectToInnerBuffers(, True, Nothing, False)
        If RefreshView Then
            Dim ObjScreenBoundingRectAfterUpdate As Rectangle = l_Vobj.Get_bmScreenRect
            Dim TotalRectRefresh As Rectangle = GetTotalRect(ObjScreenBoundingRectBeforeUpdate, ObjScreenBoundingRectAfterUpdate, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRectRefresh), False)
        End If
    End Sub
    ''' <summary>
    ''' Draws a semi-transparent preview of the stretched line during mouse movement without
    ''' changing the object: the endpoints are changed only long enough to render and report the
    ''' preview, then put back.
    ''' </summary>
    Public Sub ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(ByRef l_Vobj As Cls2010VectorialObject, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double)
        Dim old_X1 As Double, old_X2 As Double
        Dim old_Y1 As Double, old_Y2 As Double
        Dim l_PreviewViewAdapter As New ClsViewAdapter

        ' A cloned adapter does the coordinate work so the live ViewAdapter stays untouched.
        ViewAdapter.ClonViewAdapterTo(l_PreviewViewAdapter)
        Dim l_OldPreviewImage As Image = PicImgV.Image
        PicImgV.Image = Nothing
        ' Each preview starts from a fresh copy of the buffer image, so earlier previews do not
        ' pile up on screen.
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        ' The replaced image is disposed unless it is the buffer itself, which later previews
        ' still clone.
        If l_OldPreviewImage IsNot Nothing AndAlso l_OldPreviewImage IsNot PicImgV_Image_Buffer Then l_OldPreviewImage.Dispose()

        old_X1 = l_Vobj.Xl1
        old_Y1 = l_Vobj.Yl1
        old_X2 = l_Vobj.Xl2
        old_Y2 = l_Vobj.Yl2
        l_Vobj.Xl1 = l_Vobj.Xl1 + dX1
        l_Vobj.Yl1 = l_Vobj.Yl1 + dY1
        l_Vobj.Xl2 = l_Vobj.Xl2 + dX2
        l_Vobj.Yl2 = l_Vobj.Yl2 + dY2


        ' Assigning the object's real bounds makes the cloned adapter compute the matching view
        ' values.
        l_PreviewViewAdapter.RealX = l_Vobj.xCenter
        l_PreviewViewAdapter.RealY = l_Vobj.yCenter
        l_PreviewViewAdapter.RealWidth = l_Vobj.Width
        l_PreviewViewAdapter.RealHeight = l_Vobj.Height

        ' The preview position is made relative to the current view origin, since the picture box
        ' shows the view from that origin.
        l_PreviewViewAdapter.ViewX = l_PreviewViewAdapter.ViewX - ViewAdapter.ViewX
        l_PreviewViewAdapter.ViewY = l_PreviewViewAdapter.ViewY - ViewAdapter.ViewY

        l_Vobj.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, l_PreviewViewAdapter.ViewX, l_PreviewViewAdapter.ViewY, l_PreviewViewAdapter.Zoom, 200, Nothing, Nothing, False)


        'display size data while changing X1Y1 or X2Y2
        RefreshActiveObjectText(l_Vobj, "Selected Object(s)", False, Nothing, Nothing, Nothing)

        ' Restoring the saved endpoints leaves the model exactly as before; only the picture shows
        ' the change.
        l_Vobj.Xl1 = old_X1
        l_Vobj.Yl1 = old_Y1
        l_Vobj.Xl2 = old_X2
        l_Vobj.Yl2 = old_Y2

        PicImgV.Refresh()
    End Sub

#End Region 'Stretch Line objects by X1Y1_X2Y2
#Region "Rotate Objects to Angle Degree"
    ''' <summary>
    ''' Sets one object's absolute angle; when the angle is already equal it returns at once, so no
    ''' render or repaint happens.
    ''' </summary>
    Public Sub RotateObjectToAngle(ByRef l_Vobj As Cls2010VectorialObject, ByVal NewObjAngale As Double, Optional ByVal RefreshView As Boolean = True, Optional ByVal AutoRenderObjectToInnerBuffers As Boolean = True)
        If l_Vobj.Angle = NewObjAngale Then Exit Sub
        Dim ObjScreenBoundingRectBeforeUpdate As Rectangle = l_Vobj.Get_bmScreenRect
        l_Vobj.Angle = NewObjAngale
        ' Callers can skip re-rendering the object's inner buffers when a later step renders it
        ' anyway.
        If AutoRenderObjectToInnerBuffers Then
            l_Vobj.RenderObjectToInnerBuffers(, True, Nothing, False)
        End If
        If RefreshView Then
            Dim ObjScreenBoundingRectAfterUpdate As Rectangle = l_Vobj.Get_bmScreenRect
            Dim TotalRectRefresh As Rectangle = GetTotalRect(ObjScreenBoundingRectBeforeUpdate, ObjScreenBoundingRectAfterUpdate, AdditionalFrameBorderToRefresh)

            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRectRefresh), False)
        End If

    End Sub

    ''' <summary>
    ''' Sets the same absolute angle on every selected item, or on the active object when nothing is
    ''' selected; loose objects turn in place, while members of selected groups also have their
    ''' centers rotated about the group center.
    ''' </summary>
    Public Sub RotateObjectToAngle(ByVal NewObjAngale As Double)
        Dim l_Vobj As Cls2010VectorialObject
        Dim l_GroupID As Long
        Dim t_IdxText, t_GrpIDText As String
        Dim l_GrpObj As ClsGroupVObj
        Dim t_Strings() As String
        Dim l_Idx As Long, l_IdxObj As Long
        Dim l_Xc As Double, l_Yc As Double
        Dim l_Xi As Double, l_Yi As Double
        Dim l_X As Double, l_Y As Double

        l_Idx = 0
        t_IdxText = ""
        If ObjectSelected Then
            Do While GetNextSelectedObject(l_Idx, l_Vobj)
                l_GroupID = l_Vobj.RelatedGroupClassID
                If l_GroupID = 0 Then
                    GoTo RotateObj
                Else
                    l_GrpObj = PPPImgActiveFrame.GetGroupRef(l_GroupID)
                    If l_GrpObj.Selected Then
                    Else
                        GoTo RotateObj
                    End If
                End If
                t_GrpIDText = l_GroupID & "~"
                l_GroupID = InStr("~" & t_IdxText, "~" & t_GrpIDText)
                If l_GroupID = 0 Then
                    t_IdxText = t_IdxText & t_GrpIDText
                End If
                GoTo NextObj
RotateObj:
                RotateObjectToAngle(l_Vobj, NewObjAngale, False, True)
NextObj:
            Loop
            If t_IdxText = "" Then
                RefresfALLViewRect(False, True, False)
            End If
        Else
            RotateObjectToAngle(PPPImgActiveFrame_ActiveObject, NewObjAngale, True)
        End If


        If t_IdxText = "" Then
        Else
            'Update objects contained in GROUPs
            t_Strings = Split(t_IdxText, "~")
            For l_Idx = 0 To UBound(t_Strings) - 1
                l_GrpObj = PPPImgActiveFrame.GetGroupRef(t_Strings(l_Idx))
                ' The group object takes the new angle first, and its center becomes the pivot for
                ' its members.
                l_GrpObj.Angle = NewObjAngale

                l_Xc = l_GrpObj.xCenter
                l_Yc = l_GrpObj.yCenter

                For l_IdxObj = 1 To l_GrpObj.GroupObjectsCount
                    l_Vobj = l_GrpObj.GetGroupedObjectByIdx(l_IdxObj)

                    ' The member's center is read before its own rotation, then rotated about the
                    ' group center by the new angle and written back as the member's new center.
                    l_Xi = l_Vobj.xCenter
                    l_Yi = l_Vobj.yCenter

                    RotateObjectToAngle(l_Vobj, NewObjAngale, False, True)

                    RotateSinglePointDBL(l_Xc, l_Yc, l_Xi, l_Yi, NewObjAngale, l_X, l_Y, 0, False)

                    l_Vobj.xCenter = l_X
                    l_Vobj.yCenter = l_Y

                Next

            Next
            RefresfALLViewRect(False, True, False)
        End If

        PicImgV.Refresh()

    End Sub

    ''' <summary>
    ''' Builds a relative rotate command and runs it; the automatic mode is first turned into a
    ''' concrete one from the current selection.
    ''' </summary>
    Public Sub RotateByAngle(ByVal ObjAngaleDiff As Double, ByVal ExecAction As ExecuteActionMode, Optional ByVal AddSelectActionToHistory As Boolean = True)
        If ExecAction = ExecuteActionMode.DefAutoExecute Then ExecAction = GetDefFunExecMode()

        ' The angle is floored to a multiple of 0.5 degrees: 12.7 gives 25.4 steps, Int makes 25,
        ' so 12.5; -0.2 gives -0.4 steps, Int makes -1, so -0.5.
        ObjAngaleDiff = Int((ObjAngaleDiff / 0.5)) * 0.5

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Rotate", "Rotate", GeneralActionTypes.Rotate, ExecAction, ObjAngaleDiff)
        RotateByAngle(l_ActionCommand, AddSelectActionToHistory)

        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Rotates by the command's angle in one of three modes, each recording the affected objects
    ''' before the change and the command after it when history is on.
    ''' </summary>
    Public Sub RotateByAngle(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim ObjAngaleDiff As Double
        Dim ExecAction As ExecuteActionMode
        Dim dX As Double, dY As Double
        Dim ObjRealWidth As Double, ObjRealHeight As Double
        ExecAction = l_ActionCommand.ExecuteMode
        ObjAngaleDiff = l_ActionCommand.ActionExtraDBLParm1

        Select Case ExecAction
            Case ExecuteActionMode.SelectedLayres
' The SelectedArea case jumps to this label when no area is selected, so it falls back to rotating
' the selected objects.
SelectedLayresMode:
                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                End If

                If PPPSelectedObjectsClc.Count > 0 Then
                    Dim x As Double, y As Double
                    Dim oRect As Rectangle = GetSelectedObjectsBoundRect()
                    ' The pivot is the middle of the selection's bounding rectangle: Left 10, Top
                    ' 20, Width 100, Height 50 give (60,45).
                    x = oRect.Left + oRect.Width / 2
                    y = oRect.Top + oRect.Height / 2
                    RotatedSelectedObjectsAroundCustomAxis(ObjAngaleDiff, x, y, True, False)
                Else
                    RotateObjectByAngle(ObjAngaleDiff, False)

                End If
                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
                End If
            Case ExecuteActionMode.AllLayers
                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                End If
                Dim sourceRect As Rectangle = GetSelectedObjectsBoundRect()
                ' Rotating the whole image turns every object about the frame center.
                dX = ActiveFrameWidthPx / 2
                dY = ActiveFrameHeightPx / 2

                RotatedAllObjectsAroundCustomAxis(ObjAngaleDiff, dX, dY, False, False)

                ' The board grows to the block that encloses the rotated frame, and the offset is
                ' half the growth on each axis, keeping the content centered: a 100 x 50 frame
                ' reported as 120 x 80 gets offsets 10 and 15.
                GetOuterBlockRectWH(ActiveFrameWidthPx, ActiveFrameHeightPx, ObjAngaleDiff, ObjRealWidth, ObjRealHeight)

                PPPImgActiveFrame.AdjustBoardSize(ObjRealWidth, ObjRealHeight, (ObjRealWidth - ActiveFrameWidthPx) / 2, (ObjRealHeight - ActiveFrameHeightPx) / 2)

                ' After the board size changes the control is refitted and all texts rewritten,
                ' since the frame's dimensions differ.
                FitAndRefreshCtl(-1, -1, True)
                RefreshAllTexts()
                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
                End If
            Case ExecuteActionMode.SelectedArea
                If Not SelectedArea Then
                    GoTo SelectedLayresMode
                End If
                ' The selected area's content is floated first, and only when that succeeds is it
                ' rotated; on failure nothing is rotated and no history is written.
                If FloatSelectedAreaContect(AddSelectActionToHistory, True) Then
                    If AddSelectActionToHistory Then
                        AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                    End If
                    RotateObjectByAngle(ObjAngaleDiff, False)
                    If AddSelectActionToHistory Then
                        AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Picks the default scope by priority: a selected area first, then selected objects, and the
    ''' whole image only when neither exists.
    ''' </summary>
    Public Function GetDefFunExecMode() As ExecuteActionMode
        If SelectedArea Then
            GetDefFunExecMode = ExecuteActionMode.SelectedArea
        ElseIf SelectedObjectsCount > 0 Then
            GetDefFunExecMode = ExecuteActionMode.SelectedLayres
        Else
            GetDefFunExecMode = ExecuteActionMode.AllLayers
        End If
    End Function
#End Region 'Rotate Objects to Angle Degree
End Class
