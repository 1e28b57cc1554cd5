' Routes line and text settings to the inner object that matches ObjectType: vLine for lines,
' vRftText for regular RTF text and vTextOverPath for text laid along a path. Most text properties
' keep a local l_ copy and push it into the inner object only when that object exists. The two
' Create methods first reset the object, set its type and build the inner object. They then set
' the shared size and render values and clone a fill style into the new object, leaving FillStyle
' pointing at that inner style. SetObjPotision moves any object so its top-left lands on a given
' point.
Imports TelviNix.MdlDeclare1
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject_Old1
    ''' <summary>
    ''' The setter always stores the value in l_SharpFeather. It forwards it only for regular text,
    ''' text over path and lines; shapes and bitmaps keep just the stored copy.
    ''' </summary>
    Public Property SharpFeather() As Long
        Get
            SharpFeather = l_SharpFeather
        End Get
        Set(ByVal NewValue As Long)
            l_SharpFeather = NewValue
            Select Case ObjectType
                Case SelectionObjectType.type_Shape

                Case SelectionObjectType.type_RegularText
                    vRftText.SharpTextFeather = l_SharpFeather
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.SharpTextFeather = l_SharpFeather
                Case SelectionObjectType.type_Line
                    vLine.SharpLineFeather = l_SharpFeather
                Case SelectionObjectType.type_LayerBitmap

                Case SelectionObjectType.type_VectorialBitmap

            End Select
        End Set
    End Property
    ''' <summary>
    ''' Gives 0 for every type except a line, where the value is read from vLine; the empty Shape
    ''' case also falls through to 0.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        SurfaceSecurityBorder = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line
                SurfaceSecurityBorder = vLine.SurfaceSecurityBorder
        End Select
    End Function
    ''' <summary>
    ''' Like SurfaceSecurityBorder, this gives a non-zero width only for lines, read from vLine.
    ''' </summary>
    Public Function LineBlockRectW() As Long
        LineBlockRectW = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line
                LineBlockRectW = vLine.LineBlockRectW
        End Select
    End Function
    ''' <summary>
    ''' Same rule as LineBlockRectW, for the height.
    ''' </summary>
    Public Function LineBlockRectH() As Long
        LineBlockRectH = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
            Case SelectionObjectType.type_Line
                LineBlockRectH = vLine.LineBlockRectH
        End Select
    End Function

    ''' <summary>
    ''' For a line, the top-left of its box is the smaller X and smaller Y of the two endpoints.
    ''' Both endpoints shift by the same offset, so length and direction stay the same. For example,
    ''' with endpoints (10,40) and (30,20) and target (0,0), lx1=10 and ly1=20, so vx=-10 and
    ''' vy=-20, giving (0,20) and (20,0).
    ''' </summary>
    Public Sub SetObjPotision(ByVal pLeft As Long, pTop As Long)
        Dim lx1 As Long
        Dim ly1 As Long
        Dim vx As Double
        Dim vy As Double
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                lx1 = FindMin(Xl1, Xl2)
                ly1 = FindMin(Yl1, Yl2)
                vx = pLeft - lx1
                vy = pTop - ly1
                Xl1 = Xl1 + vx
                Yl1 = Yl1 + vy
                Xl2 = Xl2 + vx
                Yl2 = Yl2 + vy
            ' Other types are placed by their centre, using the output size from
            ' GetOutputWidthHeight. For example, pLeft 100 with width 50 gives xCenter 125.
            Case Else
                Dim vWidth As Double
                Dim vHeight As Double
                GetOutputWidthHeight(vWidth, vHeight)
                xCenter = pLeft + vWidth / 2
                yCenter = pTop + vHeight / 2
        End Select
    End Sub
    ''' <summary>
    ''' Passes straight through to vLine with no ObjectType check, so vLine must already exist; the
    ''' same holds for LineGradFlipV.
    ''' </summary>
    Public Property LineGradFlipH() As Boolean
        Get
            LineGradFlipH = vLine.GradFlipH
        End Get
        Set(ByVal NewV As Boolean)
            vLine.GradFlipH = NewV
        End Set
    End Property
    Public Property LineGradFlipV() As Boolean
        Get
            LineGradFlipV = vLine.GradFlipV
        End Get
        Set(ByVal NewV As Boolean)
            vLine.GradFlipV = NewV
        End Set
    End Property

    ''' <summary>
    ''' The order matters here. ResetObject clears the old state, and vRftText is created before
    ''' RtfText is set, because that setter forwards text only when vRftText is not Nothing.
    ''' lTextFillStyle is ByRef, so a style created here when none is passed is also handed back to
    ''' the caller's variable.
    ''' </summary>
    Public Sub CreateVRftText(Optional ByVal Width As Long = 200, Optional ByVal Height As Long = 200, _
                              Optional ByVal Rtf_Text As String = "", _
                              Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, _
                              Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100, _
                              Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ByVal ObjAngle As Double = 0)
        ResetObject()
        ObjectType = SelectionObjectType.type_RegularText
        vRftText = New Cls2010RtfTextVectorialObj()
        Me.Width = Width
        Me.Height = Height
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity

        ' If this ran before vRftText existed, the text would be kept only in l_TextRtf and never
        ' reach the text object.
        RtfText = Rtf_Text
        If lTextFillStyle Is Nothing Then
            lTextFillStyle = New Cls2010Styles(True)
        End If
        ' The caller's style is cloned, so changing the caller's object later does not change this
        ' text. FillStyle then refers to the inner copy.
        lTextFillStyle.CloneStyleTo(vRftText.RtfTextFillStyle)
        FillStyle = vRftText.RtfTextFillStyle
    End Sub
    ''' <summary>
    ''' The getter returns the stored l_TextRtf only while vRftText exists; otherwise it returns
    ''' Nothing. The setter always stores the text.
    ''' </summary>
    Public Property RtfText() As String 'Be Rtf_text
        Get
            If Not vRftText Is Nothing Then
                RtfText = l_TextRtf
            End If
        End Get
        Set(ByVal New_RtfText As String)
            l_TextRtf = New_RtfText
            If Not vRftText Is Nothing Then
                vRftText.Rtf_Text = New_RtfText
            End If
        End Set
    End Property
    ''' <summary>
    ''' For any type other than the two text kinds, the getter returns 0 and the setter does
    ''' nothing.
    ''' </summary>
    Public Property NegativeText() As Long
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText
                    NegativeText = vRftText.NegativeText
                Case SelectionObjectType.type_TextOverPath
                    NegativeText = vTextOverPath.NegativeText
            End Select
        End Get
        Set(ByVal NewValue As Long)
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText
                    vRftText.NegativeText = NewValue
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.NegativeText = NewValue
            End Select
        End Set
    End Property
    ''' <summary>
    ''' This and the path properties below share one pattern. The setter always keeps the value in
    ''' its l_ field and forwards it only if vTextOverPath exists. The getter returns the stored
    ''' value only while vTextOverPath exists, else the type's default.
    ''' </summary>
    Public Property TextPath() As String
        Get
            If Not vTextOverPath Is Nothing Then
                TextPath = l_TextPath
            End If
        End Get
        Set(ByVal NewV As String)
            l_TextPath = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.Text = l_TextPath
            End If
        End Set
    End Property
    Public Property AngleFollowPath() As Integer
        Get
            If Not vTextOverPath Is Nothing Then
                AngleFollowPath = l_AngleFollowPath
            End If
        End Get
        Set(ByVal NewV As Integer)
            l_AngleFollowPath = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.AngleFollowPath = l_AngleFollowPath
            End If
        End Set
    End Property
    Public Property ReversePath() As Integer
        Get
            If Not vTextOverPath Is Nothing Then
                ReversePath = l_ReversePath
            End If
        End Get
        Set(ByVal NewV As Integer)
            l_ReversePath = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.ReversePath = l_ReversePath
            End If
        End Set
    End Property
    Public Property BaseAngle() As Long
        Get
            If Not vTextOverPath Is Nothing Then
                BaseAngle = l_BaseAngle
            End If
        End Get
        Set(ByVal NewV As Long)
            l_BaseAngle = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.BaseAngle = l_BaseAngle
            End If
        End Set
    End Property
    Public Property AngleIncrement() As Long
        Get
            If Not vTextOverPath Is Nothing Then
                AngleIncrement = l_AngleIncrement
            End If
        End Get
        Set(ByVal NewV As Long)
            l_AngleIncrement = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.AngleIncrement = l_AngleIncrement
            End If
        End Set
    End Property
    Public Property StartPointPre() As Long
        Get
            If Not vTextOverPath Is Nothing Then
                StartPointPre = l_StartPointPre
            End If
        End Get
        Set(ByVal NewV As Long)
            l_StartPointPre = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.StartPointPre = l_StartPointPre
            End If
        End Set
    End Property
    Public Property TextPathLengthPre() As Long
        Get
            If Not vTextOverPath Is Nothing Then
                TextPathLengthPre = l_TextPathLengthPre
            End If
        End Get
        Set(ByVal NewV As Long)
            l_TextPathLengthPre = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.TextPathLengthPre = l_TextPathLengthPre
            End If
        End Set
    End Property
    Public Property AutoPathLength() As Long
        Get
            If Not vTextOverPath Is Nothing Then
                AutoPathLength = l_AutoPathLength
            End If
        End Get
        Set(ByVal NewV As Long)
            l_AutoPathLength = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.AutoPathLength = l_AutoPathLength
            End If
        End Set
    End Property
    Public Property AutoPathLenCharsDensity() As Single
        Get
            If Not vTextOverPath Is Nothing Then
                AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
            End If
        End Get
        Set(ByVal NewV As Single)
            l_AutoPathLenCharsDensity = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
            End If
        End Set
    End Property
    Public Property AutoPathLenFixedSpace() As Single
        Get
            If Not vTextOverPath Is Nothing Then
                AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
            End If
        End Get
        Set(ByVal NewV As Single)
            l_AutoPathLenFixedSpace = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike its siblings, the getter returns the stored path type even when vTextOverPath is
    ''' Nothing. The setter writes it to pathType.
    ''' </summary>
    Public Property TextOverPath_Path() As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
        Get
            TextOverPath_Path = l_TextOverPath_Path
        End Get
        Set(ByVal NewV As Cls2010TextOverPathVectorialObj.TextOverPath_PathType)
            l_TextOverPath_Path = NewV
            If Not vTextOverPath Is Nothing Then
                vTextOverPath.pathType = l_TextOverPath_Path
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes vTextOverPath.Font directly with no stored copy, so it needs vTextOverPath
    ''' to be set.
    ''' </summary>
    Public Property FontTextOverPath() As StdFont
        Get
            FontTextOverPath = vTextOverPath.Font
        End Get
        Set(ByVal NewV As StdFont)
            vTextOverPath.Font = NewV
        End Set
    End Property
    ''' <summary>
    ''' Follows the same order as CreateVRftText. vTextOverPath is built before TextPath is set, so
    ''' the text reaches the new object rather than only l_TextPath.
    ''' </summary>
    Public Sub CreatevTextOverPath(Optional ByVal Width As Long = 250, Optional ByVal Height As Long = 250, _
                                   Optional ByVal TextPath As String = "", _
                                    Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100, _
                                    Optional ByVal Feather As Long = 0, Optional ByVal FillOpacity As Long = 100, _
                                    Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ByVal ObjAngle As Double = 0)
        ResetObject()
        ObjectType = SelectionObjectType.type_TextOverPath
        vTextOverPath = New Cls2010TextOverPathVectorialObj()
        Me.Width = Width
        Me.Height = Height
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.TextPath = TextPath

        ' Each default is read from the newly built vTextOverPath and written back through its
        ' property. This fills the l_ fields so the getters agree with the inner object; the
        ' forward to vTextOverPath only sets the same value again.
        AngleFollowPath = vTextOverPath.AngleFollowPath
        ReversePath = vTextOverPath.ReversePath
        BaseAngle = vTextOverPath.BaseAngle
        AngleIncrement = vTextOverPath.AngleIncrement
        StartPointPre = vTextOverPath.StartPointPre
        TextPathLengthPre = vTextOverPath.TextPathLengthPre
        AutoPathLength = vTextOverPath.AutoPathLength
        AutoPathLenCharsDensity = vTextOverPath.AutoPathLenCharsDensity
        AutoPathLenFixedSpace = vTextOverPath.AutoPathLenFixedSpace
        TextOverPath_Path = vTextOverPath.pathType
        ' As in CreateVRftText, a missing style is created here and returned through the ByRef
        ' argument. A clone of it becomes the text fill, which FillStyle then refers to.
        If lTextFillStyle Is Nothing Then
            lTextFillStyle = New Cls2010Styles(True)
        End If
        lTextFillStyle.CloneStyleTo(vTextOverPath.TextFillStyle)
        FillStyle = vTextOverPath.TextFillStyle
    End Sub
End Class
