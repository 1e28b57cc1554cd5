' Draws the handles used to move, resize and rotate a group of visual objects straight into the
' bitmap held by PicImgV. The one routine maps the group's real rectangle to view coordinates
' through a copy of the control's ViewAdapter. It stores the resulting handle positions in the
' group's GroupVisualInterface, then paints from those stored values. The stored positions are
' unrotated: rotation is applied only to the Graphics transform. The handle colours depend on the
' draw mode and, in standard mode, on whether the active object belongs to the group.
Imports System.Xml.XPath
Imports System.Math

Imports IEv = IEvolution2

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Variabili membro"

#End Region

#Region "VObjGroup_MoveResizeRotateInterface"
    ''' <summary>
    ''' Returns at once for a null group. Every call also rewrites the group's handle coordinates,
    ''' so they always match the frame last drawn.
    ''' </summary>
    Private Sub Draw_VObjGroup_MoveResizeRotateInterface(ByRef l_Group As ClsGroupVObj, Optional ByVal DrawMode As GroupMoveRotateResize_Interface_DrawMode = GroupMoveRotateResize_Interface_DrawMode.ModeStandard)
        If l_Group Is Nothing Then Exit Sub

        ' Works on a copy so that assigning the group's rectangle leaves the control's own
        ' ViewAdapter untouched.
        Dim ViewAdapterAs2 As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(ViewAdapterAs2)
        ViewAdapterAs2.RealX = l_Group.x1
        ViewAdapterAs2.RealY = l_Group.y1
        ViewAdapterAs2.RealWidth = l_Group.Width
        ViewAdapterAs2.RealHeight = l_Group.Height

        ' Makes the copy's view position relative to the main adapter's view origin before any
        ' handle point is derived from it.
        ViewAdapterAs2.ViewX = ViewAdapterAs2.ViewX - ViewAdapter.ViewX
        ViewAdapterAs2.ViewY = ViewAdapterAs2.ViewY - ViewAdapter.ViewY

        Dim PicG As Graphics
        PicG = Graphics.FromImage(PicImgV.Image)
        PicG.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' With Append, each step follows the previous one. The group centre moves to the origin,
        ' the drawing turns by the negated Angle, and the centre moves back, so everything drawn
        ' turns about the group's own centre. A zero angle keeps the identity transform.
        If l_Group.Angle <> 0 Then
            PicG.TranslateTransform(-(ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth / 2), -(ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight / 2), Drawing2D.MatrixOrder.Append)
            PicG.RotateTransform(-(l_Group.Angle), Drawing2D.MatrixOrder.Append)
            PicG.TranslateTransform((ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth / 2), (ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight / 2), Drawing2D.MatrixOrder.Append)
        End If

        Dim i As Integer, j As Integer
        ' Outward offset for the hidden corner rotate points. It is separate from the
        ' InterfaceRotateLineSize field, which places the visible rotate handle.
        Dim RotateLineSize As Integer
        RotateLineSize = 6

        ' Fills a 3x3 grid indexed (column, row): 1 is left or top, 2 is middle, 3 is right or
        ' bottom. For example, ViewX=100 and ViewWidth=40 give X values of 100, 120 and 140 across
        ' the columns.
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) = ViewAdapterAs2.ViewX
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) = ViewAdapterAs2.ViewY
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 1) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth / 2
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 1) = ViewAdapterAs2.ViewY
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 1) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 1) = ViewAdapterAs2.ViewY

        l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 2) = ViewAdapterAs2.ViewX
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 2) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight / 2
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 2) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth / 2
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 2) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight / 2
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight / 2

        l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 3) = ViewAdapterAs2.ViewX
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 3) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 3) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth / 2
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 3) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight
        l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) = ViewAdapterAs2.ViewX + ViewAdapterAs2.ViewWidth
        l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) = ViewAdapterAs2.ViewY + ViewAdapterAs2.ViewHeight

        ' The rotate handle sits beyond the right-middle handle by InterfaceRotateLineSize, on the
        ' side the width points to, so a negative width puts it to the left.
        If l_Group.Width >= 0 Then
            l_Group.GroupVisualInterface.InterfaceRotatePointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) + InterfaceRotateLineSize
        Else
            l_Group.GroupVisualInterface.InterfaceRotatePointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) - InterfaceRotateLineSize
        End If
        l_Group.GroupVisualInterface.InterfaceRotatePointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2)

        ' Four hidden rotate points sit just outside the corners, pushed diagonally by
        ' RotateLineSize along the width and height directions. Index (2,2) is bottom-right, (1,2)
        ' bottom-left, (2,1) top-right and (1,1) top-left. A bottom-right corner at (140,180) with
        ' both directions 1 gives (146,186).
        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) + RotateLineSize * l_Group.WidthDir
        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) + RotateLineSize * l_Group.HeighthDir

        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 3) - RotateLineSize * l_Group.WidthDir
        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 3) + RotateLineSize * l_Group.HeighthDir

        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 1) + RotateLineSize * l_Group.WidthDir
        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 1) - RotateLineSize * l_Group.HeighthDir

        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) - RotateLineSize * l_Group.WidthDir
        l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) - RotateLineSize * l_Group.HeighthDir


        ' The menu button point is placed 16 pixels outside the top-left handle on each axis, on
        ' the opposite side when that dimension is negative.
        If l_Group.Width >= 0 Then
            l_Group.GroupVisualInterface.InterfaceMenuButtonPointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) - 16
        Else
            l_Group.GroupVisualInterface.InterfaceMenuButtonPointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) + 16
        End If

        If l_Group.Height >= 0 Then
            l_Group.GroupVisualInterface.InterfaceMenuButtonPointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) - 16
        Else
            l_Group.GroupVisualInterface.InterfaceMenuButtonPointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) + 16
        End If

        ' Starts from the default colour set and changes only the handle colours in the selection
        ' modes.
        Dim ColorSet As New ClsInterfaceColorSet

        Select Case DrawMode
            Case GroupMoveRotateResize_Interface_DrawMode.ModeStandard
                ' Grouped objects are indexed from 1. If any one is the active object, the jump
                ' skips the switch to the non-active colours. An empty group never enters the loop
                ' and so always gets the non-active set.
                For j = 1 To l_Group.GroupObjectsCount
                    If l_Group.GetGroupedObjectByIdx(j) Is ActiveVObjRef Then
                        GoTo Next_Draw_Interface_Group_Case
                    End If
                Next
                ColorSet.SetNoneActiveObjColorSet()
            ' The selection modes copy their own colour pair into the slots the handle brush and
            ' pen read below.
            Case GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea
                ColorSet.MoveResizePoint_Interface_Color1 = ColorSet.MoveResize_SelectionArea_Point_Interface_Color1
                ColorSet.MoveResizePoint_Interface_Color2 = ColorSet.MoveResize_SelectionArea_Point_Interface_Color2
            Case GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform
                ColorSet.MoveResizePoint_Interface_Color1 = ColorSet.MoveResize_SelectionArea_ContentTransform_Point_Interface_Color1
                ColorSet.MoveResizePoint_Interface_Color2 = ColorSet.MoveResize_SelectionArea_ContentTransform_Point_Interface_Color2
        End Select
