' Serializes a vectorial object into one flat text record of name/value items, so that it can be
' written to a plain-text configuration and rebuilt later. Each item is an item splitter, a fixed
' item name, a name/value splitter and the value, appended in a fixed order that starts with a
' header item and ends with an EOF item. Scalar properties go in directly, enums as integers and
' colors as ARGB integers. Nested style, effects and border-clipping objects contribute the
' strings from their own serialization methods. Bitmaps are embedded as encoded image strings only
' when the caller's flags and the object's buffer state allow it; otherwise most of their items
' are still written with empty values.
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Returns the whole record as one string. IncludeBufferData gates the full-size picture and
    ''' mask buffers, and IncludePreviewSmallBitmapsBufferData gates the preview pair.
    ''' CompressSavedBufferedImages is forwarded to the PNG encoder for the full buffers. The
    ''' compression format picks the picture buffer encoder and also sets the JPEG flag given to the
    ''' nested style serializers. IncludeEffectsClass gates the effects block.
    ''' </summary>
    Public Function GetVObjDataToString(Optional ByVal IncludeBufferData As Boolean = False, _
                                        Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, _
                                        Optional ByVal CompressSavedBufferedImages As Boolean = True, _
                                        Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, _
                                        Optional ByVal IncludeEffectsClass As Boolean = True) As String
        ' Any runtime error jumps to err_, whose Resume Next continues with the statement after
        ' the one that failed, so a failing append leaves that item out while the rest of the
        ' record, including EOF, is still built.
        On Error GoTo err_

        ' Accumulates the record; every append below concatenates onto it, so the item order in
        ' the output equals the statement order here.
        Dim TmpStr As String
        Dim TmpStrOtln As String
        Dim TmpStrFill As String
        Dim TmpStrPicBfr As String
        Dim TmpStrMskBfr As String
        Dim TmpStrVMskStl As String
        Dim TmpStrAMskStl As String
        Dim Item_Splitter As String
        Dim Item_Value_Splitter As String
        Dim LocJpg As Boolean
        Dim ForVectBitmap As Boolean

        'Verificar se precisa de salvar as imagens com compactação Jpeg
        LocJpg = False
        ' Only the JPEG format sets LocJpg; PNG and any other value leave it False. It is passed
        ' as the first argument to every nested style serializer below, so the chosen format
        ' reaches background, fill, outline and mask styles as well as the picture buffer.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then LocJpg = True

        ' ForVectBitmap is forwarded only to the fill and outline style serializers; the back,
        ' vector-bitmap mask and alpha mask styles always receive False in that position.
        If Me.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            ForVectBitmap = True
        Else
            ForVectBitmap = False
        End If

        'Parametros especificos para o ficheiro de configuração em texto simples
        Item_Splitter = MdlVObjRelateds1.VectObjectItemSplitter(-1) 'Separador de itens
        ' Both separators are read once and reused for every item; with an item splitter S and a
        ' value splitter V, a width of 120 is written as S, Width, V, 120 with nothing between the
        ' parts.
        Item_Value_Splitter = CStr(MdlVObjRelateds1.VectObjectItemNameValueSplitter(-1)) 'Separador de nome e valores do item


        ' The record starts with an item splitter rather than ending with one, because every item,
        ' including this header that tags the block, prefixes itself with Item_Splitter.
        TmpStr = Item_Splitter & "PPP_ClsShapeVectorialObj_Data" & Item_Value_Splitter & "V1.37"
        ' Enum-typed properties are stored through CInt, so the record holds their numbers, not
        ' their names; renumbering an enum changes what stored numbers denote.
        TmpStr = TmpStr & Item_Splitter & "PPP_VObj_Type" & Item_Value_Splitter & CInt(Me.ObjectType)

        ' Numbers and Booleans are turned into text by implicit string conversion, which formats
        ' numbers with the current culture and writes Booleans as True or False; a width of 12.5
        ' appears as 12,5 under a comma-decimal culture.
        TmpStr = TmpStr & Item_Splitter & "Width" & Item_Value_Splitter & Me.Width
        TmpStr = TmpStr & Item_Splitter & "Height" & Item_Value_Splitter & Me.Height
        TmpStr = TmpStr & Item_Splitter & "Angle" & Item_Value_Splitter & Me.Angle

        TmpStr = TmpStr & Item_Splitter & "FillOpacity" & Item_Value_Splitter & Me.FillOpacity
        TmpStr = TmpStr & Item_Splitter & "AntiAlias" & Item_Value_Splitter & Me.AntiAlias
        TmpStr = TmpStr & Item_Splitter & "Density" & Item_Value_Splitter & Me.Density
        TmpStr = TmpStr & Item_Splitter & "Feather" & Item_Value_Splitter & Me.Feather
        TmpStr = TmpStr & Item_Splitter & "SharpFeather" & Item_Value_Splitter & Me.SharpFeather


        TmpStr = TmpStr & Item_Splitter & "ShapeLibrary" & Item_Value_Splitter & CInt(Me.ShapeLibrary)
        TmpStr = TmpStr & Item_Splitter & "ShapeID" & Item_Value_Splitter & Me.ShapeID
        TmpStr = TmpStr & Item_Splitter & "ShapeDrawStyle" & Item_Value_Splitter & CInt(Me.ShapeDrawStyle)
        TmpStr = TmpStr & Item_Splitter & "ShapeOutlineW" & Item_Value_Splitter & Me.ShapeOutlineW
        TmpStr = TmpStr & Item_Splitter & "ShapeOutlineOpc" & Item_Value_Splitter & Me.ShapeOutlineOpc

        TmpStr = TmpStr & Item_Splitter & "Xl1" & Item_Value_Splitter & Me.Xl1
        TmpStr = TmpStr & Item_Splitter & "Yl1" & Item_Value_Splitter & Me.Yl1
        TmpStr = TmpStr & Item_Splitter & "Xl2" & Item_Value_Splitter & Me.Xl2
        TmpStr = TmpStr & Item_Splitter & "Yl2" & Item_Value_Splitter & Me.Yl2

        TmpStr = TmpStr & Item_Splitter & "LineW" & Item_Value_Splitter & Me.LineW

        TmpStr = TmpStr & Item_Splitter & "LineSCap" & Item_Value_Splitter & CInt(Me.LineSCap)
        TmpStr = TmpStr & Item_Splitter & "LineECap" & Item_Value_Splitter & CInt(Me.LineECap)
        TmpStr = TmpStr & Item_Splitter & "LineJoinMode" & Item_Value_Splitter & CInt(Me.LineJoinMode)


        TmpStr = TmpStr & Item_Splitter & "LineDashStyle" & Item_Value_Splitter & CInt(Me.LineDashStyle)
        TmpStr = TmpStr & Item_Splitter & "LineDashCap" & Item_Value_Splitter & CInt(Me.LineDashCap)

        TmpStr = TmpStr & Item_Splitter & "LineJoinMode" & Item_Value_Splitter & CInt(Me.LineJoinMode)
        TmpStr = TmpStr & Item_Splitter & "ClosedCurve" & Item_Value_Splitter & Me.ClosedCurve
        TmpStr = TmpStr & Item_Splitter & "RtfText" & Item_Value_Splitter & Me.RtfText
        TmpStr = TmpStr & Item_Splitter & "NegativeText" & Item_Value_Splitter & Me.NegativeText

        TmpStr = TmpStr & Item_Splitter & "TextPath" & Item_Value_Splitter & Me.TextPath
        TmpStr = TmpStr & Item_Splitter & "AngleFollowPath" & Item_Value_Splitter & Me.AngleFollowPath
        TmpStr = TmpStr & Item_Splitter & "ReversePath" & Item_Value_Splitter & Me.ReversePath
        TmpStr = TmpStr & Item_Splitter & "BaseAngle" & Item_Value_Splitter & Me.BaseAngle
        TmpStr = TmpStr & Item_Splitter & "AngleIncrement" & Item_Value_Splitter & Me.AngleIncrement
        TmpStr = TmpStr & Item_Splitter & "StartPointPre" & Item_Value_Splitter & Me.StartPointPre
        TmpStr = TmpStr & Item_Splitter & "TextPathLengthPre" & Item_Value_Splitter & Me.TextPathLengthPre
        TmpStr = TmpStr & Item_Splitter & "AutoPathLength" & Item_Value_Splitter & Me.AutoPathLength
        TmpStr = TmpStr & Item_Splitter & "AutoPathLenCharsDensity" & Item_Value_Splitter & Me.AutoPathLenCharsDensity
        TmpStr = TmpStr & Item_Splitter & "AutoPathLenFixedSpace" & Item_Value_Splitter & Me.AutoPathLenFixedSpace
        TmpStr = TmpStr & Item_Splitter & "TextOverPath_Path" & Item_Value_Splitter & CInt(Me.TextOverPath_Path)
        TmpStr = TmpStr & Item_Splitter & "PathInsetPre" & Item_Value_Splitter & Me.PathInsetPre
        TmpStr = TmpStr & Item_Splitter & "PathTensPre" & Item_Value_Splitter & Me.PathTensPre

        TmpStr = TmpStr & Item_Splitter & "BlendMode" & Item_Value_Splitter & CInt(Me.BlendMode)
        TmpStr = TmpStr & Item_Splitter & "Visible" & Item_Value_Splitter & Me.Visible
        TmpStr = TmpStr & Item_Splitter & "EffectsSecurityBorder" & Item_Value_Splitter & Me.EffectsSecurityBorder

        If IncludeEffectsClass Then
            ' The effects object serializes itself and its whole string becomes this item's value;
            ' when effects are excluded, the item is still written with an empty value, so the
            ' item sequence does not change.
            TmpStr = TmpStr & Item_Splitter & "VObjEffectsData" & Item_Value_Splitter & Me.VObjEffects.GetVObjEffectsDataToString(False)
        Else
            TmpStr = TmpStr & Item_Splitter & "VObjEffectsData" & Item_Value_Splitter & ""
        End If

        ' VB's And evaluates both operands, so BuffersAvailable is read even when previews are not
        ' requested. The preview pair uses the JPEG encoder with fixed arguments 200, 200 and 85
        ' for both picture and mask, while the full buffers further down pass -1, -1. If either
        ' condition fails, both items carry empty values.
        If IncludePreviewSmallBitmapsBufferData And Me.BuffersAvailable Then
            TmpStr = TmpStr & Item_Splitter & "VectPreviewBitmapPicBuffer" & Item_Value_Splitter & Get_Bitmap_ImageJpegString(Me.PicBfr, 200, 200, 85)
            TmpStr = TmpStr & Item_Splitter & "VectPreviewBitmapMaskBuffer" & Item_Value_Splitter & Get_Bitmap_ImageJpegString(Me.MskBfr, 200, 200, 85)
        Else
            TmpStr = TmpStr & Item_Splitter & "VectPreviewBitmapPicBuffer" & Item_Value_Splitter & ""
            TmpStr = TmpStr & Item_Splitter & "VectPreviewBitmapMaskBuffer" & Item_Value_Splitter & ""
        End If

        TmpStr = TmpStr & Item_Splitter & "xCenter" & Item_Value_Splitter & Me.xCenter
        TmpStr = TmpStr & Item_Splitter & "yCenter" & Item_Value_Splitter & Me.yCenter

        TmpStr = TmpStr & Item_Splitter & "ObjectName" & Item_Value_Splitter & Me.ObjectName
        TmpStr = TmpStr & Item_Splitter & "ObjectDescription" & Item_Value_Splitter & Me.ObjectDescription
        TmpStr = TmpStr & Item_Splitter & "ObjectCommets" & Item_Value_Splitter & Me.ObjectCommets
        TmpStr = TmpStr & Item_Splitter & "ObjectCopyrights" & Item_Value_Splitter & Me.ObjectCopyrights
        TmpStr = TmpStr & Item_Splitter & "ObjectAuthor" & Item_Value_Splitter & Me.ObjectAuthor
        TmpStr = TmpStr & Item_Splitter & "ObjectNotes1" & Item_Value_Splitter & Me.ObjectNotes1
        TmpStr = TmpStr & Item_Splitter & "ObjectNotes2" & Item_Value_Splitter & Me.ObjectNotes2
        TmpStr = TmpStr & Item_Splitter & "ObjectNotes3" & Item_Value_Splitter & Me.ObjectNotes3
        TmpStr = TmpStr & Item_Splitter & "AutoStyleMode" & Item_Value_Splitter & Me.AutoStyleMode
        TmpStr = TmpStr & Item_Splitter & "AutoStyleButtonIndex" & Item_Value_Splitter & Me.AutoStyleButtonIndex
        TmpStr = TmpStr & Item_Splitter & "AutoStyleByMouseButton" & Item_Value_Splitter & Me.AutoStyleByMouseButton
        ' Colors are stored with ToArgb as signed 32-bit integers, so opaque colors come out
        ' negative; opaque white, for example, is -1.
        TmpStr = TmpStr & Item_Splitter & "AutoStyleLeftColor" & Item_Value_Splitter & Me.l_AutoStyleLeftColor.ToArgb
        TmpStr = TmpStr & Item_Splitter & "AutoStyleRightColor" & Item_Value_Splitter & Me.l_AutoStyleRightColor.ToArgb

        TmpStr = TmpStr & Item_Splitter & "ObjectKEY" & Item_Value_Splitter & Me.ObjectKEY
        TmpStr = TmpStr & Item_Splitter & "RelatedGroupClassID" & Item_Value_Splitter & Me.RelatedGroupClassID

        ' The shape path string passes through MdlPaths.ConvPath first, so the record holds the
        ' converted form, not the raw vShape value.
        TmpStr = TmpStr & Item_Splitter & "ShapeHQGdiPPathStr" & Item_Value_Splitter & MdlPaths.ConvPath(Me.vShape.ShapeHQGdiPPathStr)
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_ALT" & Item_Value_Splitter & Me.HTML_Attr_ALT
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_LinkToURL" & Item_Value_Splitter & Me.HTML_Attr_LinkToURL
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_ID" & Item_Value_Splitter & Me.HTML_Attr_ID
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OnMouseOver" & Item_Value_Splitter & Me.HTML_Attr_OnMouseOver
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OnClick" & Item_Value_Splitter & Me.HTML_Attr_OnClick
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OnMouseOut" & Item_Value_Splitter & Me.HTML_Attr_OnMouseOut
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OnMouseUp" & Item_Value_Splitter & Me.HTML_Attr_OnMouseUp
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OnMouseDown" & Item_Value_Splitter & Me.HTML_Attr_OnMouseDown
        TmpStr = TmpStr & Item_Splitter & "HTML_Action_OnMouseOver" & Item_Value_Splitter & CInt(Me.HTML_Action_OnMouseOver)
        TmpStr = TmpStr & Item_Splitter & "HTML_Action_OnMouseDown" & Item_Value_Splitter & CInt(Me.HTML_Action_OnMouseDown)
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_OtherObjAttrs" & Item_Value_Splitter & Me.HTML_Attr_OtherObjAttrs
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_Style" & Item_Value_Splitter & Me.HTML_Attr_Style
        TmpStr = TmpStr & Item_Splitter & "HTML_Attr_Class" & Item_Value_Splitter & Me.HTML_Attr_Class
        TmpStr = TmpStr & Item_Splitter & "PrevBGclr1" & Item_Value_Splitter & Me.PrevBGclr1.ToArgb
        TmpStr = TmpStr & Item_Splitter & "PrevBGclr2" & Item_Value_Splitter & Me.PrevBGclr2.ToArgb

        TmpStr = TmpStr & Item_Splitter & "CustomObjWHProp" & Item_Value_Splitter & Me.CustomObjWHProp
        TmpStr = TmpStr & Item_Splitter & "VobjInnerCollection_KeyID" & Item_Value_Splitter & Me.VobjInnerCollection_KeyID
        TmpStr = TmpStr & Item_Splitter & "ExtraMargins" & Item_Value_Splitter & Me.ExtraMargins
        ' BorderClipings and BackStyle serialize themselves into this item's value; BackStyle gets
        ' the JPEG flag plus fixed True, False, False arguments.
        TmpStr = TmpStr & Item_Splitter & "BorderClipings" & Item_Value_Splitter & Me.BorderClipings.GetClassDataToString

        TmpStr = TmpStr & Item_Splitter & "BackStyle" & Item_Value_Splitter & Me.BackStyle.GetClassDataToString(LocJpg, True, False, False)

        ' Curve data is written only for curve objects that actually hold a vCurve. For every
        ' other object, the three items end right after the value splitter, which gives the same
        ' empty value the other empty items use.
        If (Me.ObjectType = SelectionObjectType.type_VectorialCurve) And Not Me.vCurve Is Nothing Then
            TmpStr = TmpStr & Item_Splitter & "CurveTensValue" & Item_Value_Splitter & Me.CurveTensValue
            TmpStr = TmpStr & Item_Splitter & "CurveObjPointsString" & Item_Value_Splitter & Me.CurveObjPointsString
            TmpStr = TmpStr & Item_Splitter & "ActiveCurvePointIndex" & Item_Value_Splitter & Me.ActiveCurvePointIndex
        Else
            TmpStr = TmpStr & Item_Splitter & "CurveTensValue" & Item_Value_Splitter
            TmpStr = TmpStr & Item_Splitter & "CurveObjPointsString" & Item_Value_Splitter
            TmpStr = TmpStr & Item_Splitter & "ActiveCurvePointIndex" & Item_Value_Splitter
        End If

        TmpStr = TmpStr & Item_Splitter & "ObjectLock" & Item_Value_Splitter & CInt(Me.ObjectLock)

        TmpStr = TmpStr & Item_Splitter & "MaskLockMode" & Item_Value_Splitter & CInt(Me.MaskLockMode)

        TmpStr = TmpStr & Item_Splitter & "ObjectHaveAlphaMask" & Item_Value_Splitter & Me.ObjectHaveAlphaMask
        TmpStr = TmpStr & Item_Splitter & "ObjectAlphaMaskEnabled" & Item_Value_Splitter & Me.ObjectAlphaMaskEnabled
        TmpStr = TmpStr & Item_Splitter & "LinkVObjToStylePicker" & Item_Value_Splitter & Me.LinkVObjToStylePicker.ToString

        TmpStr = TmpStr & Item_Splitter & "RenderAlphaMaskTiming" & Item_Value_Splitter & CInt(Me.RenderAlphaMaskTiming)
        TmpStr = TmpStr & Item_Splitter & "RenderClipingsTiming" & Item_Value_Splitter & CInt(Me.RenderClipingsTiming)

        ' Thumbnails go through the PNG encoder with -1, -1 and True; a missing thumbnail yields
        ' an empty value rather than a skipped item.
        If Not Me.PreviewImageThumb Is Nothing Then
            TmpStr = TmpStr & Item_Splitter & "PreviewImageThumb" & Item_Value_Splitter & Get_Bitmap_ImagePNGString(Me.PreviewImageThumb, -1, -1, True)
        Else
            TmpStr = TmpStr & Item_Splitter & "PreviewImageThumb" & Item_Value_Splitter & ""
        End If
        If Not Me.PreviewAlphaMaskThumb Is Nothing Then
            TmpStr = TmpStr & Item_Splitter & "PreviewAlphaMaskThumb" & Item_Value_Splitter & Get_Bitmap_ImagePNGString(Me.PreviewAlphaMaskThumb, -1, -1, True)
        Else
            TmpStr = TmpStr & Item_Splitter & "PreviewAlphaMaskThumb" & Item_Value_Splitter & ""
        End If

        ' The fill and outline styles are serialized before the buffer section so their strings
        ' are ready for the combined append at the end. A missing outline style becomes an empty
        ' string. If FillStyle raises an error, the handler resumes past it and the unset
        ' TmpStrFill concatenates as empty.
        TmpStrFill = Me.FillStyle.GetClassDataToString(LocJpg, True, ForVectBitmap, False)
        If Me.ShapeOutlineStyle Is Nothing Then TmpStrOtln = "" Else TmpStrOtln = Me.ShapeOutlineStyle.GetClassDataToString(LocJpg, True, ForVectBitmap, False)

        ' Full buffers are written only when the caller asks for them and the object both has
        ' buffers and is flagged high-complexity. The format item is emitted only inside this
        ' branch, so records without buffers do not contain it.
        If IncludeBufferData Then
            If Me.BuffersAvailable And Me.HighComplexityVObject Then
                TmpStr = TmpStr & Item_Splitter & "VObjBitmapBuffersCompresstionFormat" & Item_Value_Splitter & CInt(VObjBitmapBuffersCompresstionFormat)
                ' PNG encodes the picture buffer with the caller's compression flag and JPEG
                ' passes 85. Any other format jumps to SkipCompresstion, which clears both strings
                ' even though the format item has already been written.
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        TmpStrPicBfr = Get_Bitmap_ImagePNGString(Me.PicBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        TmpStrPicBfr = Get_Bitmap_ImageJpegString(Me.PicBfr, -1, -1, 85)
                    Case Else
                        GoTo SkipCompresstion
                End Select

                ' The mask buffer is always encoded as PNG, whatever format was chosen for the
                ' picture buffer.
                TmpStrMskBfr = Get_Bitmap_ImagePNGString(Me.MskBfr, -1, -1, CompressSavedBufferedImages)
                GoTo BuffersDone
            End If
        End If
' Reached by falling through when any buffer condition fails, or by the jump for an unhandled
' format. Both buffer strings become empty, so the final append writes empty values; the
' successful path jumps over this to BuffersDone.
SkipCompresstion:
        TmpStrPicBfr = ""
        TmpStrMskBfr = ""
BuffersDone:

        ' Both mask styles always get False for the vector-bitmap argument, and a Nothing style
        ' becomes an empty value.
        If Me.VectBitmapMaskStyle Is Nothing Then TmpStrVMskStl = "" Else TmpStrVMskStl = Me.VectBitmapMaskStyle.GetClassDataToString(LocJpg, True, False, False)
        If Me.AlphaMaskStyle Is Nothing Then TmpStrAMskStl = "" Else TmpStrAMskStl = Me.AlphaMaskStyle.GetClassDataToString(LocJpg, True, False, False)
        ' These six items are appended in one statement after every image and style string is
        ' built, always in this order, so they close the record just before EOF.
        TmpStr = TmpStr & Item_Splitter & "FillStyle" & Item_Value_Splitter & TmpStrFill _
                        & Item_Splitter & "ShapeOutlineStyle" & Item_Value_Splitter & TmpStrOtln _
                        & Item_Splitter & "VectBitmapPicBuffer" & Item_Value_Splitter & TmpStrPicBfr _
                        & Item_Splitter & "VectBitmapMaskBuffer" & Item_Value_Splitter & TmpStrMskBfr _
                        & Item_Splitter & "VectBitmapMaskStyle" & Item_Value_Splitter & TmpStrVMskStl _
                        & Item_Splitter & "AlphaMaskStyle" & Item_Value_Splitter & TmpStrAMskStl
        ' A fixed EOF item closes every record, marking its end for whatever splits it.
        TmpStr = TmpStr & Item_Splitter & "EOF" & Item_Value_Splitter & "END OF FILE"

        ' Assigning to the function name sets the return value; Exit Function stops before err_,
        ' which is reached only through On Error.
        GetVObjDataToString = TmpStr
        Exit Function
err_:
        If Err.Number = 7 Then
        End If
        ' The handler takes no corrective action; Resume Next returns to the statement after the
        ' one that raised the error, so serialization carries on item by item.
        Resume Next

    End Function


End Class
