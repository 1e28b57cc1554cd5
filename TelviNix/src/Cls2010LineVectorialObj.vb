' Models one straight line stroke by its two endpoints, a pen width, caps, a dash style, a feather
' and a fill style, and renders it into its own bounding bitmap. RenderLine_To_Bitmap sizes a
' block around the endpoints with a border from SurfaceSecurityBorder and fills the picture and
' mask from LineFillStyle. When AutoTrackLineAngle is set, it aligns that fill to Angle. It then
' draws the stroke in white on a scratch bitmap to shape the mask. Angle and LineLength are
' derived from the endpoints. Setting LineLength moves both endpoints about their midpoint while
' keeping the angle. Dispose releases the fill style.
Imports TelviNix.MdlMain
Imports System.Drawing.Drawing2D
Imports TelviNix.MdlPosStyler
Imports TelviNix.Cls2010GdiPlusDraw
Imports TelviNix.MdlBitmapMemoryBltFunctions
Imports TelviNix.MdlBitmapFunctions

Public Class Cls2010LineVectorialObj
	Implements IDisposable

	Public NameS As String
	Public LineW As Double

  
    Public FillOpc As Long
    Public LineSCap As LineCap
    Public LineECap As LineCap
    Public LineDashStyle As DashStyle
	Public LineDashCap As DashCap
    Public AntiAlias As Integer
    ''' <summary>
    ''' Defaults to 100, as FillOpc does. Feather, by contrast, widens both the border and the
    ''' gradient extent.
    ''' </summary>
    Public Density As Long
    Public Feather As Long
	Public SharpLineFeather As Long
	Public AutoTrackLineAngle As Boolean
    Public LineFillStyle As Cls2010Styles

    Public GradFlipH As Boolean
    Public GradFlipV As Boolean

    ''' <summary>
    ''' Extra padding added into SurfaceSecurityBorder, enlarging the rendered block on every side.
    ''' </summary>
    Public EffectsSecurityBorder As Long
#Region "IDisposable Support"
	Dim disposedValue As Boolean ' To detect redundant calls

	''' <summary>
	''' Only LineFillStyle is released, once. The disposing flag is not consulted.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If LineFillStyle IsNot Nothing Then
				LineFillStyle.Dispose()
				LineFillStyle = Nothing
			End If

		End If
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
	Private l_Xl1 As Double
	Private l_Yl1 As Double
	Private l_Xl2 As Double
	Private l_Yl2 As Double
	''' <summary>
	''' Sign (+1 or -1) applied to LineLength. It is set by the LineLength setter and read by Width
	''' and Angle.
	''' </summary>
	Private WidthDir As Long
	''' <summary>
	''' The default stroke runs from (0,0) to (100,100) with a width of 10 and a custom gradient
	''' fill.
	''' </summary>
	Public Sub New()

		WidthDir = 1
		Me.NameS = "Deafult Line"
		Me.Xl1 = 0
		Me.Yl1 = 0
		Me.Xl2 = 100
		Me.Yl2 = 100
		Me.LineSCap = LineCap.Flat
        Me.LineECap = LineCap.Flat
        Me.LineDashStyle = DashStyle.Solid
        Me.LineDashCap = DashCap.Flat
        Me.LineW = 10
		Me.FillOpc = 100
		Me.AntiAlias = 1
		Me.Density = 100
		Me.Feather = 0
		Me.SharpLineFeather = 0
		Me.AutoTrackLineAngle = True
		Me.GradFlipH = False
		Me.GradFlipV = False
		Me.EffectsSecurityBorder = 0
		Me.LineFillStyle = New Cls2010Styles(True)
		Me.LineFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
	End Sub


    ''' <summary>
    ''' Both finishing paths return 0. lPic and lMsk are replaced with new bitmaps that the caller
    ''' receives, while a block of 1 pixel or less leaves them untouched.
    ''' </summary>
    Public Function RenderLine_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional VB6_6ChannelMode As Boolean = True) As Double

        Dim GPP As Cls2010GdiPlusDraw

		Dim AMA As Integer

		Dim Angle As Double, tmpBmp As Bitmap
		Dim BlockWidth As Long, BlockHeight As Long

        Dim X1d As Long, Y1d As Long, X2d As Long, Y2d As Long

        Dim LineWidth As Long
        Dim Min_BorderX As Long, Min_BorderY As Long

        ' LineWidth and LineHeight are the gradient extent along and across the stroke. For a
        ' length of 100, LineW 10 and flat caps, this gives 100+10+6=116 by 10+2=12. With an arrow
        ' cap it gives 100+10+20+6=136 by 20+2=22.
        LineWidth = CLng(Math.Abs(LineLength))
        Dim LineHeight As Long
        If Me.LineSCap = LineCap.ArrowAnchor Or Me.LineSCap = LineCap.DiamondAnchor Or Me.LineSCap = LineCap.RoundAnchor Or Me.LineSCap = LineCap.SquareAnchor Or Me.LineSCap = LineCap.Square _
           Or Me.LineECap = LineCap.ArrowAnchor Or Me.LineECap = LineCap.DiamondAnchor Or Me.LineECap = LineCap.RoundAnchor Or Me.LineECap = LineCap.SquareAnchor Or Me.LineECap = LineCap.Square Then
            LineWidth = CLng(LineWidth + 10 + 2 * Math.Abs(LineW))
            LineHeight = CLng(Math.Abs(LineW) * 2)
        ElseIf Me.LineSCap = LineCap.Round Or Me.LineSCap = LineCap.Triangle Or Me.LineECap = LineCap.Round Or Me.LineECap = LineCap.Triangle Then
            LineWidth = CLng(LineWidth + 10 + Math.Abs(LineW))
            LineHeight = CLng(Math.Abs(LineW))
        Else
            LineWidth = CLng(LineWidth + 10)
            LineHeight = CLng(Math.Abs(LineW))
        End If
        LineHeight = CLng(LineHeight + Feather * 2 + 2)
        LineWidth = CLng(LineWidth + Feather * 2 + 6)

        AMA = Me.AntiAlias

        BlockWidth = LineBlockRectW
        BlockHeight = LineBlockRectH

        If BlockWidth <= 1 Or BlockHeight <= 1 Then Exit Function

        ' Set the Security Border
        Min_BorderX = CLng(FindMin(Xl1, Xl2))
        Min_BorderY = CLng(FindMin(Yl1, Yl2))

        X1d = CLng(Xl1 - Min_BorderX + SurfaceSecurityBorder)
        Y1d = CLng(Yl1 - Min_BorderY + SurfaceSecurityBorder)
        X2d = CLng(Xl2 - Min_BorderX + SurfaceSecurityBorder)
        Y2d = CLng(Yl2 - Min_BorderY + SurfaceSecurityBorder)

        lPic = Nothing
        lMsk = Nothing
        ' The 24bpp format keeps colour and mask as separate bitmaps. The 32bpp ARGB format is
        ' used so the mask can become lPic's alpha channel.
        If VB6_6ChannelMode = True Then
            lPic = New Bitmap(CInt(BlockWidth), CInt(BlockHeight), Imaging.PixelFormat.Format24bppRgb)
        Else
            lPic = New Bitmap(CInt(BlockWidth), CInt(BlockHeight), Imaging.PixelFormat.Format32bppArgb)
        End If

        lMsk = New Bitmap(CInt(BlockWidth), CInt(BlockHeight), Imaging.PixelFormat.Format24bppRgb)

		tmpBmp = New Bitmap(CInt(BlockWidth), CInt(BlockHeight), Imaging.PixelFormat.Format24bppRgb)

		ClsBmp(lMsk, System.Drawing.Color.FromArgb(255, 0, 0, 0))

        ' The tracked path passes Angle and the stroke extent so that the gradient runs along the
        ' line. The other path passes angle 0 and -1 extents.
        If Me.AutoTrackLineAngle = True Then
			Angle = Me.Angle
			Me.LineFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, Me.GradFlipH, Me.GradFlipV, Angle, LineWidth, LineHeight, InterpolationMode.Default)
			Me.LineFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, Me.GradFlipH, Me.GradFlipV, Angle, LineWidth, LineHeight, InterpolationMode.Default)
		Else
			Angle = 0
			Me.LineFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, Me.GradFlipH, Me.GradFlipV, 0, -1, -1, InterpolationMode.Default)
			Me.LineFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, Me.GradFlipH, Me.GradFlipV, 0, -1, -1, InterpolationMode.Default)
		End If


		BCls(tmpBmp)

        GPP = New Cls2010GdiPlusDraw
        GPP.SetImageBitmap(tmpBmp)
        If AMA = 1 Then
            GPP.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            GPP.SmoothMode = Drawing2D.SmoothingMode.None
        End If

        ' The stroke is drawn opaque white at the absolute pen width, with its caps and dash, so
        ' its shape is what gets merged into the mask below.
        GPP.DrawLine(X1d, Y1d, X2d, Y2d, CLng(Math.Abs(Me.LineW)), System.Drawing.Color.FromArgb(255, 255, 255, 255), Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap)

        ' In 6-channel mode lMsk is returned to the caller. Otherwise it is folded into lPic's
        ' alpha, disposed, and returned as Nothing.
        If VB6_6ChannelMode = True Then
            BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, tmpBmp)

        Else
            BitBltBlueChLowValueFast(lMsk, tmpBmp)
            SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, CShort(lMsk.Width), CShort(lMsk.Height), 0, 0, 0)
            lMsk.Dispose()
            lMsk = Nothing
        End If

       

        GPP = Nothing
        tmpBmp.Dispose()
        tmpBmp = Nothing
        Return 0#
        
    End Function

    Public Property Xl1 As Double
        Get
            Return l_Xl1
        End Get
        Set(value As Double)
            l_Xl1 = value

        End Set
    End Property

    Public Property Yl1 As Double
        Get
            Return l_Yl1
        End Get
        Set(value As Double)
            l_Yl1 = value

        End Set
    End Property

    Public Property Xl2 As Double
        Get
            Return l_Xl2
        End Get
        Set(value As Double)
            l_Xl2 = value
        End Set
    End Property

    Public Property Yl2 As Double
        Get
            Return l_Yl2
        End Get
        Set(value As Double)
            l_Yl2 = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates LineLength to a Long, so it is negative when WidthDir is -1. Angle relies on that
    ''' sign.
    ''' </summary>
    Public ReadOnly Property Width As Long
        Get
            Return CLng(LineLength)
        End Get
    End Property


    ''' <summary>
    ''' CLng rounds halves to even, so a LineW of 10.5 gives 10.
    ''' </summary>
    Public ReadOnly Property Height As Long
        Get
            Return CLng(Me.LineW)
        End Get
    End Property

    Public Property LineLength As Double
        Get
            ' For (0,0)-(100,100) this returns about 141.42, negated when WidthDir is -1.
            Return WidthDir * Math.Sqrt((Xl2 - Xl1) ^ 2 + (Yl2 - Yl1) ^ 2)
        End Get
        Set(value As Double)

            ' WidthDir is set before Angle is read below, so a negative value already shifts the
            ' angle by 180 degrees.
            If value >= 0 Then
                WidthDir = 1
            Else
                WidthDir = -1
            End If

			Dim Cx, X1, Y1, X2, Y2 As Double

			Cx = (Xl2 - Xl1) / 2 + Xl1
			Dim Cy = (Yl2 - Yl1) / 2 + Yl1

			' The endpoints are turned by -Angle about the midpoint. X is then replaced by a span
			' of the given value centred on Cx, Y is kept, and the points are turned back by
			' Angle.
			RotateSinglePointDBL(Cx, Cy, Xl1, Yl1, -Angle, X1, Y1, 0, False)
			RotateSinglePointDBL(Cx, Cy, Xl2, Yl2, -Angle, X2, Y2, 0, False)

			' For a value of 200 with Cx at 50, X1 is -50 and X2 is 150. A negative value puts X2
			' before X1.
			X1 = Cx - value / 2
			X2 = X1 + value

			' Results are held until the end because Angle is recomputed from Xl1..Yl2 on every
			' read. Assigning earlier would change it between the two rotations.
			Dim NewXl1, NewYl1, NewXl2, NewYl2 As Double

			RotateSinglePointDBL(Cx, Cy, X1, Y1, Angle, NewXl1, NewYl1, 0, False)
			RotateSinglePointDBL(Cx, Cy, X2, Y2, Angle, NewXl2, NewYl2, 0, False)

			Xl1 = NewXl1
			Yl1 = NewYl1
			Xl2 = NewXl2
			Yl2 = NewYl2

		End Set

    End Property

    Public ReadOnly Property Angle As Double
        Get
	 
			Dim Cx As Double

			Cx = (Xl2 - Xl1) / 2 + Xl1
			Dim Cy = (Yl2 - Yl1) / 2 + Yl1

			' Y is negated so that counter-clockwise is positive, and the result is floored to
			' half degrees. For (0,0)-(100,100), atan2(-50,50) gives -45. A raw angle of -45.3
			' floors to -45.5.
			Dim Result As Double = Int(Math.Atan2(-(Yl2 - Cy), Xl2 - Cx) * 180.0 / Math.PI / 0.5) * 0.5

			If Width < 0 Then
				Result = Result - 180
			End If


			Return Result

		End Get
    End Property
    ''' <summary>
    ''' With LineW 10, Feather 0 and no effects border, this gives 11 pixels.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        Return CLng(Math.Abs(Me.LineW) + 1 + Me.Feather + Me.EffectsSecurityBorder)
    End Function
    ''' <summary>
    ''' The bounding block is the endpoint span plus the border on both sides, matching the shift
    ''' applied in RenderLine_To_Bitmap.
    ''' </summary>
    Public Function LineBlockRectW() As Long
        Return CLng(Math.Abs(Xl2 - Xl1) + 2 * SurfaceSecurityBorder)
    End Function

    Public Function LineBlockRectH() As Long
        Return CLng(Math.Abs(Yl2 - Yl1) + 2 * SurfaceSecurityBorder)
    End Function

    ''' <summary>
    ''' Draws straight onto the given bitmap at caller-supplied coordinates and width rather than
    ''' the stored endpoints. DOpacity becomes the alpha value, so it must be within 0 to 255.
    ''' </summary>
    Public Sub RenderLinePreivewSemiTransTo_Bitmap(ByRef l_Bitmap As Bitmap, x1 As Long, y1 As Long, x2 As Long, y2 As Long, DColor As Color, DOpacity As Long, Zoomed_LineW As Long)
        Dim GPP As Cls2010GdiPlusDraw
        GPP = New Cls2010GdiPlusDraw
        GPP.SetImageBitmap(l_Bitmap)
        GPP.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        DColor = System.Drawing.Color.FromArgb(CInt(DOpacity), DColor)
        GPP.DrawLine(x1, y1, x2, y2, Zoomed_LineW, DColor, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap)
        GPP = Nothing

    End Sub

End Class
