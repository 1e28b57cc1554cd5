' Paints the move/resize/rotate overlay for one vector object onto the PicImgV bitmap, and stores
' every handle position it draws on the object's VObjVisualInterface. First it builds a view
' rectangle for the object and, if the object is angled, rotates the Graphics about that
' rectangle's centre, so all later drawing shares the object's rotation. Next it picks the style
' the object is being edited through and decides which extra overlay to show: style, clip or none.
' It then computes a 3x3 grid of handles plus several derived points, such as the rotate knob, the
' outline-width knob, the menu button and the style box. The handles are drawn only when the
' object is neither grouped nor locked, and the extra overlay is drawn last. PicImgV.Image must
' hold an image, because every stroke goes into it through one Graphics that is disposed at the
' end.
Imports System.Drawing.Drawing2D
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' l_Vobj is ByRef and is modified: all computed handle coordinates are written into
    ''' l_Vobj.VObjVisualInterface, so they outlive this call. DrawObjectSpecificInterface turns on
    ''' the extras that depend on object type: the line-thickness bar, the outline-width knob and
    ''' the curve control points. ActiveObjColorSet = False switches to the non-active palette. A
    ''' Nothing object returns before any Graphics is created, so nothing needs disposing on that
    ''' path.
    ''' </summary>
    Private Sub Draw_VObj_MoveResizeRotateInterface(ByRef l_Vobj As Cls2010VectorialObject, Optional DrawObjectSpecificInterface As Boolean = True, Optional ActiveObjColorSet As Boolean = True)
        If l_Vobj Is Nothing Then Exit Sub
        Dim l_PosStyler As Cls2010Styles

        ' Per-object view rectangle. It starts from the control's ViewAdapter and is then given
        ' the object's real position and size, so its View* values become the object's on-screen
        ' rectangle.
        Dim l_ViewAdapter_MoveResizeRotateInterface As New ClsViewAdapter
        ' Holds the negated security border. Despite the name, it is added to all four clip sides,
        ' not just the left one.
        Dim LeftClipSecurityOffset As Integer
        Dim l_ObjectInterfaceColorSet As ClsInterfaceColorSet
        Dim StyleBoxWi, StyleBoxHe, RotateBranchLine_AdditionalSize As Integer
        Dim MGraph As Graphics
        Dim l_TransformMode As StyleTransformMode
        ' Signed pixel distances that move the handle grid inward (positive) or outward (negative)
        ' from the plain view rectangle. They default to 0.
        Dim TopClipSecuthiryOffset, BottomClipSecuthiryOffset, LeftClipSecuthiryOffset, RightClipSecuthiryOffset As Integer
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter_MoveResizeRotateInterface)
        l_ViewAdapter_MoveResizeRotateInterface.RealX = l_Vobj.x1
        l_ViewAdapter_MoveResizeRotateInterface.RealY = l_Vobj.y1
        l_ViewAdapter_MoveResizeRotateInterface.RealWidth = l_Vobj.Width
        l_ViewAdapter_MoveResizeRotateInterface.RealHeight = l_Vobj.Height
        ' Subtracting the control's own ViewX/ViewY makes the coordinates relative to the visible
        ' area that PicImgV shows, and not to the whole document view.
        l_ViewAdapter_MoveResizeRotateInterface.ViewX -= ViewAdapter.ViewX
        l_ViewAdapter_MoveResizeRotateInterface.ViewY -= ViewAdapter.ViewY

        ' Every drawing call below goes into this single Graphics on the displayed bitmap. It is
        ' disposed on the last line.
        MGraph = System.Drawing.Graphics.FromImage(PicImgV.Image)
        MGraph.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' With MatrixOrder.Append the three transforms apply in the order written: move the
        ' object's centre to the origin, rotate by -Angle, then move it back. Example: ViewX=100,
        ' ViewWidth=50, ViewY=20, ViewHeight=40 gives a pivot of (125, 40). Every handle computed
        ' later is in unrotated coordinates and is rotated only when drawn.
        If l_Vobj.Angle <> 0 Then
            MGraph.TranslateTransform(-(l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2), -(l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight / 2), MatrixOrder.Append)
            MGraph.RotateTransform(-l_Vobj.Angle, Drawing2D.MatrixOrder.Append)
            MGraph.TranslateTransform((l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2), (l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight / 2), MatrixOrder.Append)
        End If

        ' The recommended transform mode selects which of the object's three styles the style
        ' overlay edits. l_PosStyler is read later only when the style overlay is active.
        l_TransformMode = RecomendedObjectTransformStyleMode(l_Vobj)
        Select Case l_TransformMode
            Case StyleTransformMode.Transform_FillStyle
                l_PosStyler = l_Vobj.FillStyle
            Case StyleTransformMode.Transform_ShapeOutlineStyle
                l_PosStyler = l_Vobj.ShapeOutlineStyle
            Case StyleTransformMode.Transform_AlphaMaskStyle
                l_PosStyler = l_Vobj.AlphaMaskStyle
        End Select

        ' Reset the outline-width knob to the -1 "hidden" sentinel and clear the extra overlay
        ' before recomputing. Stale values from an earlier call would otherwise leak into drawing.
        l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = -1
        l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = -1
        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface
        ' Only these object types can get an extra overlay. Any other type keeps NoExtraInterface
        ' whatever tool mode is active.
        If (l_Vobj.ObjectType = SelectionObjectType.type_Line Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Or l_Vobj.ObjectType = SelectionObjectType.type_Shape Or l_Vobj.ObjectType = SelectionObjectType.type_TextOverPath Or l_Vobj.ObjectType = SelectionObjectType.type_RegularText Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap) Then
            ' l_ToolMoveRotateResizeTool_ExtraInterface is the control-wide tool mode. It is
            ' copied onto the object only when it applies to that object.
            Select Case l_ToolMoveRotateResizeTool_ExtraInterface
                Case ExtraVObjectInterfaceType.EditStyleInterface
                    ' Transparent and solid-colour styles have no position or shape to edit, so
                    ' the style overlay stays off for them and the object shows only the normal
                    ' handles.
                    If l_PosStyler.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent Or l_PosStyler.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor Then
                    Else
                        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = l_ToolMoveRotateResizeTool_ExtraInterface
                    End If
                Case ExtraVObjectInterfaceType.EditClipInteface
                    l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditClipInteface
                ' The perspective mode sets nothing here, so the object keeps NoExtraInterface.
                Case ExtraVObjectInterfaceType.EditPrespectiveInteface
            End Select
        End If

        ' RotateLineSeparationFromQuad is the 6-pixel distance by which the hidden corner rotate
        ' points sit outside the handle corners.
        Dim RotateLineSeparationFromQuad, MoveObjSeparationFromQuad As Integer
        RotateLineSeparationFromQuad = 6
        TopClipSecuthiryOffset = 0
        BottomClipSecuthiryOffset = 0
        LeftClipSecuthiryOffset = 0
        RightClipSecuthiryOffset = 0
        ' Clip editing places the handles on the clipped edges. A curve with no clip overlay gets
        ' its handles pushed outward instead, so they do not sit on the curve itself.
        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditClipInteface
                ' Each clip offset is (clip amount - security border + ExtraMargins) scaled by
                ' Zoom/100 and rounded. Example: Cliping_BorderTopABS=20,
                ' TotalSurfaceSecurityBorder=4, ExtraMargins=2, Zoom=200 gives (20-4+2)*2=36, so
                ' the top offset is 36-1=35. The -1/+1 terms nudge the top, bottom and right edges
                ' by one pixel.
                LeftClipSecurityOffset = -l_Vobj.TotalSurfaceSecurityBorder
                TopClipSecuthiryOffset = Math.Round((l_Vobj.BorderClipings.Cliping_BorderTopABS + LeftClipSecurityOffset + l_Vobj.ExtraMargins) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) - 1
                BottomClipSecuthiryOffset = Math.Round((l_Vobj.BorderClipings.Cliping_BorderBottomABS + LeftClipSecurityOffset + l_Vobj.ExtraMargins) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) + 1
                LeftClipSecuthiryOffset = Math.Round((l_Vobj.BorderClipings.Cliping_BorderLeftABS + LeftClipSecurityOffset + l_Vobj.ExtraMargins) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100)
                RightClipSecuthiryOffset = Math.Round((l_Vobj.BorderClipings.Cliping_BorderRightABS + LeftClipSecurityOffset + l_Vobj.ExtraMargins) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) + 1
            Case Else
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    ' A fixed -10 at 100% zoom gives top -11, bottom -9, left -10 and right -9.
                    ' Because right and bottom are subtracted from the far edges, the whole grid
                    ' grows outward by about 10 px on every side, scaled with zoom.
                    Dim TestSize As Integer = -10
                    TopClipSecuthiryOffset = Math.Round((0 + TestSize) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) - 1
                    BottomClipSecuthiryOffset = Math.Round((0 + TestSize) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) + 1
                    LeftClipSecuthiryOffset = Math.Round((0 + TestSize) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100)
                    RightClipSecuthiryOffset = Math.Round((0 + TestSize) * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100) + 1
                End If
        End Select

        Dim X1Offset, Y1offset As Integer
        X1Offset = 0
        Y1offset = 0
        ' The crop frame's handles are pushed 3 px outward on each side. The surround rectangle
        ' drawn later adds the 3 px back, so that rectangle lies on the true edge. Both
        ' assignments belong to the single-line If.
        If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then X1Offset = 3 : Y1offset = 3
        ' InterfaceSquarePointsX/Y(i, j) is a 3x3 handle grid: i = 1, 2, 3 is the left, centre and
        ' right column, and j = 1, 2, 3 is the top, middle and bottom row. The top row is shifted
        ' up one more pixel through the trailing -1.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + LeftClipSecuthiryOffset - X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + TopClipSecuthiryOffset - Y1offset - 1
        ' For a line shown without a clip overlay, the top-centre handle becomes a line-thickness
        ' grip. It sits InterfaceLineThicknessLineSize above the box, or below it when Height is
        ' negative so that it stays outside a flipped box.
        If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2
            If l_Vobj.Height >= 0 Then
                l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewY - InterfaceLineThicknessLineSize
            Else
                l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + InterfaceLineThicknessLineSize
            End If
        Else
            ' The top-centre handle of every other case follows the same top edge as the corners.
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + TopClipSecuthiryOffset - Y1offset - 1
        End If
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth - RightClipSecuthiryOffset + X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 1) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + TopClipSecuthiryOffset - Y1offset - 1

        ' Middle-row handles sit at the vertical centre. Only the left and right columns take the
        ' clip offsets. The centre handle (2,2) is always the exact centre of the view rectangle.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + LeftClipSecuthiryOffset - X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth - RightClipSecuthiryOffset + X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight / 2
        ' Outlined shapes and curves get an outline-width knob on the right-middle handle. In the
        ' condition, And binds tighter than Or, so curves qualify whatever their ShapeDrawStyle
        ' is.
        If DrawObjectSpecificInterface = True And (l_Vobj.ObjectType = SelectionObjectType.type_Shape And (l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Or l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve) Then
            ' The knob is moved from the right-middle handle toward the inside of the box. That is
            ' leftward for positive Width and rightward for a mirrored box. For a shape the
            ' distance is the outline width at current zoom: ShapeOutlineW=5 at Zoom=200 puts it
            ' 10 px inside. A curve uses a fixed half of InterfaceRotateLineSize.
            If l_Vobj.Width > 0 Then
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - (l_Vobj.ShapeOutlineW * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100)
                Else
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - (InterfaceRotateLineSize / 2)
                End If
            Else
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + (l_Vobj.ShapeOutlineW * l_ViewAdapter_MoveResizeRotateInterface.Zoom / 100)
                Else
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + (InterfaceRotateLineSize / 2)
                End If
            End If
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2)
        Else
            ' -1 in both coordinates marks the knob as absent. Both drawing steps check for this
            ' sentinel before drawing it.
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = -1
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = -1
        End If

        ' The bottom row uses BottomClipSecuthiryOffset and adds Y1offset, so a crop frame's
        ' bottom handles are pushed down by the same 3 px its top handles were pushed up.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + LeftClipSecuthiryOffset - X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight - BottomClipSecuthiryOffset + Y1offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight - BottomClipSecuthiryOffset + Y1offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewX + l_ViewAdapter_MoveResizeRotateInterface.ViewWidth - RightClipSecuthiryOffset + X1Offset
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) = l_ViewAdapter_MoveResizeRotateInterface.ViewY + l_ViewAdapter_MoveResizeRotateInterface.ViewHeight - BottomClipSecuthiryOffset + Y1offset

        ' The rotate knob sits InterfaceRotateLineSize beyond the right-middle handle, on the left
        ' for a mirrored box. It keeps that handle's Y.
        If l_Vobj.Width >= 0 Then
            l_Vobj.VObjVisualInterface.InterfaceRotatePointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + InterfaceRotateLineSize
        Else
            l_Vobj.VObjVisualInterface.InterfaceRotatePointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - InterfaceRotateLineSize
        End If
        l_Vobj.VObjVisualInterface.InterfaceRotatePointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2)


        ' Four corner points, each moved 6 px outward along the object's width and height
        ' directions. They are stored for later use and never drawn here, as their name says.
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - (RotateLineSeparationFromQuad * l_Vobj.WidthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - (RotateLineSeparationFromQuad * l_Vobj.HeighthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 1) + (RotateLineSeparationFromQuad * l_Vobj.WidthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 1) - (RotateLineSeparationFromQuad * l_Vobj.HeighthDir)

        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 3) - (RotateLineSeparationFromQuad * l_Vobj.WidthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 3) + (RotateLineSeparationFromQuad * l_Vobj.HeighthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) + (RotateLineSeparationFromQuad * l_Vobj.WidthDir)
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) + (RotateLineSeparationFromQuad * l_Vobj.HeighthDir)

        ' The context-menu button anchor is 16 px outward from the top-left handle in both axes,
        ' mirrored on each axis when Width or Height is negative.
        If l_Vobj.Width >= 0 Then
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - 16
        Else
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) + 16
        End If

        If l_Vobj.Height >= 0 Then
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - 16
        Else
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) + 16
        End If

        ' The style box is 40x40. Normally its centre is offset from the object centre by X = +20
        ' + 20 = +40 and Y = -20 + (20 - 15) = -15. For an object locked against move, rotate and
        ' resize, the terms become -20 and +20, so the offsets cancel and the box centres exactly
        ' on the object centre.
        StyleBoxWi = 40 : StyleBoxHe = 40
        RotateBranchLine_AdditionalSize = StyleBoxWi / 2
        MoveObjSeparationFromQuad = StyleBoxHe / 2 - 15
        If l_Vobj.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
            RotateBranchLine_AdditionalSize *= -1
            MoveObjSeparationFromQuad += 15
        End If
        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface
                ' The style box gets its own 3x3 grid, built around its centre (2,2) with
                ' half-extents of 20 px. Example: a centre at (200, 100) puts (1,1) at (180, 80)
                ' and (3,3) at (220, 120).
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2) + (StyleBoxWi / 2) + RotateBranchLine_AdditionalSize
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2) - (StyleBoxHe / 2) + MoveObjSeparationFromQuad
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - (StyleBoxHe / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - (StyleBoxHe / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - (StyleBoxHe / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + (StyleBoxHe / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + (StyleBoxHe / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + (StyleBoxHe / 2)

                ' The style rotate point is the style box's right-middle point.
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (StyleBoxWi / 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                ' Shaped gradients (circular, radial, rectangular, shape) get a centre knob
                ' halfway between the style box's top-left and centre points. A centre at (200,
                ' 100) puts it at (190, 90), the centre of the box's top-left quadrant.
                If l_PosStyler.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient Then
                    If l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX = (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)) / 2
                        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY = (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)) / 2
                    End If
                End If
        End Select

        ' Start from the default palette, then apply the non-active palette and the crop-frame
        ' palette. The crop palette is applied last, so a crop frame shows its own colours even
        ' when it is not active.
        l_ObjectInterfaceColorSet = New ClsInterfaceColorSet
        If (ActiveObjColorSet = False) Then l_ObjectInterfaceColorSet.SetNoneActiveObjColorSet()
        If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then l_ObjectInterfaceColorSet.SetCropFrameColorSet()

        Dim i, j As Integer
        ' The full handle set is drawn only for an object that is in no group (RelatedGroupClassID
        ' = 0) and is not locked against move, rotate and resize. Otherwise the Else branch at
        ' most marks the centre for the style overlay.
        If l_Vobj.RelatedGroupClassID = 0 And l_Vobj.ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then

            ' The rotate arm is drawn twice from the right-middle handle to the rotate knob: a
            ' solid line in colour 1, then a dash in colour 2 over it, so it shows against both
            ' light and dark content.
            MGraph.DrawLine(New Pen(l_ObjectInterfaceColorSet.RotateLine_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), l_Vobj.VObjVisualInterface.InterfaceRotatePointX, l_Vobj.VObjVisualInterface.InterfaceRotatePointY)
            Dim l_InterfaceDashPen As Pen
            l_InterfaceDashPen = New Pen(l_ObjectInterfaceColorSet.RotateLine_Interface_Color2)
            l_InterfaceDashPen.DashStyle = DashStyle.Dash
            MGraph.DrawLine(l_InterfaceDashPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), l_Vobj.VObjVisualInterface.InterfaceRotatePointX, l_Vobj.VObjVisualInterface.InterfaceRotatePointY)

            ' The arm to the outline-width knob is drawn the same two-tone way, skipped while the
            ' knob holds the -1 sentinel.
            If l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX <> -1 And l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY <> -1 Then
                MGraph.DrawLine(New Pen(l_ObjectInterfaceColorSet.RotateLine_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX, l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY)
                MGraph.DrawLine(l_InterfaceDashPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX, l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY)
            End If

            ' A dashed connector runs back from the thickness grip by
            ' InterfaceLineThicknessLineSize, toward the box edge it was moved away from.
            If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
                If l_Vobj.Height >= 0 Then
                    MGraph.DrawLine(l_InterfaceDashPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) + InterfaceLineThicknessLineSize)
                Else
                    MGraph.DrawLine(l_InterfaceDashPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - InterfaceLineThicknessLineSize)
                End If
            End If

            Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
                ' In clip-edit mode no move or resize handles are drawn here. The clip frame and
                ' its edge bars are drawn after this block.
                Case ExtraVObjectInterfaceType.EditClipInteface
                Case Else
                    ' A line shows only a horizontal thickness bar (3 sizes wide, 1 tall) and
                    ' three round handles on the middle row, instead of the full 3x3 grid.
                    If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
                        MGraph.FillRectangle(New SolidBrush(l_ObjectInterfaceColorSet.LineThicknessPoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) - CInt(1.5 * InterfaceSqrSize), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - CInt(0.5 * InterfaceSqrSize), InterfaceSqrSize * 3, InterfaceSqrSize * 1)
                        MGraph.DrawRectangle(New Pen(l_ObjectInterfaceColorSet.LineThicknessPoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) - CInt(1.5 * InterfaceSqrSize), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - CInt(0.5 * InterfaceSqrSize), InterfaceSqrSize * 3, InterfaceSqrSize * 1)

                        For i = 1 To 3
                            MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, 2) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, 2) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                            MGraph.DrawEllipse(New Pen(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, 2) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, 2) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                        Next
                    Else
                        ' The surround rectangle is drawn only when the control-wide switch is on
                        ' or the object is the crop frame.
                        If Switch_DrawSelectedVObjSouroundRect = True Or l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
                            Dim l_SouroundRectPen, l_SouroundRectPenBack As Pen
                            l_SouroundRectPen = New Pen(l_ObjectInterfaceColorSet.ObjSourndRect_Interface_Color1)
                            l_SouroundRectPenBack = New Pen(l_ObjectInterfaceColorSet.ObjSourndRect_Interface_Color2)
                            Dim l_DirX, l_DirY, l_RectX, l_RectY, l_RectWidth, l_RectHeight As Integer
                            l_DirX = 1 : l_DirY = 1
                            ' The -1 and +1 cancel, so this is the top-left handle plus the crop
                            ' outset. The width works out as X(3,3) - X(1,1) - 2*X1Offset.
                            ' Example: ViewX=100 with width 200 on a crop frame puts X(1,1)=97 and
                            ' X(3,3)=303, which gives x=100 and width=200, the true edge.
                            l_RectX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - 1 + X1Offset + 1
                            l_RectY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - 1 + Y1offset + 1
                            l_RectWidth = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) + 1 - 2 * X1Offset - 1
                            l_RectHeight = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) + 1 - 2 * Y1offset - 1
                            ' When an axis is mirrored (WidthDir or HeighthDir = -1), the start
                            ' moves to the far edge and the extent is multiplied by -1 below. The
                            ' rectangle then covers the same span, measured backward.
                            If l_Vobj.WidthDir = -1 Then
                                l_DirX = -1
                                l_RectX += l_RectWidth
                            Else
                                l_DirX = 1
                            End If
                            If l_Vobj.HeighthDir = -1 Then
                                l_DirY = -1
                                l_RectY += l_RectHeight
                            Else
                                l_DirY = 1
                            End If
                            ' The crop frame is drawn as four 2-px crop-mark lines along its
                            ' edges, each extending 12 px beyond the frame at both ends, in place
                            ' of a rectangle.
                            If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
                                l_SouroundRectPen.Width = 2
                                Dim l_CropMarkSize, l_CropX, l_CropY, l_CropWidth, l_CropHeight As Integer
                                l_CropMarkSize = 12
                                l_CropX = l_RectX - l_CropMarkSize
                                l_CropY = l_RectY - l_CropMarkSize
                                l_CropWidth = l_RectWidth * l_DirX + 2 * l_CropMarkSize
                                l_CropHeight = l_RectHeight * l_DirY + 2 * l_CropMarkSize
                                MGraph.DrawLine(l_SouroundRectPen, l_CropX, l_RectY, l_CropX + l_CropWidth, l_RectY)
                                MGraph.DrawLine(l_SouroundRectPen, l_CropX, l_RectY + l_RectHeight * l_DirY, l_CropX + l_CropWidth, l_RectY + l_RectHeight * l_DirY)
                                MGraph.DrawLine(l_SouroundRectPen, l_RectX, l_CropY, l_RectX, l_CropY + l_CropHeight)
                                MGraph.DrawLine(l_SouroundRectPen, l_RectX + l_RectWidth * l_DirX, l_CropY, l_RectX + l_RectWidth * l_DirX, l_CropY + l_CropHeight)
                            Else
                                ' Other objects get a dashed rectangle over a solid one in the
                                ' second colour, for two-tone contrast.
                                l_SouroundRectPen.DashStyle = DashStyle.Dash
                                MGraph.DrawRectangle(l_SouroundRectPenBack, l_RectX, l_RectY, l_RectWidth * l_DirX, l_RectHeight * l_DirY)
                                MGraph.DrawRectangle(l_SouroundRectPen, l_RectX, l_RectY, l_RectWidth * l_DirX, l_RectHeight * l_DirY)
                            End If
                        End If
                        ' All nine grid handles are drawn as squares 2*InterfaceSqrSize wide,
                        ' centred on each point, including the centre handle. The brush and pen
                        ' are shared and released by Using.
                        Using l_PointBrush As New SolidBrush(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color1), l_PointPen As New Pen(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color2)
                        For j = 1 To 3
                            For i = 1 To 3
                                MGraph.FillRectangle(l_PointBrush, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                MGraph.DrawRectangle(l_PointPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                            Next
                        Next
                        End Using
                    End If

                    ' The outline-width knob is drawn as a vertical bar 1 size wide and 3 tall,
                    ' unless it holds the -1 sentinel.
                    If l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX <> -1 And l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY <> -1 Then
                        MGraph.FillRectangle(New SolidBrush(l_ObjectInterfaceColorSet.LineThicknessPoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX - CInt(0.5 * InterfaceSqrSize), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY - CInt(1.5 * InterfaceSqrSize), InterfaceSqrSize * 1, InterfaceSqrSize * 3)
                        MGraph.DrawRectangle(New Pen(l_ObjectInterfaceColorSet.LineThicknessPoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX - CInt(0.5 * InterfaceSqrSize), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY - CInt(1.5 * InterfaceSqrSize), InterfaceSqrSize * 1, InterfaceSqrSize * 3)
                    End If

                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve And DrawObjectSpecificInterface = True Then
                        ' CurvePointFRealValues are offsets from the object's x1/y1. Each one is
                        ' added to x1/y1, converted to view coordinates the same way as the object
                        ' rectangle, and stored in IntrefaceCurvePoints. If it returns Nothing, no
                        ' curve points are drawn and IntrefaceCurvePoints is left as it was.
                        Dim lctrlPoints() As PointF = l_Vobj.CurvePointFRealValues
                        If lctrlPoints Is Nothing Then
                        Else
                            l_Vobj.VObjVisualInterface.IntrefaceCurvePoints = Nothing
                            ' The stored array is rebuilt each call to exactly match the
                            ' control-point count, so its indexes line up with
                            ' CurvePointFRealValues.
                            ReDim l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(UBound(lctrlPoints))
                            Dim l_oViewFpoint As ClsViewAdapter
                            Dim l_CurvePointIndex As Integer
                            For l_CurvePointIndex = 0 To UBound(l_Vobj.VObjVisualInterface.IntrefaceCurvePoints)
                                ViewAdapter.ClonViewAdapterTo(l_oViewFpoint)
                                l_oViewFpoint.RealX = l_Vobj.x1 + lctrlPoints(l_CurvePointIndex).X
                                l_oViewFpoint.RealY = l_Vobj.y1 + lctrlPoints(l_CurvePointIndex).Y
                                l_oViewFpoint.ViewX -= ViewAdapter.ViewX
                                l_oViewFpoint.ViewY -= ViewAdapter.ViewY
                                l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).X = l_oViewFpoint.ViewX
                                l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).Y = l_oViewFpoint.ViewY

                                ' The point whose index equals ActiveCurvePointIndex gets a 3-px
                                ' outline, so the selected control point stands out.
                                If (l_CurvePointIndex = l_Vobj.ActiveCurvePointIndex) Then
                                    MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.CurveControlPoint_Interface_Color1), l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).Y - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                    MGraph.DrawEllipse(New Pen(l_ObjectInterfaceColorSet.CurveControlPoint_Interface_Color2, 3), l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).Y - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                Else
                                    MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.CurveControlPoint_Interface_Color1), l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).Y - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                    MGraph.DrawEllipse(New Pen(l_ObjectInterfaceColorSet.CurveControlPoint_Interface_Color2), l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(l_CurvePointIndex).Y - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                End If

                            Next l_CurvePointIndex
                        End If
                    End If
            End Select
            ' The rotate knob is drawn last in this branch, so it sits on top of the arm lines
            ' drawn before it.
            Using l_RotateBrush As New SolidBrush(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color1), l_RotatePen As New Pen(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color2)
            MGraph.FillEllipse(l_RotateBrush, l_Vobj.VObjVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
            MGraph.DrawEllipse(l_RotatePen, l_Vobj.VObjVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
            End Using


            ' The menu icon is scaled into a 16x16 box drawn 4 px up and left of its anchor, using
            ' bilinear filtering.
            If Switch_EnableVOBjContextMenu = True Then
                MGraph.InterpolationMode = InterpolationMode.Bilinear
                MGraph.DrawImage(InterfaceMenuBmp, l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX - 4, l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY - 4, 16, 16)
            End If

        Else
            ' A grouped or locked object shows no handles. Only when the style overlay is active
            ' does it get a round marker at its centre, where the style box's connector line ends.
            If l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface Then
                i = 2
                j = 2
                MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                MGraph.DrawEllipse(New Pen(l_ObjectInterfaceColorSet.MoveResizePoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)

            End If
        End If

        ' Reset interpolation after the menu icon may have set it to bilinear. It affects any
        ' later image drawing on this Graphics.
        MGraph.InterpolationMode = InterpolationMode.HighQualityBicubic
        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface

                ' The dashed outline covers only the style box's top-left quadrant: points (1,1),
                ' (2,1), (2,2) and (1,2).
                Dim PolyPoints(3) As Point
                PolyPoints(0).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) : PolyPoints(0).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1)
                PolyPoints(1).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 1) : PolyPoints(1).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 1)
                PolyPoints(2).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) : PolyPoints(2).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolyPoints(3).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2) : PolyPoints(3).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2)

                Dim l_ExtraInterfacePen As Pen
                l_ExtraInterfacePen = New Pen(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_LineColor1)
                l_ExtraInterfacePen.DashStyle = DashStyle.Dash
                MGraph.DrawPolygon(l_ExtraInterfacePen, PolyPoints)
                ' Dashed connectors run from the style box's left-middle point to the object
                ' centre and from the box centre to its rotate point.
                MGraph.DrawLine(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2))
                MGraph.DrawLine(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY)

                l_ExtraInterfacePen.DashStyle = DashStyle.Solid

                ' The style box centre is drawn as a diamond with a half-diagonal of
                ' InterfaceSqrSize+1.
                PolyPoints(0).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - (InterfaceSqrSize + 1) : PolyPoints(0).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolyPoints(1).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) : PolyPoints(1).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - (InterfaceSqrSize + 1)
                PolyPoints(2).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (InterfaceSqrSize + 1) : PolyPoints(2).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolyPoints(3).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) : PolyPoints(3).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + (InterfaceSqrSize + 1)

                MGraph.FillPolygon(New SolidBrush(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), PolyPoints)
                MGraph.DrawPolygon(New Pen(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color2), PolyPoints)

                l_ExtraInterfacePen.DashStyle = DashStyle.Solid
                ' Only three style handles are drawn as squares: (1,1), (2,1) and (1,2). The (2,2)
                ' centre is skipped because the diamond already marks it.
                For j = 1 To 2
                    For i = 1 To 2
                        If i = 2 And j = 2 Then Continue For

                        MGraph.FillRectangle(New SolidBrush(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(i, j) - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(i, j) - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                        MGraph.DrawRectangle(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(i, j) - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(i, j) - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                    Next
                Next

                MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                MGraph.DrawEllipse(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)

                ' Shaped gradients also get a dashed line from the gradient centre knob to the
                ' midpoint of the box's left edge segment between (1,1) and (1,2), plus a round
                ' knob at the centre. With the box centre at (200, 100), the line runs from (190,
                ' 90) to (180, 90).
                If l_PosStyler.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient Then
                    If l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or l_PosStyler.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        l_ExtraInterfacePen.DashStyle = DashStyle.Dash
                        MGraph.DrawLine(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY, CInt((l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2)) / 2), CInt((l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2)) / 2))
                        l_ExtraInterfacePen.DashStyle = DashStyle.Solid

                        MGraph.FillEllipse(New SolidBrush(l_ObjectInterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                        MGraph.DrawEllipse(l_ExtraInterfacePen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)

                    End If
                End If

            Case ExtraVObjectInterfaceType.EditClipInteface
                Dim l_InterfaceClipingFrameRectPen, l_InterfaceClipingFrameRectPenWhite As Pen
                l_InterfaceClipingFrameRectPen = New Pen(l_ObjectInterfaceColorSet.EditClipInteface_ClipRect_Color1)
                l_InterfaceClipingFrameRectPenWhite = New Pen(l_ObjectInterfaceColorSet.EditClipInteface_ClipRect_Color2)
                l_InterfaceClipingFrameRectPen.DashStyle = DashStyle.Dash
                ' p and P1 act as direction signs, like l_DirX and l_DirY in the surround
                ' rectangle.
                Dim p, P1, l_InterfaceClipingRectWidth, l_InterfaceClipingRectHeight As Integer
                p = 1 : P1 = 1
                Dim x1, y1 As Integer
                x1 = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) : y1 = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1)
                ' The +1 makes the frame inclusive of both edge pixels. A mirrored axis moves the
                ' start to the far edge and the extent is negated, as for the surround rectangle.
                l_InterfaceClipingRectWidth = (l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1)) + 1
                l_InterfaceClipingRectHeight = (l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1)) + 1
                If l_Vobj.WidthDir = -1 Then
                    p = -1
                    x1 += l_InterfaceClipingRectWidth
                Else
                    p = 1
                End If
                If l_Vobj.HeighthDir = -1 Then
                    P1 = -1
                    y1 += l_InterfaceClipingRectHeight
                Else
                    P1 = 1
                End If
                ' A solid pass in colour 2 goes under the dashed pass, so the clip frame stays
                ' visible on any background.
                MGraph.DrawRectangle(l_InterfaceClipingFrameRectPenWhite, x1, y1, l_InterfaceClipingRectWidth * p, l_InterfaceClipingRectHeight * P1)
                MGraph.DrawRectangle(l_InterfaceClipingFrameRectPen, x1, y1, l_InterfaceClipingRectWidth * p, l_InterfaceClipingRectHeight * P1)

                ' Clip editing uses four edge bars in place of square handles. Top and bottom bars
                ' are horizontal (4x2 sizes) and left and right bars are vertical (2x4), each
                ' filled black with a white border.
                i = 2 : j = 1
                MGraph.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
                MGraph.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
                i = 1 : j = 2
                MGraph.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                MGraph.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                i = 3 : j = 2
                MGraph.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                MGraph.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                i = 2 : j = 3
                MGraph.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
                MGraph.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)

        End Select
        ' Releases the Graphics obtained from PicImgV.Image. Every path past the Nothing check
        ' reaches this line.
        MGraph.Dispose()
    End Sub
End Class
