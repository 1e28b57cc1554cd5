Option Strict Off
Option Explicit On
Partial Public Class Cls2010VObjEffects
    Implements IDisposable

#Region "Effects data string"

    ''' <summary>
    ''' Values that hold one of the effects splitters (a nested style whose own effects record is
    ''' inside it) have them swapped for these while they sit in the record.
    ''' </summary>
    Private Const TempVObjEffectsItemSplitter As String = "<TOEI>"
    ''' <summary>
    ''' Each token must differ from both real splitters and from the other token. ReadEffectsItem
    ''' turns every occurrence back into a splitter, so any value that already holds "&lt;TOEI&gt;"
    ''' or "&lt;Ts~e&gt;" as plain text is read back with a real splitter in its place.
    ''' </summary>
    Private Const TempVObjEffectsValueSplitter As String = "<Ts~e>"

    ''' <summary>
    ''' Writes the effects chain as a keyed record that SetVObjEffectsDataFromString reads back: the
    ''' same groups of fields that CloneTo copies, each effect's style holder and contour curves as a
    ''' nested record, the corner points and the render order. With SaveDisabledEffectsToo False
    ''' only the enabled effects are written, and a reader gets the defaults for the others.
    ''' </summary>
    Public Function GetVObjEffectsDataToString(ByVal SaveDisabledEffectsToo As Boolean) As String
        ' The splitters are fetched here for the header only. EffectsItem and ReadEffectsItem
        ' fetch them again for every item, so each call with -1 must return the same string for
        ' the header and the items to agree.
        Dim IS_ As String = CStr(VObjEffectsItemSplitter(-1))
        Dim VS_ As String = CStr(VObjEffectsItemNameValueSplitter(-1))
        ' S begins as the header built from the record name, the number 1 and both splitters.
        ' Every group below is appended after it in a fixed order, and the reader finds items by
        ' key, so that order does not matter to SetVObjEffectsDataFromString.
        Dim S As String = CreatePPPInfoStrHeader("VObjEffectsStringData", 1, IS_, VS_)

        ' When this test fails, not even Shadow_Enabled is written. For example, with
        ' SaveDisabledEffectsToo False and Shadow_Enabled False, the record holds no Shadow_ keys.
        ' The reader then gets "" for Shadow_Enabled, skips the whole group and keeps the values
        ' left by ResetAllEffects.
        If SaveDisabledEffectsToo = True Or Shadow_Enabled = True Then
            S &= EffectsItem("Shadow_Enabled", Shadow_Enabled) &
                 EffectsItem("Shadow_StyleHolder", EffectsStyleString(Shadow_StyleHolder)) &
                 EffectsItem("Shadow_Color", Shadow_Color.ToArgb) &
                 EffectsItem("Shadow_OffsetX", Shadow_OffsetX) &
                 EffectsItem("Shadow_OffsetY", Shadow_OffsetY) &
                 EffectsItem("Shadow_Level", Shadow_Level) &
                 EffectsItem("Shadow_Blur", Shadow_Blur) &
                 EffectsItem("Shadow_Opacity", Shadow_Opacity) &
                 EffectsItem("Shadow_HighQuality", Shadow_HighQuality) &
                 EffectsItem("Shadow_BlendMode", CInt(Shadow_BlendMode)) &
                 EffectsItem("Shadow_Density", Shadow_Density) &
                 EffectsItem("Shadow_ContourCurvesSet", Shadow_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("Shadow_ContourCurvesSet_Enabled", Shadow_ContourCurvesSet_Enabled)
        End If
        ' Fields passed through CInt here are written as whole numbers and read back with CInt.
        ' Option Strict Off lets the reader assign that Integer straight back to the field, so
        ' writer and reader conversions must be changed together.
        If SaveDisabledEffectsToo = True Or InnerShadow_Enabled = True Then
            S &= EffectsItem("InnerShadow_Enabled", InnerShadow_Enabled) &
                 EffectsItem("InnerShadow_StyleHolder", EffectsStyleString(InnerShadow_StyleHolder)) &
                 EffectsItem("InnerShadow_Color", InnerShadow_Color.ToArgb) &
                 EffectsItem("InnerShadow_Level", InnerShadow_Level) &
                 EffectsItem("InnerShadow_Opacity", InnerShadow_Opacity) &
                 EffectsItem("InnerShadow_Blur", InnerShadow_Blur) &
                 EffectsItem("InnerShadow_Intensity", InnerShadow_Intensity) &
                 EffectsItem("InnerShadow_Direction", CInt(InnerShadow_Direction)) &
                 EffectsItem("InnerShadow_HighQuality", InnerShadow_HighQuality) &
                 EffectsItem("InnerShadow_BlendMode", CInt(InnerShadow_BlendMode)) &
                 EffectsItem("InnerShadow_Density", InnerShadow_Density) &
                 EffectsItem("InnerShadow_ContourCurvesSet", InnerShadow_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("InnerShadow_ContourCurvesSet_Enabled", InnerShadow_ContourCurvesSet_Enabled)
        End If
        ' The key strings are the only link to the reader. If a key is renamed on one side only,
        ' ReadEffectsItem returns "" for it and the conversion on read raises an error. Resume
        ' Next then skips that assignment, so the field silently keeps its reset value.
        If SaveDisabledEffectsToo = True Or Glow_Enabled = True Then
            S &= EffectsItem("Glow_Enabled", Glow_Enabled) &
                 EffectsItem("Glow_StyleHolder", EffectsStyleString(Glow_StyleHolder)) &
                 EffectsItem("Glow_Color", Glow_Color.ToArgb) &
                 EffectsItem("Glow_Level", Glow_Level) &
                 EffectsItem("Glow_Opacity", Glow_Opacity) &
                 EffectsItem("Glow_Blur", Glow_Blur) &
                 EffectsItem("Glow_Intensity", Glow_Intensity) &
                 EffectsItem("Glow_Direction", CInt(Glow_Direction)) &
                 EffectsItem("Glow_DirectionRadiusSize", Glow_DirectionRadiusSize) &
                 EffectsItem("Glow_InvertGlow", Glow_InvertGlow) &
                 EffectsItem("Glow_InvertGlowTH", Glow_InvertGlowTH) &
                 EffectsItem("Glow_HighQuality", CInt(Glow_HighQuality)) &
                 EffectsItem("Glow_EdgeFilterMode", CInt(Glow_EdgeFilterMode)) &
                 EffectsItem("Glow_BlendMode", CInt(Glow_BlendMode)) &
                 EffectsItem("Glow_Density", Glow_Density) &
                 EffectsItem("Glow_CountorTens", Glow_CountorTens) &
                 EffectsItem("Glow_ContourCurvesSet", Glow_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("Glow_ContourCurvesSet_Enabled", Glow_ContourCurvesSet_Enabled)
        End If
        ' This group matches the outer glow but adds InnerLightLevel and has no InvertGlowTH. Here
        ' HighQuality goes through CInt on both write and read, unlike the shadow groups, which
        ' write it as is and read it with CBool.
        If SaveDisabledEffectsToo = True Or InnerGlow_Enabled = True Then
            S &= EffectsItem("InnerGlow_Enabled", InnerGlow_Enabled) &
                 EffectsItem("InnerGlow_StyleHolder", EffectsStyleString(InnerGlow_StyleHolder)) &
                 EffectsItem("InnerGlow_Color", InnerGlow_Color.ToArgb) &
                 EffectsItem("InnerGlow_Level", InnerGlow_Level) &
                 EffectsItem("InnerGlow_InnerLightLevel", InnerGlow_InnerLightLevel) &
                 EffectsItem("InnerGlow_Opacity", InnerGlow_Opacity) &
                 EffectsItem("InnerGlow_Blur", InnerGlow_Blur) &
                 EffectsItem("InnerGlow_Intensity", InnerGlow_Intensity) &
                 EffectsItem("InnerGlow_Direction", CInt(InnerGlow_Direction)) &
                 EffectsItem("InnerGlow_DirectionRadiusSize", InnerGlow_DirectionRadiusSize) &
                 EffectsItem("InnerGlow_InvertGlow", InnerGlow_InvertGlow) &
                 EffectsItem("InnerGlow_HighQuality", CInt(InnerGlow_HighQuality)) &
                 EffectsItem("InnerGlow_EdgeFilterMode", CInt(InnerGlow_EdgeFilterMode)) &
                 EffectsItem("InnerGlow_BlendMode", CInt(InnerGlow_BlendMode)) &
                 EffectsItem("InnerGlow_Density", InnerGlow_Density) &
                 EffectsItem("InnerGlow_CountorTens", InnerGlow_CountorTens) &
                 EffectsItem("InnerGlow_ContourCurvesSet", InnerGlow_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("InnerGlow_ContourCurvesSet_Enabled", InnerGlow_ContourCurvesSet_Enabled)
        End If
        ' Outline writes Antialias in place of HighQuality and has no blur or intensity. Its
        ' reader block lists the same twelve keys.
        If SaveDisabledEffectsToo = True Or Outline_Enabled = True Then
            S &= EffectsItem("Outline_Enabled", Outline_Enabled) &
                 EffectsItem("Outline_StyleHolder", EffectsStyleString(Outline_StyleHolder)) &
                 EffectsItem("Outline_Color", Outline_Color.ToArgb) &
                 EffectsItem("Outline_Level", Outline_Level) &
                 EffectsItem("Outline_Opacity", Outline_Opacity) &
                 EffectsItem("Outline_Antialias", CInt(Outline_Antialias)) &
                 EffectsItem("Outline_EdgeFilterMode", CInt(Outline_EdgeFilterMode)) &
                 EffectsItem("Outline_BlendMode", CInt(Outline_BlendMode)) &
                 EffectsItem("Outline_Density", Outline_Density) &
                 EffectsItem("Outline_CountorTens", Outline_CountorTens) &
                 EffectsItem("Outline_ContourCurvesSet", Outline_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("Outline_ContourCurvesSet_Enabled", Outline_ContourCurvesSet_Enabled)
        End If
        ' Inline has the same fields as Outline, with HighQuality in place of Antialias, and both
        ' sides convert it with CInt.
        If SaveDisabledEffectsToo = True Or Inline_Enabled = True Then
            S &= EffectsItem("Inline_Enabled", Inline_Enabled) &
                 EffectsItem("Inline_StyleHolder", EffectsStyleString(Inline_StyleHolder)) &
                 EffectsItem("Inline_Color", Inline_Color.ToArgb) &
                 EffectsItem("Inline_Level", Inline_Level) &
                 EffectsItem("Inline_Opacity", Inline_Opacity) &
                 EffectsItem("Inline_HighQuality", CInt(Inline_HighQuality)) &
                 EffectsItem("Inline_EdgeFilterMode", CInt(Inline_EdgeFilterMode)) &
                 EffectsItem("Inline_BlendMode", CInt(Inline_BlendMode)) &
                 EffectsItem("Inline_Density", Inline_Density) &
                 EffectsItem("Inline_CountorTens", Inline_CountorTens) &
                 EffectsItem("Inline_ContourCurvesSet", Inline_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("Inline_ContourCurvesSet_Enabled", Inline_ContourCurvesSet_Enabled)
        End If
        ' The bevel group has no StyleHolder or contour curves. Its two colors travel as ARGB
        ' integers, and its two styles are nested records at the end of the group. The mixed-case
        ' key d3d_BevelHighQuality is spelled the same way in the reader.
        If SaveDisabledEffectsToo = True Or d3D_Enabled = True Then
            S &= EffectsItem("d3D_Enabled", d3D_Enabled) &
                 EffectsItem("d3D_Level", d3D_Level) &
                 EffectsItem("d3D_Light", d3D_Light) &
                 EffectsItem("d3D_Angle", d3D_Angle) &
                 EffectsItem("d3D_Quality", d3D_Quality) &
                 EffectsItem("d3D_Antialias", d3D_Antialias) &
                 EffectsItem("d3D_BevelType", CInt(d3D_BevelType)) &
                 EffectsItem("d3D_BevelBackColor", d3D_BevelBackColor.ToArgb) &
                 EffectsItem("d3D_BevelForeColor", d3D_BevelForeColor.ToArgb) &
                 EffectsItem("d3D_SloopFactor", d3D_SloopFactor) &
                 EffectsItem("d3d_BevelHighQuality", d3d_BevelHighQuality) &
                 EffectsItem("d3D_BlendMode", CInt(d3D_BlendMode)) &
                 EffectsItem("d3D_Density", d3D_Density) &
                 EffectsItem("d3D_BevelForeStyle", EffectsStyleString(d3D_BevelForeStyle)) &
                 EffectsItem("d3D_BevelBackStyle", EffectsStyleString(d3D_BevelBackStyle))
        End If
        ' Perspective holds only four scalars. ParmScale is read back with CDbl, and CStr and CDbl
        ' both follow the current culture, so the decimal separator written is the one the reader
        ' expects.
        If SaveDisabledEffectsToo = True Or Prespective_Enabled = True Then
            S &= EffectsItem("Prespective_Enabled", Prespective_Enabled) &
                 EffectsItem("Prespective_ParmWi", Prespective_ParmWi) &
                 EffectsItem("Prespective_ParmHe", Prespective_ParmHe) &
                 EffectsItem("Prespective_ParmScale", Prespective_ParmScale)
        End If
        ' The gradient style key keeps the DeepD3_ prefix of its field, and the reader uses the
        ' same spelling.
        If SaveDisabledEffectsToo = True Or Deep3D_Enabled = True Then
            S &= EffectsItem("Deep3D_Enabled", Deep3D_Enabled) &
                 EffectsItem("DeepD3_Depth3DColorsGrd", EffectsStyleString(DeepD3_Depth3DColorsGrd)) &
                 EffectsItem("Deep3D_DepthLevel", Deep3D_DepthLevel) &
                 EffectsItem("Deep3D_DepthAngGrad", CInt(Deep3D_DepthAngGrad)) &
                 EffectsItem("Deep3D_ResizeFactor", Deep3D_ResizeFactor) &
                 EffectsItem("Deep3D_DethSoften", Deep3D_DethSoften) &
                 EffectsItem("Deep3D_DethSoftenGuassianFilter", Deep3D_DethSoftenGuassianFilter)
        End If
        ' Emboss has the most fields of any group. Its Invert and contour-curve keys are spelled
        ' Ebmoss_ here and in the reader, and must stay identical on both sides.
        If SaveDisabledEffectsToo = True Or Emboss_Enabled = True Then
            S &= EffectsItem("Emboss_Enabled", Emboss_Enabled) &
                 EffectsItem("Emboss_EffectType", CInt(Emboss_EffectType)) &
                 EffectsItem("Emboss_EmbossOverlayStyle", EffectsStyleString(Emboss_EmbossOverlayStyle)) &
                 EffectsItem("Emboss_SlopeLevel", Emboss_SlopeLevel) &
                 EffectsItem("Emboss_Angle", Emboss_Angle) &
                 EffectsItem("Emboss_Light", Emboss_Light) &
                 EffectsItem("Emboss_Intensity", Emboss_Intensity) &
                 EffectsItem("Emboss_CountoursCount", Emboss_CountoursCount) &
                 EffectsItem("Emboss_CountoursThicknessONLevel", Emboss_CountoursThicknessONLevel) &
                 EffectsItem("Emboss_CountoursThicknessOFFLevel", Emboss_CountoursThicknessOFFLevel) &
                 EffectsItem("Emboss_Opacity", Emboss_Opacity) &
                 EffectsItem("Emboss_Margins", Emboss_Margins) &
                 EffectsItem("Emboss_BlendMode", CInt(Emboss_BlendMode)) &
                 EffectsItem("Emboss_Density", Emboss_Density) &
                 EffectsItem("Emboss_HighQuality", CInt(Emboss_HighQuality)) &
                 EffectsItem("Emboss_EdgeFilterMode", CInt(Emboss_EdgeFilterMode)) &
                 EffectsItem("Emboss_RenderIncludeOutline", Emboss_RenderIncludeOutline) &
                 EffectsItem("Emboss_MarginSmoothFactor", Emboss_MarginSmoothFactor) &
                 EffectsItem("Emboss_CountourSmoothFactor", Emboss_CountourSmoothFactor) &
                 EffectsItem("Ebmoss_Invert", Ebmoss_Invert) &
                 EffectsItem("Emboss_CountorTens", Emboss_CountorTens) &
                 EffectsItem("Ebmoss_ContourCurvesSet", Ebmoss_ContourCurvesSet.GetClassDataToString) &
                 EffectsItem("Ebmoss_ContourCurvesSet_Enabled", Ebmoss_ContourCurvesSet_Enabled)
        End If
        ' Paint writes no color or level, only its style holder, opacity, blend mode and density.
        If SaveDisabledEffectsToo = True Or Paint_Enabled = True Then
            S &= EffectsItem("Paint_Enabled", Paint_Enabled) &
                 EffectsItem("Paint_StyleHolder", EffectsStyleString(Paint_StyleHolder)) &
                 EffectsItem("Paint_Opacity", Paint_Opacity) &
                 EffectsItem("Paint_BlendMode", CInt(Paint_BlendMode)) &
                 EffectsItem("Paint_Density", Paint_Density)
        End If
        ' The curves set is written as its own nested record. EffectsItem swaps any effects
        ' splitters inside it for the temporary tokens, so the nested record comes back as a
        ' single item.
        If SaveDisabledEffectsToo = True Or CurvesSet_Enabled = True Then
            S &= EffectsItem("CurvesSet_Enabled", CurvesSet_Enabled) &
                 EffectsItem("EffectsCurvesSet", EffectsCurvesSet.GetClassDataToString)
        End If

        ' As in CloneTo, the corner points and the render order are always kept.
        S &= EffectsItem("Xlb", Xlb) & EffectsItem("Ylb", Ylb) &
             EffectsItem("Xlt", Xlt) & EffectsItem("Ylt", Ylt) &
             EffectsItem("xRt", xRt) & EffectsItem("yRt", yRt) &
             EffectsItem("Xrb", Xrb) & EffectsItem("Yrb", Yrb) &
             EffectsItem("TransforomObjectContent", TransforomObjectContent) &
             EffectsItem("TransforomObjectMask", TransforomObjectMask) &
             EffectsItem("TransforomObjectBGStyle", EffectsStyleString(TransforomObjectBGStyle)) &
             EffectsItem("RenderSequnce", GetEffectsRenderSqeunceString())

        ' Every item ends with the item splitter, so the record ends with one right after the
        ' RenderSequnce value.
        Return S
    End Function

    ''' <summary>
    ''' Reads a record made by GetVObjEffectsDataToString. The chain is reset first, so effects the
    ''' record does not hold come back disabled with their defaults. An empty or unreadable record
    ''' returns False and leaves the chain as it was.
    ''' </summary>
    Public Function SetVObjEffectsDataFromString(ByVal VObjEffectsStringData As String) As Boolean
        ' Itms is handed to PharsePPP_INFO_STRING and afterwards only looked up by key through
        ' ReadEffectsItem and ReadEffectsStyle.
        Dim Itms As Collection = Nothing
        ' A record that does not parse (error -1002002) returns False. Any other failing item is
        ' skipped and the next one is read.
        On Error GoTo OnErr
        ' The result is set to False first, so each early Exit Function below returns False
        ' without further work.
        SetVObjEffectsDataFromString = False
        ' Only "" and a single space are caught here. Any other blank or malformed text is left
        ' for the parser to reject.
        If VObjEffectsStringData = "" Or VObjEffectsStringData = " " Then Exit Function
        ' Parsing comes before ResetAllEffects. If the reset were moved above this line, a record
        ' that fails to parse would wipe the current chain before returning False.
        If PharsePPP_INFO_STRING(VObjEffectsStringData, Itms) = False Then Exit Function

        ' Every group below overwrites only the fields its record holds, so the reset supplies the
        ' value of everything else.
        ResetAllEffects(False)

        ' Each group is gated on its Enabled key being present, not on its value. A record written
        ' with SaveDisabledEffectsToo True holds Shadow_Enabled=False, so the group is still read:
        ' the shadow settings are restored while the shadow stays off.
        If ReadEffectsItem(Itms, "Shadow_Enabled") <> "" Then
            ' The writer stored CStr of the Boolean, "True" or "False", and CBool turns that text
            ' back into the Boolean.
            Shadow_Enabled = CBool(ReadEffectsItem(Itms, "Shadow_Enabled"))
            ' The style is passed ByRef, so ReadEffectsStyle can create it when the holder is
            ' Nothing. An empty or missing item leaves the current holder untouched.
            ReadEffectsStyle(Itms, "Shadow_StyleHolder", Shadow_StyleHolder)
            ' Colors travel as signed ARGB integers. For example, opaque black is written as
            ' -16777216 (0xFF000000) and Color.FromArgb rebuilds the same color from it.
            Shadow_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "Shadow_Color")))
            ' A missing item gives "" and CLng("") raises an error. OnErr then resumes at the next
            ' line, so only this field keeps its reset value and the rest of the group is still
            ' read.
            Shadow_OffsetX = CLng(ReadEffectsItem(Itms, "Shadow_OffsetX"))
            Shadow_OffsetY = CLng(ReadEffectsItem(Itms, "Shadow_OffsetY"))
            Shadow_Level = CLng(ReadEffectsItem(Itms, "Shadow_Level"))
            Shadow_Blur = CLng(ReadEffectsItem(Itms, "Shadow_Blur"))
            Shadow_Opacity = CLng(ReadEffectsItem(Itms, "Shadow_Opacity"))
            Shadow_HighQuality = CBool(ReadEffectsItem(Itms, "Shadow_HighQuality"))
            ' Blend modes come back through CInt, matching the CInt used when writing.
            Shadow_BlendMode = CInt(ReadEffectsItem(Itms, "Shadow_BlendMode"))
            Shadow_Density = CInt(ReadEffectsItem(Itms, "Shadow_Density"))
            ' The nested curves record reaches SetClassDataFromString with its splitters already
            ' restored by ReadEffectsItem.
            Shadow_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "Shadow_ContourCurvesSet"))
            Shadow_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "Shadow_ContourCurvesSet_Enabled"))
        End If
        If ReadEffectsItem(Itms, "InnerShadow_Enabled") <> "" Then
            InnerShadow_Enabled = CBool(ReadEffectsItem(Itms, "InnerShadow_Enabled"))
            ReadEffectsStyle(Itms, "InnerShadow_StyleHolder", InnerShadow_StyleHolder)
            InnerShadow_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "InnerShadow_Color")))
            InnerShadow_Level = CLng(ReadEffectsItem(Itms, "InnerShadow_Level"))
            InnerShadow_Opacity = CLng(ReadEffectsItem(Itms, "InnerShadow_Opacity"))
            InnerShadow_Blur = CLng(ReadEffectsItem(Itms, "InnerShadow_Blur"))
            InnerShadow_Intensity = CLng(ReadEffectsItem(Itms, "InnerShadow_Intensity"))
            ' InnerShadow_Direction was written with CInt and is read back with CInt.
            InnerShadow_Direction = CInt(ReadEffectsItem(Itms, "InnerShadow_Direction"))
            InnerShadow_HighQuality = CBool(ReadEffectsItem(Itms, "InnerShadow_HighQuality"))
            InnerShadow_BlendMode = CInt(ReadEffectsItem(Itms, "InnerShadow_BlendMode"))
            InnerShadow_Density = CInt(ReadEffectsItem(Itms, "InnerShadow_Density"))
            InnerShadow_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "InnerShadow_ContourCurvesSet"))
            InnerShadow_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "InnerShadow_ContourCurvesSet_Enabled"))
        End If
        If ReadEffectsItem(Itms, "Glow_Enabled") <> "" Then
            Glow_Enabled = CBool(ReadEffectsItem(Itms, "Glow_Enabled"))
            ReadEffectsStyle(Itms, "Glow_StyleHolder", Glow_StyleHolder)
            Glow_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "Glow_Color")))
            Glow_Level = CLng(ReadEffectsItem(Itms, "Glow_Level"))
            Glow_Opacity = CLng(ReadEffectsItem(Itms, "Glow_Opacity"))
            Glow_Blur = CLng(ReadEffectsItem(Itms, "Glow_Blur"))
            Glow_Intensity = CLng(ReadEffectsItem(Itms, "Glow_Intensity"))
            Glow_Direction = CInt(ReadEffectsItem(Itms, "Glow_Direction"))
            ' The radius size is a fractional value, so it goes through CDbl, which follows the
            ' current culture in the same way as the CStr that wrote it.
            Glow_DirectionRadiusSize = CDbl(ReadEffectsItem(Itms, "Glow_DirectionRadiusSize"))
            Glow_InvertGlow = CLng(ReadEffectsItem(Itms, "Glow_InvertGlow"))
            Glow_InvertGlowTH = CLng(ReadEffectsItem(Itms, "Glow_InvertGlowTH"))
            ' As on the writing side, HighQuality for the glow groups goes through CInt, not
            ' CBool.
            Glow_HighQuality = CInt(ReadEffectsItem(Itms, "Glow_HighQuality"))
            Glow_EdgeFilterMode = CInt(ReadEffectsItem(Itms, "Glow_EdgeFilterMode"))
            Glow_BlendMode = CInt(ReadEffectsItem(Itms, "Glow_BlendMode"))
            Glow_Density = CInt(ReadEffectsItem(Itms, "Glow_Density"))
            Glow_CountorTens = CInt(ReadEffectsItem(Itms, "Glow_CountorTens"))
            ' This is the same nested-record round trip as for the shadow curves: the value was
            ' escaped by EffectsItem and is unescaped by ReadEffectsItem.
            Glow_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "Glow_ContourCurvesSet"))
            Glow_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "Glow_ContourCurvesSet_Enabled"))
        End If
        If ReadEffectsItem(Itms, "InnerGlow_Enabled") <> "" Then
            InnerGlow_Enabled = CBool(ReadEffectsItem(Itms, "InnerGlow_Enabled"))
            ReadEffectsStyle(Itms, "InnerGlow_StyleHolder", InnerGlow_StyleHolder)
            InnerGlow_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "InnerGlow_Color")))
            InnerGlow_Level = CLng(ReadEffectsItem(Itms, "InnerGlow_Level"))
            InnerGlow_InnerLightLevel = CLng(ReadEffectsItem(Itms, "InnerGlow_InnerLightLevel"))
            InnerGlow_Opacity = CLng(ReadEffectsItem(Itms, "InnerGlow_Opacity"))
            InnerGlow_Blur = CLng(ReadEffectsItem(Itms, "InnerGlow_Blur"))
            InnerGlow_Intensity = CLng(ReadEffectsItem(Itms, "InnerGlow_Intensity"))
            InnerGlow_Direction = CInt(ReadEffectsItem(Itms, "InnerGlow_Direction"))
            InnerGlow_DirectionRadiusSize = CDbl(ReadEffectsItem(Itms, "InnerGlow_DirectionRadiusSize"))
            InnerGlow_InvertGlow = CLng(ReadEffectsItem(Itms, "InnerGlow_InvertGlow"))
            InnerGlow_HighQuality = CInt(ReadEffectsItem(Itms, "InnerGlow_HighQuality"))
            InnerGlow_EdgeFilterMode = CInt(ReadEffectsItem(Itms, "InnerGlow_EdgeFilterMode"))
            InnerGlow_BlendMode = CInt(ReadEffectsItem(Itms, "InnerGlow_BlendMode"))
            InnerGlow_Density = CInt(ReadEffectsItem(Itms, "InnerGlow_Density"))
            InnerGlow_CountorTens = CInt(ReadEffectsItem(Itms, "InnerGlow_CountorTens"))
            InnerGlow_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "InnerGlow_ContourCurvesSet"))
            InnerGlow_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "InnerGlow_ContourCurvesSet_Enabled"))
        End If
        If ReadEffectsItem(Itms, "Outline_Enabled") <> "" Then
            Outline_Enabled = CBool(ReadEffectsItem(Itms, "Outline_Enabled"))
            ReadEffectsStyle(Itms, "Outline_StyleHolder", Outline_StyleHolder)
            Outline_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "Outline_Color")))
            Outline_Level = CLng(ReadEffectsItem(Itms, "Outline_Level"))
            Outline_Opacity = CLng(ReadEffectsItem(Itms, "Outline_Opacity"))
            ' Antialias is read with CInt because the writer stored it with CInt.
            Outline_Antialias = CInt(ReadEffectsItem(Itms, "Outline_Antialias"))
            Outline_EdgeFilterMode = CInt(ReadEffectsItem(Itms, "Outline_EdgeFilterMode"))
            Outline_BlendMode = CInt(ReadEffectsItem(Itms, "Outline_BlendMode"))
            Outline_Density = CInt(ReadEffectsItem(Itms, "Outline_Density"))
            Outline_CountorTens = CInt(ReadEffectsItem(Itms, "Outline_CountorTens"))
            Outline_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "Outline_ContourCurvesSet"))
            Outline_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "Outline_ContourCurvesSet_Enabled"))
        End If
        If ReadEffectsItem(Itms, "Inline_Enabled") <> "" Then
            Inline_Enabled = CBool(ReadEffectsItem(Itms, "Inline_Enabled"))
            ReadEffectsStyle(Itms, "Inline_StyleHolder", Inline_StyleHolder)
            Inline_Color = Color.FromArgb(CInt(ReadEffectsItem(Itms, "Inline_Color")))
            Inline_Level = CLng(ReadEffectsItem(Itms, "Inline_Level"))
            Inline_Opacity = CLng(ReadEffectsItem(Itms, "Inline_Opacity"))
            Inline_HighQuality = CInt(ReadEffectsItem(Itms, "Inline_HighQuality"))
            Inline_EdgeFilterMode = CInt(ReadEffectsItem(Itms, "Inline_EdgeFilterMode"))
            Inline_BlendMode = CInt(ReadEffectsItem(Itms, "Inline_BlendMode"))
            Inline_Density = CInt(ReadEffectsItem(Itms, "Inline_Density"))
            Inline_CountorTens = CInt(ReadEffectsItem(Itms, "Inline_CountorTens"))
            Inline_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "Inline_ContourCurvesSet"))
            Inline_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "Inline_ContourCurvesSet_Enabled"))
        End If
        ' The bevel styles are read last, as they were written, but since items are found by key
        ' the order here does not matter to the result.
        If ReadEffectsItem(Itms, "d3D_Enabled") <> "" Then
            d3D_Enabled = CBool(ReadEffectsItem(Itms, "d3D_Enabled"))
            d3D_Level = CLng(ReadEffectsItem(Itms, "d3D_Level"))
            d3D_Light = CLng(ReadEffectsItem(Itms, "d3D_Light"))
            d3D_Angle = CLng(ReadEffectsItem(Itms, "d3D_Angle"))
            d3D_Quality = CLng(ReadEffectsItem(Itms, "d3D_Quality"))
            d3D_Antialias = CLng(ReadEffectsItem(Itms, "d3D_Antialias"))
            d3D_BevelType = CInt(ReadEffectsItem(Itms, "d3D_BevelType"))
            ' Both bevel colors use the same signed ARGB round trip as the effect colors.
            d3D_BevelBackColor = Color.FromArgb(CInt(ReadEffectsItem(Itms, "d3D_BevelBackColor")))
            d3D_BevelForeColor = Color.FromArgb(CInt(ReadEffectsItem(Itms, "d3D_BevelForeColor")))
            d3D_SloopFactor = CDbl(ReadEffectsItem(Itms, "d3D_SloopFactor"))
            d3d_BevelHighQuality = CBool(ReadEffectsItem(Itms, "d3d_BevelHighQuality"))
            d3D_BlendMode = CInt(ReadEffectsItem(Itms, "d3D_BlendMode"))
            d3D_Density = CInt(ReadEffectsItem(Itms, "d3D_Density"))
            ' A bevel style that was Nothing when written is stored as "", so ReadEffectsStyle
            ' leaves the current style in place for it.
            ReadEffectsStyle(Itms, "d3D_BevelForeStyle", d3D_BevelForeStyle)
            ReadEffectsStyle(Itms, "d3D_BevelBackStyle", d3D_BevelBackStyle)
        End If
        ' Perspective has four scalars and nothing nested.
        If ReadEffectsItem(Itms, "Prespective_Enabled") <> "" Then
            Prespective_Enabled = CBool(ReadEffectsItem(Itms, "Prespective_Enabled"))
            Prespective_ParmWi = CLng(ReadEffectsItem(Itms, "Prespective_ParmWi"))
            Prespective_ParmHe = CLng(ReadEffectsItem(Itms, "Prespective_ParmHe"))
            Prespective_ParmScale = CDbl(ReadEffectsItem(Itms, "Prespective_ParmScale"))
        End If
        If ReadEffectsItem(Itms, "Deep3D_Enabled") <> "" Then
            Deep3D_Enabled = CBool(ReadEffectsItem(Itms, "Deep3D_Enabled"))
            ' The gradient key keeps the DeepD3_ spelling used by GetVObjEffectsDataToString.
            ReadEffectsStyle(Itms, "DeepD3_Depth3DColorsGrd", DeepD3_Depth3DColorsGrd)
            Deep3D_DepthLevel = CLng(ReadEffectsItem(Itms, "Deep3D_DepthLevel"))
            Deep3D_DepthAngGrad = CInt(ReadEffectsItem(Itms, "Deep3D_DepthAngGrad"))
            Deep3D_ResizeFactor = CLng(ReadEffectsItem(Itms, "Deep3D_ResizeFactor"))
            Deep3D_DethSoften = CLng(ReadEffectsItem(Itms, "Deep3D_DethSoften"))
            Deep3D_DethSoftenGuassianFilter = CBool(ReadEffectsItem(Itms, "Deep3D_DethSoftenGuassianFilter"))
        End If
        ' Emboss reads every field written in its group. Opacity, margins and the contour counts
        ' come back through CInt.
        If ReadEffectsItem(Itms, "Emboss_Enabled") <> "" Then
            Emboss_Enabled = CBool(ReadEffectsItem(Itms, "Emboss_Enabled"))
            Emboss_EffectType = CInt(ReadEffectsItem(Itms, "Emboss_EffectType"))
            ReadEffectsStyle(Itms, "Emboss_EmbossOverlayStyle", Emboss_EmbossOverlayStyle)
            Emboss_SlopeLevel = CLng(ReadEffectsItem(Itms, "Emboss_SlopeLevel"))
            Emboss_Angle = CLng(ReadEffectsItem(Itms, "Emboss_Angle"))
            Emboss_Light = CLng(ReadEffectsItem(Itms, "Emboss_Light"))
            Emboss_Intensity = CLng(ReadEffectsItem(Itms, "Emboss_Intensity"))
            Emboss_CountoursCount = CInt(ReadEffectsItem(Itms, "Emboss_CountoursCount"))
            Emboss_CountoursThicknessONLevel = CInt(ReadEffectsItem(Itms, "Emboss_CountoursThicknessONLevel"))
            Emboss_CountoursThicknessOFFLevel = CInt(ReadEffectsItem(Itms, "Emboss_CountoursThicknessOFFLevel"))
            Emboss_Opacity = CInt(ReadEffectsItem(Itms, "Emboss_Opacity"))
            Emboss_Margins = CInt(ReadEffectsItem(Itms, "Emboss_Margins"))
            Emboss_BlendMode = CInt(ReadEffectsItem(Itms, "Emboss_BlendMode"))
            Emboss_Density = CInt(ReadEffectsItem(Itms, "Emboss_Density"))
            Emboss_HighQuality = CInt(ReadEffectsItem(Itms, "Emboss_HighQuality"))
            Emboss_EdgeFilterMode = CInt(ReadEffectsItem(Itms, "Emboss_EdgeFilterMode"))
            Emboss_RenderIncludeOutline = CBool(ReadEffectsItem(Itms, "Emboss_RenderIncludeOutline"))
            Emboss_MarginSmoothFactor = CInt(ReadEffectsItem(Itms, "Emboss_MarginSmoothFactor"))
            Emboss_CountourSmoothFactor = CInt(ReadEffectsItem(Itms, "Emboss_CountourSmoothFactor"))
            ' The Ebmoss_ keys must be spelled exactly as in the writer, or this field and the
            ' curves below keep their reset values.
            Ebmoss_Invert = CBool(ReadEffectsItem(Itms, "Ebmoss_Invert"))
            Emboss_CountorTens = CInt(ReadEffectsItem(Itms, "Emboss_CountorTens"))
            Ebmoss_ContourCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "Ebmoss_ContourCurvesSet"))
            Ebmoss_ContourCurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "Ebmoss_ContourCurvesSet_Enabled"))
        End If
        ' Paint restores only its style holder, opacity, blend mode and density.
        If ReadEffectsItem(Itms, "Paint_Enabled") <> "" Then
            Paint_Enabled = CBool(ReadEffectsItem(Itms, "Paint_Enabled"))
            ReadEffectsStyle(Itms, "Paint_StyleHolder", Paint_StyleHolder)
            Paint_Opacity = CLng(ReadEffectsItem(Itms, "Paint_Opacity"))
            Paint_BlendMode = CInt(ReadEffectsItem(Itms, "Paint_BlendMode"))
            Paint_Density = CInt(ReadEffectsItem(Itms, "Paint_Density"))
        End If
        ' The curves set has no style. Only its own nested record and the enabled flag are stored.
        If ReadEffectsItem(Itms, "CurvesSet_Enabled") <> "" Then
            CurvesSet_Enabled = CBool(ReadEffectsItem(Itms, "CurvesSet_Enabled"))
            EffectsCurvesSet.SetClassDataFromString(ReadEffectsItem(Itms, "EffectsCurvesSet"))
        End If

        ' Corner points are read without any gate. Each statement on these lines is its own step
        ' for Resume Next, so if Xlb is missing, Ylb is still read and Xlb keeps the value it had
        ' after the reset.
        Xlb = CLng(ReadEffectsItem(Itms, "Xlb")) : Ylb = CLng(ReadEffectsItem(Itms, "Ylb"))
        Xlt = CLng(ReadEffectsItem(Itms, "Xlt")) : Ylt = CLng(ReadEffectsItem(Itms, "Ylt"))
        xRt = CLng(ReadEffectsItem(Itms, "xRt")) : yRt = CLng(ReadEffectsItem(Itms, "yRt"))
        Xrb = CLng(ReadEffectsItem(Itms, "Xrb")) : Yrb = CLng(ReadEffectsItem(Itms, "Yrb"))
        ' Both transform flags go through CBool on the "True" or "False" text that CStr wrote.
        TransforomObjectContent = CBool(ReadEffectsItem(Itms, "TransforomObjectContent"))
        TransforomObjectMask = CBool(ReadEffectsItem(Itms, "TransforomObjectMask"))
        ' An empty TransforomObjectBGStyle item leaves the existing background style as it is.
        ReadEffectsStyle(Itms, "TransforomObjectBGStyle", TransforomObjectBGStyle)
        ' ResetEffectsRenderSqeunce is fed only a non-empty string, the one
        ' GetEffectsRenderSqeunceString produced. A record without it keeps the order left in
        ' place before this line.
        If ReadEffectsItem(Itms, "RenderSequnce") <> "" Then ResetEffectsRenderSqeunce(ReadEffectsItem(Itms, "RenderSequnce"))

        ' This line is reached after every read, including ones skipped through Resume Next. Only
        ' error -1002002 keeps the result False from this point on.
        SetVObjEffectsDataFromString = True
        Exit Function
