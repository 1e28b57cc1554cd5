' Repaints the zoomed image view of the control. A region given in real image coordinates is
' rendered by the active frame into a temporary bitmap and drawn into PicImgV's image. The painted
' result is copied to PicImgV_Image_Buffer, so overlays such as object handles, the crop rectangle
' and the grid can later be redrawn on a clean copy without rendering again. Scrolling shifts the
' pixels already shown by the scroll delta and renders only the strip that is exposed, falling
' back to a full redraw for large jumps or zoom above 1. Grid and ruler painting can be deferred
' through timers: RefreshGrid and RefreshRulers only arm a timer, and the Tick handlers disable it
' and paint.
Imports System.Drawing.Drawing2D


Partial Public Class CtlPPPImager
    Inherits UserControl





    ''' <summary>
    ''' Renders the real rectangle of l_VAdpater (RealX, RealY, RealWidth, RealHeight) from
    ''' PPPImgActiveFrame and paints it at the matching place in PicImgV.Image. The adapter is
    ''' cloned so that its ViewX and ViewY can be made relative to the current scroll origin without
    ''' changing the caller's object. It exits without drawing when ViewAdapter or the active frame
    ''' is missing.
    ''' </summary>
    Private Sub RefresfPartOfViewRect(ByRef l_VAdpater As ClsViewAdapter, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False)
        If ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Then
            Exit Sub
        End If

        Dim l_TargetViewRect As RectangleF
        Dim l_MapViewRect As RectangleF

        Dim l_VAdp_Draw As ClsViewAdapter = New ClsViewAdapter

        l_VAdpater.ClonViewAdapterTo(l_VAdp_Draw)

        ' View coordinates are absolute on the scrolled canvas, so subtracting the visible origin
        ' gives the position inside PicImgV.Image. For example, ViewX 1500 with ViewAdapter.ViewX
        ' 1200 draws at x = 300.
        l_VAdp_Draw.ViewX -= ViewAdapter.ViewX
        l_VAdp_Draw.ViewY -= ViewAdapter.ViewY

        ' This temporary 24-bit buffer receives the region rendered at Abs_Zoom. It is disposed
        ' once it has been drawn into the view.
        Dim l_CropBmp As Bitmap = New Bitmap(l_VAdpater.MapBufferWidth, l_VAdp_Draw.MapBufferHeight, Drawing.Imaging.PixelFormat.Format24bppRgb)


        PPPImgActiveFrame.RenderImageIntoBitmap(l_CropBmp, l_VAdpater.RealX, l_VAdpater.RealY, l_VAdpater.RealWidth, l_VAdpater.RealHeight, l_VAdp_Draw.Abs_Zoom, True, False, False)


        ' Drawing goes straight into the bitmap the PictureBox displays. The screen changes only
        ' when PicImgV is refreshed further down.
        Dim l_Graphics As Graphics = Graphics.FromImage(PicImgV.Image)

        ' Above zoom 1 the source rectangle starts half a pixel up and to the left, offsetting
        ' GDI+'s pixel-centre sampling. Without it, the enlarged edge pixels would be cut by half
        ' a cell.
        If ViewAdapter.Abs_Zoom > 1 Then
            l_MapViewRect.X = -1 / 2
            l_MapViewRect.Y = -1 / 2
        Else
            l_MapViewRect.X = 0
            l_MapViewRect.Y = 0
        End If
        l_MapViewRect.Width = l_CropBmp.Width
        l_MapViewRect.Height = l_CropBmp.Height

        ' The destination is the adapter's view rectangle measured from the visible origin, so the
        ' crop lands exactly where that real region appears on screen.
        l_TargetViewRect.X = l_VAdp_Draw.ViewX
        l_TargetViewRect.Y = l_VAdp_Draw.ViewY
        l_TargetViewRect.Width = l_VAdp_Draw.ViewWidth
        l_TargetViewRect.Height = l_VAdp_Draw.ViewHeight

        ' Below Zoom 200 bilinear smoothing is used. From 200 upward nearest-neighbour keeps each
        ' image pixel a sharp block.
        If ViewAdapter.Zoom < 200 Then
            l_Graphics.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        Else
            l_Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If
        l_Graphics.DrawImage(l_CropBmp, l_TargetViewRect, l_MapViewRect, GraphicsUnit.Pixel)
        l_Graphics.Dispose()
        l_CropBmp.Dispose()

        ' The old buffer is disposed and replaced by a copy of the freshly painted view. Later
        ' overlay redraws, in RefreshObjectInterface_WitoutRefreshImage and in the grid timer,
        ' start from this copy without rendering again.
        If PicImgV_Image_Buffer IsNot Nothing Then PicImgV_Image_Buffer.Dispose()
        PicImgV_Image_Buffer = Nothing
        PicImgV_Image_Buffer = PicImgV.Image.Clone

        If RefreshSelectionArea_MarchingAnts Then
            RefreshSelAreaMarchingAnts(False)
        End If

        ' PicImgV is refreshed here only when Draw_SelectedVObjs_MoveResizeRotateInterface returns
        ' False.
        If Not Draw_SelectedVObjs_MoveResizeRotateInterface() Then
            PicImgV.Refresh()
        End If

        RefreshViewTypes()

    End Sub
    ''' <summary>
    ''' Copies the current ViewAdapter, so zoom and offsets stay those of the visible view, and
    ''' replaces only its real rectangle before handing it to RefresfPartOfViewRect.
    ''' RefreshViewTypes runs again after the inner call has already run it.
    ''' </summary>
    Public Sub RefresfPartOfViewRect_ViaRealCoards(ByVal RealX As Long, ByVal RealY As Long, ByVal RealWidth As Long, ByVal RealHeight As Long, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False)
        Dim l_RealCordsRect As ClsViewAdapter = New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_RealCordsRect)
        l_RealCordsRect.RealX = RealX
        l_RealCordsRect.RealY = RealY
        l_RealCordsRect.RealWidth = RealWidth
        l_RealCordsRect.RealHeight = RealHeight

        RefresfPartOfViewRect(l_RealCordsRect, RefreshSelectionArea_MarchingAnts)

        RefreshViewTypes()
    End Sub


    ''' <summary>
    ''' Widens the requested rectangle outward to whole map cells of l_MapZoom real pixels before
    ''' repainting. Each origin is floored to a multiple of the cell size and moved back one cell,
    ''' and each size grows by two cells, so partly covered cells at the edges are repainted too.
    ''' </summary>
    Public Sub RefresfPartOfViewRect_ViaRealCoards(ByVal RealCordsRect As Rectangle, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False)
        Dim l_MapZoom As Long ' This represends how many real px is 1 Map Pixel

        ' recalc view adapter for Real coards
        Dim l_RealCordsRect As ClsViewAdapter = New ClsViewAdapter

        ' At Abs_Zoom above 1 the cell is one real pixel. At or below 1 the magnitude of Abs_Zoom
        ' is the cell size, so -4 gives 4-pixel cells.
        If ViewAdapter.Abs_Zoom <= 1 Then
            l_MapZoom = Math.Abs(ViewAdapter.Abs_Zoom)
        Else
            l_MapZoom = 1
        End If

        ViewAdapter.ClonViewAdapterTo(l_RealCordsRect)
        ' Example with l_MapZoom 4, X 10 and Width 5: RealX = (Int(2.5) - 1) * 4 = 4 and RealWidth
        ' = (Int(1.25) + 2) * 4 = 12, so real 4..16 covers 10..15 with a margin. With l_MapZoom 1
        ' the same input gives X 9, Width 7.
        l_RealCordsRect.RealX = (Int(RealCordsRect.X / l_MapZoom) - 1) * l_MapZoom
        l_RealCordsRect.RealY = (Int(RealCordsRect.Y / l_MapZoom) - 1) * l_MapZoom
        l_RealCordsRect.RealWidth = (Int(RealCordsRect.Width / l_MapZoom) + 2) * l_MapZoom
        l_RealCordsRect.RealHeight = (Int(RealCordsRect.Height / l_MapZoom) + 2) * l_MapZoom


        RefresfPartOfViewRect(l_RealCordsRect, RefreshSelectionArea_MarchingAnts)
        PicImgV.Refresh()

        RefreshViewTypes()
    End Sub

    ''' <summary>
    ''' Repaints the area around a vector object's box, padded by 2 × InterfaceSqrSize on every
    ''' side. Below Abs_Zoom -1 an extra |Abs_Zoom| real pixels are added on each side. For example,
    ''' InterfaceSqrSize 6, left 100 and width 50 at Abs_Zoom -3 give RealX 100 - 3 - 12 = 85 and
    ''' RealWidth 50 + 6 + 24 = 80. PicImgV is refreshed only when RefreshPicImgV is True.
    ''' </summary>
    Public Sub RefresfPartOfViewRect_RefreshObjectRect(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal RefreshPicImgV As Boolean = True)
        Dim l_RealCordsRect As ClsViewAdapter = New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_RealCordsRect)
        If l_RealCordsRect.Abs_Zoom >= -1 Then
            l_RealCordsRect.RealX = l_Vobj.bmScreenLeft - (2 * InterfaceSqrSize)
            l_RealCordsRect.RealY = l_Vobj.bmScreenTop - (2 * InterfaceSqrSize)
            l_RealCordsRect.RealWidth = l_Vobj.bmScreenWidth + (4 * InterfaceSqrSize)
            l_RealCordsRect.RealHeight = l_Vobj.bmScreenHeight + (4 * InterfaceSqrSize)
        Else
            Dim m_Zoom As Long = Math.Abs(ViewAdapter.Abs_Zoom)

            l_RealCordsRect.RealX = l_Vobj.bmScreenLeft - m_Zoom - (2 * InterfaceSqrSize)
            l_RealCordsRect.RealY = l_Vobj.bmScreenTop - m_Zoom - (2 * InterfaceSqrSize)
            l_RealCordsRect.RealWidth = l_Vobj.bmScreenWidth + (2 * m_Zoom) + (4 * InterfaceSqrSize)
            l_RealCordsRect.RealHeight = l_Vobj.bmScreenHeight + (2 * m_Zoom) + (4 * InterfaceSqrSize)
        End If


        RefresfPartOfViewRect(l_RealCordsRect)
        If RefreshPicImgV Then
            PicImgV.Refresh()
        End If
        RefreshViewTypes()
    End Sub


    ''' <summary>
    ''' When l_SIDnuStr1 differs from the text built from nuMaxImageWiH * 3 and a fixed suffix, two
    ''' things are drawn over PicImgV.Image: a faint dark wash, and lines at every fifth pixel
    ''' column. In every case it ends by scheduling a grid pass through RefreshGrid.
    ''' </summary>
    Private Sub RefreshViewTypes()
        If l_SIDnuStr1 <> Str(nuMaxImageWiH * 3) + "syhoanii" Then
            Dim l_MainImgGraphics As Graphics = Graphics.FromImage(PicImgV.Image)
            Dim l_MainImg_RectF As RectangleF

            Dim l_SolidBrush As SolidBrush = New SolidBrush(Color.FromArgb(10, 2, 2, 2))

            l_MainImgGraphics.FillRectangle(l_SolidBrush, 0, 0, PicImgV.Image.Width, PicImgV.Image.Height)

            Dim l_Pen As Pen = New Pen(Color.FromArgb(200, 2, 2, 2))

            Dim xi As Long
            For xi = 0 To PicImgV.Image.Width Step 5
                l_MainImgGraphics.DrawLine(l_Pen, xi + 1, 0, xi + 1, PicImgV.Image.Height)
                l_MainImgGraphics.DrawLine(l_Pen, xi, xi, xi, PicImgV.Image.Height)
            Next
        End If

        RefreshGrid()
    End Sub
    ''' <summary>
    ''' Repaints a fixed 300 × 300 real region at (1200, 1100) using the current view mapping, then
    ''' refreshes PicImgV.
    ''' </summary>
    Public Sub Test_RefresfPartOfViewRect()
        Dim l_RealCordsRect As ClsViewAdapter = New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_RealCordsRect)
        l_RealCordsRect.RealX = 1200
        l_RealCordsRect.RealY = 1100
        l_RealCordsRect.RealWidth = 300
        l_RealCordsRect.RealHeight = 300


        RefresfPartOfViewRect(l_RealCordsRect)
        PicImgV.Refresh()
    End Sub

    ''' <summary>
    ''' Restores PicImgV.Image from the buffer saved by RefresfPartOfViewRect, dropping overlays
    ''' drawn since. It then redraws the selected-object interface, the grid and, for the two crop
    ''' tools, the crop rectangle, all without rendering the image again. The old image is detached
    ''' before it is disposed, so the PictureBox never holds a disposed bitmap. It returns at once
    ''' when no buffer exists yet.
    ''' </summary>
    Public Sub RefreshObjectInterface_WitoutRefreshImage(Optional ByVal RefreshPicImgV As Boolean = True)
        If PicImgV_Image_Buffer Is Nothing Then
            Exit Sub
        End If

        Dim l_OldImage As Image = PicImgV.Image
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        ' VB's And evaluates both sides, so the interface is drawn even when RefreshPicImgV is
        ' False. Only the Refresh call is skipped.
        If Not Draw_SelectedVObjs_MoveResizeRotateInterface() And RefreshPicImgV Then
            PicImgV.Refresh()
        End If

        RefreshViewTypes()
        If ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop Then
            RefreshCropRectView(False)
        End If
    End Sub


    ''' <summary>
    ''' Renders the whole active frame at zoom 1 into a new 24-bit bitmap of the frame's real size
    ''' and returns it through the ByRef argument, which the caller then owns. With no active frame
    ''' the argument is left unchanged.
    ''' </summary>
    Public Sub RenderImageToOuterBitmap(ByRef l_pOutBmp As Bitmap)
        If PPPImgActiveFrame Is Nothing Then Exit Sub

        l_pOutBmp = New Bitmap(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_pOutBmp, 0, 0, l_pOutBmp.Width, l_pOutBmp.Height, 1, True, False, False)
    End Sub

