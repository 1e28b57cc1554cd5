' Holds one vectorial object: its geometry, fill and outline styles, effects, HTML attributes,
' preview settings and cached render buffers. Rendering and previewing dispatch on ObjectType to
' one of five sub-object fields: shape, line, RTF text, text over path or vector bitmap.
' RenderObjectTobitmap lets that sub-object draw a picture/mask pair, then applies the caption,
' effects, feather, density and class-level rotation in that order. It finally copies the result
' into PicBfr/MskBfr, and in disk memory mode the Push functions save those copies as PNG files.
' RenderObjectPreivewSemiTransToHDC builds a zoomed box around a given centre and asks the active
' sub-object to draw a semi-transparent outline preview.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Convert
Imports IEvolution.ImageEffects
Imports BelviVex

Partial Public Class Cls2010VectorialObject_Old1

    Public Event VObjUpdateRelatedCtlObjEffectsPanel As VObjUpdateRelatedCtlObjEffectsPanelEventHandler 'obsolete

    ''' <summary>
    ''' Every render and preview call uses the field matching ObjectType without a null check.
    ''' ResetObject sets all five to Nothing, so the matching one must be created again before any
    ''' render call.
    ''' </summary>
    Private vShape As Cls2010ShapeVectorialObj
    Private vLine As Cls2010LineVectorialObj
    Private vRftText As Cls2010RtfTextVectorialObj
    Private vTextOverPath As Cls2010TextOverPathVectorialObj
    Private vVecBitmap As Cls2010BitmapVectorialObj

    Private lWidth As Long
    Private lHeight As Long
    Private lAngle As Double
    Private l_xCenter As Double
    Private l_yCenter As Double
    Private l_AntiAlias As Integer
    Private l_Density As Long
    Private l_Feather As Long
    Private l_SharpFeather As Long
    Private l_FillOpacity As Long
    Private l_TextRtf As String
    Private l_TextPath As String
    Private l_AngleFollowPath As Integer
    Private l_ReversePath As Integer
    Private l_BaseAngle As Long
    Private l_AngleIncrement As Long
    Private l_StartPointPre As Long
    Private l_TextPathLengthPre As Long
    Private l_AutoPathLength As Long
    Private l_AutoPathLenCharsDensity As Single
    Private l_AutoPathLenFixedSpace As Single
    Private l_TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType


    Const FilePrevImgW As Integer = 200
    Const FilePrevImgH As Integer = 200
    '--vobjects main members--


    Public ObjectType As SelectionObjectType
    Public FillStyle As Cls2010Styles  'stores fill style ; can be nothing if no fill is selected (i.e. when drawingvectorialobjects are inserted, or drawing ones are removed)

    Private l_ShapeDrawStyle As ShapeDrawStyle
    Private l_ShapeOutlineW As Long 'outline width in pixels

    Private l_ShapeOutlineOpc As Long 'outline opacity ; not used for now...
    Public ShapeOutlineStyle As Cls2010Styles  'stores outline fill style ; can be nothing if no fill is selected (i.e. when drawingvectorialobjects are inserted, or drawing ones are removed)
    Public VectBitmapMaskStyle As Cls2010Styles  'stores vector bitmap mask fill style ; used with vector bitmap vector objects only; defined depending on mask mode, when fill styling is inserted


    '******object effects**************************
    '-masks controlled by styles ( fillstyle.fillOpacity and fillstyle.fillGradient ),
    '    and fill mechanic (check fillstyle.fillMode and bitmap style free size vars  )
    Public WithEvents VObjEffects As Cls2010VObjEffects
    Public CustomObjWHProp As Double        'if >0 defines fixed W/H ratio; -1 define fixed angle square; else 0=non proportional
    '********************************************

    Private l_BuffersPushedToDisk As Boolean = False
    Private l_Buffered As vObjBufferConsts
    Private l_BufferMemory As vObjBufferMemoryConsts
    Private l_BufferMemoryFileId As Long
    ''' <summary>
    ''' Set True after a render is copied into the buffers, and False when SaveOutputToBuffer is
    ''' off.
    ''' </summary>
    Private l_BuffersAvailable As Boolean = False

    'first render to these:

    Private PicBfr As Bitmap
    Private MskBfr As Bitmap

    Private l_ObjectKEY As String

    Public ObjectName As String
    Public ObjectDescription As String
    Public ObjectCommets As String
    Public ObjectCopyrights As String
    Public ObjectAuthor As String

    Public ObjectNotes1 As String   'can be custom object type, or other programs specific stuff
    Public ObjectNotes2 As String
    Public ObjectNotes3 As String

    Public HTML_Attr_ALT As String          'mouse over status bar text
    Public HTML_Attr_LinkToURL As String    'onclick="jsource=("html code")"
    Public HTML_Attr_ID As String           'id="html code"
    Public HTML_Attr_Style As String        'style="html style definitions code"
    Public HTML_Attr_Class As String        'class="html class-code"

    Public HTML_Action_OnMouseOver As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseOver As String          'onmouseover="custom code"
    Public HTML_Attr_OnClick As String              'onclick="javascript:window.location.href="http://www.sitename.com/index.htm";"
    Public HTML_Attr_OnMouseOut As String           'onmouseout="custom code"
    Public HTML_Attr_OnMouseUp As String            'onmouseup="custom code"

    Public HTML_Action_OnMouseDown As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseDown As String          'onmousedown="custom code"
    Public HTML_Attr_OtherObjAttrs As String        'custom other attributes code

    'effects to be used with javascript mouse move and mouse down events
    Public HTML_OnMouseOver_Effects As Cls2010VObjEffects
    Public HTML_OnMouseDown_Effects As Cls2010VObjEffects

    Public Visible As Boolean
    Public BlendMode As VObj_BlendMode
    Public ExtraMargins As Long
    ''' <summary>
    ''' In the shown code this is only ever set to VObj_RotateMode_VObjClassRotate, so the rotation
    ''' block at the end of RenderObjectTobitmap runs whenever Angle is nonzero.
    ''' </summary>
    Private RotateRenderMode As VObj_RotateMode
    Public VObjRasterEffects As Cls2010RasterEffects1

    Public AutoStyleByMouseButton As Long
    Public AutoStyleButtonIndex As Long
    Public AutoStyleMode As Boolean 'colors,vaules,styles to see in panels ( vobjstyles reference layer )
    Public l_AutoStyleLeftColor As Color
    Public l_AutoStyleRightColor As Color

    'preview background
    Public PrevBGclr1 As Color
    Public PrevBGclr2 As Color
    'end preview background

    'for preventing resave of prevview imgs on runtime
    Dim l_LastSavePrevImgString As String 'allows re-use of the above and avoids the space-eating performance killing resaving of common files such as system basic ge objects
    Dim l_LastSavePrevMskString As String 'allows re-use of the above and avoids the space-eating performance killing resaving of common files such as system basic ge objects
    Dim l_LastSavePrevObjName As String
    Dim l_LastSavePrevObjDescription As String

    Dim l_LastSavePrevBGclr1 As Color
    Dim l_LastSavePrevBGclr2 As Color
    Dim l_LastLoadedFile_Had_VObjBimapsBuffersInfo As Boolean


    ''' <summary>
    ''' When set, RenderObjectTobitmap resizes this object to the owner's width and height before
    ''' rendering it, keeping the caption's own x1/y1.
    ''' </summary>
    Public CaptionAttachedVObj As Cls2010VectorialObject

    Public VObjVisualInterface As New ClsVObjVisualInterfaceRelateds

    Public VobjInnerCollection_KeyID As String

    Private l_RelatedGroupClassID As Long = 0

    Public Selected As Boolean = False


    ''' <summary>
    ''' The key and the buffer file id come from shared counters. If VectorialObjectsCounter becomes
    ''' 5, the buffer id is 6 and the default name is "Object 6".
    ''' </summary>
    Sub New()
        VectorialObjects_KEY_Counter += 1
        ObjectKEY = "ObjectKEY-" & VectorialObjects_KEY_Counter
        VectorialObjectsCounter += 1
        ' Assigned rather than incremented, so the file id always trails the object counter by
        ' exactly one.
        VectorialObjectsFileBufferCounter = VectorialObjectsCounter + 1
        BufferMemoryFileId = VectorialObjectsFileBufferCounter

        ObjectName = "Object " & BufferMemoryFileId
        VObjEffects = New Cls2010VObjEffects
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects
        VObjRasterEffects = New Cls2010RasterEffects1
        ' ResetObject recreates the three effect objects and leaves every sub-object Nothing, so
        ' the default shape has to be created after it, not before.
        ResetObject()

        CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, 0, 0, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
    End Sub

    ''' <summary>
    ''' Restores style, effect, buffer and preview defaults but leaves the key, name, metadata
    ''' strings and HTML attributes untouched. It always discards the current sub-object.
    ''' </summary>
    Public Sub ResetObject()
        vShape = Nothing
        vLine = Nothing
        vRftText = Nothing
        vTextOverPath = Nothing
        vVecBitmap = Nothing

        VObjEffects = New Cls2010VObjEffects
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects

        CaptionAttachedVObj = Nothing
        FillStyle = Nothing
        ShapeOutlineStyle = Nothing
        VectBitmapMaskStyle = Nothing
        AutoStyleByMouseButton = 1
        AutoStyleButtonIndex = 1
        AutoStyleMode = True
        l_AutoStyleLeftColor = Color.FromArgb(255, 255, 0, 0)
        l_AutoStyleRightColor = Color.FromArgb(255, 0, 0, 255)

        Visible = True
        BlendMode = VObj_BlendMode.VObj_Blend_Normal

        PicBfr = Nothing
        MskBfr = Nothing
        ' Placeholders instead of Nothing keep PicBfr/MskBfr safe to read until the next buffered
        ' render.
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        ' Modes other than these two leave Buffered unchanged, since there is no Case Else.
        Select Case VObjMemoryManage.MemoryHadnlingMode
            Case VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                Buffered = vObjBufferConsts.Always_Buffer

            Case VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                Buffered = vObjBufferConsts.Auto_Buffer
        End Select

        ' Buffers start in memory; only Memory_Disk makes the render save them as PNG files.
        BufferMemory = vObjBufferMemoryConsts.Memory_Windows

        RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate

        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""
        l_LastSavePrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False

        PrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        PrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        ExtraMargins = 0
        CustomObjWHProp = 0
    End Sub


    ''' <summary>
    ''' lPic and lMsk are ByRef and may be replaced. With class rotation the caller gets back newly
    ''' allocated rotated bitmaps, so it must use the returned references rather than the ones it
    ''' passed in.
    ''' </summary>
    Public Sub RenderObjectTobitmap(ByRef lPic As Bitmap, _
                                    ByRef lMsk As Bitmap, _
                                    Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal)

        'allways consider bitmaps 24bpp color / 24bpp greyscale gdiplus-ready

        Dim DrawObjectsPic As Bitmap
        Dim DrawObjectsMsk As Bitmap

        Dim TextBgPic As Bitmap
        Dim TextBgMsk As Bitmap

        Dim tBmp2 As Bitmap
        Dim tMsk2 As Bitmap

        Dim DensityMask As Long
        Dim lTmpEffects As Cls2010VObjEffects

        Dim lXsize As Long, lYsize As Long

        Dim TmpBlrPic As Bitmap
        Dim TmpBlrMsk As Bitmap
        Dim TmpBlrClr As Color
        Dim lDensity As Integer
        Dim lDensityChecker As Integer

        Dim lDensityModeMsk As New BelviVex.ClassBitmapFunctions1


        If RenderMode <> VObj_RenderState.VObj_RenderNormal Then
            lTmpEffects = New Cls2010VObjEffects()
            Select Case RenderMode
                Case VObj_RenderState.VObj_RenderOnMouseOver

                Case VObj_RenderState.VObj_RenderOnMouseDown

            End Select
        End If

        ' A Nothing argument is replaced with a 2x2 placeholder so that the sub-object renderer
        ' always receives a bitmap reference.
        If lPic Is Nothing Then
            lPic = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If

        If lMsk Is Nothing Then
            lMsk = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If

        ' The effects object needs the current angle before RenderEffects runs further down.
        VObjEffects.Parent_ObjAngleDeg = Me.Angle

        EffectsSecurityBorder = VObjEffects.EffectSecurityBoarder

        ' Direct path: the sub-object draws straight into the caller's bitmaps. The opposite
        ' condition (nonzero angle with class rotation) is exactly the one tested by the rotation
        ' block after density.
        If Angle = 0 Or RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjChildClassRotate Then
            Select Case ObjectType

                Case SelectionObjectType.type_Shape

                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True)

                Case SelectionObjectType.type_RegularText
                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, Nothing, False)

                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True)

                Case SelectionObjectType.type_Line

                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True)

                Case SelectionObjectType.type_VectorialBitmap

                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True)

                Case SelectionObjectType.type_LayerBitmap

            End Select

        Else

            ' The local lAngle shadows the field of the same name. Angle is forced to 0 so the
            ' sub-object draws unrotated, and the class rotates the result afterwards.
            Dim lAngle As Double, l_AngleRoundingError As Double
            lAngle = Me.Angle
            Me.Angle = 0

            Dim tBmp As Bitmap = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            Dim tMsk As Bitmap = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            ' The caller's bitmaps are parked in tBmp2/tMsk2 while the renderer draws into fresh
            ' 2x2 bitmaps.
            tBmp2 = lPic
            tMsk2 = lMsk
            lPic = Nothing
            lPic = tBmp
            lMsk = Nothing
            lMsk = tMsk
            Select Case ObjectType

                Case SelectionObjectType.type_Shape
                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_RegularText

                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, Nothing, False)
                Case SelectionObjectType.type_TextOverPath

                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True)
                Case SelectionObjectType.type_Line
                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True)
                Case SelectionObjectType.type_VectorialBitmap

                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True)
            End Select
            ' Angle must be restored before the rotation block below, which tests Angle to decide
            ' whether to rotate.
            Me.Angle = lAngle

        End If

        ' x1/y1 are read first and written back after Width and Height are set, so the caption
        ' keeps its offset whatever the size setters do to its position.
        If Not CaptionAttachedVObj Is Nothing Then
            Dim lXcap As Long
            Dim lYcap As Long
            lXcap = CaptionAttachedVObj.x1
            lYcap = CaptionAttachedVObj.y1

            CaptionAttachedVObj.Width = Width
            CaptionAttachedVObj.Height = Height - FindMax(lYcap, 0)
            CaptionAttachedVObj.x1 = lXcap
            CaptionAttachedVObj.y1 = lYcap
            CaptionAttachedVObj.RenderObjectTobitmap(TextBgPic, TextBgMsk, 0, True, Nothing, False)
        End If

        ' With class rotation, effects run on the unrotated picture and mask, before feathering
        ' and density.
        RenderEffects(lPic, lMsk)

        ' Feathering works on the mask only. The mask is first thresholded and cloned twice: one
        ' clone gets an edge pass, the other keeps the thresholded mask to merge back after the
        ' blur.
        If Feather > 0 Then

            lDensityModeMsk.ApplayMaskChannelAutoTH(lMsk, 0)

            Dim lMsk2 As Bitmap = lMsk.Clone
            Dim lMsk3 As Bitmap = lMsk.Clone


            If SharpFeather = 1 Then
                EdgeDetectFast(lMsk2, CInt(Feather), Color.Black, False, 0, Nothing, 1, FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            Else

                ' A soft feather narrows the edge width, e.g. Feather 9 gives CInt(6) here, while
                ' a sharp feather uses the full 9.
                EdgeDetectFast(lMsk2, CInt(Feather / 1.5), Color.Black, False, 0, Nothing, 1, FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

            End If


            BitBltHighValueFast(lMsk, lMsk2, 0, 0, lMsk2.Width, lMsk2.Height, 0, 0, 0)
            lMsk2.Dispose()
            lMsk2 = Nothing

            ' A sharp feather uses the normal blur and a soft one the Gaussian blur; both use the
            ' blue channel only.
            If SharpFeather = 1 Then

                BlurNormalFast(lMsk, CInt(Feather), TmpBlrClr, ChannelMask.Blue_Channel)

            Else

                BlurGaussianFast(CInt(Feather), lMsk, TmpBlrClr, ChannelMask.Blue_Channel)

            End If


            BitBltHighValueFast(lMsk, lMsk3, 0, 0, lMsk3.Width, lMsk3.Height, 0, 0, 0)
            lMsk3.Dispose()
            lMsk3 = Nothing

        End If

        ' Maps Density from 0–100 to the amount passed to ApplyBrushDensity. Density 60 gives 255
        ' - 153 = 102 and the step runs; Density 100 gives 0 and the step is skipped.
        lDensity = 255 - ((Density / 100) * 255)
        If lDensity > 2 Then
            DensityMask = lDensityModeMsk.ApplyBrushDensity(lMsk, lDensity)
        End If


        ' The target size comes from the sub-object's DrawRect (LineBlockRect for lines).
        ' Unrotated output is drawn centred into it, e.g. a 150-wide target and a 100-wide render
        ' give an x offset of 25.
        If Angle <> 0 And RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate Then

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    tBmp2 = New Bitmap(CInt(vShape.DrawRectW), CInt(vShape.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tMsk2 = New Bitmap(tBmp2.Width, tBmp2.Height, Imaging.PixelFormat.Format24bppRgb)

                Case SelectionObjectType.type_RegularText
                    tBmp2 = New Bitmap(CInt(vRftText.DrawRectW), CInt(vRftText.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tMsk2 = New Bitmap(tBmp2.Width, tBmp2.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_TextOverPath

                    tBmp2 = New Bitmap(CInt(vTextOverPath.DrawRectW), CInt(vTextOverPath.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tMsk2 = New Bitmap(tBmp2.Width, tBmp2.Height, Imaging.PixelFormat.Format24bppRgb)

                Case SelectionObjectType.type_Line

                    tBmp2 = New Bitmap(CInt(vLine.LineBlockRectW), CInt(vLine.LineBlockRectH), Imaging.PixelFormat.Format24bppRgb)
                    tMsk2 = New Bitmap(tBmp2.Width, tBmp2.Height, Imaging.PixelFormat.Format24bppRgb)

                Case SelectionObjectType.type_VectorialBitmap

                    tBmp2 = New Bitmap(CInt(vVecBitmap.DrawRectW), CInt(vVecBitmap.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    tMsk2 = New Bitmap(tBmp2.Width, tBmp2.Height, Imaging.PixelFormat.Format24bppRgb)
            End Select


            Dim TmpDrwClass As New Cls2010GdiPlusDraw
            Dim TmpDrwClassMsk As New Cls2010GdiPlusDraw
            TmpDrwClass.SetImageBitmap(tBmp2)
            TmpDrwClassMsk.SetImageBitmap(tMsk2)
            ' Smoothing is only set for AntiAlias = 1. In that case, multiples of 90 degrees use
            ' nearest-neighbour so right-angle turns copy pixels exactly, and other angles use
            ' bilinear.
            If AntiAlias = 1 Then
                TmpDrwClass.SmoothMode = SmoothingMode.AntiAlias
                TmpDrwClassMsk.SmoothMode = SmoothingMode.AntiAlias
                If Angle Mod 90 <> 0 Then
                    TmpDrwClass.SetInterpolationMode(InterpolationMode.Bilinear)
                    TmpDrwClassMsk.SetInterpolationMode(InterpolationMode.Bilinear)
                Else
                    TmpDrwClass.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                    TmpDrwClassMsk.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                End If
            End If

            TmpDrwClass.RotateFlipOnCustomAxis(0, 0, tBmp2.Width, tBmp2.Height, Angle, False, False)
            TmpDrwClassMsk.RotateFlipOnCustomAxis(0, 0, tMsk2.Width, tMsk2.Height, Angle, False, False)

            TmpDrwClass.DrawImage(lPic, CFloat((tBmp2.Width - lPic.Width) / 2), CFloat((tBmp2.Height - lPic.Height) / 2), 255)
            ' For vector bitmaps at a non-right angle, the mask's source rectangle is widened by
            ' one pixel on every side and drawn into the mask's own size.
            If ObjectType = SelectionObjectType.type_VectorialBitmap And Angle Mod 90 <> 0 Then
                TmpDrwClassMsk.DrawStretchImage(lMsk, CFloat((tMsk2.Width - lMsk.Width) / 2), CFloat((tMsk2.Height - lMsk.Height) / 2), lMsk.Width, lMsk.Height, -1, -1, lMsk.Width + 2, lMsk.Height + 2, 255)
            Else


                TmpDrwClassMsk.DrawImage(lMsk, CFloat((tMsk2.Width - lMsk.Width) / 2), CFloat((tMsk2.Height - lMsk.Height) / 2), 255)

            End If
            TmpDrwClass = Nothing
            TmpDrwClassMsk = Nothing


            ' The caller's references now point at the rotated bitmaps.
            lPic = Nothing
            lPic = tBmp2
            lMsk = Nothing
            lMsk = tMsk2
        End If

        ' When the rendered bitmaps already are the buffers, nothing is copied; in disk mode they
        ' are only saved.
        If Me.SaveOutputToBuffer Then
            l_BuffersAvailable = True
            If PicBfr Is lPic And MskBfr Is lMsk Then

                If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                    PushBuffersToDisk()
                End If

                Exit Sub
            End If

            ' An old buffer is disposed only if it is not the caller's output bitmap, which would
            ' otherwise be destroyed while still in use.
            If Not PicBfr Is Nothing AndAlso Not PicBfr Is lPic AndAlso Not PicBfr Is lMsk Then PicBfr.Dispose()
            PicBfr = New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
            Dim GrPicBfr As Graphics = Graphics.FromImage(PicBfr)
            ' Drawing with an explicit width and height copies pixel for pixel regardless of the
            ' source bitmap's DPI. The copy is also always 24bpp.
            GrPicBfr.DrawImage(lPic, 0, 0, PicBfr.Width, PicBfr.Height)
            GrPicBfr.Dispose()
            If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                PushPicBfrToDisk()
            End If

            If Not MskBfr Is Nothing AndAlso Not MskBfr Is lMsk AndAlso Not MskBfr Is lPic Then MskBfr.Dispose()
            MskBfr = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
            Dim GrMskBfr As Graphics = Graphics.FromImage(MskBfr)
            GrMskBfr.DrawImage(lMsk, 0, 0, MskBfr.Width, MskBfr.Height)
            GrMskBfr.Dispose()
            If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                PushMskBfrToDisk()
            End If

            ' Records where the buffers now live, so later code knows whether the memory copies
            ' are real renders.
            If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                l_BuffersPushedToDisk = True
            Else
                l_BuffersPushedToDisk = False
            End If
        Else
            ' Without buffering, the old buffers are dropped and the 2x2 placeholders are
            ' restored.
            l_BuffersAvailable = False
            PicBfr = Nothing
            MskBfr = Nothing
            PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If


        '-end of saving part.
        If RenderMode <> VObj_RenderState.VObj_RenderNormal Then

        End If

    End Sub

    ''' <summary>
    ''' Saves both buffers and marks them as living on disk; afterwards PicBfr and MskBfr are only
    ''' placeholders.
    ''' </summary>
    Public Function PushBuffersToDisk()
        PushPicBfrToDisk()
        PushMskBfrToDisk()
        l_BuffersPushedToDisk = True
    End Function

    ''' <summary>
    ''' Saves as PNG to the object's picture buffer file name, then swaps in a 2x2 placeholder so
    ''' the render is kept only in the file.
    ''' </summary>
    Private Function PushPicBfrToDisk()
        PicBfr.Save(Me.ObjectMemory_Pic_BufferFileName(), Imaging.ImageFormat.Png)
        PicBfr = Nothing
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
    End Function

    ''' <summary>
    ''' Same as PushPicBfrToDisk, for the mask and its own file name.
    ''' </summary>
    Private Function PushMskBfrToDisk()
        MskBfr.Save(Me.ObjectMemory_Msk_BufferFileName(), Imaging.ImageFormat.Png)
        MskBfr = Nothing
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
    End Function


    ''' <summary>
    ''' Zoom above 1 multiplies sizes and any other value divides by its absolute value. For Width
    ''' 300, zoom 3 gives 900, zoom 1 gives 300 and zoom -2 gives 150; zoom 0 divides by zero and
    ''' overflows the Long conversion.
    ''' </summary>
    Public Sub RenderObjectPreivewSemiTransToHDC(ByRef l_Bmp As Bitmap, _
                                                 ByVal xCtr As Long, _
                                                 ByVal yCtr As Long, _
                                                 Optional ByVal l_AbsZoom As Long = 1)

        Dim lHght As Long
        Dim lWdth As Long
        Dim lLineW As Long
        Dim lPctrX As Long
        Dim lPctrY As Long

        Dim lPicWdth As Long
        Dim lPicHght As Long

        Dim lXStr As Single
        Dim lYStr As Single


        Dim lX1 As Long, lY1 As Long, lX2 As Long, lY2 As Long
        Dim lPreivewsColor As Color
        Dim lAlphaLayer As Long

        '---end working vars

        If l_AbsZoom > 1 Then

            lWdth = CLng(Me.Width * Abs(l_AbsZoom))
            lHght = CLng(Me.Height * Abs(l_AbsZoom))

            lPicWdth = PicBfr.Width * Abs(l_AbsZoom)
            lPicHght = PicBfr.Height * Abs(l_AbsZoom)

            lLineW = CLng(LineW * Abs(l_AbsZoom))
        Else

            lWdth = CLng(Me.Width / Abs(l_AbsZoom))
            lHght = CLng(Me.Height / Abs(l_AbsZoom))

            lPicWdth = PicBfr.Width / Abs(l_AbsZoom)
            lPicHght = PicBfr.Height / Abs(l_AbsZoom)

            lLineW = CLng(LineW / Abs(l_AbsZoom))
        End If

        lXStr = lPicWdth / PicBfr.Width
        lYStr = lPicHght / PicBfr.Height


        If l_BuffersAvailable And Me.BufferMemory = vObjBufferMemoryConsts.Memory_Windows Then

        Else

        End If
        ' A line's preview is a horizontal segment through the centre, rotated by Angle about it.
        ' Centre (100,50) with lWdth 80 gives (60,50)-(140,50) before rotation.
        If Me.ObjectType = SelectionObjectType.type_Line Then
            lX1 = xCtr - (lWdth / 2)
            lY1 = yCtr
            lX2 = lX1 + lWdth
            lY2 = yCtr
            RotateSinglePoint(xCtr, yCtr, lX1, lY1, Me.Angle, lX1, lY1, 0, False)
            RotateSinglePoint(xCtr, yCtr, lX2, lY2, Me.Angle, lX2, lY2, 0, False)
        Else
            ' Other types get an unrotated box centred on xCtr/yCtr; lWdth 80 and lHght 40 around
            ' (100,50) give (60,30)-(140,70).
            lX1 = xCtr - (lWdth / 2)
            lY1 = yCtr - (lHght / 2)
            lX2 = lX1 + lWdth
            lY2 = lY1 + lHght
        End If
        lPreivewsColor = Color.FromArgb(255, 64, 128, 255)
        lAlphaLayer = 200

        ' Shapes and lines receive the computed box, while the text types receive the centre and
        ' zoom. Vector bitmaps receive only the centre and zoom, without the preview colour or
        ' alpha.
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, lX1, lY1, lX2, lY2, lPreivewsColor, lAlphaLayer, l_AbsZoom)
            Case SelectionObjectType.type_RegularText
                vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, lPreivewsColor, lAlphaLayer, Nothing, False)

            Case SelectionObjectType.type_TextOverPath

                vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, lPreivewsColor, lAlphaLayer)

            Case SelectionObjectType.type_Line
                vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, lX1, lY1, lX2, lY2, lPreivewsColor, lAlphaLayer, lLineW)

            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom)


        End Select



    End Sub

End Class
