' Describes one vector shape and renders it to bitmaps. The shape has a path chosen by library and
' ID, a signed size, an angle, a draw style, outline settings, and fill and outline style objects.
' Setting ShapeLibrary or ShapeID rebuilds the point path and its path string through
' CreateShapePath, and each drawing method passes both to DrawCustomPolygonByPathGDIPlus.
' RenderShape_To_Bitmap sizes its bitmaps from DrawRectW and DrawRectH, paints the styles, then
' draws the shape as masks and merges the results. The preview methods draw the same path in a
' single colour into a caller's bitmap at caller-given corners.
Imports System.Drawing.Drawing2D

''' <summary>
''' Owns the fill and outline style objects it creates in New, and Dispose releases them.
''' </summary>
Public Class Cls2010ShapeVectorialObj
    Implements IDisposable

    '---------------------------------------------------------------------
    Private disposedValue As Boolean ' To detect redundant calls
    ''' <summary>
    ''' Disposes and clears the fill and outline styles the first time it runs; the disposing flag
    ''' is not read. ShapeBackgroundStyle is not created in New and is not disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If Me.ShapeFillStyle IsNot Nothing Then
                Me.ShapeFillStyle.Dispose()
                Me.ShapeFillStyle = Nothing
            End If
            If Me.ShapeOutlineStyle IsNot Nothing Then
                Me.ShapeOutlineStyle.Dispose()
                Me.ShapeOutlineStyle = Nothing
            End If
        End If
        ' Set after the check, so any later call finds disposedValue True and skips the cleanup.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    '---------------------------------------------------------------------

    Public Sub New()
        ' Width and Height are set before DrawStyle and OutlineW, while OutlineW is still 0, so
        ' the stored sizes are exactly 100. The ShapeLibrary and ShapeID setters each rebuild the
        ' path, so it is built twice here, with library Geometric and ID 0.
        NameS = "Deafult Shape"
        ShapeLibrary = pathType.Geometric
        ShapeID = 0
        Width = 100
        Height = 100
        Angle = 0
        DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
        OutlineW = 1
        FillOpc = 100
        OutlineOpc = 100
        OutlineDashStyle = DashStyle.Solid
        OutlineDashCap = DashCap.Flat
        OutLinesJoinCornersMode = LineJoin.Miter
        AntiAlias = 1
        Density = 100
        Feather = 0
        EffectsSecurityBorder = 0
        l_SurfaceSecurityBorder = 2
        ' Both styles start as custom gradients; RenderShape_To_Bitmap paints from them, so they
        ' must exist before a render.
        ShapeFillStyle = New Cls2010Styles(True)
        ShapeOutlineStyle = New Cls2010Styles(True)
        ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
    End Sub

    Public NameS As String
    ''' <summary>
    ''' These fields back the path and size properties. A negative l_Width or l_Height marks that
    ''' axis as mirrored when rendered, and for outlined styles they exclude the outline width.
    ''' </summary>
    Private l_ShapeLibrary As pathType
    Private l_ShapeID As Long
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' Passed to the style painters and the polygon drawer; any non-zero value makes DrawRectW and
    ''' DrawRectH use the rotated outer box.
    ''' </summary>
    Public Angle As Double
    Public DrawStyle As ShapeDrawStyle
    ''' <summary>
    ''' Widens SurfaceSecurityBorder and, for outlined styles, is added to Width and Height through
    ''' RelevantForWHOutlineW.
    ''' </summary>
    Public OutlineW As Long
    Public OutlineOpc As Long
    Public OutlineDashStyle As DashStyle
    Public OutlineDashCap As DashCap
    Public OutLinesJoinCornersMode As LineJoin = LineJoin.Miter
    Public FillOpc As Long
    ''' <summary>
    ''' Non-zero turns anti-aliasing on in the polygon draws.
    ''' </summary>
    Public AntiAlias As Integer
    Public Density As Long
    Public Feather As Long
    Public EffectsSecurityBorder As Long


    Public ShapeFillStyle As Cls2010Styles

    Public ShapeOutlineStyle As Cls2010Styles

    Public ShapeBackgroundStyle As Cls2010Styles

    Public l_SurfaceSecurityBorder As Long
    ''' <summary>
    ''' ShapePath and HQGdiPShapePathStr are rebuilt together by CreateShapePath. The last field
    ''' keeps the path string from the final geometry draw of the last full render.
    ''' </summary>
    Private ShapePath() As POINTAPI
    Private HQGdiPShapePathStr As String
    Private LastRendered_Absolute_HQGdiPShapePathStr As String


    ''' <summary>
    ''' Renders into a new lPic and, in 6-channel mode, a matching 24bpp mask lMsk. In 32bpp mode
    ''' the mask goes into lPic's alpha and lMsk comes back Nothing. Bitmaps passed in are replaced,
    ''' not drawn into. The return value is ShapeCenterAngle, which is never assigned here, so it is
    ''' 0.
    ''' </summary>
    Public Function RenderShape_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional VB6_6ChannelMode As Boolean = True) As Double

        Dim dMsk As Bitmap
        Dim ShapeBackConstSizeBitmap As Bitmap
        Dim HQGdiPShapePathStrAbs As String
        Dim ShapeCenterAngle As Double
        Dim DDAngle As Boolean = False
        Dim IsWidthSymmetric As Boolean
        Dim IsHeightSymmetric As Boolean
        Dim AntiAlias As Integer = Me.AntiAlias
        Dim ShapeClipRect As System.Drawing.Rectangle
        Dim BitmapOriginalRect As System.Drawing.Rectangle
        Dim ShapeBackColor As System.Drawing.Color
        lPic = Nothing
        lMsk = Nothing

        If VB6_6ChannelMode = True Then
            ' DrawRectW and DrawRectH are Doubles converted to Integer for the size; the defaults
            ' give 106 by 106.
            lPic = New Bitmap(DrawRectW, DrawRectH, Imaging.PixelFormat.Format24bppRgb)

        Else

            lPic = New Bitmap(DrawRectW, DrawRectH, Imaging.PixelFormat.Format32bppArgb)
        End If
        lMsk = New Bitmap(DrawRectW, DrawRectH, Imaging.PixelFormat.Format24bppRgb)
        ' dMsk collects the style's own mask and lMsk later takes the shape geometry; the two are
        ' combined at the end.
        dMsk = New Bitmap(DrawRectW, DrawRectH, Imaging.PixelFormat.Format24bppRgb)
        ' An axis with a negative stored size counts as mirrored; the flag goes to the style
        ' painters and later flips the draw rectangle.
        If Me.l_Width > 0 Then
            IsWidthSymmetric = False
        Else
            IsWidthSymmetric = True
        End If
        If Me.l_Height > 0 Then
            IsHeightSymmetric = False
        Else
            IsHeightSymmetric = True
        End If
        ' Grey level for the geometry mask; 255 draws it white.
        Dim ShapeOutlineColor As Integer = 255
        Dim ShapeFillColor As Integer = 255
        Select Case DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                ' With both fill and outline, the fill style goes to lPic with its mask in dMsk.
                ' The outline style goes to a separate bitmap, with its mask held in lMsk until
                ' the compositing below.
                ShapeBackConstSizeBitmap = New Bitmap(DrawRectW, DrawRectH, Imaging.PixelFormat.Format24bppRgb)
                ShapeFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
                ShapeFillStyle.SetPosStyler_Mask_To_Bitmap(dMsk, 0, 0, dMsk.Width, dMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
                ShapeOutlineStyle.SetPosStyler_Style_To_Bitmap(ShapeBackConstSizeBitmap, 0, 0, ShapeBackConstSizeBitmap.Width, ShapeBackConstSizeBitmap.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
                ShapeOutlineStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                Me.ShapeOutlineStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
                Me.ShapeOutlineStyle.SetPosStyler_Mask_To_Bitmap(dMsk, 0, 0, dMsk.Width, dMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)

            Case Else
                Me.ShapeFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)
                Me.ShapeFillStyle.SetPosStyler_Mask_To_Bitmap(dMsk, 0, 0, dMsk.Width, dMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, IsWidthSymmetric, IsHeightSymmetric, Me.Angle, -1, -1, InterpolationMode.Default)

        End Select
        Dim ShapeDrawX1Larger As Long
        Dim ShapeDrawY2Larger As Long
        Dim ShapeDrawX2Larger As Long
        Dim ShapeDrawY1Larger As Long
        Dim ShapeDrawWidth As Double
        Dim ShapeDrawHeight As Double
        Dim ShapeWHRatio As Double


        'Calculate Appropriate Draw Size
        If IsNumeric(Me.ShapeID) = True Then
            ' Rectangles and circles lose a pixel only with a 1-pixel outline, and every other
            ' shape always loses one.
            If Me.ShapeLibrary = pathType.Geometric And (Me.ShapeID = 0 Or Me.ShapeID = 1) Then    'rectangle or circle
                ' E.g. l_Width 100, outlined at width 1, draws 99 wide; with outline width 3, or a
                ' filled style, it stays 100.
                If OutlineW = 1 And Me.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Then
                    ShapeDrawWidth = Math.Abs(Me.l_Width) - 1
                    ShapeDrawHeight = Math.Abs(Me.l_Height) - 1
                Else
                    ShapeDrawWidth = Math.Abs(Me.l_Width)
                    ShapeDrawHeight = Math.Abs(Me.l_Height)
                End If
            Else
                ' E.g. l_Width 100 gives a draw width of 99 for any shape that is not a geometric
                ' rectangle or circle.
                ShapeDrawWidth = Math.Abs(Me.l_Width) - 1
                ShapeDrawHeight = Math.Abs(Me.l_Height) - 1
            End If

            If Me.Feather > 0 Then
            End If

            ShapeWHRatio = Math.Abs(Me.Width / Me.Height)

            Dim ShapeWidth As Long = CLng(ShapeDrawWidth)
            Dim ShapeHeight As Long = CLng(ShapeDrawHeight)

            ' A mirrored axis gets a negative draw size, so the corners computed below come out
            ' swapped.
            If IsWidthSymmetric = True Then
                ShapeDrawWidth = ShapeWidth * -1
            End If
            If IsHeightSymmetric = True Then
                ShapeDrawHeight = ShapeHeight * -1
            End If


            Dim BmpCenterW As Double = DrawRectW / 2
            Dim BmpCenterH As Double = DrawRectH / 2


            ' Centres the shape, with rounding to Long. DrawRectW 120 and width 99 give X1 = 60 -
            ' 49.5 = 10.5, stored as 10, so X2 = 109. A mirrored width of -99 gives X1 = 109.5,
            ' stored as 110, so X2 = 11.
            ShapeDrawX1Larger = BmpCenterW - ShapeDrawWidth / 2
            ShapeDrawY1Larger = BmpCenterH - ShapeDrawHeight / 2
            ShapeDrawX2Larger = ShapeDrawX1Larger + ShapeDrawWidth
            ShapeDrawY2Larger = ShapeDrawY1Larger + ShapeDrawHeight


            Select Case DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                    ' Merges the fill and outline style images through masks drawn from the shape,
                    ' in the order below; each step reuses bitmaps from the step before.
                    Dim CGdiPGet As New BelviVex.ClassBitmapFunctions1
                    ' Saves the outline style's mask before lMsk is reused for geometry.
                    Dim PreviewBitmap_Render_FilledAndOutLine_InnerMsk As Bitmap = lMsk.Clone            'Fifth, we should draw a filled(inner msk) coc-rec and then copy BackGroundBitmap in this block rect.
                    BitmapOriginalRect.X = 0
                    BitmapOriginalRect.Y = 0


                    BitmapOriginalRect.Width = lPic.Width
                    BitmapOriginalRect.Height = lPic.Height
                    ' A 24bpp working copy of the fill style image, since lPic may be 24bpp or
                    ' 32bpp.
                    Dim BackgroundBitmapStretchCopy As Bitmap = CloneBitmapAreaToFormat(lPic, BitmapOriginalRect, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    Dim ShapeBackGroundStretchedBitmap As Bitmap = ShapeBackConstSizeBitmap.Clone

                    ' White background with the shape drawn black and a white outset outline, so
                    ' this mask marks the outline band white.
                    ClsBmp(lMsk, Color.FromArgb(255, 255, 255, 255))
                    DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, True, Color.FromArgb(255, 0, 0, 0), True, OutlineW, Color.FromArgb(255, 255, 255, 255), False, AntiAlias <> 0, 0, True, PenAlignment.Outset, HQGdiPShapePathStr, Me.OutlineDashStyle, -1, -1, Nothing, 0, Me.Angle, DDAngle, Me.OutlineDashCap, False, Me.OutLinesJoinCornersMode)
                    ' Blends the outline style image into the fill copy through that mask; lPic is
                    ' then replaced by the result in lPic's own pixel format.
                    CGdiPGet.PosAlphaMaskBlt24(BackgroundBitmapStretchCopy, BackgroundBitmapStretchCopy, ShapeBackGroundStretchedBitmap, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                    lPic = CloneBitmapAreaToFormat(BackgroundBitmapStretchCopy, BitmapOriginalRect, lPic.PixelFormat)

                    BCls(lMsk)
                    ' The working copy is reused to hold the fill style mask.
                    BackgroundBitmapStretchCopy = dMsk.Clone

                    ' Draws the shape white with no outline into the outline image, which then
                    ' serves as the mask in the next blend to bring the fill mask into lMsk.
                    DrawCustomPolygonByPathGDIPlus(ShapeBackGroundStretchedBitmap, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, True, Color.FromArgb(255, 255, 255, 255), False, 5, ShapeBackColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, -1, Nothing, 0, Me.Angle, DDAngle, DashCap.Flat, False, LineJoin.Miter)
                    CGdiPGet.PosAlphaMaskBlt24(lMsk, lMsk, BackgroundBitmapStretchCopy, ShapeBackGroundStretchedBitmap, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                    ' Redraws the shape black with a white outset outline, so the next blend
                    ' brings the saved outline mask into lMsk along the outline band.
                    DrawCustomPolygonByPathGDIPlus(ShapeBackGroundStretchedBitmap, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, True, Color.FromArgb(255, 0, 0, 0), True, OutlineW, Color.FromArgb(255, 255, 255, 255), False, AntiAlias <> 0, 0, True, PenAlignment.Outset, HQGdiPShapePathStr, Me.OutlineDashStyle, -1, -1, Nothing, 0, Me.Angle, DDAngle, Me.OutlineDashCap, False, Me.OutLinesJoinCornersMode)

                    CGdiPGet.PosAlphaMaskBlt24(lMsk, lMsk, PreviewBitmap_Render_FilledAndOutLine_InnerMsk, ShapeBackGroundStretchedBitmap, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)

                    BackgroundBitmapStretchCopy = Nothing
                    ShapeBackGroundStretchedBitmap = Nothing
                    ' dMsk now holds the combined fill and outline style mask, and lMsk is cleared
                    ' for the plain geometry mask.
                    dMsk = lMsk.Clone

                    BCls(lMsk)
                    ' Geometry mask with fill and outline both white; the returned path string is
                    ' stored at the end of the render.
                    HQGdiPShapePathStrAbs = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, True, Color.FromArgb(255, ShapeFillColor, ShapeFillColor, ShapeFillColor), True, OutlineW, Color.FromArgb(255, ShapeOutlineColor, ShapeOutlineColor, ShapeOutlineColor), False, AntiAlias <> 0, 0, True, PenAlignment.Outset, HQGdiPShapePathStr, Me.OutlineDashStyle, -1, -1, Nothing, 0, Me.Angle, DDAngle, Me.OutlineDashCap, False, Me.OutLinesJoinCornersMode)
                    CGdiPGet = Nothing


                Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                    BCls(lMsk)
                    ' Outline-only geometry: no fill, and a white outset outline OutlineW wide.
                    HQGdiPShapePathStrAbs = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, False, Color.Black, True, OutlineW, Color.FromArgb(255, ShapeOutlineColor, ShapeOutlineColor, ShapeOutlineColor), False, AntiAlias <> 0, 0, True, PenAlignment.Outset, HQGdiPShapePathStr, Me.OutlineDashStyle, -1, -1, Nothing, 0, Me.Angle, DDAngle, Me.OutlineDashCap, False, Me.OutLinesJoinCornersMode)

                Case Else
                    BCls(lMsk)
                    ' Fill-only geometry: a white fill with the outline turned off.
                    HQGdiPShapePathStrAbs = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, ShapeDrawX1Larger, ShapeDrawY1Larger, ShapeDrawX2Larger, ShapeDrawY2Larger, True, Color.FromArgb(255, ShapeFillColor, ShapeFillColor, ShapeFillColor), False, 5, ShapeBackColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, -1, Nothing, 0, Me.Angle, DDAngle, DashCap.Flat, False, LineJoin.Miter)

            End Select
        End If

        If VB6_6ChannelMode = True Then
            ' 6-channel mode merges the geometry mask with the style mask. lMsk is then cloned to
            ' a fresh 24bpp bitmap of the same size for the caller.
            BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, dMsk)
            ShapeClipRect.X = 0
            ShapeClipRect.Y = 0
            ShapeClipRect.Width = lMsk.Width
            ShapeClipRect.Height = lMsk.Height
            lMsk = lMsk.Clone(ShapeClipRect, Imaging.PixelFormat.Format24bppRgb)

        Else

            'High quality copy into fill
            Select Case DrawStyle
                ' 32bpp mode combines the two masks over the whole area, using a different routine
                ' for the filled-and-outlined style.
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                    BitBltLowValue(lMsk, dMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                Case Else
                    BitBltBlueChLowValueFast(lMsk, dMsk)
            End Select

            ' Writes the combined mask into lPic as its alpha channel; lMsk is then dropped, so
            ' the caller gets only lPic.
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)

            lMsk = Nothing
        End If
        ShapeBackConstSizeBitmap = Nothing
        dMsk = Nothing
        RenderShape_To_Bitmap = ShapeCenterAngle

        ' Reached only at the end of a render, so a render that throws earlier leaves the previous
        ' value.
        LastRendered_Absolute_HQGdiPShapePathStr = HQGdiPShapePathStrAbs


    End Function

    ''' <summary>
    ''' Draws the path in DColor at opacity DOpacity between (x1, y1) and (x2, y2), following
    ''' DrawStyle. Zoom scales the outline as a percentage: OutlineW 4 at Zoom 50 draws 2. Unlike
    ''' the full render, the outline is inset and solid with flat caps.
    ''' </summary>
    Public Sub RenderShapePreivewSemiTransTo_Bitmap(ByRef l_Bitmap As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByVal DColor As Color, ByVal DOpacity As Long, ByVal Zoom As Double)
        'Render to our shape preview control.Zoom in shape preview control is very useless because i rescale the selection borders when Zoom is (..).

        If x2 > x1 Then
            x1 = x1
            x2 = x2
        Else
            x1 = x1
            x2 = x2
        End If

        If y2 > y1 Then
            y1 = y1
            y2 = y2
        Else
            y1 = y1
            y2 = y2
        End If


        Dim ShapeBackColor As Color
        Select Case DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, True, OutlineW * Zoom / 100, DColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, DOpacity, Nothing, 0, Me.Angle, False, DashCap.Flat, False, Me.OutLinesJoinCornersMode)
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                ' Outline only; the fill flag is False and ShapeBackColor keeps its default value.
                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, False, ShapeBackColor, True, OutlineW * Zoom / 100, DColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, DOpacity, Nothing, 0, Me.Angle, False, DashCap.Flat, False, Me.OutLinesJoinCornersMode)

            Case Else
                ' Fill only, with the outline turned off.
                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, False, 5, ShapeBackColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, DOpacity, Nothing, 0, Me.Angle, False, DashCap.Flat, False, Me.OutLinesJoinCornersMode)

        End Select

    End Sub

    ''' <summary>
    ''' Older preview that always fills the shape in DColor with no outline and a mitred join,
    ''' whatever DrawStyle is.
    ''' </summary>
    Public Sub RenderShapePreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bitmap As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByVal DColor As Color, ByVal DOpacity As Long, ByVal l_AbsZoom As Long)
        'Render to our shape preview control.Zoom in shape preview control is very useless because i rescale the selection borders when Zoom is (..).

        If l_AbsZoom < 0 Then
            l_AbsZoom = -1 / l_AbsZoom
        End If
        If x2 > x1 Then
            x1 = x1
            x2 = x2
        Else
            x1 = x1
            x2 = x2
        End If


        If y2 > y1 Then
            y1 = y1
            y2 = y2
        Else
            y1 = y1
            y2 = y2
        End If

        Dim ShapeBackColor As Color
        DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, False, 5, ShapeBackColor, False, AntiAlias <> 0, 0, True, PenAlignment.Inset, HQGdiPShapePathStr, DashStyle.Solid, -1, DOpacity, Nothing, 0, Me.Angle, False, DashCap.Flat, False, LineJoin.Miter)

    End Sub

    ''' <summary>
    ''' Fills ShapePath from the library and ID. When CreatePath leaves the path string empty, one
    ''' is built from the points, so both describe the same shape.
    ''' </summary>
    Private Sub CreateShapePath()

        CreatePath(ShapePath, Me.ShapeLibrary, Me.ShapeID, HQGdiPShapePathStr, True, 0, 0, True)

        If HQGdiPShapePathStr = "" Then
            HQGdiPShapePathStr = ConvPathToHQGdiPPathString(ShapePath)

        End If


    End Sub

    ''' <summary>
    ''' Setting the ID rebuilds the path at once with the current ShapeLibrary; changing both builds
    ''' it once per assignment.
    ''' </summary>
    Public Property ShapeID() As Long
        Get
            ShapeID = l_ShapeID
        End Get
        Set(ByVal Value As Long)
            l_ShapeID = Value

            CreateShapePath()
        End Set
    End Property

    Public Property ShapeLibrary() As pathType
        Get
            ShapeLibrary = l_ShapeLibrary
        End Get
        Set(ByVal Value As pathType)
            l_ShapeLibrary = Value

            CreateShapePath()
        End Set
    End Property

    ''' <summary>
    ''' Render bitmap width: |Width| when unrotated, otherwise the width of the rotated box from
    ''' GetOuterBlockRectWH, plus SurfaceSecurityBorder on each side. With the defaults this is 100
    ''' + 2 × 3 = 106.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim ShapeDrawX2 As Double
            Dim ShapeDrawY2 As Double

            If Me.Angle = 0 Then
                ShapeDrawX2 = System.Math.Abs(Me.Width)
            Else
                GetOuterBlockRectWH(System.Math.Abs(Width), System.Math.Abs(Height), Me.Angle, ShapeDrawX2, ShapeDrawY2)
            End If
            ShapeDrawX2 = ShapeDrawX2 + (2 * Me.SurfaceSecurityBorder)

            Return ShapeDrawX2

        End Get

    End Property

    ''' <summary>
    ''' Same as DrawRectW but for height; only the second output of GetOuterBlockRectWH is used.
    ''' </summary>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim ShapeDrawX2 As Double
            Dim ShapeDrawY2 As Double

            If Me.Angle = 0 Then
                ShapeDrawY2 = System.Math.Abs(Me.Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Me.Angle, ShapeDrawX2, ShapeDrawY2)
            End If
            ShapeDrawY2 = (ShapeDrawY2) + (2 * Me.SurfaceSecurityBorder)

            Return ShapeDrawY2

        End Get

    End Property

    ''' <summary>
    ''' Callers see the outline width included for outlined styles, but l_Width stores the size
    ''' without it. The sign is kept, 0 becomes 1, and the stored magnitude is at least 1. E.g.
    ''' outlined with OutlineW 4, setting 3 stores 1 and reads back 5, and setting -10 stores -6 and
    ''' reads back -10. Since DrawStyle and OutlineW are read on get, changing them later changes
    ''' Width.
    ''' </summary>
    Public Property Width() As Long
        Get
            If Me.l_Width > 0 Then Return Me.l_Width + Me.RelevantForWHOutlineW
            Return Me.l_Width - Me.RelevantForWHOutlineW

        End Get

        Set(ByVal Value As Long)
            If Value = 0 Then Value = 1
            If Value > 0 Then
                Me.l_Width = Value - Me.RelevantForWHOutlineW
                If Me.l_Width < 1 Then Me.l_Width = 1
            Else
                Me.l_Width = Value + Me.RelevantForWHOutlineW
                If Me.l_Width > -1 Then Me.l_Width = -1
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same rules as Width, applied to l_Height.
    ''' </summary>
    Public Property Height() As Long
        Get
            If Me.l_Height > 0 Then Return Me.l_Height + Me.RelevantForWHOutlineW
            Return Me.l_Height - Me.RelevantForWHOutlineW

        End Get

        Set(ByVal Value As Long)
            If Value = 0 Then Value = 1
            If Value > 0 Then
                Me.l_Height = Value - Me.RelevantForWHOutlineW
                If Me.l_Height < 1 Then Me.l_Height = 1
            Else
                Me.l_Height = Value + Me.RelevantForWHOutlineW
                If Me.l_Height > -1 Then Me.l_Height = -1
            End If

        End Set
    End Property

    ''' <summary>
    ''' Pixels kept free on each side of the render bitmap, summed from the base border, effects
    ''' border, feather and outline width; the defaults give 2 + 0 + 0 + 1 = 3.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorder() As Double
        Get
            Return Me.l_SurfaceSecurityBorder + EffectsSecurityBorder + Feather + OutlineW

        End Get
    End Property

    ''' <summary>
    ''' Lets callers replace the path string used by every draw without changing ShapePath.
    ''' </summary>
    Public Property ShapeHQGdiPPathStr() As String
        Get
            Return HQGdiPShapePathStr
        End Get
        Set(ByVal Value As String)
            HQGdiPShapePathStr = Value

        End Set
    End Property

    ''' <summary>
    ''' Holds the path string from the final geometry draw of the last RenderShape_To_Bitmap; it is
    ''' Nothing before the first render.
    ''' </summary>
    Public ReadOnly Property ShapeLastRenderedAbsoluteHQGdiPPathStr() As String
        Get
            Return LastRendered_Absolute_HQGdiPShapePathStr
        End Get
    End Property

    ''' <summary>
    ''' Gives OutlineW for outlined or filled-and-outlined styles and 0 otherwise; Width and Height
    ''' use it to convert between outer and stored size.
    ''' </summary>
    Public ReadOnly Property RelevantForWHOutlineW() As Integer
        Get
            If Me.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or Me.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then Return Me.OutlineW
            Return 0
        End Get

    End Property
End Class
