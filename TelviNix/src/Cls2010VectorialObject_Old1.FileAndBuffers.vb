' Loads a vectorial object from a file of delimited name/value items, or reads only its preview
' fields from such a file, and manages the object's picture and mask bitmap buffers, which in disk
' mode are reloaded from files named by AppDataRoot and BufferMemoryFileId. Screen bounds come
' from the drawing size of whichever sub-object ObjectType selects, laid out around xCenter and
' yCenter. Other members map the blend mode to an API value, pass the effects border to the active
' sub-object, flatten its styles before raster effects, and build a vectorial-bitmap object from a
' picture and a mask.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

Imports SkinSoft.VisualStyler

Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject_Old1
    
    Private Const l_VObjFileExt As String = "PObj"
    
    
    ''' <summary>
    ''' Returns False and changes nothing when the file does not exist; otherwise the whole file
    ''' becomes one string that SetVObjDataFromString parses, and the result is True. File number 1
    ''' is fixed, so FileOpen raises an error if that number is already open when this runs.
    ''' </summary>
    Public Function LoadVObjFromFile(ByVal VObjFileName As String) As Boolean
        Dim K1 As Long
        LoadVObjFromFile = False
        If IsFileExist(VObjFileName) = False Then
            LoadVObjFromFile = False
            Exit Function
        End If
        FileOpen(1, VObjFileName, OpenMode.Binary)
        Dim strBuffer As String
        ' In Binary mode FileGet reads as many characters as the string already holds, so sizing
        ' it with LOF makes the single read take the whole file.
        strBuffer = Space(LOF(1)) ' Pre-allocate variable to avoid 
        ' excess copying.
        FileGet(1, strBuffer)
        FileClose(1)
        SetVObjDataFromString(strBuffer, False)
        LoadVObjFromFile = True
    End Function

    ''' <summary>
    ''' Fills only the six preview fields from the file and returns True only when both the image
    ''' and the mask preview strings are non-empty; the name, description and colours do not affect
    ''' the result.
    ''' </summary>
    Function LoadVObj_PrivewStringsOnly_FromFile(ByVal VObjFileName As String) As Boolean
        Dim K1 As Long
        Dim HalvObj As Object
        Dim ElemValueInfo As Object
        Dim El00ItemName As Object
        Dim El01ItemName As Object
        Dim El51ItemName As Object
        Dim El52ItemName As Object
        Dim El79ItemName As Object
        Dim El80ItemName As Object
        
        FileOpen(1, VObjFileName, OpenMode.Binary)
        Dim strBuffer As String
        strBuffer = Space(LOF(1)) ' Pre-allocate variable to avoid 
        ' excess copying.
        FileGet(1, strBuffer)
        
        FileClose(1)
        ' Each item is a name and a value joined by the separator from
        ' VectObjectItemNameValueSplitter(-1); items are separated by VectObjectItemSplitter(-1).
        HalvObj = Split(strBuffer, VectObjectItemSplitter(-1))
        
        ' Fields are reset first, so a preview item missing from this file leaves its default
        ' rather than a value from a file read earlier; the colour defaults are white and a light
        ' grey of 200,200,200.
        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""
        l_LastSavePrevBGclr1 = Color.White
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        ' Fast path: with at least 81 items, the preview items are expected at positions 45, 46,
        ' 51, 52, 79 and 80. Their values are taken and the scan is skipped only if all six names
        ' match; if any one differs, nothing is taken here and the full scan runs.
        If UBound(HalvObj) >= 80 Then
            El00ItemName = Split(HalvObj(45), VectObjectItemNameValueSplitter(-1))
            El01ItemName = Split(HalvObj(46), VectObjectItemNameValueSplitter(-1))
            El51ItemName = Split(HalvObj(51), VectObjectItemNameValueSplitter(-1))
            El52ItemName = Split(HalvObj(52), VectObjectItemNameValueSplitter(-1))
            El79ItemName = Split(HalvObj(79), VectObjectItemNameValueSplitter(-1))
            El80ItemName = Split(HalvObj(80), VectObjectItemNameValueSplitter(-1))
            If (El00ItemName(0) = "VectPreviewBitmapPicBuffer") And (El01ItemName(0) = "VectPreviewBitmapMaskBuffer") And (El51ItemName(0) = "ObjectName") And (El52ItemName(0) = "ObjectDescription") And (El79ItemName(0) = "PrevBGclr1") And (El80ItemName(0) = "PrevBGclr2") Then
                l_LastSavePrevImgString = El00ItemName(1)
                l_LastSavePrevMskString = El01ItemName(1)
                l_LastSavePrevObjName = El51ItemName(1)
                l_LastSavePrevObjDescription = El52ItemName(1)
                l_LastSavePrevBGclr1 = El79ItemName(1)
                l_LastSavePrevBGclr2 = El80ItemName(1)
                GoTo JmpAfterListStarsLoadForVecBitm
            End If
        End If
        ' Fallback scan over every item from index 1, so item 0 is never checked; when a name
        ' occurs more than once, the last occurrence wins. For example, an item "ObjectName"
        ' followed by the separator and "Box" sets the preview name to "Box".
        For K1 = 1 To UBound(HalvObj)
            ElemValueInfo = Split(HalvObj(K1), VectObjectItemNameValueSplitter(-1))
            If ElemValueInfo(0) = "VectPreviewBitmapPicBuffer" Then l_LastSavePrevImgString = ElemValueInfo(1)
            If ElemValueInfo(0) = "VectPreviewBitmapMaskBuffer" Then l_LastSavePrevMskString = ElemValueInfo(1)
            If ElemValueInfo(0) = "ObjectName" Then l_LastSavePrevObjName = ElemValueInfo(1)
            If ElemValueInfo(0) = "ObjectDescription" Then l_LastSavePrevObjDescription = ElemValueInfo(1)
            If ElemValueInfo(0) = "PrevBGclr1" Then l_LastSavePrevBGclr1 = ElemValueInfo(1)
            If ElemValueInfo(0) = "PrevBGclr2" Then l_LastSavePrevBGclr2 = ElemValueInfo(1)
        Next K1
