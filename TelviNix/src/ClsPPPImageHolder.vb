''' <summary>
''' The document model of one open image: its size and resolution, its layers (vector objects,
''' layer 1 at the bottom and GetLayersCount on top) and its groups. The imager keeps the open
''' image in one of these and reaches every layer through it.
''' </summary>
''' <remarks>
''' Layers are found by index (1 to GetLayersCount) or by their VobjInnerCollection_KeyID. As with a
''' VB Collection, a key that names no layer or group raises an error, and keys are compared
''' without regard to case. Groups are also found by their GroupClassID, which gives Nothing when
''' no group has it. The keys stay as they were given while objects are grouped and ungrouped,
''' because the history scripts find layers again by the keys they stored.
''' </remarks>
Partial Public Class ClsPPPImageHolder

    ''' <summary>
    ''' Raised while a project file is read, once per layer and group, with CurrentSatge running up
    ''' to TotalStages.
    ''' </summary>
    Public Event LoadProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long)
    ''' <summary>
    ''' Raised while a project file is written, once per layer and group and once for the file
    ''' itself.
    ''' </summary>
    Public Event SaveProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long)

    ''' <summary>
    ''' Start of the keys given to layers and groups added with an automatic key, for example
    ''' "VObjInnerCollectionKey-3". The number is the first one that no layer uses yet.
    ''' </summary>
    Public Const VObjInnerCollectionKeyPrefix As String = "VObjInnerCollectionKey-"
    Public Const GroupInnerCollectionKeyPrefix As String = "GroupInnerCollectionKey-"
    ''' <summary>
    ''' Separates the layer keys in the order string of GetObjectsCollectionKeysStr.
    ''' </summary>
    Public Const ObjectsCollectionKeysSplitter As String = "<OCKS>"
    ''' <summary>
    ''' Resolution of new images, and of loaded files that carry none.
    ''' </summary>
    Public Const DefaultImageDPI As Double = 96

    Private l_Layers As New List(Of Cls2010VectorialObject)
    Private l_Groups As New List(Of ClsGroupVObj)

    Private l_ImageRealWidth As Integer = 0
    Private l_ImageRealHeight As Integer = 0

    Public DPIx As Double = DefaultImageDPI
    Public DPIy As Double = DefaultImageDPI

    ''' <summary>
    ''' Password of the project file. When it is not empty, SaveProject encrypts the project with
    ''' it, and a protected project read back sets it to the password that opened it.
    ''' </summary>
    Public FPOSImageFilePW As String = ""

    Public ReadOnly Property ImageRealWidth() As Integer
        Get
            Return l_ImageRealWidth
        End Get
    End Property

    Public ReadOnly Property ImageRealHeight() As Integer
        Get
            Return l_ImageRealHeight
        End Get
    End Property

    ''' <summary>
    ''' True once the holder has a size and at least one layer, that is after a CreateNew or a
    ''' project load that succeeded.
    ''' </summary>
    Public Function IsValidImage() As Boolean
        Return l_Layers.Count > 0 And l_ImageRealWidth > 0 And l_ImageRealHeight > 0
    End Function