#Region "Scrolling events"

    ''' <summary>
    ''' Runs when either scroll bar's mouse capture changes. Once no mouse button is held,
    ''' UserIsScorlling is cleared and RestoreSelectionAnimationAfterUserInteractFinished is called,
    ''' so the next value change starts a new interaction.
    ''' </summary>
    Private Sub HVScrl1_MouseCaptureChanged(sender As Object, e As EventArgs) Handles HScrl1.MouseCaptureChanged, VScrl1.MouseCaptureChanged
        If LCase(Control.MouseButtons.ToString) = "none" Then
            UserIsScorlling = False
            RestoreSelectionAnimationAfterUserInteractFinished()
        End If
    End Sub


    Private Sub VScrl1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrl1.Scroll

    End Sub

    Private Sub HScrl1_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrl1.Scroll

    End Sub

    ''' <summary>
    ''' Sets ViewAdapter.ViewX from the scroll bar and updates the view for a shift of dx view
    ''' pixels. A jump at least as wide as the image, or any zoom above 1, leads to a full redraw
    ''' with ViewX snapped down to a multiple of Abs_Zoom: 103 at zoom 4 becomes 100. Otherwise the
    ''' pixels already shown are moved and only the exposed strip, widened by two pixels, is
    ''' rendered.
    ''' </summary>
    Public Sub ScrollX(ByVal dx As Long)
        ViewAdapter.ViewX = HScrl1.Value
        If Math.Abs(dx) >= PicImgV.Image.Width Or ViewAdapter.Abs_Zoom > 1 Then
            ViewAdapter.ViewX = Int(ViewAdapter.ViewX / ViewAdapter.Abs_Zoom) * ViewAdapter.Abs_Zoom
            RefresfALLViewRect(False, True, False)
        Else
            Dim l_Crop As ClsViewAdapter = New ClsViewAdapter
            Dim l_Graphics As Graphics = Graphics.FromImage(PicImgV.Image)
            Dim l_SrcRect As Rectangle, l_DestRect As Rectangle
            Dim l_Bitmap As Bitmap = PicImgV.Image.Clone

            ' DrawImage takes the destination rectangle before the source, so l_SrcRect is where
            ' pixels land and l_DestRect is where they come from. For dx > 0, columns dx..end move
            ' to x = 0 and the right edge is exposed. In an 800-wide view with dx 30, columns
            ' 30–799 land at 0–769 and the repaint covers view x 769 to 800.
            If dx > 0 Then
                l_DestRect.X = dx
                l_DestRect.Y = 0
                l_DestRect.Width = l_Bitmap.Width - dx
                l_DestRect.Height = l_Bitmap.Height

                l_SrcRect.X = 0
                l_SrcRect.Y = 0
                l_SrcRect.Width = l_DestRect.Width
                l_SrcRect.Height = l_DestRect.Height

                l_Graphics.DrawImage(l_Bitmap, l_SrcRect, l_DestRect, GraphicsUnit.Pixel)

                ViewAdapter.ClonViewAdapterTo(l_Crop)
                l_Crop.ViewX += l_Crop.ViewWidth - dx - 1
                l_Crop.ViewWidth = dx + 2

                RefresfPartOfViewRect(l_Crop)

            Else
                ' For dx < 0 the rectangles swap roles, so columns 0..width-|dx| move right by
                ' |dx|. The strip repainted starts at the current ViewX and is |dx| + 2 wide.
                l_DestRect.X = 0
                l_DestRect.Y = 0
                l_DestRect.Width = l_Bitmap.Width - Math.Abs(dx)
                l_DestRect.Height = l_Bitmap.Height

                l_SrcRect.X = Math.Abs(dx)
                l_SrcRect.Y = 0
                l_SrcRect.Width = l_DestRect.Width
                l_SrcRect.Height = l_DestRect.Height

                l_Graphics.DrawImage(l_Bitmap, l_SrcRect, l_DestRect, GraphicsUnit.Pixel)

                ViewAdapter.ClonViewAdapterTo(l_Crop)
                l_Crop.ViewWidth = Math.Abs(dx) + 2

                RefresfPartOfViewRect(l_Crop)
            End If
            l_Graphics.Dispose()
            l_Bitmap.Dispose()
        End If

        ' The rulers are redrawn directly here instead of through TimerRefreshRulers, so they
        ' follow each scroll step.
        RefreshGridDirectSlow()
    End Sub
    ''' <summary>
    ''' Works like ScrollX but along rows. With a 600-high view and dy 20, rows 20–599 move to
    ''' 0–579, and the bottom strip from view y 579, 22 rows high, is rendered.
    ''' </summary>
    Public Sub ScrollY(ByVal dy As Long)
        ViewAdapter.ViewY = VScrl1.Value
        If Math.Abs(dy) >= PicImgV.Image.Height Or ViewAdapter.Abs_Zoom > 1 Then
            ViewAdapter.ViewY = Int(ViewAdapter.ViewY / ViewAdapter.Abs_Zoom) * ViewAdapter.Abs_Zoom
            RefresfALLViewRect(False, True, False)
        Else
            Dim l_Crop As ClsViewAdapter = New ClsViewAdapter
            Dim l_Graphics As Graphics = Graphics.FromImage(PicImgV.Image)
            Dim l_SrcRect As Rectangle, l_DestRect As Rectangle
            Dim l_Bitmap As Bitmap = PicImgV.Image.Clone

            If dy > 0 Then
                l_DestRect.X = 0
                l_DestRect.Y = dy
                l_DestRect.Width = l_Bitmap.Width
                l_DestRect.Height = l_Bitmap.Height - dy

                l_SrcRect.X = 0
                l_SrcRect.Y = 0
                l_SrcRect.Width = l_DestRect.Width
                l_SrcRect.Height = l_DestRect.Height

                l_Graphics.DrawImage(l_Bitmap, l_SrcRect, l_DestRect, GraphicsUnit.Pixel)

                ViewAdapter.ClonViewAdapterTo(l_Crop)
                l_Crop.ViewY += l_Crop.ViewHeight - dy - 1
                l_Crop.ViewHeight = dy + 2

                RefresfPartOfViewRect(l_Crop)
            Else
                l_DestRect.X = 0
                l_DestRect.Y = 0
                l_DestRect.Width = l_Bitmap.Width
                l_DestRect.Height = l_Bitmap.Height - Math.Abs(dy)

                l_SrcRect.X = 0
                l_SrcRect.Y = Math.Abs(dy)
                l_SrcRect.Width = l_DestRect.Width
                l_SrcRect.Height = l_DestRect.Height

                l_Graphics.DrawImage(l_Bitmap, l_SrcRect, l_DestRect, GraphicsUnit.Pixel)

                ViewAdapter.ClonViewAdapterTo(l_Crop)
                l_Crop.ViewHeight = Math.Abs(dy) + 2

                RefresfPartOfViewRect(l_Crop)
            End If
            l_Graphics.Dispose()
            l_Bitmap.Dispose()
        End If
        RefreshGridDirectSlow()
    End Sub

    ''' <summary>
    ''' The first change of an interaction sets UserIsScorlling, stops the selection animation and
    ''' redraws everything once. Every change then scrolls by the difference from VScrl1_OldValue.
    ''' The old value is updated only after ScrollY, and a zero difference returns before touching
    ''' it.
    ''' </summary>
    Private Sub VScrl1_ValueChanged(sender As Object, e As EventArgs)
        If Not UserIsScorlling Then
            UserIsScorlling = True
            StopAndHideSelectionAnimationDuringUserInteract()
            RefresfALLViewRect(False, True, False)
        End If

        Dim dy As Long

        dy = VScrl1.Value - VScrl1_OldValue

        If dy = 0 Then Exit Sub

        ScrollY(dy)

        VScrl1_OldValue = VScrl1.Value

        PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Works like VScrl1_ValueChanged for the horizontal bar, tracking HScrl1_OldValue.
    ''' </summary>
    Private Sub HScrl1_ValueChanged(sender As Object, e As EventArgs)
        If Not UserIsScorlling Then
            UserIsScorlling = True
            StopAndHideSelectionAnimationDuringUserInteract()
            RefresfALLViewRect(False, True, False)
        End If

        Dim dx As Long
        dx = HScrl1.Value - HScrl1_OldValue

        If dx = 0 Then Exit Sub

        ScrollX(dx)

        HScrl1_OldValue = HScrl1.Value
        PicImgV.Refresh()

    End Sub


    ''' <summary>
    ''' Out-of-range values are ignored rather than clamped, so setting this never raises the
    ''' ArgumentOutOfRangeException that ScrollBar.Value would. A changed valid value fires the
    ''' bar's ValueChanged event.
    ''' </summary>
    Public Property HScroll_Value As Integer
        Get
            Return HScrl1.Value
        End Get
        Set(value As Integer)
            If value >= HScrl1.Minimum And value <= HScrl1.Maximum Then
                HScrl1.Value = value
            End If
        End Set
    End Property


    Public Property VScroll_Value As Integer
        Get
            Return VScrl1.Value
        End Get
        Set(value As Integer)
            If value >= VScrl1.Minimum And value <= VScrl1.Maximum Then
                VScrl1.Value = value
            End If
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Clamps a position to the range a user can reach by dragging the thumb, whose largest value
    ''' in WinForms is Maximum - LargeChange + 1. For example, Maximum 1000 and LargeChange 200
    ''' allow at most 801, and values below Minimum become Minimum.
    ''' </summary>
    Private Function LimitVIEWScrollBarValue(ByRef pViewScrollBar As ScrollBar, ByVal RequestedValue As Integer) As Integer
        If RequestedValue < pViewScrollBar.Minimum Then
            RequestedValue = pViewScrollBar.Minimum
        End If

        If RequestedValue > pViewScrollBar.Maximum - (pViewScrollBar.LargeChange - 1) Then
            RequestedValue = pViewScrollBar.Maximum - (pViewScrollBar.LargeChange - 1)
        End If

        Return RequestedValue
    End Function

    ''' <summary>
    ''' After calling FitViewAdapterToPicImgV, intersects a real rectangle with ViewAdapter's real
    ''' area. Each start is the larger of the two starts, and each size runs to the smaller of the
    ''' two ends. The result is then kept at non-negative coordinates and at least 1 × 1, so a
    ''' rectangle fully outside still returns one pixel. For example, a view covering 100..500 and
    ''' an input X 50, Width 600 give X 100, Width 400.
    ''' </summary>
    Public Function LimitAnyRealRectToViewRect(ByVal l_RealRect As Rectangle) As Rectangle
        FitViewAdapterToPicImgV()
        Dim l_LimitedRect As Rectangle

        If ViewAdapter.RealX > l_RealRect.X Then
            l_LimitedRect.X = ViewAdapter.RealX
        Else
            l_LimitedRect.X = l_RealRect.X
        End If

        If ViewAdapter.RealY > l_RealRect.Y Then
            l_LimitedRect.Y = ViewAdapter.RealY
        Else
            l_LimitedRect.Y = l_RealRect.Y
        End If

        If (ViewAdapter.RealX + ViewAdapter.RealWidth) < l_RealRect.Right Then
            l_LimitedRect.Width = ViewAdapter.RealX + ViewAdapter.RealWidth - l_LimitedRect.X
        Else
            l_LimitedRect.Width = l_RealRect.X + l_RealRect.Width - l_LimitedRect.X
        End If

        If (ViewAdapter.RealY + ViewAdapter.RealHeight) < l_RealRect.Bottom Then
            l_LimitedRect.Height = ViewAdapter.RealY + ViewAdapter.RealHeight - l_LimitedRect.Y
        Else
            l_LimitedRect.Height = l_RealRect.Y + l_RealRect.Height - l_LimitedRect.Y
        End If

        If l_LimitedRect.X < 0 Then l_LimitedRect.X = 0
        If l_LimitedRect.Y < 0 Then l_LimitedRect.Y = 0

        If l_LimitedRect.Width < 1 Then l_LimitedRect.Width = 1
        If l_LimitedRect.Height < 1 Then l_LimitedRect.Height = 1

        Return l_LimitedRect
    End Function