JmpAfterListStarsLoadForVecBitm:
        If (l_LastSavePrevImgString <> "") And (l_LastSavePrevMskString <> "") Then LoadVObj_PrivewStringsOnly_FromFile = True Else Return False
    End Function

    Public ReadOnly Property VObjFileExt As String
        Get
            VObjFileExt = l_VObjFileExt
        End Get
    End Property

    ''' <summary>
    ''' Setting Never_Buufer replaces both buffers at once with 2×2 placeholders through
    ''' FreeBuffersMemory; any other value is only stored.
    ''' </summary>
    Property Buffered() As vObjBufferConsts
        'Access method.
        Get
            Buffered = l_Buffered
        End Get
        'Change method.
        Set(ByVal Value As vObjBufferConsts)
            l_Buffered = Value
            Select Case l_Buffered
                Case vObjBufferConsts.Never_Buufer
                    FreeBuffersMemory()
            End Select
        End Set
    End Property

    Public ReadOnly Property hDib_PicBfr() As Bitmap
        'Access method.
        Get
            ' With disk buffering, every read reloads the bitmap from its file and replaces
            ' PicBfr. If the file is missing, the last in-memory bitmap is returned. The file is
            ' read into memory first, so the Bitmap does not keep it locked.
            If BuffersAvailable = True Then
                'Temporarely getting Bitmaps from disk this way !
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                    If IsFileExist(ObjectMemory_Pic_BufferFileName) Then
                        PicBfr = Nothing
                        PicBfr = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(ObjectMemory_Pic_BufferFileName)))
                    End If
                End If
            End If
            ' If buffers are not available or the memory mode is not disk, PicBfr is returned
            ' unchanged, without any file access.
            hDib_PicBfr = PicBfr
        End Get
    End Property
    
    Public ReadOnly Property hDC_PicBfr() As Bitmap
        'Access method.
        Get
            ' Reads go through hDib_PicBfr, so in disk mode every read of this alias also reloads
            ' the bitmap from its file, and VObjBufferPic behaves the same way.
            hDC_PicBfr = hDib_PicBfr
        End Get
    End Property
    
    Public ReadOnly Property VObjBufferPic() As Bitmap
        'Access method.
        Get
            'Temporarely getting Bitmaps from disk this way !
            VObjBufferPic = hDib_PicBfr
        End Get
    End Property
    
    ''' <summary>
    ''' Mask counterpart of hDib_PicBfr under the same rules: in disk mode with buffers available,
    ''' each read replaces MskBfr from the mask buffer file when that file exists. VObjBufferMsk and
    ''' hDC_PicMsk both read through this property.
    ''' </summary>
    Public ReadOnly Property hDIB_PicMsk() As Bitmap
        Get
            If BuffersAvailable = True Then
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                    If IsFileExist(ObjectMemory_Msk_BufferFileName) Then
                        MskBfr = Nothing
                        MskBfr = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(ObjectMemory_Msk_BufferFileName)))
                    End If
                End If
            End If
            hDIB_PicMsk = MskBfr
        End Get
    End Property
    
    Public ReadOnly Property VObjBufferMsk() As Bitmap
        Get
            VObjBufferMsk = hDIB_PicMsk
        End Get
    End Property
    
    Public ReadOnly Property hDC_PicMsk() As Bitmap
        Get
            hDC_PicMsk = hDIB_PicMsk
        End Get
    End Property


    ''' <summary>
    ''' Width of the active sub-object's drawing rectangle; lines use their block rectangle instead.
    ''' For any type not listed, such as a layer bitmap, no case matches and the result is 0, and
    ''' the same holds for bmScreenHeight.
    ''' </summary>
    Public ReadOnly Property bmScreenWidth() As Long
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    bmScreenWidth = vShape.DrawRectW
                Case SelectionObjectType.type_Line
                    bmScreenWidth = vLine.LineBlockRectW
                Case SelectionObjectType.type_RegularText
                    bmScreenWidth = vRftText.DrawRectW
                Case SelectionObjectType.type_TextOverPath
                    bmScreenWidth = vTextOverPath.DrawRectW
                Case SelectionObjectType.type_VectorialBitmap
                    bmScreenWidth = vVecBitmap.DrawRectW
            End Select
        End Get
    End Property
    
    Public ReadOnly Property bmScreenHeight() As Long
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    bmScreenHeight = vShape.DrawRectH
                Case SelectionObjectType.type_Line
                    bmScreenHeight = vLine.LineBlockRectH
                Case SelectionObjectType.type_RegularText
                    bmScreenHeight = vRftText.DrawRectH
                Case SelectionObjectType.type_TextOverPath
                    bmScreenHeight = vTextOverPath.DrawRectH
                Case SelectionObjectType.type_VectorialBitmap
                    bmScreenHeight = vVecBitmap.DrawRectH
            End Select
        End Get
    End Property
    
    ''' <summary>
    ''' Left edge is the centre minus half the width. The division gives a Double that is rounded
    ''' half to even when stored in the Long, so with xCenter 100 and width 51 the value 74.5
    ''' becomes 74.
    ''' </summary>
    Public Property bmScreenLeft() As Long
        'Access method.
        Get
            bmScreenLeft = xCenter - bmScreenWidth / 2
        End Get
        Set(ByVal Value As Long)
            xCenter = Value + bmScreenWidth / 2
        End Set
    End Property
    
    'Read-only.
    Public ReadOnly Property bmScreenRight() As Long
        'Access method.
        Get
            bmScreenRight = xCenter + bmScreenWidth / 2
        End Get
    End Property
    
    Public Property bmScreenTop() As Long
        'Access method.
        Get
            bmScreenTop = yCenter - bmScreenHeight / 2
        End Get
        Set(ByVal Value As Long)
            yCenter = Value + bmScreenHeight / 2
        End Set
    End Property
    
    Public ReadOnly Property bmScreenBottom() As Long
        Get
            bmScreenBottom = yCenter + bmScreenHeight / 2
        End Get
    End Property
    
    ''' <summary>
    ''' Each coordinate is taken from the bound properties, so the ObjectType selection runs again
    ''' for every field.
    ''' </summary>
    Public Function Get_bmScreenRect() As Rectangle
        Get_bmScreenRect.X = bmScreenLeft
        Get_bmScreenRect.Y = bmScreenTop
        Get_bmScreenRect.Width = bmScreenWidth
        Get_bmScreenRect.Height = bmScreenHeight
    End Function
    
    Property BufferMemory() As vObjBufferMemoryConsts
        'Access method.
        Get
            BufferMemory = l_BufferMemory
        End Get
        'Change method.
        Set(ByVal Value As vObjBufferMemoryConsts)
            l_BufferMemory = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The picture and mask file names differ only in their Img or Msk tag. Objects that share a
    ''' BufferMemoryFileId therefore read and write the same pair of files.
    ''' </summary>
    Public Function ObjectMemory_Pic_BufferFileName() As String
        ObjectMemory_Pic_BufferFileName = AppDataRoot & "\" & "~PPPVectObjMemoryBufferFile~Img~" & CStr(BufferMemoryFileId) & ".PPP.VObj.Bfr"
    End Function
    
    Public Function ObjectMemory_Msk_BufferFileName() As String
        ObjectMemory_Msk_BufferFileName = AppDataRoot & "\" & "~PPPVectObjMemoryBufferFile~Msk~" & CStr(BufferMemoryFileId) & ".PPP.VObj.Bfr"
    End Function
    
    ''' <summary>
    ''' Each file is deleted only if it exists, so calling this when either file is already gone
    ''' raises no error.
    ''' </summary>
    Public Sub DeleteDiskMemoryBuffer()
        If IsFileExist(ObjectMemory_Pic_BufferFileName) Then Kill(ObjectMemory_Pic_BufferFileName)
        If IsFileExist(ObjectMemory_Msk_BufferFileName) Then Kill(ObjectMemory_Msk_BufferFileName)
    End Sub
    
    ''' <summary>
    ''' Both buffers are replaced with 2×2 24-bit bitmaps rather than cleared, so PicBfr and MskBfr
    ''' are never left as Nothing by this call.
    ''' </summary>
    Public Sub FreeBuffersMemory()
        PicBfr = New Bitmap(2, 2, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
    End Sub
    
    ''' <summary>
    ''' Both buffers are 24-bit RGB with no alpha channel; the Bitmap constructor rejects a width or
    ''' height of zero or less.
    ''' </summary>
    Public Sub SetEmptyBuffers(ByVal Wi As Long, ByVal He As Long)
        PicBfr = New Bitmap(Wi, He, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(Wi, He, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
    End Sub
    
    Property BufferMemoryFileId() As Long
        'Access method.
        Get
            BufferMemoryFileId = l_BufferMemoryFileId
        End Get
        'Change method.
        Set(ByVal Value As Long)
            l_BufferMemoryFileId = Value
        End Set
    End Property
    
    ''' <summary>
    ''' The buffers hold clones, so later drawing on or disposal of the caller's bitmaps does not
    ''' reach them.
    ''' </summary>
    Public Sub SetPicAndMskBuffersFromHDib(ByVal l_hPicHDc As Bitmap, ByVal l_hMskHDc As Bitmap)
        PicBfr = CType(l_hPicHDc.Clone(), Bitmap)
        MskBfr = CType(l_hMskHDc.Clone(), Bitmap)
    End Sub
    
    ''' <summary>
    ''' Blend modes 0 to 2 map to the same API value, and higher modes are shifted up by 2. For
    ''' example, mode 3 reads as 5, and setting 5 gives back mode 3. Setting 3 or 4 stores mode 1 or
    ''' 2.
    ''' </summary>
    Public Property BlendModePOS24_API_VALUE() As Long
        'Access method.
        Get
            If CInt(BlendMode) <= 2 Then BlendModePOS24_API_VALUE = CInt(BlendMode) Else BlendModePOS24_API_VALUE = CInt(BlendMode) + 2
        End Get
        'Change method.
        Set(ByVal Value As Long)
            If Value <= 2 Then BlendMode = CType(Value, Cls2010VectorialObject_Old1.VObj_BlendMode) Else BlendMode = CType(Value - 2, Cls2010VectorialObject_Old1.VObj_BlendMode)
        End Set
    End Property
        
    ''' <summary>
    ''' The getter returns the border stored on the active sub-object. The setter first adds
    ''' ExtraMargins, so with ExtraMargins 4, setting 10 stores 14 and a later read returns 14. For
    ''' an unlisted type the getter returns 0 and the setter stores nothing.
    ''' </summary>
    Public Property EffectsSecurityBorder() As Long
        'Access method.
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    EffectsSecurityBorder = vShape.EffectsSecurityBorder
                Case SelectionObjectType.type_RegularText
                    EffectsSecurityBorder = vRftText.EffectsSecurityBorder
                Case SelectionObjectType.type_TextOverPath
                    EffectsSecurityBorder = vTextOverPath.EffectsSecurityBorder
                Case SelectionObjectType.type_Line
                    EffectsSecurityBorder = vLine.EffectsSecurityBorder
                Case SelectionObjectType.type_VectorialBitmap
                    EffectsSecurityBorder = vVecBitmap.EffectsSecurityBorder
            End Select
        End Get
        'Change method.
        Set(ByVal Value As Long)
            Value = Value + ExtraMargins
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.EffectsSecurityBorder = Value
                Case SelectionObjectType.type_RegularText
                    vRftText.EffectsSecurityBorder = Value
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.EffectsSecurityBorder = Value
                Case SelectionObjectType.type_Line
                    vLine.EffectsSecurityBorder = Value
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.EffectsSecurityBorder = Value
            End Select
            ' Assigning Width and Height to themselves runs their setters again with the current
            ' size once the border has changed.
            Width = Width
            Height = Height
        End Set
    End Property
    
    ''' <summary>
    ''' Both bitmaps are passed by reference, so the effects chain may replace them with new
    ''' instances that the caller then receives.
    ''' </summary>
    Private Sub RenderEffects(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As Bitmap)
        
        VObjEffects.RenderEffectsChain(TPic1, TPicMsk1)
        
    End Sub
    
    Public Sub Glow1(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal lGlowLevel As Long, ByVal lClr As Long, ByVal lGlowBlur As Long, ByVal lGlowOpacity As Long, Optional ByVal GlowType As Long = 0, Optional ByVal GlowDirection As Long = -1, Optional ByVal GlowIntensity As Long = 0, Optional ByVal InvertGlow As Long = 0, Optional ByVal l_StyleHolder As Cls2010Styles = Nothing)
        Dim desiredSize As Long = 10
        Dim lGlowLvOutOfOpRad As Long
        Dim lGlowLvInOpRad As Long
        Dim InOpacByteRad As Long
        Dim CmpStrt As Long
        lGlowLvOutOfOpRad = lGlowLevel
        lGlowLvInOpRad = lGlowLevel
        ' Inner radius is the glow level reduced by the blur percentage; a level of 20 with a blur
        ' of 25 gives 20 − 0.25 × 20 = 15.
        InOpacByteRad = lGlowLevel - (lGlowBlur / 100) * lGlowLevel
        lGlowBlur = lGlowBlur * 2
        If l_StyleHolder Is Nothing Then
        Else
            Dim StyleBmp As Bitmap = Nothing
        End If
    End Sub
    
    ''' <summary>
    ''' FlattenStyles either returns normally or raises an error, so whenever this function returns,
    ''' its result is True.
    ''' </summary>
    Public Function Preset_VObjRasterEffects(Optional ByVal ForceModeClamp As Boolean = False) As Boolean
        Preset_VObjRasterEffects = False
        FlattenStyles(ForceModeClamp)
        Preset_VObjRasterEffects = True
    End Function
    
    ''' <summary>
    ''' Flattens the active sub-object's styles to the object's Width and Height. Shapes flatten
    ''' their fill only when filled and their outline only when outlined, and both when both apply.
    ''' Layer and vectorial bitmaps have nothing to flatten.
    ''' </summary>
    Private Sub FlattenStyles(Optional ByVal ForceModeClamp As Boolean = False)
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                If (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled) Or (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined) Then vShape.ShapeFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
                If (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) Or (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined) Then vShape.ShapeOutlineStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
                Select Case vShape.DrawStyle
                    Case ShapeDrawStyle.ShapeDrawStyle_Filled
                    Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                    Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                End Select
            Case SelectionObjectType.type_RegularText
                vRftText.RtfTextFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.TextFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
            Case SelectionObjectType.type_Line
                vLine.LineFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
            Case SelectionObjectType.type_LayerBitmap
            Case SelectionObjectType.type_VectorialBitmap
            Case Else: Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Builds the object from scratch as a vectorial bitmap whose source is clamped at its edges. A
    ''' Wi or He of 0 means the inner bitmap's own size is used: a 320×200 source with Wi 0 and He
    ''' 100 gives 320×100. The sub-object's bitmap and mask styles then become the object's
    ''' FillStyle and VectBitmapMaskStyle.
    ''' </summary>
    Public Sub CreateVecBitmap(Optional ByVal Pic_Bmp As Bitmap = Nothing, Optional ByVal Mask_Bmp As Bitmap = Nothing, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal ObjAngle As Long = 0, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)
        ResetObject()
        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj
        vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Bmp, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
        If Wi = 0 Then Width = vVecBitmap.InnerBitmapWidth Else Width = Wi
        If He = 0 Then Height = vVecBitmap.InnerBitmapHeight Else Height = He
        Me.FillOpacity = FillOpacity
        Angle = ObjAngle
        FillStyle = vVecBitmap.BitmapStyle
        VectBitmapMaskStyle = vVecBitmap.BitmapMaskStyle
    End Sub

    ''' <summary>
    ''' Returns Nothing unless the object is a vectorial bitmap with its sub-object created, and
    ''' VecBitmap_Mask_Pointer follows the same rule.
    ''' </summary>
    Public ReadOnly Property VecBitmap_Pic_Pointer() As Bitmap
        Get
            If (ObjectType = SelectionObjectType.type_VectorialBitmap) And Not (vVecBitmap Is Nothing) Then VecBitmap_Pic_Pointer = vVecBitmap.InnerBitmap_Pointer()
        End Get
    End Property

    Public ReadOnly Property VecBitmap_Mask_Pointer() As Bitmap
        Get
            If (ObjectType = SelectionObjectType.type_VectorialBitmap) And Not (vVecBitmap Is Nothing) Then VecBitmap_Mask_Pointer = vVecBitmap.InnerMask_Pointer()
        End Get
    End Property

End Class