#Region "Creation"

    ''' <summary>
    ''' Opens a project file (IsPPPFileType) with its layers and groups, or any other image file as
    ''' a single bitmap layer. A password protected project takes OpenFilePW, or asks for one when
    ''' ShowPasswordBox is True. Returns False when the file is missing or cannot be read.
    ''' </summary>
    Public Function CreateNew(ByVal l_ImagePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True) As Boolean
        If l_ImagePath = "" OrElse IsFileExist(l_ImagePath) = False Then Return False

        If IsPPPFileType(l_ImagePath) Then
            Return LoadProject_FPOSver_1XX(l_ImagePath, OpenFilePW, ShowPasswordBox)
        End If

        ' The file is read into memory first, so the bitmap does not keep the file locked.
        Dim l_FileBmp As Bitmap
        Using l_Stream As New IO.MemoryStream(IO.File.ReadAllBytes(l_ImagePath))
            l_FileBmp = New Bitmap(l_Stream)
        End Using

        Dim l_Pic As New Bitmap(l_FileBmp.Width, l_FileBmp.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim l_Msk As Bitmap = Nothing
        Using l_Grf As Graphics = Graphics.FromImage(l_Pic)
            l_Grf.Clear(Color.Black)
            l_Grf.DrawImage(l_FileBmp, New Rectangle(0, 0, l_Pic.Width, l_Pic.Height), 0, 0, l_FileBmp.Width, l_FileBmp.Height, GraphicsUnit.Pixel)
        End Using

        ' A file with an alpha channel (PNG, GIF, ICO) keeps its transparency as the layer mask,
        ' written into all three channels of a 24bpp mask.
        If Image.IsAlphaPixelFormat(l_FileBmp.PixelFormat) Then
            Dim l_Argb As Bitmap = CloneBitmapAreaToFormat(l_FileBmp, New Rectangle(0, 0, l_FileBmp.Width, l_FileBmp.Height), Imaging.PixelFormat.Format32bppArgb)
            l_Msk = New Bitmap(l_FileBmp.Width, l_FileBmp.Height, Imaging.PixelFormat.Format24bppRgb)
            For l_Channel As Short = 0 To 2
                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(l_Msk, l_Argb, 0, 0, CShort(l_Msk.Width), CShort(l_Msk.Height), 0, 0, l_Channel)
            Next
            l_Argb.Dispose()
        End If

        Dim l_DPIx As Double = l_FileBmp.HorizontalResolution
        Dim l_DPIy As Double = l_FileBmp.VerticalResolution
        l_FileBmp.Dispose()

        Dim l_Result As Boolean = CreateNew(l_Pic, l_Msk)
        If l_Result Then
            If l_DPIx > 0 Then DPIx = l_DPIx
            If l_DPIy > 0 Then DPIy = l_DPIy
        End If
        Return l_Result
    End Function

    ''' <summary>
    ''' A new image of one bitmap layer filled with ImageBGColor. ImageBGOpacity (0 to 255) is the
    ''' grey level of the layer mask, so 255 is opaque and 0 fully transparent.
    ''' </summary>
    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGColor As Color, ByVal ImageBGOpacity As Integer) As Boolean
        If ImageWidth < 1 Or ImageHeight < 1 Then Return False

        Dim l_Pic As New Bitmap(CInt(ImageWidth), CInt(ImageHeight), Imaging.PixelFormat.Format24bppRgb)
        ClsBmp(l_Pic, Color.FromArgb(255, ImageBGColor))
        Dim l_Msk As New Bitmap(CInt(ImageWidth), CInt(ImageHeight), Imaging.PixelFormat.Format24bppRgb)
        Dim l_Opc As Integer = CInt(LimitValue(ImageBGOpacity, 0, 255))
        ClsBmp(l_Msk, Color.FromArgb(255, l_Opc, l_Opc, l_Opc))

        If CreateNew(l_Pic, l_Msk) = False Then Return False
        DPIx = DefaultImageDPI
        DPIy = DefaultImageDPI
        Return True
    End Function

    ''' <summary>
    ''' A new image whose background layer is drawn with ImageBGStyle. With
    ''' CreateAsVectorialIfPossible the layer keeps the style itself, so it is drawn anew at any
    ''' size; otherwise the style is drawn once into a bitmap of the image size.
    ''' </summary>
    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGStyle As Cls2010Styles, ByVal CreateAsVectorialIfPossible As Boolean) As Boolean
        If ImageWidth < 1 Or ImageHeight < 1 Then Return False
        If ImageBGStyle Is Nothing Then ImageBGStyle = New Cls2010Styles(True)

        If CreateAsVectorialIfPossible Then
            Dim l_BGLayer As New Cls2010VectorialObject
            l_BGLayer.CreateVecBitmap(ImageBGStyle, Nothing, ImageWidth, ImageHeight)
            SetNewImageWithBackgroundLayer(l_BGLayer, ImageWidth, ImageHeight)
        Else
            Dim l_Pic As New Bitmap(CInt(ImageWidth), CInt(ImageHeight), Imaging.PixelFormat.Format24bppRgb)
            Dim l_Msk As New Bitmap(CInt(ImageWidth), CInt(ImageHeight), Imaging.PixelFormat.Format24bppRgb)
            ImageBGStyle.SetPosStyler_Style_To_Bitmap(l_Pic, 0, 0, l_Pic.Width, l_Pic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            ImageBGStyle.SetPosStyler_Mask_To_Bitmap(l_Msk, 0, 0, l_Msk.Width, l_Msk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default)
            If CreateNew(l_Pic, l_Msk) = False Then Return False
        End If
        DPIx = DefaultImageDPI
        DPIy = DefaultImageDPI
        Return True
    End Function

    ''' <summary>
    ''' A new image of the size of l_PicBmp, holding it as its one bitmap layer. l_MskBmp is the
    ''' layer mask (white shows, black hides); Nothing makes the layer opaque.
    ''' </summary>
    Public Function CreateNew(ByRef l_PicBmp As Bitmap, ByRef l_MskBmp As Bitmap) As Boolean
        If l_PicBmp Is Nothing Then Return False

        Dim l_BGLayer As New Cls2010VectorialObject
        l_BGLayer.CreateVecBitmap(l_PicBmp, l_MskBmp, 0, 0, 100, 0)
        SetNewImageWithBackgroundLayer(l_BGLayer, l_PicBmp.Width, l_PicBmp.Height)
        If l_PicBmp.HorizontalResolution > 0 Then DPIx = l_PicBmp.HorizontalResolution
        If l_PicBmp.VerticalResolution > 0 Then DPIy = l_PicBmp.VerticalResolution
        Return True
    End Function

    ''' <summary>
    ''' Drops every layer and group and starts the image over with l_BGLayer alone, placed at the
    ''' origin and rendered.
    ''' </summary>
    Private Sub SetNewImageWithBackgroundLayer(ByRef l_BGLayer As Cls2010VectorialObject, ByVal ImageWidth As Long, ByVal ImageHeight As Long)
        l_Layers = New List(Of Cls2010VectorialObject)
        l_Groups = New List(Of ClsGroupVObj)
        l_ImageRealWidth = ImageWidth
        l_ImageRealHeight = ImageHeight

        l_BGLayer.x1 = 0
        l_BGLayer.y1 = 0
        l_BGLayer.ObjectName = "Background"
        l_BGLayer.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        AddObjectToCollection(l_BGLayer, True, -1)
    End Sub

#End Region

#Region "Layers"

    Public Function GetLayersCount() As Long
        Return l_Layers.Count
    End Function

    ''' <summary>
    ''' The layer at a 1-based index, or the layer whose VobjInnerCollection_KeyID is the given
    ''' text. An index out of range or a key of no layer raises an error.
    ''' </summary>
    Public Function GetLayerRef(ByVal LayerKeyOrIndex As Object) As Cls2010VectorialObject
        If TypeOf LayerKeyOrIndex Is String Then
            Dim l_Idx As Integer = FindLayerIndexByKey(CStr(LayerKeyOrIndex))
            If l_Idx < 1 Then Throw New ArgumentException("No layer has the key """ & CStr(LayerKeyOrIndex) & """.")
            Return l_Layers(l_Idx - 1)
        End If
        Dim l_Index As Long = CLng(LayerKeyOrIndex)
        If l_Index < 1 Or l_Index > l_Layers.Count Then Throw New IndexOutOfRangeException("Layer index " & l_Index & " is out of range.")
        Return l_Layers(CInt(l_Index) - 1)
    End Function

    ''' <summary>
    ''' The 1-based index of the layer, or 0 when it is not in this image.
    ''' </summary>
    Public Function GetObjectIndex(ByVal l_VObj As Cls2010VectorialObject) As Long
        If l_VObj Is Nothing Then Return 0
        Return l_Layers.IndexOf(l_VObj) + 1
    End Function

    Private Function FindLayerIndexByKey(ByVal l_Key As String) As Integer
        For i As Integer = 0 To l_Layers.Count - 1
            If String.Equals(l_Layers(i).VobjInnerCollection_KeyID, l_Key, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds a layer right above AddObjectAfterIndex, or on top when that index is -1 or past the
    ''' last layer (0 puts it at the bottom). With AutoGenerateObjInnerCollectionKey, or when the
    ''' object has no key, the layer gets a new key; otherwise it keeps its own. Returns False, and
    ''' adds nothing, when the object is already in the image or its key is taken.
    ''' </summary>
    Public Function AddObjectToCollection(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal AutoGenerateObjInnerCollectionKey As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1) As Boolean
        If l_VObj Is Nothing Then Return False
        If l_Layers.Contains(l_VObj) Then Return False

        If AutoGenerateObjInnerCollectionKey Or String.IsNullOrEmpty(l_VObj.VobjInnerCollection_KeyID) Then
            l_VObj.VobjInnerCollection_KeyID = GenerateNewLayerKey()
        ElseIf FindLayerIndexByKey(l_VObj.VobjInnerCollection_KeyID) > 0 Then
            Return False
        End If

        If AddObjectAfterIndex < 0 Or AddObjectAfterIndex >= l_Layers.Count Then
            l_Layers.Add(l_VObj)
        Else
            l_Layers.Insert(AddObjectAfterIndex, l_VObj)
        End If
        Return True
    End Function

    Private Function GenerateNewLayerKey() As String
        Dim i As Long = l_Layers.Count
        Do
            i += 1
            If FindLayerIndexByKey(VObjInnerCollectionKeyPrefix & i) = 0 Then Return VObjInnerCollectionKeyPrefix & i
        Loop
    End Function

    ''' <summary>
    ''' Takes the layer with this key (or at this index) out of the image; the object itself is
    ''' left to the caller. Returns False when there is no such layer.
    ''' </summary>
    Public Function ReomoveObjectFromCollection(ByVal LayerKeyOrIndex As Object) As Boolean
        Dim l_Idx As Long
        If TypeOf LayerKeyOrIndex Is String Then
            l_Idx = FindLayerIndexByKey(CStr(LayerKeyOrIndex))
        Else
            l_Idx = CLng(LayerKeyOrIndex)
        End If
        If l_Idx < 1 Or l_Idx > l_Layers.Count Then Return False
        l_Layers.RemoveAt(CInt(l_Idx) - 1)
        Return True
    End Function

    ''' <summary>
    ''' Moves a layer to the top or bottom, or one place up or down. Returns False when it is not in
    ''' the image or cannot move that way.
    ''' </summary>
    Public Function ChangeObjectPosition(ByVal l_VObj As Cls2010VectorialObject, ByVal l_ChangePostion As ChangeLayerPositionAction) As Boolean
        Dim l_Idx As Long = GetObjectIndex(l_VObj)
        If l_Idx < 1 Then Return False
        Select Case l_ChangePostion
            Case ChangeLayerPositionAction.MoveToTop
                Return ChangeObjectPositionByRelativeDiff(l_VObj, l_Layers.Count - l_Idx)
            Case ChangeLayerPositionAction.MoveUp
                Return ChangeObjectPositionByRelativeDiff(l_VObj, 1)
            Case ChangeLayerPositionAction.MoveDown
                Return ChangeObjectPositionByRelativeDiff(l_VObj, -1)
            Case ChangeLayerPositionAction.MoveBottom
                Return ChangeObjectPositionByRelativeDiff(l_VObj, 1 - l_Idx)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Moves a layer l_PositionDiff places up (positive) or down (negative). A move that would leave
    ''' the range 1 to GetLayersCount is refused with False and nothing changes.
    ''' </summary>
    Public Function ChangeObjectPositionByRelativeDiff(ByVal l_VObj As Cls2010VectorialObject, ByVal l_PositionDiff As Long) As Boolean
        Dim l_Idx As Long = GetObjectIndex(l_VObj)
        If l_Idx < 1 Then Return False
        Dim l_NewIdx As Long = l_Idx + l_PositionDiff
        If l_NewIdx < 1 Or l_NewIdx > l_Layers.Count Then Return False
        If l_NewIdx = l_Idx Then Return True
        l_Layers.RemoveAt(CInt(l_Idx) - 1)
        l_Layers.Insert(CInt(l_NewIdx) - 1, l_VObj)
        Return True
    End Function

    ''' <summary>
    ''' Index of the lowest selected layer, or 0 when none is selected.
    ''' </summary>
    Public Function GetFirstSelectedObjectIDX() As Long
        For i As Integer = 0 To l_Layers.Count - 1
            If l_Layers(i).Selected Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Index of the highest selected layer, or 0 when none is selected.
    ''' </summary>
    Public Function GetLastSelectedObjectIDX() As Long
        For i As Integer = l_Layers.Count - 1 To 0 Step -1
            If l_Layers(i).Selected Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The layer keys from bottom to top, joined by ObjectsCollectionKeysSplitter, so the history
    ''' can put the order back with ArrangeCollectionFromKesyStr.
    ''' </summary>
    Public Function GetObjectsCollectionKeysStr() As String
        Dim l_Keys As New List(Of String)
        For Each l_VObj As Cls2010VectorialObject In l_Layers
            l_Keys.Add(l_VObj.VobjInnerCollection_KeyID)
        Next
        Return String.Join(ObjectsCollectionKeysSplitter, l_Keys.ToArray())
    End Function

    ''' <summary>
    ''' Puts the layers in the order of a string from GetObjectsCollectionKeysStr. Keys of layers no
    ''' longer in the image are skipped, and layers the string does not name go on top, in their
    ''' present order.
    ''' </summary>
    Public Sub ArrangeCollectionFromKesyStr(ByVal l_KeysStr As String)
        If l_KeysStr Is Nothing Then Exit Sub
        Dim l_NewOrder As New List(Of Cls2010VectorialObject)
        Dim l_Idx As Integer
        For Each l_Key As String In Split(l_KeysStr, ObjectsCollectionKeysSplitter)
            If l_Key <> "" Then
                l_Idx = FindLayerIndexByKey(l_Key)
                If l_Idx > 0 AndAlso l_NewOrder.Contains(l_Layers(l_Idx - 1)) = False Then l_NewOrder.Add(l_Layers(l_Idx - 1))
            End If
        Next
        For Each l_VObj As Cls2010VectorialObject In l_Layers
            If l_NewOrder.Contains(l_VObj) = False Then l_NewOrder.Add(l_VObj)
        Next
        l_Layers = l_NewOrder
    End Sub

#End Region

#Region "Groups"

    Public Function GetGroupssCount() As Long
        Return l_Groups.Count
    End Function

    ''' <summary>
    ''' With a text, the group whose GroupInnerCollection_KeyID it is; a key of no group raises an
    ''' error. With a number, or the text of one as the "~" lists of group IDs hold it, the group
    ''' whose GroupClassID it is, or Nothing when there is none.
    ''' </summary>
    Public Function GetGroupRef(ByVal GroupKeyOrClassID As Object) As ClsGroupVObj
        If TypeOf GroupKeyOrClassID Is String AndAlso Not IsNumeric(GroupKeyOrClassID) Then
            Dim l_Idx As Integer = FindGroupIndexByKey(CStr(GroupKeyOrClassID))
            If l_Idx < 1 Then Throw New ArgumentException("No group has the key """ & CStr(GroupKeyOrClassID) & """.")
            Return l_Groups(l_Idx - 1)
        End If
        Dim l_ClassID As Long = CLng(GroupKeyOrClassID)
        For Each l_Group As ClsGroupVObj In l_Groups
            If l_Group.GroupClassID = l_ClassID Then Return l_Group
        Next
        Return Nothing
    End Function

    Public Function GetGroupRefByIndex(ByVal GroupIndex As Long) As ClsGroupVObj
        If GroupIndex < 1 Or GroupIndex > l_Groups.Count Then Throw New IndexOutOfRangeException("Group index " & GroupIndex & " is out of range.")
        Return l_Groups(CInt(GroupIndex) - 1)
    End Function

    Private Function FindGroupIndexByKey(ByVal l_Key As String) As Integer
        For i As Integer = 0 To l_Groups.Count - 1
            If String.Equals(l_Groups(i).GroupInnerCollection_KeyID, l_Key, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds a group. With AutoGenerateGroupInnerCollectionKey, or when the group has no key, it gets
    ''' a new key; otherwise it keeps its own. Returns False, and adds nothing, when the group is
    ''' already in the image or its key or GroupClassID is taken.
    ''' </summary>
    Public Function AddGroupToCollection(ByRef l_Group As ClsGroupVObj, Optional ByVal AutoGenerateGroupInnerCollectionKey As Boolean = False) As Boolean
        If l_Group Is Nothing Then Return False
        If l_Groups.Contains(l_Group) Then Return False
        If GetGroupRef(l_Group.GroupClassID) IsNot Nothing Then Return False

        If AutoGenerateGroupInnerCollectionKey Or String.IsNullOrEmpty(l_Group.GroupInnerCollection_KeyID) Then
            Dim i As Long = l_Groups.Count
            Do
                i += 1
            Loop While FindGroupIndexByKey(GroupInnerCollectionKeyPrefix & i) > 0
            l_Group.GroupInnerCollection_KeyID = GroupInnerCollectionKeyPrefix & i
        ElseIf FindGroupIndexByKey(l_Group.GroupInnerCollection_KeyID) > 0 Then
            Return False
        End If

        l_Groups.Add(l_Group)
        Return True
    End Function

    ''' <summary>
    ''' Takes the group with this key out of the image; its members and the group object are left
    ''' to the caller. Returns False when there is no such group.
    ''' </summary>
    Public Function ReomoveGroupFromCollection(ByVal GroupKey As String) As Boolean
        Dim l_Idx As Integer = FindGroupIndexByKey(GroupKey)
        If l_Idx < 1 Then Return False
        l_Groups.RemoveAt(l_Idx - 1)
        Return True
    End Function

#End Region

#Region "Canvas"

    ''' <summary>
    ''' Sets the board to NewWidth x NewHeight and moves every layer by OffsetX, OffsetY, so content
    ''' can be kept centred or cropped (a negative offset moves it up and left). Layers keep their
    ''' own size; groups take their new place from their members.
    ''' </summary>
    Public Sub AdjustBoardSize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal OffsetX As Double = 0, Optional ByVal OffsetY As Double = 0)
        l_ImageRealWidth = Math.Max(NewWidth, 1)
        l_ImageRealHeight = Math.Max(NewHeight, 1)

        If OffsetX <> 0 Or OffsetY <> 0 Then
            For Each l_VObj As Cls2010VectorialObject In l_Layers
                l_VObj.xCenter = l_VObj.xCenter + OffsetX
                l_VObj.yCenter = l_VObj.yCenter + OffsetY
            Next
            For Each l_Group As ClsGroupVObj In l_Groups
                l_Group.RefreshSizeAndLocation()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Scales the whole image to NewWidth x NewHeight: every layer's place and size. With
    ''' ResizeVectorialRelateds line and outline widths follow the scale, with ResizeTextFonts the
    ''' font sizes of texts, and with ResizeEffectsLevel the sizes and offsets of layer effects.
    ''' Bitmap content is resampled with BitmapResizeAlgorytihm. Every layer is rendered again.
    ''' </summary>
    Public Sub VectorialFrameResize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal ResizeVectorialRelateds As Boolean = True, Optional ByVal ResizeTextFonts As Boolean = True, Optional ByVal ResizeEffectsLevel As Boolean = True, Optional ByVal BitmapResizeAlgorytihm As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default)
        If NewWidth < 1 Or NewHeight < 1 Or l_ImageRealWidth < 1 Or l_ImageRealHeight < 1 Then Exit Sub

        Dim l_RatioX As Double = NewWidth / l_ImageRealWidth
        Dim l_RatioY As Double = NewHeight / l_ImageRealHeight
        ' Widths of lines, outlines and fonts have no direction, so they follow the mean scale.
        Dim l_Ratio As Double = (l_RatioX + l_RatioY) / 2

        For Each l_VObj As Cls2010VectorialObject In l_Layers
            If l_VObj.ObjectType = SelectionObjectType.type_Line Then
                Dim l_Xl1 As Double = l_VObj.Xl1 * l_RatioX, l_Yl1 As Double = l_VObj.Yl1 * l_RatioY
                Dim l_Xl2 As Double = l_VObj.Xl2 * l_RatioX, l_Yl2 As Double = l_VObj.Yl2 * l_RatioY
                l_VObj.Xl1 = l_Xl1 : l_VObj.Yl1 = l_Yl1
                l_VObj.Xl2 = l_Xl2 : l_VObj.Yl2 = l_Yl2
            Else
                Dim l_NewW As Double = l_VObj.Width * l_RatioX
                Dim l_NewH As Double = l_VObj.Height * l_RatioY
                l_VObj.xCenter = l_VObj.xCenter * l_RatioX
                l_VObj.yCenter = l_VObj.yCenter * l_RatioY
                l_VObj.Width = l_NewW
                l_VObj.Height = l_NewH
            End If

            If ResizeVectorialRelateds Then
                Select Case l_VObj.ObjectType
                    Case SelectionObjectType.type_Line, SelectionObjectType.type_VectorialCurve
                        l_VObj.LineW = Math.Max(l_VObj.LineW * l_Ratio, 1)
                    Case SelectionObjectType.type_Shape
                        l_VObj.ShapeOutlineW = CLng(l_VObj.ShapeOutlineW * l_Ratio)
                End Select
            End If

            If ResizeTextFonts Then
                Select Case l_VObj.ObjectType
                    Case SelectionObjectType.type_RegularText
                        l_VObj.RtfText = ScaleRtfFontSizes(l_VObj.RtfText, l_Ratio)
                    Case SelectionObjectType.type_TextOverPath
                        Dim l_Font As StdFont = l_VObj.FontTextOverPath
                        If l_Font.Name IsNot Nothing Then
                            l_Font.Size = CSng(Math.Max(l_Font.Size * l_Ratio, 1))
                            l_VObj.FontTextOverPath = l_Font
                        End If
                End Select
            End If

            If ResizeEffectsLevel AndAlso l_VObj.VObjEffects IsNot Nothing Then
                ScaleEffectsLevels(l_VObj.VObjEffects, l_Ratio, l_RatioX, l_RatioY)
            End If

            If l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
                l_VObj.Preset_VObjRasterEffects(False, BitmapResizeAlgorytihm)
            End If
            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        Next

        For Each l_Group As ClsGroupVObj In l_Groups
            l_Group.RefreshSizeAndLocation()
        Next

        l_ImageRealWidth = NewWidth
        l_ImageRealHeight = NewHeight
    End Sub

    ''' <summary>
    ''' Multiplies every font size (\fsN, in half points) of an RTF text, keeping at least 1.
    ''' </summary>
    Private Function ScaleRtfFontSizes(ByVal l_Rtf As String, ByVal l_Ratio As Double) As String
        If String.IsNullOrEmpty(l_Rtf) Then Return l_Rtf
        Return System.Text.RegularExpressions.Regex.Replace(l_Rtf, "\\fs(\d+)",
            Function(m As System.Text.RegularExpressions.Match) "\fs" & CStr(Math.Max(CLng(CLng(m.Groups(1).Value) * l_Ratio), 1)))
    End Function

    ''' <summary>
    ''' Scales the sizes in pixels of the effects chain: the levels (widths) of shadow, glow,
    ''' outline, inline and bevel effects and the shadow offset. Percentages such as blur and
    ''' opacity stay as they are.
    ''' </summary>
    Private Sub ScaleEffectsLevels(ByRef l_Effects As Cls2010VObjEffects, ByVal l_Ratio As Double, ByVal l_RatioX As Double, ByVal l_RatioY As Double)
        With l_Effects
            .Shadow_Level = CLng(.Shadow_Level * l_Ratio)
            .Shadow_OffsetX = CLng(.Shadow_OffsetX * l_RatioX)
            .Shadow_OffsetY = CLng(.Shadow_OffsetY * l_RatioY)
            .InnerShadow_Level = CLng(.InnerShadow_Level * l_Ratio)
            .Glow_Level = CLng(.Glow_Level * l_Ratio)
            .InnerGlow_Level = CLng(.InnerGlow_Level * l_Ratio)
            .Outline_Level = CLng(.Outline_Level * l_Ratio)
            .Inline_Level = CLng(.Inline_Level * l_Ratio)
            .d3D_Level = CLng(.d3D_Level * l_Ratio)
            .Deep3D_DepthLevel = CLng(.Deep3D_DepthLevel * l_Ratio)
        End With
    End Sub

#End Region

End Class
