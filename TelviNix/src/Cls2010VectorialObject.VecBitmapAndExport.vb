' Builds and describes vectorial bitmap objects, manages their styles, captions, names and
' buffering, and exports a rendered object to an HTML fragment. The three CreateVecBitmap
' overloads reset the object, attach a new Cls2010BitmapVectorialObj and point FillStyle and
' VectBitmapMaskStyle at its styles. The VObjBitmap_Set* methods later replace that content.
' HighComplexityVObject feeds SaveOutputToBuffer, which decides whether the output is buffered in
' Auto mode. ExportVObjToHTML clones the object for mouse-down and mouse-over states and renders
' each clone into its own buffers. It saves PNGs sized to the largest of them and emits both the
' markup and a preload script.
Option Strict Off
Option Explicit On


Imports TelviNix.MdlMain
Imports TelviNix.MdlVectorialObj
Imports System.Drawing.Drawing2D
Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Flattens each active style to the object's current Width and Height. Only the vectorial
    ''' bitmap case passes the caller's resize algorithm, and it does the same for its mask when one
    ''' exists; every other type always uses InterpolationMode.Default.
    ''' </summary>
    Private Sub FlattenStyles(Optional ByVal ForceModeClamp As Boolean = False, Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)


        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                ' A shape flattens its fill only when it is drawn filled (Filled or
                ' FilledAndOutlined), and its outline only when it is drawn outlined (OutLined or
                ' FilledAndOutlined), so a FilledAndOutlined shape flattens both.
                If vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled Or vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then vShape.ShapeFillStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)
                If vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then vShape.ShapeOutlineStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)
                Select Case vShape.DrawStyle
                    Case ShapeDrawStyle.ShapeDrawStyle_Filled
                    Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                    Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                End Select

            Case SelectionObjectType.type_RegularText
                vRftText.RtfTextFillStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)

            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.TextFillStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)

            Case SelectionObjectType.type_Line
                vLine.LineFillStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)

            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.BitmapStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, BitmapResizeAlgorytihm)
                If vVecBitmap.BitmapMaskStyle Is Nothing = False Then vVecBitmap.BitmapMaskStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, BitmapResizeAlgorytihm)

            Case SelectionObjectType.type_VectorialCurve
                vCurve.CurveFillStyle.FlattenStyle(CLng(Width), CLng(Height), ForceModeClamp, InterpolationMode.Default)
        End Select


    End Sub

    ''' <summary>
    ''' Creates a vectorial bitmap from a picture bitmap and an optional mask bitmap, using the
    ''' source rectangle xSrc, ySrc, WiSrc, HeSrc. A Wi or He of 0 means the object takes the inner
    ''' bitmap's size after loading.
    ''' </summary>
    Public Sub CreateVecBitmap(Optional ByRef Pic_Bmp As System.Drawing.Bitmap = Nothing, Optional ByRef Mask_Bmp As System.Drawing.Bitmap = Nothing, _
                            Optional ByVal Wi As Long = CLng(0), Optional ByVal He As Long = CLng(0), Optional ByVal FillOpacity As Long = CLng(100), Optional ByVal ObjAngle As Long = 0, _
                            Optional ByVal xSrc As Long = CLng(0), Optional ByVal ySrc As Long = CLng(0), Optional ByVal WiSrc As Long = CLng(0), _
                            Optional ByVal HeSrc As Long = CLng(0), Optional ByVal l_AntiAlias As Integer = 0, Optional ByVal l_Feather As Long = CLng(0), Optional ByVal l_SharpFeather As Long = 0, _
                             Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)

        ' ResetObject must run first, because the lines below rebuild the type, the bitmap object
        ' and every style reference from scratch.
        ResetObject()
        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj
        vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Bmp, xSrc, ySrc, WiSrc, HeSrc, bitmap_WarpMode)
        ' For example, Wi = 0 with a 320-pixel inner bitmap gives Width 320, while Wi = 200 gives
        ' Width 200 whatever the bitmap size.
        If Wi = CLng(0) Then Width = vVecBitmap.InnerBitmapWidth Else Width = Wi
        If He = CLng(0) Then Height = vVecBitmap.InnerBitmapHeight Else Height = He
        Me.FillOpacity = FillOpacity
        Angle = ObjAngle
        AntiAlias = l_AntiAlias
        Feather = l_Feather
        SharpFeather = l_SharpFeather
        ' FillStyle and VectBitmapMaskStyle are read from the bitmap object only after
        ' SetBitmapAndMask has run, so they reflect the newly loaded picture and mask.
        FillStyle = vVecBitmap.BitmapStyle
        VectBitmapMaskStyle = vVecBitmap.BitmapMaskStyle
    End Sub

    ''' <summary>
    ''' Builds the object from existing picture and mask styles at an explicit size. Unlike the
    ''' other overloads it sets no FillOpacity or Angle, so those keep whatever ResetObject left.
    ''' </summary>
    Public Sub CreateVecBitmap(ByRef Pic_Style As Cls2010Styles, ByRef Mask_Style As Cls2010Styles, _
                             ByVal Wi As Long, ByVal He As Long, _
                             Optional ByVal l_AntiAlias As Integer = 0, Optional ByVal l_Feather As Long = CLng(0), Optional ByVal l_SharpFeather As Long = 0)

        ResetObject()
        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj
        vVecBitmap.SetBitmapAndMask(Pic_Style, Mask_Style)
        Width = Wi
        Height = He
        AntiAlias = l_AntiAlias
        Feather = l_Feather
        SharpFeather = l_SharpFeather
        FillStyle = vVecBitmap.BitmapStyle
        VectBitmapMaskStyle = vVecBitmap.BitmapMaskStyle

    End Sub

    ''' <summary>
    ''' Same as the bitmap/bitmap overload, except the mask comes from a style instead of a bitmap.
    ''' Zero Wi or He again falls back to the inner bitmap size.
    ''' </summary>
    Public Sub CreateVecBitmap(ByRef Pic_Bmp As System.Drawing.Bitmap, ByRef Mask_Style As Cls2010Styles, _
                               Optional ByVal Wi As Long = CLng(0), Optional ByVal He As Long = CLng(0), Optional ByVal FillOpacity As Long = CLng(100), Optional ByVal ObjAngle As Long = 0, _
                               Optional ByVal xSrc As Long = CLng(0), Optional ByVal ySrc As Long = CLng(0), Optional ByVal WiSrc As Long = CLng(0), _
                               Optional ByVal HeSrc As Long = CLng(0), Optional ByVal l_AntiAlias As Integer = 0, Optional ByVal l_Feather As Long = CLng(0), Optional ByVal l_SharpFeather As Long = 0, _
                               Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)

        ResetObject()
        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj
        vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Style, xSrc, ySrc, WiSrc, HeSrc, bitmap_WarpMode)
        If Wi = CLng(0) Then Width = vVecBitmap.InnerBitmapWidth Else Width = Wi
        If He = CLng(0) Then Height = vVecBitmap.InnerBitmapHeight Else Height = He
        Me.FillOpacity = FillOpacity
        Angle = ObjAngle
        AntiAlias = l_AntiAlias
        Feather = l_Feather
        SharpFeather = l_SharpFeather
        FillStyle = vVecBitmap.BitmapStyle
        VectBitmapMaskStyle = vVecBitmap.BitmapMaskStyle

    End Sub


    ''' <summary>
    ''' Returns the inner picture bitmap only when the object is a vectorial bitmap and its bitmap
    ''' object exists; otherwise it returns Nothing.
    ''' </summary>
    Public ReadOnly Property VecBitmap_Pic_Pointer() As System.Drawing.Bitmap
        Get

            VecBitmap_Pic_Pointer = Nothing
            If ObjectType = SelectionObjectType.type_VectorialBitmap And vVecBitmap Is Nothing = False Then VecBitmap_Pic_Pointer = vVecBitmap.InnerBitmap_Pointer

        End Get
    End Property

    ''' <summary>
    ''' Mask counterpart of VecBitmap_Pic_Pointer: it returns Nothing unless the object is a
    ''' vectorial bitmap that has a bitmap object.
    ''' </summary>
    Public ReadOnly Property VecBitmap_Mask_Pointer() As System.Drawing.Bitmap
        Get

            VecBitmap_Mask_Pointer = Nothing
            If ObjectType = SelectionObjectType.type_VectorialBitmap And vVecBitmap Is Nothing = False Then VecBitmap_Mask_Pointer = vVecBitmap.InnerMask_Pointer

        End Get
    End Property


    ''' <summary>
    ''' Routes the display name to whichever sub-object matches ObjectType. For an unmatched type
    ''' the getter returns Nothing and the setter does nothing.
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
                Case SelectionObjectType.type_VectorialCurve
                    ObjectScreenName = vCurve.NameS
            End Select
        End Get
        Set(ByVal Value As String)

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.NameS = Value
                Case SelectionObjectType.type_RegularText
                    vRftText.NameS = Value
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.NameS = Value
                Case SelectionObjectType.type_Line
                    vLine.NameS = Value
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.NameS = Value
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.NameS = Value
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Renders into this object's own PicBfr and MskBfr. PicBfr_Width, PicBfr_Height and the HTML
    ''' export read those buffers afterwards, so this must run before they are used.
    ''' </summary>
    Public Sub RenderObjectToInnerBuffers(Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal, Optional ByVal RenderEffectsChain As Boolean = True, _
                                                     Optional ByRef l_RelatedRTFeditor As System.Windows.Forms.RichTextBox = Nothing, Optional ByVal ShowTextCaret As Boolean = False)

        RenderObjectTobitmap(PicBfr, MskBfr, RenderMode, RenderEffectsChain, l_RelatedRTFeditor, ShowTextCaret)

    End Sub

    Public Property ObjectKEY() As String
        Get
            ObjectKEY = l_ObjectKEY
        End Get
        Set(ByVal Value As String)
            l_ObjectKEY = Value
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

    Public ReadOnly Property LastSavePrevBGclr1() As System.Drawing.Color
        Get
            LastSavePrevBGclr1 = l_LastSavePrevBGclr1
        End Get
    End Property

    Public ReadOnly Property LastSavePrevBGclr2() As System.Drawing.Color
        Get
            LastSavePrevBGclr2 = l_LastSavePrevBGclr2
        End Get
    End Property

    ''' <summary>
    ''' Reports whether the last loaded file carried bitmap buffer information for the object; it is
    ''' only read here, never set.
    ''' </summary>
    Public ReadOnly Property LastLoadedFile_Had_VObjBimapsBuffersInfo() As Boolean
        Get
            LastLoadedFile_Had_VObjBimapsBuffersInfo = l_LastLoadedFile_Had_VObjBimapsBuffersInfo
        End Get
    End Property

    ''' <summary>
    ''' Calls through to the bitmap object without checking ObjectType or vVecBitmap, so it expects
    ''' a vectorial bitmap that has already been created.
    ''' </summary>
    Public Sub VecBitmap_StretchInnerBitmapAndMaskSizeToOuterSize(Optional ByVal FitImage As Boolean = True, Optional ByVal FitMask As Boolean = True)

        vVecBitmap.StretchInnerBitmapAndMaskSizeToOuterSize(FitImage, FitMask)

    End Sub

    ''' <summary>
    ''' Decides whether the object is costly to draw; SaveOutputToBuffer buffers the output in Auto
    ''' mode when this returns True. Higher ModeAutoBeffering_Level values raise the thresholds, and
    ''' at level 8 or more only the area test applies.
    ''' </summary>
    Public Function HighComplexityVObject() As Boolean

        Dim Vobj_HasEffects As Long

        HighComplexityVObject = False

        ' A rotation that is not a whole number of turns counts as complex below level 8. An Angle
        ' of 720 passes as unrotated, while 45 does not.
        If Angle Mod 360 <> 0 AndAlso VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            HighComplexityVObject = True : Exit Function
        ElseIf bmScreenWidth * bmScreenHeight > CLng(250000 + ((500 * VObjMemoryManage.ModeAutoBeffering_Level) ^ 2)) Then
            HighComplexityVObject = True : Exit Function
        ElseIf VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            If FillStyle Is Nothing = False Then
                If FillStyle.HighComplexityStyle Then
                    ' A complex fill style does not by itself make a vectorial bitmap complex.
                    If ObjectType <> SelectionObjectType.type_VectorialBitmap Then
                        HighComplexityVObject = True
                    End If
                End If
            End If
            If ShapeOutlineStyle Is Nothing = False Then
                ' Outline complexity only counts for shapes that actually draw an outline.
                If ShapeOutlineStyle.HighComplexityStyle And ObjectType = SelectionObjectType.type_Shape And (ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Or ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) Then HighComplexityVObject = True
            End If
            If VectBitmapMaskStyle Is Nothing = False Then
            End If
            If VObjEffects Is Nothing Then
            ElseIf VObjEffects.HighComplexityVObjEffects(Vobj_HasEffects) Or Vobj_HasEffects > 0 And bmScreenWidth * bmScreenHeight > CLng(600 * 600) Then
                HighComplexityVObject = True
            End If
        End If

    End Function

    ''' <summary>
    ''' When AutoStyleByMouseButton is 1 the getters return the colors as stored; any other value
    ''' swaps left and right. The setters always write their own field, so a value that is set can
    ''' come back from the opposite property.
    ''' </summary>
    Public Property AutoStyleLeftColor() As System.Drawing.Color
        Get

            If AutoStyleByMouseButton = 1 Then AutoStyleLeftColor = l_AutoStyleLeftColor Else AutoStyleLeftColor = l_AutoStyleRightColor

        End Get
        Set(ByVal Value As System.Drawing.Color)
            l_AutoStyleLeftColor = Value
        End Set
    End Property

    Public Property AutoStyleRightColor() As System.Drawing.Color
        Get

            If AutoStyleByMouseButton = 1 Then AutoStyleRightColor = l_AutoStyleRightColor Else AutoStyleRightColor = l_AutoStyleLeftColor

        End Get
        Set(ByVal Value As System.Drawing.Color)
            l_AutoStyleRightColor = Value
        End Set
    End Property

    ''' <summary>
    ''' These three setters do nothing unless the object is a vectorial bitmap with a bitmap object.
    ''' They always load with clamp warp mode.
    ''' </summary>
    Public Sub VObjBitmap_SetBitmapAndMask(Optional ByVal Pic_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal Mask_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal xSrc As Long = CLng(0), Optional ByVal ySrc As Long = CLng(0), Optional ByVal WiSrc As Long = CLng(0), Optional ByVal HeSrc As Long = CLng(0))

        If ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        vVecBitmap.SetBitmapAndMask(Pic_Hdc, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)

    End Sub
    Public Sub VObjBitmap_SetBitmap(Optional ByVal Pic_Hdc As System.Drawing.Bitmap = Nothing, _
                                        Optional ByVal xSrc As Long = CLng(0), Optional ByVal ySrc As Long = CLng(0), _
                                        Optional ByVal WiSrc As Long = CLng(0), Optional ByVal HeSrc As Long = CLng(0))

        If ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        ' The typed Nothing picks the bitmap-mask form of SetBitmapAndMask rather than the
        ' style-mask form also used in this file.
        vVecBitmap.SetBitmapAndMask(Pic_Hdc, CType(Nothing, Bitmap), xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)

    End Sub

    Public Sub VObjBitmap_SetMask(Optional ByVal Mask_Hdc As System.Drawing.Bitmap = Nothing, _
                                                Optional ByVal xSrc As Long = CLng(0), Optional ByVal ySrc As Long = CLng(0), _
                                                Optional ByVal WiSrc As Long = CLng(0), Optional ByVal HeSrc As Long = CLng(0))
        If ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        vVecBitmap.SetBitmapAndMask(Nothing, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)

    End Sub

    ''' <summary>
    ''' Hands the caller the buffer bitmap reference itself through the ByRef argument, so drawing
    ''' on it affects this object's buffer.
    ''' </summary>
    Public Sub Get_PicBfr_Pointer(ByRef p_Surface As System.Drawing.Bitmap)

        p_Surface = hDib_PicBfr

    End Sub

    Public Sub Get_MskBfr_Pointer(ByRef p_Surface As System.Drawing.Bitmap)

        p_Surface = hDIB_PicMsk

    End Sub

    ''' <summary>
    ''' Turns the object by l_AngDeg about an arbitrary axis. It adds the angle to Angle without
    ''' wrapping (350 + 20 gives 370) and moves the center around the axis point.
    ''' </summary>
    Public Sub RotateObjectOnCustomAxis(ByVal l_XAxis As Double, ByVal l_YAxis As Double, ByVal l_AngDeg As Double)

        Dim CBfr_x As Double
        Dim CBfr_y As Double
        Dim OriX As Double
        Dim OriY As Double

        OriX = xCenter
        OriY = yCenter

        Angle = Angle + l_AngDeg

        ' The point rotation receives 360 minus the requested angle. For example, a 90-degree turn
        ' passes 270, and the result becomes the new center.
        RotateSinglePointDBL(l_XAxis, l_YAxis, OriX, OriY, 360# - l_AngDeg, CBfr_x, CBfr_y, 0, True)

        xCenter = CBfr_x
        yCenter = CBfr_y

    End Sub

    ''' <summary>
    ''' The getter returns a path string only for shapes and Nothing otherwise, while the setter
    ''' writes to vShape whatever the type.
    ''' </summary>
    Public Property ShapeHQGdiPPathStr() As String
        Get
            If ObjectType = SelectionObjectType.type_Shape Then ShapeHQGdiPPathStr = vShape.ShapeHQGdiPPathStr
        End Get
        Set(ByVal Value As String)
            vShape.ShapeHQGdiPPathStr = Value
        End Set
    End Property

    Public Function ShapeLastRenderedAbsoluteHQGdiPPathStr() As String
        If ObjectType = SelectionObjectType.type_Shape Then ShapeLastRenderedAbsoluteHQGdiPPathStr = vShape.ShapeLastRenderedAbsoluteHQGdiPPathStr
    End Function

    ''' <summary>
    ''' Writes this object's rendered images as PNGs under Images\&lt;page name&gt; beside the page,
    ''' and returns an absolutely positioned DIV in Out_HtmlString. It appends image preload lines
    ''' to StrHTMLMainHeadScript. Returns True only when the base PNG is saved; otherwise neither
    ''' output string is changed.
    ''' </summary>
    Public Function ExportVObjToHTML(ByVal In_HTMLPagePath As String, ByRef Out_HtmlString As String, ByRef StrHTMLMainHeadScript As String) As Boolean


        Dim OnMs_Script As String
        Dim succ As Boolean
        Dim ExortAnimated As Boolean
        Dim CBfrX As Long
        Dim CBfrY As Long
        Dim PrevObjMouseDown As Cls2010VectorialObject
        Dim PrevObjMouseOver As Cls2010VectorialObject
        Dim Preload_Images_Script As String
        Preload_Images_Script = ""

        Dim In_HTMLPagesDirectory As String
        Dim In_HTMLPageName As String
        In_HTMLPagesDirectory = GetFileDir(In_HTMLPagePath)
        In_HTMLPageName = GetFileName(In_HTMLPagePath)

        If Me.Angle = 0 Then
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                Case SelectionObjectType.type_RegularText
                Case SelectionObjectType.type_TextOverPath
                Case SelectionObjectType.type_Line
                Case SelectionObjectType.type_VectorialBitmap
            End Select
        End If

        Dim ImageDirectory As String
        ImageDirectory = In_HTMLPagesDirectory & "\Images"
        ' Collapses doubled backslashes but keeps the first character apart, so a leading \\
        ' network prefix survives. For example, \\host\share\\Images becomes \\host\share\Images.
        ImageDirectory = Microsoft.VisualBasic.Left(ImageDirectory, 1) & Replace(Mid(ImageDirectory, 2), "\\", "\")
        If Dir(ImageDirectory, FileAttribute.Directory) = "" Then MkDir(ImageDirectory)

        ImageDirectory = ImageDirectory & "\" & In_HTMLPageName

        If Dir(ImageDirectory, FileAttribute.Directory) = "" Then MkDir(ImageDirectory)

        Dim PrevName, PrevName_MSDWN, PrevName_MSOV As String
        ' The three files share one stem: page name, object name and key. The mouse-down and
        ' mouse-over images add a suffix, so objects with different keys do not overwrite each
        ' other.
        PrevName = ImageDirectory & "\" & In_HTMLPageName & "_" & ObjectName & "_" & ObjectKEY & ".png"
        PrevName_MSDWN = ImageDirectory & "\" & In_HTMLPageName & "_" & ObjectName & "_" & ObjectKEY & "_MouseDown.png"
        PrevName_MSOV = ImageDirectory & "\" & In_HTMLPageName & "_" & ObjectName & "_" & ObjectKEY & "_MouseOver.png"

        Dim PrevW As Long
        Dim PrevH As Long

        ' PrevW and PrevH start at the on-screen size and grow to the largest buffer of the state
        ' clones. This way the base and state images are saved at one common size and can swap in
        ' the same IMG element.
        PrevW = bmScreenWidth
        PrevH = bmScreenHeight

        ' Each state clone is made and rendered only when its action is Effects_ScriptAction, and
        ' the later uses are guarded by the same test.
        If HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
            PrevObjMouseDown = New Cls2010VectorialObject
            CloneTo(PrevObjMouseDown, True, True, True, True)
            PrevObjMouseDown.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderOnMouseDown, True, Nothing, False)
            If PrevObjMouseDown.PicBfr_Width > PrevW Then PrevW = PrevObjMouseDown.PicBfr_Width
            If PrevObjMouseDown.PicBfr_Height > PrevH Then PrevH = PrevObjMouseDown.PicBfr_Height
        End If

        If HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
            PrevObjMouseOver = New Cls2010VectorialObject
            CloneTo(PrevObjMouseOver, True, True, True, True)
            PrevObjMouseOver.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderOnMouseOver, True, Nothing, False)
            If PrevObjMouseOver.PicBfr_Width > PrevW Then PrevW = PrevObjMouseOver.PicBfr_Width
            If PrevObjMouseOver.PicBfr_Height > PrevH Then PrevH = PrevObjMouseOver.PicBfr_Height
        End If

        If SaveVObjViewToPNG(PrevName, PrevW, PrevH) Then

            Dim CleanKey As String
            ' Hyphens in the key are replaced so it can serve as part of a script variable name
            ' and as the IMG NAME.
            CleanKey = Replace(ObjectKEY, "-", "_")

            Preload_Images_Script = Preload_Images_Script & vbNewLine & "Pic_" & CleanKey & "=new Image()" & vbNewLine
            Preload_Images_Script = Preload_Images_Script & "Pic_" & CleanKey & ".src=""" & GetRelativePath(PrevName, In_HTMLPagesDirectory, True) & """" & vbNewLine

            ' The DIV is moved left and up by half the growth so the enlarged image stays centred
            ' on the object. For example, width 100 grown to 140 moves it 20 pixels left. The
            ' division gives a Double that is rounded into the Long.
            CBfrX = bmScreenLeft - ((PrevW - bmScreenWidth) / 2)
            CBfrY = bmScreenTop - ((PrevH - bmScreenHeight) / 2)

            Out_HtmlString = "<!--" & ObjectName & "(" & ObjectKEY & ") -->" & vbNewLine
            Out_HtmlString = Out_HtmlString & "<DIV STYLE=""position:absolute; left:" & CBfrX & "; top:" & CBfrY & """>" & vbNewLine

            If HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If PrevObjMouseDown.SaveVObjViewToPNG(PrevName_MSDWN, PrevW, PrevH) Then
                    Preload_Images_Script = Preload_Images_Script & vbNewLine & "Pic_MouseDown_" & CleanKey & "=new Image()" & vbNewLine
                    Preload_Images_Script = Preload_Images_Script & "Pic_MouseDown_" & CleanKey & ".src=""" & GetRelativePath(PrevName_MSDWN, In_HTMLPagesDirectory, True) & """" & vbNewLine

                    OnMs_Script = OnMs_Script & _
                                " onmousedown=""javascript:document['" & CleanKey & "'].src=Pic_MouseDown_" & CleanKey & ".src"" "
                End If
                ' The clone is released here once its image has been handled, whether or not its
                ' PNG was saved.
                PrevObjMouseDown = Nothing
                succ = True
            End If
            If HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If PrevObjMouseOver.SaveVObjViewToPNG(PrevName_MSOV, PrevW, PrevH) Then
                    Preload_Images_Script = Preload_Images_Script & vbNewLine & "Pic_MouseOver_" & CleanKey & "=new Image()" & vbNewLine
                    Preload_Images_Script = Preload_Images_Script & "Pic_MouseOver_" & CleanKey & ".src=""" & GetRelativePath(PrevName_MSOV, In_HTMLPagesDirectory, True) & """" & vbNewLine

                    OnMs_Script = OnMs_Script & _
                                " onmouseover=""javascript:document['" & CleanKey & "'].src=Pic_MouseOver_" & CleanKey & ".src"" "
                End If
                PrevObjMouseOver = Nothing
                ExortAnimated = True
            End If

            ' onmouseout restores the base image only when a mouse-over image was exported.
            If ExortAnimated = True Then

                OnMs_Script = OnMs_Script & _
                            " onmouseout=""javascript:document['" & CleanKey & "'].src=Pic_" & CleanKey & ".src"" "
            End If

            ' With no link, mouse-up returns to the mouse-over image if one exists, otherwise to
            ' the base image. This applies only when the mouse-down state was handled.
            If succ = True And HTML_Attr_LinkToURL = "" Then

                OnMs_Script = OnMs_Script & _
                            " onmouseup=""javascript:document['" & CleanKey & "'].src=" & If(ExortAnimated, "Pic_MouseOver_", "Pic_") & CleanKey & ".src"" "

            End If

            ' With a link, the script handlers go on the A element; otherwise they are added to
            ' the IMG tag at the end below.
            If HTML_Attr_LinkToURL <> "" Then Out_HtmlString = Out_HtmlString & vbTab & "<A HREF=""" & HTML_Attr_LinkToURL & """" & OnMs_Script & ">" & vbNewLine

            Out_HtmlString = Out_HtmlString & vbTab & "<IMG SRC=""" & GetRelativePath(PrevName, In_HTMLPagesDirectory, True) & """ NAME=""" & CleanKey & """ "
            If HTML_Attr_ID <> "" Then Out_HtmlString = Out_HtmlString & " ID=""" & HTML_Attr_ID & """ "
            Out_HtmlString = Out_HtmlString & " Width=""" & PrevW & """ height=""" & PrevH & """ ALT=""" & HTML_Attr_ALT & """ CLASS=""" & HTML_Attr_Class & """ STYLE=""" & HTML_Attr_Style & """ Border=""0"" "
            Out_HtmlString = Out_HtmlString & HTML_Attr_OtherObjAttrs

            If HTML_Attr_LinkToURL <> "" Then
                Out_HtmlString = Out_HtmlString & ">" & vbNewLine
                Out_HtmlString = Out_HtmlString & vbTab & "</A>" & vbNewLine
            Else
                Out_HtmlString = Out_HtmlString & OnMs_Script & " >" & vbNewLine
            End If
            Out_HtmlString = Out_HtmlString & "</DIV>"

            ' The preload block is headed with the object name and key so the combined head script
            ' shows which object each image belongs to.
            If Preload_Images_Script <> "" Then StrHTMLMainHeadScript = StrHTMLMainHeadScript & "// Preload " & ObjectName & "(" & ObjectKEY & ") Images" & vbNewLine & Preload_Images_Script & vbNewLine
            ExportVObjToHTML = True

        End If

    End Function
    Public Function SaveVObjViewToPNG(ByVal OutputPNGFilePath As String, Optional ByVal CropW As Long = 0, Optional ByVal CropH As Long = 0) As Boolean

    End Function

    ''' <summary>
    ''' Passes the effects object's panel-update event on to this object's own listeners.
    ''' </summary>
    Private Sub VObjEffects_UpdateRelatedCtlObjEffectsPanel() Handles VObjEffects.UpdateRelatedCtlObjEffectsPanel

        RaiseEvent VObjUpdateRelatedCtlObjEffectsPanel()

    End Sub

    ''' <summary>
    ''' Only guarantees that a destination object exists; a Nothing argument is replaced with a new
    ''' object through ByRef.
    ''' </summary>
    Public Sub CloneHTMLRenderAttributesTo(ByRef DesVectObj As Cls2010VectorialObject)

        If DesVectObj Is Nothing Then DesVectObj = New Cls2010VectorialObject

    End Sub

    ''' <summary>
    ''' Reads the rendered picture buffer, so RenderObjectToInnerBuffers (or another render into
    ''' PicBfr) must have run first.
    ''' </summary>
    Public ReadOnly Property PicBfr_Width() As Long
        Get
            PicBfr_Width = PicBfr.Width
        End Get
    End Property

    Public ReadOnly Property PicBfr_Height() As Long
        Get
            PicBfr_Height = PicBfr.Height
        End Get
    End Property

    ''' <summary>
    ''' Creates the caption object unless one exists and RunOverOldIfExist is False. The caption is
    ''' never buffered, starts as empty RTF text sized to this object, and sits at x1, y1 of 0.
    ''' </summary>
    Public Sub AttachCaptionVObj(Optional ByVal RunOverOldIfExist As Boolean = False)

        If RunOverOldIfExist = False And CaptionAttachedVObj Is Nothing = False Then Exit Sub
        CaptionAttachedVObj = Nothing
        CaptionAttachedVObj = New Cls2010VectorialObject
        CaptionAttachedVObj.Buffered = vObjBufferConsts.Never_Buufer
        CaptionAttachedVObj.CreateVRftText(CLng(Me.Width), CLng(Me.Height), "", 1, 100, 0, 100, Nothing, 0)
        CaptionAttachedVObj.x1 = 0
        CaptionAttachedVObj.y1 = 0

    End Sub

    Public Sub DettachCaptionVObj()

        CaptionAttachedVObj = Nothing

    End Sub

    Public Property CaptionRTF() As String
        Get
            ' Reading the caption creates one if none exists, so even a read attaches a caption
            ' object.
            AttachCaptionVObj()
            CaptionRTF = CaptionAttachedVObj.RtfText
        End Get
        Set(ByVal Value As String)
            AttachCaptionVObj()
            CaptionAttachedVObj.RtfText = Value
        End Set
    End Property

    Public Sub SetCaptionStyle(ByRef pStyle As Cls2010Styles)
        AttachCaptionVObj()
        ' Copies the given style into the caption's fill style, so later changes to pStyle do not
        ' follow through this call.
        pStyle.CloneStyleTo(CaptionAttachedVObj.FillStyle)
    End Sub

    Public Sub SetCaptionX1Y1(ByVal x1 As Long, ByVal y1 As Long)
        AttachCaptionVObj()
        CaptionAttachedVObj.x1 = x1
        CaptionAttachedVObj.y1 = y1
    End Sub

    Public ReadOnly Property PicBufferPushed() As Boolean
        Get
            PicBufferPushed = l_PicBufferPushed
        End Get
    End Property

    Public ReadOnly Property MskBufferPushed() As Boolean
        Get
            MskBufferPushed = l_MskBufferPushed
        End Get
    End Property

    ''' <summary>
    ''' Never_Buufer gives False and Always_Buffer gives True. Auto_Buffer follows
    ''' HighComplexityVObject, and any other Buffered value falls through to the initial True.
    ''' </summary>
    Private Function SaveOutputToBuffer() As Boolean

        SaveOutputToBuffer = True
        Select Case Buffered
            Case vObjBufferConsts.Never_Buufer : SaveOutputToBuffer = False
            Case vObjBufferConsts.Always_Buffer : SaveOutputToBuffer = True
            Case vObjBufferConsts.Auto_Buffer
                If HighComplexityVObject = True Then
                    SaveOutputToBuffer = True
                Else
                    SaveOutputToBuffer = False
                End If
        End Select

        Return SaveOutputToBuffer

    End Function

    Public ReadOnly Property BuffersAvailable() As Boolean
        Get
            BuffersAvailable = l_BuffersAvailable
        End Get
    End Property

    ''' <summary>
    ''' Membership is recorded only as the group's ID. ReleaseObjectFromGroup sets it to 0, which is
    ''' the value this code uses for "no group".
    ''' </summary>
    Public Sub AddObjectToGroup(ByRef ClsGroupVObj As ClsGroupVObj)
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
