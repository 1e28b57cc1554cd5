' Renders the current style, and its mask if one exists, into fixed-size bitmaps that replace the
' custom image. It also copies a rectangle of the custom image to and from a tagged text string.
' FlattenStyle_OldVB6 needs StyleCustomImage to be set, because it reads that image's pixel
' format. GetCustomImageAreaStringData writes the AreaRect_X, AreaRect_Y, AreaRect_Width,
' AreaRect_Height and AreaRect_Bitmap keys, and SetCustomImageAreaFromStringData reads the same
' keys back and paints the decoded bitmap onto StyleCustomImage.
Imports TelviNix.MdlPosStyler
Imports System.Runtime.InteropServices.Marshal
Imports TelviNix.MdlMain
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles
    Implements IDisposable

#Region "New Custom Presets"

    ''' <summary>
    ''' When ForceModeClamp is False, this returns early if the wrap mode is Clamp or the selected
    ''' style is already Custom_Image. When it is True, only Clamp stops it. Because the method ends
    ''' by setting Clamp, a second call changes nothing.
    ''' </summary>
    Public Sub FlattenStyle_OldVB6(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False)
        If ForceModeClamp = False Then
            If Me.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp Or Me.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image Then Exit Sub
        Else
            If Me.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp Then Exit Sub
        End If
        Dim BMPB As Bitmap
        Dim GDr As Graphics
        BMPB = New Bitmap(Wi, He, Me.StyleCustomImage.PixelFormat)
        Me.SetPosStyler_Style_To_Bitmap(BMPB, 0, 0, BMPB.Width, BMPB.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
        ' The render is copied into a fresh Wi x He bitmap, so StyleCustomImage never shares BMPB.
        ' BMPB is reused for the mask and disposed at the end.
        Me.StyleCustomImage.Dispose()
        Me.StyleCustomImage = Nothing
        Me.StyleCustomImage = New Bitmap(Wi, He, BMPB.PixelFormat)
        GDr = Graphics.FromImage(Me.StyleCustomImage)
        GDr.DrawImage(BMPB, 0, 0)
        GDr.Dispose()
        ' The mask is flattened in the same way, at the same size, but only when a mask exists.
        If Me.StyleCustomImageMask IsNot Nothing Then
            BMPB.Dispose()
            BMPB = Nothing
            BMPB = New Bitmap(Wi, He, Me.StyleCustomImageMask.PixelFormat)
            Me.SetPosStyler_Mask_To_Bitmap(BMPB, 0, 0, BMPB.Width, BMPB.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            Me.StyleCustomImageMask.Dispose()
            Me.StyleCustomImageMask = Nothing
            Me.StyleCustomImageMask = New Bitmap(Wi, He, BMPB.PixelFormat)
            GDr = Nothing
            GDr = Graphics.FromImage(Me.StyleCustomImageMask)
            GDr.DrawImage(BMPB, 0, 0)
            GDr.Dispose()
        End If
        ' After the flatten, the baked bitmap is the style. Clamp, scale 100 and angle 0 make it
        ' draw as-is instead of being tiled, scaled or rotated a second time.
        Me.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        Me.StyleCustomImagePath = ""
        Me.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
        Me.StyleCustomImageScale = 100
        Me.StyleCustomImageAngle = 0
        BMPB.Dispose()
        BMPB = Nothing
    End Sub

    ''' <summary>
    ''' Each field is written as the key, then DivFinish, then the value, then DivStart. For
    ''' example, X=10 appends "AreaRect_X&lt;ImageAreaValue&gt;10&lt;ImageAreaItem&gt;". AreaRect
    ''' must lie inside the custom image for Clone to succeed.
    ''' </summary>
    Public Function GetCustomImageAreaStringData(ByVal AreaRect As Rectangle) As String
        Dim DivStart As String
        Dim DivFinish As String
        Dim HeaderStr As String
        DivStart = "<ImageAreaItem>" : DivFinish = "<ImageAreaValue>"
        HeaderStr = MdlMain.CreatePPPInfoStrHeader("GetCustomImageAreaScriptData", 1, DivStart, DivFinish)
        HeaderStr = HeaderStr & "AreaRect_X" & DivFinish & AreaRect.X & DivStart
        HeaderStr = HeaderStr & "AreaRect_Y" & DivFinish & AreaRect.Y & DivStart
        HeaderStr = HeaderStr & "AreaRect_Width" & DivFinish & AreaRect.Width & DivStart
        HeaderStr = HeaderStr & "AreaRect_Height" & DivFinish & AreaRect.Height & DivStart
        If Me.StyleCustomImage IsNot Nothing Then
            Dim BMP As Bitmap
            BMP = Me.StyleCustomImage.Clone(AreaRect, Me.StyleCustomImage.PixelFormat)
            HeaderStr = HeaderStr & "AreaRect_Bitmap" & DivFinish & MdlMain.Get_Bitmap_ImagePNGString(BMP, -1, -1, True) & DivStart
            BMP.Dispose()
            BMP = Nothing
        Else
            ' With no custom image, the bitmap value is empty. SetCustomImageAreaFromStringData
            ' treats that as nothing to apply.
            HeaderStr = HeaderStr & "AreaRect_Bitmap" & DivFinish & "" & DivStart
        End If
        Return HeaderStr
    End Function

    ''' <summary>
    ''' This returns without changing anything if the input is empty or a single space, if there is
    ''' no custom image, or if parsing fails.
    ''' </summary>
    Public Function SetCustomImageAreaFromStringData(ByVal BitmapAreaStrData As String) As String
        If BitmapAreaStrData = "" Or BitmapAreaStrData = " " Then GoTo JumpOut
        Dim ItmsHash As Collection
        Dim BMPA As Bitmap, AreaRect As Rectangle, GDr As Graphics
        If Me.StyleCustomImage Is Nothing Then GoTo JumpOut
        If MdlMain.PharsePPP_INFO_STRING(BitmapAreaStrData, ItmsHash) = False Then GoTo JumpOut
        If ItmsHash.Item("AreaRect_Bitmap").FieldValue <> "" Then
            AreaRect.X = CType(ItmsHash.Item("AreaRect_X").FieldValue, Integer)
            AreaRect.Y = CType(ItmsHash.Item("AreaRect_Y").FieldValue, Integer)
            AreaRect.Width = CType(ItmsHash.Item("AreaRect_Width").FieldValue, Integer)
            AreaRect.Height = CType(ItmsHash.Item("AreaRect_Height").FieldValue, Integer)
            GDr = Graphics.FromImage(Me.StyleCustomImage)
            MdlMain.SetImageFromString(BMPA, ItmsHash.Item("AreaRect_Bitmap").FieldValue, -1, -1)
            If BMPA IsNot Nothing Then
                ' The bitmap is drawn at its own size at X,Y. The parsed Width and Height do not
                ' scale it.
                GDr.DrawImage(BMPA, AreaRect.X, AreaRect.Y)
                BMPA.Dispose()
            End If
            GDr.Dispose()
        End If
JumpOut:
    End Function

    Public ReadOnly Property CurrentStyleFileName() As String
        Get
            Return l_CurrentStyleFileName
        End Get
    End Property

    Public ReadOnly Property StyleMaxResolution() As String
        Get
            Return CType(MaxStyleResolution, String)
        End Get
    End Property

    Public Delegate Sub NewStyleLoadedEventHandler()
#End Region
End Class
