' Draws a linked ClsPPPCustomCurve onto a PictureBox bitmap, with axis labels, grid lines and
' control-point markers, and lets the user drag those points with the mouse. LinkToPPPCustomCurve
' sets the curve, and RefreshGraph and the public editing methods return early while no curve is
' set. RefreshGraph recomputes the pixel-per-unit ratios and the ControlPoints array that the
' mouse handlers use for hit-testing and dragging, so every change is followed by a redraw. Edits
' raise CurveChanged or PointMoving at once, and restarting TimerCurveChangedStable makes
' CurveChangedStable fire once, after the timer interval has passed with no further restart.
Imports SkinSoft.VisualStyler

Public Class CtlPPPGraph
    ''' <summary>
    ''' RefreshGraph reads these colours on each redraw, so a change shows on the next redraw; the
    ''' Load handler reads GraphAxisXcolor only once, for the labels.
    ''' </summary>
    Public GraphBodyBackColor As Color = SystemColors.ControlDarkDark
    Public GraphBodyAxisXLinesColor As Color = SystemColors.ControlDark
    Public GraphBodyAxisYLinesColor As Color = SystemColors.ControlDark
    Public GraphAxisXcolor As Color = SystemColors.ControlText
    Public GraphAxisYcolor As Color = SystemColors.ControlText
    Public GraphCurveColor As Color = Color.Gray
    Public GraphControlInnerPointColor As Color = Color.Black
    Public GraphControlOuterPointColor As Color = Color.LightGray
    Public GraphControlOuterActivePointColor As Color = Color.White
    ''' <summary>
    ''' Number of tick divisions per axis; RefreshGraph divides each axis range by this count to get
    ''' an integer label step.
    ''' </summary>
    Public xAxisLines As Double = 5
    Public yAxisLines As Double = 5

    ''' <summary>
    ''' Pixel margins of the plot origin from the left edge and from the bottom edge; GraphWi and
    ''' GraphHe are recomputed from the picture size on every redraw.
    ''' </summary>
    Private GraphX As Integer = 25
    Private GraphY As Integer = 22
    Private GraphWi As Integer = 100
    Private GraphHe As Integer = 100
    Private RelatedCustomCurve As ClsPPPCustomCurve
    ''' <summary>
    ''' Curve points in curve units, filled by RefreshGraph and hit-tested in MouseMove; stays
    ''' Nothing until the first full redraw, which disables the mouse handling.
    ''' </summary>
    Private ControlPoints() As PointF
    ''' <summary>
    ''' Pixels per curve unit on each axis, set in RefreshGraph and used to convert mouse pixels to
    ''' curve units.
    ''' </summary>
    Private xRatio As Double
    Private yRatio As Double
    Private ControlPointMoving As Boolean = False
    ''' <summary>
    ''' Index of the point under the cursor while no drag is active, or -1; MouseDown turns it into
    ''' ActualActivePointIDX.
    ''' </summary>
    Private OptionalActivePointIDX As Integer = -1
    Private ActualActivePointIDX As Integer = 0
    ''' <summary>
    ''' Drag anchor: each move measures its offset from the press position and applies it to the
    ''' point's value at press time, so rounding does not build up over many moves.
    ''' </summary>
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    Private MouseDownActivePointValue As PointF
    Public Event PointMoveStarted()
    Public Event PointMoveEnded(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event PointMoving(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveChanged(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveChangedStable(ByRef ChangedCurve As ClsPPPCustomCurve)

    Private Sub CtlPPPGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = SystemColors.Control
        Try
            ' Any exception from the styler call is swallowed so the label colours below are still
            ' set.
            VisualStyler.ApplyExcludeTag(LblAxisY, False)
        Catch ex As Exception

        End Try
        LblTitle.ForeColor = GraphAxisXcolor
        LblAxisX.ForeColor = GraphAxisXcolor
        LblAxisY.ForeColor = GraphAxisXcolor
        LblCoards.ForeColor = GraphAxisXcolor
    End Sub

    Private Sub CtlPPPGraph_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The plot takes 70% of the control height; RefreshGraph then rebuilds the bitmap at the
        ' new size.
        PicGraph.Height = 0.7 * Me.Height
        RefreshGraph()
    End Sub

    Public Sub LinkToPPPCustomCurve(ByRef l_CustomCurve As ClsPPPCustomCurve, _
                                    Optional ByVal RaiseCurvedChangedEvents As Boolean = True)
        ' Cleared first so the stored curve comes only from CloneTo or from the default built
        ' below.
        RelatedCustomCurve = Nothing
        If (l_CustomCurve IsNot Nothing) Then
            l_CustomCurve.CloneTo(RelatedCustomCurve)
        Else
            RelatedCustomCurve = New ClsPPPCustomCurve _
                                     ("Default Curve", _
                                      PPPCommonCurveTypes.S_ShapedCurve, _
                                      PPPCustomCurveChannel.Brightness, _
                                      PPPCustomCurveChannel.Brightness, _
                                      0.5, True)
        End If
        ' Resets the highlighted point so an index from the previous curve is not used for the
        ' highlight or the coordinate label.
        ActualActivePointIDX = 0
        RefreshGraph()
        If (RaiseCurvedChangedEvents) Then
            RaiseEvent CurveChanged(RelatedCustomCurve)
            ' Turning the timer off and on again restarts its countdown, so a burst of changes
            ' within one interval yields a single CurveChangedStable.
            TimerCurveChangedStable.Enabled = False
            TimerCurveChangedStable.Enabled = True
        End If

    End Sub

    Private Sub TimerCurveChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCurveChangedStable.Tick
        ' Disabling it first makes the timer one-shot per restart.
        TimerCurveChangedStable.Enabled = False
        RaiseEvent CurveChangedStable(RelatedCustomCurve)
    End Sub

    Private Sub PicGraph_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseMove
        Dim xDelta As Integer
        Dim yDelta As Integer
        Dim NewPointValue As PointF
        Dim xSrc As Integer
        Dim ySrc As Integer
        If (ControlPoints Is Nothing) Then
            Exit Sub
        End If
        If (ControlPointMoving) Then
            ' Pixel offsets become curve units and are stored as Integer: with xRatio 2 and a 7 px
            ' move to the right, (MouseDownX - e.X) / 2 = -3.5 rounds to -4, so X grows by 4.
            xDelta = (MouseDownX - e.X) / xRatio
            ' Screen Y grows downward while curve Y grows upward, so a drag upward gives a
            ' positive yDelta, which is added below.
            yDelta = (MouseDownY - e.Y) / yRatio
            NewPointValue = MouseDownActivePointValue
            ' The first and last points keep their X and move only vertically.
            If ((ActualActivePointIDX = 0) Or (ActualActivePointIDX = UBound(ControlPoints))) Then
                'First or Last point
            Else
                NewPointValue.X = NewPointValue.X - xDelta
                ' Keeps the dragged value inside the curve's axis range.
                NewPointValue.X = LimitValue(NewPointValue.X, RelatedCustomCurve.X_AxisMin, RelatedCustomCurve.X_AxisMax)
            End If
            NewPointValue.Y = NewPointValue.Y + yDelta
            NewPointValue.Y = LimitValue(NewPointValue.Y, RelatedCustomCurve.Y_AxisMin, RelatedCustomCurve.Y_AxisMax)
            LblCoards.Text = "X=" & NewPointValue.X & ", Y=" & NewPointValue.Y
            RelatedCustomCurve.SetPointValue(ActualActivePointIDX, NewPointValue)
            RefreshGraph()
            RaiseEvent PointMoving(RelatedCustomCurve)
        Else
            PicGraph.Cursor = Cursors.Arrow
            OptionalActivePointIDX = -1
            ' The cursor is converted to curve units, with Y flipped because the plot grows upward
            ' from GraphY; e.g. GraphX 25, xRatio 2, e.X 125 gives xSrc 50. The first point within
            ' the tolerance wins.
            For i = 0 To UBound(ControlPoints)
                xSrc = (e.X - GraphX) / xRatio
                ySrc = (PicGraph.Height - e.Y - GraphY) / yRatio
                If (IsPointInSquare(ControlPoints(i).X, ControlPoints(i).Y, 3, xSrc, ySrc)) Then
                    OptionalActivePointIDX = i
                    PicGraph.Cursor = Cursors.SizeAll
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub PicGraph_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseDown
        ' A drag starts only when the last MouseMove found a point under the cursor.
        If Not (OptionalActivePointIDX = -1) Then
            ControlPointMoving = True
            MouseDownX = e.X
            MouseDownY = e.Y
            ActualActivePointIDX = OptionalActivePointIDX
            MouseDownActivePointValue = RelatedCustomCurve.GetPointValue(ActualActivePointIDX)
            LblCoards.Visible = True
            LblCoards.Text = "X=" & MouseDownActivePointValue.X & ", Y=" & MouseDownActivePointValue.Y
            RefreshGraph()
            RaiseEvent PointMoveStarted()
        End If
    End Sub

    Private Sub PicGraph_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseUp
        ' Ending a drag raises only PointMoveEnded; it neither raises CurveChanged nor restarts
        ' the stable timer.
        If (ControlPointMoving) Then
            RaiseEvent PointMoveEnded(RelatedCustomCurve)
            ControlPointMoving = False
        End If
    End Sub
    Public ReadOnly Property ActivePointIDX() As Integer
        Get
            Return (ActualActivePointIDX)
        End Get
    End Property

    Public Sub DeleteActivePoint()
        If RelatedCustomCurve Is Nothing Then
            Exit Sub
        End If
        ' Only interior points are deletable: with 4 points, indices 1 and 2 pass, and 0 and 3
        ' show the message.
        If (ActualActivePointIDX > 0) And (ActualActivePointIDX < RelatedCustomCurve.CurvePointsCount - 1) Then
            RelatedCustomCurve.DeletCurvePoint(ActualActivePointIDX)
            RefreshGraph()
            RaiseEvent CurveChanged(RelatedCustomCurve)
            TimerCurveChangedStable.Enabled = False
            TimerCurveChangedStable.Enabled = True
        Else
            MsgBox("The Selected Control Point Cannot Be Deleted")
        End If
    End Sub

    Public Sub FlipGarphH()
        If RelatedCustomCurve Is Nothing Then
            Exit Sub
        End If
        RelatedCustomCurve.CurveFlipH()
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub
    Public Sub FlipGarphV()
        If RelatedCustomCurve Is Nothing Then
            Exit Sub
        End If
        RelatedCustomCurve.CurveFlipV()
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub

    Public Sub AddPointToGraph(Optional ByVal AddPointToTheRight As Boolean = False, Optional ByVal CopyPoint As Boolean = False)
        If RelatedCustomCurve Is Nothing Then
            Exit Sub
        End If
        ' The new point is placed relative to the current active point; ActualActivePointIDX
        ' itself is left unchanged.
        RelatedCustomCurve.AddPointToCurve(ActivePointIDX, AddPointToTheRight, CopyPoint)
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub

    Private Sub RefreshGraph()
        Dim i As Integer
        If RelatedCustomCurve Is Nothing Then
            Exit Sub
        End If
        LblTitle.Text = RelatedCustomCurve.CurveName
        LblAxisX.Text = RelatedCustomCurve.X_AxisName
        LblAxisY.Text = RelatedCustomCurve.Y_AxisName
        ' Titles are set before this check, so they update even when the picture box has no area
        ' to draw on.
        If ((PicGraph.Width < 1) Or (PicGraph.Height < 1)) Then
            Exit Sub
        End If
        ' 32-bit, because libgdiplus shows a 24-bit image in a PictureBox as nothing on screen.
        ' The bitmap it replaces is disposed.
        Dim l_PrevImage As Image = PicGraph.Image
        PicGraph.Image = New Bitmap(PicGraph.Width, PicGraph.Height, Imaging.PixelFormat.Format32bppRgb)
        If l_PrevImage IsNot Nothing Then l_PrevImage.Dispose()
        Dim g As Drawing.Graphics
        g = Drawing.Graphics.FromImage(PicGraph.Image)
        ' Plot area in pixels: a 300 px wide box gives 300 - 37.5 = 262.5, stored as 262; over an
        ' axis range of 255 that is about 1.03 px per unit.
        GraphWi = PicGraph.Width - 1.5 * GraphX
        GraphHe = PicGraph.Height - 1.5 * GraphY
        xRatio = GraphWi / (RelatedCustomCurve.X_AxisMax - RelatedCustomCurve.X_AxisMin)
        yRatio = GraphHe / (RelatedCustomCurve.Y_AxisMax - RelatedCustomCurve.Y_AxisMin)
        g.FillRectangle(New SolidBrush(SystemColors.Control), 0, 0, PicGraph.Width, PicGraph.Height)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim FontVariable As Font
        Dim xAxisStep As Integer
        Dim yAxisStep As Integer
        Dim xAxisBrush As SolidBrush
        Dim yAxisBrush As SolidBrush
        FontVariable = New System.Drawing.Font("Arial", 8)
        ' Integer step between labels, e.g. a range of 255 with 5 lines gives 51.
        xAxisStep = (RelatedCustomCurve.X_AxisMax - RelatedCustomCurve.X_AxisMin) / xAxisLines
        xAxisBrush = New SolidBrush(GraphAxisXcolor)
        For i = 1 To xAxisLines
            ' Labels are drawn before the Y flip below so the text stays upright; the -9 shifts
            ' each label left of its tick, 15 px above the bottom edge.
            g.DrawString(xAxisStep * i, FontVariable, xAxisBrush, New Point(GraphX + xAxisStep * i * xRatio - 9, PicGraph.Height - 15))
        Next
        yAxisStep = (RelatedCustomCurve.Y_AxisMax - RelatedCustomCurve.Y_AxisMin) / yAxisLines
        yAxisBrush = New SolidBrush(GraphAxisXcolor)
        For i = 1 To xAxisLines
            ' Y labels run top-down: with 5 lines and step 51, i = 1 prints 255 at pixel row 4 and
            ' each later one is one step lower.
            g.DrawString(yAxisStep * (Int(xAxisLines) - i + 1), _
                         FontVariable, yAxisBrush, _
                         New Point(-1, _
                                   CInt(yAxisStep * (i - 1) * yRatio) + 4))
        Next

        ' From here Y grows upward from the bottom edge, so GraphY is the bottom margin and curve
        ' values map straight onto it.
        g.TranslateTransform(0, PicGraph.Height)
        g.ScaleTransform(1, -1)
        g.SmoothingMode = Drawing2D.SmoothingMode.None
        ' The body is filled 5 px higher than GraphHe so the top grid ends inside it.
        g.FillRectangle(New SolidBrush(Me.GraphBodyBackColor), GraphX, GraphY, GraphWi, GraphHe + 5)
        g.DrawLine(New Pen(GraphAxisXcolor), 5, GraphY, Me.Width, GraphY) 'X-Axis
        'X-Axis Lines
        For i = 1 To xAxisLines
            g.DrawLine(New Pen(GraphAxisXcolor), CSng(GraphX + xAxisStep * i * xRatio), GraphY - 5, CSng(GraphX + xAxisStep * i * xRatio), GraphY) 'Vertical line to make coards
            g.DrawLine(New Pen(GraphBodyAxisXLinesColor), CSng(GraphX + xAxisStep * i * xRatio), GraphY + 1, CSng(GraphX + xAxisStep * i * xRatio), GraphY + GraphHe + 5) 'Vertical line to GraphBody
        Next
        'draw Y axis
        g.DrawLine(New Pen(GraphAxisYcolor), GraphX, 5, GraphX, Me.Height) 'Y-Axis
        For i = 1 To yAxisLines
            g.DrawLine(New Pen(GraphAxisXcolor), GraphX - 5, CSng(GraphY + yAxisStep * i * yRatio), GraphX, CSng(GraphY + yAxisStep * i * yRatio)) 'Horizontal line to make coards
            g.DrawLine(New Pen(GraphBodyAxisXLinesColor), GraphX + 1, CSng(GraphY + yAxisStep * i * yRatio), GraphX + GraphWi, CSng(GraphY + yAxisStep * i * yRatio)) 'Horizontal line to GraphBody
        Next
        'draw rhe curve
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The path is in curve units, so the transform is moved to the plot origin and scaled by
        ' the ratios to draw it directly; the scale is undone afterwards, and any drawing
        ' exception is swallowed so the control points are still drawn.
        g.TranslateTransform(GraphX, GraphY)
        Try
            g.ScaleTransform(xRatio, yRatio)
            g.DrawPath(New Pen(GraphCurveColor), RelatedCustomCurve.PPPCLSPathVectorial.ClsPath)
            g.ScaleTransform(1 / xRatio, 1 / yRatio)
        Catch ex As Exception
        End Try

        ' Refreshes the hit-test array; the markers are scaled by hand so they stay 6 px circles
        ' whatever the ratios, and the active point gets a 2 px ring.
        ControlPoints = RelatedCustomCurve.GetCurvePoints()
        Dim ControlPointInnerPointBrush As New SolidBrush(GraphControlInnerPointColor)
        Dim ControlPointOuterPointPen As New Pen(GraphControlOuterPointColor)
        Dim ControlPointActiveOuterPointPen As New Pen(GraphControlOuterActivePointColor, 2)
        For i = 0 To UBound(ControlPoints)
            g.FillEllipse(ControlPointInnerPointBrush, CInt(ControlPoints(i).X * xRatio) - 3, CInt(ControlPoints(i).Y * yRatio) - 3, 6, 6)
            If (i = ActualActivePointIDX) Then
                g.DrawEllipse(ControlPointActiveOuterPointPen, CInt(ControlPoints(i).X * xRatio) - 3, CInt(ControlPoints(i).Y * yRatio) - 3, 6, 6)
            Else
                g.DrawEllipse(ControlPointOuterPointPen, CInt(ControlPoints(i).X * xRatio) - 3, CInt(ControlPoints(i).Y * yRatio) - 3, 6, 6)
            End If
        Next
        ' The drawing went into the Image, so the box is repainted explicitly.
        PicGraph.Refresh()
        Dim tempPoint As PointF
        ' The coordinate label always ends showing the active point's value after a redraw.
        tempPoint = RelatedCustomCurve.GetPointValue(ActualActivePointIDX)
        LblCoards.Text = "X=" & tempPoint.X & ", Y=" & tempPoint.Y
    End Sub
    Private Function GetIverseX(ByVal xSrc) As Integer
        GetIverseX = (PicGraph.Width = xSrc)
    End Function
    Private Function GetIverseY(ByVal ySrc) As Integer
        GetIverseY = (PicGraph.Width = ySrc)
    End Function
End Class
