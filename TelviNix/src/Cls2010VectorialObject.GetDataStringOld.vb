' Builds one flat text record of a vector object's state: each item is an item splitter, a field
' name, a name/value splitter and the value. The single function appends the fields in a fixed
' order, starting with a data version tag and ending with an EOF marker. Optional parts (curve
' data, thumbnails, bitmap buffers, outline and mask styles) still write their key with an empty
' value, so the list of keys does not change. Nested styles, borders and effects are serialized by
' their own string methods and embedded as values. Any runtime error is sent to a handler that
' resumes at the next statement, so a failing item is dropped and the rest of the record is still
' built.
Imports System.Windows.Forms
Imports System.IO
Imports TelviNix.MdlPaths
Imports TelviNix.MdlMain
Imports TelviNix.MdlVObjRelateds1
Imports TelviNix.MdlControlRelateds1

Partial Public Class Cls2010VectorialObject : Implements IDisposable

#Region " Obtener representacin sptring de los datos "

    ''' <summary>
    ''' IncludeBufferData controls the full-size picture and mask buffers.
    ''' IncludePreviewSmallBitmapsBufferData controls the 200x200 previews.
    ''' CompressSavedBufferedImages is passed only to the PNG encoder. The format argument picks how
    ''' the full picture buffer is encoded.
    ''' </summary>
    Function GetVObjDataToString_29122014(Optional ByVal IncludeBufferData As Boolean = False, Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, Optional ByVal CompressSavedBufferedImages As Boolean = True, Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As String
        ' Because the handler resumes next, an error inside a "Res = Res & ..." line cancels that
        ' whole assignment. Only that item is lost, and Res keeps everything appended before it.
        On Error GoTo errH

        Dim spllr As String
        Dim nmevlspllr As String
        Dim Res As String
        Dim FillStyleStr As String, FillStyle2Str As String
        Dim IsAButtonVObj As Boolean
        Dim tmpVectBitmapPicBuffer As String, tmpVectBitmapPicBufferMask As String
        Dim tmpVectBitmapMaskStyle As String, tmpAlphaMaskStyle As String
        Dim tmpCompresstionFormat_JPEG As Boolean = False


        ' This flag is passed as the first argument to every nested style serializer, so images
        ' embedded in the styles follow the same JPEG/PNG choice as the buffers.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then tmpCompresstionFormat_JPEG = True

        ' Only vectorial bitmap objects count as button objects here. The flag affects only the
        ' FillStyle and ShapeOutlineStyle strings.
        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            IsAButtonVObj = True
        Else
            IsAButtonVObj = False
        End If

        ' Both separators are fetched once and reused for every item. A reader must split on the
        ' item splitter first, then split each item on the name/value splitter.
        spllr = VectObjectItemSplitter(-1)
        nmevlspllr = CStr(VectObjectItemNameValueSplitter(-1))

        ' Res starts with a splitter, so splitting the finished string on it yields an empty
        ' element before the version item.
        Res = spllr & "PPP_ClsShapeVectorialObj_Data" & nmevlspllr & "V1.37" ' Inicialmente debe ir la versin de datos.


        Res = Res & spllr & "PPP_VObj_Type" & nmevlspllr & ObjectType
        Res = Res & spllr & "Width" & nmevlspllr & Width
        Res = Res & spllr & "Height" & nmevlspllr & Height
        Res = Res & spllr & "Angle" & nmevlspllr & Angle
        Res = Res & spllr & "FillOpacity" & nmevlspllr & FillOpacity
        Res = Res & spllr & "AntiAlias" & nmevlspllr & AntiAlias
        Res = Res & spllr & "Density" & nmevlspllr & Density
        Res = Res & spllr & "Feather" & nmevlspllr & Feather
        Res = Res & spllr & "SharpFeather" & nmevlspllr & SharpFeather
        Res = Res & spllr & "ShapeLibrary" & nmevlspllr & ShapeLibrary
        Res = Res & spllr & "ShapeID" & nmevlspllr & ShapeID
        Res = Res & spllr & "ShapeDrawStyle" & nmevlspllr & Me.ShapeDrawStyle
        Res = Res & spllr & "ShapeOutlineW" & nmevlspllr & ShapeOutlineW
        Res = Res & spllr & "ShapeOutlineOpc" & nmevlspllr & ShapeOutlineOpc
        Res = Res & spllr & "Xl1" & nmevlspllr & Xl1
        Res = Res & spllr & "Yl1" & nmevlspllr & Yl1
        Res = Res & spllr & "Xl2" & nmevlspllr & Xl2
        Res = Res & spllr & "Yl2" & nmevlspllr & Yl2
        Res = Res & spllr & "LineW" & nmevlspllr & LineW
        Res = Res & spllr & "LineSCap" & nmevlspllr & LineSCap
        Res = Res & spllr & "LineECap" & nmevlspllr & LineECap
        Res = Res & spllr & "LineJoinMode" & nmevlspllr & LineJoinMode
        Res = Res & spllr & "LineDashStyle" & nmevlspllr & LineDashStyle
        Res = Res & spllr & "LineDashCap" & nmevlspllr & LineDashCap
        Res = Res & spllr & "LineJoinMode" & nmevlspllr & LineJoinMode
        Res = Res & spllr & "ClosedCurve" & nmevlspllr & ClosedCurve
        Res = Res & spllr & "RtfText" & nmevlspllr & RtfText
        Res = Res & spllr & "NegativeText" & nmevlspllr & NegativeText
        Res = Res & spllr & "TextPath" & nmevlspllr & TextPath
        Res = Res & spllr & "AngleFollowPath" & nmevlspllr & AngleFollowPath
        Res = Res & spllr & "ReversePath" & nmevlspllr & ReversePath
        Res = Res & spllr & "BaseAngle" & nmevlspllr & BaseAngle
        Res = Res & spllr & "AngleIncrement" & nmevlspllr & AngleIncrement
        Res = Res & spllr & "StartPointPre" & nmevlspllr & StartPointPre
        Res = Res & spllr & "TextPathLengthPre" & nmevlspllr & TextPathLengthPre
        Res = Res & spllr & "AutoPathLength" & nmevlspllr & AutoPathLength
        Res = Res & spllr & "AutoPathLenCharsDensity" & nmevlspllr & AutoPathLenCharsDensity
        Res = Res & spllr & "AutoPathLenFixedSpace" & nmevlspllr & AutoPathLenFixedSpace
        Res = Res & spllr & "TextOverPath_Path" & nmevlspllr & TextOverPath_Path
        Res = Res & spllr & "PathInsetPre" & nmevlspllr & PathInsetPre
        Res = Res & spllr & "PathTensPre" & nmevlspllr & PathTensPre
        Res = Res & spllr & "BlendMode" & nmevlspllr & BlendMode
        Res = Res & spllr & "Visible" & nmevlspllr & Visible
        Res = Res & spllr & "EffectsSecurityBorder" & nmevlspllr & EffectsSecurityBorder
        ' The effects block is embedded as a single value produced by its own serializer.
        Res = Res & spllr & "VObjEffectsData" & nmevlspllr & VObjEffects.GetVObjEffectsDataToString(False)
        ' Previews are JPEG at quality 85, scaled to 200x200, taken from PicBfr and MskBfr. "And"
        ' evaluates both operands. When either is false, both keys are still written with empty
        ' values.
        If IncludePreviewSmallBitmapsBufferData And BuffersAvailable Then
            Res = Res & spllr & "VectPreviewBitmapPicBuffer" & nmevlspllr & Get_Bitmap_ImageJpegString(PicBfr, 200, 200, 85)
            Res = Res & spllr & "VectPreviewBitmapMaskBuffer" & nmevlspllr & Get_Bitmap_ImageJpegString(MskBfr, 200, 200, 85)
        Else
            Res = Res & spllr & "VectPreviewBitmapPicBuffer" & nmevlspllr & ""
            Res = Res & spllr & "VectPreviewBitmapMaskBuffer" & nmevlspllr & ""
        End If
        Res = Res & spllr & "xCenter" & nmevlspllr & xCenter
        Res = Res & spllr & "yCenter" & nmevlspllr & yCenter
        Res = Res & spllr & "ObjectName" & nmevlspllr & ObjectName
        Res = Res & spllr & "ObjectDescription" & nmevlspllr & ObjectDescription
        Res = Res & spllr & "ObjectCommets" & nmevlspllr & ObjectCommets
        Res = Res & spllr & "ObjectCopyrights" & nmevlspllr & ObjectCopyrights
        Res = Res & spllr & "ObjectAuthor" & nmevlspllr & ObjectAuthor
        Res = Res & spllr & "ObjectNotes1" & nmevlspllr & ObjectNotes1
        Res = Res & spllr & "ObjectNotes2" & nmevlspllr & ObjectNotes2
        Res = Res & spllr & "ObjectNotes3" & nmevlspllr & ObjectNotes3
        Res = Res & spllr & "AutoStyleMode" & nmevlspllr & AutoStyleMode
        Res = Res & spllr & "AutoStyleButtonIndex" & nmevlspllr & AutoStyleButtonIndex
        Res = Res & spllr & "AutoStyleByMouseButton" & nmevlspllr & AutoStyleByMouseButton
        ' Colors are stored as signed ARGB integers from ToArgb. For example, opaque white is
        ' written as -1.
        Res = Res & spllr & "AutoStyleLeftColor" & nmevlspllr & l_AutoStyleLeftColor.ToArgb
        Res = Res & spllr & "AutoStyleRightColor" & nmevlspllr & l_AutoStyleRightColor.ToArgb
        Res = Res & spllr & "ObjectKEY" & nmevlspllr & ObjectKEY
        Res = Res & spllr & "RelatedGroupClassID" & nmevlspllr & RelatedGroupClassID
        ' The high-quality path string goes through ConvPath before it is written, rather than
        ' being stored as the raw property.
        Res = Res & spllr & "ShapeHQGdiPPathStr" & nmevlspllr & ConvPath(vShape.ShapeHQGdiPPathStr)
        Res = Res & spllr & "HTML_Attr_ALT" & nmevlspllr & HTML_Attr_ALT
        Res = Res & spllr & "HTML_Attr_LinkToURL" & nmevlspllr & HTML_Attr_LinkToURL
        Res = Res & spllr & "HTML_Attr_ID" & nmevlspllr & HTML_Attr_ID
        Res = Res & spllr & "HTML_Attr_OnMouseOver" & nmevlspllr & HTML_Attr_OnMouseOver
        Res = Res & spllr & "HTML_Attr_OnClick" & nmevlspllr & HTML_Attr_OnClick
        Res = Res & spllr & "HTML_Attr_OnMouseOut" & nmevlspllr & HTML_Attr_OnMouseOut
        Res = Res & spllr & "HTML_Attr_OnMouseUp" & nmevlspllr & HTML_Attr_OnMouseUp
        Res = Res & spllr & "HTML_Attr_OnMouseDown" & nmevlspllr & HTML_Attr_OnMouseDown
        Res = Res & spllr & "HTML_Action_OnMouseOver" & nmevlspllr & HTML_Action_OnMouseOver
        Res = Res & spllr & "HTML_Action_OnMouseDown" & nmevlspllr & HTML_Action_OnMouseDown
        Res = Res & spllr & "HTML_Attr_OtherObjAttrs" & nmevlspllr & HTML_Attr_OtherObjAttrs
        Res = Res & spllr & "HTML_Attr_Style" & nmevlspllr & HTML_Attr_Style
        Res = Res & spllr & "HTML_Attr_Class" & nmevlspllr & HTML_Attr_Class
        Res = Res & spllr & "PrevBGclr1" & nmevlspllr & PrevBGclr1.ToArgb
        Res = Res & spllr & "PrevBGclr2" & nmevlspllr & PrevBGclr2.ToArgb
        Res = Res & spllr & "CustomObjWHProp" & nmevlspllr & CustomObjWHProp
        Res = Res & spllr & "VobjInnerCollection_KeyID" & nmevlspllr & VobjInnerCollection_KeyID
        Res = Res & spllr & "ExtraMargins" & nmevlspllr & ExtraMargins
        Res = Res & spllr & "BorderClipings" & nmevlspllr & BorderClipings.GetClassDataToString()
        Res = Res & spllr & "BackStyle" & nmevlspllr & BackStyle.GetClassDataToString(tmpCompresstionFormat_JPEG, True, False, False)
        ' Curve values are written only for curve objects whose vCurve is set. In every other case
        ' the three keys are written with nothing after the name/value splitter.
        If (ObjectType = SelectionObjectType.type_VectorialCurve) And Not (vCurve Is Nothing) Then
            Res = Res & spllr & "CurveTensValue" & nmevlspllr & CurveTensValue
            Res = Res & spllr & "CurveObjPointsString" & nmevlspllr & CurveObjPointsString
            Res = Res & spllr & "ActiveCurvePointIndex" & nmevlspllr & ActiveCurvePointIndex
        Else
            Res = Res & spllr & "CurveTensValue" & nmevlspllr
            Res = Res & spllr & "CurveObjPointsString" & nmevlspllr
            Res = Res & spllr & "ActiveCurvePointIndex" & nmevlspllr
        End If
        Res = Res & spllr & "ObjectLock" & nmevlspllr & ObjectLock
        Res = Res & spllr & "MaskLockMode" & nmevlspllr & MaskLockMode
        Res = Res & spllr & "ObjectHaveAlphaMask" & nmevlspllr & ObjectHaveAlphaMask
        Res = Res & spllr & "ObjectAlphaMaskEnabled" & nmevlspllr & ObjectAlphaMaskEnabled
        Res = Res & spllr & "LinkVObjToStylePicker" & nmevlspllr & LinkVObjToStylePicker.ToString
        Res = Res & spllr & "RenderAlphaMaskTiming" & nmevlspllr & RenderAlphaMaskTiming
        Res = Res & spllr & "RenderClipingsTiming" & nmevlspllr & RenderClipingsTiming
        ' Thumbnails are PNG strings at their own size, with -1/-1 passed as the size arguments
        ' and compression on. A missing thumbnail writes an empty value.
        If Not (PreviewImageThumb Is Nothing) Then
            Res = Res & spllr & "PreviewImageThumb" & nmevlspllr & Get_Bitmap_ImagePNGString(PreviewImageThumb, -1, -1, True)
        Else
            Res = Res & spllr & "PreviewImageThumb" & nmevlspllr & ""
        End If
        If Not (PreviewAlphaMaskThumb Is Nothing) Then
            Res = Res & spllr & "PreviewAlphaMaskThumb" & nmevlspllr & Get_Bitmap_ImagePNGString(PreviewAlphaMaskThumb, -1, -1, True)
        Else
            Res = Res & spllr & "PreviewAlphaMaskThumb" & nmevlspllr & ""
        End If

        ' The fill and outline styles are serialized here but appended only near the end, after
        ' the other items. The outline style is optional and becomes an empty value when Nothing.
        FillStyleStr = FillStyle.GetClassDataToString(tmpCompresstionFormat_JPEG, True, IsAButtonVObj, False)
        If ShapeOutlineStyle Is Nothing Then
            FillStyle2Str = ""
        Else
            FillStyle2Str = ShapeOutlineStyle.GetClassDataToString(tmpCompresstionFormat_JPEG, True, IsAButtonVObj, False)
        End If

        ' Full buffers are encoded only when IncludeBufferData, BuffersAvailable and
        ' HighComplexityVObject() are all true. "And" still calls HighComplexityVObject when
        ' BuffersAvailable is false. The format item is written only on this path, so its absence
        ' means no buffers were stored.
        If IncludeBufferData Then
            If BuffersAvailable And HighComplexityVObject() Then
                Res = Res & spllr & "VObjBitmapBuffersCompresstionFormat" & nmevlspllr & VObjBitmapBuffersCompresstionFormat
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        ' The PNG path encodes both buffers at full size and honours
                        ' CompressSavedBufferedImages.
                        tmpVectBitmapPicBuffer = Get_Bitmap_ImagePNGString(PicBfr, -1, -1, CompressSavedBufferedImages)
                        tmpVectBitmapPicBufferMask = Get_Bitmap_ImagePNGString(MskBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        ' On the JPEG path only the picture buffer is JPEG, at quality 85. The
                        ' mask buffer is still PNG.
                        tmpVectBitmapPicBuffer = Get_Bitmap_ImageJpegString(PicBfr, -1, -1, 85)
                        tmpVectBitmapPicBufferMask = Get_Bitmap_ImagePNGString(MskBfr, -1, -1, CompressSavedBufferedImages)
                    Case Else
                        ' Any other format value leaves both buffers empty, although the format
                        ' item above has already been written.
                        tmpVectBitmapPicBuffer = ""
                        tmpVectBitmapPicBufferMask = ""
                End Select
            Else
                ' Buffers were requested but are unavailable, or the object is not high
                ' complexity, so empty values are written.
                tmpVectBitmapPicBuffer = ""
                tmpVectBitmapPicBufferMask = ""
            End If
        Else
            tmpVectBitmapPicBuffer = ""
            tmpVectBitmapPicBufferMask = ""
        End If
        ' The vector bitmap mask style is optional. Nothing gives an empty value, and an existing
        ' style uses the same JPEG flag as the others.
        If VectBitmapMaskStyle Is Nothing Then
            tmpVectBitmapMaskStyle = ""
        Else
            tmpVectBitmapMaskStyle = VectBitmapMaskStyle.GetClassDataToString(tmpCompresstionFormat_JPEG, True, False, False)
        End If
        ' The alpha mask style is treated the same way, serialized with the same arguments as the
        ' mask style.
        If AlphaMaskStyle Is Nothing Then
            tmpAlphaMaskStyle = ""
        Else
            tmpAlphaMaskStyle = AlphaMaskStyle.GetClassDataToString(tmpCompresstionFormat_JPEG, True, False, False)
        End If

        ' These six items are always written in this order, even when their values are empty,
        ' right before the end marker.
        Res = Res & spllr & "FillStyle" & nmevlspllr & FillStyleStr
        Res = Res & spllr & "ShapeOutlineStyle" & nmevlspllr & FillStyle2Str
        Res = Res & spllr & "VectBitmapPicBuffer" & nmevlspllr & tmpVectBitmapPicBuffer
        Res = Res & spllr & "VectBitmapMaskBuffer" & nmevlspllr & tmpVectBitmapPicBufferMask
        Res = Res & spllr & "VectBitmapMaskStyle" & nmevlspllr & tmpVectBitmapMaskStyle
        Res = Res & spllr & "AlphaMaskStyle" & nmevlspllr & tmpAlphaMaskStyle

        ' The EOF item is always the last item appended, so a reader can use it to find where the
        ' record ends.
        Res = Res & spllr & "EOF" & nmevlspllr & "END OF FILE"

        Return Res
errH:
        ' The error 7 test has an empty body, so every error number goes on to Resume Next.
        ' Execution continues at the statement after the one that failed.
        If Err.Number = 7 Then
        End If
        Resume Next
        Return Res
    End Function

#End Region

End Class
