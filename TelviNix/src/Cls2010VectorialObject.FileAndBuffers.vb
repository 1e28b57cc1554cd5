Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ' Vectorial Object Panel items (it is a polimorphic object and can hold various types of object)

    ' Common Properties For All Vectorial Objects supported.

    ' ###################################################################  Vectorial Object Styles

    ' Fill Syle Holder ( One Or More FILL )

    ' The Style Holder Here is Used For Filling The Shape   - (Item Of Run Of Text   - if Available...)
    ' And For FILLING CURVE, In the case the Main Object is a Vect Curve Or a Line ( one or more curve blocks )

    ' Outline Syle Holder ( One Or More FILL / Pen )

    ' The Style Holder Here is Used For Filling The Pen Outline of The Shape   - (+ Item Of Run Of Text   - if Available...)
    ' And For FILLING CURVE, In the case the Main Object is a Vect Curve Or a Line ( one or more curve blocks )

    ' Vectorial Bitmap StyleRender

    ' Mask Syle Holder Fill Holder ( One Or More FILL ) For The Case The Vect Object Holds a Bitmap
    ' For Rendering The Vect BImap Mask Option

    ' **** BUFFERED OPTION ****

    ' This function is in order to skip the extra work of repainting the objects all the time...

    ' Generally in the case the vectorial object is just a simple one like a shape or a line this
    ' this does not affect the drawing speed too much. But when the shape is a filter rendering bitmap ot
    ' when it has effects like glow, shadow etc. these take a lot of time to render, a simple panning operation
    ' take 100% of the CPU ( if there are several vect objects on screen with some complex effect of some
    ' image rendering filtering operation type of vect object ) used when code does not peform buffering
    ' Basically the goal is to avoid the that from happening...

    ' many times this depends of CPU speed...


    ' *** END BUFFERED OPTION ****


    ' Buffer Efefct ( default )  when a vect bitmap is rendered in editing the user wants to 
    ' take a peek at what it looks so far but the Effects are buffered and so they are done only once
    ' When user wants( in case Persistent BackBufferSource option is enabled )  

    Public Function LoadVObjFromFile(ByVal VObjFileName As String) As Boolean
        ' Returns False only when the file is missing. Any existing file returns True, whatever
        ' SetVObjDataFromString makes of its contents.
        If Not IsFileExist(VObjFileName) Then
            LoadVObjFromFile = False

            Exit Function
        End If

        ' Uses file number 1 and closes it before parsing. The whole file is read as one string
        ' sized by LOF.
        FileOpen(1, VObjFileName, OpenMode.Binary)

        Dim ZFileStr$: ZFileStr = Space(LOF(1))
        FileGet(1, ZFileStr)

        FileClose(1)

        SetVObjDataFromString(ZFileStr, False, False)

        Return True
    End Function

    Public Function LoadVObj_PrivewStringsOnly_FromFile(ByVal VObjFileName As String) As Boolean
        Dim l_VObjL As Long
        Dim l_VobjVariantList As Object
        Dim l_VObjVariantData As Object

        Dim l_VectObjectObjTypeVariant As Object
        Dim l_VectObjectRotationVariant As Object
        Dim l_VectObjectNameVariant As Object
        Dim l_VectObjectDescriptionVariant As Object
        Dim l_PrevBGclr1Variant As Object, l_PrevBGclr2Variant As Object


        ' Opens the file directly, with no existence check as in LoadVObjFromFile.
        FileOpen(1, VObjFileName, OpenMode.Binary)
        Dim l_VobjFileStr$: l_VobjFileStr = Space(LOF(1))
        FileGet(1, l_VobjFileStr)
        FileClose(1)

        l_VobjVariantList = Split(l_VobjFileStr, VectObjectItemSplitter(-1))
        ' Reset every preview field first, so values from an earlier file never leak into this
        ' result when a key is absent.
        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""

        l_LastSavePrevBGclr1 = Color.White
        ' Default preview backgrounds, white and light grey, kept when the file has no PrevBGclr
        ' entries.
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)

        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        ' Fast path for files with at least 81 items. It reads fixed slots 45, 46, 51, 52, 79 and
        ' 80, and uses them only if every slot carries its expected key name. If any key differs,
        ' the full scan below runs instead.
        If UBound(l_VobjVariantList) >= 80 Then ' can have backend buffer info in VO File dump
            l_VectObjectDescriptionVariant = Split(l_VobjVariantList(45), VectObjectItemNameValueSplitter(-1))
            l_VectObjectRotationVariant = Split(l_VobjVariantList(46), VectObjectItemNameValueSplitter(-1))
            l_VectObjectNameVariant = Split(l_VobjVariantList(51), VectObjectItemNameValueSplitter(-1))
            l_VectObjectObjTypeVariant = Split(l_VobjVariantList(52), VectObjectItemNameValueSplitter(-1))
            l_PrevBGclr1Variant = Split(l_VobjVariantList(79), VectObjectItemNameValueSplitter(-1))
            l_PrevBGclr2Variant = Split(l_VobjVariantList(80), VectObjectItemNameValueSplitter(-1))

            If l_VectObjectDescriptionVariant(0) = "VectPreviewBitmapPicBuffer" _
                    And l_VectObjectRotationVariant(0) = "VectPreviewBitmapMaskBuffer" _
                    And l_VectObjectNameVariant(0) = "ObjectName" _
                    And l_VectObjectObjTypeVariant(0) = "ObjectDescription" _
                    And l_PrevBGclr1Variant(0) = "PrevBGclr1" _
                    And l_PrevBGclr2Variant(0) = "PrevBGclr2" _
                    Then
                l_LastSavePrevImgString = l_VectObjectDescriptionVariant(1)
                l_LastSavePrevMskString = l_VectObjectRotationVariant(1)
                l_LastSavePrevObjName = l_VectObjectNameVariant(1)
                l_LastSavePrevObjDescription = l_VectObjectObjTypeVariant(1)
                l_LastSavePrevBGclr1 = l_PrevBGclr1Variant(1)
                l_LastSavePrevBGclr2 = l_PrevBGclr2Variant(1)

                GoTo Skip_AllElseCheck_Label
            End If
        End If

        ' Fallback scan of every item from index 1 (item 0 is never checked). A key that occurs
        ' more than once ends with the value of its last occurrence.
        For l_VObjL = 1 To UBound(l_VobjVariantList)
            l_VObjVariantData = Split(l_VobjVariantList(l_VObjL), VectObjectItemNameValueSplitter(-1))

            If l_VObjVariantData(0) = "VectPreviewBitmapPicBuffer" Then l_LastSavePrevImgString = l_VObjVariantData(1)
            If l_VObjVariantData(0) = "VectPreviewBitmapMaskBuffer" Then l_LastSavePrevMskString = l_VObjVariantData(1)
            If l_VObjVariantData(0) = "ObjectName" Then l_LastSavePrevObjName = l_VObjVariantData(1)
            If l_VObjVariantData(0) = "ObjectDescription" Then l_LastSavePrevObjDescription = l_VObjVariantData(1)

            If l_VObjVariantData(0) = "PrevBGclr1" Then l_LastSavePrevBGclr1 = l_VObjVariantData(1)
            If l_VObjVariantData(0) = "PrevBGclr2" Then l_LastSavePrevBGclr2 = l_VObjVariantData(1)

        Next