Next_Draw_Interface_Group_Case:

        ' The dashed outline is drawn only outside clip editing, only when its switch is on, and
        ' only in standard mode.
        If l_ToolMoveRotateResizeTool_ExtraInterface <> ExtraVObjectInterfaceType.EditClipInteface Then
            If Switch_DrawSelectedVGroupSouroundRect And DrawMode = GroupMoveRotateResize_Interface_DrawMode.ModeStandard Then
                Dim SourndRectPoint As New Pen(ColorSet.ObjSourndRect_Interface_Color1)
                Dim SourndRectPoint2 As New Pen(ColorSet.ObjSourndRect_Interface_Color2)
                SourndRectPoint.DashStyle = Drawing2D.DashStyle.Dash

                Dim W_Dir As Integer = 1
                Dim H_Dir As Integer = 1
                Dim x1 As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1)
                Dim y1 As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1)
                ' Handle coordinates may be fractional; the Integer locals round them. The +1
                ' counts both edge pixels.
                Dim Width As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) - l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) + 1
                Dim Height As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) - l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) + 1

                ' For a group with WidthDir -1, the start corner moves by Width and the width is
                ' negated. For example, x1=100 and Width=41 become x1=141 and width -41.
                If l_Group.WidthDir = -1 Then
                    W_Dir = -1
                    x1 = x1 + Width
                Else
                    W_Dir = 1
                End If

                If l_Group.HeighthDir = -1 Then
                    H_Dir = -1
                    y1 = y1 + Height
                Else
                    H_Dir = 1
                End If

                ' The solid second pen is drawn first and the dashed first pen over it, so the
                ' outline alternates between the two colours.
                PicG.DrawRectangle(SourndRectPoint2, x1, y1, Width * W_Dir, Height * H_Dir)
                PicG.DrawRectangle(SourndRectPoint, x1, y1, Width * W_Dir, Height * H_Dir)
                SourndRectPoint.Dispose()
                SourndRectPoint2.Dispose()

            End If
        End If

        ' A solid black line overdrawn with a white dashed line joins the right-middle handle to
        ' the rotate handle, giving a black-and-white dash.
        PicG.DrawLine(Pens.Black, l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2), l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2), l_Group.GroupVisualInterface.InterfaceRotatePointX, l_Group.GroupVisualInterface.InterfaceRotatePointY)
        Dim RotLine As New Pen(Color.White)
        RotLine.DashStyle = Drawing2D.DashStyle.Dash
        PicG.DrawLine(RotLine, l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2), l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2), l_Group.GroupVisualInterface.InterfaceRotatePointX, l_Group.GroupVisualInterface.InterfaceRotatePointY)
        RotLine.Dispose()
        Dim HandleBrush As New SolidBrush(ColorSet.MoveResizePoint_Interface_Color1)
        Dim HandlePen As New Pen(ColorSet.MoveResizePoint_Interface_Color2)

        ' The nine square handles, centre included, are each 2*InterfaceSqrSize wide and centred
        ' on their grid point. All of them are left out in clip editing.
        If l_ToolMoveRotateResizeTool_ExtraInterface <> ExtraVObjectInterfaceType.EditClipInteface Then
            For j = 1 To 3
                For i = 1 To 3
                    PicG.FillRectangle(HandleBrush, l_Group.GroupVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Group.GroupVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                    PicG.DrawRectangle(HandlePen, l_Group.GroupVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Group.GroupVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                Next i
            Next j
        End If
        ' The round rotate handle is drawn in every mode, clip editing included.
        PicG.FillEllipse(HandleBrush, l_Group.GroupVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Group.GroupVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
        PicG.DrawEllipse(HandlePen, l_Group.GroupVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Group.GroupVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
        HandleBrush.Dispose()
        HandlePen.Dispose()

        ' The menu image is scaled to 16x16 and starts 4 pixels up and left of the stored point,
        ' so it spans from x-4 to x+12.
        If Switch_EnableVOBjContextMenu Then
            PicG.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            PicG.DrawImage(InterfaceMenuBmp, l_Group.GroupVisualInterface.InterfaceMenuButtonPointX - 4, l_Group.GroupVisualInterface.InterfaceMenuButtonPointY - 4, 16, 16)
        End If
        ' Disposing the Graphics also drops the rotation transform; the bitmap keeps what was
        ' drawn.
        PicG.Dispose()


    End Sub
#End Region

End Class