OnErr:
        ' This is the only error code treated as fatal. The Exit Function returns at once, without
        ' resuming.
        If Err.Number = -1002002 Then
            SetVObjEffectsDataFromString = False
            Exit Function
        End If
        ' Resume Next continues with the statement after the one that failed. A bad or missing
        ' field therefore costs only that one assignment.
        Resume Next
    End Function

    ''' <summary>
    ''' One item of the record. The value has the effects splitters swapped out, so a nested record
    ''' carrying its own effects record cannot split this one.
    ''' </summary>
    Private Function EffectsItem(ByVal ItemName As String, ByVal ItemValue As Object) As String
        ' CStr turns Booleans into "True" or "False" and numbers into culture-formatted text. The
        ' matching CBool, CInt, CLng or CDbl in the reader turns that text back.
        Dim l_Value As String = CStr(ItemValue)
        ' The item splitter is swapped before the name-value splitter. For example, a nested value
        ' "X" & item splitter & "Y" is stored as "X<TOEI>Y", so this record's own splitting never
        ' sees it.
        l_Value = Replace(l_Value, CStr(VObjEffectsItemSplitter(-1)), TempVObjEffectsItemSplitter)
        l_Value = Replace(l_Value, CStr(VObjEffectsItemNameValueSplitter(-1)), TempVObjEffectsValueSplitter)
        ' Each item is laid out as name, name-value splitter, escaped value, then item splitter.
        ' This item splitter is not escaped, so it is what the parser splits on.
        Return ItemName & CStr(VObjEffectsItemNameValueSplitter(-1)) & l_Value & CStr(VObjEffectsItemSplitter(-1))
    End Function

    ''' <summary>
    ''' The stored value of an item with its splitters restored, or "" when the record lacks it.
    ''' </summary>
    Private Function ReadEffectsItem(ByVal Itms As Collection, ByVal ItemName As String) As String
        ' ReadEffectsItem returns "" for a missing item, and the reader treats that as "not in the
        ' record".
        Dim l_Value As String
        Try
            ' Collection.Item raises an error for an unknown key, and CType raises one when the
            ' stored object is not a Cls2010VObjDataField. Both cases land in the Catch.
            l_Value = CType(Itms.Item(ItemName), Cls2010VObjDataField).FieldValue
        Catch ex As Exception
            ' A missing key and an item stored with an empty value both come back as "", so
            ' callers cannot tell them apart.
            Return ""
        End Try
        ' The tokens are restored to the splitters that EffectsItem replaced, giving back the
        ' exact value that was written, nested records included.
        l_Value = Replace(l_Value, TempVObjEffectsItemSplitter, CStr(VObjEffectsItemSplitter(-1)))
        Return Replace(l_Value, TempVObjEffectsValueSplitter, CStr(VObjEffectsItemNameValueSplitter(-1)))
    End Function

    ''' <summary>
    ''' Effect styles are written without preview images; the previews are drawn again when needed.
    ''' </summary>
    Private Function EffectsStyleString(ByVal l_Style As Cls2010Styles) As String
        ' A Nothing style is written as "". ReadEffectsStyle treats "" as absent, so the field is
        ' left as it was on read.
        If l_Style Is Nothing Then Return ""
        ' The four False arguments make the style's record the one written without its preview
        ' images.
        Return l_Style.GetClassDataToString(False, False, False, False)
    End Function

    ''' <summary>
    ''' The style is taken ByRef so that a Nothing field in the caller can be replaced by a newly
    ''' created style.
    ''' </summary>
    Private Sub ReadEffectsStyle(ByVal Itms As Collection, ByVal ItemName As String, ByRef l_Style As Cls2010Styles)
        Dim l_StyleStr As String = ReadEffectsItem(Itms, ItemName)
        ' Nothing is cleared or reset here when the item is missing or empty. The style keeps its
        ' current contents.
        If l_StyleStr = "" Then Exit Sub
        ' A style is created only when one is needed, just before its data is loaded into it.
        ' Through ByRef, the new instance is stored back into the caller's field.
        If l_Style Is Nothing Then l_Style = New Cls2010Styles(False)
        ' The restored text is the nested style record written by EffectsStyleString. It is loaded
        ' into the existing or new style object.
        l_Style.SetClassDataFromString(l_StyleStr, True)
    End Sub

#End Region

End Class
