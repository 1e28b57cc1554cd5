' Builds a GDI+ outline from a premade shape, a single Bezier or a cardinal curve, then fits it
' into a Width by Height box and resamples it into a polyline whose length is stored. Each Create
' method replaces the path and ends with ScalePath, and changing Width or Height runs ScalePath
' again. ScalePath calls FindPathContourLen, which refreshes the shared resampled points and the
' contour length. GetCountourPointXY reads those points to turn a distance along the outline into
' a position and direction. TranslateToPathCoords builds on it to place a point at a height away
' from the outline.
Imports TelviNix.MdlMain
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D        ' This namespace must be imported !
Imports System.Drawing
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlPaths
Public Class Cls2010PathVectorial

    ''' <summary>
    ''' Current outline; every Create method replaces it before ScalePath fits it into the Width by
    ''' Height box.
    ''' </summary>
    Private l_ClsPath As Drawing2D.GraphicsPath
    Private l_HQGdiPPathStr As String
    ''' <summary>
    ''' l_Wi and l_He are the target box for auto-fit, l_ContourLen is the length of the resampled
    ''' outline, and l_OldPathArr is the point array handed to CreatePath for premade shapes.
    ''' </summary>
    Private l_OldPathArr() As POINTAPI, l_Wi As Long, l_He As Long, l_ContourLen As Double
    Private l_PathIsClosed As Boolean
    ''' <summary>
    ''' Resampled outline from FindPathContourLen, with the first point repeated at the end when the
    ''' path is closed; GetCountourPointXY walks it to map a distance to a position.
    ''' </summary>
    Private l_PathFlattenPoints() As System.Drawing.PointF
    ''' <summary>
    ''' Read only inside FindPathContourLen, so a new value takes effect at the next ScalePath,
    ''' which runs on a Create call or a Width or Height change.
    ''' </summary>
    Private l_SmoothFactor As Long = 0
    Private PathBounds As RectangleF

    Public FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal
    Public ScaleMode As PathScaleMode = PathScaleMode.Mode_AutoFitAndScale
    '----------------------------------
    Public Sub New()
        'Giá trị mặc định ban đầu:
        l_Wi = 100 : l_He = 100
        ' Starts with a 100 by 100 box and premade geometric shape 0, so a path exists right after
        ' construction.
        Me.CreatePathFromPPPpremade(pathType.Geometric, 0)

    End Sub
    Public ReadOnly Property ClsPath() As Drawing2D.GraphicsPath
        Get
            Return l_ClsPath
        End Get
    End Property
    Public Sub CreatePathFromPPPpremade(ByVal PathLibrary As pathType, ByVal PathID As Long, _
                                        Optional ByVal ClosePath As Boolean = True, _
                                        Optional ByVal l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        l_PathIsClosed = ClosePath
        CreatePath(l_OldPathArr, PathLibrary, PathID, l_HQGdiPPathStr, True, 0, 0, True)
        ' If the string is still empty after CreatePath, it is built from the point array.
        If l_HQGdiPPathStr = "" Then l_HQGdiPPathStr = ConvPathToHQGdiPPathString(l_OldPathArr)

        Dim clsGP As New Cls2010GdiPlusDraw

        l_ClsPath = Nothing : l_ClsPath = New Drawing2D.GraphicsPath
        ' The string description is parsed into the fresh path, closing figures when ClosePath is
        ' set.
        clsGP.TranslateStringPathToGdiPlusPath(l_ClsPath, l_HQGdiPPathStr, ClosePath)
        clsGP = Nothing
        Call ScalePath()

    End Sub

    Public Sub CreatePath_AsBezierCurve(ByVal pStart As PointF, ByVal pStartControlPoint As PointF, ByVal pEndControlPoint As PointF, ByVal pEnd As PointF, _
                                        Optional ByVal l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        ' A single Bezier is treated as open, so no closing point is added when resampling.
        l_PathIsClosed = False

        l_ClsPath = Nothing : l_ClsPath = New Drawing2D.GraphicsPath
        l_ClsPath.AddBezier(pStart, pStartControlPoint, pEndControlPoint, pEnd)
        Call ScalePath()

    End Sub
    Public Sub CreatePath_AsCurve(ByRef CurvePoints() As PointF, Optional ByVal CurveTens As Single = 1, _
                                  Optional ByVal ClosePath As Boolean = True, _
                                  Optional ByVal l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        l_PathIsClosed = ClosePath

        l_ClsPath = Nothing : l_ClsPath = New Drawing2D.GraphicsPath
        ' A closed curve wraps from the last point back to the first; CurveTens is the cardinal
        ' tension passed to GDI+.
        If l_PathIsClosed Then l_ClsPath.AddClosedCurve(CurvePoints, CurveTens) Else l_ClsPath.AddCurve(CurvePoints, CurveTens)
        Call ScalePath()

    End Sub
    ''' <summary>
    ''' Only Mode_AutoFitAndScale does any work; with Mode_ZoomScale the path, ContourLen and
    ''' resampled points keep their previous values.
    ''' </summary>
    Private Sub ScalePath()
        Select Case ScaleMode
            Case PathScaleMode.Mode_AutoFitAndScale
                Dim MyPathBounds As RectangleF = l_ClsPath.GetBounds
                Dim x_ratio As Double = CDbl(l_Wi) / MyPathBounds.Width
                Dim y_ratio As Double = CDbl(l_He) / MyPathBounds.Height

                ' Scale And translate the path so it fits into
                ' the rectangle.
                ' transformation matrix.
                Dim myMatrix As New Matrix
                myMatrix.Scale(x_ratio, y_ratio)
                ' Translate is prepended, so points are moved first and scaled second. With bounds
                ' left 10, width 50 and l_Wi 100 the ratio is 2, mapping x 10 to 0 and x 60 to
                ' 100. With l_Wi -100 the extra shift of -50 and ratio -2 map x 10 to 100 and x 60
                ' to 0, mirroring the shape inside the same span.
                myMatrix.Translate(-MyPathBounds.Left + VB.IIf(l_Wi < 0, Math.Abs(MyPathBounds.Width) * -1, 0), -MyPathBounds.Top + VB.IIf(l_He < 0, Math.Abs(MyPathBounds.Height) * -1, 0))

                l_ClsPath.Transform(myMatrix)
                myMatrix.Dispose()
                ' Contour length and resampled points are rebuilt after each fit, so they match
                ' the scaled coordinates.
                l_ContourLen = FindPathContourLen(l_ClsPath, l_PathFlattenPoints)

                PathBounds = l_ClsPath.GetBounds()

            Case PathScaleMode.Mode_ZoomScale

        End Select
    End Sub
    ''' <summary>
    ''' Returns the polyline length and hands back the resampled points through
    ''' outFlattenPathPoints; the flattening is done on a clone, so l_Path keeps its curves.
    ''' </summary>
    Private Function FindPathContourLen(ByRef l_Path As Drawing2D.GraphicsPath, Optional ByRef outFlattenPathPoints() As System.Drawing.PointF = Nothing) As Double
        Dim i As Long, j As Long, sngFlatness As Integer = 15
        Dim FlattenPathPoints() As System.Drawing.PointF, n As Double
        Dim FlattenPath As Drawing2D.GraphicsPath, TotalPoints As Integer, Dist As Double, seg_poitnloc As Integer

        FlattenPath = l_Path.Clone()
        ' Curves are turned into line segments with a flatness of 0.05.
        FlattenPath.Flatten(Nothing, 0.05)
        FlattenPathPoints = FlattenPath.PathPoints
        FlattenPath.Dispose()
        ' A closed path gets its first point appended so the closing segment is resampled too.
        If l_PathIsClosed = True Then
            ReDim Preserve FlattenPathPoints(UBound(FlattenPathPoints) + 1)
            FlattenPathPoints(UBound(FlattenPathPoints)) = FlattenPathPoints(0)
        End If
        Dim ResultPoints() As System.Drawing.PointF, Angle As Double, xx As Double, yy As Double
        TotalPoints = 0
        ReDim Preserve ResultPoints(TotalPoints)
        ResultPoints(TotalPoints) = FlattenPathPoints(0)
        For j = 1 To UBound(FlattenPathPoints)
            xx = FlattenPathPoints(j).X - FlattenPathPoints(j - 1).X
            yy = FlattenPathPoints(j).Y - FlattenPathPoints(j - 1).Y
            Dist = xx ^ 2 + yy ^ 2 : Dist = Math.Sqrt(Dist)
            ' Segments no longer than 15 units are kept as they are, and longer ones are split
            ' into equal steps.
            If Dist <= sngFlatness Then
                TotalPoints = TotalPoints + 1
                ReDim Preserve ResultPoints(TotalPoints)
                ResultPoints(TotalPoints) = FlattenPathPoints(j)
            Else
                ' A 40 unit segment gives Int(40 / 15) + 1 = 3 steps of about 13.33 each, so each
                ' new step stays under 15 and the last step lands on the segment end.
                Angle = (2 * Math.PI) - (FindAngleDeg(xx, yy) * Math.PI / 180) : seg_poitnloc = Int(Dist / sngFlatness) + 1 : n = Dist / seg_poitnloc
                Dim k As Long
                For k = 1 To seg_poitnloc
                    TotalPoints = TotalPoints + 1
                    ReDim Preserve ResultPoints(TotalPoints)
                    ResultPoints(TotalPoints).X = FlattenPathPoints(j - 1).X + k * n * Math.Cos(Angle)
                    ResultPoints(TotalPoints).Y = FlattenPathPoints(j - 1).Y + k * n * Math.Sin(Angle)
                Next
            End If
        Next
        ' Smoothing runs only when the factor is positive and smaller than the point count.
        If l_SmoothFactor > 0 And l_SmoothFactor < UBound(ResultPoints) + 1 Then Smooth2DVectorArray(ResultPoints, UBound(ResultPoints) + 1, l_SmoothFactor)
        ' After smoothing, the first point is appended again so the closed outline ends where it
        ' starts.
        If l_PathIsClosed = True Then
            ReDim Preserve ResultPoints(UBound(ResultPoints) + 1)
            ResultPoints(UBound(ResultPoints)) = ResultPoints(0)
        End If
        'Calculate Length
        Dim CurPathLen As Double = 0
        If UBound(ResultPoints) > 0 Then
            For i = 0 To UBound(ResultPoints) - 1
                CurPathLen = CurPathLen + (Math.Sqrt(((ResultPoints(i + 1).X - ResultPoints(i).X) ^ 2) + ((ResultPoints(i + 1).Y - ResultPoints(i).Y) ^ 2)))
            Next
        End If
        ' The caller's array is replaced with the resampled points; the return value is the sum of
        ' their segment lengths.
        outFlattenPathPoints = ResultPoints
        Return CurPathLen
    End Function

    Public Property Width() As Long
        Get
            Return l_Wi
        End Get
        Set(ByVal value As Long)
            l_Wi = value
            ' Changing the box refits the path at once, which also rebuilds ContourLen and the
            ' resampled points.
            Call ScalePath()
        End Set
    End Property
    Public Property Height() As Long
        Get
            Return l_He
        End Get
        Set(ByVal value As Long)
            l_He = value
            Call ScalePath()
        End Set
    End Property
    Public ReadOnly Property ContourLen() As Double
        Get
            Return l_ContourLen
        End Get
    End Property
    Public Property SmoothFactor() As Long
        Get
            Return l_SmoothFactor
        End Get
        Set(ByVal value As Long)
            l_SmoothFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Walks the resampled points, summing segment lengths until the distance falls in one
    ''' segment's half-open range, then moves along that segment's direction. With two segments of
    ''' 10, a distance of 15 lands in the second segment 5 units from its start, and outAngleDeg is
    ''' that segment's Atan2 direction. Returns False when no segment matches, for example with
    ''' fewer than two points.
    ''' </summary>
    Public Function GetCountourPointXY(ByVal PointOnCountour As Double, ByRef outX As Double, ByRef outY As Double, Optional ByRef outAngleDeg As Double = 0) As Boolean
        'This function search the path for a given point at a given location and returns the x,y value
        'of that point as well as the vertical vector of that point.
        GetCountourPointXY = False
        If PointOnCountour < 0 Then PointOnCountour = 0
        ' Clamping just below the length lets the last segment's half-open test match the end of
        ' the path.
        If PointOnCountour >= l_ContourLen Then PointOnCountour = l_ContourLen - 0.0001
        Dim i As Long, j As Long, PrevPointLenTMP As Double, PointLenTMP As Double, Angle As Double
        j = UBound(l_PathFlattenPoints)
        PrevPointLenTMP = 0 : PointLenTMP = 0
        If j > 0 Then
            For i = 0 To j - 1
                PointLenTMP = PointLenTMP + (Math.Sqrt(((l_PathFlattenPoints(i + 1).X - l_PathFlattenPoints(i).X) ^ 2) + ((l_PathFlattenPoints(i + 1).Y - l_PathFlattenPoints(i).Y) ^ 2)))
                If PointOnCountour >= PrevPointLenTMP And PointOnCountour < PointLenTMP Then
                    Angle = Math.Atan2(l_PathFlattenPoints(i + 1).Y - l_PathFlattenPoints(i).Y, l_PathFlattenPoints(i + 1).X - l_PathFlattenPoints(i).X)
                    outX = l_PathFlattenPoints(i).X + (PointOnCountour - PrevPointLenTMP) * Math.Cos(Angle)
                    outY = l_PathFlattenPoints(i).Y + (PointOnCountour - PrevPointLenTMP) * Math.Sin(Angle)
                    outAngleDeg = Angle * 180 / Math.PI
                    GetCountourPointXY = True
                    Exit For
                End If
                PrevPointLenTMP = PointLenTMP
            Next
        End If
    End Function
    ''' <summary>
    ''' Maps xIn as a distance along the contour and yIn as a height away from it into plane
    ''' coordinates; a FixedAngleChange of -999 means the path's own direction is used.
    ''' </summary>
    Public Function TranslateToPathCoords(ByVal xIn As Double, ByVal yIn As Double, ByRef outX As Double, ByRef outY As Double, Optional ByVal FixedAngleChange As Double = -999, Optional ByVal FixedHeight As Long = 0) As Boolean
        Select Case FixedHeightMode
            ' Mode_Ignore drops FixedHeight, and Mode_Negative flips its sign before it is added
            ' to yIn.
            Case TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore : FixedHeight = 0
            Case TranslateToPathCoords_FixedHeight_Mode.Mode_Negative : FixedHeight = FixedHeight * -1
        End Select

        Dim FirstScan_BezierFlyAngle As Double
        Dim BezierHorDeltaAngle As Double, OutHeight As Double, Dis As Double

        BezierHorDeltaAngle = -90

        OutHeight = yIn + FixedHeight
        Dim Scan_xIn As Double, Scan_yIn As Double
        Dis = 5
        'Now correct the value onpath and add the new height to the value onpath
        If GetCountourPointXY(xIn, Scan_xIn, Scan_yIn, FirstScan_BezierFlyAngle) Then
            If FixedAngleChange <> -999 Then FirstScan_BezierFlyAngle = FixedAngleChange
            outX = Scan_xIn : outY = Scan_yIn
            ' The offset direction is the tangent angle minus 90 degrees. On a segment with angle
            ' 0 that gives (0, -1), so a height of 10 lowers Y by 10, which is upward in screen
            ' coordinates.
            BezierHorDeltaAngle = BezierHorDeltaAngle + FirstScan_BezierFlyAngle

            outX = outX + OutHeight * Math.Cos(Math.PI * BezierHorDeltaAngle / 180)
            outY = outY + OutHeight * Math.Sin(Math.PI * BezierHorDeltaAngle / 180)
            Return True
        Else
            Return False
        End If

    End Function

End Class
