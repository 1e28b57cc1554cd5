' Keeps a raster picture and its mask as two custom-image styles, and renders them centred and
' bordered into new bitmaps or onto a preview surface. Pictures come in through the
' SetBitmapAndMask overloads, which either copy a pixel region into a new 24bpp image held by a
' style or clone whole styles. RenderVectorialBitmap_To_Bitmap sizes its outputs from DrawRectW
' and DrawRectH, which add the security borders and feather to the object size. It then has each
' style paint itself and can merge the mask into an alpha channel. The preview methods change
' Angle, Width and Height for a while, draw only the mask, and restore those values before
' rotating onto the destination. With disk buffering on, the images live in temporary PNG files
' named from two shared fields, and Dispose deletes those files.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

''' <summary>
''' Owns both styles: Dispose disposes them and deletes the temporary files, so a caller must not
''' keep using BitmapStyle or BitmapMaskStyle after disposing the object.
''' </summary>
Public Class Cls2010BitmapVectorialObj
    Implements IDisposable

    'IDisposable
    Private disposedValue As Boolean
    ' To detect redundant calls
    Private Shared VObjBmpClassID_Const As Long = MdlMain.GetRandomNumber(1000000000)
    ''' <summary>
    ''' Shared counter that each constructor increments; the path properties read its current value,
    ''' not a copy taken per instance.
    ''' </summary>
    Private Shared VObjBmpClassID As Long = 0
    Public NameS As String = "Bitmap Item"

    ''' <summary>
    ''' The work runs only once, guarded by disposedValue: the styles are disposed and set to
    ''' Nothing, and any temporary PNG files at the current paths are deleted. The disposing flag is
    ''' not consulted. A Nothing BitmapMaskStyle, as the style-only overload can leave it, is
    ''' skipped.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If Not BitmapStyle Is Nothing Then
                BitmapStyle.Dispose()
                BitmapStyle = Nothing
            End If
            If Not BitmapMaskStyle Is Nothing Then
                BitmapMaskStyle.Dispose()
                BitmapMaskStyle = Nothing
            End If

            If FileIO.FileSystem.FileExists(ClassPicPath) = True Then FileIO.FileSystem.DeleteFile(ClassPicPath)
            If FileIO.FileSystem.FileExists(ClassMaskPath) = True Then FileIO.FileSystem.DeleteFile(ClassMaskPath)
        End If
        Me.disposedValue = True
    End Sub

    'Implemente IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Builds a 100x100 object whose picture is a plain white 24bpp image and whose mask style is
    ''' solid white. The buffering flag is cleared first so SetBitmapAndMask keeps the image in
    ''' memory rather than writing it to a file. Both styles must exist before that call because it
    ''' writes into BitmapStyle.
    ''' </summary>
    Public Sub New()


        VObjBmpClassID += 1

        ' Const New bitmap are not ever written in the app data folder
        l_BufferToHardDisk = False


        ' These go through the Width and Height setters, which store positive values unchanged.
        Width = 100
        Height = 100


        Angle = 0.0#       ' Object Angle
        ResampleMode = InterpolationMode.Bilinear

        FillOpc = 100
        Density = 100
        AntiAlias = CLng(0)


        ' Feather and both borders start at zero, so SurfaceSecurityBorder is 0 and DrawRectW
        ' equals the absolute Width, here 100.
        Feather = 0

        EffectsSecurityBorder = 0

        l_SurfaceSecurityBorder = 0            ' Used To Enlarge The Rect Used During Bitmap Effects Draw, And During safe bitmap Resampling
        BitmapStyle = New Cls2010Styles(True)                ' Bitmap style

        BitmapMaskStyle = New Cls2010Styles(True)
        ' The clone overloads set these flags again after CloneStyleTo.
        BitmapStyle.LimitStyleResolution = False
        BitmapMaskStyle.LimitStyleResolution = False

        '' 1- Create a white Bitmap with a white mask
        Dim l_Bmp As Bitmap = New Bitmap(CInt(Width), CInt(Height), PixelFormat.Format24bppRgb)
        Dim l_Graph As Graphics = Graphics.FromImage(l_Bmp)
        l_Graph.FillRectangle(Brushes.White, 0, 0, l_Bmp.Width, l_Bmp.Height)
        l_Graph.Dispose()

        ' Only the picture is passed, so the mask style keeps its default until it is set to solid
        ' white below. SetBitmapAndMask draws into a bitmap of its own, which is why the local
        ' bitmap can be disposed straight after.
        SetBitmapAndMask(l_Bmp)
        l_Bmp.Dispose()

        BitmapMaskStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        BitmapMaskStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)


    End Sub

    ''' <summary>
    ''' Width of the render surface. When unrotated it is the absolute Width; otherwise it is the
    ''' width that MdlMain.GetOuterBlockRectWH returns for the rotated size. The security border is
    ''' then added on both sides. Example: Width -100, Angle 0, Feather 5 and other borders 0 give
    ''' 100 + 2*5 = 110.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double

        Get
            Dim lw As Double, lh As Double
            If Angle = 0 Then
                lw = Math.Abs(Width)
            Else
                Call MdlMain.GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lw, lh)
            End If
            lw += 2 * SurfaceSecurityBorder
            Return lw 'returns the bmp width that is clipped when editing style procedures are used
        End Get

    End Property

    ''' <summary>
    ''' Height counterpart of DrawRectW, built the same way from Height and the same border.
    ''' </summary>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim lw As Double, lh As Double
            If Angle = 0 Then
                lh = Math.Abs(Height)
            Else
                Call MdlMain.GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lw, lh)
            End If
            lh += 2 * SurfaceSecurityBorder
            Return lh 'returns the bmp height that is clipped when editing style procedures are used
        End Get
    End Property


    Private l_Width As Long
    ''' <summary>
    ''' The getter returns the stored value with its sign. A negative value switches on the
    ''' horizontal keep-ratio flag in the render methods, and its magnitude is the size.
    ''' </summary>
    Public Property Width() As Long

        Get
            If l_Width > 0 Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get

        Set(ByVal Value As Long)
            ' Zero is never stored: 0 becomes -1, so assigning 0 switches the keep-ratio flag on.
            ' Other values pass through, e.g. 250 stays 250 and -7 stays -7.
            If Value > 0 Then
                l_Width = Value
                If l_Width < 1 Then l_Width = 1
            Else
                l_Width = Value
                If l_Width > -1 Then l_Width = -1
            End If
        End Set

    End Property
    Private l_Height As Long
    ''' <summary>
    ''' Same sign rule as Width: a zero or negative height is stored as -1 or lower and switches on
    ''' the vertical keep-ratio flag.
    ''' </summary>
    Public Property Height() As Long

        Get
            If l_Height > 0 Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get

        Set(ByVal Value As Long)
            If Value > 0 Then
                l_Height = Value
                If l_Height < 1 Then l_Height = 1
            Else
                l_Height = Value
                If l_Height > -1 Then l_Height = -1
            End If
        End Set

    End Property
    ''' <summary>
    ''' Total margin added on each side of the render surface. Example: base border 2, effects
    ''' border 3 and feather 5 give 10, so DrawRectW grows by 20.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorder() As Double
        Get
            Return l_SurfaceSecurityBorder + EffectsSecurityBorder + Feather
        End Get
    End Property

    ''' <summary>
    ''' Copies a region of Pic and of Mask into new 24bpp images owned by the two styles. Each style
    ''' is then reset to show its image at 100% scale, zero angle and zero offset, with the given
    ''' wrap mode. A zero Wi or He means up to the right or bottom edge of the source. Example: a
    ''' 200-pixel-wide Pic with xSrc 50 and Wi 0 copies 150 columns. The same region arguments apply
    ''' to both images, and any source alpha is dropped by the 24bpp copy.
    ''' </summary>
    Public Sub SetBitmapAndMask(Optional ByRef Pic As Bitmap = Nothing, Optional ByRef Mask As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)

        Dim IntWi As Long
        Dim IntHe As Long
        Dim l_RectDest As Rectangle
        Dim l_RectSrc As Rectangle
        Dim l_grafx As Graphics
        If (Pic IsNot Nothing) = True Then

            IntWi = If(Wi = 0, Pic.Width - xSrc, Wi)
            IntHe = If(He = 0, Pic.Height - ySrc, He)

            ' The style gets a new bitmap on each call and the caller's bitmap is only read from,
            ' so the caller still owns and disposes it.
            BitmapStyle.StyleCustomImage = New Bitmap(CInt(IntWi), CInt(IntHe), PixelFormat.Format24bppRgb)
            l_grafx = Graphics.FromImage(BitmapStyle.StyleCustomImage)

            l_RectDest.X = 0
            l_RectDest.Y = 0
            l_RectDest.Width = CInt(IntWi)
            l_RectDest.Height = CInt(IntHe)

            l_RectSrc.X = CInt(xSrc)
            l_RectSrc.Y = CInt(ySrc)
            l_RectSrc.Width = CInt(IntWi)
            l_RectSrc.Height = CInt(IntHe)

            ' Source and destination rectangles are the same size, so pixels are copied one to one
            ' with no scaling.
            l_grafx.DrawImage(Pic, l_RectDest, l_RectSrc, GraphicsUnit.Pixel)
            l_grafx.Dispose()

            BitmapStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image


            BitmapStyle.StyleCustomImagePath = ""
            BitmapStyle.StyleCustomImageWrapMode = bitmap_WarpMode
            BitmapStyle.StyleCustomImageScale = 100
            BitmapStyle.StyleCustomImageScaleX = 100
            BitmapStyle.StyleCustomImageScaleY = 100
            BitmapStyle.StyleCustomImageAngle = 0
            BitmapStyle.StyleCustomImage_OffsetX_Prec = 0
            BitmapStyle.StyleCustomImage_OffsetY_Prec = 0


            ' With disk buffering, the image is written to ClassPicPath as PNG and removed from
            ' the style. RenderVectorialBitmap_To_Bitmap reloads it from that file, and until then
            ' InnerBitmapWidth reports -1.
            If l_BufferToHardDisk = True Then
                If FileIO.FileSystem.FileExists(ClassPicPath) = True Then FileIO.FileSystem.DeleteFile(ClassPicPath)
                BitmapStyle.StyleCustomImage.Save(ClassPicPath, ImageFormat.Png)
                BitmapStyle.StyleCustomImage = Nothing
            End If
        End If

        ' The mask goes through the same steps on its own, so passing only one of the two bitmaps
        ' leaves the other style unchanged.
        If (Mask IsNot Nothing) = True Then

            IntWi = If(Wi = 0, Mask.Width - xSrc, Wi)
            IntHe = If(He = 0, Mask.Height - ySrc, He)

            BitmapMaskStyle.StyleCustomImage = New Bitmap(CInt(IntWi), CInt(IntHe), PixelFormat.Format24bppRgb)
            l_grafx = Graphics.FromImage(BitmapMaskStyle.StyleCustomImage)

            l_RectDest.X = 0
            l_RectDest.Y = 0
            l_RectDest.Width = CInt(IntWi)
            l_RectDest.Height = CInt(IntHe)

            l_RectSrc.X = CInt(xSrc)
            l_RectSrc.Y = CInt(ySrc)
            l_RectSrc.Width = CInt(IntWi)
            l_RectSrc.Height = CInt(IntHe)

            l_grafx.DrawImage(Mask, l_RectDest, l_RectSrc, GraphicsUnit.Pixel)
            l_grafx.Dispose()

            BitmapMaskStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image


            BitmapMaskStyle.StyleCustomImagePath = ""
            BitmapMaskStyle.StyleCustomImageWrapMode = bitmap_WarpMode
            BitmapMaskStyle.StyleCustomImageScale = 100
            BitmapMaskStyle.StyleCustomImageScaleX = 100
            BitmapMaskStyle.StyleCustomImageScaleY = 100
            BitmapMaskStyle.StyleCustomImageAngle = 0
            BitmapMaskStyle.StyleCustomImage_OffsetX_Prec = 0
            BitmapMaskStyle.StyleCustomImage_OffsetY_Prec = 0


            If l_BufferToHardDisk = True Then
                If FileIO.FileSystem.FileExists(ClassMaskPath) = True Then FileIO.FileSystem.DeleteFile(ClassMaskPath)
                BitmapMaskStyle.StyleCustomImage.Save(ClassMaskPath, ImageFormat.Png)
                BitmapMaskStyle.StyleCustomImage = Nothing
            End If

        End If



    End Sub

    ''' <summary>
    ''' Replaces both styles by cloning the given ones into the existing style objects. A Nothing
    ''' PicStyle keeps the current picture style, but a Nothing MaskStyle removes the mask style
    ''' entirely. The render methods and the Inner* members then use BitmapStyle for the mask.
    ''' </summary>
    Public Sub SetBitmapAndMask(ByRef PicStyle As Cls2010Styles, Optional ByRef MaskStyle As Cls2010Styles = Nothing)

        If PicStyle Is Nothing = False Then
            PicStyle.CloneStyleTo(BitmapStyle)
            BitmapStyle.LimitStyleResolution = False
        End If

        If MaskStyle Is Nothing = False Then
            MaskStyle.CloneStyleTo(BitmapMaskStyle)
            BitmapMaskStyle.LimitStyleResolution = False
        Else
            BitmapMaskStyle = Nothing
        End If


    End Sub

    ''' <summary>
    ''' The picture comes from a bitmap region as in the first overload, and the mask from a style
    ''' clone as in the second. Unlike the second overload, a Nothing MaskStyle leaves
    ''' BitmapMaskStyle as it was, and only the caller's variable is set to Nothing.
    ''' </summary>
    Public Sub SetBitmapAndMask(ByRef Pic As Bitmap, ByRef MaskStyle As Cls2010Styles, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)

        Dim IntWi As Long
        Dim IntHe As Long
        Dim l_RectDest As Rectangle
        Dim l_RectSrc As Rectangle
        Dim l_grafx As Graphics
        If (Pic IsNot Nothing) = True Then

            IntWi = If(Wi = 0, Pic.Width - xSrc, Wi)
            IntHe = If(He = 0, Pic.Height - ySrc, He)

            BitmapStyle.StyleCustomImage = New Bitmap(CInt(IntWi), CInt(IntHe), PixelFormat.Format24bppRgb)
            l_grafx = Graphics.FromImage(BitmapStyle.StyleCustomImage)

            l_RectDest.X = 0
            l_RectDest.Y = 0
            l_RectDest.Width = CInt(IntWi)
            l_RectDest.Height = CInt(IntHe)

            l_RectSrc.X = CInt(xSrc)
            l_RectSrc.Y = CInt(ySrc)
            l_RectSrc.Width = CInt(IntWi)
            l_RectSrc.Height = CInt(IntHe)

            l_grafx.DrawImage(Pic, l_RectDest, l_RectSrc, GraphicsUnit.Pixel)
            l_grafx.Dispose()

            BitmapStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image


            BitmapStyle.StyleCustomImagePath = ""
            BitmapStyle.StyleCustomImageWrapMode = bitmap_WarpMode
            BitmapStyle.StyleCustomImageScale = 100
            BitmapStyle.StyleCustomImageScaleX = 100
            BitmapStyle.StyleCustomImageScaleY = 100
            BitmapStyle.StyleCustomImageAngle = 0
            BitmapStyle.StyleCustomImage_OffsetX_Prec = 0
            BitmapStyle.StyleCustomImage_OffsetY_Prec = 0


            If l_BufferToHardDisk = True Then
                If FileIO.FileSystem.FileExists(ClassPicPath) = True Then FileIO.FileSystem.DeleteFile(ClassPicPath)
                BitmapStyle.StyleCustomImage.Save(ClassPicPath, ImageFormat.Png)
                BitmapStyle.StyleCustomImage = Nothing
            End If

        End If

        If MaskStyle Is Nothing = False Then
            MaskStyle.CloneStyleTo(BitmapMaskStyle)
            BitmapMaskStyle.LimitStyleResolution = False
        Else
            MaskStyle = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Rotation of the object. It enlarges DrawRectW and DrawRectH through GetOuterBlockRectWH,
    ''' gates the mask antialias, and is the rotation the preview methods apply about their centre
    ''' point.
    ''' </summary>
    Public Angle As Double
    ''' <summary>
    ''' Creates new output bitmaps of DrawRectW by DrawRectH and paints the picture and mask styles
    ''' centred in them; bitmaps passed in through lPic and lMsk are replaced, not drawn on. With
    ''' VB6_6ChannelMode True, lPic is 24bpp and the mask comes back separately in lMsk. With False,
    ''' lPic is 32bpp ARGB, the mask goes into its alpha channel, and lMsk comes back as Nothing.
    ''' </summary>
    Public Function RenderVectorialBitmap_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional ByVal VB6_6ChannelMode As Boolean = True) As Double


        ' Setup output pictures
        If VB6_6ChannelMode = True Then
            ' Draw the vector object to lPic with the ALPHA Channel from ver.6
            lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)
        Else
            ' Draw the vector object to lPic with the ALPHA Channel from ver.7
            lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format32bppArgb)
        End If
        lMsk = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

        ' Replace the bitmap with the Cache one, instead of the SAVED (current) one
        If l_BufferToHardDisk = True Then
            ' In buffered mode the style images are reloaded from their PNG files for this draw
            ' and released again after it.
            BitmapStyle.StyleCustomImage = New Bitmap(ClassPicPath)
            BitmapMaskStyle.StyleCustomImage = New Bitmap(ClassMaskPath)
        End If


        ' A negative stored Width or Height becomes the keep-ratio flag for that axis. The picture
        ' is centred and widened by Feather on each side, but the mask is not. Example: Width 100,
        ' Feather 5 and no other borders give a 110-pixel surface, with the picture drawn at x 0
        ' across 110 pixels and the mask at x 5 across 100.
        Dim DesKeepRatio As Boolean = If(l_Width > 0, False, True)
        Dim DopKeepRatio As Boolean = If(l_Height > 0, False, True)
        ' Draw the internal bitmap style
        BitmapStyle.SetPosStyler_Style_To_Bitmap(lPic, CLng((lPic.Width - Math.Abs(l_Width)) / 2 - Feather), _
                                                CLng((lPic.Height - Math.Abs(l_Height)) / 2 - Feather), Math.Abs(l_Width) + 2 * Feather, Math.Abs(l_Height) + 2 * Feather, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, DesKeepRatio, DopKeepRatio, 0, -1, -1, InterpolationMode.Default)

        ' Draw internal mask style
        If BitmapMaskStyle Is Nothing = True Then
            ' R:white without KeepRations But whit the Angle of the Bitmap
            BitmapStyle.SetPosStyler_Mask_To_Bitmap(lMsk, CLng((lMsk.Width - Math.Abs(l_Width)) / 2), CLng((lMsk.Height - Math.Abs(l_Height)) / 2), Math.Abs(l_Width), Math.Abs(l_Height), False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, DesKeepRatio, DopKeepRatio, 0, -1, -1, InterpolationMode.Default)
        Else
            ' Set l_Bmp bitMap With Style as mask
            BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(lMsk, CLng((lMsk.Width - Math.Abs(l_Width)) / 2), CLng((lMsk.Height - Math.Abs(l_Height)) / 2), Math.Abs(l_Width), Math.Abs(l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, DesKeepRatio, DopKeepRatio, 0, -1, -1, InterpolationMode.Default)
        End If

        ' Delete Input Style buffer
        If l_BufferToHardDisk = True Then
            ' Releases the reloaded images so that buffered mode holds no copy in memory between
            ' renders.
            BitmapStyle.StyleCustomImage = Nothing
            BitmapMaskStyle.StyleCustomImage = Nothing
        End If

        ' Perform antialias to MASK
        Dim l_TotalSourceImbalance As Double
        ' The blue-channel antialias runs only when AntiAlias is 1, Feather is 0 and Angle is a
        ' multiple of 90, e.g. 0 or 270 but not 45.
        If AntiAlias = 1 And Feather = 0 AndAlso Angle Mod 90 = 0 Then
            ' Il bordo di sicurezza della maschera e` Zero se non ruota ( A 90 Gradi e SENZA EFFETTO DI feather)
            Dim l_PosPicFxEngine_Filters_A1 As BelviVex.ClassBitmapFunctions1 = New BelviVex.ClassBitmapFunctions1
            l_PosPicFxEngine_Filters_A1.ApllyAntialiasToBlueChannelAll(lMsk)
            l_PosPicFxEngine_Filters_A1 = Nothing
        End If

        ' Aplly the mask to Picture
        If VB6_6ChannelMode = True Then
            ' Draw the vector object to lPic with the ALPHA Channel from ver.6
            ' DO NOTHING
        Else
            ' Draw the vector object to lPic with the ALPHA Channel from ver.7
            Call MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, CShort(lMsk.Width), CShort(lMsk.Height), 0, 0, 0)
            ' Once the mask is merged into the alpha channel it is no longer needed, so it is
            ' disposed and lMsk returns as Nothing; callers must not use lMsk in this mode.
            lMsk.Dispose()
            lMsk = Nothing
        End If

        ' Bmp Ref e Angle hanno gia` il loro valore
        ' win32 draw function restiruisce la quantita` di spazio massima  
        Return l_TotalSourceImbalance

    End Function

    ''' <summary>
    ''' Draws only the mask onto l_DesBmp, rotated by Angle about (xCtr, yCtr) and scaled by Zoom
    ''' percent. When Zoom is 100 or less, the mask is rendered unrotated at the reduced size. Above
    ''' 100 it is rendered at full size and enlarged by the graphics transform, so a large zoom
    ''' never needs a larger intermediate bitmap. Angle, Width and Height are changed during the
    ''' call and restored before drawing.
    ''' </summary>
    Public Function RenderVectBitmapPreivewSemiTransTo_Bitmap(ByRef l_DesBmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Double)

        ' Cache value
        Dim l_RealAngle As Double = Angle
        Dim l_RealWidth As Long = Width
        Dim l_RealHeight As Long = Height
        ' Angle is set to zero so that DrawRectW and DrawRectH give the unrotated size; the
        ' rotation is applied later through k7.
        Angle = 0

        ' Do not alter border (Border is fix in Proportion, to crete the mask)
        If Zoom > 100 Then
            ' No Need!!!
        Else
            ' Example: Width 200 at Zoom 50 becomes 100. A result that rounds to 0 goes through
            ' the setter and is stored as -1, which switches on the keep-ratio flag read just
            ' below.
            Width = CLng(Width * (Zoom / 100))
            Height = CLng(Height * (Zoom / 100))
        End If

        ' The flags are read after the shrink, from the stored values as they now stand.
        Dim DesKeepRatio As Boolean = If(l_Width > 0, False, True)
        Dim DopKeepRatio As Boolean = If(l_Height > 0, False, True)
        ' Draw the Vectorial mask
        Dim VectBitmapMask As Bitmap = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)
        ' Without a mask style, the picture style draws its own mask, as in
        ' RenderVectorialBitmap_To_Bitmap.
        If BitmapMaskStyle Is Nothing = True Then
            ' R:white without KeepRations But whit the Angle of the Bitmap
            BitmapStyle.SetPosStyler_Mask_To_Bitmap(VectBitmapMask, CLng((VectBitmapMask.Width - Math.Abs(l_Width)) / 2), CLng((VectBitmapMask.Height - Math.Abs(l_Height)) / 2), Math.Abs(l_Width), Math.Abs(l_Height), False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, DesKeepRatio, DopKeepRatio, 0, -1, -1, InterpolationMode.Default)
        Else
            ' Set l_Bmp bitMap With Style as mask
            BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(VectBitmapMask, CLng((VectBitmapMask.Width - Math.Abs(l_Width)) / 2), CLng((VectBitmapMask.Height - Math.Abs(l_Height)) / 2), Math.Abs(l_Width), Math.Abs(l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, True, DesKeepRatio, DopKeepRatio, 0, -1, -1, InterpolationMode.Default)
        End If

        ' Soft Zoom Zoom
        Dim l_CurviedWidth As Long
        Dim l_CurviedHeight As Long
        Dim l_XScale As Double
        Dim l_YScale As Double

        ' Above 100 the scale is the rounded zoomed size over the mask size. Example: a 110-pixel
        ' mask at Zoom 250 gives 275 / 110 = 2.5. At 100 or less the shrink has already happened,
        ' so the scale is 1.
        If Zoom > 100 Then
            '4: Do not cut the anialias
            l_CurviedWidth = CLng(VectBitmapMask.Width * (Zoom / 100))   ' lw2 is ZOOMED
            l_CurviedHeight = CLng(VectBitmapMask.Height * (Zoom / 100)) ' lh2 is ZOOMED

            l_XScale = l_CurviedWidth / VectBitmapMask.Width
            l_YScale = l_CurviedHeight / VectBitmapMask.Height
        Else
            l_CurviedWidth = CLng(VectBitmapMask.Width)   ' lw2 is ZOOMED
            l_CurviedHeight = CLng(VectBitmapMask.Height) ' lh2 is ZOOMED

            l_XScale = 1
            l_YScale = 1
        End If

        ' The real values are restored before the transform because RotateFlipOnCustomAxis below
        ' reads Angle.
        Width = l_RealWidth
        Height = l_RealHeight
        Angle = l_RealAngle

        Dim k7 As New Cls2010GdiPlusDraw
        k7.SetImageBitmap(l_DesBmp)

        ' Draw always with the smaller possible memory
        k7.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
        k7.SmoothMode = Drawing2D.SmoothingMode.None


        k7.RotateFlipOnCustomAxis(xCtr, yCtr, xCtr, yCtr, Angle, False, False)
        ' The scale is prepended, so drawing coordinates are multiplied by it before the rotation
        ' about the centre is applied.
        k7.GraphicsScaleTransform(CSng(l_XScale), CSng(l_YScale), Drawing2D.MatrixOrder.Prepend)
        ' Dividing the corner by the scale puts the centre of the scaled mask on (xCtr, yCtr).
        ' Example: xCtr 400, width 275 and scale 2.5 give x 105; that scales to 262.5, and 262.5 +
        ' 275/2 = 400.
        k7.DrawImageSpecial1(VectBitmapMask, CLng((xCtr - l_CurviedWidth / 2) / l_XScale), CLng((yCtr - l_CurviedHeight / 2) / l_YScale), 255)

        k7 = Nothing

        ' The intermediate mask is owned and disposed here; l_DesBmp stays with the caller.
        VectBitmapMask.Dispose()
        VectBitmapMask = Nothing


    End Function


    ''' <summary>
    ''' Variant that takes the zoom as a signed factor instead of a percent. Factors above 1 enlarge
    ''' through the graphics transform. Factors of 1 or less divide the size by their magnitude
    ''' before the mask is drawn, e.g. -2 halves a 200-pixel width to 100. It always draws from
    ''' BitmapMaskStyle and then places the mask the same way as
    ''' RenderVectBitmapPreivewSemiTransTo_Bitmap.
    ''' </summary>
    Public Function RenderVectBitmapPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_DesBmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long)

        ' Cache value
        Dim l_RealAngle As Double = Angle
        Dim l_RealWidth As Long = Width
        Dim l_RealHeight As Long = Height
        Angle = 0

        ' Do not alter border (Border is fix in Proportion, to crete the mask)
        If l_AbsZoom <= 1 Then
            ' No Anti Aliasing!!!
            Width = CLng(Width / Math.Abs(l_AbsZoom))
            Height = CLng(Height / Math.Abs(l_AbsZoom))
        End If

        Dim l_DopKeepRatio As Boolean = If(l_Height > 0, False, True)
        Dim l_DesKeepRatio As Boolean = If(l_Width > 0, False, True)
        ' Draw the Vectorial mask
        Dim l_VBmp As Bitmap = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

        ' Set l_Bmp bitMap With Style as mask
        BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(l_VBmp, CLng((l_VBmp.Width - Math.Abs(l_Width)) / 2), CLng((l_VBmp.Height - Math.Abs(l_Height)) / 2), Math.Abs(l_Width), Math.Abs(l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, True, l_DesKeepRatio, l_DopKeepRatio, 0, -1, -1, InterpolationMode.Default)

        ' Soft Zoom Zoom
        Dim l_CurviedWidth As Long
        Dim l_CurviedHeight As Long

        If l_AbsZoom > 1 Then
            '4: Do not cut the anialias
            l_CurviedWidth = CLng(l_VBmp.Width * Math.Abs(l_AbsZoom))   ' lw2 is ZOOMED
            l_CurviedHeight = CLng(l_VBmp.Height * Math.Abs(l_AbsZoom)) ' lh2 is ZOOMED
        Else
            l_CurviedWidth = CLng(l_VBmp.Width)   ' lw2 is ZOOMED
            l_CurviedHeight = CLng(l_VBmp.Height) ' lh2 is ZOOMED
        End If

        ' With factor 3, a 110-pixel mask becomes 330 wide and the scale is exactly 3; for factors
        ' of 1 or less the scale is 1.
        Dim l_xScale As Double = l_CurviedWidth / l_VBmp.Width
        Dim l_yScale As Double = l_CurviedHeight / l_VBmp.Height

        Width = l_RealWidth
        Height = l_RealHeight
        Angle = l_RealAngle

        Dim k7 As New Cls2010GdiPlusDraw
        k7.SetImageBitmap(l_DesBmp)

        ' Draw always with the smaller possible memory
        k7.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
        k7.SmoothMode = Drawing2D.SmoothingMode.None


        k7.RotateFlipOnCustomAxis(xCtr, yCtr, xCtr, yCtr, Angle, False, False)
        k7.GraphicsScaleTransform(CSng(l_xScale), CSng(l_yScale), System.Drawing.Drawing2D.MatrixOrder.Prepend)
        k7.DrawImageSpecial1(l_VBmp, CLng((xCtr - l_CurviedWidth / 2) / l_xScale), CLng((yCtr - l_CurviedHeight / 2) / l_yScale), 255)

        k7 = Nothing






        l_VBmp = Nothing

    End Function

    Public Density As Long
    ''' <summary>
    ''' Margin per side. It enlarges the surface through SurfaceSecurityBorder, widens the painted
    ''' picture but not the mask, and any value other than zero turns off the mask antialias.
    ''' </summary>
    Public Feather As Long
    Public EffectsSecurityBorder As Long   ' Used To Enlarge The Rect Used during bitmap effects draw
    Public l_SurfaceSecurityBorder As Long            ' Used To Enlarge The Rect Used During Bitmap Effects Draw, And during safe bitmap Resampling
    Public BitmapStyle As Cls2010Styles                ' Bitmap style
    Public BitmapMaskStyle As Cls2010Styles
    ''' <summary>
    ''' When True, SetBitmapAndMask saves the images to ClassPicPath and ClassMaskPath and clears
    ''' them from the styles; the constructor sets it to False.
    ''' </summary>
    Private l_BufferToHardDisk As Boolean

    ''' <summary>
    ''' Size of the picture image held in memory, or -1 when the style holds none, as after disk
    ''' buffering.
    ''' </summary>
    ReadOnly Property InnerBitmapWidth() As Long

        Get

            If BitmapStyle.StyleCustomImage Is Nothing = True Then
                Return -1
            Else
                Return CLng(BitmapStyle.StyleCustomImage.Width)
            End If

        End Get

    End Property

    ReadOnly Property InnerBitmapHeight() As Long

        Get

            If BitmapStyle.StyleCustomImage Is Nothing = True Then
                Return -1
            Else
                Return CLng(BitmapStyle.StyleCustomImage.Height)
            End If

        End Get

    End Property
    ''' <summary>
    ''' Falls back to the picture size when there is no mask style, matching InnerMask_Pointer.
    ''' </summary>
    ReadOnly Property InnerMaskWidth() As Long

        Get
            If BitmapMaskStyle Is Nothing = True Then
                Return InnerBitmapWidth()
            Else
                If BitmapMaskStyle.StyleCustomImage Is Nothing = True Then
                    Return -1
                Else
                    Return CLng(BitmapMaskStyle.StyleCustomImage.Width)
                End If
            End If

        End Get

    End Property

    ReadOnly Property InnerMaskHeight() As Long

        Get

            If BitmapMaskStyle Is Nothing = True Then
                Return InnerBitmapHeight()
            Else
                If BitmapMaskStyle.StyleCustomImage Is Nothing = True Then
                    Return -1
                Else
                    Return CLng(BitmapMaskStyle.StyleCustomImage.Height)
                End If
            End If

        End Get

    End Property
    Public Function InnerBitmap_Pointer() As Bitmap

        ' THIS PROPERTY IS THE POINTER/REFERENCE OF THE BITMAP, SO DO NOT DESTROY IT,
        ' if you want to change it do a clone, or change it using the graphical form function
        Return BitmapStyle.StyleCustomImage
    End Function

    ''' <summary>
    ''' Without a mask style, the picture image itself is returned, so changing the result changes
    ''' the picture as well.
    ''' </summary>
    Public Function InnerMask_Pointer() As Bitmap

        ' THIS PROPERTY IS THE POINTER/REFERENCE OF THE BITMAP, SO DO NOT DESTROY IT,
        ' if you want to change it do a clone, or change it using the graphical form function
        If BitmapMaskStyle Is Nothing = True Then Return BitmapStyle.StyleCustomImage
        Return BitmapMaskStyle.StyleCustomImage
    End Function

    Public Sub StretchInnerBitmapAndMaskSizeToOuterSize(Optional ByVal FitImage As Boolean = True, Optional ByVal FitMask As Boolean = True)

    End Sub

    Public FillOpc As Long

    ''' <summary>
    ''' Only the value 1 turns on the mask antialias in RenderVectorialBitmap_To_Bitmap.
    ''' </summary>
    Public AntiAlias As Integer
    Public ResampleMode As Drawing2D.InterpolationMode

    ''' <summary>
    ''' Only the base border, without the EffectsSecurityBorder and Feather that
    ''' SurfaceSecurityBorder adds.
    ''' </summary>
    ReadOnly Property SurfaceSecurityBorderWithoutEffectsSecurityBorder() As Long
        Get
            Return l_SurfaceSecurityBorder
        End Get
    End Property


    ''' <summary>
    ''' Temporary picture file under AppDataRoot. Its name is rebuilt from the two shared fields on
    ''' each read, so it reflects the counter's value at that moment; Dispose deletes whatever file
    ''' this path names.
    ''' </summary>
    ReadOnly Property ClassPicPath() As String
        Get
            Return AppDataRoot & "\Temp\Pic-" & VObjBmpClassID_Const & "-" & VObjBmpClassID & ".PNG"
        End Get
    End Property

    ''' <summary>
    ''' Mask counterpart of ClassPicPath; only the Msk prefix differs.
    ''' </summary>
    ReadOnly Property ClassMaskPath() As String
        Get
            Return AppDataRoot & "\Temp\Msk-" & VObjBmpClassID_Const & "-" & VObjBmpClassID & ".PNG"
        End Get
    End Property


End Class
