' Provides curve editing, focus and selection state, rasterizing, layer thumbnails, alpha-mask
' setup, object-type mapping and flipping for a vectorial object. Most curve members pass through
' to vCurve only when ObjectType is type_VectorialCurve and vCurve exists; otherwise getters
' return the type's default and setters do nothing. Losing focus and being deselected both clear
' the curve's active point. RasterizeObject rebuilds the object as a vectorial bitmap from its
' rendered image and mask, cropped to the mask rectangle and shifted so it stays in the same
' screen place. The thumbnail and rasterize paths read the shared hDib_PicBfr/hDIB_PicMsk buffers
' only when BuffersAvailable is True.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System
Imports BelviVex


Partial Public Class Cls2010VectorialObject

    Implements IDisposable

    Public Delegate Sub VObjUpdateRelatedCtlObjEffectsPanelEventHandler()
    ''' <summary>
    ''' The rendered object is passed ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterRenderEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)

#Region "  2010  Pos Curve System.Mehods"

    ''' <summary>
    ''' Reads 0 when the object is not a curve or has no vCurve, because the property-name variable
    ''' is never assigned in that case. Writes in that case are dropped.
    ''' </summary>
    Public Property ActiveCurvePointIndex() As Long
        Get
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    ActiveCurvePointIndex = vCurve.ActiveCurvePointIndex
                End If
            End If
        End Get
        Set(ByVal l_ActiveCurvePointIndex As Long)
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    vCurve.ActiveCurvePointIndex = l_ActiveCurvePointIndex
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Called by LostFucos and by the Selected setter when deselecting, so an active point never
    ''' outlives focus or selection.
    ''' </summary>
    Public Sub ResetCurveActivePoint()
        If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
            If Not (vCurve Is Nothing) Then
                vCurve.ResetCurveActivePoint()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the object is a curve with a vCurve.
    ''' </summary>
    ReadOnly Property CurvePointFRealValues() As PointF()
        Get
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    CurvePointFRealValues = vCurve.CurvePointsRealValues
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' For a non-curve object the result is an unassigned PointF, which is (0,0).
    ''' </summary>
    Public Function GetCurvePointRealValue(ByVal PointIndex As Long) As PointF
        If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
            If Not (vCurve Is Nothing) Then
                GetCurvePointRealValue = vCurve.GetCurvePointRealValue(PointIndex)
            End If
        End If
    End Function

    Public Function SetCurvePointRealValue(ByVal PointIndex As Long, ByVal PointRealValue As PointF) As PointF
        If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
            If Not (vCurve Is Nothing) Then
                vCurve.SetCurvePointRealValue(PointIndex, PointRealValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' ObjectType_Extended reads this value. An open curve with tension at or below 1.0 is reported
    ''' as a continuous line.
    ''' </summary>
    Public Property CurveTensValue() As Single
        Get
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    CurveTensValue = vCurve.TensValue
                End If
            End If
        End Get
        Set(ByVal lCurveTensValue As Single)
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    vCurve.TensValue = lCurveTensValue
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores strings that are empty or only whitespace, so the existing points are
    ''' kept instead of being replaced by blank text.
    ''' </summary>
    Public Property CurveObjPointsString() As String
        Get
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    CurveObjPointsString = vCurve.CurvePointsString
                End If
            End If
        End Get
        Set(ByVal lCurveObjPointsString As String)
            If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                If Not (vCurve Is Nothing) Then
                    If Trim(lCurveObjPointsString) <> "" Then
                        vCurve.CurvePointsString = lCurveObjPointsString
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the members above, this does not check ObjectType. The getter returns 0 when vCurve
    ''' is Nothing, but the setter requires vCurve to exist.
    ''' </summary>
    Public Property CurvePointsCount() As Integer
        Get
            If Not (vCurve Is Nothing) Then
                CurvePointsCount = vCurve.CurvePointsCount
            Else
                CurvePointsCount = 0
            End If
        End Get
        Set(ByVal l_CurvePointsCount As Integer)
            vCurve.CurvePointsCount = l_CurvePointsCount
        End Set
    End Property

    ''' <summary>
    ''' Acts on any object that has a vCurve, whatever its ObjectType.
    ''' </summary>
    Public Sub DeleteCurveActivePoint()
        If Not (vCurve Is Nothing) Then
            vCurve.DeleteCurveActivePoint()
        End If
    End Sub

    Public Sub DeleteCurvePoint(ByVal l_ControlPointIndex As Integer)
        If Not (vCurve Is Nothing) Then
            vCurve.DeleteControlPoint(l_ControlPointIndex)
        End If
    End Sub

#End Region

#Region "  2010  Focus, Selection, Masklock, Raster, BufferControl "

    Public Sub GotFucos()
        l_ObjectIsInFocusAndActive = True
    End Sub

    ''' <summary>
    ''' Also clears the curve's active point, so the next focus starts with no point active.
    ''' </summary>
    Public Sub LostFucos()
        l_ObjectIsInFocusAndActive = False
        ResetCurveActivePoint()
    End Sub

    ''' <summary>
    ''' The setter acts only on a real change. Setting False while already False does not reset the
    ''' active point again.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Selected = l_Obj_Selected
        End Get
        Set(ByVal lValue As Boolean)
            If (l_Obj_Selected <> lValue) Then
                l_Obj_Selected = lValue
                If (l_Obj_Selected = False) Then
                    ResetCurveActivePoint()
                End If
            End If
        End Set
    End Property

    ReadOnly Property ObjectIsInFocusAndActive() As Boolean
        Get
            ObjectIsInFocusAndActive = l_ObjectIsInFocusAndActive
        End Get
    End Property

    ''' <summary>
    ''' Other object types always report True. A vectorial bitmap needs rasterizing when its inner
    ''' bitmap or mask size differs from its current size, when it has an alpha mask, or when a mask
    ''' style has no custom image. Example: an inner bitmap of 200x100 shown at Width 400 gives True
    ''' if buffers are available. The backing flag is only set here and cleared in RasterizeObject,
    ''' so once raised it stays raised until rasterizing.
    ''' </summary>
    ReadOnly Property ObjectNeedRasterizeBeforeRasterChange() As Boolean
        Get
            If ObjectType = SelectionObjectType.type_VectorialBitmap Then
                ' A mask width or height of -1 means there is no inner mask size to compare, so
                ' that part of the test is skipped.
                If (vVecBitmap.InnerBitmapWidth <> vVecBitmap.Width) Or (vVecBitmap.InnerBitmapHeight <> vVecBitmap.Height) Or (vVecBitmap.InnerMaskWidth <> -1 And vVecBitmap.InnerMaskWidth <> vVecBitmap.Width) Or (vVecBitmap.InnerMaskHeight <> -1 And vVecBitmap.InnerMaskHeight <> vVecBitmap.Height) Then
                    l_ObjectNeedRasterizeBeforeRasterChange = True
                End If
                If (Me.ObjectHaveAlphaMask = True) Then
                    l_ObjectNeedRasterizeBeforeRasterChange = True
                End If
                If Not (VectBitmapMaskStyle Is Nothing) Then
                    If (VectBitmapMaskStyle.StyleCustomImage Is Nothing) Then
                        l_ObjectNeedRasterizeBeforeRasterChange = True
                    End If
                End If

                ' Even when a condition holds, the result is False unless buffers are available.
                ObjectNeedRasterizeBeforeRasterChange = l_ObjectNeedRasterizeBeforeRasterChange And l_BuffersAvailable
            Else
                ObjectNeedRasterizeBeforeRasterChange = True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Flow: take the image and mask (cloned from the buffers, or freshly rendered), crop both to
    ''' the rectangle found in the mask, rebuild the object with CreateVecBitmap, restore position
    ''' and mask-lock mode, and optionally re-render into the inner buffers. ForceRasterizeAnyway
    ''' skips the need test.
    ''' </summary>
    Public Sub RasterizeObject(Optional ByVal RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ByVal ForceRasterizeAnyway As Boolean = False)
        If (ForceRasterizeAnyway Or ObjectNeedRasterizeBeforeRasterChange) Then
            Dim l_LastMaskLockMode As MaskLockOptions
            ' Saved here and restored after CreateVecBitmap, so the rebuilt object keeps the same
            ' mask-lock mode.
            l_LastMaskLockMode = MaskLockMode

            Dim l_RealMaskBmp As Bitmap
            Dim l_RealImageBmp As Bitmap

            If (BuffersAvailable = True) Then
                ' Clones are used because both bitmaps are later cropped and disposed, and the
                ' inner buffers must not be touched.
                l_RealImageBmp = CType(hDib_PicBfr.Clone, Bitmap)
                l_RealMaskBmp = CType(hDIB_PicMsk.Clone, Bitmap)
            Else
                RenderObjectTobitmap(l_RealImageBmp, l_RealMaskBmp, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            End If

            Dim l_BmRect As Rectangle
            Dim l_sRect As ClassBitmapFunctions1 '#1

            l_sRect = New ClassBitmapFunctions1 '#1
            ' The rectangle found in the mask is used both to crop the two bitmaps and to move the
            ' screen origin.
            l_BmRect = l_sRect.SelectionRectBoundDetect(l_RealMaskBmp)
            l_sRect = Nothing

            ' Cropping happens only for a non-empty rectangle. Each Clone yields a new bitmap, so
            ' the uncropped one is disposed right away. Example: a rectangle at (10,20) sized
            ' 50x40 gives 50x40 bitmaps.
            If (l_BmRect.Width > 0 And l_BmRect.Height > 0) Then
                Dim l_OldBmp As Bitmap
                l_OldBmp = l_RealMaskBmp
                l_RealMaskBmp = l_RealMaskBmp.Clone(l_BmRect, l_RealMaskBmp.PixelFormat)
                l_OldBmp.Dispose()
                l_OldBmp = l_RealImageBmp
                l_RealImageBmp = l_RealImageBmp.Clone(l_BmRect, l_RealImageBmp.PixelFormat)
                l_OldBmp.Dispose()
            End If

            Dim lScreenLeft As Double
            Dim lScreenTop As Double
            Dim lTotalSurfaceSecurityBorder As Double

            ' Position is captured before CreateVecBitmap rebuilds the object.
            lScreenLeft = bmScreenLeft
            lScreenTop = bmScreenTop
            lTotalSurfaceSecurityBorder = TotalSurfaceSecurityBorder()

            Me.CreateVecBitmap(l_RealImageBmp, l_RealMaskBmp, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)

            ' Shifting by the crop origin keeps the pixels on screen: with the rectangle above,
            ' left grows by 10 and top by 20.
            bmScreenLeft = lScreenLeft + l_BmRect.X
            bmScreenTop = lScreenTop + l_BmRect.Y

            l_RealImageBmp = Nothing
            l_RealMaskBmp = Nothing
            MaskLockMode = l_LastMaskLockMode
            If (RenderToInnerBuffersAfterRasterize = True) Then
                RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            End If

            ' Clears the sticky flag, so the next check starts fresh.
            l_ObjectNeedRasterizeBeforeRasterChange = False
        End If
    End Sub

    ''' <summary>
    ''' Hands back a clone the caller owns. p_Image is left as it was when there is no mask, no
    ''' stored thumb, or thumbs are off.
    ''' </summary>
    Public Sub GetLayerPreviewAlphaMask(ByRef p_Image As Bitmap)
        If (ObjectHaveAlphaMask = True And GeneratePreviewThumbs = True) Then
            If Not (PreviewAlphaMaskThumb Is Nothing) Then
                p_Image = CType(PreviewAlphaMaskThumb.Clone, Bitmap)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same contract as the alpha-mask version: a caller-owned clone, or p_Image untouched.
    ''' </summary>
    Public Sub GetLayerPreviewImage(ByRef p_Image As Bitmap)
        If (GeneratePreviewThumbs = True) Then
            If Not (PreviewImageThumb Is Nothing) Then
                p_Image = CType(PreviewImageThumb.Clone, Bitmap)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds an OutWi x OutHe thumbnail. It draws a background, then fits the image inside it with
    ''' its aspect ratio kept and centres it. Without buffers, only the background is returned.
    ''' </summary>
    Public Sub GetLayerPreviewImage_Old11122013(ByRef p_Image As Bitmap, ByVal OutWi As Long, ByVal OutHe As Long)
        Dim l_ImgClass As Cls2010GdiPlusDraw '#1
        Dim lW As Long
        Dim lH As Long

        Dim l_ThumbImageBmp As Bitmap
        Dim l_ThumbMaskBmp As Bitmap

        Dim l_ThumbImageBmp_Gx As Graphics
        Dim l_ThumbMaskBmp_Gx As Graphics

        p_Image = Nothing
        p_Image = New Bitmap(OutWi, OutHe, PixelFormat.Format24bppRgb)

        l_ImgClass = New Cls2010GdiPlusDraw()
        l_ImgClass.SetImageBitmap(p_Image)

        l_ImgClass.DrawTransparentBG_Bmp(0, 0, p_Image.Width, p_Image.Height, 1, 10, 10, Nothing, Nothing, 0, 0)
        l_ImgClass = Nothing

        Dim lRatio As Double

        ' Example: screen 400x200 into 100x80 gives ratio 0.5, so the thumb is 100x50, placed at
        ' y=15. Screen 200x400 gives ratio 2; lH would be 200, which exceeds 80, so lH=80 and
        ' lW=40, placed at x=30.
        lRatio = bmScreenHeight / bmScreenWidth

        lW = OutWi
        lH = lW * lRatio
        If (lH > OutHe) Then
            lH = OutHe
            lW = lH / lRatio
        End If

        l_ThumbImageBmp = New Bitmap(lW, lH, PixelFormat.Format32bppArgb)
        l_ThumbMaskBmp = New Bitmap(lW, lH, PixelFormat.Format24bppRgb)

        If (BuffersAvailable = True) Then
            l_ThumbImageBmp_Gx = Graphics.FromImage(l_ThumbImageBmp)
            l_ThumbImageBmp_Gx.InterpolationMode = InterpolationMode.HighQualityBilinear

            l_ThumbMaskBmp_Gx = Graphics.FromImage(l_ThumbMaskBmp)
            l_ThumbMaskBmp_Gx.InterpolationMode = InterpolationMode.HighQualityBilinear

            l_ThumbImageBmp_Gx.DrawImage(hDib_PicBfr, 0, 0, l_ThumbImageBmp.Width - 0, l_ThumbImageBmp.Height - 0)
            l_ThumbMaskBmp_Gx.DrawImage(hDIB_PicMsk, 0, 0, l_ThumbMaskBmp.Width - 0, l_ThumbMaskBmp.Height - 0)

            ' Applies the scaled mask as the alpha channel of the scaled image before it is drawn
            ' onto the background.
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(l_ThumbImageBmp, l_ThumbMaskBmp, 0, 0, l_ThumbMaskBmp.Width, l_ThumbMaskBmp.Height, 0, 0, 0)

            Dim VectObjThumbGx As Graphics
            VectObjThumbGx = Graphics.FromImage(p_Image)
            VectObjThumbGx.DrawImage(l_ThumbImageBmp, (p_Image.Width - l_ThumbImageBmp.Width) \ 2, (p_Image.Height - l_ThumbImageBmp.Height) \ 2, l_ThumbImageBmp.Width, l_ThumbImageBmp.Height)
            VectObjThumbGx.Dispose()
            l_ThumbImageBmp_Gx.Dispose()
            l_ThumbMaskBmp_Gx.Dispose()
        End If
        l_ThumbImageBmp.Dispose()
        l_ThumbMaskBmp.Dispose()
    End Sub

#End Region

#Region " ALpha Mask Methods "

    ReadOnly Property ObjectHaveAlphaMask() As Boolean
        Get
            ObjectHaveAlphaMask = l_ObjectHaveAlphaMask
        End Get
    End Property

    Public Property ObjectAlphaMaskEnabled() As Boolean
        Get
            ObjectAlphaMaskEnabled = l_ObjectAlphaMaskEnabled
        End Get
        Set(ByVal lObjectAlphaMaskEnabled As Boolean)
            l_ObjectAlphaMaskEnabled = lObjectAlphaMaskEnabled
        End Set
    End Property

    ''' <summary>
    ''' Both flags are raised together. The bitmap is cloned, so the caller keeps ownership of its
    ''' own copy. Clamp wrapping stops the mask from tiling past its edges.
    ''' </summary>
    Public Sub CreateAlphaMask_FromBitmap(ByRef AlphaMaskBmp As Bitmap)
        l_ObjectHaveAlphaMask = True
        l_ObjectAlphaMaskEnabled = True

        AlphaMaskStyle = Nothing
        AlphaMaskStyle = New Cls2010Styles(True)
        AlphaMaskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        AlphaMaskStyle.StyleCustomImage = CType(AlphaMaskBmp.Clone, Bitmap)
        AlphaMaskStyle.StyleCustomImageWrapMode = WrapMode.Clamp
    End Sub

    ''' <summary>
    ''' Only the presence flag is cleared. l_ObjectAlphaMaskEnabled keeps its last value.
    ''' </summary>
    Public Sub RemoveAlphaMask()
        AlphaMaskStyle = Nothing
        l_ObjectHaveAlphaMask = False
    End Sub

#End Region

#Region " 2010 ObjectType Methods "

    ''' <summary>
    ''' Setting the type also resets LinkVObjToStylePicker: False for vectorial and layer bitmaps,
    ''' True otherwise. Any manual override must therefore come after the type is set.
    ''' </summary>
    Public Property ObjectType() As SelectionObjectType
        Get
            ObjectType = l_ObjectType
        End Get
        Set(ByVal lObjectType As SelectionObjectType)
            l_ObjectType = lObjectType
            Select Case l_ObjectType
                Case SelectionObjectType.type_VectorialBitmap, SelectionObjectType.type_LayerBitmap
                    l_LinkVObjToStylePicker = False
                Case Else
                    l_LinkVObjToStylePicker = True
            End Select

        End Set
    End Property
    ''' <summary>
    ''' Only curves are refined: closed gives custom shape, open with tension &lt;= 1.0 gives
    ''' continuous line, and open with higher tension gives curve. Every other type passes through
    ''' by its numeric value.
    ''' </summary>
    ReadOnly Property ObjectType_Extended() As SelectionObjectType_Extended
        Get
            Select Case l_ObjectType
                Case SelectionObjectType.type_VectorialCurve
                    If (ClosedCurve = True) Then
                        ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape
                    Else
                        If (CurveTensValue <= 1.0!) Then
                            ObjectType_Extended = SelectionObjectType_Extended.type_VectorialContinuesLine
                        Else
                            ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCurve
                        End If
                    End If
                Case Else
                    ObjectType_Extended = l_ObjectType
            End Select
        End Get
    End Property
    Public Property LinkVObjToStylePicker() As Boolean
        Get
            LinkVObjToStylePicker = l_LinkVObjToStylePicker
        End Get
        Set(ByVal lLinkVObjToStylePicker As Boolean)
            l_LinkVObjToStylePicker = lLinkVObjToStylePicker
        End Set
    End Property

#End Region

#Region " 2010 VObj ReConstructor(Renderer) TimingRender info-Flages "

    ''' <summary>
    ''' Only stored and returned here. The value is read by whatever renders the alpha mask.
    ''' </summary>
    Public Property RenderAlphaMaskTiming() As ObjectItemRenderTiming
        Get
            RenderAlphaMaskTiming = l_RenderAlphaMaskTiming
        End Get
        Set(ByVal l_RenderAlphaMaskTiming_lcl As ObjectItemRenderTiming)
            l_RenderAlphaMaskTiming = l_RenderAlphaMaskTiming_lcl
        End Set
    End Property
    Public Property RenderClipingsTiming() As ObjectItemRenderTiming
        Get
            RenderClipingsTiming = l_RenderClipingsTiming
        End Get
        Set(ByVal l_RenderClipingsTiming_lcl As ObjectItemRenderTiming)
            l_RenderClipingsTiming = l_RenderClipingsTiming_lcl
        End Set
    End Property


#End Region

#Region " --- "

    ''' <summary>
    ''' A line swaps its X endpoints and toggles LineGradFlipV. Other shapes negate Width and mirror
    ''' the angle, for example 30 becomes 330.
    ''' </summary>
    Sub FlipH()
        Dim l_xl1 As Long
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                l_xl1 = Xl1
                Xl1 = Xl2
                Xl2 = l_xl1
                LineGradFlipV = Not LineGradFlipV
            Case Else
                Width = Width * -1
                Angle = 360 - Angle
        End Select
    End Sub
    ''' <summary>
    ''' Toggles the same LineGradFlipV flag that FlipH uses.
    ''' </summary>
    Sub FlipV()
        Dim l_yl1 As Long
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                l_yl1 = Yl1
                Yl1 = Yl2
                Yl2 = l_yl1
                LineGradFlipV = Not LineGradFlipV
            Case Else
                Height = Height * -1
                Angle = 360 - Angle
        End Select
    End Sub
    ''' <summary>
    ''' For lines the gradient flag is toggled twice, so it ends unchanged while both endpoint pairs
    ''' are swapped.
    ''' </summary>
    Sub FlipBothHV()
        Dim l_xl1 As Long
        Dim l_yl1 As Long
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                l_xl1 = Xl1
                Xl1 = Xl2
                Xl2 = l_xl1
                LineGradFlipV = Not LineGradFlipV

                l_yl1 = Yl1
                Yl1 = Yl2
                Yl2 = l_yl1
                LineGradFlipV = Not LineGradFlipV
            Case Else
                Width = Width * -1
                Height = Height * -1
                Angle = 360 - Angle
        End Select
    End Sub

    ''' <summary>
    ''' False unless the object is a curve with a vCurve. The VB And is not short-circuit, but both
    ''' operands are safe to evaluate. Setting the value on a non-curve is ignored.
    ''' </summary>
    Public Property ClosedCurve() As Boolean
        Get
            ClosedCurve = Not (vCurve Is Nothing) And ObjectType = SelectionObjectType.type_VectorialCurve
            If (ClosedCurve = True) Then
                ClosedCurve = vCurve.ClosedCurve
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Not (vCurve Is Nothing) Then
                If (ObjectType = SelectionObjectType.type_VectorialCurve) Then
                    vCurve.ClosedCurve = Value
                End If
            End If
        End Set
    End Property

#End Region

#Region "ColorLabeling "

#Region "ColorLabeling global variables ..........."

    ''' <summary>
    ''' Values 0 and 1 mark either an ordinary object or the crop-frame object.
    ''' </summary>
    Public Enum SystemObjects
        NoneSystemObject = 0
        CropRectFrame = 1
    End Enum
    Public Enum HTML_SCRIPT_Action
        No_ScriptAction = 0
        Effects_ScriptAction = 1
        Custom_ScriptCommand = 2
    End Enum
    Public Enum VObj_Lock_Type
        NoLock = 0
        LockObject_MoveRotateResize = 1
    End Enum
    Public Enum VObj_RotateMode
        VObj_RotateMode_VObjChildClassRotate = 0
        VObj_RotateMode_VObjClassRotate = 1
    End Enum
    Public Enum vObjBufferConsts
        Never_Buufer = 0
        Always_Buffer = 1
        Auto_Buffer = 2
    End Enum
    ''' <summary>
    ''' The values are 0, 1 and 3; no member has the value 2.
    ''' </summary>
    Public Enum vObjBufferMemoryConsts
        Memory_Windows = 0
        Memory_Disk = 1
        MemoryRam_CompressedBinaryArr = 3
    End Enum
#End Region

#End Region

End Class
''' <summary>
''' A plain name/value pair, both held as strings.
''' </summary>
Public Class Cls2010VObjDataField
    Public FieldName As String
    Public FieldValue As String
End Class
