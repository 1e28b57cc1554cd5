' Gives one vectorial object a shared set of geometry and style properties. Each value is kept in
' a field and also pushed to the child object that matches ObjectType: a shape, regular text, text
' over a path, a line or a vectorial bitmap. CreateVShape and CreateVLine reset the object, set
' ObjectType and create the child before assigning any property, because every setter dispatches
' on ObjectType. Boxes are held as a centre plus width and height, with x1/y1/x2/y2 derived from
' them; lines keep two endpoints whose midpoint is written into the centre. CloneTo rebuilds a
' destination through its Create methods, then copies metadata, buffer files, bitmap buffers and
' any attached caption.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Drawing.Drawing2D


Partial Public Class Cls2010VectorialObject_Old1

    ''' <summary>
    ''' Turns this object into a shape. Every argument goes through the matching property setter, so
    ''' the setters' clamping and angle snapping apply to the values given here as well.
    ''' </summary>
    Public Sub CreateVShape(Optional ByVal Width As Long = 100, Optional ByVal Height As Long = 100, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal OutlineOpacity As Long = 100, Optional ByVal OutlineWidth As Long = 1, Optional ByVal DrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, Optional ByVal ShapeLibrary As MdlPaths.pathType = MdlPaths.pathType.Geometric, Optional ByVal GlblShapeID As String = "0", Optional ByRef lShapeFillStyle As Cls2010Styles = Nothing, Optional ByRef lShapeOutlineStyle As Cls2010Styles = Nothing, Optional ByVal ObjAngle As Double = 0, Optional ByVal LineDashStyle As DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal LineDashCap As DashCap = Drawing2D.DashCap.Flat)

        ResetObject()

        ' ObjectType and vShape must be in place before the setters below run, because each setter
        ' forwards only to the child for the current type; otherwise the values would not reach
        ' vShape.
        ObjectType = SelectionObjectType.type_Shape
        vShape = New Cls2010ShapeVectorialObj

        ' The Width setter raises anything between -1 and 1 to 1, so a Width of 0 becomes 1.
        Me.Width = Width
        Me.Height = Height

        ' The Angle setter snaps to half-degree steps, so 12.7 is stored as 12.5.
        Angle = ObjAngle

        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.ShapeOutlineOpc = OutlineOpacity
        Me.ShapeOutlineW = OutlineWidth

        Me.ShapeDrawStyle = DrawStyle

        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        '===================================================================
        'Shape Library:
        vShape.ShapeLibrary = ShapeLibrary

        ' The named IDs map to 0 to 3, and any numeric string is read with Val. Anything else
        ' falls back to 0, the same as "Rectangle". The default "0" takes the numeric branch.
        ' CloneTo passes a numeric ShapeID here, so an ID of 2 arrives as "2" and comes out as 2
        ' again.
        Select Case GlblShapeID
            Case "Rectangle" : GoTo SetDefaulShape
            Case "Square" : vShape.ShapeID = 1
            Case "Circle" : vShape.ShapeID = 2
            Case "Ellipse" : vShape.ShapeID = 3
            Case Else
                If IsNumeric(GlblShapeID) Then
                    vShape.ShapeID = Val(GlblShapeID)
                Else : GoTo SetDefaulShape
                End If
        End Select
        ' Jumps past the default label so that an ID set above is not overwritten with 0.
        GoTo Return_0
SetDefaulShape: 'Include Rectangle/Undefined:
        vShape.ShapeID = 0