Skip_AllElseCheck_Label:

        ' Returns True only when both the preview image string and the mask string are non-empty.
        ' Otherwise the function keeps its default of False, even though the file was read.
        If l_LastSavePrevImgString <> "" And l_LastSavePrevMskString <> "" Then LoadVObj_PrivewStringsOnly_FromFile = True
    End Function

    Public ReadOnly Property VObjFileExt() As String
        Get
            VObjFileExt = l_VObjFileExt
        End Get
    End Property

    Private Sub FreeAllMemory()
        ' clear ram
        If Not PicBfr Is Nothing Then
            PicBfr.Dispose()
            PicBfr = Nothing
        End If
        If Not MskBfr Is Nothing Then
            MskBfr.Dispose()
            MskBfr = Nothing
        End If

        If Not FillStyle Is Nothing Then
            FillStyle.Dispose()
            FillStyle = Nothing
        End If
        If Not ShapeOutlineStyle Is Nothing Then
            ShapeOutlineStyle.Dispose()
            ShapeOutlineStyle = Nothing
        End If
        If Not VectBitmapMaskStyle Is Nothing Then
            VectBitmapMaskStyle.Dispose()
            VectBitmapMaskStyle = Nothing
        End If

        l_PicBufferStr = Nothing
        l_MskBufferStr = Nothing

        If Not VObjEffects Is Nothing Then
            VObjEffects.Dispose()
            VObjEffects = Nothing
        End If

        If Not HTML_OnMouseOver_Effects Is Nothing Then
            HTML_OnMouseOver_Effects.Dispose()
            HTML_OnMouseOver_Effects = Nothing
        End If
        If Not HTML_OnMouseDown_Effects Is Nothing Then
            HTML_OnMouseDown_Effects.Dispose()
            HTML_OnMouseDown_Effects = Nothing
        End If
        VObjRasterEffects = Nothing

        ' The buffer file names are built from BufferMemoryFileId, so the id must still hold this
        ' object's value when this runs.
        DeleteDiskMemoryBuffer()

        ' The attached caption object is disposed here as well, so this object owns it.
        If Not CaptionAttachedVObj Is Nothing Then
            CaptionAttachedVObj.Dispose()
            CaptionAttachedVObj = Nothing
        End If

        ' Vectorial Object Panel items (it is a polimorphic object and can hold various types of object)
        If Not vShape Is Nothing Then
            vShape.Dispose()
            vShape = Nothing
        End If

        If Not vLine Is Nothing Then
            vLine.Dispose()
            vLine = Nothing
        End If

        If Not vRftText Is Nothing Then
            vRftText.Dispose()
            vRftText = Nothing
        End If

        If Not vTextOverPath Is Nothing Then
            vTextOverPath.Dispose()
            vTextOverPath = Nothing
        End If

        If Not vVecBitmap Is Nothing Then
            vVecBitmap.Dispose()
            vVecBitmap = Nothing
        End If

        If Not vCurve Is Nothing Then
            vCurve.Dispose()
            vCurve = Nothing
        End If


    End Sub

    Public Property Buffered() As vObjBufferConsts
        Get
            Buffered = l_Buffered
        End Get
        Set(ByVal Value As vObjBufferConsts)
            l_Buffered = Value
            ' Choosing Never_Buufer swaps the buffers for 2x2 placeholders at once.
            If l_Buffered = vObjBufferConsts.Never_Buufer Then FreeBuffersMemory()
        End Set
    End Property

    Public ReadOnly Property hDib_PicBfr() As Bitmap
        Get
            If BuffersAvailable Then
                If l_PicBufferPushed Then

                    ' A pushed buffer cannot be read until it is popped. When no buffers are
                    ' available, the property returns Nothing instead.
                    Err.Raise(-1005001, , "Requested Buffer Is Pushed, In Order To Use Must Be Pop First")
                    ' i.e. DIB / bMAP Section protection: See Sub PushPicAndMskDibBuffersFromDC and Pop function
                    Exit Property
                Else
                    hDib_PicBfr = PicBfr


                End If

            End If
        End Get
    End Property

    ''' <summary>
    ''' Same bitmap as hDib_PicBfr, with the same pushed check.
    ''' </summary>
    Public ReadOnly Property hDC_PicBfr() As Bitmap
        Get
            hDC_PicBfr = hDib_PicBfr
        End Get
    End Property

    ''' <summary>
    ''' Same bitmap as hDib_PicBfr, with the same pushed check.
    ''' </summary>
    Public ReadOnly Property VObjBufferPic() As Bitmap
        Get
            VObjBufferPic = hDib_PicBfr
        End Get
    End Property

    Public ReadOnly Property hDIB_PicMsk() As Bitmap
        Get

            If BuffersAvailable Then
                If l_MskBufferPushed Then
                    Err.Raise(-1005001, , "Requested Buffer Is Pushed, In Order To Use Must Be Pop First")
                    ' i.e. DIB / bMAP Section protection: See Sub PushPicAndMskDibBuffersFromDC and Pop function
                    Exit Property
                Else
                    hDIB_PicMsk = MskBfr

                End If

            End If


        End Get
    End Property

    ''' <summary>
    ''' Same bitmap as hDIB_PicMsk, with the same pushed check.
    ''' </summary>
    Public ReadOnly Property VObjBufferMsk() As Bitmap
        Get
            VObjBufferMsk = hDIB_PicMsk
        End Get
    End Property

    ''' <summary>
    ''' Same bitmap as hDIB_PicMsk, with the same pushed check.
    ''' </summary>
    Public ReadOnly Property hDC_PicMsk() As Bitmap
        Get
            hDC_PicMsk = hDIB_PicMsk
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when ObjectType matches none of the cases. The inner object for the current type
    ''' must exist, or the access fails. Lines take their size from the line block rectangle.
    ''' </summary>
    Public ReadOnly Property bmScreenWidth() As Long '' dib picture width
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

                Case SelectionObjectType.type_VectorialCurve
                    bmScreenWidth = vCurve.DrawRectW

            End Select
        End Get
    End Property

    Public ReadOnly Property bmScreenHeight() As Long '' dib picture height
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

                Case SelectionObjectType.type_VectorialCurve
                    bmScreenHeight = vCurve.DrawRectH

            End Select
        End Get
    End Property

    Public Property bmScreenLeft() As Long '' left in screen coord
        Get
            ' Width / 2 is a Double and the result is rounded into a Long with banker's rounding.
            ' With xCenter 100 and width 5, Left = 97.5 -> 98 and Right = 102.5 -> 102, so Right -
            ' Left is 4, not 5.
            bmScreenLeft = xCenter - bmScreenWidth / 2
        End Get
        Set(ByVal value As Long)
            xCenter = value + bmScreenWidth / 2
        End Set
    End Property

    Public ReadOnly Property bmScreenRight() As Long  '' right in screen coord
        Get
            bmScreenRight = xCenter + bmScreenWidth / 2
        End Get
    End Property

    Public Property bmScreenTop() As Long  '' top in screen coord
        Get
            bmScreenTop = yCenter - bmScreenHeight / 2
        End Get
        Set(ByVal value As Long)
            yCenter = value + bmScreenHeight / 2
        End Set

    End Property

    Public ReadOnly Property bmScreenBottom() As Long '' bottom in screen coord
        Get
            bmScreenBottom = yCenter + bmScreenHeight / 2
        End Get
    End Property

    ''' <summary>
    ''' The fields are set on the implicit return value, so the rectangle carries the rounded edges
    ''' of bmScreenLeft and bmScreenTop.
    ''' </summary>
    Public Function Get_bmScreenRect() As Rectangle
        Get_bmScreenRect.X = bmScreenLeft
        Get_bmScreenRect.Y = bmScreenTop
        Get_bmScreenRect.Width = bmScreenWidth
        Get_bmScreenRect.Height = bmScreenHeight
    End Function

    Public Property BufferMemory() As vObjBufferMemoryConsts
        Get
            BufferMemory = l_BufferMemory
        End Get
        Set(ByVal Value As vObjBufferMemoryConsts)
            l_BufferMemory = Value
        End Set
    End Property

    Public Function ObjectMemory_Pic_BufferFileName() As String
        ' One image file per BufferMemoryFileId under AppDataRoot. Two objects with the same id
        ' would share and delete each other's files.
        ObjectMemory_Pic_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Img~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
    End Function

    Public Function ObjectMemory_Msk_BufferFileName() As String
        ObjectMemory_Msk_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Msk~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
    End Function

    Public Sub DeleteDiskMemoryBuffer()
        DeleteDiskMemory_PicBuffer()
        DeleteDiskMemory_MskBuffer()
    End Sub

    Public Sub DeleteDiskMemory_PicBuffer()
        If IsFileExist(ObjectMemory_Pic_BufferFileName()) = True Then
            Kill(ObjectMemory_Pic_BufferFileName())
        End If
    End Sub

    Public Sub DeleteDiskMemory_MskBuffer()
        If IsFileExist(ObjectMemory_Msk_BufferFileName()) = True Then
            Kill(ObjectMemory_Msk_BufferFileName())
        End If
    End Sub

    Public Sub FreeBuffersMemory()

        ' Small 2x2 bitmaps stand in for the buffers, so readers still get a bitmap instead of
        ' Nothing.
        If Not PicBfr Is Nothing Then PicBfr.Dispose()
        If Not MskBfr Is Nothing Then MskBfr.Dispose()
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

    End Sub

    Public Sub SetEmptyBuffers(ByVal Wi As Long, ByVal He As Long)
        ' Wi and He must be at least 1, or the Bitmap constructor throws ArgumentException. Both
        ' buffers are 24 bpp with no alpha channel.
        If Not PicBfr Is Nothing Then PicBfr.Dispose()
        If Not MskBfr Is Nothing Then MskBfr.Dispose()
        PicBfr = New Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
    End Sub

    Public Property BufferMemoryFileId() As Long
        Get
            BufferMemoryFileId = l_BufferMemoryFileId
        End Get
        Set(ByVal Value As Long)
            l_BufferMemoryFileId = Value
        End Set
    End Property

    Sub SetPicAndMskBuffersFromHDib(ByRef l_hPicHDc As Bitmap, ByRef l_hMskHDc As Bitmap)

        ' Stores clones, so the caller keeps ownership of the bitmaps it passed in and may dispose
        ' them.
        Dim l_OldPicBfr As Bitmap = PicBfr, l_OldMskBfr As Bitmap = MskBfr
        PicBfr = l_hPicHDc.Clone
        MskBfr = l_hMskHDc.Clone
        If Not l_OldPicBfr Is Nothing Then l_OldPicBfr.Dispose()
        If Not l_OldMskBfr Is Nothing Then l_OldMskBfr.Dispose()
        ' Marks the buffers readable through hDib_PicBfr and hDIB_PicMsk.
        l_BuffersAvailable = True

    End Sub

    Public Property BlendModePOS24_API_VALUE() As Long
        Get
            ' Blend values 0 to 2 pass through unchanged, and higher values are shifted up by 2:
            ' BlendMode 3 gives 5, and 5 maps back to 3. Device values 3 and 4 map back to 1 and
            ' 2, so they do not round-trip.
            If BlendMode <= 2 Then
                BlendModePOS24_API_VALUE = BlendMode
            Else
                BlendModePOS24_API_VALUE = BlendMode + 2
            End If
        End Get
        Set(ByVal Value As Long)
            If Value <= 2 Then
                BlendMode = Value
            Else
                BlendMode = Value - 2
            End If
        End Set
    End Property

    Property EffectsSecurityBorder() As Long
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

                Case SelectionObjectType.type_VectorialCurve
                    EffectsSecurityBorder = vCurve.EffectsSecurityBorder

            End Select
        End Get
        Set(ByVal value As Long)
            ' ExtraMargins is added on every set, but the getter returns the stored value. With
            ' ExtraMargins = 4, setting 10 stores 14 and reading gives 14. Each get-then-set cycle
            ' therefore grows the border by 4.
            value = value + ExtraMargins
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.EffectsSecurityBorder = value


                Case SelectionObjectType.type_RegularText
                    vRftText.EffectsSecurityBorder = value


                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.EffectsSecurityBorder = value


                Case SelectionObjectType.type_Line
                    vLine.EffectsSecurityBorder = value


                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.EffectsSecurityBorder = value

                Case SelectionObjectType.type_VectorialCurve
                    vCurve.EffectsSecurityBorder = value
            End Select

            ' Re-assigns the current size through the Width and Height properties, so their
            ' setters run again after the border has changed.
            Width = Width
            Height = Height

        End Set
    End Property

    Private Function RenderEffects(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As Bitmap) As Boolean
        ' VObjEffects must be set. FreeAllMemory sets it to Nothing, so no call may come after
        ' that.
        RenderEffects = VObjEffects.RenderEffectsChain(TPic1, TPicMsk1)


    End Function

    Public Sub Glow1(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal lGlowLevel As Long, ByVal lClr As Long, ByVal lGlowBlur As Long, ByVal lGlowOpacity As Long, Optional GlowType As Long = 0, Optional GlowDirection As Long = -1, Optional GlowIntensity As Long = 0, Optional InvertGlow As Long = 0, Optional ByVal l_StyleHolder As Cls2010Styles = Nothing)
        Dim l_GlowClampLevel As Long = 10
        Dim lGlowLevel2 As Long
        Dim GlowLevelFactor As Long = lGlowLevel
        Dim GlowLvl As Long = lGlowLevel
        ' The blur percentage reduces the level. For example, level 20 with blur 25 gives 20 -
        ' 0.25 * 20 = 15.
        lGlowLevel2 = lGlowLevel - (CDbl(lGlowBlur) / 100) * lGlowLevel
        ' The blur is doubled after it has been used for lGlowLevel2, so that value sees the
        ' undoubled figure.
        lGlowBlur = lGlowBlur * 2
        If l_StyleHolder Is Nothing Then
        Else
            Dim TPic2 As Bitmap = Nothing
        End If

    End Sub
    Public Function Preset_VObjRasterEffects(Optional ByVal ForceModeClamp As Boolean = False, Optional ByVal BitmapResizeAlgorytihm As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default) As Boolean
        Preset_VObjRasterEffects = False
        ' Returns True whenever FlattenStyles completes. Only an exception leaves the result
        ' False.
        FlattenStyles(ForceModeClamp, BitmapResizeAlgorytihm)

        Preset_VObjRasterEffects = True

    End Function
End Class
