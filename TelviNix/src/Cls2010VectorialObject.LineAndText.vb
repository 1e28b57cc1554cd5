' Exposes the line, dash, join, feather and text settings of a vectorial object, passing each read
' and write to whichever inner object matches ObjectType (line, shape, curve, rich text, text over
' path or vectorial bitmap). Most getters start from the type's default value, so a type that does
' not match, or a missing inner object, yields that default, and setters then change nothing. The
' text-path settings also keep their own local fields, so a value set before the path-text object
' exists is stored, but getters report the default until that object is created. The two creation
' routines call ResetObject, set the type and build the inner object before pushing size, angle,
' quality and text through the public properties, because those setters only reach the inner
' object once it is assigned. They finish by cloning a fill style into the new object, using a
' default style when none is passed, and copying its effects buffer when it is enabled.
Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ' Owned Variables:

    Public Property LineECap As System.Drawing.Drawing2D.LineCap
        Get
            ' Nothing on this enum gives its zero value, LineCap.Flat; shapes and every other type
            ' have no end cap here, so they read Flat and ignore writes.
            LineECap = Nothing
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then LineECap = vLine.LineECap
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then LineECap = vCurve.CurveECap
            End If
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.LineCap)
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then vLine.LineECap = value
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then vCurve.CurveECap = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dash style covers three types: a line's own dash, a shape's outline and a curve's stroke;
    ''' other types read the default and ignore writes.
    ''' </summary>
    Public Property [LineDashStyle] As System.Drawing.Drawing2D.DashStyle
        Get
            ' Nothing gives DashStyle.Solid, the zero member, which is what non-matching types
            ' report.
            [LineDashStyle] = Nothing
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then [LineDashStyle] = vLine.LineDashStyle
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then [LineDashStyle] = vShape.OutlineDashStyle
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then [LineDashStyle] = vCurve.CurveDashStyle
            End If
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.DashStyle)
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then vLine.LineDashStyle = value
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then vShape.OutlineDashStyle = value
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then vCurve.CurveDashStyle = value
            End If
        End Set
    End Property
    Public Property [LineDashCap] As System.Drawing.Drawing2D.DashCap
        Get
            ' Nothing gives DashCap.Flat, the zero member, for types without a dash cap.
            [LineDashCap] = Nothing
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then [LineDashCap] = vLine.LineDashCap
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then [LineDashCap] = vShape.OutlineDashCap
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then [LineDashCap] = vCurve.CurveDashCap
            End If
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.DashCap)
            If ObjectType = SelectionObjectType.type_Line Then
                If vLine IsNot Nothing Then vLine.LineDashCap = value
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then vShape.OutlineDashCap = value
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then vCurve.CurveDashCap = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Packs dash style and dash cap into one integer for a single selector: the style gives a base
    ''' of 0, 1, 4, 7 or 10 and the cap adds 0, 1 or 2, so values run from 0 to 12. Example: DashDot
    ''' with a Triangle cap gives 7 + 2 = 9.
    ''' </summary>
    Public Property LineBOTHDashStyleAndCap As Integer
        Get
            LineBOTHDashStyleAndCap = 0
            ' Styles not listed here, such as DashStyle.Custom, keep 0 and are reported as Solid.
            Select Case LineDashStyle
                Case Drawing2D.DashStyle.Solid : LineBOTHDashStyleAndCap = 0
                Case Drawing2D.DashStyle.Dash : LineBOTHDashStyleAndCap = 1
                Case Drawing2D.DashStyle.Dot : LineBOTHDashStyleAndCap = 4
                Case Drawing2D.DashStyle.DashDot : LineBOTHDashStyleAndCap = 7
                Case Drawing2D.DashStyle.DashDotDot : LineBOTHDashStyleAndCap = 10
            End Select
            ' The cap is added only for dashed styles, so 0 always means plain Solid whatever cap
            ' is stored.
            If LineBOTHDashStyleAndCap <> 0 Then
                Select Case LineDashCap
                    ' Flat adds nothing and keeps the base value.
                    Case Drawing2D.DashCap.Flat
                    Case Drawing2D.DashCap.Round : LineBOTHDashStyleAndCap += 1
                    Case Drawing2D.DashCap.Triangle : LineBOTHDashStyleAndCap += 2
                End Select
            End If
        End Get
        Set(ByVal value As Integer)
            ' Decoding goes through the LineDashStyle and LineDashCap properties, so the same type
            ' routing applies; a negative value matches no branch below and leaves Solid.
            LineDashStyle = Drawing2D.DashStyle.Solid
            If value = 0 Then
                LineDashStyle = Drawing2D.DashStyle.Solid
            ElseIf (value >= 1 And value < 4) Then
                LineDashStyle = Drawing2D.DashStyle.Dash
            ElseIf (value >= 4 And value < 7) Then
                LineDashStyle = Drawing2D.DashStyle.Dot
            ElseIf (value >= 7 And value < 10) Then
                LineDashStyle = Drawing2D.DashStyle.DashDot
            ElseIf (value >= 10) Then
                LineDashStyle = Drawing2D.DashStyle.DashDotDot
            End If

            ' The cap is reset to Flat first, so Solid (0) and any remainder outside 1 and 2 end
            ' with a Flat cap.
            LineDashCap = Drawing2D.DashCap.Flat
            ' Subtracting the band base leaves the cap offset. Example: 9 falls in the 7..9 band,
            ' giving DashDot, and 9 - 7 = 2 gives Triangle.
            If value <> 0 Then
                If value >= 1 And value < 4 Then
                    value = value - 1
                ElseIf value >= 4 And value < 7 Then
                    value = value - 4
                ElseIf value >= 7 And value < 10 Then
                    value = value - 7
                ElseIf value >= 10 Then
                    value = value - 10
                End If
            End If
            ' A remainder of 0 keeps the Flat cap set above. A value such as 13 leaves 3 and a
            ' negative value stays negative; neither matches a case, so both end as Flat.
            If value <> 0 Then
                Select Case value
                    Case 0 : LineDashCap = Drawing2D.DashCap.Flat
                    Case 1 : LineDashCap = Drawing2D.DashCap.Round
                    Case 2 : LineDashCap = Drawing2D.DashCap.Triangle
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Join mode applies only to curves and shape outlines; lines and other types read
    ''' LineJoin.Miter, the zero value, and ignore writes.
    ''' </summary>
    Public Property LineJoinMode As System.Drawing.Drawing2D.LineJoin
        Get
            LineJoinMode = Nothing
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then LineJoinMode = vCurve.CurveJoinLinesMode
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then LineJoinMode = vShape.OutLinesJoinCornersMode
            End If
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.LineJoin)
            If ObjectType = SelectionObjectType.type_VectorialCurve Then
                If vCurve IsNot Nothing Then vCurve.CurveJoinLinesMode = value
            End If
            If ObjectType = SelectionObjectType.type_Shape Then
                If vShape IsNot Nothing Then vShape.OutLinesJoinCornersMode = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The feather is always stored locally, so the getter returns the last value set for every
    ''' type. The setter also forwards it to rich text, path text and line objects, and those inner
    ''' objects must already exist because they are used without a check.
    ''' </summary>
    Public Property SharpFeather As Long
        '==============================================
        Get
            SharpFeather = l_SharpFeather
        End Get
        '==============================================
        Set(value As Long)
            l_SharpFeather = value
            Select Case ObjectType
                ' Shapes and both bitmap types keep only the local value.
                Case SelectionObjectType.type_Shape
                Case SelectionObjectType.type_RegularText : vRftText.SharpTextFeather = l_SharpFeather
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.SharpTextFeather = l_SharpFeather
                Case SelectionObjectType.type_Line : vLine.SharpLineFeather = l_SharpFeather
                Case SelectionObjectType.type_LayerBitmap
                Case SelectionObjectType.type_VectorialBitmap
            End Select
        End Set
    End Property
    '==============================================
    Public Function SurfaceSecurityBorder_OLD27122012() As Long
        ' Reports the border only for lines; shapes and all other types get 0.
        SurfaceSecurityBorder_OLD27122012 = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line : SurfaceSecurityBorder_OLD27122012 = vLine.SurfaceSecurityBorder
        End Select
    End Function
    '==============================================
    Public Function TotalSurfaceSecurityBorder() As Long
        ' Returns the inner object's border for six types and 0 for any other type, such as a
        ' layer bitmap; the inner object for the current type must exist.
        TotalSurfaceSecurityBorder = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                TotalSurfaceSecurityBorder = vShape.SurfaceSecurityBorder
            Case SelectionObjectType.type_Line
                TotalSurfaceSecurityBorder = vLine.SurfaceSecurityBorder
            Case SelectionObjectType.type_VectorialBitmap
                TotalSurfaceSecurityBorder = vVecBitmap.SurfaceSecurityBorder
            Case SelectionObjectType.type_RegularText
                TotalSurfaceSecurityBorder = vRftText.SurfaceSecurityBorder
            Case SelectionObjectType.type_TextOverPath
                TotalSurfaceSecurityBorder = vTextOverPath.SurfaceSecurityBorder
            Case SelectionObjectType.type_VectorialCurve
                TotalSurfaceSecurityBorder = vCurve.SurfaceSecurityBorder
        End Select
    End Function
    '==============================================
    Public Function LineBlockRectW() As Long
        ' Only lines have a block rectangle here; every other type reports width 0.
        LineBlockRectW = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line : LineBlockRectW = vLine.LineBlockRectW
        End Select
    End Function
    '==============================================
    Public Function LineBlockRectH() As Long
        ' Same rule as the width: only lines report a height, all others 0.
        LineBlockRectH = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line : LineBlockRectH = vLine.LineBlockRectH
        End Select
    End Function
    '==============================================
    Public Sub SetObjPotision(ByVal pLeft As Long, ByVal pTop As Long)
        ' Moves the object so its top-left corner lands on pLeft, pTop.
        Dim X As Long, Y As Long, offsetX As Double, offsetY As Double
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                ' A line has no centre field here, so its top-left corner is the smaller
                ' coordinate of each axis taken from the two endpoints.
                X = FindMin(Xl1, Xl2)
                Y = FindMin(Yl1, Yl2)
                offsetX = pLeft - X
                offsetY = pTop - Y
                ' Both endpoints shift by the same offset, which keeps length and direction.
                ' Example: endpoints (50,80) and (20,100) moved to (0,0) give an offset of
                ' (-20,-80) and new endpoints (30,0) and (0,20).
                Xl1 += offsetX
                Yl1 += offsetY
                Xl2 += offsetX
                Yl2 += offsetY
            Case Else
                ' For other types, offsetX and offsetY are reused to receive the output width and
                ' height. The centre is then placed half that size from the requested corner.
                ' Example: a 100 by 40 output at (10,10) gets its centre at (60,30).
                GetOutputWidthHeight(offsetX, offsetY)
                xCenter = pLeft + (offsetX / 2)
                yCenter = pTop + (offsetY / 2)
        End Select
    End Sub
    '==============================================
    Property LineGradFlipH() As Boolean
        Get
            ' There is no type check here: vLine must exist, whatever ObjectType is.
            LineGradFlipH = vLine.GradFlipH
        End Get
        Set(ByVal Value As Boolean)
            vLine.GradFlipH = Value
        End Set
    End Property
    '==============================================
    Property LineGradFlipV() As Boolean
        Get
            LineGradFlipV = vLine.GradFlipV
        End Get
        Set(ByVal Value As Boolean)
            ' Writes straight to the line's gradient flag, so calling this on a non-line object
            ' needs vLine to be set.
            vLine.GradFlipV = Value
        End Set
    End Property

    ' Rtf__Text
    '============================================================================
    Public Sub CreateVRftText(Optional ByVal Width As Long = 200, Optional ByVal Height As Long = 200,
                       Optional ByVal Rtf_Text As String = "", Optional ByVal AntiAlias As Long = 1,
                       Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                       Optional ByRef lTextFillStyle As Cls2010Styles = Nothing,
                       Optional ByVal ObjAngle As Double = 0)
        ' Set basic properties
        ResetObject()
        ' Set object type
        ObjectType = SelectionObjectType.type_RegularText
        ' The inner text object is created before the properties below are set, because the
        ' RtfText setter only forwards to it once it exists.
        vRftText = New Cls2010RtfTextVectorialObj
        Me.Width = Width
        Me.Height = Height
        Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        ' Stores the string locally and passes it to the new text object unchanged.
        RtfText = Rtf_Text
        ' Set default style
        If lTextFillStyle Is Nothing = True Then lTextFillStyle = New Cls2010Styles(True)
        ' Copies the style's settings into the text object's own fill style instead of sharing the
        ' caller's instance.
        lTextFillStyle.CloneStyleTo(vRftText.RtfTextFillStyle)
        ' Effects from the style are merged into the object's effects only when the buffer is
        ' enabled and present.
        If lTextFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True Then
            If lTextFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then
                lTextFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)
            End If
        End If
        ' FillStyle is taken from the text object's style after cloning, so it carries the passed
        ' style's settings.
        FillStyle = vRftText.RtfTextFillStyle
    End Sub

    '==============================================
    Public Property RtfText As String
        Get
            ' Don't change format of the string
            If vRftText Is Nothing = True Then Exit Property
            ' Returns the locally kept string; without a text object the getter exits and returns
            ' Nothing.
            RtfText = l_TextRtf
        End Get
        Set(ByVal Value As String)
            ' Don't change format of the string
            l_TextRtf = Value
            ' The string is kept locally even when no text object exists yet, but the getter will
            ' not report it until one does.
            If vRftText Is Nothing = True Then Exit Property
            vRftText.Rtf_Text = Value
        End Set
    End Property

    '==============================================
    Public ReadOnly Property vRftText_DrawRectW As Integer
        Get
            ' Needs vRftText to exist; there is no guard here.
            vRftText_DrawRectW = vRftText.DrawRectW
        End Get
    End Property

    '==============================================
    Public ReadOnly Property vRftText_DrawRectH As Integer
        Get
            ' Like the width, this reads the text object without checking that it exists.
            vRftText_DrawRectH = vRftText.DrawRectH
        End Get
    End Property

    ' Negative__Text
    '============================================================================
    Public Property NegativeText As Long
        '==============================================
        Get
            ' Only the two text types carry this value; every other type reads 0.
            NegativeText = 0
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText : NegativeText = vRftText.NegativeText
                Case SelectionObjectType.type_TextOverPath : NegativeText = vTextOverPath.NegativeText
            End Select
        End Get
        '==============================================
        Set(ByVal Value As Long)
            ' Writes for non-text types are ignored.
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText : vRftText.NegativeText = Value
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.NegativeText = Value
            End Select
        End Set
    End Property

    ' TextPath
    '============================================================================
    '==============================================
    Public Property TextPath As String
        Get
            ' Same pattern as the other path-text settings: the getter returns Nothing until the
            ' path object exists, while the setter always updates the local copy.
            If vTextOverPath Is Nothing = True Then Exit Property
            TextPath = l_TextPath
        End Get
        Set(ByVal Value As String)
            l_TextPath = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.Text = l_TextPath
        End Set
    End Property

    ' vTextPath__AngleFollowPath
    '============================================================================
    '==============================================
    Public Property AngleFollowPath As Integer
        Get
            ' Reports 0 until a path-text object exists, even if a value was set earlier.
            If vTextOverPath Is Nothing = True Then Exit Property
            AngleFollowPath = l_AngleFollowPath
        End Get
        Set(ByVal Value As Integer)
            ' The local copy is updated first, so a value set early is kept locally.
            l_AngleFollowPath = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.AngleFollowPath = l_AngleFollowPath
        End Set
    End Property

    ' vTextPath__ReversePath
    '============================================================================
    '==============================================
    Public Property ReversePath As Integer
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            ReversePath = l_ReversePath
        End Get
        Set(ByVal Value As Integer)
            l_ReversePath = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.ReversePath = l_ReversePath
        End Set
    End Property

    ' vTextPath__BaseAngle
    '============================================================================
    '==============================================
    Public Property BaseAngle As Long
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            BaseAngle = l_BaseAngle
        End Get
        Set(ByVal Value As Long)
            ' The local field keeps the value even when the path object is missing.
            l_BaseAngle = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.BaseAngle = l_BaseAngle
        End Set
    End Property

    ' vTextPath__AngleIncrement
    '============================================================================
    '==============================================
    Public Property AngleIncrement As Long
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            AngleIncrement = l_AngleIncrement
        End Get
        Set(ByVal Value As Long)
            l_AngleIncrement = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.AngleIncrement = l_AngleIncrement
        End Set
    End Property

    ' vTextPath__StartPointPre
    '============================================================================
    '==============================================
    Public Property StartPointPre As Long
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            StartPointPre = l_StartPointPre
        End Get
        Set(ByVal Value As Long)
            l_StartPointPre = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.StartPointPre = l_StartPointPre
        End Set
    End Property

    ' vTextPath__TextPathLengthPre
    '============================================================================
    '==============================================
    Public Property TextPathLengthPre As Long
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            TextPathLengthPre = l_TextPathLengthPre
        End Get
        Set(ByVal Value As Long)
            l_TextPathLengthPre = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.TextPathLengthPre = l_TextPathLengthPre
        End Set
    End Property

    ' vTextPath__AutoPathLength
    '============================================================================
    '==============================================
    Public Property AutoPathLength As Long
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            AutoPathLength = l_AutoPathLength
        End Get
        Set(ByVal Value As Long)
            ' Same forwarding as the other path settings: store locally, then pass it on only when
            ' the path object exists.
            l_AutoPathLength = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.AutoPathLength = l_AutoPathLength
        End Set
    End Property

    ' vTextPath__AutoPathLenCharsDensity
    '============================================================================
    '==============================================
    Public Property AutoPathLenCharsDensity As Single
        Get
            ' Reads 0 while no path object exists, regardless of the stored density.
            If vTextOverPath Is Nothing = True Then Exit Property
            AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Get
        Set(ByVal Value As Single)
            l_AutoPathLenCharsDensity = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Set
    End Property

    ' vTextPath__AutoPathLenFixedSpace
    '============================================================================
    '==============================================
    Public Property AutoPathLenFixedSpace As Single
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Get
        Set(ByVal Value As Single)
            l_AutoPathLenFixedSpace = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Set
    End Property

    ' vTextPath__PathInsetPre
    '============================================================================
    '==============================================
    Public Property PathInsetPre As Single
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            PathInsetPre = l_PathInsetPre
        End Get
        Set(ByVal Value As Single)
            l_PathInsetPre = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            ' The local name PathInsetPre maps to the path object's InsetPre member.
            vTextOverPath.InsetPre = l_PathInsetPre
        End Set
    End Property

    ' vTextPath__PathTensPre
    '============================================================================
    '==============================================
    Public Property PathTensPre As Single
        Get
            If vTextOverPath Is Nothing = True Then Exit Property
            PathTensPre = l_PathTensPre
        End Get
        Set(ByVal Value As Single)
            l_PathTensPre = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            ' Tension is stored locally first and forwarded only when the path object exists.
            vTextOverPath.PathTensPre = l_PathTensPre
        End Set
    End Property

    ' vTextOverPath__Path
    '============================================================================
    '==============================================
    Public Function TextOverPath_GetPathFriendlyNameForView(l_PathID As Cls2010TextOverPathVectorialObj.TextOverPath_PathType) As String
        ' Returns vbNullString when there is no path object to ask for a name.
        TextOverPath_GetPathFriendlyNameForView = vbNullString
        If vTextOverPath Is Nothing = True Then Exit Function
        TextOverPath_GetPathFriendlyNameForView = vTextOverPath.GetPathFriendlyNameForView(l_PathID)
    End Function

    '==============================================
    Public Property TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
        Get
            ' Unlike the other path settings, this getter has no guard, so it returns the stored
            ' path type even before a path object exists.
            TextOverPath_Path = l_TextOverPath_Path
        End Get
        Set(ByVal Value As Cls2010TextOverPathVectorialObj.TextOverPath_PathType)
            l_TextOverPath_Path = Value
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.pathType = l_TextOverPath_Path
        End Set
    End Property

    ' FontTextOverPath
    '============================================================================
    '==============================================
    Public Property FontTextOverPath As StdFont
        Get
            ' Returns an empty font while no path-text object exists; a font set before then is
            ' dropped, because it has no local field.
            FontTextOverPath = Nothing
            If vTextOverPath Is Nothing = True Then Exit Property
            FontTextOverPath = vTextOverPath.Font
        End Get
        Set(value As StdFont)
            If vTextOverPath Is Nothing = True Then Exit Property
            vTextOverPath.Font = value
        End Set
    End Property

    ' vTextOverPath__Path
    '============================================================================
    '==============================================
    Public Sub CreatevTextOverPath(Optional ByVal Width As Long = 250, Optional ByVal Height As Long = 250,
                           Optional ByVal TextPath As String = "", Optional ByVal AntiAlias As Long = 1,
                       Optional ByVal Density As Long = 100, Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                       Optional ByRef lTextFillStyle As Cls2010Styles = Nothing,
                       Optional ByVal ObjAngle As Double = 0)
        ' Set basic properties
        ResetObject()
        ' Set object type
        ObjectType = SelectionObjectType.type_TextOverPath
        ' The path object must exist before the property assignments below, so that each setter
        ' forwards its value to it.
        vTextOverPath = New Cls2010TextOverPathVectorialObj
        Me.Width = Width
        Me.Height = Height
        Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        ' The text goes through the TextPath setter, which stores it and forwards it to the new
        ' object.
        Me.TextPath = TextPath
        ' Each path setting is read from the new object's defaults and written back through its
        ' property. This fills the local fields so the getters match the object from the start.
        Me.AngleFollowPath = vTextOverPath.AngleFollowPath
        Me.ReversePath = vTextOverPath.ReversePath
        Me.BaseAngle = vTextOverPath.BaseAngle
        Me.AngleIncrement = vTextOverPath.AngleIncrement
        Me.StartPointPre = vTextOverPath.StartPointPre
        Me.TextPathLengthPre = vTextOverPath.TextPathLengthPre
        Me.AutoPathLength = vTextOverPath.AutoPathLength
        Me.AutoPathLenCharsDensity = vTextOverPath.AutoPathLenCharsDensity
        Me.AutoPathLenFixedSpace = vTextOverPath.AutoPathLenFixedSpace
        Me.TextOverPath_Path = vTextOverPath.pathType
        Me.PathInsetPre = vTextOverPath.InsetPre
        Me.PathTensPre = vTextOverPath.PathTensPre
        ' Set default style
        If lTextFillStyle Is Nothing = True Then lTextFillStyle = New Cls2010Styles(True)
        ' The passed style's settings are cloned into the path object's own fill style.
        lTextFillStyle.CloneStyleTo(vTextOverPath.TextFillStyle)
        If lTextFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True Then
            If lTextFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then
                ' Effects are copied into the object's effects only when the style's buffer is
                ' both enabled and present.
                lTextFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)
            End If
        End If
        ' FillStyle ends up matching the path object's cloned text style.
        FillStyle = vTextOverPath.TextFillStyle
    End Sub
End Class
