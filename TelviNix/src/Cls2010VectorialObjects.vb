' Gives a vector drawing object its deep copy and its builders for curves and straight lines, plus
' properties that pass values to whichever shape, line or curve sub-object the object currently
' holds. Each Create method starts with ResetObject, sets ObjectType, makes a new sub-object and
' only then assigns geometry and styles, because the forwarding properties ignore writes unless
' ObjectType matches and the sub-object exists. CloneTo rebuilds the destination with the Create
' method for the source's type and then copies the shared metadata, buffers, effects and styles.
' The caller's fill or outline style is copied into the sub-object, and FillStyle then points at
' that copy.
Imports System.Runtime.InteropServices
Imports EvilDragon.Core.Gfx
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.Compatibility
Imports TelviNix.GDIPlusPaths
Imports TelviNix.MdlPaths

Partial Public Class Cls2010VectorialObject
    Implements IDisposable 'to allow someone to handle your class for disposing events
    ''' <summary>
    ''' Fills DesVectObj with this object's state and creates it first when it is Nothing; because
    ''' it is ByRef, the caller's variable receives the new instance. The flags control whether
    ''' bitmap buffers, the object key, the group key and the effects are copied.
    ''' </summary>
    Public Sub CloneTo(ByRef DesVectObj As Cls2010VectorialObject, Optional ByVal CloneBitmapBuffers As Boolean = True, Optional ByVal CloneObjectKEY As Boolean = True, Optional ByVal CloneObjectGroupKEY As Boolean = True, Optional ByVal CloneEffectsClass As Boolean = True)
        ' Everything below writes into DesVectObj, so it must exist before the per-type Create
        ' call.
        If DesVectObj Is Nothing Then DesVectObj = New Cls2010VectorialObject

        ' The Create call in each branch comes first because the Create methods start with
        ' ResetObject, which would undo anything copied before them. Types not listed here get no
        ' sub-object, only the shared properties below.
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                DesVectObj.CreateVShape(Me.Width, Me.Height, Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.ShapeOutlineOpc, Me.ShapeOutlineW, ShapeDrawStyle, Me.ShapeLibrary, Me.ShapeID, Me.FillStyle, Me.ShapeOutlineStyle, Me.Angle, Me.LineDashStyle, Me.LineDashCap)
                ' Centre and bounding coordinates are copied after CreateVShape, which takes only
                ' the size, style and drawing parameters.
                DesVectObj.xCenter = Me.xCenter : DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1 : DesVectObj.y1 = Me.y1 : DesVectObj.x2 = Me.x2 : DesVectObj.y2 = Me.y2

                ' The high-quality path string is copied directly and is not passed through
                ' CreateVShape.
                DesVectObj.ShapeHQGdiPPathStr = Me.ShapeHQGdiPPathStr
            Case SelectionObjectType.type_RegularText
                DesVectObj.CreateVRftText(Me.Width, Me.Height, Me.RtfText, Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.FillStyle, Me.Angle)

                ' CreateVRftText does not take the negative-text flag, so it is copied afterwards.
                DesVectObj.NegativeText = Me.NegativeText
                DesVectObj.xCenter = Me.xCenter : DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1 : DesVectObj.y1 = Me.y1 : DesVectObj.x2 = Me.x2 : DesVectObj.y2 = Me.y2
            Case SelectionObjectType.type_TextOverPath
                DesVectObj.CreatevTextOverPath(Me.Width, Me.Height, Me.TextPath, Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.FillStyle, Me.Angle)

                ' Text-over-path needs the whole set of path settings (angles, start point,
                ' length, insets, tension, font) copied one by one, because CreatevTextOverPath
                ' takes only the size, path, rendering and fill values.
                DesVectObj.NegativeText = Me.NegativeText
                DesVectObj.xCenter = Me.xCenter : DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1 : DesVectObj.y1 = Me.y1 : DesVectObj.x2 = Me.x2 : DesVectObj.y2 = Me.y2
                DesVectObj.AngleFollowPath = Me.AngleFollowPath
                DesVectObj.ReversePath = Me.ReversePath
                DesVectObj.BaseAngle = Me.BaseAngle
                DesVectObj.AngleIncrement = Me.AngleIncrement
                DesVectObj.StartPointPre = Me.StartPointPre
                DesVectObj.TextPathLengthPre = Me.TextPathLengthPre
                DesVectObj.AutoPathLength = Me.AutoPathLength
                DesVectObj.AutoPathLenCharsDensity = Me.AutoPathLenCharsDensity
                DesVectObj.AutoPathLenFixedSpace = Me.AutoPathLenFixedSpace
                DesVectObj.TextOverPath_Path = Me.TextOverPath_Path

                DesVectObj.FontTextOverPath = Me.FontTextOverPath
                DesVectObj.PathInsetPre = Me.PathInsetPre
                DesVectObj.PathTensPre = Me.PathTensPre
            Case SelectionObjectType.type_Line
                ' No centre is copied for lines: the Xl1..Yl2 setters that CreateVLine uses
                ' recompute l_xCenter and l_yCenter from the endpoints.
                DesVectObj.CreateVLine(Me.Xl1, Me.Yl1, Me.Xl2, Me.Yl2, Me.LineW, Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle)

                ' Gradient flip flags belong to the line only and are not part of CreateVLine's
                ' parameters.
                DesVectObj.LineGradFlipH = Me.LineGradFlipH
                DesVectObj.LineGradFlipV = Me.LineGradFlipV
            Case SelectionObjectType.type_VectorialBitmap

                ' Antialias and feather come from the bitmap sub-object rather than from this
                ' object's own properties, and sharp feather comes from its backing field.
                DesVectObj.CreateVecBitmap(Me.FillStyle, Me.VectBitmapMaskStyle, Me.Width, Me.Height, Me.vVecBitmap.AntiAlias, Me.vVecBitmap.Feather, l_SharpFeather)
                DesVectObj.xCenter = Me.xCenter : DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1 : DesVectObj.y1 = Me.y1 : DesVectObj.x2 = Me.x2 : DesVectObj.y2 = Me.y2
            Case SelectionObjectType.type_VectorialCurve
                ' ClosedCurve picks the builder; only the closed form also receives
                ' ShapeOutlineStyle as its outline style.
                If Me.ClosedCurve Then
                    DesVectObj.CreateVClosedCurve(Me.CurveObjPointsString, Me.Width, Me.Height, Me.LineW, Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle, Me.ShapeOutlineStyle)
                Else
                    DesVectObj.CreateVRegularCurve(Me.CurveObjPointsString, Me.Width, Me.Height, Me.LineW, Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle)
                End If
                DesVectObj.xCenter = Me.xCenter : DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1 : DesVectObj.y1 = Me.y1 : DesVectObj.x2 = Me.x2 : DesVectObj.y2 = Me.y2

                ' Tension, join mode and the selected point index are not Create parameters, so
                ' they are set after the curve is rebuilt.
                DesVectObj.CurveTensValue = Me.CurveTensValue
                DesVectObj.LineJoinMode = Me.LineJoinMode
                DesVectObj.ActiveCurvePointIndex = Me.ActiveCurvePointIndex
        End Select
        ' From here on the values are copied for every object type, after the type-specific
        ' rebuild.
        DesVectObj.AutoStyleByMouseButton = AutoStyleByMouseButton
        DesVectObj.AutoStyleButtonIndex = AutoStyleButtonIndex
        DesVectObj.AutoStyleMode = AutoStyleMode
        DesVectObj.l_AutoStyleLeftColor = l_AutoStyleLeftColor
        DesVectObj.l_AutoStyleRightColor = l_AutoStyleRightColor
        DesVectObj.SharpFeather = Me.SharpFeather
        DesVectObj.ObjectName = Me.ObjectName
        DesVectObj.ObjectDescription = Me.ObjectDescription
        DesVectObj.ObjectCommets = Me.ObjectCommets
        DesVectObj.ObjectCopyrights = Me.ObjectCopyrights
        DesVectObj.ObjectAuthor = Me.ObjectAuthor
        DesVectObj.ObjectNotes1 = Me.ObjectNotes1
        DesVectObj.ObjectNotes2 = Me.ObjectNotes2
        DesVectObj.ObjectNotes3 = Me.ObjectNotes3
        DesVectObj.HTML_Attr_ALT = Me.HTML_Attr_ALT
        DesVectObj.HTML_Attr_LinkToURL = Me.HTML_Attr_LinkToURL
        DesVectObj.HTML_Attr_ID = Me.HTML_Attr_ID
        DesVectObj.HTML_Attr_Style = Me.HTML_Attr_Style
        DesVectObj.HTML_Attr_Class = Me.HTML_Attr_Class
        DesVectObj.HTML_Action_OnMouseOver = Me.HTML_Action_OnMouseOver
        DesVectObj.HTML_Attr_OnMouseOver = Me.HTML_Attr_OnMouseOver
        DesVectObj.HTML_Attr_OnClick = Me.HTML_Attr_OnClick
        DesVectObj.HTML_Attr_OnMouseOut = Me.HTML_Attr_OnMouseOut
        DesVectObj.HTML_Attr_OnMouseUp = Me.HTML_Attr_OnMouseUp
        DesVectObj.HTML_Action_OnMouseDown = Me.HTML_Action_OnMouseDown
        DesVectObj.HTML_Attr_OnMouseDown = Me.HTML_Attr_OnMouseDown
        DesVectObj.HTML_Attr_OtherObjAttrs = Me.HTML_Attr_OtherObjAttrs
        DesVectObj.PrevBGclr1 = Me.PrevBGclr1
        DesVectObj.PrevBGclr2 = Me.PrevBGclr2
        DesVectObj.Visible = Me.Visible

        DesVectObj.BlendMode = Me.BlendMode
        DesVectObj.EffectsSecurityBorder = Me.EffectsSecurityBorder
        DesVectObj.Buffered = Me.Buffered
        DesVectObj.BufferMemory = Me.BufferMemory
        ' When CloneObjectKEY is False the destination keeps whatever key it already had.
        If CloneObjectKEY Then DesVectObj.ObjectKEY = Me.ObjectKEY

        ' Writes the backing field directly instead of going through a RelatedGroupClassID setter.
        If CloneObjectGroupKEY Then DesVectObj.l_RelatedGroupClassID = Me.RelatedGroupClassID
        ' Buffer files on disk are copied to the destination's own buffer file names, and only if
        ' the source file exists.
        If IsFileExist(Me.ObjectMemory_Pic_BufferFileName) Then FileSystem.FileCopy(Me.ObjectMemory_Pic_BufferFileName, DesVectObj.ObjectMemory_Pic_BufferFileName)
        If IsFileExist(Me.ObjectMemory_Msk_BufferFileName) Then FileSystem.FileCopy(Me.ObjectMemory_Msk_BufferFileName, DesVectObj.ObjectMemory_Msk_BufferFileName)

        ' In-memory picture and mask buffers are copied only when all three hold: the
        ' destination's buffering mode is Always or Auto, the source reports its buffers as
        ' available, and CloneBitmapBuffers is True.
        If (DesVectObj.Buffered = vObjBufferConsts.Always_Buffer Or DesVectObj.Buffered = vObjBufferConsts.Auto_Buffer) And Me.BuffersAvailable = True Then
            If CloneBitmapBuffers = True Then
                DesVectObj.SetPicAndMskBuffersFromHDib(Me.hDC_PicBfr, Me.hDC_PicMsk)
            End If
        End If
        ' Effects are cloned into the destination's existing VObjEffects rather than replacing it.
        If CloneEffectsClass Then Me.VObjEffects.CloneTo(DesVectObj.VObjEffects, True)
        ' A caption is attached to the destination first so that CaptionAttachedVObj exists as a
        ' target. It is then cloned recursively, without bitmap buffers or its object key but with
        ' the group key and effects.
        If Me.CaptionAttachedVObj IsNot Nothing Then
            DesVectObj.AttachCaptionVObj(True)
            Me.CaptionAttachedVObj.CloneTo(DesVectObj.CaptionAttachedVObj, False, False, True, True)
        End If
        DesVectObj.LinkVObjToStylePicker = Me.LinkVObjToStylePicker
        DesVectObj.RenderAlphaMaskTiming = Me.RenderAlphaMaskTiming
        DesVectObj.RenderClipingsTiming = Me.RenderClipingsTiming

        ' Copied for every type, not only curves; for curves this repeats the values set in the
        ' curve branch.
        DesVectObj.LineJoinMode = Me.LineJoinMode
        DesVectObj.ClosedCurve = Me.ClosedCurve

        DesVectObj.ExtraMargins = Me.ExtraMargins
        ' Clipping borders and back style are cloned into the destination's existing objects
        ' rather than assigned by reference.
        Me.BorderClipings.Clone(DesVectObj.BorderClipings)
        Me.BackStyle.CloneStyleTo(DesVectObj.BackStyle)
        DesVectObj.ObjectLock = Me.ObjectLock
        DesVectObj.MaskLockMode = Me.MaskLockMode
        ' Alpha-mask flags are written to the backing fields, which avoids running any logic in
        ' their property setters.
        DesVectObj.l_ObjectHaveAlphaMask = Me.ObjectHaveAlphaMask
        DesVectObj.l_ObjectAlphaMaskEnabled = Me.ObjectAlphaMaskEnabled
        ' The alpha mask style is cloned only when the source has one; otherwise the destination's
        ' style is left as it is.
        If Me.AlphaMaskStyle IsNot Nothing Then Me.AlphaMaskStyle.CloneStyleTo(DesVectObj.AlphaMaskStyle)
        ' Thumbnails are assigned the result of Clone, and only when the source has them; a
        ' missing source thumbnail leaves the destination's value unchanged.
        If Me.PreviewImageThumb IsNot Nothing Then DesVectObj.PreviewImageThumb = Me.PreviewImageThumb.Clone
        If Me.PreviewAlphaMaskThumb IsNot Nothing Then DesVectObj.PreviewAlphaMaskThumb = Me.PreviewAlphaMaskThumb.Clone
    End Sub
#Region "Shapes Properties"

    ''' <summary>
    ''' Passes reads and writes to the shape sub-object. Without a vShape the setter does nothing,
    ''' and the getter falls through and returns the type's default value.
    ''' </summary>
    Public Property ShapeLibrary As MdlPaths.pathType
        Get
            If Me.vShape IsNot Nothing Then Return Me.vShape.ShapeLibrary
        End Get
        Set(value As MdlPaths.pathType)
            If Me.vShape IsNot Nothing Then Me.vShape.ShapeLibrary = value
        End Set
    End Property
    ''' <summary>
    ''' Works like ShapeLibrary: forwarded to vShape, and ignored or defaulted when there is no
    ''' shape.
    ''' </summary>
    Public Property ShapeID As Long
        Get
            If Me.vShape IsNot Nothing Then Return Me.vShape.ShapeID
        End Get
        Set(value As Long)
            If Me.vShape IsNot Nothing Then Me.vShape.ShapeID = value
        End Set
    End Property

#End Region
#Region "Curves Functions"
    ''' <summary>
    ''' Builds an open curve. ObjectType and vCurve are set before LineW, LineSCap and the other
    ''' forwarding properties, because those setters only store a value when the type is
    ''' type_VectorialCurve and vCurve exists.
    ''' </summary>
    Public Sub CreateVRegularCurve(Optional ByVal CurveObjPointsString As String = "", Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100, Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal CurveSCap As LineCap = 0, Optional ByVal CurveECap As LineCap = 0, Optional ByVal CurveDashStyle As DashStyle = 0, Optional ByVal CurveDashCap As DashCap = 0, Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing)

        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_VectorialCurve
        Me.vCurve = New Cls2010CurveVectorialObj
        Me.Width = CurveBlockWi : Me.Height = CurveBlockHe : Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias : Me.Density = Density : Me.Feather = Feather : Me.SharpFeather = SharpFeather : Me.FillOpacity = FillOpacity
        Me.LineW = CurveW : Me.LineSCap = CurveSCap : Me.LineECap = CurveECap : Me.LineDashStyle = CurveDashStyle : Me.LineDashCap = CurveDashCap

        ' With no style given, a new default style is made; being ByRef, the caller's argument
        ' also receives it.
        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        ' The style is cloned into the curve, and FillStyle then refers to the curve's own copy,
        ' so later edits to the caller's object do not affect this curve.
        lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
        ' A style that carries an enabled effects buffer also brings those effects into this
        ' object's VObjEffects.
        If lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True AndAlso lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        Me.FillStyle = Me.vCurve.CurveFillStyle
    End Sub
    ''' <summary>
    ''' Builds a closed curve with two styles: CurveClosedPathFillStyle holds the interior fill and
    ''' CurveFillStyle holds the outline.
    ''' </summary>
    Public Sub CreateVClosedCurve(Optional ByVal CurveObjPointsString As String = "", Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100, Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal CurveSCap As LineCap = 0, Optional ByVal CurveECap As LineCap = 0, Optional ByVal CurveDashStyle As DashStyle = 0, Optional ByVal CurveDashCap As DashCap = 0, Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing, Optional ByRef lCurveOutlineStyle As Cls2010Styles = Nothing)

        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_VectorialCurve
        Me.vCurve = New Cls2010CurveVectorialObj
        Me.ClosedCurve = True
        Me.Width = CurveBlockWi : Me.Height = CurveBlockHe : Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias : Me.Density = Density : Me.Feather = Feather : Me.SharpFeather = SharpFeather : Me.FillOpacity = FillOpacity
        Me.LineW = CurveW : Me.LineSCap = CurveSCap : Me.LineECap = CurveECap : Me.LineDashStyle = CurveDashStyle : Me.LineDashCap = CurveDashCap

        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        ' Both styles get defaults, so none of the branches below dereferences Nothing.
        If lCurveOutlineStyle Is Nothing Then lCurveOutlineStyle = New Cls2010Styles(True)
        ' If the fill style carries effects, it supplies both the interior and the outline, along
        ' with its effects. Otherwise the outline style gets the same chance, and if it carries
        ' effects it is used for both as well.
        If lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled And lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then
            lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveClosedPathFillStyle)
            lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
            lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        ElseIf lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer_Enabled And lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then
            lCurveOutlineStyle.CloneStyleTo(Me.vCurve.CurveClosedPathFillStyle)
            lCurveOutlineStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
            lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        Else
            ' When neither style carries effects, each goes to its own slot: the fill to the
            ' interior and the outline to the curve stroke.
            lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveClosedPathFillStyle)
            lCurveOutlineStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
        End If
        ' FillStyle and ShapeOutlineStyle end up referring to the curve's internal copies, which
        ' is what CloneTo later passes back into CreateVClosedCurve.
        Me.FillStyle = Me.vCurve.CurveClosedPathFillStyle
        Me.ShapeOutlineStyle = Me.vCurve.CurveFillStyle
    End Sub
    ''' <summary>
    ''' Same setup as CreateVRegularCurve, but the points come from the curve sub-object's polygon
    ''' generator with PolygonCornersCount corners instead of from a point string.
    ''' </summary>
    Public Sub CreateVPolygonBasedClosedCurve(Optional ByVal PolygonCornersCount As Integer = 6, Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100, Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal CurveSCap As LineCap = 0, Optional ByVal CurveECap As LineCap = 0, Optional ByVal CurveDashStyle As DashStyle = 0, Optional ByVal CurveDashCap As DashCap = 0, Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing)

        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_VectorialCurve
        Me.vCurve = New Cls2010CurveVectorialObj
        Me.Width = CurveBlockWi : Me.Height = CurveBlockHe : Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias : Me.Density = Density : Me.Feather = Feather : Me.SharpFeather = SharpFeather : Me.FillOpacity = FillOpacity
        Me.LineW = CurveW : Me.LineSCap = CurveSCap : Me.LineECap = CurveECap : Me.LineDashStyle = CurveDashStyle : Me.LineDashCap = CurveDashCap

        ' Called after the properties are set, on the freshly created vCurve.
        Me.vCurve.CreatePolydonBasedClosedCurve(PolygonCornersCount)

        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
        If lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True AndAlso lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        Me.FillStyle = Me.vCurve.CurveFillStyle
    End Sub

