' Stores each type-independent property of the vectorial object and forwards it to whichever
' sub-object (shape, rich text, text over path, line, vector bitmap or curve) matches ObjectType;
' it also renders previews, creates shapes and clones objects. Geometry is kept as a centre point,
' a signed width and height and an angle, and edges such as x1 and x2 are derived from these.
' Lines differ: they read their size and angle back from the line object, and their endpoints move
' with the centre. Most setters dispatch on ObjectType, so the type and its sub-object must exist
' before other properties are set, as CreateVShape does.
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    'Common properties shared by all types


    Public Sub RenderObjectPreivewSemiTransToHDC(ByRef l_Bmp As Bitmap, ByVal xCtr As Double, ByVal yCtr As Double, Optional ByVal Zoom As Double = 100, Optional ByVal l_Opacity As Integer = 200, Optional ByVal l_Clr As Color = Nothing, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, Optional ByVal ShowTextCaret As Boolean = False)
        ' Draws a tinted, semi-transparent preview of the object into l_Bmp, centred on xCtr/yCtr.
        ' Zoom is a percentage, so 100 keeps the stored size. Shapes and lines get a computed box
        ' or endpoints; the other types get the centre and zoom and lay themselves out.
        Dim l_NewWi As Long, l_NewHe As Long
        Dim l_TargetW As Long, l_TargetH As Long
        Dim l_ShProp_PenClr As Color, l_ShProp_Opacity As Long
        Dim l_xf As Long, l_yf As Long, l_xt As Long, l_yt As Long
        ' Example: Width 200 at Zoom 150 gives 200 * 1.5 = 300. Assigning the Double to a Long
        ' rounds it to a whole pixel.
        l_NewWi = Width * (Zoom / 100)
        l_NewHe = Height * (Zoom / 100)
        l_TargetW = bmScreenWidth * (Zoom / 100)
        l_TargetH = bmScreenHeight * (Zoom / 100)
        Dim l_TargetLineW As Long
        Dim l_Xskale As Single, l_Yskale As Single
        l_TargetLineW = LineW * (Zoom / 100)
        l_Xskale = l_TargetW / bmScreenWidth
        l_Yskale = l_TargetH / bmScreenHeight
        If (l_BuffersAvailable = True And BufferMemory = vObjBufferMemoryConsts.Memory_Windows) Then
            'render from a Memory Dc directly to the L_Bmp->HDC
        End If
        'Unify condition based on object nature
        If ObjectType = SelectionObjectType.type_Line Then
            ' A line is laid out as a horizontal segment of the zoomed length through the centre,
            ' then both ends are rotated by Angle around that centre. With xCtr 100 and length 50
            ' the ends start at 75 and 125, both at yCtr.
            l_xf = xCtr - l_NewWi / 2
            l_yf = yCtr
            l_xt = l_xf + l_NewWi
            l_yt = yCtr
            Call RotateSinglePoint(xCtr, yCtr, l_xf, l_yf, Angle, l_xf, l_yf, , False)
            Call RotateSinglePoint(xCtr, yCtr, l_xt, l_yt, Angle, l_xt, l_yt, , False)
        Else
            ' Every other type gets an unrotated box centred on the point, so a width of 300 at
            ' xCtr 400 spans 250 to 550.
            l_xf = xCtr - l_NewWi / 2
            l_yf = yCtr - l_NewHe / 2
            l_xt = l_xf + l_NewWi
            l_yt = l_yf + l_NewHe
        End If


        ' Passing no colour leaves l_Clr as the empty Color, which equals Nothing, so the preview
        ' falls back to a fixed, fully opaque default pen colour.
        l_ShProp_PenClr = IIf(l_Clr = Nothing, Color.FromArgb(255, 64, 128, 255), l_Clr)
        l_ShProp_Opacity = l_Opacity
        'Our friendly Select ....case :\
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                ' The shape and line cases receive the corner or endpoint values worked out above.
                ' The vector bitmap case receives no colour or opacity, so it is not tinted.
                Call vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, l_xf, l_yf, l_xt, l_yt, l_ShProp_PenClr, l_ShProp_Opacity, Zoom)
            Case SelectionObjectType.type_RegularText
                Call vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_ShProp_PenClr, l_ShProp_Opacity, l_RelatedRTFeditor, ShowTextCaret)
            Case SelectionObjectType.type_TextOverPath
                Call vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_ShProp_PenClr, l_ShProp_Opacity)
            Case SelectionObjectType.type_Line
                Call vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, l_xf, l_yf, l_xt, l_yt, l_ShProp_PenClr, l_ShProp_Opacity, l_TargetLineW)
            Case SelectionObjectType.type_VectorialBitmap
                Call vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom)
            Case SelectionObjectType.type_VectorialCurve
                Call vCurve.RenderCurvePreivewSemiTrans_To_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_ShProp_PenClr, l_ShProp_Opacity)
        End Select

    End Sub

    ''' <summary>
    ''' Older form of the preview routine. Its zoom is a whole-number factor rather than a
    ''' percentage, and its colour and opacity are fixed.
    ''' </summary>
    Public Sub RenderObjectPreivewSemiTransToHDC_Old16082012(ByRef l_Bmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, Optional ByVal l_AbsZoom As Long = 1)
        'We are going to use the l_Pic.hDC output to create a semi-transparent preview of the object
        'directly from the vector object data. This function could should be (later on) the one to use
        'for exporting the "visible" vector objects to a big Bitmap graph.
        'CAUTIONS:///////////////////////////////////////////////////////////////////////////////////
        'The l_AbsZoom; should be a neutral Zoom referred to standart Screen Res 96 dpi (1 = no Zoom)
        'Size and position will be rescalled accordingly
        'Position in Bmp is supposed to have absolute X, Y values in Pixels. (referred to screen)
        'We have to convert now into Bitmap scale
        Dim l_NewWi As Long, l_NewHe As Long
        Dim l_TargetW As Long, l_TargetH As Long
        Dim l_ShProp_PenClr As Color, l_ShProp_Opacity As Long
        Dim l_xf As Long, l_yf As Long, l_xt As Long, l_yt As Long
        ' Factors above 1 enlarge and every other value shrinks. For example, 3 triples the width
        ' and 1 leaves it unchanged, while -2 is not above 1, so Width is divided by Abs(-2) and
        ' halved.
        If (l_AbsZoom > 1) Then
            l_NewWi = Width * Math.Abs(l_AbsZoom)
            l_NewHe = Height * Math.Abs(l_AbsZoom)
            l_TargetW = PicBfr.Width * Math.Abs(l_AbsZoom)
            l_TargetH = PicBfr.Height * Math.Abs(l_AbsZoom)
        Else
            l_NewWi = Width / Math.Abs(l_AbsZoom)
            l_NewHe = Height / Math.Abs(l_AbsZoom)
            l_TargetW = PicBfr.Width / Math.Abs(l_AbsZoom)
            l_TargetH = PicBfr.Height / Math.Abs(l_AbsZoom)
        End If
        Dim l_TargetLineW As Long
        Dim l_Xskale As Single, l_Yskale As Single
        ' The line thickness follows the same rule: it is multiplied when the factor is above 1
        ' and divided otherwise.
        If (l_AbsZoom > 1) Then l_TargetLineW = LineW * Math.Abs(l_AbsZoom) Else l_TargetLineW = LineW / Math.Abs(l_AbsZoom)
        l_Xskale = l_TargetW / PicBfr.Width
        l_Yskale = l_TargetH / PicBfr.Height
        If (l_BuffersAvailable = True And BufferMemory = vObjBufferMemoryConsts.Memory_Windows) Then
            'render from a Memory Dc directly to the L_Bmp->HDC
        End If
        'Unify condition based on object nature
        If ObjectType = SelectionObjectType.type_Line Then
            ' Same line layout as the current routine: a horizontal segment through the centre,
            ' with both ends then rotated by Angle.
            l_xf = xCtr - l_NewWi / 2
            l_yf = yCtr
            l_xt = l_xf + l_NewWi
            l_yt = yCtr
            Call RotateSinglePoint(xCtr, yCtr, l_xf, l_yf, Angle, l_xf, l_yf, , False)
            Call RotateSinglePoint(xCtr, yCtr, l_xt, l_yt, Angle, l_xt, l_yt, , False)
        Else
            l_xf = xCtr - l_NewWi / 2
            l_yf = yCtr - l_NewHe / 2
            l_xt = l_xf + l_NewWi
            l_yt = l_yf + l_NewHe
        End If
        ' The colour and opacity are fixed here, unlike the optional arguments in the current
        ' routine.
        l_ShProp_PenClr = Color.FromArgb(255, 64, 128, 255)
        l_ShProp_Opacity = 200
        'Our friendly Select ....case :\
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                Call vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, l_xf, l_yf, l_xt, l_yt, l_ShProp_PenClr, l_ShProp_Opacity, l_AbsZoom)
            Case SelectionObjectType.type_RegularText
                Call vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, l_ShProp_PenClr, l_ShProp_Opacity, , )
            Case SelectionObjectType.type_TextOverPath
                Call vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, l_ShProp_PenClr, l_ShProp_Opacity)
            Case SelectionObjectType.type_Line
                Call vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, l_xf, l_yf, l_xt, l_yt, l_ShProp_PenClr, l_ShProp_Opacity, l_TargetLineW)
            Case SelectionObjectType.type_VectorialBitmap
                Call vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom)
        End Select
    End Sub


    ''' <summary>
    ''' Turns this object into a new shape. It clears the old state, sets the type, creates the
    ''' shape sub-object and then assigns properties through the class setters, which forward each
    ''' value into vShape.
    ''' </summary>
    Public Sub CreateVShape(Optional ByVal Width As Long = 100, Optional ByVal Height As Long = 100, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal OutlineOpacity As Long = 100, Optional ByVal OutlineWidth As Long = 1, Optional ByVal DrawStyle As ShapeDrawStyle = TelviNix.ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, Optional ByVal ShapeLibrary As MdlPaths.pathType = MdlPaths.pathType.Geometric, Optional ByVal GlblShapeID As String = "0", Optional ByRef lShapeFillStyle As Cls2010Styles = Nothing, Optional ByRef lShapeOutlineStyle As Cls2010Styles = Nothing, Optional ByVal ObjAngle As Double = 0, Optional LineDashStyle As DashStyle = DashStyle.Solid, Optional ByVal LineDashCap As DashCap = DashCap.Flat)
        ' ObjectType and vShape must be set before the properties below, because each setter
        ' dispatches on ObjectType and writes into vShape.
        ResetObject()
        ObjectType = SelectionObjectType.type_Shape
        vShape = New Cls2010ShapeVectorialObj
        Me.Width = Width
        Me.Height = Height
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.ShapeOutlineOpc = OutlineOpacity
        ' The outline width is clamped against Width and Height, so those two must already be
        ' assigned. With width 100, height 40 and OutlineWidth 80, the limit is Max(50, 20) - 1 =
        ' 49, so 49 is stored.
        Me.ShapeOutlineW = OutlineWidth
        Me.ShapeDrawStyle = DrawStyle
        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap
        vShape.ShapeLibrary = ShapeLibrary
        ' The four named shapes map to IDs 0 to 3. Any other string is used as a number if it is
        ' numeric, so "7" gives 7. A non-numeric name such as "Star" gives 0, and the default "0"
        ' also gives 0.
        Select Case GlblShapeID
            Case "Rectangle"
                vShape.ShapeID = 0
            Case "Square"
                vShape.ShapeID = 1
            Case "Circle"
                vShape.ShapeID = 2
            Case "Ellipse"
                vShape.ShapeID = 3
            Case Else
                If (IsNumeric(GlblShapeID) = True) Then vShape.ShapeID = Val(GlblShapeID) Else vShape.ShapeID = 0
        End Select
        ' The style parameters are ByRef, so when the caller passes Nothing, its own variable
        ' receives the new default style.
        If (lShapeFillStyle Is Nothing) Then lShapeFillStyle = New Cls2010Styles(True)
        If (lShapeOutlineStyle Is Nothing) Then lShapeOutlineStyle = New Cls2010Styles(True)

        ' When the fill style has an enabled effects buffer, that one style supplies both the fill
        ' and the outline, and its effects buffer is copied into VObjEffects.
        If (lShapeFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True And (lShapeFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing)) Then
            'This scheme is used in PosterPlay for instance
            Call lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
            Call lShapeFillStyle.CloneStyleTo(vShape.ShapeOutlineStyle)
            Call lShapeFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects)
        Else
            'This scheme is used by The PosterPaint user editor
            If (lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer_Enabled = True And (lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing)) Then
                ' Otherwise the outline style gets the same chance: if it has an enabled effects
                ' buffer, it supplies both styles and the effects.
                Call lShapeOutlineStyle.CloneStyleTo(vShape.ShapeFillStyle)
                Call lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)
                Call lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects)
            Else
                ' With no effects buffer on either style, each style is cloned into its own slot.
                Call lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
                Call lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)
            End If
        End If
        ' The class-level style properties are taken from the shape's own cloned styles, not from
        ' the arguments.
        Me.FillStyle = vShape.ShapeFillStyle
        Me.ShapeOutlineStyle = vShape.ShapeOutlineStyle
    End Sub


    'ACTUAL AND STATIC PROPS/////////////
    'Note: All units are in Pixels
    Public ReadOnly Property WidthObjActual() As Double
        Get
            'Use this property as a reliable indicator of the Object Actual Size 
            Select Case ObjectType
                ' Shapes report the shape sub-object's width instead of the class's own width. Abs
                ' turns a negative, flipped width into a positive size.
                Case SelectionObjectType.type_Shape
                    'Caution here if the main object has the edges flipped
                    WidthObjActual = Math.Abs(vShape.Width)
                Case Else
                    WidthObjActual = Math.Abs(Width)
            End Select
        End Get
    End Property

    Public ReadOnly Property WidthDir() As Double
        Get
            ' Returns the sign of Width. A width of 0 counts as -1.
            If (Width > 0) Then WidthDir = 1 Else WidthDir = -1
        End Get
    End Property

    Public Property Width() As Double
        Get
            ' For lines the width is read back from the line object, so it follows the endpoints
            ' rather than lWidth.
            If ObjectType = SelectionObjectType.type_Line Then
                Width = vLine.Width
            Else
                Width = lWidth
            End If
        End Get
        Set(ByVal Value As Double)
            ' Sizes below 1 pixel in magnitude become 1. A value of -0.5 therefore becomes +1,
            ' while -5 stays -5 and keeps the flip. CLng rounds half to even, so 10.5 stores 10
            ' and 11.5 stores 12.
            If Math.Abs(Value) < 1 Then Value = 1
            lWidth = CLng(Value)
            'Based in current object type do...
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Width = lWidth
                Case SelectionObjectType.type_RegularText
                    vRftText.Width = lWidth
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Width = lWidth
                Case SelectionObjectType.type_Line
                    ' For a line, the width is its length, so it goes to LineLength rather than to
                    ' a width on vLine.
                    LineLength = lWidth
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Width = lWidth
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Width = lWidth
            End Select
            ' The border clipping helper always receives the new width, whatever the object type.
            BorderClipings.ParentObjWi = lWidth
        End Set
    End Property

    ''' <summary>
    ''' Height counterpart of WidthObjActual: shapes use the shape sub-object's height, and the
    ''' result is always non-negative.
    ''' </summary>
    Public ReadOnly Property HeightObjActual() As Double
        Get
            'Use this property as a reliable indicator of the Object Actual Size 
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    'Caution here if the main object has the edges flipped
                    HeightObjActual = Math.Abs(vShape.Height)
                Case Else
                    HeightObjActual = Math.Abs(Height)
            End Select
        End Get
    End Property

    Public ReadOnly Property HeighthDir() As Double
        Get
            ' Sign of Height. A height of 0 counts as -1.
            If (Height > 0) Then HeighthDir = 1 Else HeighthDir = -1
        End Get
    End Property

    Public Property Height() As Double
        Get
            ' Lines report the line object's height instead of lHeight.
            If ObjectType = SelectionObjectType.type_Line Then
                Height = vLine.Height
            Else
                Height = lHeight
            End If
        End Get
        Set(ByVal Value As Double)
            ' Applies the same minimum-magnitude and rounding rules as the Width setter.
            If Math.Abs(Value) < 1 Then Value = 1
            lHeight = CLng(Value)
            'Based in current object type do...
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Height = lHeight
                Case SelectionObjectType.type_RegularText
                    vRftText.Height = lHeight
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Height = lHeight
                Case SelectionObjectType.type_Line
                    'lines have no height
                    LineW = Value 'make it''s width equal to the origin Height
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Height = lHeight
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Height = lHeight
            End Select
            BorderClipings.ParentObjHe = lHeight
        End Set
    End Property

    ''' <summary>
    ''' Returns nothing itself. The results come back through the two ByRef arguments. With no
    ''' rotation these are the absolute width and height; otherwise GetOuterBlockRectWH works them
    ''' out from the size and Angle, and the results are made positive.
    ''' </summary>
    Public Function GetOutputWidthHeight(ByRef OutPutW As Double, ByRef OutPutH As Double)
        'Returns in OutPutW, the real width of the object if the Angle was pre applied to the current Width and Height.
        If (Angle = 0) Then
            OutPutW = Math.Abs(Width)
            OutPutH = Math.Abs(Height)
        Else
            Call GetOuterBlockRectWH(Width, Height, Angle, OutPutW, OutPutH)
            OutPutW = Math.Abs(OutPutW)
            OutPutH = Math.Abs(OutPutH)
        End If
    End Function

    Public Property Angle() As Double
        Get
            ' Lines do not report lAngle: the angle comes from the line object's current
            ' endpoints.
            If ObjectType = SelectionObjectType.type_Line Then
                'Return the angle descrive by Xl1 and Yl1 to Xl1 an Yl2 in a line Vob
                Angle = vLine.Angle
            Else
                Angle = lAngle
            End If
        End Get
        Set(ByVal Value As Double)
            ' Int floors, so angles snap down to half-degree steps. For example, 37.3 becomes
            ' Int(74.6) * 0.5 = 37.0, and -0.3 becomes Int(-0.6) * 0.5 = -0.5.
            lAngle = Int(Value / 0.5) * 0.5 '.5 degree steps
            Dim l_Xl1 As Long, l_Xl2 As Long, l_Yl1 As Long, l_Yl2 As Long
            Dim l_Xrot1 As Long, l_Xrot2 As Long, l_Yrot1 As Long, l_Yrot2 As Long, l_CurAng As Double
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Angle = lAngle
                Case SelectionObjectType.type_RegularText
                    vRftText.Angle = lAngle
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Angle = lAngle
                ' A line's angle lives in its endpoints. Both ends are first rotated back around
                ' the centre by the current angle to the unrotated layout, then rotated forward by
                ' the new snapped angle. The Long intermediates round each point to whole pixels
                ' at both steps.
                Case SelectionObjectType.type_Line
                    'Dissasle and consider new come Xl1 and Yl1 or Xl2 and Yl2
                    l_CurAng = vLine.Angle
                    'First restore the XY coords to 0
                    Call RotateSinglePoint(xCenter, yCenter, Xl1, Yl1, -l_CurAng, l_Xl1, l_Yl1, , False)
                    Call RotateSinglePoint(xCenter, yCenter, Xl2, Yl2, -l_CurAng, l_Xl2, l_Yl2, , False)
                    'Now rotate the base coords to the new angle
                    Call RotateSinglePoint(xCenter, yCenter, l_Xl1, l_Yl1, lAngle, l_Xrot1, l_Yrot1, , False)
                    Call RotateSinglePoint(xCenter, yCenter, l_Xl2, l_Yl2, lAngle, l_Xrot2, l_Yrot2, , False)
                    'And put them inside the vector line object
                    Xl1 = l_Xrot1
                    Yl1 = l_Yrot1
                    Xl2 = l_Xrot2
                    Yl2 = l_Yrot2
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Angle = lAngle
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Angle = lAngle
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Moving the centre only shifts a line's endpoints. Other types keep their size and angle, and
    ''' derive their edges from the centre.
    ''' </summary>
    Public Property xCenter() As Double
        Get
            xCenter = l_xCenter
        End Get
        Set(ByVal Value As Double)
            Dim l_Dif As Double
            ' Line endpoints move by the same difference as the center, fraction included.
            ' Moving from 10.0 to 10.4 moves both endpoints by 0.4.
            l_Dif = Value - l_xCenter
            l_xCenter = Value
            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Xl1 = vLine.Xl1 + l_Dif
                vLine.Xl2 = vLine.Xl2 + l_Dif
            End If
        End Set
    End Property

    ''' <summary>
    ''' For lines, the vertical endpoints shift by the same amount as the centre.
    ''' </summary>
    Public Property yCenter() As Double
        Get
            yCenter = l_yCenter
        End Get
        Set(ByVal Value As Double)
            Dim l_Dif As Double
            ' Same rule as xCenter: endpoints move by the same difference as the center.
            l_Dif = Value - l_yCenter
            l_yCenter = Value
            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Yl1 = vLine.Yl1 + l_Dif
                vLine.Yl2 = vLine.Yl2 + l_Dif
            End If
        End Set
    End Property

    Public Property x1() As Double
        'Return the leftmost position of the object in Pixels
        Get
            ' Left edge is the centre minus half the width. The setter reverses this: with width
            ' 100, setting x1 to 20 puts xCenter at 70.
            x1 = xCenter - Width / 2
        End Get
        Set(ByVal Value As Double)
            xCenter = Value + Width / 2
        End Set
    End Property

    Public Property y1() As Double
        Get
            ' Top edge is worked out the same way from yCenter and Height.
            y1 = yCenter - Height / 2
        End Get
        Set(ByVal Value As Double)
            yCenter = Value + Height / 2
        End Set
    End Property

    Public Property x2() As Double
        Get
            ' Right edge is inclusive, hence the -1. With x1 20 and width 100, x2 is 119.
            x2 = x1 + Width - 1
        End Get
        Set(ByVal Value As Double)
            ' The width is recomputed from the current left edge, which then stays in place.
            Dim l_Left As Double = x1
            ' The Width setter keeps the centre fixed, so the box would grow on both sides.
            ' Reassigning x1 moves the centre back. Example: left 20, set x2 to 149, width becomes
            ' 130, and xCenter ends at 85.
            Width = Value - l_Left + 1
            x1 = l_Left
        End Set
    End Property

    Public Property y2() As Double
        Get
            y2 = y1 + Height - 1
        End Get
        Set(ByVal Value As Double)
            ' The height is recomputed from the current top edge, which then stays in place.
            Dim l_Top As Double = y1
            ' As with x2: the Height setter alone would grow the box about the centre, so
            ' reassigning y1 moves it back to the saved top.
            Height = Value - l_Top + 1
            y1 = l_Top
        End Set
    End Property


    Public Property AntiAlias() As Integer
        Get
            ' Like the other shared properties, the value is kept locally even when the current
            ' type has no matching sub-object. Setting it again after a type change pushes it into
            ' the new sub-object.
            AntiAlias = l_AntiAlias
        End Get
        Set(ByVal Value As Integer)
            l_AntiAlias = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_RegularText
                    vRftText.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_Line
                    vLine.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.AntiAlias = l_AntiAlias
            End Select
        End Set
    End Property

    Public Property Density() As Long
        Get
            ' Stored locally and forwarded to the active sub-object, so the class and the
            ' sub-object report the same density.
            Density = l_Density
        End Get
        Set(ByVal Value As Long)
            l_Density = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Density = l_Density
                Case SelectionObjectType.type_RegularText
                    vRftText.Density = l_Density
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Density = l_Density
                Case SelectionObjectType.type_Line
                    vLine.Density = l_Density
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Density = l_Density
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Density = l_Density
            End Select
        End Set
    End Property

    Public Property Feather() As Long
        Get
            ' Forwarded like Density. Each type receives the value under the same property name.
            Feather = l_Feather
        End Get
        Set(ByVal Value As Long)
            l_Feather = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Feather = l_Feather
                Case SelectionObjectType.type_RegularText
                    vRftText.Feather = l_Feather
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Feather = l_Feather
                Case SelectionObjectType.type_Line
                    vLine.Feather = l_Feather
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Feather = l_Feather
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Feather = l_Feather
            End Select
        End Set
    End Property

    Public Property FillOpacity() As Long
        Get
            ' The sub-objects name this property FillOpc. The class keeps its own copy in
            ' l_FillOpacity.
            FillOpacity = l_FillOpacity
        End Get
        Set(ByVal Value As Long)
            l_FillOpacity = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_RegularText
                    vRftText.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_Line
                    vLine.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.FillOpc = l_FillOpacity
            End Select
        End Set
    End Property

    '//////// STANDART PROPERTIES FOR SHAPE OBJECTS 
    Public Property ShapeDrawStyle() As ShapeDrawStyle
        Get
            ' Only shapes and closed curves receive the draw style. An open curve ignores it, but
            ' the value is still stored here.
            ShapeDrawStyle = l_ShapeDrawStyle
        End Get
        Set(ByVal Value As ShapeDrawStyle)
            l_ShapeDrawStyle = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.DrawStyle = l_ShapeDrawStyle
                Case SelectionObjectType.type_VectorialCurve
                    If (vCurve.ClosedCurve = True) Then vCurve.DrawStyle = l_ShapeDrawStyle
            End Select
        End Set
    End Property

    Public Property ShapeOutlineW() As Long
        Get
            ShapeOutlineW = l_ShapeOutlineW
        End Get
        Set(ByVal Value As Long)
            Dim l_Max As Integer
            ' The limit is the larger half-dimension minus 1. The minimum is applied first and the
            ' maximum second, so a tiny object wins over the minimum: width and height 2 give
            ' Max(1, 1) - 1 = 0, and the stored width is 0.
            l_Max = Math.Max(Math.Abs(Width / 2), Math.Abs(Height / 2)) - 1
            If (Value < 1) Then Value = 1
            If (Value > l_Max) Then Value = l_Max
            l_ShapeOutlineW = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineW = l_ShapeOutlineW
                Case SelectionObjectType.type_Line
                    'you can put here the Vertical Ignore Line Width
            End Select
        End Set
    End Property

    Public Property ShapeOutlineOpc() As Long
        Get
            ' Only the shape type receives the outline opacity. For all other types the value is
            ' just stored.
            ShapeOutlineOpc = l_ShapeOutlineOpc
        End Get
        Set(ByVal Value As Long)
            l_ShapeOutlineOpc = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineOpc = l_ShapeOutlineOpc
                Case SelectionObjectType.type_Line
                    'you can put here the Vertical Ignore Line Width
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Copies this object into DesVectObj by writing it to a string and reading it back. The
    ''' destination is created if it is Nothing, and being ByRef, the caller receives it.
    ''' </summary>
    Public Sub CloneTo_ViaString_Slow30122014(ByRef DesVectObj As Cls2010VectorialObject, Optional ByVal CloneBitmapBuffers As Boolean = True, Optional ByVal CloneObjectKEY As Boolean = True, Optional ByVal CloneObjectGroupKEY As Boolean = True, Optional ByVal CloneEffectsClass As Boolean = True)
        'A nice method for backup and cloning,
        'not 100% sure yet it preserves all nuances.
        Dim l_VectorData As String
        If (DesVectObj Is Nothing) Then DesVectObj = New Cls2010VectorialObject
        ' The inner images are written in PNG format. CloneBitmapBuffers and CloneEffectsClass
        ' decide what goes into the string.
        l_VectorData = GetVObjDataToString(CloneBitmapBuffers, True, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, CloneEffectsClass)
        Call DesVectObj.SetVObjDataFromString(l_VectorData, False, False)
        'all values are now set, but we need to flush the pics into the new object if
        'CloneBitmapBuffers=True
        If (DesVectObj.Buffered = vObjBufferConsts.Always_Buffer Or DesVectObj.Buffered = vObjBufferConsts.Auto_Buffer) And BuffersAvailable = True Then
            If (CloneBitmapBuffers = True) Then
                Call DesVectObj.SetPicAndMskBuffersFromHDib(hDC_PicBfr, hDC_PicMsk)
            End If
        End If
        ' The key and group ID are copied only when asked for, so a clone can keep its own
        ' identity. The group ID is written straight to the destination's field.
        If (CloneObjectKEY = True) Then DesVectObj.ObjectKEY = ObjectKEY
        If (CloneObjectGroupKEY = True) Then
            DesVectObj.l_RelatedGroupClassID = RelatedGroupClassID
        End If
    End Sub

End Class
