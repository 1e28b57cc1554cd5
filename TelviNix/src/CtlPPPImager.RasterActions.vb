' Applies raster actions to the pixel images of vector objects, limited by the current selection
' mask when one exists. The overload that takes a RasterActionType asks the user to confirm
' rasterizing, packs its arguments into a ClsRasterActionCommand and passes it to the overload
' that takes that command. That overload records history entries before and after the change, then
' runs the per-object overload on every selected object, or on the active object when none is
' selected. The per-object overload rasterizes when needed, works out the limiting mask buffer and
' its offset, and hands the outline, fill or mask image to the overload taking an image, a mask
' buffer and offsets. The read-only properties and the Does... functions decide whether the
' targets hold vector data, which drives both the prompt and the kind of history entry saved.
Imports Telerik.WinControls
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports IEvolution2.IEvolution
Imports System.Math
Imports System.Runtime.InteropServices
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "VARIABLES"

    'OTHS

#End Region

#Region "Queyrrising"

#End Region

    ''' <summary>
    ''' Applies one raster action to a single object and returns the RGBLut of the last image
    ''' processed. The mode and the action decide whether the object is rasterized. The selection
    ''' mask, or a pattern built from l_Texture, limits the change, and the draw style and
    ''' l_RunCommandMode pick the images. When a selection exists but neither a mask overlap nor a
    ''' texture yields a buffer, nothing is applied or redrawn and the default result is returned.
    ''' </summary>
    Public Function ApplyRasterAction(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal RefreshView As Boolean = True, Optional ByVal RefreshSelAreaMask As Boolean = False, Optional ByRef l_Texture As Cls2010PatternTexture = Nothing, Optional ByVal RasterAction As RasterActionType = RasterActionType.RGB, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal OutputOpacity As Integer = 255, _
                                                Optional ByVal PreviewMode As Boolean = False, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, _
                                                Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As RGBLut

        ' Shadows the field of the same name and starts as Nothing. It ends up pointing either at
        ' the shared field buffer or at a buffer made here, and that decides whether it is
        ' disposed at the end.
        Dim SelAreaMsk_RealMaskBuffer As Bitmap
        Dim SelUseMask As Boolean
        Dim ObjMustBeRasterized As Boolean

        ' Offsets of the object's surface relative to the selection mask, passed to every image
        ' call. They stay 0 when the mask does not apply.
        Dim ApplyCustomSurfaceDX As Long = 0, ApplyCustomSurfaceDY As Long = 0
        SelUseMask = False
        ObjMustBeRasterized = False


        ' Any selection makes the mask apply. The mask itself is rebuilt only on request, because
        ' the command overload rebuilds it once and then passes False for each object.
        If SelectedArea = True Then

            If RefreshSelAreaMask = True Then RefreshSelectedAreaRealMask()
            SelUseMask = True

        End If

        ' Forces rasterizing when the mode goes beyond the plain bitmap and the object is not a
        ' plain bitmap, that is, any non-bitmap type or a bitmap carrying an alpha mask. In the
        ' default bitmap-only mode this test never sets the flag.
        If l_RunCommandMode <> RasterActionMode.RunActionOnObjectBitmap AndAlso (l_VObj.ObjectType <> SelectionObjectType.type_VectorialBitmap Or (l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap And l_VObj.ObjectHaveAlphaMask)) Then ObjMustBeRasterized = True
        ' Overlay actions rasterize every object regardless of type or mode.
        If RasterAction = CtlPPPImager.RasterActionType.ObjectOverlay Or RasterAction = CtlPPPImager.RasterActionType.ObjectMASKOverlay Then ObjMustBeRasterized = True

        If SelectedArea = True And (l_RunCommandMode = RasterActionMode.RunActionOnObjectMask Or l_RunCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask) Then SelUseMask = True


        ' The mask is used only when the visible object's screen rectangle overlaps the mask
        ' rectangle. The edge comparisons are inclusive, so touching edges count. On overlap
        ' RasterizeObject is called whatever the type.
        If SelUseMask = True And l_VObj.Visible = True And l_VObj.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And l_VObj.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And l_VObj.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And l_VObj.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top Then

            RasterizeObject(l_VObj, False, True)
            SelAreaMsk_RealMaskBuffer = Me.SelAreaMsk_RealMaskBuffer
            ' Offset = object left + security border − mask X. Example: mask X 100, object left
            ' 120, border 10 gives DX = -(100 − 120 − 10) = 30. The Y offset is worked the same
            ' way from the tops.
            ApplyCustomSurfaceDX = -(SelAreaMsk_RealMaskSizeLocation.X - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder)
            ApplyCustomSurfaceDY = -(SelAreaMsk_RealMaskSizeLocation.Y - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder)

        Else
            ' Without a usable mask, the object is rasterized only if flagged above, and its
            ' raster effects are preset before the image calls.
            If ObjMustBeRasterized = True Then RasterizeObject(l_VObj, False, True)

            l_VObj.Preset_VObjRasterEffects(False, InterpolationMode.Default)

        End If

        If RasterAction = CtlPPPImager.RasterActionType.ObjectOverlay Or RasterAction = CtlPPPImager.RasterActionType.ObjectMASKOverlay Then
            ' Overlay Param1 and Param2 arrive in screen coordinates and are moved into the
            ' object's surface space. Example: Param1 300, bmScreenLeft 120, border 10 gives 170.
            Param1 = Param1 - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder
            Param2 = Param2 - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder
        End If

        ' With a texture, a pattern buffer replaces the selection mask as the limiting buffer. A
        ' styler set to a custom pattern gets a copy of the texture and paints it into a new 24bpp
        ' bitmap.
        If l_Texture IsNot Nothing AndAlso l_Texture.lImage IsNot Nothing Then

            Dim l_Styler As Cls2010Styles = New Cls2010Styles(True)
            l_Styler.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
            l_Texture.ClonePattenTextureTo(l_Styler.PosStyle_Pattern)

            ' The pattern buffer takes the field mask's size when one exists, otherwise the
            ' object's screen size. Offsets computed above are kept as they are.
            If Me.SelAreaMsk_RealMaskBuffer Is Nothing Then
                SelAreaMsk_RealMaskBuffer = New Bitmap(CInt(l_VObj.bmScreenWidth), CInt(l_VObj.bmScreenHeight), Imaging.PixelFormat.Format24bppRgb)
            Else
                SelAreaMsk_RealMaskBuffer = New Bitmap(Me.SelAreaMsk_RealMaskBuffer.Width, Me.SelAreaMsk_RealMaskBuffer.Height, Imaging.PixelFormat.Format24bppRgb)

            End If

            l_Styler.SetPosStyler_Style_To_Bitmap(SelAreaMsk_RealMaskBuffer, 0, 0, SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False, 0, -1, -1, InterpolationMode.Default)

            If Me.SelAreaMsk_RealMaskBuffer IsNot Nothing Then
                ' When a selection mask exists, the pattern buffer and the field mask are both
                ' passed to BitBltBlueChLowValueFast before the pattern is used.
                MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(SelAreaMsk_RealMaskBuffer, Me.SelAreaMsk_RealMaskBuffer)
            End If

        End If

        ' Stays at its default when no image call below runs, for example in the do-nothing mode
        ' on a non-shape object whose mask is locked.
        Dim rst As RGBLut


        ' Work proceeds either without a selection, or with one only when a limiting buffer
        ' exists. A selection that misses the object, with no texture, skips everything, including
        ' rendering and refresh.
        If (SelectedArea = True And (SelAreaMsk_RealMaskBuffer IsNot Nothing)) Or SelectedArea = False Then

            Select Case l_VObj.ObjectType
                Case SelectionObjectType.type_Shape
                    ' An outline, whether alone or with a fill, is processed first through the
                    ' outline style image.
                    If l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                        rst = ApplyRasterAction(l_VObj.ShapeOutlineStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                 Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                    End If
                    ' Shapes that are not filled jump straight to rendering, so their fill and
                    ' mask images stay untouched. Filled-and-outlined shapes get both outline and
                    ' fill changed.
                    If l_VObj.ShapeDrawStyle <> ShapeDrawStyle.ShapeDrawStyle_Filled And l_VObj.ShapeDrawStyle <> ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then GoTo CONTINUEHERE

            End Select

            ' Picks the target images by mode. Where two images are processed, rst keeps the later
            ' result.
            Select Case l_RunCommandMode
                Case RasterActionMode.RunActionOnObjectBitmap
                    rst = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                 Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                Case RasterActionMode.RunActionOnObjectMask
                    If l_VObj.VectBitmapMaskStyle IsNot Nothing Then rst = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                 Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                ' Fill first, then the mask if a mask style exists, in which case rst is the
                ' mask's result.
                Case RasterActionMode.RunActionOnObjectBitmapANDMask
                    rst = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                 Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                    If l_VObj.VectBitmapMaskStyle IsNot Nothing Then rst = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                ' A locked mask sends the action to the fill image; an unlocked one sends it to
                ' the mask, if there is one.
                Case RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap
                    If l_VObj.MaskLockMode = MaskLockOptions.MaskIs_Locked Then
                        rst = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                  Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                    Else
                        If l_VObj.VectBitmapMaskStyle IsNot Nothing Then rst = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                      Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                    End If

                ' With a locked mask this mode changes no image, but the object is still rendered
                ' and refreshed below.
                Case RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing
                    If l_VObj.MaskLockMode <> MaskLockOptions.MaskIs_Locked Then
                        If l_VObj.VectBitmapMaskStyle IsNot Nothing Then rst = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, SelAreaMsk_RealMaskBuffer, ApplyCustomSurfaceDX, ApplyCustomSurfaceDY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, _
                                      Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                    End If

            End Select

CONTINUEHERE:
            ' Rebuilds the object's inner buffers from the changed images. The refresh is optional
            ' so that the command overload can redraw once for all objects.
            l_VObj.RenderObjectToInnerBuffers()
            If RefreshView = True Then RefresfPartOfViewRect_RefreshObjectRect(l_VObj)
        End If

        ' Disposes only a buffer created here for a texture. The shared field buffer belongs to
        ' the control and must survive the call.
        If SelAreaMsk_RealMaskBuffer IsNot Nothing AndAlso SelAreaMsk_RealMaskBuffer IsNot Me.SelAreaMsk_RealMaskBuffer Then SelAreaMsk_RealMaskBuffer.Dispose()

        Return rst

    End Function

    ''' <summary>
    ''' True only with a selection area. With selected objects, it is true when any object that is
    ''' not a plain bitmap (a non-bitmap type, or a bitmap with an alpha mask) reports that it needs
    ''' rasterizing. Otherwise the active object's flag is used unless it is a bitmap, and there is
    ''' no alpha-mask check on that path.
    ''' </summary>
    Public ReadOnly Property ShowRaterizeAlert() As Boolean
        Get
            Dim rst As Boolean = False

            If SelectedArea = True Then
                If ObjectSelected = True Then
                    Dim l_Vobj As Cls2010VectorialObject = Nothing
                    Dim l_GetNextObjPos As Integer = 0
                    While GetNextSelectedObject(l_GetNextObjPos, l_Vobj) = True
                        If (l_Vobj.ObjectType <> SelectionObjectType.type_VectorialBitmap Or (l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap And l_Vobj.ObjectHaveAlphaMask = True)) AndAlso l_Vobj.ObjectNeedRasterizeBeforeRasterChange = True Then rst = True : Exit While
                    End While

                Else
                    If PPPImgActiveFrame_ActiveObject.ObjectType <> SelectionObjectType.type_VectorialBitmap Then rst = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange

                End If

            End If

            Return rst

        End Get

    End Property

    ''' <summary>
    ''' True when any selected object is a non-bitmap type or a bitmap with an alpha mask. With no
    ''' object selection, only the active object's type is checked. The selection area plays no
    ''' part.
    ''' </summary>
    Public ReadOnly Property SelectedObjectsContainsVectorialObjects() As Boolean
        Get
            Dim rst As Boolean = False
            If ObjectSelected = True Then
                Dim l_Vobj As Cls2010VectorialObject = Nothing
                Dim l_GetNextObjPos As Integer = 0
                While GetNextSelectedObject(l_GetNextObjPos, l_Vobj) = True
                    If l_Vobj.ObjectType <> SelectionObjectType.type_VectorialBitmap Or (l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap And l_Vobj.ObjectHaveAlphaMask = True) Then rst = True : Exit While
                End While

            Else
                If PPPImgActiveFrame_ActiveObject.ObjectType <> SelectionObjectType.type_VectorialBitmap Then rst = True

            End If

            Return rst
        End Get

    End Property

    ''' <summary>
    ''' Scans layers 1 through ImageObjectsCount with the same vector test and stops at the first
    ''' match. With no layers it returns False.
    ''' </summary>
    Public ReadOnly Property ActiveFrameContainsVectorialObjects() As Boolean
        Get
            Dim rst As Boolean = False
            Dim l_Vobj As Cls2010VectorialObject
            For l_LayerIdx As Long = 1 To ImageObjectsCount
                l_Vobj = GetLayerVObjRef(l_LayerIdx)

                If l_Vobj.ObjectType <> SelectionObjectType.type_VectorialBitmap Or (l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap And l_Vobj.ObjectHaveAlphaMask = True) Then rst = True : Exit For
            Next

            Return rst
        End Get

    End Property

