' Shows a gradient preview by turning the points of a Cls2010Gradient into two horizontal strips,
' one holding each point's RGB colour and one holding its opacity as grey, and blending them over
' a background in PicGradPrev1's image. PreviewGradient is the entry point: it has the caller's
' gradient clone into a fresh instance, rebuilds the strips, then recomposes the view. Resizing
' recreates all bitmaps at the picture's size and does the same, while each paint only recomposes
' from the existing strips. Public flags choose whether the blend covers the whole picture or only
' the bottom HorizontalAreaSpliterValue rows, and whether a splitter line, marks at the inner
' points and an opacity graph are drawn on top.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports BelviVex
Imports Microsoft.VisualBasic.PowerPacks

Public Class CtlPPPGradPreview
    ''' <summary>
    ''' The gradient that every drawing method reads; PreviewGradient gives it a new instance on
    ''' each call and has the caller's gradient clone into it.
    ''' </summary>
    Private l_InPrevGrad As Cls2010Gradient
    ''' <summary>
    ''' Colour strip and grey opacity strip, both sized like PicGradPrev1 and filled by
    ''' RefreshGradPrevBMP; in the opacity strip the grey level runs from 0 for 0% up to 255 for
    ''' 100%.
    ''' </summary>
    Private l_GradPrevBMP_RGB As Bitmap
    Private l_GradPrevBMP_ALPHA As Bitmap

    Public DrawGradHorizontalAreaSpliter As Boolean = False
    ''' <summary>
    ''' Height in pixels of the bottom band. It also sets the lower end of the point marks and of
    ''' the opacity graph, even when the splitter itself is not drawn.
    ''' </summary>
    Public HorizontalAreaSpliterValue As Integer = 10

    Public DrawControlPoints_Y_Roller As Boolean = False
    Public DrawGradientGraph As Boolean = False

    Public DrawGradientPreivew_ONLY_Below_HorizontalSplitter As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        l_InPrevGrad = New Cls2010Gradient
    End Sub

    ''' <summary>
    ''' Gives l_InPrevGrad a new, empty gradient so that the clone in PreviewGradient writes into an
    ''' instance of its own. The argument is not read here.
    ''' </summary>
    Public Sub SetNewClassGradient(ByRef l_GrdToEdit As Cls2010Gradient)
        l_InPrevGrad = Nothing
        l_InPrevGrad = New Cls2010Gradient
    End Sub

    ''' <summary>
    ''' The order matters: a fresh target, then the clone, then the strips are rebuilt from it, and
    ''' only then is the picture composed from those strips.
    ''' </summary>
    Public Sub PreviewGradient(ByRef l_GrdToEdit As Cls2010Gradient)
        SetNewClassGradient(l_GrdToEdit)
        l_GrdToEdit.CloneGradTo(l_InPrevGrad)
        RefreshGradPrevBMP()
        RefreshGradView()
    End Sub

    ''' <summary>
    ''' Painting only recomposes from the current strips; only PreviewGradient and resizing rebuild
    ''' them.
    ''' </summary>
    Private Sub CtlPPPGradPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        RefreshGradView()
    End Sub

    Private Sub CtlPPPGradEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        l_GradPrevBMP_RGB = Nothing
        ' All three bitmaps follow PicGradPrev1's current size so that the strips and the picture
        ' line up pixel for pixel. The picture image is 32-bit, while both strips are 24-bit.
        l_GradPrevBMP_RGB = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format24bppRgb)
        l_GradPrevBMP_ALPHA = Nothing
        l_GradPrevBMP_ALPHA = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format24bppRgb)
        PicGradPrev1.Image = Nothing
        PicGradPrev1.Image = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format32bppRgb)

        RefreshGradPrevBMP()
        RefreshGradView()
    End Sub

    Private Sub RefreshGradPrevBMP()
        ' Lazy creation covers calls that arrive before the first resize has made the bitmaps.
        If l_GradPrevBMP_RGB Is Nothing Then
            l_GradPrevBMP_RGB = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format24bppRgb)
        End If

        If l_GradPrevBMP_ALPHA Is Nothing Then
            l_GradPrevBMP_ALPHA = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format24bppRgb)
        End If

        If PicGradPrev1.Image Is Nothing Then
            PicGradPrev1.Image = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, PixelFormat.Format32bppRgb)
        End If

        If l_InPrevGrad Is Nothing Then
            l_InPrevGrad = New Cls2010Gradient
        End If

        ' With no points there is nothing to blend, so the strips keep whatever they already held.
        If l_InPrevGrad.ClcGrd Is Nothing Then Exit Sub
        If l_InPrevGrad.ClcGrd.Count <= 0 Then Exit Sub


        Dim l_GrdRGB() As Color
        Dim l_GrdPnt_RGB() As Single

        Dim l_GrdAlpha() As Color
        Dim l_GrdPnt_Alpha() As Single



        ReDim l_GrdRGB(l_InPrevGrad.ClcGrd.Count - 1)
        ReDim l_GrdPnt_RGB(l_InPrevGrad.ClcGrd.Count - 1)

        ReDim l_GrdAlpha(l_InPrevGrad.ClcGrd.Count - 1)
        ReDim l_GrdPnt_Alpha(l_InPrevGrad.ClcGrd.Count - 1)

        Dim P As Integer
        Dim l_ClrAnu As Cls2010AnuClr
        Dim l_AlphaValue As Integer

        ' ClcGrd is indexed from 1, so point P goes into array slot P-1.
        For P = 1 To l_InPrevGrad.ClcGrd.Count
            l_ClrAnu = l_InPrevGrad.ClcGrd.Item(P)

            l_GrdRGB(P - 1) = Color.FromArgb(255, CInt(l_ClrAnu.Rch), CInt(l_ClrAnu.Gch), CInt(l_ClrAnu.Bch))
            ' Opacity 0..100 becomes a grey level 0..255. For example, 40 gives 102, and 50 gives
            ' 127.5, which CInt rounds to the even value 128.
            l_AlphaValue = CInt(l_ClrAnu.PointOpacity / 100 * 255)
            l_GrdAlpha(P - 1) = Color.FromArgb(255, l_AlphaValue, l_AlphaValue, l_AlphaValue)

            ' PointX is a percentage and ColorBlend positions run from 0 to 1, so 25 becomes 0.25.
            ' GDI+ rejects a blend whose positions don't start at 0 and end at 1, so the points
            ' must run from PointX 0 to 100.
            l_GrdPnt_RGB(P - 1) = CSng(l_ClrAnu.PointX / 100)
            l_GrdPnt_Alpha(P - 1) = l_GrdPnt_RGB(P - 1)

        Next P

        Dim l_Cb As ColorBlend
        Dim l_LGB As LinearGradientBrush
        Dim l_G As System.Drawing.Graphics

        Dim l_Cb2 As ColorBlend
        Dim l_LGB2 As LinearGradientBrush
        Dim l_G2 As System.Drawing.Graphics

        ' The brush varies only along x across the strip width, so every row of the strip is the
        ' same. The Black and White end colours are replaced by InterpolationColors.
        l_LGB = New LinearGradientBrush(New Point(0, 0), New Point(l_GradPrevBMP_RGB.Width, 0), Color.Black, Color.White)
        l_Cb = New ColorBlend
        l_Cb.Colors = l_GrdRGB
        l_Cb.Positions = l_GrdPnt_RGB
        l_LGB.InterpolationColors = l_Cb

        l_G = System.Drawing.Graphics.FromImage(l_GradPrevBMP_RGB)
        l_G.FillRectangle(l_LGB, 0, 0, l_GradPrevBMP_RGB.Width, l_GradPrevBMP_RGB.Height)


        ' The opacity brush uses the same width and positions, so its grey levels line up with the
        ' colours column for column.
        l_LGB2 = New LinearGradientBrush(New Point(0, 0), New Point(l_GradPrevBMP_RGB.Width, 0), Color.Black, Color.White)

        l_Cb2 = New ColorBlend
        l_Cb2.Colors = l_GrdAlpha
        l_Cb2.Positions = l_GrdPnt_Alpha
        l_LGB2.InterpolationColors = l_Cb2

        l_G2 = System.Drawing.Graphics.FromImage(l_GradPrevBMP_ALPHA)
        l_G2.FillRectangle(l_LGB2, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height)

    End Sub

    Private Sub RefreshGradView()
        ' A paint can arrive before any bitmap exists, and in that case nothing is drawn.
        If l_GradPrevBMP_RGB Is Nothing Then Exit Sub
        If l_GradPrevBMP_ALPHA Is Nothing Then Exit Sub
        If PicGradPrev1.Image Is Nothing Then Exit Sub

        Dim l_PBrush As New Cls2010GdiPlusDraw

        With l_PBrush
            .SetImageBitmap(PicGradPrev1.Image)

            l_PBrush.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 1, 16, 16)
        End With

        Dim l_B2B As New ClassBitmapFunctions1
        ' The image is 32-bit (libgdiplus shows a 24-bit one as nothing) and the blend walks 24-bit
        ' rows, so it runs on a 24-bit copy of the image that is drawn back.
        Dim l_Image24 As Bitmap = CloneBitmapAreaToFormat(PicGradPrev1.Image, New Rectangle(0, 0, PicGradPrev1.Image.Width, PicGradPrev1.Image.Height), PixelFormat.Format24bppRgb)

        ' Blend either the whole picture or only the bottom band. For example, a 100-pixel-high
        ' picture with the default value of 10 blends rows 90 to 99 and leaves the background
        ' above for the graph.
        If DrawGradientPreivew_ONLY_Below_HorizontalSplitter = False Then
            l_B2B.PosAlphaMaskBlt24(l_Image24, l_Image24, l_GradPrevBMP_RGB, l_GradPrevBMP_ALPHA, 0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 0, 0, 0, 0, 0, 1, 0)
        Else
            l_B2B.PosAlphaMaskBlt24(l_Image24, l_Image24, l_GradPrevBMP_RGB, l_GradPrevBMP_ALPHA, 0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, HorizontalAreaSpliterValue, 0, 0, 0, 0, 0, 1, 0)
        End If
        Graphics.FromImage(PicGradPrev1.Image).DrawImageUnscaled(l_Image24, 0, 0)






        ' l_PBrush still targets PicGradPrev1.Image, so the lines below are drawn on top of the
        ' blended gradient.
        l_PBrush.SmoothMode = SmoothingMode.AntiAlias

        If DrawGradHorizontalAreaSpliter = True Then
            ' Each line is drawn twice, first as solid white and then as grey dots over it, so it
            ' shows against both light and dark gradients.
            l_PBrush.DrawLine(0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue, 3, Color.FromArgb(255, 255, 255, 255))
            l_PBrush.DrawLine(0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue, 3, Color.FromArgb(255, 96, 96, 96), LineCap.Round, LineCap.Round, DashStyle.Dot)
        End If


        If DrawControlPoints_Y_Roller = True Then
            Dim P As Integer
            Dim XPixel As Integer
            Dim l_ClrAnu As Cls2010AnuClr
            ' Only inner points get a mark; the first and last are skipped. For example, a width
            ' of 200 with PointX 25 puts the mark at x 50.
            For P = 2 To l_InPrevGrad.ClcGrd.Count - 1
                l_ClrAnu = l_InPrevGrad.ClcGrd.Item(P)
                XPixel = CInt(PicGradPrev1.Width * (l_ClrAnu.PointX / 100))

                l_PBrush.DrawLine(XPixel, 0, XPixel, PicGradPrev1.Height - HorizontalAreaSpliterValue, 1, Color.FromArgb(255, 255, 255, 255))
                l_PBrush.DrawLine(XPixel, 0, XPixel, PicGradPrev1.Height - HorizontalAreaSpliterValue, 1, Color.FromArgb(255, 0, 0, 0), LineCap.Round, LineCap.Round, DashStyle.Dot)
            Next P


        End If

        If DrawGradientGraph = True Then
            RefreshGradGraphLines()
        End If

    End Sub

    ''' <summary>
    ''' Draws the opacity curve as straight segments between consecutive points. It can be called on
    ''' its own, optionally over a fresh background, without rebuilding the strips.
    ''' </summary>
    Public Sub RefreshGradGraphLines(Optional ByVal RefreshTransBG As Boolean = False)

        Dim l_PBrush As New Cls2010GdiPlusDraw


        With l_PBrush
            .SetImageBitmap(PicGradPrev1.Image)
        End With
        l_PBrush.SmoothMode = SmoothingMode.AntiAlias

        If RefreshTransBG = True Then
            ' With the splitter shown, the background stops one row above it, so the bottom band
            ' and its blended gradient are kept.
            If DrawGradHorizontalAreaSpliter = True Then
                l_PBrush.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue - 1, 1, 16, 16)
            Else
                l_PBrush.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 1, 16, 16)

            End If
        End If

        Dim P As Integer
        Dim RYpixel As Integer
        Dim RXPixel As Integer
        Dim CYPixel As Integer
        Dim CXpixel As Integer

        Dim l_AnuClr1 As Cls2010AnuClr
        Dim l_AnuClr2 As Cls2010AnuClr


        ' Draws Count-1 segments, each from point P to point P+1, so fewer than two points draws
        ' nothing.
        For P = 1 To l_InPrevGrad.ClcGrd.Count - 1
            l_AnuClr1 = l_InPrevGrad.ClcGrd(P)
            l_AnuClr2 = l_InPrevGrad.ClcGrd(P + 1)

            RXPixel = CInt(PicGradPrev1.Width * (l_AnuClr1.PointX / 100))
            ' Y is inverted, so 100% opacity is at the top and 0% sits on the splitter line. For
            ' example, height 110, splitter 10 and opacity 75 give (110-10)*0.25 = 25.
            RYpixel = CInt((PicGradPrev1.Height - HorizontalAreaSpliterValue) * ((100 - l_AnuClr1.PointOpacity) / 100))


            CXpixel = CInt(PicGradPrev1.Width * (l_AnuClr2.PointX / 100))
            CYPixel = CInt((PicGradPrev1.Height - HorizontalAreaSpliterValue) * ((100 - l_AnuClr2.PointOpacity) / 100))

            l_PBrush.DrawLine(RXPixel, RYpixel, CXpixel, CYPixel, 3, Color.FromArgb(255, 255, 255, 255))
            l_PBrush.DrawLine(RXPixel, RYpixel, CXpixel, CYPixel, 3, Color.FromArgb(255, 96, 96, 96), LineCap.Round, LineCap.Round, DashStyle.Dot)

        Next P


    End Sub



End Class