Return_0:
        '===================================================================

        'Fill Style:
        If lShapeFillStyle Is Nothing Then
            ' Because the parameter is ByRef, a caller who passed a variable holding Nothing gets
            ' this new default style back in that variable.
            lShapeFillStyle = New Cls2010Styles(True)
        End If
        If lShapeOutlineStyle Is Nothing Then
            lShapeOutlineStyle = New Cls2010Styles(True)
        End If

        ' The caller's styles are handed to CloneStyleTo with the shape's own fill and outline
        ' style slots as targets.
        lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
        lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)

        ' After this, the object-level FillStyle and ShapeOutlineStyle refer to the same style
        ' objects held by vShape.
        FillStyle = vShape.ShapeFillStyle
        ShapeOutlineStyle = vShape.ShapeOutlineStyle
        '===================================================================

    End Sub

    ''' <summary>
    ''' Reports the width as a positive size. For shapes the value is read from vShape itself; for
    ''' other types it comes from the Width property.
    ''' </summary>
    Public ReadOnly Property WidthObjActual() As Double
        Get

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : Return Math.Abs(vShape.Width)
                Case Else : Return Math.Abs(Me.Width)
            End Select

        End Get
    End Property

    ''' <summary>
    ''' For lines the getter reads vLine.Width and the setter drives LineLength, so a line's width
    ''' is its length. All other types read the lWidth field.
    ''' </summary>
    Public Property Width() As Double
        Get

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Line : Return vLine.Width
                Case Else : Return lWidth
            End Select

        End Get
        Set(ByVal Value As Double)

            ' Only the magnitude is tested, so the sign survives for larger values. For example,
            ' 0.4 and -0.5 both become 1, but -5 stays -5.
            If Math.Abs(Value) < 1 Then Value = 1

            lWidth = Value
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.Width = lWidth
                Case SelectionObjectType.type_RegularText : vRftText.Width = lWidth
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.Width = lWidth
                Case SelectionObjectType.type_Line : Me.LineLength = lWidth
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.Width = lWidth
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The height counterpart of WidthObjActual: it reads vShape's height for shapes and the Height
    ''' property for other types.
    ''' </summary>
    Public ReadOnly Property HeightObjActual() As Double
        Get

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : Return Math.Abs(vShape.Height)
                Case Else : Return Math.Abs(Me.Height)
            End Select

        End Get
    End Property
    Public Property Height() As Double
        Get

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Line : Return vLine.Height
                Case Else : Return lHeight
            End Select

        End Get
        Set(ByVal Value As Double)

            If Math.Abs(Value) < 1 Then Value = 1

            lHeight = Value
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.Height = lHeight
                Case SelectionObjectType.type_RegularText : vRftText.Height = lHeight
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.Height = lHeight
                ' For a line, height means stroke thickness, so the value is passed to LineW
                ' rather than to a length.
                Case SelectionObjectType.type_Line : Me.LineW = Value
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.Height = lHeight
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The results come back only through the two ByRef arguments. With no rotation they are simply
    ''' the magnitudes of Width and Height. Otherwise GetOuterBlockRectWH works out the outer block
    ''' for the current width, height and angle, and both results are then made non-negative.
    ''' </summary>
    Public Function GetOutputWidthHeight(ByRef OutPutW As Double, ByRef OutPutH As Double)

        If Me.Angle = 0 Then
            OutPutW = Math.Abs(Width)
            OutPutH = Math.Abs(Height)
            Exit Function
        End If

        Call GetOuterBlockRectWH(Width, Height, Angle, OutPutW, OutPutH)
        OutPutW = Math.Abs(OutPutW)
        OutPutH = Math.Abs(OutPutH)

    End Function

    ''' <summary>
    ''' Lines report vLine.Angle; every other type reports the snapped lAngle field.
    ''' </summary>
    Public Property Angle() As Double
        Get

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Line : Return vLine.Angle
                Case Else : Return lAngle
            End Select

        End Get
        Set(ByVal Value As Double)

            ' Int rounds toward negative infinity, so the angle is floored to a multiple of 0.5.
            ' For example, 12.7 gives Int(25.4) = 25, which becomes 12.5, and -0.3 gives Int(-0.6)
            ' = -1, which becomes -0.5.
            lAngle = Int(Value / 0.5) * 0.5

            Dim Cur_Line_Angle As Double
            Dim X1n As Long, Y1n As Long
            Dim X2n As Long, Y2n As Long
            Dim x1nr As Long, y1nr As Long
            Dim x2nr As Long, y2nr As Long

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.Angle = lAngle
                Case SelectionObjectType.type_RegularText : vRftText.Angle = lAngle
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.Angle = lAngle
                Case SelectionObjectType.type_Line

                    ' A line has no stored angle to overwrite, so its endpoints are rotated
                    ' instead. Each endpoint is first turned back by the angle vLine currently
                    ' reports and then turned forward by the new one. For example, going from 30
                    ' to 45 rotates by -30 and then by +45, both about the centre.
                    Cur_Line_Angle = vLine.Angle

                    RotateSinglePoint(xCenter, yCenter, Me.Xl1, Me.Yl1, -Cur_Line_Angle, X1n, Y1n, 0, False)
                    RotateSinglePoint(xCenter, yCenter, Me.Xl2, Me.Yl2, -Cur_Line_Angle, X2n, Y2n, 0, False)

                    RotateSinglePoint(xCenter, yCenter, X1n, Y1n, lAngle, x1nr, y1nr, 0, False)
                    RotateSinglePoint(xCenter, yCenter, X2n, Y2n, lAngle, x2nr, y2nr, 0, False)
                    ' Each Xl/Yl setter recomputes the centre as the midpoint of the endpoints.
                    ' The centre stays put because both points were turned about that midpoint.
                    ' The intermediate recomputations see half-updated endpoints, and the values
                    ' become consistent once all four are assigned.
                    Xl1 = x1nr
                    Yl1 = y1nr
                    Xl2 = x2nr
                    Yl2 = y2nr

                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.Angle = lAngle
            End Select

        End Set
    End Property

    Public Property xCenter() As Double
        Get
            Return l_xCenter
        End Get
        Set(ByVal Value As Double)

            ' The shift keeps its fraction, so the line endpoints move by the same amount as the
            ' centre. Moving from 10 to 10.4 moves both endpoints by 0.4.
            Dim Delta_XDraw As Double = Value - l_xCenter

            l_xCenter = Value

            ' Only lines move their content here; every other type just stores the new centre. The
            ' endpoints are written on vLine directly rather than through the Xl1/Xl2 setters,
            ' which would recompute the centre from them.
            If Me.ObjectType = SelectionObjectType.type_Line Then
                vLine.Xl1 = vLine.Xl1 + Delta_XDraw
                vLine.Xl2 = vLine.Xl2 + Delta_XDraw
            End If

        End Set
    End Property

    Public Property yCenter() As Double
        Get
            Return l_yCenter
        End Get
        Set(ByVal Value As Double)

            ' Vertical counterpart of the xCenter shift: both line endpoints move by the same
            ' fractional delta as the centre.
            Dim Delta_yDraw As Double = Value - l_yCenter

            l_yCenter = Value

            If Me.ObjectType = SelectionObjectType.type_Line Then
                vLine.Yl1 = vLine.Yl1 + Delta_yDraw
                vLine.Yl2 = vLine.Yl2 + Delta_yDraw
            End If

        End Set
    End Property

    Public Property x1() As Double
        Get


            ' The left edge is the centre minus half the width. For example, xCenter 50 with Width
            ' 100 gives 0.
            Return xCenter - (Width / 2)

        End Get
        Set(ByVal Value As Double)

            ' Setting the edge moves the centre and keeps the width, so the whole box slides.
            xCenter = Value + (Width / 2)

        End Set
    End Property
    Public Property y1() As Double
        Get

            Return yCenter - ((Height) / 2)

        End Get
        Set(ByVal Value As Double)

            yCenter = Value + ((Height) / 2)

        End Set
    End Property

    Public Property x2() As Double
        Get

            ' The right edge is inclusive, so x1 0 with Width 100 gives 99.
            Return x1 + Width - 1

        End Get
        Set(ByVal Value As Double)

            ' The width is worked out from the current x1. The Width setter does not move the
            ' centre, so the box resizes about its centre. Starting from x1 0, centre 50 and Width
            ' 100, setting x2 to 149 gives Width 150 and x1 -25.
            Width = Value - x1 + 1

        End Set
    End Property

    Public Property y2() As Double
        Get

            Return y1 + Height - 1

        End Get
        Set(ByVal Value As Double)

            Height = Value - y1 + 1

        End Set
    End Property

    ''' <summary>
    ''' The field keeps the value whatever the type, while only the child for the current type
    ''' receives it. Density, Feather and FillOpacity below follow the same store-then-forward
    ''' pattern.
    ''' </summary>
    Public Property AntiAlias() As Integer
        Get

            Return l_AntiAlias

        End Get
        Set(ByVal Value As Integer)

            l_AntiAlias = Value

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_RegularText : vRftText.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_Line : vLine.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.AntiAlias = l_AntiAlias
            End Select

        End Set
    End Property

    Public Property Density() As Long
        Get

            Return l_Density

        End Get
        Set(ByVal Value As Long)

            l_Density = Value

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.Density = l_Density
                Case SelectionObjectType.type_RegularText : vRftText.Density = l_Density
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.Density = l_Density
                Case SelectionObjectType.type_Line : vLine.Density = l_Density
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.Density = l_Density
            End Select

        End Set
    End Property

    Public Property Feather() As Long
        Get

            Return l_Feather

        End Get
        Set(ByVal Value As Long)

            l_Feather = Value

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.Feather = l_Feather
                Case SelectionObjectType.type_RegularText : vRftText.Feather = l_Feather
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.Feather = l_Feather
                Case SelectionObjectType.type_Line : vLine.Feather = l_Feather
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.Feather = l_Feather
            End Select

        End Set
    End Property

    Public Property FillOpacity() As Long
        Get

            Return l_FillOpacity

        End Get
        Set(ByVal Value As Long)

            l_FillOpacity = Value

            Select Case Me.ObjectType
                ' On every child type the opacity lands in the child's FillOpc member.
                Case SelectionObjectType.type_Shape : vShape.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_RegularText : vRftText.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_Line : vLine.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialBitmap : vVecBitmap.FillOpc = l_FillOpacity
            End Select

        End Set
    End Property

    Public Property ShapeDrawStyle() As ShapeDrawStyle
        Get

            Return l_ShapeDrawStyle

        End Get
        Set(ByVal Value As ShapeDrawStyle)

            l_ShapeDrawStyle = Value

            ' Only shapes receive the draw style; the line branch is empty, so lines and the other
            ' types hold it in the field alone. ShapeOutlineW and ShapeOutlineOpc below behave the
            ' same way.
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.DrawStyle = l_ShapeDrawStyle
                Case SelectionObjectType.type_Line
            End Select

        End Set
    End Property

    Public Property ShapeOutlineW() As Long
        Get

            Return l_ShapeOutlineW

        End Get
        Set(ByVal Value As Long)

            l_ShapeOutlineW = Value

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.OutlineW = l_ShapeOutlineW
                Case SelectionObjectType.type_Line
            End Select

        End Set
    End Property

    Public Property ShapeOutlineOpc() As Long
        Get

            Return l_ShapeOutlineOpc

        End Get
        Set(ByVal Value As Long)

            l_ShapeOutlineOpc = Value

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape : vShape.OutlineOpc = l_ShapeOutlineOpc
                Case SelectionObjectType.type_Line
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Copies this object into DesVectObj. The destination is rebuilt with its Create method for
    ''' this object's type, and then the settings shared by every type are copied.
    ''' CloneBitmapBuffers controls whether the in-memory pictures are copied, and CloneObjectKEY
    ''' controls whether the key is copied.
    ''' </summary>
    Public Sub CloneTo(ByRef DesVectObj As Cls2010VectorialObject, _
    Optional ByVal CloneBitmapBuffers As Boolean = True, _
    Optional ByVal CloneObjectKEY As Boolean = True)

        ' A destination of Nothing is replaced by a new object, which is returned to the caller
        ' through the ByRef parameter.
        If DesVectObj Is Nothing Then
            DesVectObj = New Cls2010VectorialObject
        End If

        Select Case Me.ObjectType
            Case SelectionObjectType.type_Shape
                ' ShapeID is numeric here and reaches a String parameter, so it travels as its
                ' digits; CreateVShape's numeric branch reads it back.
                DesVectObj.CreateVShape(Me.Width,
                                        Me.Height,
                                        Me.AntiAlias,
                                        Me.Density,
                                        Me.Feather,
                                        Me.FillOpacity,
                                        Me.ShapeOutlineOpc,
                                        Me.ShapeOutlineW,
                                        Me.ShapeDrawStyle,
                                        Me.ShapeLibrary,
                                        Me.ShapeID,
                                        Me.FillStyle,
                                        Me.ShapeOutlineStyle,
                                        Me.Angle,
                                        Me.LineDashStyle,
                                        Me.LineDashCap)
                ' The width and height already match, so the edge assignments reproduce the same
                ' centre and size. Setting x1 to the source's x1 yields the same xCenter, and
                ' setting x2 yields the same Width.
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

                ' The shape's path string is carried over separately from the Create call.
                DesVectObj.ShapeHQGdiPPathStr = Me.ShapeHQGdiPPathStr

            Case SelectionObjectType.type_RegularText
                DesVectObj.CreateVRftText(Me.Width,
                                          Me.Height,
                                          Me.RtfText,
                                          Me.AntiAlias,
                                          Me.Density,
                                          Me.Feather,
                                          Me.FillOpacity,
                                          Me.FillStyle,
                                          Me.Angle)
                ' The negative-text flag is not a parameter of the Create call, so it is set
                ' afterwards.
                DesVectObj.NegativeText = Me.NegativeText

                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

            Case SelectionObjectType.type_TextOverPath
                DesVectObj.CreatevTextOverPath(Me.Width,
                                               Me.Height,
                                               Me.TextPath,
                                               Me.AntiAlias,
                                               Me.Density,
                                               Me.Feather,
                                               Me.FillOpacity,
                                               Me.FillStyle,
                                               Me.Angle)
                DesVectObj.NegativeText = Me.NegativeText

                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

                ' These path-layout settings have no place in CreatevTextOverPath's parameters and
                ' are copied one by one.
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

            Case SelectionObjectType.type_Line
                ' The line's position is carried entirely by its endpoints, so no centre or edge
                ' assignments follow.
                DesVectObj.CreateVLine(Me.Xl1,
                                       Me.Yl1,
                                       Me.Xl2,
                                       Me.Yl2,
                                       Me.LineW,
                                       Me.AntiAlias,
                                       Me.Density,
                                       Me.Feather,
                                       Me.SharpFeather,
                                       Me.FillOpacity,
                                       Me.LineSCap,
                                       Me.LineECap,
                                       Me.LineDashStyle,
                                       Me.LineDashCap,
                                       Me.FillStyle)
                ' The gradient flip flags are not parameters of CreateVLine, so they are copied
                ' after the call.
                DesVectObj.LineGradFlipH = Me.LineGradFlipH
                DesVectObj.LineGradFlipV = Me.LineGradFlipV

            Case SelectionObjectType.type_VectorialBitmap
                ' Only the picture and mask pointers, size, opacity and angle come from this
                ' object. The remaining numeric arguments are passed as 0, together with the clamp
                ' warp mode.
                DesVectObj.CreateVecBitmap(Me.VecBitmap_Pic_Pointer,
                                           Me.VecBitmap_Mask_Pointer,
                                           Me.Width,
                                           Me.Height,
                                           Me.FillOpacity,
                                           Me.Angle,
                                           0,
                                           0,
                                           0,
                                           0,
                                           0,
                                           0,
                                           0,
                                           StyleWarpMode.WM_Clamp)
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

        End Select


        ' From here on the settings apply to every object type.
        DesVectObj.AutoStyleByMouseButton = Me.AutoStyleByMouseButton
        DesVectObj.AutoStyleButtonIndex = Me.AutoStyleButtonIndex
        DesVectObj.AutoStyleMode = Me.AutoStyleMode
        DesVectObj.l_AutoStyleLeftColor = Me.l_AutoStyleLeftColor
        DesVectObj.l_AutoStyleRightColor = Me.l_AutoStyleRightColor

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
        ' When CloneObjectKEY is False, the destination keeps the key it already had.
        If CloneObjectKEY Then DesVectObj.ObjectKEY = Me.ObjectKEY
        ' The buffer files are copied only when they exist at the source. The target names are the
        ' destination's own buffer file names.
        If IsFileExist(Me.ObjectMemory_Pic_BufferFileName) Then
            FileCopy(Me.ObjectMemory_Pic_BufferFileName, DesVectObj.ObjectMemory_Pic_BufferFileName)
        End If
        If IsFileExist(Me.ObjectMemory_Msk_BufferFileName) Then
            FileCopy(Me.ObjectMemory_Msk_BufferFileName, DesVectObj.ObjectMemory_Msk_BufferFileName)
        End If

        ' All three conditions must hold, and the bitmap buffers are copied from the source's
        ' picture and mask device contexts. With VB's non-short-circuit Or and And, every operand
        ' is evaluated.
        If (DesVectObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Always_Buffer Or _
            DesVectObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Auto_Buffer) And _
            Me.BuffersAvailable Then

            If CloneBitmapBuffers Then
                DesVectObj.SetPicAndMskBuffersFromHDib(Me.hDC_PicBfr, Me.hDC_PicMsk)
            End If
        End If

        '===================================================================

        If Not Me.CaptionAttachedVObj Is Nothing Then
            ' A caption is attached to the destination first, so that there is an object to clone
            ' the source caption into.
            DesVectObj.AttachCaptionVObj(True)
            Me.CaptionAttachedVObj.CloneTo(DesVectObj.CaptionAttachedVObj, False, False, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Without a vShape the getter falls through and returns the enum's default value, and the
    ''' setter does nothing.
    ''' </summary>
    Public Property ShapeLibrary() As MdlPaths.pathType
        Get
            If Not vShape Is Nothing Then
                Return vShape.ShapeLibrary
            End If
        End Get
        Set(ByVal Value As MdlPaths.pathType)
            If Not vShape Is Nothing Then
                vShape.ShapeLibrary = Value
            End If
        End Set
    End Property

    Public Property ShapeID() As Long
        Get
            ' Without a vShape the getter returns 0, which matches the Rectangle default in
            ' CreateVShape, and the setter is ignored.
            If Not vShape Is Nothing Then
                Return vShape.ShapeID
            End If
        End Get
        Set(ByVal Value As Long)
            If Not vShape Is Nothing Then
                vShape.ShapeID = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turns this object into a line between two endpoints. As in CreateVShape, every value goes
    ''' through the property setters.
    ''' </summary>
    Public Sub CreateVLine(Optional ByVal Xl1 As Long = 0, _
                           Optional ByVal Yl1 As Long = 0, _
                           Optional ByVal Xl2 As Long = 200, _
                           Optional ByVal Yl2 As Long = 0, _
                           Optional ByVal LineW As Long = 10, _
                           Optional ByVal AntiAlias As Long = 1, _
                           Optional ByVal Density As Long = 100, _
                           Optional ByVal Feather As Long = 0, _
                           Optional ByVal SharpFeather As Long = 0, _
                           Optional ByVal FillOpacity As Long = 100, _
                           Optional ByVal LineSCap As Drawing2D.LineCap = Drawing2D.LineCap.Flat, _
                           Optional ByVal LineECap As Drawing2D.LineCap = Drawing2D.LineCap.Flat, _
                           Optional ByVal LineDashStyle As DashStyle = Drawing2D.DashStyle.Solid, _
                           Optional ByVal LineDashCap As Drawing2D.DashCap = Drawing2D.DashCap.Flat, _
                           Optional ByRef lLineFillStyle As Cls2010Styles = Nothing)

        ResetObject()

        ' ObjectType and vLine must be set first, because the Xl/Yl, LineW and cap setters act
        ' only on a line that has a vLine.
        ObjectType = SelectionObjectType.type_Line
        vLine = New Cls2010LineVectorialObj

        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity

        ' Each endpoint setter refreshes the centre as the midpoint. With the defaults (0,0) to
        ' (200,0), the centre ends at (100,0).
        Me.Xl1 = Xl1
        Me.Yl1 = Yl1
        Me.Xl2 = Xl2
        Me.Yl2 = Yl2
        Me.LineW = LineW

        Me.LineSCap = LineSCap
        Me.LineECap = LineECap

        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        '=================================================================
        'Line Fill Style:
        If lLineFillStyle Is Nothing Then
            ' As with shapes, a caller's Nothing variable receives this new default style through
            ' ByRef.
            lLineFillStyle = New Cls2010Styles(True)
        End If
        lLineFillStyle.CloneStyleTo(vLine.LineFillStyle)
        Me.FillStyle = vLine.LineFillStyle
        '=================================================================

    End Sub

    Public Property Xl1() As Double
        Get
            ' Only lines with a vLine answer here; for any other type the getter returns 0 and the
            ' setter is ignored. The same guard applies to every line property below.
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.Xl1
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Xl1 = Value
                ' The midpoint is written straight to the field, bypassing the xCenter setter,
                ' which would shift both endpoints again. For example, Xl1 10 and Xl2 30 give a
                ' centre of 20.
                Me.l_xCenter = vLine.Xl1 + ((vLine.Xl2 - vLine.Xl1) / 2)
            End If
        End Set
    End Property
    Public Property Yl1() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.Yl1
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Yl1 = Value
                ' Same midpoint rule on the vertical axis: Yl1 0 and Yl2 40 give a yCenter of 20.
                Me.l_yCenter = vLine.Yl1 + ((vLine.Yl2 - vLine.Yl1) / 2)
            End If
        End Set
    End Property
    Public Property Xl2() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.Xl2
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Xl2 = Value
                Me.l_xCenter = vLine.Xl1 + ((vLine.Xl2 - vLine.Xl1) / 2)
            End If
        End Set
    End Property
    Public Property Yl2() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.Yl2
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Yl2 = Value
                Me.l_yCenter = vLine.Yl1 + ((vLine.Yl2 - vLine.Yl1) / 2)
            End If
        End Set
    End Property

    Public Property LineW() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineW
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                ' This is the stroke thickness that the Height setter also writes for lines.
                vLine.LineW = Value
            End If
        End Set
    End Property
    Public Property LineLength() As Double
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineLength
            End If
        End Get
        Set(ByVal Value As Double)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                ' vLine works out new endpoints for the length. They are then passed back through
                ' this object's endpoint setters only so that the centre fields are recomputed
                ' from them.
                vLine.LineLength = Value
                Me.Xl1 = vLine.Xl1
                Me.Yl1 = vLine.Yl1
                Me.Xl2 = vLine.Xl2
                Me.Yl2 = vLine.Yl2
            End If
        End Set
    End Property

    Public Property LineSCap() As Drawing2D.LineCap
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineSCap
            End If
        End Get
        Set(ByVal Value As Drawing2D.LineCap)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.LineSCap = Value
            End If
        End Set
    End Property
    Public Property LineECap() As Drawing2D.LineCap
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineECap
            End If
        End Get
        Set(ByVal Value As Drawing2D.LineCap)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.LineECap = Value
            End If
        End Set
    End Property

    Public Property LineDashStyle() As DashStyle
        Get
            ' The dash style is used both for lines and for shape outlines. Any other type gets
            ' the default Solid value from the getter and is ignored by the setter. LineDashCap
            ' below follows the same rule with Flat as its default.
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineDashStyle
            End If
            If Me.ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then
                Return vShape.OutlineDashStyle
            End If
        End Get
        Set(ByVal Value As DashStyle)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.LineDashStyle = Value
            End If
            If Me.ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then
                vShape.OutlineDashStyle = Value
            End If
        End Set
    End Property
    Public Property LineDashCap() As DashCap
        Get
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                Return vLine.LineDashCap
            End If
            If Me.ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then
                Return vShape.OutlineDashCap
            End If
        End Get
        Set(ByVal Value As DashCap)
            If Me.ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.LineDashCap = Value
            End If
            If Me.ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then
                vShape.OutlineDashCap = Value
            End If
        End Set
    End Property

End Class
