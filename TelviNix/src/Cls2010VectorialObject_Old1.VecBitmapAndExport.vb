' Part of the vectorial-object class: it routes naming, path and bitmap calls to whichever inner
' object ObjectType selects (shape, rich text, text on path, line or vectorial bitmap). It also
' decides whether a render goes into the PicBfr/MskBfr buffers, and it exports the object as
' positioned HTML with PNG images. Buffering flows from RenderObjectToInnerBuffers to
' SaveOutputToBuffer, and then to HighComplexityVObject when Buffered is Auto_Buffer. For HTML
' export, each scripted state is cloned and rendered, all images are sized to the largest buffer,
' and the DIV/IMG markup and a preload fragment are returned to the caller. A caption rich-text
' object is kept in CaptionAttachedVObj and is created on demand by every caption accessor.
Imports TelviNix.Cls2010VObjEffects
Imports TelviNix.Cls2010Styles_Gradient
Imports TelviNix.Cls2010Styles
Imports vb = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices

Partial Public Class Cls2010VectorialObject_Old1

    '==============================================
    '==============================================

    Public Delegate Sub VObjUpdateRelatedCtlObjEffectsPanelEventHandler()

    Public Enum VObj_RotateMode
        VObj_RotateMode_VObjChildClassRotate = 0
        VObj_RotateMode_VObjClassRotate = 1
    End Enum

    ''' <summary>
    ''' Values of Buffered as read by SaveOutputToBuffer: Never skips the buffer render, Always
    ''' renders, and Auto asks HighComplexityVObject.
    ''' </summary>
    Public Enum vObjBufferConsts

        Never_Buufer = 0
        Always_Buffer = 1
        Auto_Buffer = 2

    End Enum

    Public Enum vObjBufferMemoryConsts

        Memory_Windows = 0
        Memory_Disk = 1

    End Enum

    ''' <summary>
    ''' ExportVObjToHTML acts only on Effects_ScriptAction, which makes it render a state clone and
    ''' a swap image; the other values add nothing to the export.
    ''' </summary>
    Public Enum HTML_SCRIPT_Action
        No_ScriptAction = 0
        Effects_ScriptAction = 1
        Custom_ScriptCommand = 2
    End Enum

    'Blending:
    'Different Blending modes supported:
    'Note: all the modifications are done directly on the 24bBGR+8bDID SrcBitmap Used to create the Buffers
    'This is important as applying any ultimate(final) render effects that create new buffers
    'like Rotation&Skewing will not be affected by the blending mode specified here
    Public Enum VObj_BlendMode
        VObj_Blend_Normal = 0
        VObj_Blend_Darker = 1
        VObj_Blend_Lighter = 2
        VObj_Blend_Multiply = 3
        VObj_Blend_Add = 4
        VObj_Blend_Subtract = 5

        VObj_Blend_Highlight = 6                           'only modifies the ShadowOrHighlight Side of the object
        VObj_Blend_Shadow = 7
        VObj_Blend_Midtone = 8
        VObj_Blend_Compare = 9
        VObj_Blend_DeCompare = 10
        VObj_Blend_And = 11
        VObj_Blend_Or = 12
        VObj_Blend_Xor = 13

        VObj_Blend_NegativeLighter = 14              'because object maybe not only gray(monochromatic), in the highlights and shadows areas,
        VObj_Blend_NegativeDarker = 15          'pure gray color may not be be solution, so this means it will check highlighted closer shadow
        'and make it into Highlights, and vise verse for shadows mode

        'this is special mode not controlled by blending thresholds
        VObj_Blend_BGReplaceBrighter = 700          '700 range is used in Blend, Blend2...etc functions
        VObj_Blend_BGReplaceDarker = 701            'replace every color or shade that is brighter of darker than specific pixel
        VObj_Blend_BGReplaceGreenScreenMode = 702   'Replaces  Background Color portions at Dest
    End Enum

    ''' <summary>
    ''' Returns Nothing (the String default) for object types not listed here, and the setter
    ''' ignores those types.
    ''' </summary>
    Public Property ObjectScreenName() As String
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    ObjectScreenName = vShape.NameS
                Case SelectionObjectType.type_RegularText
                    ObjectScreenName = vRftText.NameS
                Case SelectionObjectType.type_TextOverPath
                    ObjectScreenName = vTextOverPath.NameS
                Case SelectionObjectType.type_Line
                    ObjectScreenName = vLine.NameS
                Case SelectionObjectType.type_VectorialBitmap
                    ObjectScreenName = vVecBitmap.NameS
            End Select
        End Get
        Set(ByVal newNameS As String)
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.NameS = newNameS
                Case SelectionObjectType.type_RegularText
                    vRftText.NameS = newNameS
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.NameS = newNameS
                Case SelectionObjectType.type_Line
                    vLine.NameS = newNameS
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.NameS = newNameS
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Renders into PicBfr and MskBfr only when SaveOutputToBuffer approves; otherwise nothing is
    ''' rendered here and the buffers are left as they were.
    ''' </summary>
    Public Sub RenderObjectToInnerBuffers(Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal)

        If SaveOutputToBuffer() Then RenderObjectTobitmap(PicBfr, MskBfr, RenderMode)

    End Sub

    Public Property ObjectKEY() As String
        Get
            ObjectKEY = l_ObjectKEY
        End Get
        Set(ByVal lKEY As String)
            l_ObjectKEY = lKEY
        End Set
    End Property

    Public ReadOnly Property LastSavePrevImgString() As String
        Get
            LastSavePrevImgString = l_LastSavePrevImgString
        End Get
    End Property

    Public ReadOnly Property LastSavePrevMskString() As String
        Get
            LastSavePrevMskString = l_LastSavePrevMskString
        End Get
    End Property

    Public ReadOnly Property LastSavePrevObjName() As String
        Get
            LastSavePrevObjName = l_LastSavePrevObjName
        End Get
    End Property

    Public ReadOnly Property LastSavePrevObjDescription() As String
        Get
            LastSavePrevObjDescription = l_LastSavePrevObjDescription
        End Get
    End Property

    Public ReadOnly Property LastSavePrevBGclr1() As Color
        Get
            LastSavePrevBGclr1 = l_LastSavePrevBGclr1
        End Get
    End Property

    Public ReadOnly Property LastSavePrevBGclr2() As Color
        Get
            LastSavePrevBGclr2 = l_LastSavePrevBGclr2
        End Get
    End Property

    Public ReadOnly Property LastLoadedFile_Had_VObjBimapsBuffersInfo() As Boolean
        Get
            LastLoadedFile_Had_VObjBimapsBuffersInfo = l_LastLoadedFile_Had_VObjBimapsBuffersInfo
        End Get
    End Property

    Public Sub VecBitmap_StretchInnerBitmapAndMaskSizeToOuterSize(Optional ByVal FitImage As Boolean = True, Optional ByVal FitMask As Boolean = True)

        vVecBitmap.StretchInnerBitmapAndMaskSizeToOuterSize(FitImage, FitMask)

    End Sub

    Public Function HighComplexityVObject() As Boolean
        Dim BlendMode2 As Long, RetVal As Boolean

        RetVal = False

        ' The tests run in order and the first match wins. A rotation that is not a multiple of
        ' 360 counts as complex below level 8: Angle 450 leaves 90 and is complex, while Angle 720
        ' leaves 0 and is not.
        If Angle Mod 360 <> 0 AndAlso VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            RetVal = True

        ElseIf (bmScreenWidth * bmScreenHeight) > CLng(250000 + ((500 * VObjMemoryManage.ModeAutoBeffering_Level) ^ 2)) Then
            ' The size test applies at every level, with a threshold of 250000 + (500 × level)²
            ' pixels. Level 0 allows 250000 pixels (500x500) and level 2 allows 1,250,000 before
            ' the object counts as complex.
            RetVal = True

        ElseIf VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            ' These style checks run only below level 8 and only when neither earlier test
            ' matched, and any one of them can set RetVal. A complex fill does not count for
            ' vectorial bitmaps, and a complex outline counts only for shapes drawn outlined or
            ' filled-and-outlined.
            If FillStyle IsNot Nothing Then
                If FillStyle.HighComplexityStyle And (ObjectType <> SelectionObjectType.type_VectorialBitmap) Then RetVal = True
            End If

            If ShapeOutlineStyle IsNot Nothing Then
                If ShapeOutlineStyle.HighComplexityStyle And ObjectType = SelectionObjectType.type_Shape And ((ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined) Or (ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined)) Then RetVal = True
            End If

            If Not (VObjEffects Is Nothing) Then
                ' BlendMode2 starts at zero and is read only after the call. A positive value
                ' together with more than 360000 pixels (600x600) makes the object complex even
                ' when the effects themselves are not.
                If VObjEffects.HighComplexityVObjEffects(BlendMode2) Or (BlendMode2 > 0 And ((bmScreenWidth * bmScreenHeight) > 360000)) Then
                    RetVal = True
                End If
            End If
        End If

        HighComplexityVObject = RetVal

    End Function

    Public Property AutoStyleLeftColor() As Color
        Get
            ' When AutoStyleByMouseButton is 1 the stored colors come back as set; any other value
            ' swaps them, so this getter returns the right color. The setter always writes the
            ' left slot.
            If (AutoStyleByMouseButton = 1) Then
                AutoStyleLeftColor = l_AutoStyleLeftColor
            Else
                AutoStyleLeftColor = l_AutoStyleRightColor
            End If
        End Get
        Set(ByVal NewAutoStyleLeftColor As Color)
            l_AutoStyleLeftColor = NewAutoStyleLeftColor
        End Set
    End Property

    Public Property AutoStyleRightColor() As Color
        Get
            If (AutoStyleByMouseButton = 1) Then
                AutoStyleRightColor = l_AutoStyleRightColor
            Else
                AutoStyleRightColor = l_AutoStyleLeftColor
            End If
        End Get
        Set(ByVal NewAutoStyleRightColor As Color)
            l_AutoStyleRightColor = NewAutoStyleRightColor
        End Set
    End Property

    Public Sub VObjBitmap_SetBitmapAndMask(Optional ByVal Pic_Hdc As Bitmap = Nothing,
                                           Optional ByVal Mask_Hdc As Bitmap = Nothing,
                                           Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0,
                                           Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        ' Each of the three bitmap setters acts only on vectorial bitmap objects and passes clamp
        ' warp mode. SetBitmap and SetMask use the same call with Nothing in the other slot.
        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If vVecBitmap IsNot Nothing Then vVecBitmap.SetBitmapAndMask(Pic_Hdc, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
        End If

    End Sub

    Public Sub VObjBitmap_SetBitmap(Optional ByVal Pic_Hdc As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If vVecBitmap IsNot Nothing Then vVecBitmap.SetBitmapAndMask(Pic_Hdc, Nothing, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
        End If

    End Sub

    Public Sub VObjBitmap_SetMask(Optional ByVal Mask_Hdc As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If vVecBitmap IsNot Nothing Then vVecBitmap.SetBitmapAndMask(Nothing, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
        End If

    End Sub

    Public Sub Get_PicBfr_Pointer(ByRef p_Surface As Bitmap)

        ' Hands out the buffer reference itself, not a copy, so drawing on or disposing it through
        ' the caller affects this object's buffer.
        p_Surface = PicBfr

    End Sub

    Public Sub Get_MskBfr_Pointer(ByRef p_Surface As Bitmap)

        p_Surface = MskBfr

    End Sub

    Public Sub RotateObjectOnCustomAxis(ByVal l_XAxis As Double, ByVal l_YAxis As Double, ByVal l_AngDeg As Double)
        Dim l_xCenter As Double, l_yCenter As Double, l_NewXCenter As Double, l_NewYCenter As Double

        l_xCenter = xCenter
        l_yCenter = yCenter

        ' Angle grows by the given degrees, and the center is rotated about (l_XAxis, l_YAxis) by
        ' 360 minus that amount in RotateSinglePointDBL's terms. For example, adding 90 passes
        ' 270, so the object's own rotation and its position move together.
        Angle = Angle + l_AngDeg

        Call RotateSinglePointDBL(l_XAxis, l_YAxis, l_xCenter, l_yCenter, 360 - l_AngDeg, l_NewXCenter, l_NewYCenter, 0, True)

        xCenter = l_NewXCenter
        yCenter = l_NewYCenter

    End Sub

    Public Property ShapeHQGdiPPathStr() As String
        Get
            ' The getter returns Nothing for non-shape objects, while the setter writes to vShape
            ' whatever the type.
            If ObjectType = SelectionObjectType.type_Shape Then
                ShapeHQGdiPPathStr = vShape.ShapeHQGdiPPathStr
            End If
        End Get
        Set(ByVal lHQGdiPPathStr As String)
            vShape.ShapeHQGdiPPathStr = lHQGdiPPathStr
        End Set
    End Property

    Public Function ShapeLastRenderedAbsoluteHQGdiPPathStr() As String

        If ObjectType = SelectionObjectType.type_Shape Then
            ShapeLastRenderedAbsoluteHQGdiPPathStr = vShape.ShapeLastRenderedAbsoluteHQGdiPPathStr
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the base PNG is written. When it returns False, Out_HtmlString and
    ''' StrHTMLMainHeadScript are left unchanged.
    ''' </summary>
    Public Function ExportVObjToHTML(ByVal In_HTMLPagePath As String, ByRef Out_HtmlString As String, ByRef StrHTMLMainHeadScript As String) As Boolean
        Dim Retval As Boolean, HTMLEventAttrs As String
        Dim LoadMouseOverImgInDisplayedPage As Boolean, LoadMouseDownImgInDisplayedPage As Boolean, HTMLLoadCommands As String
        Dim VObjCtlHTML_Path As String, VObjCtlHTML_FileName As String, VObjCtlPicFilePath As String
        Dim ObjectNameCln As String, PicFileName As String, PicFileName_OnMouseDown As String, PicFileName_OnMouseOver As String
        Dim VObjectHTMLRenderCloneMouseDown As Cls2010VectorialObject, VObjectHTMLRenderCloneMouseOver As Cls2010VectorialObject
        Dim MasterPrevFileHeight As Long, MasterPrevFileWidth As Long
        Dim LeftPosition As Long, TopPosition As Long
        Dim RtfDoc As RichTextBox

        LoadMouseOverImgInDisplayedPage = False
        LoadMouseDownImgInDisplayedPage = False

        HTMLEventAttrs = ""
        HTMLLoadCommands = ""

        ' Images go under "<page dir>\Images\<page file name>\". Images must be created before its
        ' subfolder because MkDir makes one level at a time.
        VObjCtlHTML_Path = GetFileDir(In_HTMLPagePath)
        VObjCtlHTML_FileName = GetFileName(In_HTMLPagePath)

        VObjCtlPicFilePath = VObjCtlHTML_Path & "\Images"
        ' Collapses doubled backslashes after the first character, so a UNC path keeps its leading
        ' pair: "\\srv\site\\Images" becomes "\\srv\site\Images".
        VObjCtlPicFilePath = vb.Left(VObjCtlPicFilePath, 1) & Replace(vb.Mid(VObjCtlPicFilePath, 2), "\\", "\")

        If Dir(VObjCtlPicFilePath, vbDirectory) = "" Then
            MkDir(VObjCtlPicFilePath)
        End If

        VObjCtlPicFilePath = VObjCtlPicFilePath & "\" & VObjCtlHTML_FileName

        If Dir(VObjCtlPicFilePath, vbDirectory) = "" Then
            MkDir(VObjCtlPicFilePath)
        End If

        ' The base image and the optional mouse-down and mouse-over images are named from the
        ' page, ObjectName and ObjectKEY, so objects exported to the same page get distinct files.
        PicFileName = VObjCtlPicFilePath & "\" & VObjCtlHTML_FileName & "_" & ObjectName & "_" & ObjectKEY & ".png"
        PicFileName_OnMouseDown = VObjCtlPicFilePath & "\" & VObjCtlHTML_FileName & "_" & ObjectName & "_" & ObjectKEY & "_MouseDown.png"
        PicFileName_OnMouseOver = VObjCtlPicFilePath & "\" & VObjCtlHTML_FileName & "_" & ObjectName & "_" & ObjectKEY & "_MouseOver.png"

        ' Starts from the object's screen size. The state clones may render larger buffers, and
        ' every image is then saved at the largest size so that swapped images line up.
        MasterPrevFileWidth = bmScreenWidth
        MasterPrevFileHeight = bmScreenHeight

        If HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
            ' The clone is rendered in the mouse-down state. Only its buffer size is used at this
            ' point, and its PNG is written only after the base image is saved.
            VObjectHTMLRenderCloneMouseDown = New Cls2010VectorialObject
            Call CloneTo(VObjectHTMLRenderCloneMouseDown, True, True)
            RtfDoc = Nothing
            VObjectHTMLRenderCloneMouseDown.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderMouseDownOrClick, True, RtfDoc, False)

            If VObjectHTMLRenderCloneMouseDown.PicBfr_Width > MasterPrevFileWidth Then MasterPrevFileWidth = VObjectHTMLRenderCloneMouseDown.PicBfr_Width
            If VObjectHTMLRenderCloneMouseDown.PicBfr_Height > MasterPrevFileHeight Then MasterPrevFileHeight = VObjectHTMLRenderCloneMouseDown.PicBfr_Height
        End If

        If HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
            VObjectHTMLRenderCloneMouseOver = New Cls2010VectorialObject
            Call CloneTo(VObjectHTMLRenderCloneMouseOver, True, True)
            RtfDoc = Nothing
            VObjectHTMLRenderCloneMouseOver.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderMouseOver, True, RtfDoc, False)

            If VObjectHTMLRenderCloneMouseOver.PicBfr_Width > MasterPrevFileWidth Then MasterPrevFileWidth = VObjectHTMLRenderCloneMouseOver.PicBfr_Width
            If VObjectHTMLRenderCloneMouseOver.PicBfr_Height > MasterPrevFileHeight Then MasterPrevFileHeight = VObjectHTMLRenderCloneMouseOver.PicBfr_Height
        End If

        If SaveVObjViewToPNG(PicFileName, MasterPrevFileWidth, MasterPrevFileHeight) Then
            ' Dashes in the key become underscores so the key can form JavaScript variable names
            ' such as Pic_<key>.
            ObjectNameCln = Replace(ObjectKEY, "-", "_")
            Retval = True
            'note: do not add space after img tag..>   <img id=..><a href=...>  >could add wrong and compicated space<..> 
            HTMLLoadCommands = HTMLLoadCommands & vbNewLine & "Pic_" & ObjectNameCln & "=new Image()" & vbNewLine & "Pic_" & ObjectNameCln & ".src=""" & GetRelativePath(PicFileName, VObjCtlHTML_Path, True) & """" & vbNewLine

            ' Moves the DIV left and up by half of the growth to keep the object centered. Screen
            ' left 50, width 100 and master width 120 give left 40; an odd growth gives a half
            ' that is rounded when stored in the Long.
            LeftPosition = bmScreenLeft - ((MasterPrevFileWidth - bmScreenWidth) / 2)
            TopPosition = bmScreenTop - ((MasterPrevFileHeight - bmScreenHeight) / 2)

            Out_HtmlString = "<!--" & ObjectName & "(" & ObjectKEY & ") -->" & vbNewLine
            Out_HtmlString = Out_HtmlString & "<DIV STYLE=""position:absolute; left:" & LeftPosition & "; top:" & TopPosition & """>" & vbNewLine

            If HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If VObjectHTMLRenderCloneMouseDown.SaveVObjViewToPNG(PicFileName_OnMouseDown, MasterPrevFileWidth, MasterPrevFileHeight) Then
                    ' Each saved state image gets a preload Image variable and an event attribute
                    ' that swaps document[name].src to it.
                    HTMLLoadCommands = HTMLLoadCommands & vbNewLine & "Pic_MouseDown_" & ObjectNameCln & "=new Image()" & vbNewLine
                    HTMLLoadCommands = HTMLLoadCommands & "Pic_MouseDown_" & ObjectNameCln & ".src=""" & GetRelativePath(PicFileName_OnMouseDown, VObjCtlHTML_Path, True) & """" & vbNewLine

                    HTMLEventAttrs = HTMLEventAttrs & " onmousedown=""javascript:document['" & ObjectNameCln & "'].src=Pic_MouseDown_" & ObjectNameCln & ".src"" "
                End If

                ' Releases the clone once its image has been handled.
                VObjectHTMLRenderCloneMouseDown = Nothing
                LoadMouseDownImgInDisplayedPage = True
            End If

            If HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If VObjectHTMLRenderCloneMouseOver.SaveVObjViewToPNG(PicFileName_OnMouseOver, MasterPrevFileWidth, MasterPrevFileHeight) Then
                    HTMLLoadCommands = HTMLLoadCommands & vbNewLine & "Pic_MouseOver_" & ObjectNameCln & "=new Image()" & vbNewLine
                    HTMLLoadCommands = HTMLLoadCommands & "Pic_MouseOver_" & ObjectNameCln & ".src=""" & GetRelativePath(PicFileName_OnMouseOver, VObjCtlHTML_Path, True) & """" & vbNewLine

                    HTMLEventAttrs = HTMLEventAttrs & " onmouseover=""javascript:document['" & ObjectNameCln & "'].src=Pic_MouseOver_" & ObjectNameCln & ".src"" "
                End If

                VObjectHTMLRenderCloneMouseOver = Nothing
                LoadMouseOverImgInDisplayedPage = True
            End If

            ' Mouse-out restores the base image only when a mouse-over state exists.
            If LoadMouseOverImgInDisplayedPage Then
                HTMLEventAttrs = HTMLEventAttrs & " onmouseout=""javascript:document['" & ObjectNameCln & "'].src=Pic_" & ObjectNameCln & ".src"" "
            End If

            ' Mouse-up is added only when there is no link. It returns to the mouse-over image if
            ' that state exists, otherwise to the base image.
            If (LoadMouseDownImgInDisplayedPage And (HTML_Attr_LinkToURL = "")) Then
                HTMLEventAttrs = HTMLEventAttrs & " onmouseup=""javascript:document['" & ObjectNameCln & "'].src=" & IIf(LoadMouseOverImgInDisplayedPage, "Pic_MouseOver_", "Pic_") & ObjectNameCln & ".src"" "
            End If

            ' With a link, the event attributes sit on the A element and the IMG carries none;
            ' without a link they are placed on the IMG itself.
            If HTML_Attr_LinkToURL <> "" Then
                Out_HtmlString = Out_HtmlString & vbTab & "<A HREF=""" & HTML_Attr_LinkToURL & """" & HTMLEventAttrs & ">" & vbNewLine
            End If

            Out_HtmlString = Out_HtmlString & vbTab & "<IMG SRC=""" & GetRelativePath(PicFileName, VObjCtlHTML_Path, True) & """ NAME=""" & ObjectNameCln & """ "

            If HTML_Attr_ID <> "" Then
                Out_HtmlString = Out_HtmlString & " ID=""" & HTML_Attr_ID & """ "
            End If

            ' Width and height use the shared master size, so every swapped image fills the same
            ' box.
            Out_HtmlString = Out_HtmlString & " Width=""" & MasterPrevFileWidth & """ height=""" & MasterPrevFileHeight & """ ALT=""" & HTML_Attr_ALT & """ CLASS=""" & HTML_Attr_Class & """ STYLE=""" & HTML_Attr_Style & """ Border=""0"" "
            Out_HtmlString = Out_HtmlString & HTML_Attr_OtherObjAttrs

            If (HTML_Attr_LinkToURL <> "") Then
                Out_HtmlString = Out_HtmlString & ">" & vbNewLine
                Out_HtmlString = Out_HtmlString & vbTab & "</A>" & vbNewLine
            Else
                Out_HtmlString = Out_HtmlString & HTMLEventAttrs & " >" & vbNewLine
            End If
            Out_HtmlString = Out_HtmlString & "</DIV>"

            ' Preload lines are appended to the caller's head script under a comment naming the
            ' object, so exports of several objects build up there.
            If HTMLLoadCommands <> "" Then
                StrHTMLMainHeadScript = StrHTMLMainHeadScript & "// Preload " & ObjectName & "(" & ObjectKEY & ") Images" & vbNewLine & HTMLLoadCommands & vbNewLine
            End If

        End If

        Return Retval

    End Function

    Public Function SaveVObjViewToPNG(ByVal OutputPNGFilePath As String, Optional ByVal CropW As Long = 0, Optional ByVal CropH As Long = 0) As Boolean
        Dim RetVal As Boolean

        Return RetVal

    End Function

    '===========================================================================

    Private Sub VObjEffects_UpdateRelatedCtlObjEffectsPanel()
        ' Forwards the effects-panel update notice as this class's own event.
        RaiseEvent VObjUpdateRelatedCtlObjEffectsPanel()
    End Sub

    '===========================================================================

    Public Sub CloneHTMLRenderAttributesTo(ByRef DesVectObj As Cls2010VectorialObject)

        ' Creates the destination when the caller passes Nothing; because the parameter is ByRef,
        ' the caller's variable receives the new object.
        If DesVectObj Is Nothing Then
            DesVectObj = New Cls2010VectorialObject
        End If

    End Sub

    '===========================================================================

    Public ReadOnly Property PicBfr_Width() As Long
        Get
            ' Reads PicBfr directly, so the buffer must exist; the export code calls these only
            ' after rendering.
            PicBfr_Width = PicBfr.Width
        End Get
    End Property

    Public ReadOnly Property PicBfr_Height() As Long
        Get
            PicBfr_Height = PicBfr.Height
        End Get
    End Property

    Public Sub AttachCaptionVObj(Optional ByVal RunOverOldIfExist As Boolean = False)

        ' Keeps an existing caption unless RunOverOldIfExist is set; forcing it replaces the
        ' caption with a new empty one.
        If (Not RunOverOldIfExist) And (CaptionAttachedVObj IsNot Nothing) Then Exit Sub

        CaptionAttachedVObj = Nothing
        CaptionAttachedVObj = New Cls2010VectorialObject

        ' The caption is never buffered, is sized to this object's Width and Height with empty
        ' RTF, and starts at x1 and y1 of zero.
        CaptionAttachedVObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Never_Buufer

        CaptionAttachedVObj.CreateVRftText(Width, Height, "", 1, 100, 0, 100, Nothing, 0)

        CaptionAttachedVObj.x1 = 0
        CaptionAttachedVObj.y1 = 0

    End Sub

    Public Sub DettachCaptionVObj()

        CaptionAttachedVObj = Nothing

    End Sub

    Public Property CaptionRTF() As String
        Get
            ' Reading or writing the caption creates it first if missing, so even a read leaves a
            ' caption object attached.
            Call AttachCaptionVObj()
            CaptionRTF = CaptionAttachedVObj.RtfText
        End Get
        Set(ByVal val As String)
            Call AttachCaptionVObj()
            CaptionAttachedVObj.RtfText = val
        End Set
    End Property

    Public Sub SetCaptionStyle(ByRef pStyle As Cls2010Styles)
        Call AttachCaptionVObj()
        ' Copies the given style into the caption's FillStyle through CloneStyleTo.
        pStyle.CloneStyleTo(CaptionAttachedVObj.FillStyle)
    End Sub

    Public Sub SetCaptionX1Y1(ByVal x1 As Long, ByVal y1 As Long)
        Call AttachCaptionVObj()
        CaptionAttachedVObj.x1 = x1
        CaptionAttachedVObj.y1 = y1
    End Sub

    'if True, then this means object is already backed up to Disk
    Public ReadOnly Property BuffersPushedToDisk() As Boolean
        Get
            BuffersPushedToDisk = l_BuffersPushedToDisk
        End Get
    End Property

    Private Function SaveOutputToBuffer() As Boolean
        Dim RetVal As Boolean

        ' RetVal starts as True, so a Buffered value outside the three cases still buffers.
        RetVal = True

        Select Case Buffered

            Case vObjBufferConsts.Never_Buufer
                RetVal = False

            Case vObjBufferConsts.Always_Buffer
                RetVal = True

            Case vObjBufferConsts.Auto_Buffer

                'HighComplexityVObject :Function decides the complexity weight of the object
                'is it enough to buffer this Object or not
                If HighComplexityVObject() Then RetVal = True Else RetVal = False

        End Select

        SaveOutputToBuffer = RetVal

    End Function

    Public ReadOnly Property BuffersAvailable() As Boolean
        Get
            BuffersAvailable = l_BuffersAvailable
        End Get
    End Property

    Public Sub AddObjectToGroup(ByRef ClsGroupVObj As ClsGroupVObj)

        ' Only the group's ID is kept, not the group object; zero is the value
        ' ReleaseObjectFromGroup stores for no group.
        l_RelatedGroupClassID = ClsGroupVObj.GroupClassID

    End Sub

    Public Sub ReleaseObjectFromGroup()

        l_RelatedGroupClassID = 0

    End Sub

    Public ReadOnly Property RelatedGroupClassID() As Long
        Get
            RelatedGroupClassID = l_RelatedGroupClassID
        End Get
    End Property

End Class