#Region "Deer"
    ''' <summary>
    ''' Aquest mètode ve a dir 'RM_SObjOrAObjs_Rst' o Does Mask Selected Objects Or Active Objects Need To Be Rasterized Before Rater-ACTION Command.
    ''' </summary>

#End Region

    ''' <summary>
    ''' For the four modes that touch the fill bitmap, the older rule decides. For
    ''' RunActionOnObjectMask and any other mode, vector data among the targets or any selection
    ''' area means rasterizing is needed. Both operands of Or are evaluated.
    ''' </summary>
    Public Function DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(ByVal l_RasterCommandMode As RasterActionMode) As Boolean
        Dim rst As Boolean = False

        If l_RasterCommandMode = RasterActionMode.RunActionOnObjectBitmap Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing Then
            rst = DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014

        Else
            rst = SelectedObjectsContainsVectorialObjects Or SelectedArea

        End If

        Return rst

    End Function

    ''' <summary>
    ''' Only the two overlay actions can return True: when any selected object, or else the active
    ''' object, flags a need to rasterize. Every other action type returns False.
    ''' </summary>
    Public Function DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(ByVal l_RasterCommandType As CtlPPPImager.RasterActionType) As Boolean
        Dim rst As Boolean = False

        Select Case l_RasterCommandType
            Case CtlPPPImager.RasterActionType.ObjectOverlay, CtlPPPImager.RasterActionType.ObjectMASKOverlay

                If ObjectSelected = True Then
                    Dim l_Vobj As Cls2010VectorialObject = Nothing
                    Dim l_GetNextObjPos As Integer = 0
                    While GetNextSelectedObject(l_GetNextObjPos, l_Vobj) = True
                        If l_Vobj.ObjectNeedRasterizeBeforeRasterChange = True Then rst = True : Exit While
                    End While

                Else
                    rst = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange
                End If

        End Select

        Return rst

    End Function

    ''' <summary>
    ''' With a selection area, true when any selected object, or else the active object, flags a
    ''' need to rasterize. Without one, true only for a shape drawn filled and outlined, because the
    ''' per-object overload changes both its outline and fill images.
    ''' </summary>
    Public ReadOnly Property DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014() As Boolean
        Get

            Dim rst As Boolean = False

            If SelectedArea = True Then
                If ObjectSelected = True Then
                    Dim l_Vobj As Cls2010VectorialObject = Nothing
                    Dim l_GetNextObjPos As Integer = 0
                    While GetNextSelectedObject(l_GetNextObjPos, l_Vobj) = True
                        If l_Vobj.ObjectNeedRasterizeBeforeRasterChange = True Then rst = True : Exit While
                    End While

                Else
                    rst = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange
                End If

            Else
                If ObjectSelected = True Then
                    Dim l_Vobj As Cls2010VectorialObject = Nothing
                    Dim l_GetNextObjPos As Integer = 0
                    While GetNextSelectedObject(l_GetNextObjPos, l_Vobj) = True
                        If l_Vobj.ObjectType = SelectionObjectType.type_Shape And l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then rst = True : Exit While
                    End While

                Else
                    If PPPImgActiveFrame_ActiveObject.ObjectType = SelectionObjectType.type_Shape And PPPImgActiveFrame_ActiveObject.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then rst = True

                End If


            End If

            Return rst



        End Get
    End Property

    Public Function ApplyRasterAction(ByVal RatsreAction As RasterActionType, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByRef l_Texture As Cls2010PatternTexture = Nothing, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                        Optional ByVal PreviewMode As Boolean = False, Optional ByVal OutputOpacity As Integer = 255, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, _
                                        Optional ByRef AdditionalAdvancedParams As Object = Nothing, Optional ByVal ShowRaterizeMessageAlert As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As RGBLut

            ' The prompt appears only when requested. In bitmap mode it shows when
            ' ShowRaterizeAlert holds, or for an overlay action when the targets hold vector data,
            ' because And binds tighter than Or. In other modes any vector data triggers it.
            ' Answering No redraws the whole view and returns the default result with nothing
            ' changed.
            If ShowRaterizeMessageAlert = True Then
                If l_RunCommandMode = RasterActionMode.RunActionOnObjectBitmap Then
                    If ((ShowRaterizeAlert = True) Or ((RatsreAction = CtlPPPImager.RasterActionType.ObjectOverlay) Or (RatsreAction = CtlPPPImager.RasterActionType.ObjectMASKOverlay)) And (SelectedObjectsContainsVectorialObjects = True)) Then
                        If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then RefresfALLViewRect(False, True) : Exit Function

                    End If

                Else
                    If SelectedObjectsContainsVectorialObjects = True Then
                        If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then RefresfALLViewRect(False, True) : Exit Function


                    End If

                End If

            End If

            Dim p_ActionCommand As New ClsRasterActionCommand

            ' Packs every argument into one command object, so both entry points share the same
            ' path, history included.
            p_ActionCommand.SetActionCommand(RatsreAction, l_Texture, OutputBlendMode, OutputOpacity, Param1, Param2, Param3, Param4, Param5, Param6, l_RunCommandMode, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
            Dim rst As RGBLut = ApplyRasterAction(p_ActionCommand, AddSelectActionToHistory, ActionHistoryDescription, RefreshSelAreaMask, PreviewMode, RefreshView)
            p_ActionCommand = Nothing

            Return rst
    End Function

    ''' <summary>
    ''' Runs a packed command on all selected objects, or on the active object when none is
    ''' selected. With AddSelectActionToHistory, it records a B entry before the change and an A
    ''' entry carrying the command after it. The B entry's kind depends on the mode, the selection
    ''' area and whether objects must be rasterized.
    ''' </summary>
    Public Function ApplyRasterAction(ByRef l_ActionCommand As ClsRasterActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByVal PreviewMode As Boolean = False, Optional ByVal RefreshView As Boolean = True) As RGBLut

        Dim l_GetNextObjPos As Integer = 0
        Dim p_RedrawRect As Rectangle
        Dim l_rect As Rectangle
        Dim l_Initialized As Boolean = False
        Dim l_Vobj As Cls2010VectorialObject
        Dim rst As RGBLut

        ' The mask is rebuilt once here, and the per-object calls below pass False so it is not
        ' rebuilt for each object.
        If RefreshSelAreaMask = True Then RefreshSelectedAreaRealMask()

        ' When no rasterizing is needed, a narrow entry is enough and the general logic is
        ' skipped: fill, mask or both for objects, or the rasterized area under a selection.
        ' RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap has no case here and
        ' always reaches the general logic.
        If AddSelectActionToHistory = True Then
            Select Case l_ActionCommand.RunCommandMode
                Case RasterActionMode.RunActionOnObjectBitmap
                    If Not DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) And l_ActionCommand.RasterAction <> CtlPPPImager.RasterActionType.ObjectOverlay And l_ActionCommand.RasterAction <> CtlPPPImager.RasterActionType.ObjectMASKOverlay Then
                        If SelectedArea = False Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, ActionHistoryDescription)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription)
                        End If
                        GoTo NOHISTORYADD
                    End If
                Case RasterActionMode.RunActionOnObjectMask, RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing
                    If Not DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Then
                        If SelectedArea = False Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B, ActionHistoryDescription)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription)
                        End If
                        GoTo NOHISTORYADD
                    End If
                Case RasterActionMode.RunActionOnObjectBitmapANDMask
                    If Not DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) And l_ActionCommand.RasterAction <> CtlPPPImager.RasterActionType.ObjectOverlay And l_ActionCommand.RasterAction <> CtlPPPImager.RasterActionType.ObjectMASKOverlay Then
                        If SelectedArea = False Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B, ActionHistoryDescription)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription)
                        End If
                        GoTo NOHISTORYADD
                    End If
            End Select


            ' Records full object data when any rasterizing is needed, either by mode or by the
            ' overlay test. That test is called with both overlay types, whatever the actual
            ' action is.
            If DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Or DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(CtlPPPImager.RasterActionType.ObjectOverlay) Or DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(CtlPPPImager.RasterActionType.ObjectMASKOverlay) Then
                AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, ActionHistoryDescription)

            Else
                If Not l_ActionCommand.RasterAction = CtlPPPImager.RasterActionType.ObjectOverlay And Not l_ActionCommand.RasterAction = CtlPPPImager.RasterActionType.ObjectMASKOverlay Then
                    AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription)

                Else
                    ' For overlays, AdditionalAdvancedParams must hold the source
                    ' Cls2010VectorialObject, and its screen rectangle is recorded as the custom
                    ' area. Example: left 40, top 50, size 200×100 records the rectangle (40, 50,
                    ' 200, 100).
                    Dim l_OverlaySrcVObj As Cls2010VectorialObject = l_ActionCommand.p_AdditionalAdvancedParams

                    Dim rect As Rectangle
                    rect.X = CInt(l_OverlaySrcVObj.bmScreenLeft)
                    rect.Y = CInt(l_OverlaySrcVObj.bmScreenTop)
                    rect.Width = CInt(l_OverlaySrcVObj.bmScreenWidth)
                    rect.Height = CInt(l_OverlaySrcVObj.bmScreenHeight)

                    AddActionToHistory(HistoryAddActionType.Object_CustomRasterizedArea_Changed_B, ActionHistoryDescription, rect)


                End If

            End If

NOHISTORYADD:
        End If

        If ObjectSelected = True Then
            ' Each selected object is processed with view and mask refresh turned off. Their
            ' screen rectangles are merged, with AdditionalFrameBorderToRefresh, into one redraw
            ' area, and rst ends with the last object's result.
            While GetNextSelectedObject(l_GetNextObjPos, l_Vobj)
                rst = ApplyRasterAction(l_Vobj, False, False, l_ActionCommand.p_Texture, l_ActionCommand.RasterAction, l_ActionCommand.OutputBlendMode, l_ActionCommand.OutputOpacity, PreviewMode, l_ActionCommand.Param1, l_ActionCommand.Param2, l_ActionCommand.Param3, l_ActionCommand.Param4, l_ActionCommand.Param5, l_ActionCommand.Param6, l_ActionCommand.p_AdditionalAdvancedParams, l_ActionCommand.RunCommandMode, l_ActionCommand.ExtraModeParam1, l_ActionCommand.ExtraModeParam2, l_ActionCommand.ExtraModeParam3, l_ActionCommand.ExtraHQParam)

                If l_Initialized = False Then
                    p_RedrawRect = l_Vobj.Get_bmScreenRect
                    l_Initialized = True
                Else
                    p_RedrawRect = GetTotalRect(p_RedrawRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If
            End While

            ' One refresh covers all objects. Either the whole view is redrawn, or the displayed
            ' image becomes a fresh clone of PicImgV_Image_Buffer and only the merged rectangle,
            ' clipped to the view, is redrawn. If the loop returned no object, that rectangle
            ' stays empty.
            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode = True Then
                    RefresfALLViewRect(False, True, False)
                Else
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(p_RedrawRect))
                End If
            End If

        Else
            ' The active object redraws its own rectangle when RefreshView is set.
            rst = ApplyRasterAction(PPPImgActiveFrame_ActiveObject, RefreshView, False, l_ActionCommand.p_Texture, l_ActionCommand.RasterAction, l_ActionCommand.OutputBlendMode, l_ActionCommand.OutputOpacity, PreviewMode, l_ActionCommand.Param1, l_ActionCommand.Param2, l_ActionCommand.Param3, l_ActionCommand.Param4, l_ActionCommand.Param5, l_ActionCommand.Param6, l_ActionCommand.p_AdditionalAdvancedParams, l_ActionCommand.RunCommandMode, l_ActionCommand.ExtraModeParam1, l_ActionCommand.ExtraModeParam2, l_ActionCommand.ExtraModeParam3, l_ActionCommand.ExtraHQParam)

        End If

        ' Forces a full garbage collection on every call, previews included.
        GC.Collect()

        If AddSelectActionToHistory = True Then

            ' A histogram view reuses the current history item's action, stepped to the next
            ' HistoryAddActionType value. Every other action records the command itself.
            If l_ActionCommand.RasterAction = CtlPPPImager.RasterActionType.HistogramView Then
                Dim l_HistoryAction As HistoryAddActionType = HistoryClc(MoneHistory).ItemHistoryAction
                AddActionToHistory(l_HistoryAction + 1, ActionHistoryDescription) 'Den que l'acció anterior, l'hitograma, ha canviat un nome
            Else
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, ActionHistoryDescription, l_ActionCommand)
            End If

        End If

        Return rst

    End Function

#Region "Undo/RUNDO System"

#End Region

End Class
