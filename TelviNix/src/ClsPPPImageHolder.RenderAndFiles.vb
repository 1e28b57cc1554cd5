Partial Public Class ClsPPPImageHolder

#Region "Rendering"

    ''' <summary>
    ''' Composites the visible layers, bottom to top, over the image area RealX, RealY, RealWi x
    ''' RealHe into l_DesBmp. Each layer goes through its own render (effects, clipping, alpha
    ''' mask), then its mask, opacity and blend mode. l_AbsZoom is the view's zoom level: -2 and
    ''' below shrink the area by that factor, like the view's map buffer; other values draw it
    ''' 1:1. l_DesBmp may be Nothing, and then gets a new 24bpp bitmap of that size.
    ''' </summary>
    ''' <param name="DrawTransparentBG">Draws the area under the layers as a checkerboard, as the view
    ''' shows transparency, and shows each layer's drop highlight; otherwise the area is black.</param>
    ''' <param name="RenderMaskChannel">Renders the combined coverage of the layers instead of their
    ''' colours: white where they are opaque, black where nothing is drawn.</param>
    ''' <param name="RenderSelectedObjectsOnly">Renders only the selected layers and the active one.</param>
    Public Sub RenderImageIntoBitmap(ByRef l_DesBmp As Bitmap, ByVal RealX As Long, ByVal RealY As Long, ByVal RealWi As Long, ByVal RealHe As Long, ByVal l_AbsZoom As Long, ByVal DrawTransparentBG As Boolean, Optional ByVal RenderMaskChannel As Boolean = False, Optional ByVal RenderSelectedObjectsOnly As Boolean = False)
        If RealWi < 1 Or RealHe < 1 Then Exit Sub

        Dim l_ZoomOut As Long = 1
        If l_AbsZoom <= -2 Then l_ZoomOut = Math.Abs(l_AbsZoom)

        If l_DesBmp Is Nothing Then
            l_DesBmp = New Bitmap(CInt(Math.Max(RealWi \ l_ZoomOut, 1)), CInt(Math.Max(RealHe \ l_ZoomOut, 1)), Imaging.PixelFormat.Format24bppRgb)
        End If

        ' The layers are composited at full scale. When the destination is a 24bpp bitmap of
        ' exactly that size, they go straight into it; otherwise into a work bitmap that is then
        ' copied, or shrunk, into the destination.
        Dim l_Work As Bitmap
        If l_ZoomOut = 1 AndAlso l_DesBmp.PixelFormat = Imaging.PixelFormat.Format24bppRgb AndAlso l_DesBmp.Width = RealWi AndAlso l_DesBmp.Height = RealHe Then
            l_Work = l_DesBmp
        Else
            l_Work = New Bitmap(CInt(RealWi), CInt(RealHe), Imaging.PixelFormat.Format24bppRgb)
        End If

        Using l_Grf As Graphics = Graphics.FromImage(l_Work)
            l_Grf.Clear(Color.Black)
        End Using
        If DrawTransparentBG And Not RenderMaskChannel Then
            ' The pattern is anchored to the image origin, so it stays put while the view scrolls.
            Dim l_BGDraw As New Cls2010GdiPlusDraw
            l_BGDraw.SetImageBitmap(l_Work)
            ' Zoomed out, the tile is (box + 2 x zoom) x |zoom|, shown |zoom| times smaller: a 16 box
            ' shows 12 at -2 and 2 at -7; below -7 the box grows to keep that 2-pixel tile.
            l_BGDraw.DrawTransparentBG_Bmp(0, 0, RealWi, RealHe, l_AbsZoom, Math.Max(16, 2 - 2 * l_AbsZoom), Math.Max(16, 2 - 2 * l_AbsZoom), Nothing, Nothing, -RealX, -RealY)
            l_BGDraw = Nothing
        End If

        ' In mask mode every layer lays white through its mask, so the result is the union of the
        ' layers' coverage at their opacities.
        Dim l_WhiteSprite As Bitmap = Nothing
        If RenderMaskChannel Then
            l_WhiteSprite = New Bitmap(CInt(RealWi), CInt(RealHe), Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_WhiteSprite, Color.White)
        End If

        Dim BcF As New BelviVex.ClassBitmapFunctions1
        Dim sRight As Long = RealX + RealWi - 1
        Dim sBottom As Long = RealY + RealHe - 1
        Dim srcBmpPic As Bitmap = Nothing
        Dim srcBmpMsk As Bitmap = Nothing
        Dim FreeLoadedSrcBmpPic As Boolean
        Dim FreeLoadedSrcBmpMsk As Boolean
        Dim xTmp, yTmp, xTmp4, yTmp4 As Long
        Dim ObjOpacity As Long

        ' The loop walks a copy, since a layer's render raises AfterRender to the imager.
        For Each vObj As Cls2010VectorialObject In l_Layers.ToArray()
            If vObj.Visible = False Then Continue For
            If RenderSelectedObjectsOnly AndAlso Not (vObj.Selected Or vObj.ObjectIsInFocusAndActive) Then Continue For
            ' Layers whose screen bounds miss the requested area are skipped.
            If vObj.bmScreenLeft > sRight Or vObj.bmScreenRight < RealX Or vObj.bmScreenTop > sBottom Or vObj.bmScreenBottom < RealY Then Continue For

            ' xTmp, yTmp: where the layer starts inside the area; xTmp4, yTmp4: where the area
            ' starts inside the layer. For example, area x 100 and layer left 130 give xTmp 30 and
            ' xTmp4 0.
            xTmp4 = RealX - vObj.bmScreenLeft
            yTmp4 = RealY - vObj.bmScreenTop
            If xTmp4 < 0 Then
                xTmp = -xTmp4 : xTmp4 = 0
            Else
                xTmp = 0
            End If
            If yTmp4 < 0 Then
                yTmp = -yTmp4 : yTmp4 = 0
            Else
                yTmp = 0
            End If

            ' The layer's buffers are used when it has them (popped first when pushed to memory
            ' or disk); otherwise it is rendered for this pass. Only bitmaps made here are
            ' disposed.
            FreeLoadedSrcBmpPic = False
            FreeLoadedSrcBmpMsk = False
            If vObj.BuffersAvailable Then
                If vObj.PicBufferPushed Then
                    vObj.Pop_PicBfr(srcBmpPic)
                    FreeLoadedSrcBmpPic = True
                Else
                    srcBmpPic = vObj.VObjBufferPic
                End If
                If vObj.MskBufferPushed Then
                    vObj.Pop_MskBfr(srcBmpMsk)
                    FreeLoadedSrcBmpMsk = True
                Else
                    srcBmpMsk = vObj.VObjBufferMsk
                End If
            End If
            If srcBmpPic Is Nothing Or srcBmpMsk Is Nothing Then
                If FreeLoadedSrcBmpPic AndAlso srcBmpPic IsNot Nothing Then srcBmpPic.Dispose()
                If FreeLoadedSrcBmpMsk AndAlso srcBmpMsk IsNot Nothing Then srcBmpMsk.Dispose()
                srcBmpPic = Nothing
                srcBmpMsk = Nothing
                vObj.RenderObjectTobitmap(srcBmpPic, srcBmpMsk, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
                FreeLoadedSrcBmpPic = True
                FreeLoadedSrcBmpMsk = True
            End If

            ' FillOpacity is a percentage; the compositing takes 0 to 255.
            ObjOpacity = CLng(LimitValue((vObj.FillOpacity * 255) / 100, 0, 255))

            If RenderMaskChannel Then
                BcF.PosAlphaMaskBlt24_WithZoom(l_Work, l_Work, l_WhiteSprite, srcBmpMsk, CShort(xTmp), CShort(yTmp), CShort(RealWi), CShort(RealHe), CShort(xTmp), CShort(yTmp), CShort(xTmp4), CShort(yTmp4), 0, 1, 0, CInt(ObjOpacity), 0)
            Else
                BcF.PosAlphaMaskBlt24_WithZoom(l_Work, l_Work, srcBmpPic, srcBmpMsk, CShort(xTmp), CShort(yTmp), CShort(RealWi), CShort(RealHe), CShort(xTmp4), CShort(yTmp4), CShort(xTmp4), CShort(yTmp4), CInt(vObj.BlendModePOS24_API_VALUE), 1, 0, CInt(ObjOpacity), If(DrawTransparentBG, CInt(vObj.HighlightObject), 0))
            End If

            If FreeLoadedSrcBmpPic AndAlso srcBmpPic IsNot Nothing Then srcBmpPic.Dispose()
            If FreeLoadedSrcBmpMsk AndAlso srcBmpMsk IsNot Nothing Then srcBmpMsk.Dispose()
            srcBmpPic = Nothing
            srcBmpMsk = Nothing
        Next
        BcF = Nothing
        If l_WhiteSprite IsNot Nothing Then l_WhiteSprite.Dispose()

        If l_Work IsNot l_DesBmp Then
            Using l_Grf As Graphics = Graphics.FromImage(l_DesBmp)
                l_Grf.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                l_Grf.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                l_Grf.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                l_Grf.DrawImage(l_Work, New Rectangle(0, 0, CInt(Math.Max(RealWi \ l_ZoomOut, 1)), CInt(Math.Max(RealHe \ l_ZoomOut, 1))), 0, 0, CInt(RealWi), CInt(RealHe), GraphicsUnit.Pixel)
            End Using
            l_Work.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The whole image, flattened at full size, as a 32bpp bitmap whose alpha is the layers'
    ''' combined mask.
    ''' </summary>
    Public Function GetFlatFrameView() As Bitmap
        Return GetFlatFrameARGB(False)
    End Function

    ''' <summary>
    ''' The flattened image scaled to fit OutputSize on its longer side: the colours (32bpp, with
    ''' the combined mask as alpha), or with ModeMaskRender the mask itself.
    ''' </summary>
    Public Function GetFlatFrameThumnail(Optional ByVal OutputSize As Single = 200, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False) As Bitmap
        Dim l_Full As Bitmap
        If ModeMaskRender Then
            l_Full = Nothing
            RenderImageIntoBitmap(l_Full, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, True, RenderSelectedObjectsOnly)
        Else
            l_Full = GetFlatFrameARGB(RenderSelectedObjectsOnly)
        End If
        If l_Full Is Nothing Then Return Nothing

        Dim l_Scale As Double = OutputSize / Math.Max(l_Full.Width, l_Full.Height)
        Dim l_Thumb As New Bitmap(CInt(Math.Max(l_Full.Width * l_Scale, 1)), CInt(Math.Max(l_Full.Height * l_Scale, 1)), l_Full.PixelFormat)
        Using l_Grf As Graphics = Graphics.FromImage(l_Thumb)
            l_Grf.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            l_Grf.DrawImage(l_Full, New Rectangle(0, 0, l_Thumb.Width, l_Thumb.Height), 0, 0, l_Full.Width, l_Full.Height, GraphicsUnit.Pixel)
        End Using
        l_Full.Dispose()
        Return l_Thumb
    End Function

    Private Function GetFlatFrameARGB(ByVal RenderSelectedObjectsOnly As Boolean) As Bitmap
        If IsValidImage() = False Then Return Nothing
        Dim l_Img As Bitmap = Nothing
        Dim l_Msk As Bitmap = Nothing
        RenderImageIntoBitmap(l_Img, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, False, RenderSelectedObjectsOnly)
        RenderImageIntoBitmap(l_Msk, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, True, RenderSelectedObjectsOnly)

        Dim l_Argb As Bitmap = CloneBitmapAreaToFormat(l_Img, New Rectangle(0, 0, l_Img.Width, l_Img.Height), Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Argb, l_Msk, 0, 0, CShort(l_Msk.Width), CShort(l_Msk.Height), 0, 0, 0)
        l_Img.Dispose()
        l_Msk.Dispose()
        Return l_Argb
    End Function

#End Region

#Region "Files"

    ''' <summary>
    ''' Saves the flattened image in the format of the path's extension. Formats that keep
    ''' transparency (IsFileFormatSupportMask) get the combined mask as alpha; the others get the
    ''' image laid over white. The file carries DPIx and DPIy.
    ''' </summary>
    Public Function SaveFlat(ByVal l_SavePath As String) As Boolean
        If IsValidImage() = False Then Return False

        Dim l_Out As Bitmap
        If IsFileFormatSupportMask(l_SavePath) Then
            l_Out = GetFlatFrameARGB(False)
        Else
            Dim l_Img As Bitmap = Nothing
            Dim l_Msk As Bitmap = Nothing
            RenderImageIntoBitmap(l_Img, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, False, False)
            RenderImageIntoBitmap(l_Msk, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, True, False)
            l_Out = New Bitmap(l_Img.Width, l_Img.Height, Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Out, Color.White)
            Dim BcF As New BelviVex.ClassBitmapFunctions1
            BcF.PosAlphaMaskBlt24_WithZoom(l_Out, l_Out, l_Img, l_Msk, 0, 0, CShort(l_Out.Width), CShort(l_Out.Height), 0, 0, 0, 0, 0, 1, 0, 255, 0)
            l_Img.Dispose()
            l_Msk.Dispose()
        End If

        If DPIx > 0 And DPIy > 0 Then l_Out.SetResolution(CSng(DPIx), CSng(DPIy))
        Dim l_Format As Imaging.ImageFormat = GetImageFormatFromFileExtension(l_SavePath)
        If l_Format.Equals(Imaging.ImageFormat.Icon) Then
            SaveBitmapAsICO(l_Out, l_SavePath)
        Else
            l_Out.Save(l_SavePath, l_Format)
        End If
        l_Out.Dispose()
        Return True
    End Function

    ' A project file is one PPP info string (the file part) whose "ProjectData" item holds a
    ' second one (the project part) with every layer and group in its own data string. When a
    ' password is set the project part is stored encrypted, as Base64 text.
    Private Const ProjectFileItemSplitter As String = "<PPPFILE_IS>"
    Private Const ProjectFileValueSplitter As String = "<PPPFILE_VS>"
    Private Const ProjectDataItemSplitter As String = "<PPPPRJ_IS>"
    Private Const ProjectDataValueSplitter As String = "<PPPPRJ_VS>"
    Private Const ProjectFileInfoType As String = "PPPProjectFile"
    Private Const ProjectDataInfoType As String = "PPPProjectData"

    ''' <summary>
    ''' Writes the image as a project file: size, resolution, every layer (in order, with its key
    ''' and group) and every group, each through its own data string. Images inside layers are
    ''' stored in l_InnerFormat; IncludeLayersBuffersData also stores the layers' rendered buffers.
    ''' When FPOSImageFilePW is set the project part is encrypted with it.
    ''' </summary>
    Public Function SaveProject(ByVal l_SavePath As String, Optional ByVal l_InnerFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, Optional ByVal IncludeLayersBuffersData As Boolean = False) As Boolean
        If IsValidImage() = False Then Return False

        Dim l_TotalStages As Long = l_Layers.Count + l_Groups.Count + 1
        Dim l_Stage As Long = 0

        Dim l_Data As New System.Text.StringBuilder
        l_Data.Append(CreatePPPInfoStrHeader(ProjectDataInfoType, 1.0#, ProjectDataItemSplitter, ProjectDataValueSplitter))
        AppendInfoItem(l_Data, "Layers.Count", CStr(l_Layers.Count), ProjectDataItemSplitter, ProjectDataValueSplitter)
        For i As Integer = 1 To l_Layers.Count
            Dim l_VObj As Cls2010VectorialObject = l_Layers(i - 1)
            AppendInfoItem(l_Data, "Layer.(" & i & ").VobjInnerCollection_KeyID", l_VObj.VobjInnerCollection_KeyID, ProjectDataItemSplitter, ProjectDataValueSplitter)
            AppendInfoItem(l_Data, "Layer.(" & i & ").RelatedGroupClassID", CStr(l_VObj.RelatedGroupClassID), ProjectDataItemSplitter, ProjectDataValueSplitter)
            AppendInfoItem(l_Data, "Layer.(" & i & ").VObjData", l_VObj.GetVObjDataToString(IncludeLayersBuffersData, False, True, l_InnerFormat, True), ProjectDataItemSplitter, ProjectDataValueSplitter)
            l_Stage += 1
            RaiseEvent SaveProjectStage(l_TotalStages, l_Stage)
        Next
        AppendInfoItem(l_Data, "Groups.Count", CStr(l_Groups.Count), ProjectDataItemSplitter, ProjectDataValueSplitter)
        For i As Integer = 1 To l_Groups.Count
            AppendInfoItem(l_Data, "Group.(" & i & ").GroupClassID", CStr(l_Groups(i - 1).GroupClassID), ProjectDataItemSplitter, ProjectDataValueSplitter)
            AppendInfoItem(l_Data, "Group.(" & i & ").DataInfoStr", l_Groups(i - 1).GetGroupDataToString(), ProjectDataItemSplitter, ProjectDataValueSplitter)
            l_Stage += 1
            RaiseEvent SaveProjectStage(l_TotalStages, l_Stage)
        Next

        Dim l_File As New System.Text.StringBuilder
        l_File.Append(CreatePPPInfoStrHeader(ProjectFileInfoType, 1.0#, ProjectFileItemSplitter, ProjectFileValueSplitter))
        AppendInfoItem(l_File, "ImageRealWidth", CStr(l_ImageRealWidth), ProjectFileItemSplitter, ProjectFileValueSplitter)
        AppendInfoItem(l_File, "ImageRealHeight", CStr(l_ImageRealHeight), ProjectFileItemSplitter, ProjectFileValueSplitter)
        AppendInfoItem(l_File, "DPIx", DPIx.ToString(Globalization.CultureInfo.InvariantCulture), ProjectFileItemSplitter, ProjectFileValueSplitter)
        AppendInfoItem(l_File, "DPIy", DPIy.ToString(Globalization.CultureInfo.InvariantCulture), ProjectFileItemSplitter, ProjectFileValueSplitter)
        If String.IsNullOrEmpty(FPOSImageFilePW) Then
            AppendInfoItem(l_File, "PasswordProtected", "No", ProjectFileItemSplitter, ProjectFileValueSplitter)
            AppendInfoItem(l_File, "ProjectData", l_Data.ToString(), ProjectFileItemSplitter, ProjectFileValueSplitter)
        Else
            Dim l_Salt(15) As Byte
            Using l_Rng As New System.Security.Cryptography.RNGCryptoServiceProvider
                l_Rng.GetBytes(l_Salt)
            End Using
            AppendInfoItem(l_File, "PasswordProtected", "Yes", ProjectFileItemSplitter, ProjectFileValueSplitter)
            AppendInfoItem(l_File, "PasswordSalt", Convert.ToBase64String(l_Salt), ProjectFileItemSplitter, ProjectFileValueSplitter)
            AppendInfoItem(l_File, "ProjectData", EncryptProjectData(l_Data.ToString(), FPOSImageFilePW, l_Salt), ProjectFileItemSplitter, ProjectFileValueSplitter)
        End If

        ' UTF-8 keeps every character of the data strings, including the binary image text.
        IO.File.WriteAllText(l_SavePath, l_File.ToString(), New System.Text.UTF8Encoding(False))
        RaiseEvent SaveProjectStage(l_TotalStages, l_TotalStages)
        Return True
    End Function

    ''' <summary>
    ''' Reads a project file written by SaveProject into this holder, replacing its layers, groups,
    ''' size and resolution. A protected project is opened with OpenFilePW; when that is empty and
    ''' ShowPasswordBox is True, the password is asked for. Returns False, leaving the holder as it
    ''' was, when the file is not a project or the password is wrong.
    ''' </summary>
    Public Function LoadProject_FPOSver_1XX(ByVal l_ProjectPath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True) As Boolean
        If IsFileExist(l_ProjectPath) = False Then Return False

        Dim l_FileItems As Collection = Nothing
        Try
            If PharsePPP_INFO_STRING(IO.File.ReadAllText(l_ProjectPath, New System.Text.UTF8Encoding(False)), l_FileItems) = False Then Return False
        Catch ex As Exception
            Return False
        End Try
        If l_FileItems.Contains("ProjectData") = False Then Return False

        Dim l_DataStr As String = l_FileItems("ProjectData").FieldValue
        Dim l_Password As String = ""
        If l_FileItems.Contains("PasswordProtected") AndAlso l_FileItems("PasswordProtected").FieldValue = "Yes" Then
            Dim l_Salt As Byte() = Convert.FromBase64String(l_FileItems("PasswordSalt").FieldValue)
            l_Password = OpenFilePW
            If l_Password = "" And ShowPasswordBox Then l_Password = PasswordInputBox("This project is protected. Enter its password:", GetFileName(l_ProjectPath))
            Dim l_Plain As String = DecryptProjectData(l_DataStr, l_Password, l_Salt)
            ' A wrong password entered in the box may be tried again, up to three times in all.
            Dim l_Tries As Integer = 1
            Do While l_Plain Is Nothing And ShowPasswordBox And l_Password <> "" And l_Tries < 3
                l_Password = PasswordInputBox("Wrong password. Enter the project's password:", GetFileName(l_ProjectPath))
                l_Plain = DecryptProjectData(l_DataStr, l_Password, l_Salt)
                l_Tries += 1
            Loop
            If l_Plain Is Nothing Then Return False
            l_DataStr = l_Plain
        End If

        Dim l_Items As Collection = Nothing
        Try
            If PharsePPP_INFO_STRING(l_DataStr, l_Items) = False Then Return False
        Catch ex As Exception
            Return False
        End Try

        Dim l_LayersCount As Integer = CInt(l_Items("Layers.Count").FieldValue)
        Dim l_GroupsCount As Integer = CInt(l_Items("Groups.Count").FieldValue)
        Dim l_TotalStages As Long = l_LayersCount + l_GroupsCount
        Dim l_NewLayers As New List(Of Cls2010VectorialObject)
        Dim l_SavedGroupIDs As New List(Of Long)

        For i As Integer = 1 To l_LayersCount
            Dim l_VObj As New Cls2010VectorialObject
            ' The object joins no group here; membership is rebuilt below from the groups of this file.
            l_VObj.SetVObjDataFromString(l_Items("Layer.(" & i & ").VObjData").FieldValue, False, False)
            l_VObj.VobjInnerCollection_KeyID = l_Items("Layer.(" & i & ").VobjInnerCollection_KeyID").FieldValue
            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            l_NewLayers.Add(l_VObj)
            l_SavedGroupIDs.Add(CLng(l_Items("Layer.(" & i & ").RelatedGroupClassID").FieldValue))
            RaiseEvent LoadProjectStage(l_TotalStages, i)
        Next

        l_Layers = New List(Of Cls2010VectorialObject)
        l_Groups = New List(Of ClsGroupVObj)
        ' A layer whose stored key is empty or taken gets a new one rather than being dropped.
        For Each l_VObj As Cls2010VectorialObject In l_NewLayers
            If AddObjectToCollection(l_VObj, False, -1) = False Then AddObjectToCollection(l_VObj, True, -1)
        Next

        For i As Integer = 1 To l_GroupsCount
            ' Each group gets a new GroupClassID, so it cannot clash with groups made in this run;
            ' its key, place and colour come from the file.
            Dim l_Group As New ClsGroupVObj
            l_Group.SetClassDataFromString(l_Items("Group.(" & i & ").DataInfoStr").FieldValue, True, False)
            Dim l_SavedID As Long = CLng(l_Items("Group.(" & i & ").GroupClassID").FieldValue)
            For j As Integer = 0 To l_NewLayers.Count - 1
                If l_SavedGroupIDs(j) = l_SavedID Then l_Group.AddObjectToGroup(l_NewLayers(j))
            Next
            AddGroupToCollection(l_Group, False)
            RaiseEvent LoadProjectStage(l_TotalStages, l_LayersCount + i)
        Next

        l_ImageRealWidth = CInt(l_FileItems("ImageRealWidth").FieldValue)
        l_ImageRealHeight = CInt(l_FileItems("ImageRealHeight").FieldValue)
        DPIx = Double.Parse(l_FileItems("DPIx").FieldValue, Globalization.CultureInfo.InvariantCulture)
        DPIy = Double.Parse(l_FileItems("DPIy").FieldValue, Globalization.CultureInfo.InvariantCulture)
        FPOSImageFilePW = l_Password
        Return True
    End Function

    Private Sub AppendInfoItem(ByRef l_Builder As System.Text.StringBuilder, ByVal l_Name As String, ByVal l_Value As String, ByVal l_ItemSplitter As String, ByVal l_ValueSplitter As String)
        l_Builder.Append(l_Name).Append(l_ValueSplitter).Append(l_Value).Append(l_ItemSplitter)
    End Sub

    ''' <summary>
    ''' AES with a key and IV drawn from the password and the salt; the result is Base64 text.
    ''' </summary>
    Private Function EncryptProjectData(ByVal l_PlainData As String, ByVal l_Password As String, ByVal l_Salt As Byte()) As String
        Using l_Aes As System.Security.Cryptography.RijndaelManaged = CreateProjectCipher(l_Password, l_Salt)
            Using l_Enc As System.Security.Cryptography.ICryptoTransform = l_Aes.CreateEncryptor()
                Dim l_Bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(l_PlainData)
                Return Convert.ToBase64String(l_Enc.TransformFinalBlock(l_Bytes, 0, l_Bytes.Length))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The project part from EncryptProjectData, or Nothing when the password does not open it.
    ''' </summary>
    Private Function DecryptProjectData(ByVal l_CipherData As String, ByVal l_Password As String, ByVal l_Salt As Byte()) As String
        If String.IsNullOrEmpty(l_Password) Then Return Nothing
        Try
            Using l_Aes As System.Security.Cryptography.RijndaelManaged = CreateProjectCipher(l_Password, l_Salt)
                Using l_Dec As System.Security.Cryptography.ICryptoTransform = l_Aes.CreateDecryptor()
                    Dim l_Bytes As Byte() = Convert.FromBase64String(l_CipherData)
                    Dim l_Plain As String = System.Text.Encoding.UTF8.GetString(l_Dec.TransformFinalBlock(l_Bytes, 0, l_Bytes.Length))
                    ' A wrong key can still end in valid padding now and then, so the text must
                    ' also start as a PPP info string.
                    If l_Plain.StartsWith("PPP_INFO_STR_FORMAT_") = False Then Return Nothing
                    Return l_Plain
                End Using
            End Using
        Catch ex As System.Security.Cryptography.CryptographicException
            Return Nothing
        End Try
    End Function

    Private Function CreateProjectCipher(ByVal l_Password As String, ByVal l_Salt As Byte()) As System.Security.Cryptography.RijndaelManaged
        Dim l_Aes As New System.Security.Cryptography.RijndaelManaged
        l_Aes.BlockSize = 128
        l_Aes.KeySize = 256
        Using l_KeyGen As New System.Security.Cryptography.Rfc2898DeriveBytes(l_Password, l_Salt, 10000)
            l_Aes.Key = l_KeyGen.GetBytes(32)
            l_Aes.IV = l_KeyGen.GetBytes(16)
        End Using
        Return l_Aes
    End Function

#End Region

End Class
