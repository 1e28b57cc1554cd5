' Builds one text record of a vectorial object's state by appending name/value items in a fixed
' order. The record starts with a format-marker item and ends with an EOF item. Nested style
' objects and the effects object supply their own serialized strings as values. Bitmap buffers are
' written as image strings or left empty, depending on the caller's flags and chosen format. An
' attached caption object is serialized recursively with the same options and stored reversed, and
' a resume-next handler keeps appending after any failing item.
Imports TelviNix.MdlDeclare1

Partial Public Class Cls2010VectorialObject_Old1

#Region "Serialize/Deserialize Object"

    ''' <summary>
    ''' IncludePreviewSmallBitmapsBufferData and IncludeBufferData gate the two image sections
    ''' independently. CompressSavedBufferedImages is only passed to the PNG encoder. The format
    ''' argument selects the picture-buffer encoding and also drives the flag given to the nested
    ''' style serializers.
    ''' </summary>
    Public Function GetVObjDataToString(Optional IncludeBufferData As Boolean = False, Optional IncludePreviewSmallBitmapsBufferData As Boolean = True, Optional CompressSavedBufferedImages As Boolean = True, Optional VObjBitmapBuffersCompresstionFormat As MdlDeclare1.PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As String
        ' Any runtime error jumps to PPP_Err1, whose Resume Next continues at the statement after
        ' the failing one. The failed statement's append never completes, so that item is left out
        ' of the record while all later items are still written.
        On Error GoTo PPP_Err1
        Dim OutJpeg As Boolean = False
        ' OutJpeg is True only for the JPEG format; PNG and every other format value leave it
        ' False.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then OutJpeg = True
        ' Each item is the item splitter, the name, the name/value splitter, then the value, so
        ' the record begins with a splitter rather than a name. For example, a Width of 120 adds
        ' splitter & "Width" & name/value splitter & "120".
        Dim strvTemp3 As String
        '
        strvTemp3 = VectObjectItemSplitter(-1) & "PPP_ClsShapeVectorialObj_Data" & VectObjectItemNameValueSplitter(-1) & "V1.21"
        '
        strvTemp3 &= VectObjectItemSplitter(-1) & "PPP_VObj_Type" & VectObjectItemNameValueSplitter(-1) & Me.ObjectType
        strvTemp3 &= VectObjectItemSplitter(-1) & "Width" & VectObjectItemNameValueSplitter(-1) & Me.Width
        strvTemp3 &= VectObjectItemSplitter(-1) & "Height" & VectObjectItemNameValueSplitter(-1) & Me.Height
        strvTemp3 &= VectObjectItemSplitter(-1) & "Angle" & VectObjectItemNameValueSplitter(-1) & Me.Angle
        strvTemp3 &= VectObjectItemSplitter(-1) & "FillOpacity" & VectObjectItemNameValueSplitter(-1) & Me.FillOpacity
        strvTemp3 &= VectObjectItemSplitter(-1) & "AntiAlias" & VectObjectItemNameValueSplitter(-1) & Me.AntiAlias

        strvTemp3 &= VectObjectItemSplitter(-1) & "Density" & VectObjectItemNameValueSplitter(-1) & Me.Density
        strvTemp3 &= VectObjectItemSplitter(-1) & "Feather" & VectObjectItemNameValueSplitter(-1) & Me.Feather
        strvTemp3 &= VectObjectItemSplitter(-1) & "SharpFeather" & VectObjectItemNameValueSplitter(-1) & Me.SharpFeather
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeLibrary" & VectObjectItemNameValueSplitter(-1) & Me.ShapeLibrary
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeID" & VectObjectItemNameValueSplitter(-1) & Me.ShapeID
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeDrawStyle" & VectObjectItemNameValueSplitter(-1) & Me.ShapeDrawStyle
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeOutlineW" & VectObjectItemNameValueSplitter(-1) & Me.ShapeOutlineW
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeOutlineOpc" & VectObjectItemNameValueSplitter(-1) & Me.ShapeOutlineOpc
        strvTemp3 &= VectObjectItemSplitter(-1) & "Xl1" & VectObjectItemNameValueSplitter(-1) & Me.Xl1
        strvTemp3 &= VectObjectItemSplitter(-1) & "Yl1" & VectObjectItemNameValueSplitter(-1) & Me.Yl1
        strvTemp3 &= VectObjectItemSplitter(-1) & "Xl2" & VectObjectItemNameValueSplitter(-1) & Me.Xl2
        strvTemp3 &= VectObjectItemSplitter(-1) & "Yl2" & VectObjectItemNameValueSplitter(-1) & Me.Yl2

        strvTemp3 &= VectObjectItemSplitter(-1) & "LineW" & VectObjectItemNameValueSplitter(-1) & Me.LineW
        strvTemp3 &= VectObjectItemSplitter(-1) & "LineSCap" & VectObjectItemNameValueSplitter(-1) & Me.LineSCap
        strvTemp3 &= VectObjectItemSplitter(-1) & "LineECap" & VectObjectItemNameValueSplitter(-1) & Me.LineECap
        strvTemp3 &= VectObjectItemSplitter(-1) & "LineDashStyle" & VectObjectItemNameValueSplitter(-1) & Me.LineDashStyle
        strvTemp3 &= VectObjectItemSplitter(-1) & "LineDashCap" & VectObjectItemNameValueSplitter(-1) & Me.LineDashCap
        ' Values are appended as they stand with no escaping. A reader that splits on the
        ' separators therefore depends on them not occurring inside free-text values such as this
        ' RTF text.
        strvTemp3 &= VectObjectItemSplitter(-1) & "RtfText" & VectObjectItemNameValueSplitter(-1) & Me.RtfText
        strvTemp3 &= VectObjectItemSplitter(-1) & "NegativeText" & VectObjectItemNameValueSplitter(-1) & Me.NegativeText

        strvTemp3 &= VectObjectItemSplitter(-1) & "TextPath" & VectObjectItemNameValueSplitter(-1) & Me.TextPath
        strvTemp3 &= VectObjectItemSplitter(-1) & "AngleFollowPath" & VectObjectItemNameValueSplitter(-1) & Me.AngleFollowPath
        strvTemp3 &= VectObjectItemSplitter(-1) & "ReversePath" & VectObjectItemNameValueSplitter(-1) & Me.ReversePath
        strvTemp3 &= VectObjectItemSplitter(-1) & "BaseAngle" & VectObjectItemNameValueSplitter(-1) & Me.BaseAngle
        strvTemp3 &= VectObjectItemSplitter(-1) & "AngleIncrement" & VectObjectItemNameValueSplitter(-1) & Me.AngleIncrement
        strvTemp3 &= VectObjectItemSplitter(-1) & "StartPointPre" & VectObjectItemNameValueSplitter(-1) & Me.StartPointPre
        strvTemp3 &= VectObjectItemSplitter(-1) & "TextPathLengthPre" & VectObjectItemNameValueSplitter(-1) & Me.TextPathLengthPre
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoPathLength" & VectObjectItemNameValueSplitter(-1) & Me.AutoPathLength
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoPathLenCharsDensity" & VectObjectItemNameValueSplitter(-1) & Me.AutoPathLenCharsDensity
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoPathLenFixedSpace" & VectObjectItemNameValueSplitter(-1) & Me.AutoPathLenFixedSpace

        strvTemp3 &= VectObjectItemSplitter(-1) & "TextOverPath_Path" & VectObjectItemNameValueSplitter(-1) & Me.TextOverPath_Path

        ' FillStyle has no Nothing check, unlike the two styles below. If it is Nothing, the call
        ' raises an error, the handler skips this statement, and the record has no FillStyle item
        ' at all.
        strvTemp3 &= VectObjectItemSplitter(-1) & "FillStyle" & VectObjectItemNameValueSplitter(-1) & Me.FillStyle.GetClassDataToString(OutJpeg, True, False, False)
        ' A missing outline style still writes the key with an empty value, so the item count and
        ' order stay the same whether or not the style exists.
        If Me.ShapeOutlineStyle Is Nothing Then
            strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeOutlineStyle" & VectObjectItemNameValueSplitter(-1) & ""
        Else
            strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeOutlineStyle" & VectObjectItemNameValueSplitter(-1) & Me.ShapeOutlineStyle.GetClassDataToString(OutJpeg, True, False, False)
        End If

        strvTemp3 &= VectObjectItemSplitter(-1) & "BlendMode" & VectObjectItemNameValueSplitter(-1) & Me.BlendMode
        ' CStr turns the Boolean into "True" or "False".
        strvTemp3 &= VectObjectItemSplitter(-1) & "Visible" & VectObjectItemNameValueSplitter(-1) & CStr(Me.Visible)
        strvTemp3 &= VectObjectItemSplitter(-1) & "EffectsSecurityBorder" & VectObjectItemNameValueSplitter(-1) & Me.EffectsSecurityBorder

        ' Uses the same empty-value rule as ShapeOutlineStyle, so the key is always present.
        If Me.VectBitmapMaskStyle Is Nothing Then
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapMaskStyle" & VectObjectItemNameValueSplitter(-1) & ""
        Else
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapMaskStyle" & VectObjectItemNameValueSplitter(-1) & Me.VectBitmapMaskStyle.GetClassDataToString(OutJpeg, True, False, False)
        End If

        ' The effects object writes its own nested string, called with False. VObjEffects is not
        ' checked for Nothing.
        strvTemp3 &= VectObjectItemSplitter(-1) & "VObjEffectsData" & VectObjectItemNameValueSplitter(-1) & Me.VObjEffects.GetVObjEffectsDataToString(False)

        ' Previews are written only when the caller asks for them and BuffersAvailable is set.
        ' Both images are passed the fixed arguments 200, 200 and 85, unlike the -1, -1 used for
        ' the full buffers below. In every other case both preview keys are written with empty
        ' values.
        If IncludePreviewSmallBitmapsBufferData And BuffersAvailable Then
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectPreviewBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & Get_Bitmap_ImageJpegString(PicBfr, 200, 200, 85)
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectPreviewBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & Get_Bitmap_ImageJpegString(MskBfr, 200, 200, 85)
        Else
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectPreviewBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
            strvTemp3 &= VectObjectItemSplitter(-1) & "VectPreviewBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        ' Full buffers need three conditions: the IncludeBufferData flag, BuffersAvailable, and
        ' HighComplexityVObject(). If any of them fails, control falls through to
        ' PPP_NoBufferSaving.
        If IncludeBufferData Then
            If (BuffersAvailable) And (HighComplexityVObject()) Then
                ' The format item is written before the Select Case. On the Case Else path it
                ' therefore stays in the record even though both buffer values end up empty.
                strvTemp3 &= VectObjectItemSplitter(-1) & "VObjBitmapBuffersCompresstionFormat" & VectObjectItemNameValueSplitter(-1) & VObjBitmapBuffersCompresstionFormat
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & Get_Bitmap_ImagePNGString(PicBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & Get_Bitmap_ImageJpegString(PicBfr, -1, -1, 85)
                    Case Else
                        ' An unrecognised format is handled like the no-buffer case. For example,
                        ' a format that is neither PNG nor JPEG yields the format item followed by
                        ' empty VectBitmapPicBuffer and VectBitmapMaskBuffer items.
                        GoTo PPP_NoBufferSaving
                End Select
                ' The mask buffer is always encoded as PNG, whatever format was chosen for the
                ' picture buffer.
                strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & Get_Bitmap_ImagePNGString(MskBfr, -1, -1, CompressSavedBufferedImages)
                ' Jumping past PPP_NoBufferSaving keeps the two buffer keys from being written a
                ' second time with empty values.
                GoTo PPP_BufferSaved
            End If
        End If

' Reached by fall-through when buffers are not saved, or by the GoTo above. Either way, exactly
' one VectBitmapPicBuffer and one VectBitmapMaskBuffer item exist in every path.
PPP_NoBufferSaving:
        strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
        strvTemp3 &= VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""

' Every path joins here, and the remaining items are written unconditionally in a fixed order.
PPP_BufferSaved:
        strvTemp3 &= VectObjectItemSplitter(-1) & "xCenter" & VectObjectItemNameValueSplitter(-1) & Me.xCenter
        strvTemp3 &= VectObjectItemSplitter(-1) & "yCenter" & VectObjectItemNameValueSplitter(-1) & Me.yCenter
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectName" & VectObjectItemNameValueSplitter(-1) & Me.ObjectName
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectDescription" & VectObjectItemNameValueSplitter(-1) & Me.ObjectDescription
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectCommets" & VectObjectItemNameValueSplitter(-1) & Me.ObjectCommets
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectCopyrights" & VectObjectItemNameValueSplitter(-1) & Me.ObjectCopyrights
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectAuthor" & VectObjectItemNameValueSplitter(-1) & Me.ObjectAuthor
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectNotes1" & VectObjectItemNameValueSplitter(-1) & Me.ObjectNotes1
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectNotes2" & VectObjectItemNameValueSplitter(-1) & Me.ObjectNotes2
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectNotes3" & VectObjectItemNameValueSplitter(-1) & Me.ObjectNotes3

        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoStyleMode" & VectObjectItemNameValueSplitter(-1) & Me.AutoStyleMode
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoStyleButtonIndex" & VectObjectItemNameValueSplitter(-1) & Me.AutoStyleButtonIndex
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoStyleByMouseButton" & VectObjectItemNameValueSplitter(-1) & Me.AutoStyleByMouseButton
        ' Colours are stored as signed ARGB integers. For example, opaque red (A=255, R=255, G=0,
        ' B=0) is written as -65536.
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoStyleLeftColor" & VectObjectItemNameValueSplitter(-1) & Me.l_AutoStyleLeftColor.ToArgb
        strvTemp3 &= VectObjectItemSplitter(-1) & "AutoStyleRightColor" & VectObjectItemNameValueSplitter(-1) & Me.l_AutoStyleRightColor.ToArgb
        strvTemp3 &= VectObjectItemSplitter(-1) & "ObjectKEY" & VectObjectItemNameValueSplitter(-1) & Me.ObjectKEY

        ' The path string is read from the vShape member and run through ConvPath before being
        ' stored.
        strvTemp3 &= VectObjectItemSplitter(-1) & "ShapeHQGdiPPathStr" & VectObjectItemNameValueSplitter(-1) & ConvPath(Me.vShape.ShapeHQGdiPPathStr)

        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_ALT" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_ALT
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_LinkToURL" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_LinkToURL
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_ID" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_ID
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseOver" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OnMouseOver
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OnClick" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OnClick
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseOut" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OnMouseOut
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseUp" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OnMouseUp
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseDown" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OnMouseDown
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Action_OnMouseOver" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Action_OnMouseOver
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Action_OnMouseDown" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Action_OnMouseDown
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_OtherObjAttrs" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_OtherObjAttrs
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_Style" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_Style
        strvTemp3 &= VectObjectItemSplitter(-1) & "HTML_Attr_Class" & VectObjectItemNameValueSplitter(-1) & Me.HTML_Attr_Class
        ' The two preview background colours use the same ToArgb integer form as the auto-style
        ' colours.
        strvTemp3 &= VectObjectItemSplitter(-1) & "PrevBGclr1" & VectObjectItemNameValueSplitter(-1) & Me.PrevBGclr1.ToArgb
        strvTemp3 &= VectObjectItemSplitter(-1) & "PrevBGclr2" & VectObjectItemNameValueSplitter(-1) & Me.PrevBGclr2.ToArgb

        strvTemp3 &= VectObjectItemSplitter(-1) & "CustomObjWHProp" & VectObjectItemNameValueSplitter(-1) & Me.CustomObjWHProp

        ' With no caption object attached, the key is still written with an empty value.
        If Me.CaptionAttachedVObj IsNot Nothing Then
            ' The caption's record is built with this call's buffer, preview, compression and
            ' format options. It is stored reversed, so a reader must apply StrReverse again
            ' before splitting it into items.
            strvTemp3 &= VectObjectItemSplitter(-1) & "CaptionAttachedVObj" & VectObjectItemNameValueSplitter(-1) & StrReverse(Me.CaptionAttachedVObj.GetVObjDataToString(IncludeBufferData, IncludePreviewSmallBitmapsBufferData, CompressSavedBufferedImages, VObjBitmapBuffersCompresstionFormat, True))
        Else
            strvTemp3 &= VectObjectItemSplitter(-1) & "CaptionAttachedVObj" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        ' The terminating item has the fixed name "EOF" and value "END OF FILE", marking the end
        ' of the record for a reader.
        strvTemp3 &= VectObjectItemSplitter(-1) & "EOF" & VectObjectItemNameValueSplitter(-1) & "END OF FILE"

        ' Returning here stops the normal path from running into the error-handler label below.
        Return strvTemp3

PPP_Err1:
        ' Resumes at the statement after the one that failed, so serialization continues with the
        ' next item.
        Resume Next
    End Function


#End Region

End Class
