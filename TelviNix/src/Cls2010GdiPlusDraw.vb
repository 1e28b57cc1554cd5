' Wraps one System.Drawing Graphics target, chosen through SetHdc, SetHBitmap or SetImageBitmap,
' and draws rectangles, lines, paths, polygons, checkerboard, hatch and bitmap patterns, images
' with opacity, gradient-filled shapes and a GDI+ blur onto it. Shape geometry travels as
' comma-separated command strings that TranslateStringPathToGdiPlusPath turns into a GraphicsPath,
' which DrawShapeFromAbsolutePath and the gradient routine then fill or stroke. The stored
' SmoothMode is pushed onto each new Graphics and also decides how GetVisibleDrawWidth narrows pen
' widths. The constructor leaves the target Nothing, so a Set* call must come before any drawing,
' and the blur needs SetImageBitmap because only that call keeps the bitmap. Transform helpers
' change the shared Graphics transform, and those changes stay in force for every later draw.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Runtime.InteropServices
'------------------------------------------------------------------------------------------;
''' <summary>
''' PosIpCtl 2010 Version Beta 1
''' This Class Holds Major Drawing function that uses pure GDIPlus objects
''' </summary>
''' <remarks></remarks>
Public Class Cls2010GdiPlusDraw
    ''' <summary>
    ''' The single drawing target used by every method below. Each Set* method disposes the previous
    ''' one before replacing it, so a Graphics handed out through Class_Related_Graphics becomes
    ''' unusable after the next Set* call.
    ''' </summary>
    Private Related_Graphics As Graphics    'To support lower CPU usage and making the process faster the Grs works only with object refrece
    ''' <summary>
    ''' Only SetImageBitmap assigns this, and only ApplyGuassianBlurEffect reads it; after SetHdc or
    ''' SetHBitmap it still points at whatever bitmap was set earlier, or Nothing.
    ''' </summary>
    Private pBitmap As Bitmap               'The Hosting bitmap
    '------------------------------------------------------------------
    Public ReadOnly Property Class_Related_Graphics() As Graphics
        Get
            ' Gives callers the live Graphics for members this class does not wrap; it is Nothing
            ' until a Set* method has run.
            Return Related_Graphics
        End Get
    End Property
    ''' <summary>
    ''' Creates the target from a device context handle; the previous Graphics is disposed first so
    ''' its native resources are not leaked when targets are switched.
    ''' </summary>
    Public Sub SetHdc(ByVal lHdc As Integer)
        If Related_Graphics IsNot Nothing Then Related_Graphics.Dispose()
        Related_Graphics = Graphics.FromHdc(lHdc)
        ' Assigning the property to itself runs its setter, which copies the stored smoothing mode
        ' onto the freshly created Graphics; without it the new target would keep its default mode
        ' while GetVisibleDrawWidth still narrows widths for the stored one.
        SmoothMode = SmoothMode
    End Sub
    ''' <summary>
    ''' Same sequence as SetHdc, but the Graphics is built with Graphics.FromHwnd from the handle
    ''' passed in.
    ''' </summary>
    Public Sub SetHBitmap(ByVal hBitmap As Integer)
        If Related_Graphics IsNot Nothing Then Related_Graphics.Dispose()
        Related_Graphics = Graphics.FromHwnd(hBitmap)
        SmoothMode = SmoothMode
    End Sub
    ''' <summary>
    ''' Draws into a bitmap and keeps a reference to it in pBitmap, which is what later lets
    ''' ApplyGuassianBlurEffect reach the pixels; the caller's variable is not reassigned despite
    ''' ByRef.
    ''' </summary>
    Public Sub SetImageBitmap(ByRef l_Bitmap As Bitmap)
        If Related_Graphics IsNot Nothing Then Related_Graphics.Dispose()
        Related_Graphics = Graphics.FromImage(l_Bitmap)
        pBitmap = Nothing
        pBitmap = l_Bitmap
        SmoothMode = SmoothMode
    End Sub
    ''' <summary>
    ''' Fills and/or outlines one rectangle. The fill is painted first so the outline sits on top of
    ''' it; with the default Inset alignment the stroke stays inside the X..X+Wi, Y..Y+He box.
    ''' </summary>
    Public Sub DrawRectangle(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long, _
                      Optional ByVal DrawWidth As Long = 1, _
                      Optional ByVal OutlineColorARGB As Color = Nothing, _
                      Optional ByVal FillColorARGB As Color = Nothing, _
                      Optional ByVal OutLined As Boolean = True, _
                      Optional ByVal Filled As Boolean = True, _
                      Optional ByVal l_PenAlignment As PenAlignment = PenAlignment.Inset, Optional ByVal l_PenDashStyle As DashStyle = DashStyle.Solid)
        ' Comparing a Color with Nothing tests for the empty default Color, so only an omitted
        ' color falls back to black; both defaults are black, so omitting both gives a solid black
        ' box.
        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black
        Dim FillBrush As System.Drawing.SolidBrush
        Dim DrawPen As Pen
    
        If Filled Then
            FillBrush = New SolidBrush(FillColorARGB)
            Related_Graphics.FillRectangle(FillBrush, X, Y, Wi, He)
        End If
        If OutLined Then
            ' The requested width is narrowed by GetVisibleDrawWidth, so under AntiAlias a
            ' DrawWidth of 1 becomes a 0.5 pen.
            DrawPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            DrawPen.Alignment = l_PenAlignment
            DrawPen.DashStyle = l_PenDashStyle
            Related_Graphics.DrawRectangle(DrawPen, X, Y, Wi, He)
        End If
        ' Pen and brush exist only when their branch ran, hence the Nothing checks before
        ' disposing.
        If DrawPen IsNot Nothing Then DrawPen.Dispose()
        If FillBrush IsNot Nothing Then FillBrush.Dispose()
        DrawPen = Nothing
        FillBrush = Nothing
    End Sub
    '_________________________________________________________________________________________________________________________________
    Public Sub DrawLine(ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, _
                        Optional ByVal DrawWidth As Long = 1, _
                        Optional ByVal LineColorARGB As Color = Nothing, _
                        Optional ByVal sCap As LineCap = LineCap.Round, Optional ByVal eCap As LineCap = LineCap.Round, _
                        Optional ByVal LineDashStyle As DashStyle = DashStyle.Solid, Optional ByVal LineDashCap As DashCap = DashCap.Flat)
        ' An omitted color becomes opaque black.
        If LineColorARGB = Nothing Then LineColorARGB = Color.FromArgb(255, 0, 0, 0)
        Dim DPen As Pen
        ' The width is taken as an absolute value, so -3 draws like 3, and then narrowed by
        ' GetVisibleDrawWidth for the current smoothing mode.
        DPen = New Pen(LineColorARGB, GetVisibleDrawWidth(System.Math.Abs(DrawWidth)))
        DPen.StartCap = sCap
        DPen.EndCap = eCap
        DPen.DashStyle = LineDashStyle
        DPen.DashCap = LineDashCap
        ' Both caps are round by default, so a line extends half a pen width beyond each end
        ' point.
        Related_Graphics.DrawLine(DPen, x1, y1, x2, y2)
        DPen.Dispose()
        DPen = Nothing
    End Sub

    ''' <summary>
    ''' Strokes a path the caller built; the path is only read and is not disposed here, so its
    ''' owner keeps it.
    ''' </summary>
    Public Sub DrawPath(ByRef PathToDraw As GraphicsPath, _
                        Optional ByVal DrawWidth As Long = 1, _
                        Optional ByVal LineColorARGB As Color = Nothing, _
                        Optional ByVal sCap As LineCap = LineCap.Round, Optional ByVal eCap As LineCap = LineCap.Round, _
                        Optional ByVal LineDashStyle As DashStyle = DashStyle.Solid, Optional ByVal LineDashCap As DashCap = DashCap.Flat, _
                        Optional ByVal JoinLinesMode As LineJoin = LineJoin.Miter)
        If LineColorARGB = Nothing Then LineColorARGB = Color.FromArgb(255, 0, 0, 0)
        Dim DPen As Pen
        DPen = New Pen(LineColorARGB, GetVisibleDrawWidth(System.Math.Abs(DrawWidth)))
        ' Any exception while configuring caps, dash or join is swallowed: setting stops at the
        ' failing property, the later ones keep the pen's defaults, and the path is still drawn.
        Try
            DPen.StartCap = sCap
            DPen.EndCap = eCap
            DPen.DashStyle = LineDashStyle
            DPen.DashCap = LineDashCap
            DPen.LineJoin = JoinLinesMode
        Catch ex As Exception
        End Try
        Related_Graphics.DrawPath(DPen, PathToDraw)
        DPen.Dispose()
        DPen = Nothing
    End Sub

    ''' <summary>
    ''' Fills the caller's path with one solid color, opaque black when omitted; the path's own
    ''' FillMode decides how overlapping figures are filled.
    ''' </summary>
    Public Sub FillPath(ByRef PathToDraw As GraphicsPath, Optional ByVal FillColorARGB As Color = Nothing)
        If FillColorARGB = Nothing Then FillColorARGB = Color.FromArgb(255, 0, 0, 0)
        Dim DPen As System.Drawing.SolidBrush
        DPen = New System.Drawing.SolidBrush(FillColorARGB)
        Related_Graphics.FillPath(DPen, PathToDraw)
        DPen.Dispose()
        DPen = Nothing
    End Sub

    ''' <summary>
    ''' Backing value for SmoothMode, kept even while no Graphics exists, so it can be set before a
    ''' Set* call and is applied when the target is created.
    ''' </summary>
    Dim l_Related_GraphicsSmoothingMode As Drawing2D.SmoothingMode = SmoothingMode.Default
    ''' <summary>
    ''' Reading returns the stored value, not the Graphics' own setting; writing updates both when a
    ''' target exists.
    ''' </summary>
    Public Property SmoothMode() As SmoothingMode
        Get
            Return l_Related_GraphicsSmoothingMode
        End Get
        Set(ByVal value As SmoothingMode)
            l_Related_GraphicsSmoothingMode = value
            If Related_Graphics IsNot Nothing Then
                Related_Graphics.SmoothingMode = value
            End If
        End Set
    End Property
    '####################################################################################################################################
    Public Sub TranslateStringPathToGdiPlusPath(ByRef ShapePath As Drawing2D.GraphicsPath, ByVal AbsulotePathString As String, Optional ByVal ClosePath As Boolean = True)
        Dim Rs As Object
        Dim i As Long
        Dim Prm1 As Long
        Dim Prm2 As Long
        Dim Prm3 As Long
        Dim PRm4 As Long
        Dim PRm6 As Long
        Dim PrmXF As Single
        Dim PrmYF As Single
        Dim PrmXF1 As Single
        Dim PrmYF1 As Single
        Dim sTa As Long
        Dim iT As Single
        Dim ThicknesslTA As Single
        Dim PontsArray() As PointF
        Dim sClr As String
        Dim bClr As String
        Dim lCommand As String
        Dim l_Rectangle As Rectangle
' Any conversion or GDI+ failure is logged at Sss and execution resumes with the next statement,
' so one bad token spoils only that statement instead of abandoning the whole path.
On Error GoTo Sss
        ' ByRef lets the method create a path for a caller that passed Nothing and hand it back.
        If ShapePath Is Nothing Then
            ShapePath = New Drawing2D.GraphicsPath
        End If
        ' Flatness of 0.01 shared by the Outline and Flatten commands.
        iT = 1 / 100
        ' Split returns a string array held in an Object, so every numeric use below depends on
        ' implicit string-to-number conversion.
        Rs = Split(AbsulotePathString, ",")
        ' Changing i inside the loop is how commands skip their arguments: after i = i + 4 the
        ' Next adds one more, landing on the token after the last argument.
        For i = 5 To UBound(Rs)
            ' Tokens that match no case, such as stray numbers, fall through and are ignored.
            Select Case Rs(i)
                Case "CloseFigure"
                    ShapePath.CloseFigure()
                ' OR selects winding fill, so overlapping figures stay filled; XOR selects
                ' alternate fill, so overlaps become holes.
                Case "OR"
                    ShapePath.FillMode = FillMode.Winding
                Case "XOR"
                    ShapePath.FillMode = FillMode.Alternate
                Case "Outline"
                    Dim Handle As GraphicsPath = ShapePath
                    ' The native path handle is read from the GraphicsPath's non-public nativePath
                    ' field by reflection and passed to GdipWindingModeOutline with no matrix and
                    ' the 0.01 flatness.
                    GdiPlusAPI.GdipWindingModeOutline(New HandleRef(Handle, CType(ShapePath.GetType().GetField("nativePath", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ShapePath), IntPtr)), IntPtr.Zero, iT)
                Case "Flatten"
                    ' Flatten replaces curves already in the path with line segments at 0.01
                    ' flatness; it affects only figures added before this token.
                    ShapePath.Flatten(Nothing, iT)
                ' Adds nothing to the path; DrawShapeFromAbsolutePath looks for this word in the
                ' raw string to decide whether to skip dash and join settings.
                Case "DisableDashStyleAndCap"
                Case "Rectangle"
                    ' Arguments are x1,y1,x2,y2; width and height are the corner differences, so
                    ' 10,20,110,70 gives a 100×50 rectangle, and the Single values are rounded
                    ' when stored in the integer Rectangle.
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    l_Rectangle.X = Prm1
                    l_Rectangle.Y = Prm2
                    l_Rectangle.Width = PrmXF
                    l_Rectangle.Height = PrmYF
                    ShapePath.AddRectangle(l_Rectangle)
                    i = i + 4
                ' Arguments are x1,y1,x2,y2, a corner diameter and a divisor, the last two each
                ' ending in one suffix character. The diameter is passed through FindMin against
                ' width/divisor and height/divisor; for 0,0,100,40 with divisor 2 those limits are
                ' 50 and 20. Four 90° arcs are added clockwise from the top-left, and GraphicsPath
                ' joins consecutive arcs with straight lines, which form the edges.
                Case "RoubdedRectangle"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddArc(Prm1, Prm2, PrmXF1, PrmXF1, 180, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 0, 90)
                    ' The bottom-left arc is placed 0.1 unit lower than the bottom-right one.
                    ShapePath.AddArc(Prm1, Prm2 + PrmYF - PrmXF1 + 0.1!, PrmXF1, PrmXF1, 90, 90)
                    i = i + 6
                ' Same six arguments, but only the right-hand corners are rounded; the left edge
                ' is one line from bottom-left up to top-left, and the figure closes back to the
                ' first arc.
                Case "RoubdedRectangleHalfH"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 0, 90)
                    ShapePath.AddLine(Prm1, Prm2 + PrmYF, Prm1, Prm2)
                    i = i + 6
                ' Only the top corners are rounded; the bottom edge is a single line from
                ' bottom-right to bottom-left.
                Case "RoubdedRectangleHalfV"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddArc(Prm1, Prm2, PrmXF1, PrmXF1, 180, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF, Prm1, Prm2 + PrmYF)
                    i = i + 6
                ' Only the top-right corner is an arc; the bottom and left edges are plain lines,
                ' and closing the figure supplies the top edge.
                Case "RoubdedTopRightCornerRectangle"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF, Prm1, Prm2 + PrmYF)
                    ShapePath.AddLine(Prm1, Prm2 + PrmYF, Prm1, Prm2)
                    i = i + 6
                ' Width and height may be negative here, meaning the second corner lies left of or
                ' above the first, so the diameter limits use absolute sizes. When both sizes
                ' share a sign, the top-right and bottom-left corners are rounded; otherwise the
                ' box is first normalised to a top-left origin and the top-left and bottom-right
                ' corners are rounded instead.
                Case "RoubdedRectangleDoubleCorner"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, Math.Abs(PrmXF) / Prm3)
                    PrmXF1 = FindMin(PrmXF1, Math.Abs(PrmYF) / Prm3)
                    ' A zero width or height also lands in the Else branch.
                    If PrmXF * PrmYF > 0 Then
                        'Top Left
                        ShapePath.AddLine(Prm1, Prm2 - PrmYF / 2, Prm1, Prm2)
                        ShapePath.AddLine(Prm1, Prm2, Prm1 + PrmXF / 2, Prm2)
                        'Top Right
                        ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                        'Bottom Right
                        ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF / 2, Prm1 + PrmXF, Prm2 + PrmYF)
                        ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF, Prm1 + PrmXF / 2, Prm2 + PrmYF)
                        ShapePath.AddArc(Prm1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 90, 90)
                    Else
                        ' Example: x1=100, x2=40 gives width -60, so the origin moves to 40 and
                        ' the width becomes 60 before drawing.
                        If PrmXF < 0 Then Prm1 = Prm1 - Math.Abs(PrmXF)
                        If PrmYF < 0 Then Prm2 = Prm2 - Math.Abs(PrmYF)
                        PrmXF = Math.Abs(PrmXF)
                        PrmYF = Math.Abs(PrmYF)
                        PrmXF1 = Math.Abs(PrmXF1)
                        'Bottom Left
                        ShapePath.AddLine(Prm1 + PrmXF / 2, Prm2 + PrmYF, Prm1, Prm2 + PrmYF)
                        ShapePath.AddLine(Prm1, Prm2 + PrmYF, Prm1, Prm2 + PrmYF / 2)
                        ShapePath.AddArc(Prm1, Prm2, PrmXF1, PrmXF1, 180, 90)
                        'Bottom Right
                        ShapePath.AddLine(Prm1 + PrmXF / 2, Prm2, Prm1 + PrmXF, Prm2)
                        ShapePath.AddLine(Prm1 + PrmXF, Prm2, Prm1 + PrmXF, Prm2 + PrmYF / 2)
                        ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 0, 90)
                    End If
                    i = i + 6
                ' Square top-left and bottom-right corners with a rounded top-right; the last arc
                ' is centred on the bottom-left corner and swept -90° from 0°, so that corner is
                ' cut inward as a concave quarter circle.
                Case "RoubdedRectangleDoubleCornerO"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddLine(Prm1, Prm2 - PrmXF1, Prm1, Prm2)
                    ShapePath.AddLine(Prm1, Prm2, Prm1 + PrmXF1, Prm2)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF - PrmXF1, Prm1 + PrmXF, Prm2 + PrmYF)
                    ShapePath.AddLine(Prm1 + PrmXF, Prm2 + PrmYF, Prm1 + PrmXF - PrmXF1, Prm2 + PrmYF)
                    ShapePath.AddArc(Prm1 - PrmXF1 / 2, Prm2 + PrmYF - PrmXF1 / 2, PrmXF1, PrmXF1, 0, -90)
                    i = i + 6
                ' Rounded box plus a pointed tail below its bottom edge. The tail runs from 55% of
                ' the width down to the midpoint at twice the box height and back to 45%; for
                ' 0,0,100,40 the tail points are (55,40), (50,80) and (45,40).
                Case "RoubdedRectangleChatBalloon"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    sClr = Rs(i + 5)
                    PrmXF1 = Mid(sClr, 1, Len(Rs(i + 5)) - 1)
                    bClr = Rs(i + 6)
                    Prm3 = Mid(bClr, 1, Len(Rs(i + 6)) - 1)
                    PrmXF1 = FindMin(PrmXF1, PrmXF / Prm3)
                    PrmXF1 = FindMin(PrmXF1, PrmYF / Prm3)
                    ShapePath.AddArc(Prm1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 90, 90)
                    ShapePath.AddArc(Prm1, Prm2, PrmXF1, PrmXF1, 180, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2, PrmXF1, PrmXF1, 270, 90)
                    ShapePath.AddArc(Prm1 + PrmXF - PrmXF1, Prm2 + PrmYF - PrmXF1, PrmXF1, PrmXF1, 0, 90)
                    ShapePath.AddLine(Prm1 + 1.1! * PrmXF / 2, Prm2 + PrmYF, Prm1 + PrmXF / 2, Prm2 + PrmYF * 2)
                    ShapePath.AddLine(Prm1 + PrmXF / 2, Prm2 + PrmYF * 2, Prm1 + 0.9! * PrmXF / 2, Prm2 + PrmYF)
                    i = i + 6
                ' Ellipse inscribed in the box between the two corners.
                Case "Ellipse"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    ShapePath.AddEllipse(Prm1, Prm2, PrmXF, PrmYF)
                    i = i + 4
                ' Bounding box from two corners, then start angle and sweep in degrees, both with
                ' a suffix character; angles run clockwise from the positive X axis.
                Case "Arc"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3) - Prm1
                    PrmYF = Rs(i + 4) - Prm2
                    PrmXF1 = Mid(Rs(i + 5), 1, Len(Rs(i + 5)) - 1)
                    PrmYF1 = Mid(Rs(i + 6), 1, Len(Rs(i + 6)) - 1)
                    ShapePath.AddArc(Prm1, Prm2, PrmXF, PrmYF, PrmXF1, PrmYF1)
                    i = i + 6
                ' Like Arc, except width and height are given directly (with suffixes) instead of
                ' as a second corner.
                Case "ArcWH"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Mid(Rs(i + 3), 1, Len(Rs(i + 3)) - 1)
                    PrmYF = Mid(Rs(i + 4), 1, Len(Rs(i + 4)) - 1)
                    PrmXF1 = Mid(Rs(i + 5), 1, Len(Rs(i + 5)) - 1)
                    PrmYF1 = Mid(Rs(i + 6), 1, Len(Rs(i + 6)) - 1)
                    ShapePath.AddArc(Prm1, Prm2, PrmXF, PrmYF, PrmXF1, PrmYF1)
                    i = i + 6
                ' Eight plain numbers: start point, two control points and end point of one cubic
                ' Bezier.
                Case "Bezier"
                    Prm1 = Rs(i + 1)
                    Prm2 = Rs(i + 2)
                    PrmXF = Rs(i + 3)
                    PrmYF = Rs(i + 4)
                    PrmXF1 = Rs(i + 5)
                    PrmYF1 = Rs(i + 6)
                    Prm3 = Rs(i + 7)
                    PRm4 = Rs(i + 8)
                    ShapePath.AddBezier(Prm1, Prm2, PrmXF, PrmYF, PrmXF1, PrmYF1, Prm3, PRm4)
                    i = i + 8
                ' Reads overlapping windows of four numbers stepping by two, so each segment
                ' starts where the previous ended: "Line,0,0,10,0,10,10" adds (0,0)-(10,0) and
                ' (10,0)-(10,10). At the first non-numeric window i moves forward by two tokens
                ' per segment and jumps to PP; the numbers still left before the next word are
                ' skipped by the outer loop.
                Case "Line"
                    sTa = 0
                    For PRm6 = i + 1 To UBound(Rs) - 2 Step 2
                        If IsNumeric(Rs(PRm6)) And IsNumeric(Rs(PRm6 + 1)) And IsNumeric(Rs(PRm6 + 2)) And IsNumeric(Rs(PRm6 + 3)) Then
                            Prm1 = Rs(PRm6)
                            Prm2 = Rs(PRm6 + 1)
                            Prm3 = Rs(PRm6 + 2)
                            PRm4 = Rs(PRm6 + 3)
                            ShapePath.AddLine(Prm1, Prm2, Prm3, PRm4)
                            sTa = sTa + 2
                        Else
                            i = i + sTa
                            GoTo PP
                        End If
                    Next

                ' Collects x,y pairs until a non-numeric token, growing the array one point at a
                ' time. For "Polygon,0,0,10,0,5,8,CloseFigure" six numbers are read, i is moved
                ' six tokens on, and the outer Next then lands exactly on CloseFigure. Fewer than
                ' three points add nothing.
                Case "Polygon"
                    sTa = 0
                    For PRm6 = i + 1 To UBound(Rs) - 1 Step 2
                        If IsNumeric(Rs(PRm6)) And IsNumeric(Rs(PRm6 + 1)) Then
                            Prm1 = Rs(PRm6)
                            Prm2 = Rs(PRm6 + 1)
                            ReDim Preserve PontsArray(sTa / 2)
                            PontsArray(sTa / 2).X = Prm1
                            PontsArray(sTa / 2).Y = Prm2
                            sTa = sTa + 2
                        Else
                            i = i + sTa
                            Exit For
                        End If
                    Next
                    If PontsArray Is Nothing Then GoTo PP
                    ' UBound 2 means three points, the smallest polygon passed on.
                    If UBound(PontsArray) >= 2 Then ShapePath.AddPolygon(PontsArray)
                ' The first argument is the curve tension with a suffix character; point pairs
                ' follow from i + 2. Curve adds an open cardinal spline through the points,
                ' ClosedCurve one that returns to the first point.
                Case "Curve", "ClosedCurve"
                    lCommand = Rs(i)
                    sTa = 0
                    ThicknesslTA = Mid(Rs(i + 1), 1, Len(Rs(i + 1)) - 1)
                    For PRm6 = i + 2 To UBound(Rs) Step 2
                        If IsNumeric(Rs(PRm6)) And IsNumeric(Rs(PRm6 + 1)) Then
                            Prm1 = Rs(PRm6)
                            Prm2 = Rs(PRm6 + 1)
                            ReDim Preserve PontsArray(sTa / 2)
                            PontsArray(sTa / 2).X = Prm1
                            PontsArray(sTa / 2).Y = Prm2
                            sTa = sTa + 2
                        Else
                            i = i + sTa
                            Exit For
                        End If
                    Next
                    If lCommand = "Curve" Then
                        ShapePath.AddCurve(PontsArray, ThicknesslTA)
                    Else
                        ShapePath.AddClosedCurve(PontsArray, ThicknesslTA)
                    End If
            End Select
' Target of the Line and Polygon early exits; being just before Next, control continues with the
' next token rather than leaving the loop.
PP:
        Next
        ' Closing here joins the last point of the current figure to its first; it is on by
        ' default.
        If ClosePath Then ShapePath.CloseFigure()

        Exit Sub
Sss:
        ' The error is logged, then Resume Next re-enters the parse at the statement after the one
        ' that failed.
        AddToErrLog(Err)
        Resume Next
    End Sub
    '####################################################################################################################################
    Public Function GetPathPointsDataInOldGdipStringFormat(ByVal l_GPath As System.Drawing.Drawing2D.GraphicsPath) As String
        Dim t As Long
        Dim di As Single
        Dim Tst As String
        Dim size As POINTAPI()
        Dim l_PointFs() As PointF

        Dim upperBound As Long
        di = 1 / 100
        ' Flattening first turns every curve into points, so arcs and Beziers appear as many short
        ' straight steps in the output.
        l_GPath.Flatten(Nothing, di)
        upperBound = l_GPath.PointCount
        ReDim size(upperBound - 1)

        ReDim l_PointFs(upperBound - 1)

        l_PointFs = l_GPath.PathPoints

        ' The string always starts with the two values 1,1 ahead of the coordinates.
        Tst = "1,1"
        For t = 0 To upperBound - 1
            size(t).x = l_PointFs(t).X
            size(t).Y = l_PointFs(t).Y

            Tst = Tst & "," & size(t).x & "," & size(t).Y

        Next
        GetPathPointsDataInOldGdipStringFormat = Tst

    End Function
    '####################################################################################################################################

    Public Function GetVisibleDrawWidth(ByVal l_DrawWidth As Single) As Single

' Any error while reading the mode falls back to the unmodified width.
On Error GoTo hErr
        If SmoothMode = SmoothingMode.AntiAlias Or SmoothMode = SmoothingMode.HighQuality Then
            Select Case l_DrawWidth
                Case 1
                    Return 0.5!

                Case 2
                    Return 1!
                Case Is > 2
                    Return l_DrawWidth - 1
                Case Else

            End Select
        End If
        Return l_DrawWidth
        Exit Function
hErr:
        Return l_DrawWidth
    End Function

    ''' <summary>
    ''' Fills one predefined shape with a linear, path-shaped or radial gradient. The stretch mode
    ''' may first turn the target box square; TGrad supplies the colors, CreatePath and
    ''' GetAbsolutePathStringForGdiPDrawFunctions produce the shape string, and
    ''' TranslateStringPathToGdiPlusPath builds tPath. A LinearGradientBrush or PathGradientBrush is
    ''' then built, centred, scaled, rotated and offset around the box centre, optional backgrounds
    ''' are painted, and the brush fills tPath.
    ''' </summary>
    Public Sub DrawShapeWithCustomPathGradientFromPredefinedObjects(ByRef TGrad As Cls2010Gradient, ByVal ShapePathLib As pathType, ByVal ShapePathType As Long, ByVal GradPathLib As pathType, ByVal GradPathType As Long, ByVal Shape_X As Long, ByVal Shape_Y As Long, ByVal Shape_Wi As Long, ByVal Shape_He As Long, Optional ByVal RotateAngle As Single = 0, Optional ByVal GradShape As CGdiPDraw_GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Optional ByVal RadialGrad_CenterColor As Color = Nothing, Optional ByVal GradOutOfBoundry_BGcolor As Color = Nothing, Optional ByVal Grad_Cycles As Single = 1, Optional ByVal GradStartPointPrec As Single = 0, Optional ByVal CenterX_Offset_Prec As Single = 0, Optional ByVal CenterY_Offset_Prec As Single = 0, Optional ByVal TotalGradX_Offset_Prec As Single = 0, Optional ByVal TotalGradY_Offset_Prec As Single = 0, Optional ByVal FillBgRectWith_GradOutOfBoundry_BGcolor As Boolean = False, Optional ByVal FillBgSahpeWith_GradOutOfBoundry_BGcolor As Boolean = False, Optional ByVal StretchInOutPre As Long = 0, Optional ByVal GradWrapMode As Drawing2D.WrapMode = Drawing2D.WrapMode.Tile, Optional ByVal GradBGcolorPaintMode As PosStyleGradBackColorMode = PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, Optional ByVal GradCenterColor_Extent As Long = 0, Optional ByVal FunctionDrawMode As ClsGdiPDraw_FunctionDrawMode = ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image, Optional ByVal GlobalGradinetAlpha As Long = 255, Optional ByVal Mask_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal Mask_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal Mask_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, Optional ByVal Grad_Inner_Shape_XY_Prop As Double = 0, Optional ByVal InvertGradientColorOrder As Boolean = False, Optional ByVal UseDefPaths As Boolean = False, Optional ByVal Def_ShapeHQGdiPRelativePath As String = "", Optional ByVal Def_Brush_GradHQGdiPRelativePath As String = "", Optional ByVal GradScaleX As Single = 100, Optional ByVal GradScaleY As Single = 100)
'_______________________________________________________________________________
'Description
'> TGrad            : a reference to the object that is holding the gradient colors
'> ShapePathLib     : Shape path library that Holds the shape that will be filled
'                   (New or Old GDIPLUS paths)
'> ShapePathType    : Shape path type (Geometric or Calligraphic)
'> GradPathLib      : Gradient path library that Holds the shape that
'                       will be used to draw radial gradient
'                   (New or Old GDIPLUS paths)
'> GradPathType     : Shape path type (Geometric or Calligraphic)
'> Shape_X, Shape_Y         : Destination position
'> Shape_Wi, Shape_He      : Destination Size
'> RotateAngle      : Shape RotateAngle
'>GradShape         : Specifies how gradient will be drawn
'>RadialGrad_CenterColor       : Radial gradient center color
'>GradOutOfBoundry_BGcolor     : Gradient Back ground color
'>Grad_Cycles                  : Gradient gradient color cycles
'>GradStartPointPrec           : Gradient start point [0-99]
'>CenterX_Offset_Prec          : Offset on X Axis for center of Radial gradient center
'>CenterY_Offset_Prec          : Offset on Y Axis for center of Radial gradient center
'>TotalGradX_Offset_Prec       : Offset for Total gradient on X Axis
'>TotalGradY_Offset_Prec       : Offset for Total gradient on Y Axis
'>FillBgRectWith_GradOutOfBoundry_BGcolor  : True will fill back ground of gradient with
'                                           GradOutOfBoundry_BGcolor
'>FillBgSahpeWith_GradOutOfBoundry_BGcolor : used for polygons only can be FAlse because Actual color is covered
'>StretchInOutPre                          : Stretch gradient inward if < 0
'                                           Stretch gradient outward if > 0
'>GradWrapMode ..........GDiPlus wrap mode
'>GradBGcolorPaintMode...Specifies the behaviour when GradShape is Linear gradient
'>GradCenterColor_Extent.Offset for color of Radial gradient center
'>FunctionDrawMode    ...Specifies how function will draw (and what are the color formats the function will expect)
'                          Normal, Generate,Read
'>GlobalGradinetAlpha..Global gradinets opacity
'> Mask_R - Mask_G - Mask_B Masking Gradient color components when DrawMode is generate ot Read gray layer sket
'>GradientStretchMode..[Full stretch][Min rib based size] [Max rib based size}
'                       [Smart rib based size]
'                       Full stretch = method full fill brush size is based on Shape_Wi, shape_He
'                       Min rib based size" = The size of the brush and its scale factors are based on
'                                               min rib of Shape_Wi or Shape_He
'                       max rib based size" = The size of the brush and its scale factors are based on
'                                               max rib of Shape_Wi or Shape_He
'                        - smart fit size = similar to all three previuos modes but after that
'                           it will be treated as
'                           StretchInOutPre Boasting is like a gradient fill that scaled up or down
'                           or can be compressed to fit the smalllest or biggest side of the shape
'                           before decorating it. this way a great visual and location control over gradient use
' Grad_Inner_Shape_XY_Prop Position0: gradients Ellipse/ripple ripple bpth H and V are equal.
'                               Position[+]: Vertical ripple section's Major rib is bigger than gradient fill's width.
'                               Position[-]: Horizontal ripple section's Major rib is bigger than gradient fill's Hight.
'>InvertGradientColorOrder.............Will invert the color order
'##########################################################
'If UseDefPaths is False (Default) path maked will be used (and ans string input will be ignored)
'If UseDefPaths is True the then only path data strings will be used they not same as the orignal paths
'> Def_ShapeHQGdiPRelativePath      : Def shape path string relative to 0!=0
'> Def_Brush_GradHQGdiPRelativePath : Gradient path string relative to 0!=0
'############################################################
'>GradScaleX ....... Gradient X scale
'>GradScaleY       : Gradient Y scale
'_______________________________________________________________________________

        'Ajusting gradient color
    If RadialGrad_CenterColor = Nothing Then RadialGrad_CenterColor = Color.FromArgb(-1)
    ' An omitted background color, like the omitted center color before it, becomes
    ' Color.FromArgb(-1), which is opaque white.
    If GradOutOfBoundry_BGcolor = Nothing Then GradOutOfBoundry_BGcolor = Color.FromArgb(-1)
Dim tPath As System.Drawing.Drawing2D.GraphicsPath
Dim GradPath As System.Drawing.Drawing2D.GraphicsPath
Dim Nt As Single
Dim Mt As Single

Dim GradientColors As Color()     'Gradient colors
Dim GradientPostions As Single()  'Related postions

Dim lClr, BClr2, lg As Long
Dim CoordArray() As POINTAPI
Dim lGrad As Drawing2D.LinearGradientBrush
Dim RGrad As Drawing2D.PathGradientBrush
Dim LinePNt1 As Point
Dim LinePNt2 As Point
Dim AbsPathString As String
Dim ShapeAbsPathString As String
Dim GradPathString As String
Dim GradAbsPathString As String
Dim RBoundCoordArray() As POINTAPI
Dim RBoundTransform As Boolean
Dim TLeft As Long
Dim TTop As Long
Dim TW As Long
Dim TH As Long
Dim LTf_01 As Single
Dim LTf_02 As Single
Dim ClrV As Long
Dim lBlend As Drawing2D.ColorBlend
Dim ScaleRate As Single
Dim bid As Long
Dim GgC As Long
Dim hos As Single
Dim hox As Single
Dim sx As Long
Dim gg As Single
Dim upperBound As Long
Dim l_PointFs() As PointF
Dim BGgrids() As Color
Dim RadialGradCenter As Point
Dim ff As Single
Dim l_FloatX As Double
Dim l_FloatY As Double
Dim l_FocusScal As PointF
Dim kSolid As SolidBrush
Dim PathX1 As Double
Dim PathY1 As Double
'Here the Shape will be selected
Select Case GradStretchMode
' Full stretch leaves the box as given.
Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full

Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Max_Rib
' Label used by the Smart_Fit jump below. Both sides become the larger one, e.g. 200×80 becomes
' 200×200; since Shape_Wi and Shape_He are overwritten, the shape outline and the background
' rectangle are drawn in that square too, not just the brush.
MaxRibScale:
    'Scale brush so that it is biggest side is equal to max rib of rectangle that will be filled
    Shape_Wi = FindMax(Shape_Wi, Shape_He)
    Shape_He = Shape_Wi
' Both sides become the smaller one, e.g. 200×80 becomes 80×80.
Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Min_Rib
    'Scale brush so that it is smallest side is equal to min rib of rectangle that will be filled
    Shape_Wi = FindMin(Shape_Wi, Shape_He)
    Shape_He = Shape_Wi
' Smart_Fit changes the box only for StretchInOutPre of -50 or less, where it behaves as Max_Rib;
' otherwise it acts like Full.
Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit
    'Strong inward stretch uses the max rib scaling
    If StretchInOutPre <= -50 Then GoTo MaxRibScale

End Select

    ' Colors and positions from TGrad feed both the linear brush and the Shape-mode blend;
    ' GradientColors(0) is also the Auto background, so at least one color is required.
    ' Grad_Cycles is rounded to a whole number here.
    TGrad.GetColorsArrayARGB(GradientColors, GradientPostions, CLng(Grad_Cycles), GradStartPointPrec, FunctionDrawMode, GlobalGradinetAlpha, Mask_R, Mask_G, Mask_B, InvertGradientColorOrder)
    ' Produces the shape's coordinate array and relative path string for the chosen library and
    ' type.
    CreatePath(CoordArray, ShapePathLib, ShapePathType, AbsPathString, True, 0, 0, True)
    ' With UseDefPaths and a non-empty Def_ShapeHQGdiPRelativePath, that string replaces the
    ' generated one; CoordArray still comes from CreatePath.
    If UseDefPaths Then
     If Def_ShapeHQGdiPRelativePath <> "" Then
        If AbsPathString <> Def_ShapeHQGdiPRelativePath Then
            AbsPathString = Def_ShapeHQGdiPRelativePath
        End If
     End If
    End If
   
    ' Scales the relative shape into the destination box Shape_X..Shape_X+Shape_Wi,
    ' Shape_Y..Shape_Y+Shape_He.
    ShapeAbsPathString = GetAbsolutePathStringForGdiPDrawFunctions(CoordArray, Shape_X, _
    Shape_Y, Shape_X + Shape_Wi, Shape_Y + Shape_He, False, 0, AbsPathString, 0, 0, True)
    ' Alternate fill is the starting mode; OR or XOR tokens in the string can switch it.
    tPath = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)
    TranslateStringPathToGdiPlusPath(tPath, ShapeAbsPathString, True)
    
    '_______________________________________________________
    TLeft = Shape_X
    ' TLeft, TTop, TW and TH describe the strip the linear gradient spans; TW is widened below so
    ' a rotated gradient still covers the shape.
    TTop = Shape_Y
    TW = Shape_Wi
    TH = Shape_He
    ' Only a single-cycle linear gradient gets the widened span; multi-cycle and non-linear
    ' gradients keep the box width.
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
        If Grad_Cycles = 1 Then

            ' Int truncates toward minus infinity, so only angles in [0,1) or [-180,-179) skip the
            ' widening; -90 and -270 use the box height as span, and positive 90 or 270 take the
            ' general branch.
            If Int(RotateAngle) = 0 Or Int(RotateAngle) = -180 Then GoTo SpecialGradR1
            If Int(RotateAngle) = -90 Or Int(RotateAngle) = -270 Then
                TW = Shape_He
            Else
                LTf_01 = Shape_Wi
                ' For a width of 100, height 50 and 45°, the tangent gives 100, TW is about 141.42
                ' + (50-100)·0.707 ≈ 106 and TLeft = (100-106)/2 ≈ -3. At 90°, Mod 90 = 0 uses the
                ' height: TW = √(10000+2500) ≈ 112 and TLeft = -6.
                If (RotateAngle Mod 90) = 0 Then
                    LTf_02 = Shape_He
                Else
                    LTf_02 = Math.Abs(Math.Tan(Math.PI * (-RotateAngle / 180)) * LTf_01)
                End If
                TW = (Math.Sqrt(Math.Pow(LTf_01, 2) + Math.Pow(LTf_02, 2))) + ((Shape_He - LTf_02) * Math.Abs(Math.Sin(Math.PI * (-RotateAngle / 180))))
                TLeft = (Shape_Wi - TW) / 2
            End If

        End If
    End If
SpecialGradR1:
    ' The gradient runs horizontally along y = 0 from TLeft to TLeft+TW-1; the rotation and
    ' vertical placement come from the brush transform applied further down.
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
        LinePNt1.X = TLeft
        LinePNt1.Y = 0
        LinePNt2.X = TLeft + TW - 1
        LinePNt2.Y = 0
        lGrad = New System.Drawing.Drawing2D.LinearGradientBrush(LinePNt1, LinePNt2, _
        Color.Red, Color.Green)
        ' LinearGradientBrush rejects some wrap modes, such as Clamp; the exception is swallowed
        ' and the brush keeps its default wrap mode.
        Try
            lGrad.WrapMode = GradWrapMode
        Catch ex As Exception

        End Try
        
        ' A ColorBlend needs as many positions as colors, starting at 0 and ending at 1, so TGrad
        ' must return arrays that meet this.
        lBlend = New ColorBlend
        lBlend.Colors = GradientColors
        lBlend.Positions = GradientPostions
        lGrad.InterpolationColors = lBlend
    Else
        ' Builds the gradient's own path; PathX1, PathY1 and RBoundTransform are passed in and
        ' read afterwards as the path origin and a rebuild flag.
        MdlPaths.CreatePath(RBoundCoordArray, GradPathLib, GradPathType, GradPathString, True, PathX1, PathY1, RBoundTransform)
        
        ' A supplied gradient path string sets RBoundTransform to True, which also stops the
        ' geometric rebuild just below.
        If UseDefPaths Then
         If Def_Brush_GradHQGdiPRelativePath <> "" Then
            If GradPathString <> Def_Brush_GradHQGdiPRelativePath Then
                RBoundTransform = True
                GradPathString = Def_Brush_GradHQGdiPRelativePath
            End If
         End If
        End If
        
        ' When the flag is still False, the coordinates are rebuilt from the string as
        ' pathType.Geometric, type 2.
        If RBoundTransform = False Then
            MdlPaths.CreatePath(RBoundCoordArray, pathType.Geometric, 2, GradPathString, True, PathX1, PathY1, RBoundTransform)
        End If
        
        ' The gradient path is scaled into the same destination box as the shape, so both line up
        ' before the transforms.
        GradAbsPathString = GetAbsolutePathStringForGdiPDrawFunctions(RBoundCoordArray, Shape_X, Shape_Y, Shape_X + Shape_Wi, Shape_Y + Shape_He, False, 0, GradPathString, PathX1, PathY1, True)
        GradPath = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)
        TranslateStringPathToGdiPlusPath(GradPath, GradAbsPathString, True)
        ' Shape mode follows the gradient path's outline; for a PathGradientBrush blend, position
        ' 0 lies on the path boundary and 1 at the center point.
        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape Then
        RGrad = New System.Drawing.Drawing2D.PathGradientBrush(GradPath)
            RGrad.WrapMode = GradWrapMode
            lBlend = New ColorBlend
            
            lBlend.Colors = GradientColors
            lBlend.Positions = GradientPostions
            RGrad.InterpolationColors = lBlend
        Else
        
            ' Radial mode flattens the gradient path at 0.01 and gives each flattened point its
            ' own surround color, so the number of color steps equals the point count.
            gg = 0.01
                GradPath.Flatten(Nothing, gg)
                upperBound = GradPath.PointCount
                ReDim l_PointFs(upperBound - 1)
                ReDim BGgrids(upperBound - 1)

                l_PointFs = GradPath.PathPoints
                ' Inverting writes the colors from the last slot backwards instead of from the
                ' first forwards.
                If InvertGradientColorOrder = False Then
                    GgC = 1
                    bid = 0

                Else
                    GgC = -1
                    bid = UBound(BGgrids)

                End If
                For sx = 0 To UBound(BGgrids)
                    ' TGrad is asked for the color at point sx, shifted by GradStartPointPrec
                    ' percent of the point count, over a range of UBound/Grad_Cycles points. With
                    ' 201 points, 2 cycles and start 25 the range is 100 and the positions run
                    ' from 50 to 250; lClr, lg and ClrV come back filled.
                    Call TGrad.GetGradPointParms(UBound(BGgrids) / Grad_Cycles, sx + (GradStartPointPrec / 100) * UBound(BGgrids), lClr, lg, 0, 0, 0, ClrV, True)
                    Select Case FunctionDrawMode
                    Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
                          ' In normal mode ClrV is the ARGB color; a global alpha below 255
                          ' rescales the alpha lg, e.g. 200 × 128/255 ≈ 100.
                          If GlobalGradinetAlpha = 255 Then
                              BGgrids(bid) = Color.FromArgb(ClrV)
                          Else
                              BClr2 = (lg * (GlobalGradinetAlpha / 255))
                              BGgrids(bid) = Color.FromArgb(BClr2, Color.FromArgb(ClrV))
                          End If
                    Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
                        ' RGB generation drops transparency: each surround color is made opaque
                        ' from lClr.
                        BGgrids(bid) = Color.FromArgb(GdiPlusAPI.GetRGB_VB2GDIP(lClr, 255))
                    Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
                        If GlobalGradinetAlpha = 255 Then
                          ' Gray-mask generation turns the alpha level into an opaque gray, each
                          ' channel bitwise-And'ed with its mask value.
                          BGgrids(bid) = Color.FromArgb(255, lg And Mask_R, lg And Mask_G, lg And Mask_B)
                        Else
                          BClr2 = (lg * (GlobalGradinetAlpha / 255))
                          BGgrids(bid) = Color.FromArgb(255, BClr2 And Mask_R, BClr2 And Mask_G, BClr2 And Mask_B)
                        End If
                    End Select
                    
                    bid = bid + GgC
                    ' bid moves one slot per point in the chosen direction, and the clamps keep
                    ' the final step from leaving the array.
                    If bid > UBound(BGgrids) Then bid = UBound(BGgrids)
                    If bid < 0 Then bid = 0
                Next
            
            ' The center color gets the same treatment as the surround colors so both ends of the
            ' radial gradient match the draw mode.
            Select Case FunctionDrawMode
                    Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
                        If GlobalGradinetAlpha <> 255 Then
                            BClr2 = RadialGrad_CenterColor.A
                            BClr2 = (BClr2 * (GlobalGradinetAlpha / 255))
                            RadialGrad_CenterColor = Color.FromArgb(BClr2, RadialGrad_CenterColor)
                        End If
                    Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
                        RadialGrad_CenterColor = Color.FromArgb(255, RadialGrad_CenterColor)
                    Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
                        BClr2 = RadialGrad_CenterColor.A
                        If GlobalGradinetAlpha = 255 Then
                          RadialGrad_CenterColor = Color.FromArgb(255, BClr2 And Mask_R, BClr2 And Mask_G, BClr2 And Mask_B)
                        Else
                          BClr2 = (BClr2 * (GlobalGradinetAlpha / 255))
                          RadialGrad_CenterColor = Color.FromArgb(255, BClr2 And Mask_R, BClr2 And Mask_G, BClr2 And Mask_B)
                        End If

            End Select
                ' Built from the flattened points with the requested wrap mode; SurroundColors may
                ' not hold more colors than there are points, which holds here because both arrays
                ' have the same size.
                RGrad = New System.Drawing.Drawing2D.PathGradientBrush(l_PointFs, GradWrapMode)
                RGrad.SurroundColors = BGgrids
                RGrad.CenterColor = RadialGrad_CenterColor
        End If
        ' If the gradient origin came back equal to the shape origin, the center moves to the
        ' middle of the box: for 10,20 with size 100×60 it becomes (60,50).
        If PathX1 = Shape_X And PathY1 = Shape_Y Then
            PathX1 = Shape_X + (Shape_Wi / 2)
            PathY1 = Shape_Y + (Shape_He / 2)
        End If
        If CenterX_Offset_Prec <> 0 Then
            ' Offsets are percentages of half the box: 50% on a width of 100 moves the center 25
            ' right.
            PathX1 = PathX1 + ((CenterX_Offset_Prec / 100) * (Shape_Wi / 2))
        End If
        If CenterY_Offset_Prec <> 0 Then
            PathY1 = PathY1 + ((CenterY_Offset_Prec / 100) * (Shape_He / 2))
        End If

        ' The center is passed with the half-size pivot and RotateAngle to RotateSinglePointDBL,
        ' which writes l_FloatX and l_FloatY; these are rounded into the integer Point.
        RotateSinglePointDBL(Shape_Wi / 2, Shape_He / 2, PathX1, PathY1, RotateAngle, l_FloatX, l_FloatY, 0, False)
        RadialGradCenter.X = l_FloatX
        RadialGradCenter.Y = l_FloatY
    End If
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape Or GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial Then
        ' Both path-gradient modes use the computed center; the linear brush has no center point.
        RGrad.CenterPoint = RadialGradCenter
    End If
    
    ' Centre of the gradient strip, used as the pivot so scaling and rotation happen around the
    ' middle of the shape.
    hos = TLeft + TW / 2
    hox = TTop + TH / 2
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
        ' Linear scale: StretchInOutPre of 0 gives 1.05 and -50 gives 0.55.
        ScaleRate = (StretchInOutPre / 100) + 1.05
    Else
        ' Path gradients take StretchInOutPre and both scale percentages of at least 1, so
        ' ScaleRate starts at 1.01 and never shrinks below that.
        If StretchInOutPre < 1 Then StretchInOutPre = 1
        If GradScaleX < 1 Then GradScaleX = 1
        If GradScaleY < 1 Then GradScaleY = 1
        ScaleRate = (StretchInOutPre / 100) + 1
    End If
    If Grad_Inner_Shape_XY_Prop = 0 Then
        Nt = ScaleRate
        Mt = ScaleRate
    Else
        ' A positive value narrows X: 50 gives 100 - 49 = 51, so Nt = 0.51 × ScaleRate, and 100
        ' gives 0.02; a negative value narrows Y the same way.
        If Grad_Inner_Shape_XY_Prop > 0 Then
            Nt = ScaleRate * (Math.Abs((100 - ((Grad_Inner_Shape_XY_Prop / 100) * 98)) / 100))
            Mt = ScaleRate
        Else
            Nt = ScaleRate
            Mt = ScaleRate * (Math.Abs((100 + ((Grad_Inner_Shape_XY_Prop / 100) * 98)) / 100))

        End If
    End If
    ' GradScaleX and GradScaleY are percentages, so 100 leaves the scale unchanged.
    Nt = Nt * (GradScaleX / 100)
    Mt = Mt * (GradScaleY / 100)
    If GradShape <> CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
        ' A floor of 0.01 keeps a path-gradient transform from collapsing to zero size, which
        ' could not be inverted.
        If Nt < 0.01 Then Nt = 0.01
        If Mt < 0.01 Then Mt = 0.01
    End If
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
        ' Appended in this order, points move to the pivot, rotate, scale along the screen axes
        ' and move back; the linear brush is rotated before it is scaled.
        lGrad.TranslateTransform(-hos, -hox, System.Drawing.Drawing2D.MatrixOrder.Append)
        lGrad.RotateTransform(RotateAngle, System.Drawing.Drawing2D.MatrixOrder.Append)
        lGrad.ScaleTransform(Nt, Mt, Drawing2D.MatrixOrder.Append)
        lGrad.TranslateTransform(hos, hox, System.Drawing.Drawing2D.MatrixOrder.Append)
    Else
        ' Path gradients are scaled before rotating, so a squeeze from Grad_Inner_Shape_XY_Prop
        ' turns with the shape.
        RGrad.TranslateTransform(-hos, -hox, Drawing2D.MatrixOrder.Append)
        RGrad.ScaleTransform(Nt, Mt, Drawing2D.MatrixOrder.Append)
        RGrad.RotateTransform(RotateAngle, Drawing2D.MatrixOrder.Append)
        RGrad.TranslateTransform(hos, hox, Drawing2D.MatrixOrder.Append)
    End If
    If (TotalGradX_Offset_Prec <> 0) Or (TotalGradY_Offset_Prec <> 0) Then
        ' The overall shift is appended last, so it is in screen units: 20% of half a 100-wide
        ' strip moves the gradient 10 right.
        hos = TotalGradX_Offset_Prec / 100 * (TW / 2)
        hox = TotalGradY_Offset_Prec / 100 * (TH / 2)
        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
            lGrad.TranslateTransform(hos, hox, Drawing2D.MatrixOrder.Append)
        Else
            RGrad.TranslateTransform(hos, hox, Drawing2D.MatrixOrder.Append)
        End If
    End If
    ' The background color is adjusted for the draw mode just as the center and surround colors
    ' were.
    Select Case FunctionDrawMode
        Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
            If GlobalGradinetAlpha <> 255 Then
                BClr2 = GradOutOfBoundry_BGcolor.A
                BClr2 = (BClr2 * (GlobalGradinetAlpha / 255))
                GradOutOfBoundry_BGcolor = Color.FromArgb(BClr2, GradOutOfBoundry_BGcolor)
            End If
        Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
            GradOutOfBoundry_BGcolor = Color.FromArgb(255, GradOutOfBoundry_BGcolor)

        Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
            BClr2 = GradOutOfBoundry_BGcolor.A
            If GlobalGradinetAlpha = 255 Then
              GradOutOfBoundry_BGcolor = Color.FromArgb(255, BClr2 And Mask_R, BClr2 And Mask_G, BClr2 And Mask_B)
            Else
              BClr2 = (BClr2 * (GlobalGradinetAlpha / 255))
              GradOutOfBoundry_BGcolor = Color.FromArgb(255, BClr2 And Mask_R, BClr2 And Mask_G, BClr2 And Mask_B)

            End If
    End Select
    
    ' Only radial mode uses the focus scale: an extent of 30 gives FocusScales (0.3,0.3),
    ' enlarging the solid center-colored area to 30% of the path's size.
    If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial AndAlso GradCenterColor_Extent <> 0 Then
        ff = GradCenterColor_Extent / 100
        l_FocusScal = New PointF(ff, ff)
        RGrad.FocusScales = l_FocusScal
    End If
    ' Auto uses the first gradient color as the background; the other modes use
    ' GradOutOfBoundry_BGcolor.
    If GradBGcolorPaintMode = PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto Then
        kSolid = New SolidBrush(GradientColors(0))
    Else
        kSolid = New SolidBrush(GradOutOfBoundry_BGcolor)
    End If

    ' The shape-sized background is painted only under path gradients, before the gradient, so any
    ' area the gradient leaves transparent shows it.
    If GradShape <> CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear And FillBgSahpeWith_GradOutOfBoundry_BGcolor Then
        Related_Graphics.FillPath(kSolid, tPath)
    End If
    
    ' The rectangle background covers the whole destination box in any gradient mode.
    If FillBgRectWith_GradOutOfBoundry_BGcolor Then
        Related_Graphics.FillRectangle(kSolid, Shape_X, Shape_Y, Shape_Wi, Shape_He)
    End If
    ' An exception while filling with the path gradient is swallowed, so disposal below still
    ' runs.
    If Not (RGrad Is Nothing) Then
        Try
            Related_Graphics.FillPath(RGrad, tPath)
        Catch ex As Exception
        End Try
    End If
    If Not (lGrad Is Nothing) Then
        Related_Graphics.FillPath(lGrad, tPath)
    End If
    ' All brushes and paths created here are disposed; tPath and GradPath were built inside this
    ' call, so nothing belongs to the caller.
    kSolid.Dispose()
    If RGrad IsNot Nothing Then RGrad.Dispose()
    If lGrad IsNot Nothing Then lGrad.Dispose()
    tPath.Dispose()
    If GradPath IsNot Nothing Then GradPath.Dispose()
    kSolid = Nothing
    RGrad = Nothing
    tPath = Nothing
    GradPath = Nothing
  
End Sub
    '####################################################################################################################################
    Public Sub DrawTransparentBG_Bmp(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long, Optional ByVal l_AbsZoom As Long = 1, Optional ByVal BoxW As Long = 30, Optional ByVal BoxH As Long = 30, Optional ByVal Clr1 As Color = Nothing, Optional ByVal Clr2 As Color = Nothing, Optional ByVal OffsetX As Long = 0, Optional ByVal OffsetY As Long = 0)
        
     ' Tiles a checkerboard over the rectangle: one tile of 2×2 cells is drawn into a small bitmap
     ' and repeated through a TextureBrush. Cells smaller than 2 pixels are raised to 2.
     If BoxW < 2 Then BoxW = 2
     If BoxH < 2 Then BoxH = 2
        Dim bh, cn, l_W, l_H As Long
        Dim Grx As Graphics
        Dim Tbmp As Bitmap
        Dim Rnd As SolidBrush
        Dim Txd As SolidBrush
        Dim BrT As TextureBrush
        ' Defaults are white for the first cell color; the second comes from GetRGB_VB2GDIP.
        If Clr1 = Nothing Then Clr1 = Color.White
        If Clr2 = Nothing Then Clr2 = Color.FromArgb(GetRGB_VB2GDIP(13158600, 255))
        Rnd = New SolidBrush(Clr1)
        Txd = New SolidBrush(Clr2)
        l_W = BoxW
        l_H = BoxH
        ' A zoom below 1 resizes the cells as (box + 2·zoom)·|zoom|: a 30-pixel box at zoom -2
        ' becomes (30-4)·2 = 52.
        If l_AbsZoom < 1 Then
            l_W = (l_W + (l_AbsZoom * 2)) * Math.Abs(l_AbsZoom)
            l_H = (l_H + (l_AbsZoom * 2)) * Math.Abs(l_AbsZoom)

        End If

        ' Halving into Long variables rounds, so odd sizes become even and both halves match: 31
        ' gives 15.5, which rounds to 16, and a 32-pixel tile.
        bh = l_W / 2
        cn = l_H / 2
        l_W = bh * 2
        l_H = cn * 2
        ' The tile is opaque 24-bit RGB, so the checkerboard never shows what lies beneath it.
        Tbmp = New Bitmap(l_W, l_H, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Grx = Graphics.FromImage(Tbmp)
        Grx.FillRectangle(Rnd, 0, 0, l_W, l_H)
        ' The second color fills the top-left and bottom-right quarters; the bottom-right
        ' rectangle reaches past the bitmap and is clipped at its edge.
        Grx.FillRectangle(Txd, 0, 0, bh, cn)
        Grx.FillRectangle(Txd, bh, cn, l_W, l_H)
        BrT = New TextureBrush(Tbmp, WrapMode.Tile)
        ' A non-zero offset shifts the pattern's phase without moving the filled rectangle.
        If OffsetX <> 0 Or OffsetY <> 0 Then BrT.TranslateTransform(OffsetX, OffsetY)
        Related_Graphics.FillRectangle(BrT, X, Y, Wi, He)

        BrT.Dispose()
        Grx.Dispose()
        Tbmp.Dispose()
        Rnd.Dispose()
        Txd.Dispose()
        Tbmp = Nothing
        
    End Sub

    ''' <summary>
    ''' Paints a bitmap in one of three ways. Clamp stretches it once to Wi×He and tiles that copy;
    ''' the AutoFit modes draw the bitmap directly at OffX,Offy and return; any other wrap mode
    ''' tiles the original through a TextureBrush, whose rotation, flip, scale and offset are set at
    ''' the end.
    ''' </summary>
    Public Sub Draw_Bitmap_AsPattern(ByRef TextureBitmap As Bitmap, ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long, _
    Optional ByVal RotateAngle As Single = 0, _
    Optional ByVal l_WrapMode As System.Drawing.Drawing2D.WrapMode = Drawing2D.WrapMode.Tile, Optional ByVal FlipX As Boolean = False, Optional ByVal FlipY As Boolean = False, Optional ByVal OffX As Single = 0, Optional ByVal Offy As Single = 0, Optional ByVal ScaleXPre As Single = 100, Optional ByVal ScaleYPre As Single = 100)
        Dim FX As Single
        Dim FY As Single
        Dim TBRush As TextureBrush
        Dim lBitmap As Bitmap
        Dim grt As Graphics
        Dim SourceRect As Rectangle
        Dim DestRect As Rectangle

    If l_WrapMode = Drawing2D.WrapMode.Clamp Or l_WrapMode = StyleWarpMode.WM_AutoFit Or l_WrapMode = StyleWarpMode.WM_AutoFit_MaxFill Then ' (Add) or (Substract)
        If l_WrapMode = Drawing2D.WrapMode.Clamp Then
            lBitmap = New Bitmap(Wi, He, Imaging.PixelFormat.Format32bppArgb)
            grt = Graphics.FromImage(lBitmap)
            ' The stretched copy uses the target's interpolation mode, so it is resampled like the
            ' target's own image draws.
            grt.InterpolationMode = Related_Graphics.InterpolationMode
            grt.DrawImage(TextureBitmap, 0, 0, lBitmap.Width, lBitmap.Height)
            TBRush = New TextureBrush(lBitmap, WrapMode.Tile)
            grt.Dispose()
            grt = Nothing
        Else
            ' This rotation is prepended to the shared Graphics transform about the center of
            ' (0,0,Wi,He) and stays in force after the method returns. In this branch X and Y are
            ' not used; the image lands at OffX,Offy.
            If RotateAngle <> 0 And l_WrapMode <> Drawing2D.WrapMode.Clamp Then RotateFlipOnCustomAxis(0, 0, Wi, He, RotateAngle, False, False)
            If FlipX Then
                FX = -1
                ' A negative width mirrors the image, so the start moves right by Wi: with OffX 0
                ' and Wi 100 it is drawn from 100 with width -100, covering 0 to 100 again.
                OffX = OffX + Wi
            Else
                FX = 1
            End If
            If FlipY Then
                FY = -1
                Offy = Offy + He
            Else
                FY = 1
            End If
            If TextureBitmap.Width = Wi And TextureBitmap.Height = He Then
                ' Width and height carry the flip signs only in this same-size branch.
                Related_Graphics.DrawImage(TextureBitmap, OffX, Offy, Wi * FX, He * FY)
            Else
                ' DestRect is the destination (OffX, Offy, Wi, He) and SourceRect the source area,
                ' which is the bitmap less one pixel in width and height.
                SourceRect.X = 0
                SourceRect.Y = 0
                SourceRect.Width = TextureBitmap.Width - 1
                SourceRect.Height = TextureBitmap.Height - 1
                DestRect.X = OffX
                DestRect.Y = Offy
                DestRect.Width = Wi
                DestRect.Height = He
                Related_Graphics.DrawImage(TextureBitmap, DestRect, SourceRect, GraphicsUnit.Pixel)

            End If
            Exit Sub
        End If
    Else
        ' Other wrap modes tile the original bitmap at its own size.
        TBRush = New TextureBrush(TextureBitmap, l_WrapMode)
    End If

    '_________________________________________________________________________________
    If RotateAngle <> 0 Then TBRush.RotateTransform(-RotateAngle, Drawing2D.MatrixOrder.Prepend)
    ' These transforms are prepended, so a texture point is first offset, then scaled, then
    ' rotated: an OffX of 10 with ScaleXPre 200 shifts the pattern 20 pixels.
    If FlipX Then
        ' Scale percentages become factors, negative when flipped: ScaleXPre 50 with FlipX gives
        ' -0.5.
        FX = -1 * (ScaleXPre / 100)
    Else
        FX = 1 * (ScaleXPre / 100)
    End If
    If FlipY Then
        FY = -1 * (ScaleYPre / 100)
    Else
        FY = 1 * (ScaleYPre / 100)
    End If
    TBRush.ScaleTransform(FX, FY, Drawing2D.MatrixOrder.Prepend)
    TBRush.TranslateTransform(OffX, Offy, Drawing2D.MatrixOrder.Prepend)

    ' The fill is clipped to X,Y,Wi,He; the brush transform only decides which part of the pattern
    ' shows there.
    Related_Graphics.FillRectangle(TBRush, X, Y, Wi, He)
    TBRush.Dispose()
    ' lBitmap exists only on the Clamp path; the caller's bitmap is never disposed here.
    If lBitmap IsNot Nothing Then lBitmap.Dispose()
    TBRush = Nothing
    lBitmap = Nothing

End Sub
'########################################################################################################
Public Sub DrawHatchStyleRectangle(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long, Optional ByVal BrushStyle As HatchStyle = HatchStyle.HorizontalBrick, Optional ByVal l_ForeColor As Color = Nothing, Optional ByVal l_BackColor As Color = Nothing, Optional ByVal RotateAngle As Single = 0)
    ' Omitted foreground becomes Color.FromArgb(-1), opaque white; an omitted background is also
    ' replaced by a fixed ARGB value.
    If l_ForeColor = Nothing Then l_ForeColor = Color.FromArgb(-1)
    If l_BackColor = Nothing Then l_BackColor = Color.FromArgb(-16777215)

    Dim hehe As System.Drawing.Drawing2D.HatchBrush
    hehe = New System.Drawing.Drawing2D.HatchBrush(BrushStyle, l_ForeColor, l_BackColor)
    Dim hhb As Bitmap
    ' The hatch is rendered into a bitmap about 1.5 times the rectangle, rounded down to a
    ' multiple of 80 plus 80: Wi 100 gives 160, He 30 gives 80. A multiple of 80 holds a whole
    ' number of the library's 8×8 hatch cells, so the tiles join without seams.
    hhb = New Bitmap((Int((Wi * 1.5) / 80) * 80) + 80, (Int((He * 1.5) / 80) * 80) + 80, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

    Dim hug As Graphics
    hug = Graphics.FromImage(hhb)
    hug.FillRectangle(hehe, 0, 0, hhb.Width, hhb.Height)
    ' Passing through Draw_Bitmap_AsPattern with its default Tile mode lets the hatch be rotated
    ' by RotateAngle as a texture.
    Me.Draw_Bitmap_AsPattern(hhb, X, Y, Wi, He, RotateAngle)


    hug.Dispose()
    hhb.Dispose()
    hehe.Dispose()
    hhb = Nothing
    hehe = Nothing
    hug = Nothing
End Sub
    'Rotating or Flipping on custom axis by using x1,y1 x2,y2 as dimension and center and angle or flip option
    Public Sub RotateFlipOnCustomAxis(ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, _
                                      Optional ByVal Ang As Double = 0, _
                                      Optional ByVal FlipX As Boolean = False, Optional ByVal FlipY As Boolean = False)
        ' Flips are scale factors of -1 on the chosen axis.
        Dim Fx As Long
        Dim Fy As Long
        If FlipX Then
            Fx = -1
        Else
            Fx = 1
        End If
        If FlipY Then
            Fy = -1
        Else
            Fy = 1
        End If
        Dim b As Double
        Dim C As Double
        ' Axis point is the center of the given box: (0,0,100,50) gives (50,25).
        b = x1 + ((x2 - x1) / 2)
        C = y1 + ((y2 - y1) / 2)
        Ang = 360 - Ang   'make rutot angle do clockwize instaed od anticlockwise
        ' Each step is prepended, so a point is first moved by (-b,-C), then scaled, rotated and
        ' moved back, and only after that does the transform already on the Graphics apply; the
        ' change lasts for all later drawing.
        Related_Graphics.TranslateTransform(b, C, System.Drawing.Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.RotateTransform(Ang, System.Drawing.Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.ScaleTransform(Fx, Fy, System.Drawing.Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.TranslateTransform(-b, -C, System.Drawing.Drawing2D.MatrixOrder.Prepend)


    End Sub

    ''' <summary>
    ''' Appending places the rotation after the existing transform, so it turns about the device
    ''' origin rather than the current local origin.
    ''' </summary>
    Public Sub GraphicsRotateTransform(ByVal l_AngleDeg As Single)
        Related_Graphics.RotateTransform(l_AngleDeg, MatrixOrder.Append)

    End Sub
    Public Sub GraphicsRotateTransform(ByVal l_AngleDeg As Single, ByVal l_MatrixOrder As System.Drawing.Drawing2D.MatrixOrder)
        Related_Graphics.RotateTransform(l_AngleDeg, l_MatrixOrder)

    End Sub
    ''' <summary>
    ''' Unlike the rotation overload, translation defaults to Prepend, so the shift is in the
    ''' current local coordinates.
    ''' </summary>
    Public Sub GraphicsTranslateTransform(ByVal xRt As Single, ByVal yRt As Single)
        Related_Graphics.TranslateTransform(xRt, yRt, System.Drawing.Drawing2D.MatrixOrder.Prepend)

    End Sub
    Public Sub GraphicsTranslateTransform(ByVal xRt As Single, ByVal yRt As Single, ByVal l_MatrixOrder As System.Drawing.Drawing2D.MatrixOrder)
        Related_Graphics.TranslateTransform(xRt, yRt, l_MatrixOrder)

    End Sub

    ''' <summary>
    ''' Scaling also defaults to Prepend, so it acts in local coordinates before any transform
    ''' already set.
    ''' </summary>
    Public Sub GraphicsScaleTransform(ByVal scaleX As Single, ByVal scaleY As Single, Optional ByVal l_MatrixOrder As System.Drawing.Drawing2D.MatrixOrder = Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.ScaleTransform(scaleX, scaleY, l_MatrixOrder)

    End Sub

    ''' <summary>
    ''' Draws at the bitmap's own size with optional opacity. A 32bpp ARGB bitmap is given to the
    ''' opacity routine itself rather than as a copy; any other format is first copied into a
    ''' temporary 32bpp ARGB bitmap, which is drawn and disposed.
    ''' </summary>
    Public Sub DrawImage(ByRef HBmp As Bitmap, ByVal xDes As Single, ByVal yDes As Single, Optional ByVal Opacity As Long = 255)
        Dim HHg As Bitmap
        Dim BPugrt As Graphics
        If Opacity <> 255 Then
            If HBmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb Then
                CommonBitmapFunctions(HBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, Opacity)
            Else
                HHg = New Bitmap(HBmp.Width, HBmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                BPugrt = Graphics.FromImage(HHg)
                BPugrt.DrawImage(HBmp, 0, 0, HBmp.Width, HBmp.Height)
                CommonBitmapFunctions(HHg, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, Opacity)
            End If
        End If


        ' HHg is set only when a non-ARGB bitmap needed a copy, so it tells which of the two to
        ' draw.
        If HHg Is Nothing Then
            Related_Graphics.DrawImage(HBmp, xDes, yDes, HBmp.Width, HBmp.Height)
        Else
            Related_Graphics.DrawImage(HHg, xDes, yDes, HBmp.Width, HBmp.Height)
        End If
        If BPugrt IsNot Nothing Then BPugrt.Dispose()
        If HHg IsNot Nothing Then HHg.Dispose()
        HHg = Nothing
    End Sub

    ''' <summary>
    ''' Draws a source rectangle scaled to a destination rectangle, with the same opacity handling
    ''' as DrawImage; the Single arguments are rounded into integer rectangles.
    ''' </summary>
    Public Sub DrawStretchImage(ByRef HBmp As Bitmap, ByVal xDes As Single, ByVal yDes As Single, ByVal DesW As Single, ByVal DesH As Single, ByVal xSrc As Single, ByVal ySrc As Single, ByVal srcW As Single, ByVal srcH As Single, Optional ByVal Opacity As Long = 255)
        Dim DestRet As Rectangle
        Dim SorRet As Rectangle
        Dim HHg As Bitmap
        Dim BPugrt As Graphics
        If Opacity <> 255 Then
            If HBmp.PixelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb Then
                CommonBitmapFunctions(HBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, Opacity)
            Else
                HHg = New Bitmap(HBmp.Width, HBmp.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                BPugrt = Graphics.FromImage(HHg)
                BPugrt.DrawImage(HBmp, 0, 0, HBmp.Width, HBmp.Height)
                CommonBitmapFunctions(HHg, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, Opacity)
            End If
        End If
        SorRet.X = xSrc
        SorRet.Y = ySrc
        SorRet.Width = srcW
        SorRet.Height = srcH
        DestRet.X = xDes
        DestRet.Y = yDes
        DestRet.Width = DesW
        DestRet.Height = DesH
        If HHg Is Nothing Then
            Related_Graphics.DrawImage(HBmp, DestRet, SorRet, GraphicsUnit.Pixel)
        Else
            Related_Graphics.DrawImage(HHg, DestRet, SorRet, GraphicsUnit.Pixel)
        End If
        If BPugrt IsNot Nothing Then BPugrt.Dispose()
        If HHg IsNot Nothing Then HHg.Dispose()
        HHg = Nothing
    End Sub
    ''' <summary>
    ''' Remaps gray levels 0 to 32 (equal R, G and B, fully opaque) to full transparency, then
    ''' applies a matrix that zeroes red and green, keeps blue and halves alpha: a pixel of
    ''' (200,100,50) at alpha 255 would come out as (0,0,50) at about half opacity.
    ''' </summary>
    Public Sub DrawImageSpecial1(ByRef TBmp As Bitmap, ByVal xDes As Long, ByVal yDes As Long, Optional ByVal Opacity As Long = 255)
        Dim ColorMaps(32) As ColorMap
        Dim TcolorM As New ColorMatrix
        Dim tImage As ImageAttributes
        tImage = New ImageAttributes
        Dim mm As Integer

        For mm = 0 To 32
            ColorMaps(mm) = New ColorMap
            ColorMaps(mm).OldColor = Color.FromArgb(255, mm, mm, mm)
            ColorMaps(mm).NewColor = Color.FromArgb(0, 0, 0, 0)
        Next mm
        Dim rr As Rectangle
        TcolorM.Matrix00 = 0
        TcolorM.Matrix11 = 0
        TcolorM.Matrix22 = 1
        TcolorM.Matrix33 = 0.5
        TcolorM.Matrix44 = 1


        ' Both adjustments go into one ImageAttributes, which the DrawImage call below applies to
        ' every pixel of the bitmap.
        tImage.SetRemapTable(ColorMaps)
        tImage.SetColorMatrix(TcolorM)

        rr = New Rectangle(xDes, yDes, TBmp.Width, TBmp.Height)
        Related_Graphics.DrawImage(TBmp, rr, 0, 0, TBmp.Width, TBmp.Height, GraphicsUnit.Pixel, tImage)

    End Sub
    ''' <summary>
    ''' The setting also reaches the Clamp path of Draw_Bitmap_AsPattern, which copies it onto its
    ''' stretch Graphics.
    ''' </summary>
    Public Sub SetInterpolationMode(ByVal InterMode As InterpolationMode)
        Related_Graphics.InterpolationMode = InterMode
    End Sub

    Public Sub New()
        Related_Graphics = Nothing 'to be set later Cls2010GdiPlusDraw.SetHdc,Cls2010GdiPlusDraw.SetHBitmap,Cls2010GdiPlusDraw.SetImageBitmap


    End Sub

    ''' <summary>
    ''' Reads "x,y,x,y,..." text, shifts every point by OffX,Offy and fills and/or outlines the
    ''' polygon. The point count comes from (UBound - 1)/2 rounded: "0,0,10,0,5,8" gives 3 points,
    ''' and with a trailing comma 2.5 rounds to even, still 3.
    ''' </summary>
    Public Sub DrawPolygonFormSimplePointsString(ByVal OffX As Long, ByVal Offy As Long, ByVal PolyPointsSimpleString As String, _
                                                 Optional ByVal DrawWidth As Long = 1, _
                        Optional ByVal OutlineColorARGB As Color = Nothing, _
                        Optional ByVal FillColorARGB As Color = Nothing, _
                        Optional ByVal OutLined As Boolean = True, _
                        Optional ByVal Filled As Boolean = True, _
                        Optional ByVal l_PenAlignment As PenAlignment = PenAlignment.Inset, Optional ByVal l_PenDashStyle As DashStyle = DashStyle.Solid, Optional ByVal SpecialFillBrush As Brush = Nothing, Optional ByVal GradientMergeOutlineAndIneerFillPrecents As Long = 0)
        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black
        Dim FillBrush As Brush
        Dim DrawPen As Pen

        Dim Rs As Object
        Dim Undt As Long
        Dim i As Long
        Dim TC() As Color
        Dim TP() As Single
        Dim PontsArray() As PointF
        Rs = Split(PolyPointsSimpleString, ",")
        Undt = (UBound(Rs) - 1) / 2
        ReDim PontsArray(Undt)
        For i = 0 To Undt
            PontsArray(i).X = CLng(Rs(i * 2)) + OffX
            PontsArray(i).Y = CLng(Rs(i * 2 + 1)) + Offy

        Next
        ' SpecialFillBrush takes precedence over both the solid fill and the merged gradient.
        If Filled Then
            FillBrush = New SolidBrush(FillColorARGB)
            If SpecialFillBrush IsNot Nothing Then
                Related_Graphics.FillPolygon(SpecialFillBrush, PontsArray, FillMode.Alternate)
            Else
                ' A merge of 1 to 100 fills with a path gradient that keeps the outline color
                ' through the first 1% from the edge and fades to the fill color by 1% +
                ' 0.99·merge%: 50 gives 0.505, so the inner half is solid fill.
                If GradientMergeOutlineAndIneerFillPrecents > 0 And GradientMergeOutlineAndIneerFillPrecents <= 100 Then
                    ReDim TC(3)
                    ReDim TP(3)
                    TC(0) = OutlineColorARGB
                    TC(1) = OutlineColorARGB
                    TC(2) = FillColorARGB
                    TC(3) = FillColorARGB
                    TP(0) = 0
                    TP(1) = 0.01
                    TP(2) = 0.01 + ((0.99 * GradientMergeOutlineAndIneerFillPrecents) / 100)
                    TP(3) = 1
                    Dim RGrad As System.Drawing.Drawing2D.PathGradientBrush
                    RGrad = New System.Drawing.Drawing2D.PathGradientBrush(PontsArray, System.Drawing.Drawing2D.WrapMode.Tile)
                    Dim lBlend As ColorBlend
                    lBlend = New ColorBlend
                    lBlend.Colors = TC
                    lBlend.Positions = TP
                    RGrad.InterpolationColors = lBlend
                    Related_Graphics.FillPolygon(RGrad, PontsArray, FillMode.Alternate)
                    RGrad.Dispose()
                Else
                    Related_Graphics.FillPolygon(FillBrush, PontsArray, FillMode.Alternate)
                End If
            End If
        End If
        ' Any merge value other than 0 suppresses the outline, even one outside 1..100 that fell
        ' back to a solid fill.
        If OutLined And GradientMergeOutlineAndIneerFillPrecents = 0 Then
            DrawPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            DrawPen.Alignment = l_PenAlignment
            DrawPen.DashStyle = l_PenDashStyle
            Related_Graphics.DrawPolygon(DrawPen, PontsArray)
        End If
        If DrawPen IsNot Nothing Then DrawPen.Dispose()
        If FillBrush IsNot Nothing Then FillBrush.Dispose()

    End Sub
    ''' <summary>
    ''' Same fill and outline rules as DrawPolygonFormSimplePointsString, but geometry comes from a
    ''' path command string parsed by TranslateStringPathToGdiPlusPath, and the figure is closed.
    ''' </summary>
    Public Sub DrawShapeFromAbsolutePath(ByVal AbsulotePathString As String, Optional ByVal DrawWidth As Long = 1, _
                        Optional ByVal OutlineColorARGB As Color = Nothing, _
                        Optional ByVal FillColorARGB As Color = Nothing, _
                        Optional ByVal OutLined As Boolean = True, _
                        Optional ByVal Filled As Boolean = True, _
                        Optional ByVal l_PenAlignment As PenAlignment = PenAlignment.Inset, Optional ByVal l_PenDashStyle As DashStyle = DashStyle.Solid, Optional ByVal SpecialFillBrush As Brush = Nothing, Optional ByVal GradientMergeOutlineAndIneerFillPrecents As Long = 0, Optional ByVal l_PenDashCap As DashCap = DashCap.Flat, Optional ByVal l_OutlineJoinMode As LineJoin = LineJoin.Miter)

        Dim NoDash As Boolean
        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black
        Dim FillBrush As System.Drawing.SolidBrush
        Dim DrawPen As Pen
        Dim InS As Long

        NoDash = False
        ' The marker is searched anywhere in the raw string, so one occurrence turns off dashes,
        ' caps and joins for the whole outline.
        InS = InStr(AbsulotePathString, "DisableDashStyleAndCap")
        If InS > 0 Then
            NoDash = True
        End If
        Dim ShapePath As Drawing2D.GraphicsPath
        ShapePath = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)
        TranslateStringPathToGdiPlusPath(ShapePath, AbsulotePathString, True)
        
        If Filled Then
            FillBrush = New SolidBrush(FillColorARGB)
            If SpecialFillBrush IsNot Nothing Then
                Related_Graphics.FillPath(SpecialFillBrush, ShapePath)
            Else
                If GradientMergeOutlineAndIneerFillPrecents > 0 And GradientMergeOutlineAndIneerFillPrecents <= 100 Then
                    Dim gtGrad() As Color
                    ReDim gtGrad(3)
                    Dim gtgtBGs() As Single
                    ReDim gtgtBGs(3)
                    gtGrad(0) = OutlineColorARGB
                    gtGrad(1) = OutlineColorARGB
                    gtGrad(2) = FillColorARGB
                    gtGrad(3) = FillColorARGB

                    gtgtBGs(0) = 0
                    gtgtBGs(1) = 1 / 10000
                    ' Same merge curve as the polygon version with a 0.0001 edge band: 50 gives
                    ' 0.0001 + 0.49995 = 0.50005.
                    gtgtBGs(2) = (1 / 10000) + (((9999 / 10000) * GradientMergeOutlineAndIneerFillPrecents) / 100)
                    gtgtBGs(3) = 1
                    Dim RRGrad As System.Drawing.Drawing2D.PathGradientBrush
                    RRGrad = New System.Drawing.Drawing2D.PathGradientBrush(ShapePath)
                    RRGrad.WrapMode = Drawing2D.WrapMode.Tile
                    Dim lBlend As ColorBlend
                    lBlend = New ColorBlend
                    lBlend.Colors = gtGrad
                    lBlend.Positions = gtgtBGs
                    RRGrad.InterpolationColors = lBlend

                    Related_Graphics.FillPath(RRGrad, ShapePath)
                    RRGrad.Dispose()
                Else
                    Related_Graphics.FillPath(FillBrush, ShapePath)
                End If
            End If
        End If
        If OutLined And GradientMergeOutlineAndIneerFillPrecents = 0 Then
            DrawPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            DrawPen.Alignment = l_PenAlignment
            If NoDash Then
                ' Skipping to LT leaves the pen solid with default cap and join settings.
                GoTo LT
            End If
            DrawPen.DashStyle = l_PenDashStyle
            DrawPen.DashCap = l_PenDashCap
            DrawPen.LineJoin = l_OutlineJoinMode
LT:
            Related_Graphics.DrawPath(DrawPen, ShapePath)
        End If
        If DrawPen IsNot Nothing Then DrawPen.Dispose()
        If FillBrush IsNot Nothing Then FillBrush.Dispose()
    End Sub

    
    ''' <summary>
    ''' Applies a radius-10 blur directly to the pixels of the bitmap from SetImageBitmap, not to
    ''' the Graphics transform or clip. The bitmap's native handle is read from its non-public
    ''' nativeImage field, the effect is applied only when its parameters were accepted, and the
    ''' effect is deleted either way.
    ''' </summary>
    Public Sub ApplyGuassianBlurEffect()
        Dim eff As Long
        eff = CreateEffect(eEffects.BlurEffect)
        ' A result of 0 means no effect object was created, so nothing is applied.
        If eff = 0 Then Exit Sub
        Dim BitmapHandle As HandleRef
        BitmapHandle = New HandleRef(pBitmap, CType(pBitmap.GetType().GetField("nativeImage", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pBitmap), IntPtr))
        Dim err As Long
        err = SetBlurParameters(eff, 10)

        If err = 0 Then
            ' Zeros are passed for the remaining arguments of the native call.
            GdipBitmapApplyEffect(BitmapHandle, eff, 0, 0, 0, 0)
        End If
        err = GdipDeleteEffect(eff)
    End Sub

    ''' <summary>
    ''' Returns a native effect handle for the requested kind, or 0 when the kind has no entry,
    ''' because Case Else jumps past creation and the result keeps its default.
    ''' </summary>
    Private Function CreateEffect(ByVal lEffect As eEffects) As Long
        Dim lData1 As Long
        Dim lData2 As Long
        Dim lData3 As Long
        Dim lData4 As Long
        Dim sData As String

        Select Case lEffect
            Case eEffects.BlurEffect
                sData = "633C80A4-1843-482b-9EF2-BE2834C5FDD4"
            Case eEffects.BrightnessContrastEffect
                sData = "D3A1DBE1-8EC4-4c17-9F4C-EA97AD1C343D"
            Case eEffects.ColorBalanceEffect
                sData = "537E597D-251E-48da-9664-29CA496B70F8"
            Case eEffects.ColorCurveEffect
                sData = "DD6A0022-58E4-4a67-9D9B-D48EB881A53D"
            Case eEffects.ColorLUTEffect
                sData = "A7CE72A9-0F7F-40d7-B3CC-D0C02D5C3212"
            Case eEffects.ColorMatrixEffect
                sData = "718F2615-7933-40e3-A511-5F68FE14DD74"
            Case eEffects.HueSaturationEffect
                sData = "8B2DD6C3-EB07-4d87-A5F0-7108E26A9C5F"
            Case eEffects.LevelEffect
                sData = "99C354EC-2A31-4f3a-8C34-17A803B33A25"
            Case eEffects.RedEyeCorrectionEffect
                sData = "74D29D05-69A4-4266-9549-3CC52836B632"
            Case eEffects.SharpenEffect
                sData = "63CBF3EE-C526-402c-8F71-62C540BF5142"
            Case eEffects.TintEffect
                sData = "1077AF00-2848-4441-9489-44AD4C2D7A2C"
            Case Else
                GoTo LogError
        End Select

        'The data is converted to Long data
        sData = Replace(sData, "-", vbNullString)

        ' With the hyphens removed, 32 hex digits remain and are read as four 32-bit parts in
        ' GUID memory order. GdipCreateEffect writes the handle into CreateEffect itself.
        lData1 = Val("&H" & Left(sData, 8))
        ' For a hyphen-free string whose characters 9-12 read BBBB and 13-16 read CCCC, the value
        ' is &HCCCCBBBB, so in little-endian memory BBBB sits in the lower two bytes, where the
        ' second field belongs.
        lData2 = Val("&H" & Mid(sData, 13, 4) & Mid(sData, 9, 4))
        ' Byte pairs are taken in reverse so that, stored little-endian, they appear in memory in
        ' their string order: characters reading 01020304 become &H04030201.
        lData3 = Val("&H" & Mid(sData, 23, 2) & Mid(sData, 21, 2) & Mid(sData, 19, 2) & Mid(sData, 17, 2))
        lData4 = Val("&H" & Mid(sData, 31, 2) & Mid(sData, 29, 2) & Mid(sData, 27, 2) & Mid(sData, 25, 2))

        'Effect object created

        GdipCreateEffect(lData1, lData2, lData3, lData4, CreateEffect)
' Target of Case Else; no effect is created and the function returns 0.
LogError:

    End Function
    ''' <summary>
    ''' Fills the sharpen structure and hands it to the effect with its byte size from Len; the
    ''' returned status is 0 when the parameters are accepted.
    ''' </summary>
    Private Function SetSharpenParameters(ByVal iEffect As Long, ByVal Radius As Single, ByVal amount As Single) As Long
        Dim params As SharpenParameters

        params.Radius = Radius
        params.amount = amount

        SetSharpenParameters = GdipSetEffectParameters(iEffect, params, Len(params))


    End Function

    Private Function SetBlurParameters(ByVal iEffect As Long, ByVal Radius As Single) As Long
        Dim params As BlurParameters
        'The structure elements are filled
        params.Radius = Radius
        ' ExpandEdges is passed as 1, the true value, with the radius given by the caller.
        params.ExpandEdges = 1
        'The effect is parameterized
        SetBlurParameters = GdipSetEffectParameters(iEffect, params, Len(params))


    End Function
    ''' <summary>
    ''' Stores both levels in the structure and passes it with its size; the status comes back
    ''' unchanged to the caller.
    ''' </summary>
    Private Function SetBrightnessContrastParameters(ByVal iEffect As Long, ByVal brightnessLevel As Long, ByVal contrastLevel As Long) As Long
        Dim params As BrightnessContrastParameters
        'The structure elements are filled
        params.brightnessLevel = brightnessLevel
        params.contrastLevel = contrastLevel


        'The effect is parameterized
        SetBrightnessContrastParameters = GdipSetEffectParameters(iEffect, params, Len(params))

    End Function

End Class