#End Region

#Region "Lines Functions"

    ''' <summary>
    ''' Builds a straight line. ObjectType and vLine must be set before the coordinate and width
    ''' assignments, which the property setters would otherwise silently drop.
    ''' </summary>
    Public Sub CreateVLine(Optional ByVal Xl1 As Long = 0, Optional ByVal Yl1 As Long = 0, Optional ByVal Xl2 As Long = 200, Optional ByVal Yl2 As Long = 0, Optional ByVal LineW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal LineSCap As LineCap = 0, Optional ByVal LineECap As LineCap = 0, Optional ByVal LineDashStyle As DashStyle = 0, Optional ByVal LineDashCap As DashCap = 0, Optional ByRef lLineFillStyle As Cls2010Styles = Nothing)

        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_Line
        Me.vLine = New Cls2010LineVectorialObj
        Me.AntiAlias = AntiAlias : Me.Density = Density : Me.Feather = Feather : Me.SharpFeather = SharpFeather : Me.FillOpacity = FillOpacity
        ' Each endpoint setter also updates the cached centre. For example, Xl1 = 0 and then Xl2 =
        ' 200 leave l_xCenter at 0 + (200 - 0) / 2 = 100.
        Me.Xl1 = Xl1 : Me.Yl1 = Yl1 : Me.Xl2 = Xl2 : Me.Yl2 = Yl2 : Me.LineW = LineW
        Me.LineSCap = LineSCap : Me.LineECap = LineECap : Me.LineDashStyle = LineDashStyle : Me.LineDashCap = LineDashCap
        If lLineFillStyle Is Nothing Then lLineFillStyle = New Cls2010Styles(True)
        lLineFillStyle.CloneStyleTo(Me.vLine.LineFillStyle)
        If lLineFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True AndAlso lLineFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then lLineFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        ' FillStyle shares the line's own style instance, so edits made through FillStyle change
        ' the line's stroke.
        Me.FillStyle = Me.vLine.LineFillStyle
    End Sub

    ''' <summary>
    ''' Readable only for line objects with a vLine; any other object returns Nothing, which for a
    ''' Double is 0.
    ''' </summary>
    Public Property Xl1() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.Xl1
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                ' Keeps the cached horizontal centre at the midpoint. With Xl1 = 10 and Xl2 = 210
                ' it becomes 10 + 200 / 2 = 110.
                Me.vLine.Xl1 = value : l_xCenter = Me.vLine.Xl1 + (Me.vLine.Xl2 - Me.vLine.Xl1) / 2
            End If
        End Set
    End Property
    Public Property Yl1() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.Yl1
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                Me.vLine.Yl1 = value
                ' Same midpoint rule on the vertical axis; with Yl1 = 40 and Yl2 = 0 it gives 40 +
                ' (0 - 40) / 2 = 20.
                l_yCenter = Me.vLine.Yl1 + (Me.vLine.Yl2 - Me.vLine.Yl1) / 2
            End If
        End Set
    End Property
    Public Property Xl2() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.Xl2
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                Me.vLine.Xl2 = value : l_xCenter = Me.vLine.Xl1 + (Me.vLine.Xl2 - Me.vLine.Xl1) / 2
            End If
        End Set
    End Property
    Public Property Yl2() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.Yl2
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                Me.vLine.Yl2 = value
                l_yCenter = Me.vLine.Yl1 + (Me.vLine.Yl2 - Me.vLine.Yl1) / 2
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shared between straight lines and curves and chosen by ObjectType; for curves it maps to
    ''' CurveLineW, and any other type reads 0.
    ''' </summary>
    Public Property LineW() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.LineW
            If Me.ObjectType = SelectionObjectType.type_VectorialCurve And Me.vCurve IsNot Nothing Then Return Me.vCurve.CurveLineW
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                Me.vLine.LineW = value
            End If
            If Me.ObjectType = SelectionObjectType.type_VectorialCurve And Me.vCurve IsNot Nothing Then
                Me.vCurve.CurveLineW = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only lines have a length here; every other type reads 0 and ignores writes.
    ''' </summary>
    Public Property LineLength() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.LineLength
            Return Nothing
        End Get
        Set(ByVal value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then
                ' The line sub-object adjusts its own endpoints to the new length. They are then
                ' written back through this object's Xl1..Yl2 setters, so l_xCenter and l_yCenter
                ' are recomputed from the new positions.
                Me.vLine.LineLength = value
                Me.Xl1 = Me.vLine.Xl1 : Me.Yl1 = Me.vLine.Yl1
                Me.Xl2 = Me.vLine.Xl2 : Me.Yl2 = Me.vLine.Yl2
            End If
        End Set
    End Property
    ''' <summary>
    ''' The start cap, like LineW, is forwarded to the line or the curve depending on ObjectType.
    ''' Any other type returns Nothing, which is the enum's zero value.
    ''' </summary>
    Public Property LineSCap() As LineCap
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Return Me.vLine.LineSCap
            If Me.ObjectType = SelectionObjectType.type_VectorialCurve And Me.vCurve IsNot Nothing Then Return Me.vCurve.CurveSCap
            Return Nothing
        End Get
        Set(ByVal value As LineCap)
            If Me.ObjectType = SelectionObjectType.type_Line And Me.vLine IsNot Nothing Then Me.vLine.LineSCap = value
            If Me.ObjectType = SelectionObjectType.type_VectorialCurve And Me.vCurve IsNot Nothing Then Me.vCurve.CurveSCap = value
        End Set
    End Property

#End Region
End Class
