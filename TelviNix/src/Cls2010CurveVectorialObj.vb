' Keeps an editable spline curve as a list of control points and renders it into bitmaps with its
' stroke and fill styles. Control points live in a shape-local box that runs from 0 to Width and 0
' to Height, or from the negative size up to 0 when a size is negative. RefreshCurve shifts them
' by SurfaceSecurityBorder into the bitmap frame and rebuilds CurvePathData, and the point-editing
' members end by calling it. The render methods size their bitmaps from DrawRectW and DrawRectH,
' paint the styles into picture and mask bitmaps, draw the path into a mask and merge the results.
' Depending on VB6_6ChannelMode, they return either a 24bpp picture with a separate 24bpp mask, or
' a 32bpp picture that carries the mask as alpha. RenderCurvePreivewSemiTrans_To_Bitmap reuses the
' stroke-only preview render to overlay a tinted, zoomed and rotated copy of the curve on another
' bitmap.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Drawing2D
Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlMain
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlBitmapMemoryBltFunctions
Imports TelviNix.Cls2010GdiPlusDraw

Public Class Cls2010CurveVectorialObj
    Implements IDisposable
    ' To detect redundant calls
    Private disposedValue As Boolean
    Public NameS As String
    ''' <summary>
    ''' Base margin, in pixels, that SurfaceSecurityBorder adds around the curve; the constructor
    ''' sets it to 2. Because this is a public field, changing it moves the path only at the next
    ''' RefreshCurve.
    ''' </summary>
    Public l_SurfaceSecurityBorder As Long
    '---------------------------------
    Private CurveLineType As CurveType
    ''' <summary>
    ''' Control points in shape-local coordinates, kept within 0..Width and 0..Height, or Width..0
    ''' and Height..0 for a negative size. RefreshCurve turns them into bitmap coordinates, and the
    ''' editing members keep at least three of them.
    ''' </summary>
    Private CurvePointsPre() As PointF
    ''' <summary>
    ''' When True, RefreshCurve asks CurvePathData for a closed path, and RenderCurve_To_Bitmap uses
    ''' the closed renderer outside preview mode.
    ''' </summary>
    Private l_ClosedCurve As Boolean = False
    ''' <summary>
    ''' Signed width: a negative value mirrors the shape horizontally. The setter never leaves it at
    ''' 0.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' Rotation in degrees. It enlarges DrawRectW and DrawRectH, is passed to the style painters,
    ''' and is negated for the preview overlay.
    ''' </summary>
    Public Angle As Double
    ''' <summary>
    ''' The stroke width and the border both use the absolute value, so a negative width draws like
    ''' a positive one.
    ''' </summary>
    Public CurveLineW As Double
    Public FillOpc As Long
    Public CurveSCap As LineCap
    Public CurveECap As LineCap
    Public CurveJoinLinesMode As LineJoin = LineJoin.Miter
    Public CurveDashStyle As DashStyle
    Public CurveDashCap As System.Drawing.Drawing2D.DashCap
    'Curve Controls
    Public AntiAlias As Integer
    Public Density As Long
    ''' <summary>
    ''' Adds directly to SurfaceSecurityBorder, so each unit of feather widens the bitmap margin by
    ''' one pixel on every side.
    ''' </summary>
    Public Feather As Long
    Public SharpCurveFeather As Long
    Public AutoTrackCurveAngle As Boolean
    ''' <summary>
    ''' Style used for the whole open curve and for the outline of a closed curve. In the closed
    ''' FilledAndOutlined and OutLined cases it paints the stroke area.
    ''' </summary>
    Public CurveFillStyle As Cls2010Styles
    ''' <summary>
    ''' Read only by the closed renderer: it picks fill plus outline, outline only, or fill only
    ''' (any other value).
    ''' </summary>
    Public DrawStyle As ShapeDrawStyle
    ''' <summary>
    ''' Style for the interior of a closed curve, used by the closed renderer's FilledAndOutlined
    ''' case and its fill-only case.
    ''' </summary>
    Public CurveClosedPathFillStyle As Cls2010Styles
    Public GradFlipH As Boolean
    Public GradFlipV As Boolean
    ''' <summary>
    ''' Extra margin added into SurfaceSecurityBorder beside the base border, feather and line
    ''' width.
    ''' </summary>
    Public EffectsSecurityBorder As Long
    '-------------------------------------
    Private ActiveCurvePointIDX As Long = -1
    '-------------------------------------
    Private CurvePathData As Cls2010PathVectorial
    ''' <summary>
    ''' Spline tension stored as 0..1; TensValue exposes it as 0..100.
    ''' </summary>
    Private CurvePathTensValue As Single = 0.5
    '------------------
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The object owns both style instances created in the constructor and releases them here
        ' once. The disposing flag does not change what is released.
        If Not Me.disposedValue Then
            If Me.CurveFillStyle IsNot Nothing Then
                Me.CurveFillStyle.Dispose()
                Me.CurveFillStyle = Nothing
            End If
            If Me.CurveClosedPathFillStyle IsNot Nothing Then
                Me.CurveClosedPathFillStyle.Dispose()
                Me.CurveClosedPathFillStyle = Nothing
            End If
        End If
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
    ''' <summary>
    ''' Builds a 100x100 open curve with four points and default stroke settings. Point and size
    ''' setup must come before the render settings because the size setters rebuild the path.
    ''' </summary>
    Sub New()
        '--------------------------
        NameS = "Deafult Curve"
        Me.CurveFillStyle = New Cls2010Styles(True)
        Me.CurveClosedPathFillStyle = New Cls2010Styles(True)
        Me.CurveFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        Me.CurveClosedPathFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        Me.CurveLineType = CurveType.FreeCurve
        Me.CurvePointsPre = Nothing
        ' Four default points along the diagonal from (0,0) to (100,100), the minimum-plus-one
        ' that DeleteControlPoint allows to shrink to three.
        ReDim Me.CurvePointsPre(3)
        Me.CurvePointsPre(0).X = 0 : Me.CurvePointsPre(0).Y = 0
        Me.CurvePointsPre(1).X = 35 : Me.CurvePointsPre(1).Y = 25
        Me.CurvePointsPre(2).X = 65 : Me.CurvePointsPre(2).Y = 75
        Me.CurvePointsPre(3).X = 100 : Me.CurvePointsPre(3).Y = 100
        Me.CurvePathTensValue = 0.5
        Me.CurvePathData = Nothing
        Me.CurvePathData = New Cls2010PathVectorial
        '-------------------
        Me.l_ClosedCurve = False
        ' Builds the first path while l_Width is still 0. The Width and Height setters below
        ' rescale the points and rebuild it again through ZoomPath.
        Me.RefreshCurve()
        '-------------------
        Me.Width = 100
        Me.Height = 100
        '-------------------
        Me.Angle = 0
        Me.CurvePathData.ScaleMode = PathScaleMode.Mode_ZoomScale
        Me.CurveSCap = LineCap.Flat
        Me.CurveECap = LineCap.Flat
        Me.CurveJoinLinesMode = LineJoin.Miter
        Me.CurveDashStyle = DashStyle.Solid
        Me.CurveDashCap = Drawing2D.DashCap.Flat
        Me.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        Me.CurveLineW = 5
        Me.FillOpc = 100

        Me.AntiAlias = 1
        Me.Density = 100
        Me.Feather = 0
        Me.SharpCurveFeather = 0
        Me.AutoTrackCurveAngle = True
        ''---------------------------------------
        Me.GradFlipH = False
        Me.GradFlipV = False
        '---------------------
        Me.EffectsSecurityBorder = 0
        ' With these defaults SurfaceSecurityBorder is 2 + 0 + 0 + 5 + 1 = 8, so a 100x100 curve
        ' renders into a 116x116 bitmap.
        Me.l_SurfaceSecurityBorder = 2
    End Sub
    ''' <summary>
    ''' Width of the render bitmap: the absolute width, or the rotated outer box width when Angle is
    ''' not 0, plus the border on both sides.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim NewWidth As Double, NewHeight As Double
            If Me.Angle = 0 Then
                NewWidth = Math.Abs(Me.Width)
            Else
                ' NewWidth is filled from the width, height and angle by GetOuterBlockRectWH.
                ' NewHeight is computed too but not used here.
                Call GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, NewWidth, NewHeight)
            End If
            ' Example: Width -100, Angle 0, border 8 gives 100 + 16 = 116.
            NewWidth = NewWidth + 2 * Me.SurfaceSecurityBorder
            Return NewWidth
        End Get
    End Property
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim NewWidth As Double, NewHeight As Double
            If Me.Angle = 0 Then
                NewHeight = Math.Abs(Me.Height)
            Else
                Call GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, NewWidth, NewHeight)
            End If
            NewHeight = NewHeight + 2 * Me.SurfaceSecurityBorder
            Return NewHeight
        End Get
    End Property
    ''' <summary>
    ''' Returns the signed width. Callers that need a size use Math.Abs, and a negative result
    ''' signals the mirrored layout.
    ''' </summary>
    Public Property Width() As Long
        Get
            If Me.l_Width > 0 Then
                Width = Me.l_Width
            Else
                Width = Me.l_Width
            End If
        End Get
        Set(ByVal Value As Long)
            ' A value of 0 becomes 1. A positive value is stored as given, and a negative value
            ' stays negative (at most -1), which keeps the sign meaningful for mirroring.
            If Value = 0 Then Value = 1
            If Value > 0 Then
                Me.l_Width = Value
                If Me.l_Width < 1 Then Me.l_Width = 1
            Else
                Me.l_Width = Value
                If Me.l_Width > -1 Then Me.l_Width = -1
            End If
            ' Rescales the points by the ratio of the new width to the width last recorded in
            ' CurvePathData, before recording the new one. Example: recorded width 100 and new
            ' width 200 doubles every X; a new width of -100 negates every X, moving the points
            ' into the mirrored range. l_Width is already updated, so the RefreshCurve inside
            ' ZoomPath uses the new sign and offset.
            Call Me.ZoomPath(Me.l_Width / Me.CurvePathData.Width, 1)
            Me.CurvePathData.Width = Me.l_Width

        End Set
    End Property

    ''' <summary>
    ''' Vertical counterpart of Width: same zero and sign rules, and it rescales only Y through
    ''' ZoomPath.
    ''' </summary>
    Public Property Height() As Long
        Get
            If Me.l_Height > 0 Then
                Height = Me.l_Height
            Else
                Height = Me.l_Height
            End If
        End Get
        Set(ByVal Value As Long)
            If Value = 0 Then Value = 1
            If Value > 0 Then
                Me.l_Height = Value
                If Me.l_Height < 1 Then Me.l_Height = 1
            Else
                Me.l_Height = Value
                If Me.l_Height > -1 Then Me.l_Height = -1
            End If
            ' Y is scaled by the new height over the recorded path height, and then the new height
            ' is recorded.
            Call Me.ZoomPath(1, Me.l_Height / Me.CurvePathData.Height)

            Me.CurvePathData.Height = Me.l_Height
        End Set
    End Property
    ''' <summary>
    ''' Multiplies every control point by separate X and Y factors around the local origin, then
    ''' rebuilds the path. It does nothing when there are no points.
    ''' </summary>
    Public Sub ZoomPath(ByVal ZoomX As Single, ByVal ZoomY As Single)
        Dim lIdx As Integer
        If Me.CurvePointsPre Is Nothing = False Then
            For lIdx = 0 To UBound(Me.CurvePointsPre)
                Me.CurvePointsPre(lIdx).X = Me.CurvePointsPre(lIdx).X * ZoomX
                Me.CurvePointsPre(lIdx).Y = Me.CurvePointsPre(lIdx).Y * ZoomY
            Next lIdx
            Me.RefreshCurve()
        End If
    End Sub
    ''' <summary>
    ''' Margin on each side of the curve inside the render bitmap: base border + effects border +
    ''' feather + |line width| + 1, so the stroke never touches the bitmap edge. Example: 2 + 0 + 0
    ''' + 5 + 1 = 8.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorder() As Double
        Get
            SurfaceSecurityBorder = Me.l_SurfaceSecurityBorder + Me.EffectsSecurityBorder + Me.Feather + Abs(Me.CurveLineW) + 1
        End Get
    End Property

    ''' <summary>
    ''' Chooses the renderer. A closed curve uses the closed renderer only for a full render;
    ''' preview mode always takes the open renderer, which draws only the stroke. Both renderers
    ''' return their bitmaps through the ByRef arguments.
    ''' </summary>
    Public Function RenderCurve_To_Bitmap(ByRef lPic As System.Drawing.Bitmap, _
                                           Optional ByRef lMsk As System.Drawing.Bitmap = Nothing, _
                                                     Optional ByVal RenderForPreviewMode As Boolean = False, _
                                                     Optional ByVal VB6_6ChannelMode As Boolean = True) As Double
        If Me.ClosedCurve = True And RenderForPreviewMode = False Then
            Call Render_CLOSED_Curve_To_Bitmap(lPic, lMsk, RenderForPreviewMode, VB6_6ChannelMode)
        Else
            Call Render_OPENED_Curve_To_Bitmap(lPic, lMsk, RenderForPreviewMode, VB6_6ChannelMode)
        End If
    End Function

    ''' <summary>
    ''' Renders the curve as a stroke. In preview mode only lMsk is produced, holding the white
    ''' stroke, and lPic stays Nothing. In a full render the fill style is painted into lPic and the
    ''' style mask into lBmpMask, and the stroke mask is then merged with them. In 32bpp mode the
    ''' merge goes into lPic's alpha channel and lMsk comes back Nothing.
    ''' </summary>
    Public Function Render_OPENED_Curve_To_Bitmap(ByRef lPic As _
                                 System.Drawing.Bitmap, _
                                 Optional ByRef lMsk As System.Drawing.Bitmap = Nothing, _
                                 Optional ByVal RenderForPreviewMode As Boolean = False, _
                                 Optional ByVal VB6_6ChannelMode As Boolean = True) As Double
        Dim lChr As Integer
        Dim tmpBGPic As Bitmap
        Dim tmpGradMsk As Bitmap
        Dim lBmpMask As Bitmap
        Dim tmpGdip As Cls2010GdiPlusDraw
        Dim l_AntiAlias As Integer

        Dim lAscectAngle As Double
        Dim Fc As Boolean = False
        Dim lWm As Boolean, lHm As Boolean 'Gradient Flip
        Dim tmpFlColor As BelviVex.ClassBitmapFunctions1
        Dim lDrawWidth As Double
        Dim lDrawHeight As Double
        Dim xAddW As Double
        Dim xAddH As Double
        '--------------------
        Dim xx1 As Long, xy1 As Long, xx2 As Long, xy2 As Long
        '----------------------
        Dim lCurrentG As PointF
        '-----------------
        Dim lPar As Double
        l_AntiAlias = Me.AntiAlias
        '--------------
        lPic = Nothing
        lMsk = Nothing
        ' The mask is always created, at the same DrawRectW by DrawRectH size as the picture,
        ' because the stroke is drawn into it in both modes.
        lMsk = New System.Drawing.Bitmap(Me.DrawRectW, Me.DrawRectH, _
                               System.Drawing.Imaging.PixelFormat.Format24bppRGB)

        '--------------------------------------------------------------------
        Dim l_Color As Color
        ' Only a full render needs the styled picture and the style mask; 24bpp is chosen for the
        ' separate-mask mode and 32bpp ARGB when the mask becomes alpha.
        If Not RenderForPreviewMode Then
            If VB6_6ChannelMode = True Then
                lPic = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                 System.Drawing.Imaging.PixelFormat.Format24bppRGB) '
            Else
                lPic = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                 System.Drawing.Imaging.PixelFormat.Format32bppArgb) '
            End If
            lBmpMask = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                 System.Drawing.Imaging.PixelFormat.Format24bppRGB) '

            '--------------------
        End If
        ' A negative width or height flips the style horizontally or vertically, so gradients
        ' follow the mirrored shape.
        If Me.l_Width > 0 Then lWm = False Else lWm = True
        If Me.l_Height > 0 Then lHm = False Else lHm = True
        '----------------------------------------
        Dim XVal As Long
        Dim YVal As Long
        Const ssAlpha As Integer = 1
        Const SurfaceTransHighValue As Integer = 255
        Const SurfaceTransLowValue As Integer = 255
        '-----------------
        If Not RenderForPreviewMode Then
            ' Paints the style over the whole bitmap using Smart_Fit stretching and the rotation
            ' angle. Its mask companion fills lBmpMask with matching arguments, so the two stay
            ' aligned.
            Call Me.CurveFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
            Call Me.CurveFillStyle.SetPosStyler_Mask_To_Bitmap(lBmpMask, 0, 0, lBmpMask.Width, lBmpMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
        End If
        '-----------------------------------
        Dim l_W As Double, l_H As Double
        l_W = Abs(Me.l_Width) - 1
        l_H = Abs(Me.l_Height) - 1
        '------------------------------------
        If Me.Feather > 0 Then
        End If
        '-----------------
        '-----------------------------------------------------------------
        Dim lLeft As Long, lRight As Long, lTop As Long, lBottom As Long
        '--------------------------
        Dim lAscpect As Double
        lAscpect = Abs(Me.Width / Me.Height)
        '-----------------------------------------
        Dim lWrx As Long, lWry As Long
        lWrx = l_W
        lWry = l_H
        If lWm Then l_W = (lWrx * -1)
        If lHm Then l_H = (lWry * -1)
        Dim xAddleft As Double
        Dim xAddTop As Double
        xAddleft = Me.DrawRectW / 2 - l_W / 2
        xAddTop = Me.DrawRectH / 2 - l_H / 2
        '----------------------------------------
        lLeft = xAddleft
        lTop = xAddTop
        '-----------------------------------------------
        lBottom = lTop + l_H
        lRight = lLeft + l_W
        '------------------------------
        Call BCls(lMsk)
        '-------------------------------------
        tmpGdip = New Cls2010GdiPlusDraw
        ' The stroke is drawn into the cleared mask, so afterwards lMsk holds just the curve's
        ' coverage.
        Call tmpGdip.SetImageBitmap(lMsk)
        ' Antialiasing is on only when AntiAlias is exactly 1.
        If l_AntiAlias = 1 Then
            tmpGdip.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            tmpGdip.SmoothMode = Drawing2D.SmoothingMode.None
        End If

        ' Strokes the path in opaque white with the absolute line width, using the configured
        ' caps, dash style, dash cap and line join.
        tmpGdip.DrawPath(Me.CurvePathData.ClsPath, Abs(Me.CurveLineW), Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
        tmpGdip = Nothing
        '-----------------------------
        If VB6_6ChannelMode = True Then
            If Not RenderForPreviewMode Then
                ' Merges the stroke mask in lMsk with the style mask in lBmpMask; lMsk is the
                ' bitmap whose result the caller receives.
                Call BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, lBmpMask)
                Dim rBmpNew As Bitmap
                Dim R As Rectangle
                R.X = 0
                R.Y = 0
                R.Width = lMsk.Width
                R.Height = lMsk.Height
                ' Replaces lMsk with a 24bpp copy of the whole bitmap, so the caller always
                ' receives a mask in that format.
                rBmpNew = lMsk.Clone(R, Imaging.PixelFormat.Format24bppRgb)
                lMsk = rBmpNew
                rBmpNew = Nothing
            End If
        Else
            ' ARGB mode: the merged mask is written into lPic's alpha channel, and lMsk is then
            ' dropped, so the caller gets only lPic.
            If Not RenderForPreviewMode Then
                Call BitBltBlueChLowValueFast(lMsk, lBmpMask)
                ' Copies the mask in lMsk into the alpha channel of lPic, starting at the origin
                ' and covering the full bitmap.
                Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                '------------------------------
                lMsk = Nothing
            End If
        End If
        tmpBGPic = Nothing
        lBmpMask = Nothing
        '--------------------------
        Return lPar
    End Function

    ''' <summary>
    ''' Renders a closed curve according to DrawStyle. The styles are painted first:
    ''' CurveClosedPathFillStyle for the interior and CurveFillStyle for the outline. The path is
    ''' then drawn into masks, the pictures and masks are merged, and lPic and lMsk are returned in
    ''' the same formats as the open renderer.
    ''' </summary>
    Public Function Render_CLOSED_Curve_To_Bitmap(ByRef lPic As _
                                     System.Drawing.Bitmap, _
                                     Optional ByRef lMsk As System.Drawing.Bitmap = Nothing, _
                                     Optional ByVal RenderForPreviewMode As Boolean = False, _
                                     Optional ByVal VB6_6ChannelMode As Boolean = True) As Double
        Dim lChr As Integer
        Dim tmpBGPic As Bitmap
        Dim tmpGradMsk As Bitmap
        Dim lBmpMask As Bitmap
        Dim tmpGdip As Cls2010GdiPlusDraw
        Dim l_AntiAlias As Integer

        Dim lAscectAngle As Double
        Dim Fc As Boolean = False
        Dim lWm As Boolean, lHm As Boolean 'Gradient Flip
        Dim tmpFlColor As BelviVex.ClassBitmapFunctions1
        Dim lDrawWidth As Double
        Dim lDrawHeight As Double
        Dim xAddW As Double
        Dim xAddH As Double
        '----------------------
        Dim lCurrentG As PointF
        '-----------------
        Dim lPar As Double
        l_AntiAlias = Me.AntiAlias
        '--------------
        lPic = Nothing
        lMsk = Nothing
        ' Unlike the open renderer, all three bitmaps are always created here, because there is no
        ' preview mode on this path.
        If VB6_6ChannelMode = True Then
            lPic = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                  System.Drawing.Imaging.PixelFormat.Format24bppRGB) '
        Else
            lPic = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                  System.Drawing.Imaging.PixelFormat.Format32bppArgb) '
        End If
        lMsk = New System.Drawing.Bitmap(Me.DrawRectW, Me.DrawRectH, _
                               System.Drawing.Imaging.PixelFormat.Format24bppRGB)

        lBmpMask = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                              System.Drawing.Imaging.PixelFormat.Format24bppRGB) '

        '--------------------------------------------------------------------
        If Me.l_Width > 0 Then lWm = False Else lWm = True
        If Me.l_Height > 0 Then lHm = False Else lHm = True
        '----------------------------------------
        Dim XVal As Long
        Dim YVal As Long
        Const ssAlpha As Integer = 1
        Const SurfaceTransHighValue As Integer = 255
        Const SurfaceTransLowValue As Integer = 255
        '-----------------
        Dim tmpGradLowest_Mask As Bitmap
        Dim tmp_Lowest_Mask As Bitmap
        Dim tmpGradLowest_Pic As Bitmap
        Dim tmp_Lowest_Pic As Bitmap
        '-----------
        Select Case Me.DrawStyle
            ' Fill plus outline needs both styles. The interior style goes into lPic and lBmpMask,
            ' and the outline style into tmpGradLowest_Pic and lMsk, for the compositing below.
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                tmpGradLowest_Pic = New Bitmap(Me.DrawRectW, Me.DrawRectH, _
                                     System.Drawing.Imaging.PixelFormat.Format24bppRGB) '
                '----------
                Call Me.CurveClosedPathFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                Call Me.CurveClosedPathFillStyle.SetPosStyler_Mask_To_Bitmap(lBmpMask, 0, 0, lBmpMask.Width, lBmpMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)                '---------
                Call Me.CurveFillStyle.SetPosStyler_Style_To_Bitmap(tmpGradLowest_Pic, 0, 0, tmpGradLowest_Pic.Width, tmpGradLowest_Pic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                ' Here lMsk temporarily holds the outline style's mask rather than a path mask; it
                ' is cloned before being cleared.
                Call Me.CurveFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                '---------
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                '------------
                Call Me.CurveFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                ' Outline only: the outline style fills the whole picture, and the path stroke
                ' later limits it.
                Call Me.CurveFillStyle.SetPosStyler_Mask_To_Bitmap(lBmpMask, 0, 0, lBmpMask.Width, lBmpMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                '----------
            Case Else
                '------------
                Call Me.CurveClosedPathFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)
                ' Fill only: the interior style fills the whole picture, and the filled path later
                ' limits it.
                Call Me.CurveClosedPathFillStyle.SetPosStyler_Mask_To_Bitmap(lBmpMask, 0, 0, lBmpMask.Width, lBmpMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, lWm, lHm, Me.Angle, -1, -1, InterpolationMode.Default)                '---------
                '----------
        End Select
        '-----------------------------------
        If Me.Feather > 0 Then
        End If
        '-----------------
        Dim l_W As Double, l_H As Double
        '-----------------------------------------------------------------
        Dim lLeft As Long, lRight As Long, lTop As Long, lBottom As Long
        '--------------------------
        Dim lAscpect As Double
        lAscpect = Abs(Me.Width / Me.Height)
        '-----------------------------------------
        Dim lWrx As Long, lWry As Long
        lWrx = l_W
        lWry = l_H
        If lWm Then l_W = (lWrx * -1)
        If lHm Then l_H = (lWry * -1)
        Dim xAddleft As Double
        Dim xAddTop As Double
        xAddleft = Me.DrawRectW / 2 - l_W / 2
        xAddTop = Me.DrawRectH / 2 - l_H / 2
        '----------------------------------------
        lLeft = xAddleft
        lTop = xAddTop
        '-----------------------------------------------
        lBottom = lTop + l_H
        lRight = lLeft + l_W


        '-------------------------------------
        tmpGdip = New Cls2010GdiPlusDraw
        ' Same antialias rule as the open renderer: only the value 1 enables it.
        If l_AntiAlias = 1 Then tmpGdip.SmoothMode = Drawing2D.SmoothingMode.AntiAlias Else tmpGdip.SmoothMode = Drawing2D.SmoothingMode.None
        ' Second pass: draw the path into masks and combine them according to DrawStyle.
        Select Case Me.DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                Dim tmpACGdi As BelviVex.ClassBitmapFunctions1 = Nothing
                Dim tmpBmpHolder_1 As Bitmap = Nothing
                Dim tmpBmpHolder As Bitmap = Nothing
                Dim tmpBmpHolder_2 As Bitmap = Nothing
                '------------
                Dim R As Rectangle
                '-----------------------
                tmpACGdi = New BelviVex.ClassBitmapFunctions1
                '-----------------------
                tmpBmpHolder_1 = lMsk.Clone
                R.X = 0
                R.Y = 0
                R.Width = lPic.Width
                R.Height = lPic.Height
                ' The 24bpp working copy of the interior picture lets PosAlphaMaskBlt24 work on it
                ' whichever format lPic has; R covers the whole bitmap.
                tmpBmpHolder = CloneBitmapAreaToFormat(lPic, R, Imaging.PixelFormat.Format24bppRgb)
                '----------------
                tmpBmpHolder_2 = tmpGradLowest_Pic.Clone
                ' The path mask starts white, the interior is filled black, and the outline is
                ' stroked white over it, so the interior and the outline differ in this mask.
                Call ClsBmp(lMsk, Color.FromArgb(255, 255, 255, 255))
                Call tmpGdip.SetImageBitmap(lMsk)
                Call tmpGdip.FillPath(Me.CurvePathData.ClsPath, Color.FromArgb(255, 0, 0, 0))
                Call tmpGdip.DrawPath(Me.CurvePathData.ClsPath, Abs(Me.CurveLineW), Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
                ' Given the interior picture, the outline picture and this path mask,
                ' PosAlphaMaskBlt24 builds the combined picture in tmpBmpHolder.
                Call tmpACGdi.PosAlphaMaskBlt24(tmpBmpHolder, tmpBmpHolder, tmpBmpHolder_2, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                ' Copies the combined picture back into lPic in lPic's own pixel format, 24bpp or
                ' 32bpp ARGB.
                lPic = CloneBitmapAreaToFormat(tmpBmpHolder, R, lPic.PixelFormat)
                Call BCls(lMsk)
                ' Now the masks: tmpBmpHolder takes a copy of the interior style mask, and
                ' tmpBmpHolder_2, whose picture is already used, becomes a drawing surface.
                tmpBmpHolder = lBmpMask.Clone
                Call tmpGdip.SetImageBitmap(tmpBmpHolder_2)
                Call tmpGdip.FillPath(Me.CurvePathData.ClsPath, Color.FromArgb(255, 255, 255, 255))
                ' Puts the interior style mask into the cleared lMsk, with the surface where the
                ' path was filled white as the fourth bitmap.
                Call tmpACGdi.PosAlphaMaskBlt24(lMsk, lMsk, tmpBmpHolder, tmpBmpHolder_2, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                Call tmpGdip.SetImageBitmap(tmpBmpHolder_2)
                Call tmpGdip.FillPath(Me.CurvePathData.ClsPath, Color.FromArgb(255, 0, 0, 0))
                Call tmpGdip.DrawPath(Me.CurvePathData.ClsPath, Abs(Me.CurveLineW), Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
                ' The surface is redrawn with a black interior and a white outline, and the
                ' outline style mask, saved in tmpBmpHolder_1 before lMsk was cleared, is added to
                ' lMsk through it.
                Call tmpACGdi.PosAlphaMaskBlt24(lMsk, lMsk, tmpBmpHolder_1, tmpBmpHolder_2, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                tmpBmpHolder = Nothing
                tmpBmpHolder_2 = Nothing
                ' lBmpMask takes the combined style mask, and lMsk is cleared for the plain shape
                ' coverage, matching the layout of the other cases before the final merge.
                lBmpMask = lMsk.Clone
                Call BCls(lMsk)
                Call tmpGdip.SetImageBitmap(lMsk)
                ' Fills and strokes the shape at full value (255 for both the fill and the
                ' stroke), so lMsk marks every pixel the shape covers.
                Call tmpGdip.FillPath(Me.CurvePathData.ClsPath, Color.FromArgb(255, SurfaceTransHighValue, SurfaceTransHighValue, SurfaceTransHighValue))
                Call tmpGdip.DrawPath(Me.CurvePathData.ClsPath, Abs(Me.CurveLineW), Color.FromArgb(255, SurfaceTransLowValue, SurfaceTransLowValue, SurfaceTransLowValue), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
                tmpACGdi = Nothing
            ' Outline only: the shape mask is just the white stroke.
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                '------------
                Call BCls(lMsk)
                Call tmpGdip.SetImageBitmap(lMsk)
                Call tmpGdip.DrawPath(Me.CurvePathData.ClsPath, Abs(Me.CurveLineW), Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
            ' Fill only, or any other DrawStyle: the shape mask is the filled path with no stroke.
            Case Else
                Call BCls(lMsk)
                Call tmpGdip.SetImageBitmap(lMsk)
                Call tmpGdip.FillPath(Me.CurvePathData.ClsPath, Color.FromArgb(255, 255, 255, 255))
        End Select
        '---------------------------------------'
        tmpGdip = Nothing
        '-----------------------------'
        If VB6_6ChannelMode = True Then
            ' Merges the shape mask with the style mask as in the open renderer, then copies lMsk
            ' to 24bpp for the caller.
            Call BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, lBmpMask)
            Dim rBmpNew As Bitmap
            Dim R As Rectangle
            R.X = 0
            R.Y = 0
            R.Width = lMsk.Width
            R.Height = lMsk.Height
            rBmpNew = lMsk.Clone(R, Imaging.PixelFormat.Format24bppRgb)
            lMsk = rBmpNew
            rBmpNew = Nothing
        Else
            ' The fill-plus-outline case merges with BitBltLowValue over the full bitmap, because
            ' its lBmpMask was built from both styles. The other cases use the same call as the
            ' open renderer.
            Select Case Me.DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                    Call BitBltLowValue(lMsk, lBmpMask, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                Case Else
                    Call BitBltBlueChLowValueFast(lMsk, lBmpMask)
            End Select
            ' The merged mask becomes lPic's alpha channel, and lMsk is then dropped, so in ARGB
            ' mode only lPic is returned.
            Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
            '------------------------------
            lMsk = Nothing
        End If
        tmpGradLowest_Pic = Nothing
        lBmpMask = Nothing
        '--------------------------
        Return lPar
    End Function

    ''' <summary>
    ''' Draws a tinted copy of the stroke-only preview onto l_Bmp, centered on (xCtr, yCtr), scaled
    ''' by Zoom percent and rotated by -Angle degrees about that center. It renders only the stroke
    ''' even for closed curves, because preview mode always uses the open renderer.
    ''' </summary>
    Public Function RenderCurvePreivewSemiTrans_To_Bitmap(ByRef l_Bmp As System.Drawing.Bitmap, _
                                                 ByVal xCtr As Long, ByVal yCtr As Long, _
                                                                                     ByVal Zoom As Double, ByVal DColor As Color, ByVal DOpacity As Long)
        Dim tmpZ As Single
        Dim l_CtrlsMask As System.Drawing.Bitmap = Nothing
        Dim rBmp As System.Drawing.Bitmap = Nothing
        '-------------------------------------------------
        Call Me.RenderCurve_To_Bitmap(rBmp, l_CtrlsMask, True, False)
        ' Preview mode leaves the picture Nothing, so a new 32bpp bitmap the size of the mask is
        ' made and filled with DColor.
        rBmp = New Bitmap(l_CtrlsMask.Width, l_CtrlsMask.Height, Imaging.PixelFormat.Format32bppArgb)
        Call ClsBmp(rBmp, DColor)
        ' The stroke mask becomes the alpha channel of the tinted bitmap, so only the curve shows.
        Call SetSrcBitmap_As_DesBitmap_AlphaChannel(rBmp, l_CtrlsMask, 0, 0, l_CtrlsMask.Width, l_CtrlsMask.Height, 0, 0, 0)
        ' The opacity passed here is always 128; the DOpacity argument is not read.
        Call CommonBitmapFunctions(rBmp, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        '--------------------------------------------------------------
        Dim tmpGraph As Graphics
        tmpGraph = Graphics.FromImage(l_Bmp)
        tmpGraph.InterpolationMode = InterpolationMode.NearestNeighbor
        tmpZ = Zoom / 100
        ' Because each transform is prepended, points are first scaled by tmpZ and then rotated
        ' about (xCtr, yCtr). Drawing in the unscaled frame therefore needs the center divided by
        ' tmpZ, as done next.
        tmpGraph.TranslateTransform(xCtr, yCtr, Drawing2D.MatrixOrder.Prepend)
        tmpGraph.RotateTransform(-Angle, Drawing2D.MatrixOrder.Prepend)
        tmpGraph.TranslateTransform(-xCtr, -yCtr, Drawing2D.MatrixOrder.Prepend)
        tmpGraph.ScaleTransform(tmpZ, tmpZ, Drawing2D.MatrixOrder.Prepend)
        ' xCtr and yCtr are ByVal, so these reassignments do not reach the caller.
        xCtr = CLng(xCtr / tmpZ)
        yCtr = CLng(yCtr / tmpZ)
        ' Offsets by half of |size| + 2*border, the span the path occupies from the bitmap's
        ' top-left. Example: Zoom 200, xCtr 300, Width 100, border 8: x = 150 - 58 = 92; scaled,
        ' that gives 184..416, centered on 300.
        tmpGraph.DrawImage(rBmp, _
                           CSng(xCtr - ((Math.Abs(Me.Width) + 2 * Me.SurfaceSecurityBorder) / 2)), _
                           CSng((yCtr) - (((Math.Abs(Me.Height) + 2 * Me.SurfaceSecurityBorder) / 2))))
        '-------------
        rBmp = Nothing
        l_CtrlsMask = Nothing
        '---------------------
    End Function

    ''' <summary>
    ''' No range check is made here, so any value is stored. DeleteCurveActivePoint relies on
    ''' DeleteControlPoint to ignore an out-of-range index.
    ''' </summary>
    Public Property ActiveCurvePointIndex() As Long
        Get
            Return Me.ActiveCurvePointIDX
        End Get
        Set(ByVal Value As Long)
            Me.ActiveCurvePointIDX = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the "no active point" state, -1, which DeleteCurveActivePoint skips.
    ''' </summary>
    Public Sub ResetCurveActivePoint()
        Me.ActiveCurvePointIDX = -1
    End Sub
    ''' <summary>
    ''' Returns a new array with the local-coordinate points, so editing it does not change the
    ''' curve. If there are no points, the getter falls through and returns Nothing.
    ''' </summary>
    Public ReadOnly Property CurvePointsRealValues() As PointF()
        Get
            Dim lPointsIdx As Integer
            Dim tmpPnts() As PointF
            If Me.CurvePointsPre Is Nothing = False Then
                ReDim tmpPnts(UBound(Me.CurvePointsPre))
                For lPointsIdx = 0 To UBound(Me.CurvePointsPre)
                    tmpPnts(lPointsIdx).X = Me.CurvePointsPre(lPointsIdx).X
                    tmpPnts(lPointsIdx).Y = Me.CurvePointsPre(lPointsIdx).Y
                Next lPointsIdx
                Return tmpPnts
            End If
        End Get
    End Property
    ''' <summary>
    ''' For an index outside the array, or with no points, the function falls through and returns a
    ''' default PointF of (0,0).
    ''' </summary>
    Public Function GetCurvePointRealValue(ByVal PointIndex As Long) As PointF
        Dim tmpPnt As PointF
        If Me.CurvePointsPre Is Nothing = False Then
            If PointIndex >= 0 And PointIndex <= UBound(Me.CurvePointsPre) Then
                tmpPnt.X = Me.CurvePointsPre(PointIndex).X
                tmpPnt.Y = Me.CurvePointsPre(PointIndex).Y
                Return tmpPnt
            End If
        End If
    End Function
    ''' <summary>
    ''' Moves one point and marks it active, clamping each coordinate into the shape box. Example:
    ''' Width 100 and Height -80 turn (130, 10) into (100, 0). An invalid index is ignored and does
    ''' not change the active point.
    ''' </summary>
    Public Sub SetCurvePointRealValue(ByVal PointIndex As Long, ByVal PointRealValue As PointF)
        If Me.CurvePointsPre Is Nothing = False Then
            If PointIndex >= 0 And PointIndex <= UBound(Me.CurvePointsPre) Then
                Me.ActiveCurvePointIDX = PointIndex
                ' For a negative width the allowed range is Width..0, so the clamps swap
                ' direction.
                If Me.Width > 0 Then
                    Me.CurvePointsPre(PointIndex).X = PointRealValue.X
                    If Me.CurvePointsPre(PointIndex).X < 0 Then Me.CurvePointsPre(PointIndex).X = 0
                    If Me.CurvePointsPre(PointIndex).X > Me.Width Then Me.CurvePointsPre(PointIndex).X = Me.Width
                Else
                    Me.CurvePointsPre(PointIndex).X = PointRealValue.X
                    If Me.CurvePointsPre(PointIndex).X > 0 Then Me.CurvePointsPre(PointIndex).X = 0
                    If Me.CurvePointsPre(PointIndex).X < Me.Width Then Me.CurvePointsPre(PointIndex).X = Me.Width
                End If
                '---------------
                If Me.Height > 0 Then
                    Me.CurvePointsPre(PointIndex).Y = PointRealValue.Y
                    If Me.CurvePointsPre(PointIndex).Y < 0 Then Me.CurvePointsPre(PointIndex).Y = 0
                    If Me.CurvePointsPre(PointIndex).Y > Me.Height Then Me.CurvePointsPre(PointIndex).Y = Me.Height
                Else
                    Me.CurvePointsPre(PointIndex).Y = PointRealValue.Y
                    If Me.CurvePointsPre(PointIndex).Y > 0 Then Me.CurvePointsPre(PointIndex).Y = 0
                    If Me.CurvePointsPre(PointIndex).Y < Me.Height Then Me.CurvePointsPre(PointIndex).Y = Me.Height
                End If
                Call Me.RefreshCurve()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts the local points to bitmap coordinates and rebuilds CurvePathData with the current
    ''' tension and closed flag. A positive size adds only the border; a negative size also adds
    ''' |size|, moving the mirrored range into positive space. Because the offset uses
    ''' SurfaceSecurityBorder, any change to line width, feather or borders reaches the path only
    ''' through a call to this method.
    ''' </summary>
    Private Sub RefreshCurve()
        Dim lPointsIdx As Integer
        Dim tmpPnts() As PointF
        If Me.CurvePointsPre Is Nothing = False Then
            ReDim tmpPnts(UBound(Me.CurvePointsPre))
            For lPointsIdx = 0 To UBound(Me.CurvePointsPre)
                ' Example, border 8: X 30 with Width 100 becomes 38; X -30 with Width -100 becomes
                ' -30 + 8 + 100 = 78.
                If Me.Width > 0 Then
                    tmpPnts(lPointsIdx).X = CSng(Me.CurvePointsPre(lPointsIdx).X + Me.SurfaceSecurityBorder)
                Else
                    tmpPnts(lPointsIdx).X = CSng(Me.CurvePointsPre(lPointsIdx).X + Me.SurfaceSecurityBorder + Abs(Me.Width))
                End If
                '---------------
                If Me.Height > 0 Then
                    tmpPnts(lPointsIdx).Y = CSng(Me.CurvePointsPre(lPointsIdx).Y + Me.SurfaceSecurityBorder)
                Else
                    tmpPnts(lPointsIdx).Y = CSng(Me.CurvePointsPre(lPointsIdx).Y + Me.SurfaceSecurityBorder + Abs(Me.Height))
                End If
            Next lPointsIdx
            '----------------------
            Call Me.CurvePathData.CreatePath_AsCurve(tmpPnts, Me.CurvePathTensValue, Me.l_ClosedCurve, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
        End If
    End Sub
    ''' <summary>
    ''' Exposes the tension as 0..100, stored as 0..1, and rebuilds the path. Example: 50 is stored
    ''' as 0.5; 150 is clamped to 100 and stored as 1.
    ''' </summary>
    Public Property TensValue() As Single
        Get
            Return CSng(Me.CurvePathTensValue * 100)
        End Get
        Set(ByVal Value As Single)
            If Value > 100 Then Value = 100
            If Value < 0 Then Value = 0
            Me.CurvePathTensValue = Value / 100
            Me.RefreshCurve()
        End Set
    End Property

    Public Property CurvePointsString() As String
        Get
            Dim lIdx As Long
            Dim tmpBuff As String = ""
            ' The point array must exist, since UBound on Nothing raises an error here.
            For lIdx = 0 To UBound(Me.CurvePointsPre)
                ' Format is "x,y,x,y,...", and the Mid below cuts the trailing comma. Numbers are
                ' written in the invariant culture, with a decimal point, so they never hold the
                ' comma that separates them; the setter reads them back the same way.
                tmpBuff = tmpBuff & Me.CurvePointsPre(lIdx).X.ToString(Globalization.CultureInfo.InvariantCulture) & "," & Me.CurvePointsPre(lIdx).Y.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Next lIdx
            CurvePointsString = Mid(tmpBuff, 1, Len(tmpBuff) - 1)
        End Get
        Set(ByVal Value As String)
            ' A blank string is ignored and keeps the current points.
            If Trim(Value) = "" Then Exit Property
            Dim tmpSplitRes() As String
            Dim lPntIdx As Integer
            Dim lVar As Integer
            ' Values are read as consecutive X,Y pairs. With an odd count, the lVar + 1 read of
            ' the last pair is past the array and raises an error. Each value must parse with
            ' Single.Parse in the invariant culture.
            tmpSplitRes = Split(Value, ",")
            lPntIdx = 0
            Me.CurvePointsPre = Nothing
            ' CurvePointsPre is cleared before parsing, so a value that fails to parse leaves only
            ' the points already read.
            For lVar = 0 To UBound(tmpSplitRes) Step 2
                ' The array grows by one point per pair, keeping the earlier points.
                ReDim Preserve Me.CurvePointsPre(lPntIdx)
                If Me.Width > 0 Then
                    Me.CurvePointsPre(lPntIdx).X = Single.Parse(tmpSplitRes(lVar), Globalization.CultureInfo.InvariantCulture)
                    If Me.CurvePointsPre(lPntIdx).X < 0 Then Me.CurvePointsPre(lPntIdx).X = 0
                    If Me.CurvePointsPre(lPntIdx).X > Me.Width Then Me.CurvePointsPre(lPntIdx).X = Me.Width
                Else
                    Me.CurvePointsPre(lPntIdx).X = Single.Parse(tmpSplitRes(lVar), Globalization.CultureInfo.InvariantCulture)
                    If Me.CurvePointsPre(lPntIdx).X > 0 Then Me.CurvePointsPre(lPntIdx).X = 0
                    If Me.CurvePointsPre(lPntIdx).X < Me.Width Then Me.CurvePointsPre(lPntIdx).X = Me.Width
                End If
                '-----------
                If Me.Height > 0 Then
                    ' Each coordinate is clamped like in SetCurvePointRealValue. Example: Width
                    ' 100 turns "120,-5" into (100, 0) when Height is positive.
                    Me.CurvePointsPre(lPntIdx).Y = Single.Parse(tmpSplitRes(lVar + 1), Globalization.CultureInfo.InvariantCulture)
                    If Me.CurvePointsPre(lPntIdx).Y < 0 Then Me.CurvePointsPre(lPntIdx).Y = 0
                    If Me.CurvePointsPre(lPntIdx).Y > Me.Height Then Me.CurvePointsPre(lPntIdx).Y = Me.Height
                Else
                    Me.CurvePointsPre(lPntIdx).Y = Single.Parse(tmpSplitRes(lVar + 1), Globalization.CultureInfo.InvariantCulture)
                    If Me.CurvePointsPre(lPntIdx).Y > 0 Then Me.CurvePointsPre(lPntIdx).Y = 0
                    If Me.CurvePointsPre(lPntIdx).Y < Me.Height Then Me.CurvePointsPre(lPntIdx).Y = Me.Height
                End If
                lPntIdx = lPntIdx + 1
            Next lVar
            Me.RefreshCurve()
        End Set
    End Property


    ''' <summary>
    ''' Reports the number of control points (0 when there are none). Setting it resamples the curve
    ''' to the requested count.
    ''' </summary>
    Public Property CurvePointsCount() As Integer
        Get
            If Me.CurvePointsPre Is Nothing = False Then
                CurvePointsCount = UBound(Me.CurvePointsPre) + 1
            Else
                CurvePointsCount = 0
            End If
        End Get
        Set(ByVal Value As Integer)
            ' The requested count is kept within 3..30, and a request equal to the current count
            ' changes nothing.
            If Value < 3 Then Value = 3
            If Value > 30 Then Value = 30
            Dim lCount As Integer
            lCount = UBound(Me.CurvePointsPre) + 1
            If Value = lCount Then Exit Property
            Dim tmpColPoints As New Collection
            Dim lPointIdx As Integer
            Dim tmpGPath As Drawing2D.GraphicsPath
            Dim tmpPntsRefs() As PointF
            Dim lPathPnts As Integer
            Dim lPntSearch As Single
            Dim lAddPnt As Single
            Dim lRemoveIdx As Integer
            '--------------------------------
            If Value > lCount Then 'Add Points
                ' Adding points: the current path is cloned, flattened with a flatness of 0.05
                ' into many short segments, and new control points are picked from those path
                ' points.
                tmpGPath = Me.CurvePathData.ClsPath.Clone
                tmpGPath.Flatten(Nothing, 0.05!)
                tmpPntsRefs = tmpGPath.PathPoints
                '---------------
                For lPathPnts = 0 To UBound(tmpPntsRefs)
                    ' Undoes RefreshCurve's offset so the sampled points are back in local
                    ' coordinates.
                    If Me.Width > 0 Then
                        tmpPntsRefs(lPathPnts).X = tmpPntsRefs(lPathPnts).X - Me.SurfaceSecurityBorder
                    Else
                        tmpPntsRefs(lPathPnts).X = tmpPntsRefs(lPathPnts).X - Me.SurfaceSecurityBorder - Math.Abs(Me.Width)
                    End If
                    '---------------
                    If Me.Height > 0 Then
                        tmpPntsRefs(lPathPnts).Y = tmpPntsRefs(lPathPnts).Y - Me.SurfaceSecurityBorder
                    Else
                        tmpPntsRefs(lPathPnts).Y = tmpPntsRefs(lPathPnts).Y - Me.SurfaceSecurityBorder - Math.Abs(Me.Height)
                    End If
                Next lPathPnts
                ' Sampling step in path-point indexes. Example: 200 flattened points and Value 5
                ' give a step of 50, picking indexes 0, 50, 100, 150 and then the last, 199.
                lAddPnt = ((UBound(tmpPntsRefs) + 1) / (Value - 1))
                lPntSearch = 0
                tmpColPoints.Add(tmpPntsRefs(0))
                ' The middle picks are clamped to the last index and rounded with CInt, and the
                ' first and last path points are always included.
                For lPointIdx = 1 To Value - 2
                    lPntSearch = lPntSearch + lAddPnt
                    If lPntSearch > UBound(tmpPntsRefs) Then lPntSearch = UBound(tmpPntsRefs)
                    tmpColPoints.Add(tmpPntsRefs(CInt(lPntSearch)))
                Next lPointIdx
                tmpColPoints.Add(tmpPntsRefs(UBound(tmpPntsRefs)))
            Else
                'Remove points at mid
                For lPointIdx = 0 To UBound(Me.CurvePointsPre)
                    tmpColPoints.Add(Me.CurvePointsPre(lPointIdx))
                Next lPointIdx
                ' Removing points: each pass deletes the 1-based item at CInt(Count / 2). Example,
                ' six points P0..P5 down to four: item 3 (P2) is removed, then CInt(2.5) = 2
                ' removes P1, leaving P0, P3, P4, P5. With at least four items left, neither end
                ' point is removed.
                For lPointIdx = Value To lCount - 1
                    lRemoveIdx = CInt(tmpColPoints.Count / 2)
                    tmpColPoints.Remove(lRemoveIdx)
                Next lPointIdx
            End If
            '------------------
            ReDim CurvePointsPre(tmpColPoints.Count - 1)
            ' Collection items are 1-based, hence the -1 when copying into the zero-based array.
            For lPathPnts = 1 To tmpColPoints.Count
                Me.CurvePointsPre(lPathPnts - 1) = tmpColPoints.Item(lPathPnts)
            Next lPathPnts
            Me.RefreshCurve()
        End Set
    End Property
    ''' <summary>
    ''' Deletes the point chosen by SetCurvePointRealValue or ActiveCurvePointIndex. When the index
    ''' is -1, nothing happens.
    ''' </summary>
    Public Sub DeleteCurveActivePoint()
        If Me.ActiveCurvePointIDX <> -1 Then
            Call Me.DeleteControlPoint(Me.ActiveCurvePointIDX)
        End If
    End Sub

    ''' <summary>
    ''' Removes one control point and rebuilds the path. An index outside the array is ignored.
    ''' </summary>
    Public Sub DeleteControlPoint(ByVal l_ControlPointIDX As Integer)
        If l_ControlPointIDX >= LBound(Me.CurvePointsPre) And l_ControlPointIDX <= UBound(Me.CurvePointsPre) Then
            Dim lTotalPnts As Integer
            Dim tmpColPointsPre As Collection
            Dim lChr As Integer
            Dim lItm_Cnt As Integer
            Dim tmpNullPointPre As PointF
            'Exiting constrains
            lTotalPnts = UBound(Me.CurvePointsPre) + 1
            ' At least three points must remain, so deleting from a curve that has three or fewer
            ' raises an error instead.
            If lTotalPnts > 3 Then
                tmpColPointsPre = New Collection
                For lChr = 0 To UBound(Me.CurvePointsPre)
                    tmpColPointsPre.Add(Me.CurvePointsPre(lChr))
                Next lChr

                ' Collection positions are 1-based, so the zero-based index is shifted by one.
                Call tmpColPointsPre.Remove(l_ControlPointIDX + 1)
                '------------------------------
                ReDim CurvePointsPre(tmpColPointsPre.Count - 1)
                For lItm_Cnt = 1 To tmpColPointsPre.Count
                    Me.CurvePointsPre(lItm_Cnt - 1) = tmpColPointsPre.Item(lItm_Cnt)
                Next lItm_Cnt
                '----------------------------------------------
                Me.RefreshCurve()
            Else
                ' The raised error carries the number -1005002 and a message stating the
                ' three-point minimum.
                Err.Raise(-1005002, , "You can not delete this control point - Every curve must have three control points or more")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Changing this switches between an open and a closed path at once, through RefreshCurve.
    ''' </summary>
    Public Property ClosedCurve() As Boolean
        Get
            ClosedCurve = Me.l_ClosedCurve
        End Get
        Set(ByVal Value As Boolean)
            Me.l_ClosedCurve = Value
            Me.RefreshCurve()
        End Set
    End Property

    ''' <summary>
    ''' Replaces the points with PolygonCornersCount points on an ellipse inscribed in the shape
    ''' box, at 0.9 of the half sizes, and makes the curve closed. Counts below 3 are ignored.
    ''' </summary>
    Public Sub CreatePolydonBasedClosedCurve(ByVal PolygonCornersCount As Integer)
        If PolygonCornersCount < 3 Then Exit Sub
        Dim xCtr As Single, yCtr As Single
        '-------------
        Dim Radius As Single
        Dim aAng As Double
        Dim radAng As Single
        Dim xP As Single, yP As Single
        Dim lPointIdx As Integer
        '----------------------------------------
        xCtr = Me.Width / 2
        yCtr = Me.Height / 2
        lPointIdx = 0
        Dim ArrayDefined As Boolean
        ReDim CurvePointsPre(PolygonCornersCount - 1)
        ' The loop ends half a step past the last corner, so the rounding of the summed steps (with
        ' seven corners, for one) cannot drop that corner.
        For aAng = 0 To 360 - (180 / PolygonCornersCount) Step 360 / PolygonCornersCount
            '-------------------------------------------------------
            radAng = PI * aAng / 180
            ' Angle 0 gives Sin 0 and Cos 1, so the first point is straight below the center.
            ' Example: four corners on a 100x100 box give (50,95), (95,50), (50,5) and (5,50).
            xP = xCtr + 0.9 * xCtr * Sin(radAng)
            yP = yCtr + 0.9 * yCtr * Cos(radAng)
            Me.CurvePointsPre(lPointIdx).X = xP
            Me.CurvePointsPre(lPointIdx).Y = yP
            lPointIdx = lPointIdx + 1
            '--------------------------------------------------------
        Next aAng
        ' The flag is set directly rather than through ClosedCurve, so the path is rebuilt only
        ' once, by the next call.
        Me.l_ClosedCurve = True
        Me.RefreshCurve()
    End Sub
End Class