#Region "Grid and ruler"
    ''' <summary>
    ''' Disabling the timer first means several RefreshGrid calls before a tick give a single grid
    ''' pass. The first grid line comes from the visible real origin rounded down to GridWi and
    ''' GridHe, and the line spacing is one grid cell measured in view pixels. Cells of one view
    ''' pixel or less are not drawn.
    ''' </summary>
    Private Sub TimerRefreshGrid_Tick(sender As Object, e As EventArgs) Handles TimerRefreshGrid.Tick
        TimerRefreshGrid.Enabled = False
        If Switch_ShowGrid Then
            Dim l_ViewAdapterGridCords As ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(l_ViewAdapterGridCords)

            Dim xi As Integer, yi As Integer
            Dim xStart As Integer, yStart As Integer

            Dim xEnd As Integer = l_ViewAdapterGridCords.ViewWidth
            Dim yEnd As Integer = l_ViewAdapterGridCords.ViewHeight

            ' RealX 137 with GridWi 50 becomes 100, the nearest grid line at or left of the
            ' visible origin.
            l_ViewAdapterGridCords.RealX -= l_ViewAdapterGridCords.RealX Mod GridWi
            l_ViewAdapterGridCords.RealY -= l_ViewAdapterGridCords.RealY Mod GridHe

            ' The adapter's ViewX after that change, minus the visible ViewX, is used as the first
            ' line's offset inside the image.
            xStart = l_ViewAdapterGridCords.ViewX - ViewAdapter.ViewX
            yStart = l_ViewAdapterGridCords.ViewY - ViewAdapter.ViewY

            l_ViewAdapterGridCords.RealWidth = GridWi
            l_ViewAdapterGridCords.RealHeight = GridHe

            ' With the real size set to one grid cell, ViewWidth and ViewHeight are read back as
            ' the cell's size in view pixels.
            Dim GridCellWidth As Integer = l_ViewAdapterGridCords.ViewWidth
            Dim GridCellHeight As Integer = l_ViewAdapterGridCords.ViewHeight

            If GridCellWidth <= 1 Or GridCellHeight <= 1 Then Exit Sub


            ' PicImgV is hidden while drawing, and shown and refreshed at the end, only when the
            ' last RefreshGrid call asked for a refresh.
            If l_RefreshGrid_RefreshPicImgV Then
                PicImgV.Visible = False
            End If

            ' When idle, with no selected objects and either no crop rectangle or no crop tool
            ' active, the image is reset from PicImgV_Image_Buffer, so lines from earlier passes
            ' do not pile up. Otherwise the grid goes over the image as it is, keeping handles or
            ' the crop overlay.
            If CurrentMouseAction = MouseActionType.Action_Idle Then
                If Not SelectedObjectsCount > 0 And (VirtualCropRealRect Is Nothing Or (ActiveEditingTool <> EditingToolType.ToolCrop And ActiveEditingTool <> EditingToolType.ToolLevelerCrop)) Then
                    Dim l_OldImage As Image = PicImgV.Image
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
                End If
            End If

            Dim l_ViewWidth As Integer = PicImgV.Image.Width
            Dim l_ViewHeight As Integer = PicImgV.Image.Height

            Dim l_MainImgGraphics As Graphics = Graphics.FromImage(PicImgV.Image)

            Dim l_Pen1 As Pen = New Pen(GridLinesColor1, 1)
            Dim l_Pen2 As Pen = New Pen(GridLinesColor2, 1)


            l_Pen2.DashStyle = DashStyle.Dash

            ' A start of 0 is moved to one full cell, so no line is drawn on the image's top or
            ' left edge.
            If xStart = 0 Then xStart = GridCellWidth
            If yStart = 0 Then yStart = GridCellHeight

            ' Each inner pass draws the horizontal line at yi and the vertical line at xi, so
            ' together the loops cover every line at the cell spacing.
            For yi = yStart To yEnd Step GridCellHeight
                For xi = xStart To xEnd Step GridCellWidth
                    l_MainImgGraphics.DrawLine(l_Pen1, 0, yi, l_ViewWidth, yi)
                    l_MainImgGraphics.DrawLine(l_Pen1, xi, 0, xi, l_ViewHeight)
                Next
            Next

            ' Axis lines follow the last mouse position. Each is drawn solid in AxisLinesColor1
            ' and then dashed in AxisLinesColor2 on top, so the two colours alternate along its
            ' length.
            If Switch_AxisLines Then


                l_Pen1.Dispose()
                l_Pen1 = New Pen(AxisLinesColor1, 1)


                l_MainImgGraphics.DrawLine(l_Pen1, 0, Last_MouseMove_ViewY, PicImgV.Image.Width, Last_MouseMove_ViewY)
                l_MainImgGraphics.DrawLine(l_Pen1, Last_MouseMove_ViewX, 0, Last_MouseMove_ViewX, PicImgV.Image.Height)

                l_Pen2.Dispose()
                l_Pen2 = New Pen(AxisLinesColor2, 1)


                l_Pen2.DashStyle = DashStyle.Dash

                l_MainImgGraphics.DrawLine(l_Pen2, 0, Last_MouseMove_ViewY, PicImgV.Image.Width, Last_MouseMove_ViewY)
                l_MainImgGraphics.DrawLine(l_Pen2, Last_MouseMove_ViewX, 0, Last_MouseMove_ViewX, PicImgV.Image.Height)

            End If

            l_MainImgGraphics.Dispose()
            l_Pen1.Dispose()
            l_Pen2.Dispose()

            If l_RefreshGrid_RefreshPicImgV Then
                PicImgV.Visible = True
                PicImgV.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stores whether the tick should refresh PicImgV and arms the timer. The flag from the last
    ''' call before the tick is the one used.
    ''' </summary>
    Private Sub RefreshGrid(Optional ByVal RefreshGrid_RefreshPicImgV As Boolean = True)
        l_RefreshGrid_RefreshPicImgV = RefreshGrid_RefreshPicImgV

        TimerRefreshGrid.Enabled = True
    End Sub

    ''' <summary>
    ''' Defers ruler drawing to TimerRefreshRulers_Tick, which disables the timer and calls
    ''' RefreshGridDirectSlow.
    ''' </summary>
    Private Sub RefreshRulers()
        TimerRefreshRulers.Enabled = True
    End Sub


    Private Sub TimerRefreshRulers_Tick(sender As Object, e As EventArgs) Handles TimerRefreshRulers.Tick
        TimerRefreshRulers.Enabled = False
        RefreshGridDirectSlow()
    End Sub
    ''' <summary>
    ''' When rulers are on, both ruler bitmaps are rebuilt at the control's size and filled with a
    ''' gradient. Then every pixel along PicImgV gets a test: a long tick with a label at each
    ''' RulersBigGap_px step, shorter ticks at half and quarter steps, and the shortest on every
    ''' second pixel. When rulers are off, the two ruler boxes are only hidden.
    ''' </summary>
    Private Sub RefreshGridDirectSlow()
        If Switch_ShowRulers Then
            ' With a gap of 100 these are 50 and 25. Integer assignment rounds an odd half instead
            ' of truncating it.
            Dim l_Half_RulersBigGap_px As Integer = RulersBigGap_px / 2
            Dim l_2On4_RulersBigGap_px As Integer = RulersBigGap_px / 4


            PicRulersX.Top = 0
            PicRulersX.Left = 0
            PicRulersX.Width = Math.Max(Me.Width, 1)
            PicRulersX.Height = RulersWiHe - 1
            ' The old bitmap is disposed only after the new one is assigned, so the box never
            ' shows a disposed image.
            Dim l_OldRulerXImage As Image = PicRulersX.Image
            PicRulersX.Image = New Bitmap(PicRulersX.Width, PicRulersX.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            If l_OldRulerXImage IsNot Nothing Then l_OldRulerXImage.Dispose()

            PicRulersY.Top = 0
            PicRulersY.Left = 0
            PicRulersY.Width = RulersWiHe - 1
            PicRulersY.Height = Math.Max(Me.Height, 1)
            Dim l_OldRulerYImage As Image = PicRulersY.Image
            PicRulersY.Image = New Bitmap(PicRulersY.Width, PicRulersY.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
            If l_OldRulerYImage IsNot Nothing Then l_OldRulerYImage.Dispose()

            Dim l_RulerXGraphics As Graphics = Graphics.FromImage(PicRulersX.Image)
            Dim l_RulerYGraphics As Graphics = Graphics.FromImage(PicRulersY.Image)


            l_RulerXGraphics.SmoothingMode = SmoothingMode.AntiAlias
            l_RulerYGraphics.SmoothingMode = SmoothingMode.AntiAlias

            Dim l_RulerXBackBrush As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(0, RulersWiHe - 1), RulersBackcolor1, RulersBackcolor2)
            Dim l_RulerYBackBrush As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(RulersWiHe - 1, 0), RulersBackcolor1, RulersBackcolor2)

            l_RulerXGraphics.FillRectangle(l_RulerXBackBrush, 0, 0, Me.Width, RulersWiHe)
            l_RulerYGraphics.FillRectangle(l_RulerYBackBrush, 0, 0, RulersWiHe, Me.Height)


            Dim l_RulerXPen As Pen = New Pen(RulersForecolor)

            Dim xi As Integer
            ' xi_start is the view offset of the first big tick, which keeps ticks fixed to scroll
            ' positions that are multiples of the gap. For example, gap 100 with ViewX 250 gives
            ' 50, the tick for absolute view position 300.
            Dim xi_start As Integer = RulersBigGap_px - ViewAdapter.ViewX Mod RulersBigGap_px
            Dim yi As Integer
            Dim yi_start As Integer = RulersBigGap_px - ViewAdapter.ViewY Mod RulersBigGap_px

            Dim l_VA As ClsViewAdapter = New ClsViewAdapter

            ViewAdapter.ClonViewAdapterTo(l_VA)

            ' Copies are used so that setting pixel positions for each label leaves the control's
            ' own adapter and units untouched.
            Dim l_cUnits As ClsGeometricUnits = New ClsGeometricUnits
            Me.l_cUnits.ClonClsGeometricUnitsTo(l_cUnits)


            Dim rulerFont As Font = New Font("Arial", RulersFontSize)
            Dim rulerBrush As SolidBrush = New SolidBrush(RulersForecolor)
            Dim rulerSF As StringFormat = New StringFormat(StringFormatFlags.DirectionVertical)

            Dim xUnit As Double, yUnit As Double

            ' The modulus tests run from the largest step to the smallest, so each position gets
            ' only its longest tick. Adding PicImgV.Left lines the ticks up with the image box.
            For xi = 0 To PicImgV.Width
                If (xi - xi_start) Mod RulersBigGap_px = 0 Then
                    l_RulerXGraphics.DrawLine(l_RulerXPen, xi + PicImgV.Left, 0, xi + PicImgV.Left, RulersWiHe)

                    ' The tick's absolute view position is set on the scratch adapter and its
                    ' RealX is read back. That value is converted to current units and rounded to
                    ' two decimals for the label.
                    l_VA.ViewX = xi + ViewAdapter.ViewX

                    l_cUnits.X_InPixels = l_VA.RealX
                    xUnit = Math.Round(l_cUnits.x_InCurrentUnits, 2)

                    l_RulerXGraphics.DrawString(xUnit, rulerFont, rulerBrush, New Point(xi + PicImgV.Left + 3, 1))
                ElseIf (xi - xi_start) Mod l_Half_RulersBigGap_px = 0 Then
                    l_RulerXGraphics.DrawLine(l_RulerXPen, xi + PicImgV.Left, CInt(0.6 * RulersWiHe), xi + PicImgV.Left, RulersWiHe)
                ElseIf (xi - xi_start) Mod l_2On4_RulersBigGap_px = 0 Then
                    l_RulerXGraphics.DrawLine(l_RulerXPen, xi + PicImgV.Left, CInt(0.7 * RulersWiHe), xi + PicImgV.Left, RulersWiHe)
                ElseIf (xi - xi_start) Mod 2 = 0 Then
                    l_RulerXGraphics.DrawLine(l_RulerXPen, xi + PicImgV.Left, CInt(0.8 * RulersWiHe), xi + PicImgV.Left, RulersWiHe)
                End If
            Next

            For yi = 0 To PicImgV.Height
                If (yi - yi_start) Mod RulersBigGap_px = 0 Then
                    l_RulerYGraphics.DrawLine(l_RulerXPen, 0, yi + PicImgV.Top, RulersWiHe, yi + PicImgV.Top)

                    l_VA.ViewY = yi + ViewAdapter.ViewY

                    l_cUnits.Y_InPixels = l_VA.RealY
                    yUnit = Math.Round(l_cUnits.y_InCurrentUnits, 2)

                    ' Y labels are drawn in vertical text direction, starting at x = -2 just below
                    ' each big tick.
                    l_RulerYGraphics.DrawString(yUnit, rulerFont, rulerBrush, New Point(-2, yi + PicImgV.Top + 3), rulerSF)
                ElseIf (yi - yi_start) Mod l_Half_RulersBigGap_px = 0 Then
                    l_RulerYGraphics.DrawLine(l_RulerXPen, CInt(0.6 * RulersWiHe), yi + PicImgV.Top, RulersWiHe, yi + PicImgV.Top)
                ElseIf (yi - yi_start) Mod l_2On4_RulersBigGap_px = 0 Then
                    l_RulerYGraphics.DrawLine(l_RulerXPen, CInt(0.7 * RulersWiHe), yi + PicImgV.Top, RulersWiHe, yi + PicImgV.Top)
                ElseIf (yi - yi_start) Mod 2 = 0 Then
                    l_RulerYGraphics.DrawLine(l_RulerXPen, CInt(0.8 * RulersWiHe), yi + PicImgV.Top, RulersWiHe, yi + PicImgV.Top)
                End If
            Next

            l_RulerXGraphics.Dispose()
            l_RulerYGraphics.Dispose()
            l_RulerXBackBrush.Dispose()
            l_RulerYBackBrush.Dispose()
            l_RulerXPen.Dispose()
            rulerFont.Dispose()
            rulerBrush.Dispose()
            rulerSF.Dispose()

            PicRulersX.Visible = True
            PicRulersY.Visible = True

            PicRulersX.Refresh()
            PicRulersY.Refresh()
        Else
            PicRulersX.Visible = False
            PicRulersY.Visible = False
        End If
    End Sub


#End Region

End Class
