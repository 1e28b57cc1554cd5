Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Set on every successful parse, whether or not the group is applied. A caller can therefore
    ''' regroup pasted objects while the object itself stays out of the group. A missing or zero
    ''' RelatedGroupClassID leaves it "".
    ''' </summary>
    Private l_TransformedGroupID As String = ""

    ''' <summary>
    ''' The group the object belonged to when its data string was written, as the text of that
    ''' group's class ID; "" when it was in no group or was not read from a string. Pasted objects
    ''' that carry the same value are grouped again.
    ''' </summary>
    Public ReadOnly Property TransformedGroupID() As String
        Get
            Return l_TransformedGroupID
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the object from a string made by GetVObjDataToString, the way CloneTo rebuilds a
    ''' copy: the object of the stored type is created with its styles (bitmap data included), then
    ''' the common settings, the effects chain, the alpha mask and the buffers are set. The object
    ''' keeps its own ObjectKEY and VobjInnerCollection_KeyID unless SetObjectKEYsFromStringTOO is
    ''' set, and joins no group unless SetRelatedGroupClassIDFromStringTOO is set. Returns False,
    ''' changing nothing, when the string is not such a record; an item that fails is skipped.
    ''' </summary>
    Public Function SetVObjDataFromString(ByVal VObjStrData As String, Optional ByVal SetObjectKEYsFromStringTOO As Boolean = False, Optional ByVal SetRelatedGroupClassIDFromStringTOO As Boolean = False) As Boolean
        Dim Itms As Collection = Nothing
        Dim l_FillStyle As Cls2010Styles = Nothing
        Dim l_OutlineStyle As Cls2010Styles = Nothing
        Dim l_MaskStyle As Cls2010Styles = Nothing
        Dim l_ItemStr As String
        Dim l_PicBfr As Bitmap = Nothing
        Dim l_MskBfr As Bitmap = Nothing
        Dim l_GroupID As Long
        Dim l_ObjType As SelectionObjectType

        ' The result stays False until the last line. Once GetVObjDataItems accepts the header,
        ' the function returns True even if every single item fails to convert.
        SetVObjDataFromString = False
        ' Nothing comes back for a null string or for one that does not start with the record
        ' header, and then nothing on the object has been touched.
        Itms = GetVObjDataItems(VObjStrData)
        If Itms Is Nothing Then Exit Function

        ' Any item that fails, a missing one included, is skipped and the rest are still read.
        On Error Resume Next

        l_ItemStr = VObjItem(Itms, "FillStyle")
        ' A style item that is missing leaves its variable Nothing, and that Nothing is what the
        ' Create call below receives.
        If l_ItemStr <> "" Then l_FillStyle = New Cls2010Styles(True) : l_FillStyle.SetClassDataFromString(l_ItemStr, True)
        l_ItemStr = VObjItem(Itms, "ShapeOutlineStyle")
        If l_ItemStr <> "" Then l_OutlineStyle = New Cls2010Styles(True) : l_OutlineStyle.SetClassDataFromString(l_ItemStr, True)
        l_ItemStr = VObjItem(Itms, "VectBitmapMaskStyle")
        If l_ItemStr <> "" Then l_MaskStyle = New Cls2010Styles(True) : l_MaskStyle.SetClassDataFromString(l_ItemStr, True)

        ' Each Create call resets the object, so everything shared by the types is set after it.
        l_ObjType = SelectionObjectType.type_Nothing
        ' CInt("") throws for a missing or non-numeric type, and the error is skipped. The value
        ' stays type_Nothing, so no Case matches and no Create call resets the object. The common
        ' settings below then land on the object's current state.
        l_ObjType = CInt(VObjItem(Itms, "PPP_VObj_Type"))
        Select Case l_ObjType
            Case SelectionObjectType.type_Shape
                ' If any argument fails to convert (for example, a missing Width makes CDbl("")
                ' throw), Resume Next skips this whole statement. CreateVShape never runs, and the
                ' object keeps its old type and sub-object.
                CreateVShape(CDbl(VObjItem(Itms, "Width")), CDbl(VObjItem(Itms, "Height")), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")), CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "FillOpacity")),
                             CLng(VObjItem(Itms, "ShapeOutlineOpc")), CLng(VObjItem(Itms, "ShapeOutlineW")), CInt(VObjItem(Itms, "ShapeDrawStyle")), CInt(VObjItem(Itms, "ShapeLibrary")), VObjItem(Itms, "ShapeID"),
                             l_FillStyle, l_OutlineStyle, CDbl(VObjItem(Itms, "Angle")), CInt(VObjItem(Itms, "LineDashStyle")), CInt(VObjItem(Itms, "LineDashCap")))
                xCenter = CDbl(VObjItem(Itms, "xCenter")) : yCenter = CDbl(VObjItem(Itms, "yCenter"))
                l_ItemStr = VObjItem(Itms, "ShapeHQGdiPPathStr")
                ' The stored text goes through MdlPaths.DeConvPath before it reaches vShape. An
                ' empty item keeps whatever path the Create call produced.
                If l_ItemStr <> "" Then ShapeHQGdiPPathStr = MdlPaths.DeConvPath(l_ItemStr)
            Case SelectionObjectType.type_RegularText
                ' Text objects take only the fill style; any outline or mask style read above is
                ' ignored for this type.
                CreateVRftText(CDbl(VObjItem(Itms, "Width")), CDbl(VObjItem(Itms, "Height")), VObjItem(Itms, "RtfText"), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")), CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "FillOpacity")),
                               l_FillStyle, CDbl(VObjItem(Itms, "Angle")))
                NegativeText = CLng(VObjItem(Itms, "NegativeText"))
                xCenter = CDbl(VObjItem(Itms, "xCenter")) : yCenter = CDbl(VObjItem(Itms, "yCenter"))
            Case SelectionObjectType.type_TextOverPath
                CreatevTextOverPath(CDbl(VObjItem(Itms, "Width")), CDbl(VObjItem(Itms, "Height")), VObjItem(Itms, "TextPath"), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")), CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "FillOpacity")),
                                    l_FillStyle, CDbl(VObjItem(Itms, "Angle")))
                NegativeText = CLng(VObjItem(Itms, "NegativeText"))
                xCenter = CDbl(VObjItem(Itms, "xCenter")) : yCenter = CDbl(VObjItem(Itms, "yCenter"))
                ' The text-on-path layout settings are not Create arguments, so each is read on
                ' its own. A missing one keeps the value the Create call left.
                AngleFollowPath = CInt(VObjItem(Itms, "AngleFollowPath"))
                ReversePath = CInt(VObjItem(Itms, "ReversePath"))
                BaseAngle = CLng(VObjItem(Itms, "BaseAngle"))
                AngleIncrement = CLng(VObjItem(Itms, "AngleIncrement"))
                StartPointPre = CLng(VObjItem(Itms, "StartPointPre"))
                TextPathLengthPre = CLng(VObjItem(Itms, "TextPathLengthPre"))
                AutoPathLength = CLng(VObjItem(Itms, "AutoPathLength"))
                AutoPathLenCharsDensity = CSng(VObjItem(Itms, "AutoPathLenCharsDensity"))
                AutoPathLenFixedSpace = CSng(VObjItem(Itms, "AutoPathLenFixedSpace"))
                TextOverPath_Path = CInt(VObjItem(Itms, "TextOverPath_Path"))
                PathInsetPre = CSng(VObjItem(Itms, "PathInsetPre"))
                PathTensPre = CSng(VObjItem(Itms, "PathTensPre"))
            Case SelectionObjectType.type_Line
                ' The end points place a line; its centre follows from them.
                CreateVLine(CDbl(VObjItem(Itms, "Xl1")), CDbl(VObjItem(Itms, "Yl1")), CDbl(VObjItem(Itms, "Xl2")), CDbl(VObjItem(Itms, "Yl2")), CDbl(VObjItem(Itms, "LineW")), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")),
                            CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "SharpFeather")), CLng(VObjItem(Itms, "FillOpacity")), CInt(VObjItem(Itms, "LineSCap")), CInt(VObjItem(Itms, "LineECap")),
                            CInt(VObjItem(Itms, "LineDashStyle")), CInt(VObjItem(Itms, "LineDashCap")), l_FillStyle)
            Case SelectionObjectType.type_VectorialBitmap
                ' The pixels and the mask travel inside the fill and mask styles.
                CreateVecBitmap(l_FillStyle, l_MaskStyle, CLng(VObjItem(Itms, "Width")), CLng(VObjItem(Itms, "Height")), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "SharpFeather")))
                ' This Create overload takes no opacity, density or angle, so they are applied
                ' after it, and after the reset that it performs.
                FillOpacity = CLng(VObjItem(Itms, "FillOpacity"))
                Density = CLng(VObjItem(Itms, "Density"))
                Angle = CDbl(VObjItem(Itms, "Angle"))
                xCenter = CDbl(VObjItem(Itms, "xCenter")) : yCenter = CDbl(VObjItem(Itms, "yCenter"))
            Case SelectionObjectType.type_VectorialCurve
                ' The test is an exact match with CStr(True), which is "True". Any other value, a
                ' missing item included, builds an open curve.
                If VObjItem(Itms, "ClosedCurve") = CStr(True) Then
                    CreateVClosedCurve(VObjItem(Itms, "CurveObjPointsString"), CDbl(VObjItem(Itms, "Width")), CDbl(VObjItem(Itms, "Height")), CDbl(VObjItem(Itms, "LineW")), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")),
                                       CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "SharpFeather")), CLng(VObjItem(Itms, "FillOpacity")), CInt(VObjItem(Itms, "LineSCap")), CInt(VObjItem(Itms, "LineECap")),
                                       CInt(VObjItem(Itms, "LineDashStyle")), CInt(VObjItem(Itms, "LineDashCap")), l_FillStyle, l_OutlineStyle)
                Else
                    ' The open curve takes no outline style, so l_OutlineStyle is only used by
                    ' closed curves and shapes.
                    CreateVRegularCurve(VObjItem(Itms, "CurveObjPointsString"), CDbl(VObjItem(Itms, "Width")), CDbl(VObjItem(Itms, "Height")), CDbl(VObjItem(Itms, "LineW")), CInt(VObjItem(Itms, "AntiAlias")), CLng(VObjItem(Itms, "Density")),
                                        CLng(VObjItem(Itms, "Feather")), CLng(VObjItem(Itms, "SharpFeather")), CLng(VObjItem(Itms, "FillOpacity")), CInt(VObjItem(Itms, "LineSCap")), CInt(VObjItem(Itms, "LineECap")),
                                        CInt(VObjItem(Itms, "LineDashStyle")), CInt(VObjItem(Itms, "LineDashCap")), l_FillStyle)
                End If
                Angle = CDbl(VObjItem(Itms, "Angle"))
                xCenter = CDbl(VObjItem(Itms, "xCenter")) : yCenter = CDbl(VObjItem(Itms, "yCenter"))
                ' Tension and the active point index are read after the Create call, so they
                ' override whatever it set.
                CurveTensValue = CSng(VObjItem(Itms, "CurveTensValue"))
                ActiveCurvePointIndex = CLng(VObjItem(Itms, "ActiveCurvePointIndex"))
        End Select

        ' Shapes and text take no SharpFeather in their Create calls, so for them this line is the
        ' only place it is restored. It runs for all types.
        SharpFeather = CLng(VObjItem(Itms, "SharpFeather"))
        LineJoinMode = CInt(VObjItem(Itms, "LineJoinMode"))
        ' VObjItem returns "" for a missing item, so a missing text item clears the field rather
        ' than keeping its old value.
        ObjectName = VObjItem(Itms, "ObjectName")
        ObjectDescription = VObjItem(Itms, "ObjectDescription")
        ObjectCommets = VObjItem(Itms, "ObjectCommets")
        ObjectCopyrights = VObjItem(Itms, "ObjectCopyrights")
        ObjectAuthor = VObjItem(Itms, "ObjectAuthor")
        ObjectNotes1 = VObjItem(Itms, "ObjectNotes1")
        ObjectNotes2 = VObjItem(Itms, "ObjectNotes2")
        ObjectNotes3 = VObjItem(Itms, "ObjectNotes3")
        ' CBool("") throws, so a missing Boolean item leaves the current value; string items above
        ' behave differently.
        AutoStyleMode = CBool(VObjItem(Itms, "AutoStyleMode"))
        AutoStyleButtonIndex = CLng(VObjItem(Itms, "AutoStyleButtonIndex"))
        AutoStyleByMouseButton = CLng(VObjItem(Itms, "AutoStyleByMouseButton"))
        ' The stored integer is an ARGB value. It is written to the backing fields, so the
        ' left/right swap the getters apply by AutoStyleByMouseButton plays no part here.
        l_AutoStyleLeftColor = Color.FromArgb(CInt(VObjItem(Itms, "AutoStyleLeftColor")))
        l_AutoStyleRightColor = Color.FromArgb(CInt(VObjItem(Itms, "AutoStyleRightColor")))
        ' These attributes and the two HTML_Action values below feed ExportVObjToHTML. It writes
        ' them straight into the A and IMG tags and picks the mouse-down and mouse-over renders
        ' from the actions.
        HTML_Attr_ALT = VObjItem(Itms, "HTML_Attr_ALT")
        HTML_Attr_LinkToURL = VObjItem(Itms, "HTML_Attr_LinkToURL")
        HTML_Attr_ID = VObjItem(Itms, "HTML_Attr_ID")
        HTML_Attr_OnMouseOver = VObjItem(Itms, "HTML_Attr_OnMouseOver")
        HTML_Attr_OnClick = VObjItem(Itms, "HTML_Attr_OnClick")
        HTML_Attr_OnMouseOut = VObjItem(Itms, "HTML_Attr_OnMouseOut")
        HTML_Attr_OnMouseUp = VObjItem(Itms, "HTML_Attr_OnMouseUp")
        HTML_Attr_OnMouseDown = VObjItem(Itms, "HTML_Attr_OnMouseDown")
        HTML_Action_OnMouseOver = CInt(VObjItem(Itms, "HTML_Action_OnMouseOver"))
        HTML_Action_OnMouseDown = CInt(VObjItem(Itms, "HTML_Action_OnMouseDown"))
        HTML_Attr_OtherObjAttrs = VObjItem(Itms, "HTML_Attr_OtherObjAttrs")
        HTML_Attr_Style = VObjItem(Itms, "HTML_Attr_Style")
        HTML_Attr_Class = VObjItem(Itms, "HTML_Attr_Class")
        PrevBGclr1 = Color.FromArgb(CInt(VObjItem(Itms, "PrevBGclr1")))
        PrevBGclr2 = Color.FromArgb(CInt(VObjItem(Itms, "PrevBGclr2")))
        Visible = CBool(VObjItem(Itms, "Visible"))
        BlendMode = CInt(VObjItem(Itms, "BlendMode"))
        EffectsSecurityBorder = CLng(VObjItem(Itms, "EffectsSecurityBorder"))
        CustomObjWHProp = CDbl(VObjItem(Itms, "CustomObjWHProp"))
        ExtraMargins = CLng(VObjItem(Itms, "ExtraMargins"))
        ' Unlike the styles around it, this is called even when the item is missing, and then it
        ' is passed an empty string.
        BorderClipings.SetClassDataFromString(VObjItem(Itms, "BorderClipings"))
        l_ItemStr = VObjItem(Itms, "BackStyle")
        ' BackStyle is an existing object and is updated in place. An empty item leaves it as it
        ' was.
        If l_ItemStr <> "" Then BackStyle.SetClassDataFromString(l_ItemStr, True)
        ObjectLock = CInt(VObjItem(Itms, "ObjectLock"))
        MaskLockMode = CInt(VObjItem(Itms, "MaskLockMode"))
        ' As in CloneTo, the flags are set directly, without the side effects of their setters.
        LinkVObjToStylePicker = CBool(VObjItem(Itms, "LinkVObjToStylePicker"))
        RenderAlphaMaskTiming = CInt(VObjItem(Itms, "RenderAlphaMaskTiming"))
        RenderClipingsTiming = CInt(VObjItem(Itms, "RenderClipingsTiming"))
        l_ItemStr = VObjItem(Itms, "AlphaMaskStyle")
        If l_ItemStr <> "" Then
            ' The alpha mask style is created only when the record carries one and the object has
            ' none yet.
            If AlphaMaskStyle Is Nothing Then AlphaMaskStyle = New Cls2010Styles(True)
            AlphaMaskStyle.SetClassDataFromString(l_ItemStr, True)
        End If
        ' The backing fields are set directly, as with the flags above.
        l_ObjectHaveAlphaMask = CBool(VObjItem(Itms, "ObjectHaveAlphaMask"))
        l_ObjectAlphaMaskEnabled = CBool(VObjItem(Itms, "ObjectAlphaMaskEnabled"))
        l_ItemStr = VObjItem(Itms, "PreviewImageThumb")
        ' Empty thumbnail items leave the current preview images in place.
        If l_ItemStr <> "" Then SetImageFromString(PreviewImageThumb, l_ItemStr, -1, -1)
        l_ItemStr = VObjItem(Itms, "PreviewAlphaMaskThumb")
        If l_ItemStr <> "" Then SetImageFromString(PreviewAlphaMaskThumb, l_ItemStr, -1, -1)

        ' The stored chain replaces whatever the Create call took over from the styles. A record
        ' written without its effects keeps those.
        l_ItemStr = VObjItem(Itms, "VObjEffectsData")
        If l_ItemStr <> "" Then VObjEffects.SetVObjEffectsDataFromString(l_ItemStr)

        ' By default a rebuilt copy keeps its own keys. ExportVObjToHTML names its PNG files from
        ' ObjectKEY, so copies sharing a key would write the same files.
        If SetObjectKEYsFromStringTOO = True Then
            If VObjItem(Itms, "ObjectKEY") <> "" Then ObjectKEY = VObjItem(Itms, "ObjectKEY")
            ' Each key is replaced only when the record holds a non-empty value for it.
            If VObjItem(Itms, "VobjInnerCollection_KeyID") <> "" Then VobjInnerCollection_KeyID = VObjItem(Itms, "VobjInnerCollection_KeyID")
        End If
        ' Preset so that a missing or unparsable RelatedGroupClassID, whose CLng fails and is
        ' skipped, counts as no group.
        l_GroupID = 0
        l_GroupID = CLng(VObjItem(Itms, "RelatedGroupClassID"))
        ' For example, RelatedGroupClassID 42 gives TransformedGroupID "42", and 0 gives "".
        If l_GroupID <> 0 Then l_TransformedGroupID = CStr(l_GroupID) Else l_TransformedGroupID = ""
        ' Without the flag the object's current group ID is left unchanged, not cleared.
        If SetRelatedGroupClassIDFromStringTOO = True Then l_RelatedGroupClassID = l_GroupID

        ' Only a record with its format item carries rendered buffers.
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        If VObjItem(Itms, "VObjBitmapBuffersCompresstionFormat") <> "" Then
            ' Each buffer is decoded into a local bitmap first, so a failed decode does not
            ' disturb the current buffers.
            SetImageFromString(l_PicBfr, VObjItem(Itms, "VectBitmapPicBuffer"), -1, -1)
            SetImageFromString(l_MskBfr, VObjItem(Itms, "VectBitmapMaskBuffer"), -1, -1)
            ' Both decodes must succeed. If only one does, neither buffer is applied and the flag
            ' stays False.
            If l_PicBfr IsNot Nothing And l_MskBfr IsNot Nothing Then
                SetPicAndMskBuffersFromHDib(l_PicBfr, l_MskBfr)
                l_LastLoadedFile_Had_VObjBimapsBuffersInfo = True
            End If
        End If

        SetVObjDataFromString = True
    End Function

    ''' <summary>
    ''' Splits a record into its named items, or returns Nothing when it is not one. Records of
    ''' versions 1 to 1.16 used the long splitters; a repeated name keeps its first value.
    ''' </summary>
    Private Function GetVObjDataItems(ByVal VObjStrData As String) As Collection
        ' The index -1 splitters are the default. The record switches to the index-1 splitters
        ' only when it starts with that item splitter followed by the header name.
        Dim l_ItemSplitter As String = VectObjectItemSplitter(-1)
        Dim l_ValueSplitter As String = CStr(VectObjectItemNameValueSplitter(-1))
        ' The splitter lookups above do not depend on the input, so the null check can follow
        ' them.
        If VObjStrData Is Nothing Then Return Nothing
        If InStr(VObjStrData, VectObjectItemSplitter(1) & "PPP_ClsShapeVectorialObj_Data") = 1 Then
            l_ItemSplitter = VectObjectItemSplitter(1)
            l_ValueSplitter = CStr(VectObjectItemNameValueSplitter(1))
        End If
        ' The header must sit at position 1 (InStr is 1-based) and be followed by the value
        ' splitter. A record with one leading character gives 2 and is rejected.
        If InStr(VObjStrData, l_ItemSplitter & "PPP_ClsShapeVectorialObj_Data" & l_ValueSplitter) <> 1 Then Return Nothing

        Dim l_Items As New Collection
        Dim l_Pair() As String
        Dim l_Field As Cls2010VObjDataField
        ' The leading item splitter makes the first piece empty, and the check below skips it
        ' along with any empty piece from doubled splitters.
        For Each l_ItemStr As String In Split(VObjStrData, l_ItemSplitter)
            If l_ItemStr <> "" Then
                ' A limit of 2 splits only at the first value splitter, so a value may itself
                ' contain that splitter. For example, Name, a, b joined by it gives name "Name"
                ' and value "a" + splitter + "b".
                l_Pair = Split(l_ItemStr, l_ValueSplitter, 2)
                l_Field = New Cls2010VObjDataField
                l_Field.FieldName = l_Pair(0)
                ' An item with no value splitter is kept with an empty value, which VObjItem
                ' cannot tell apart from a missing item.
                If UBound(l_Pair) > 0 Then l_Field.FieldValue = l_Pair(1) Else l_Field.FieldValue = ""
                Try
                    ' Collection keys are case-insensitive, so "Width" and "WIDTH" collide. The
                    ' second Add throws, and the Catch drops it.
                    l_Items.Add(l_Field, l_Field.FieldName)
                Catch ex As Exception
                End Try
            End If
        Next
        Return l_Items
    End Function

    ''' <summary>
    ''' The value of one item, or "" when the record lacks it.
    ''' </summary>
    Private Function VObjItem(ByVal Itms As Collection, ByVal ItemName As String) As String
        Try
            ' The lookup is by key, case-insensitive as in GetVObjDataItems. A missing key makes
            ' Item throw.
            Return CType(Itms.Item(ItemName), Cls2010VObjDataField).FieldValue
        Catch ex As Exception
            ' Any failure, a missing key included, yields "", which the callers treat as an absent
            ' item.
            Return ""
        End Try
    End Function

End Class
