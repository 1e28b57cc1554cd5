' Builds and converts shape outlines held as arrays of POINTAPI, where element 0 is a header pair
' and the outline's points run from index 1. Each Create routine resizes the caller's array and
' sets the header to (1,1). It fills the points from cos/sin of stepped angles, or, for the zigzag
' band, from stepped x values, and then hands the array to CropPath. LoadPath parses the same
' layout from a comma-separated x,y list, optionally scaling, swapping and rotating it, and
' ConvPathToString turns an array back into such a list. CropPath moves points 1 onward so their
' smallest x and y become 0 and, when asked, stretches each axis to MaxShapeByPathWidth and
' MaxShapeByPathHeight, moving a gradient center along with them.
Partial Public Module MdlPaths
    ''' <summary>
    ''' Places NumOfRibs vertices on a circle of radius 50 centred at (50,50), starting at AngDeg
    ''' and stepping 360/NumOfRibs degrees. For 4 ribs and AngDeg 0 the points are (100,50),
    ''' (50,100), (0,50), (50,0). CropPath then finds a minimum of 0, so it leaves them in place and
    ''' scales the maximum of 100 up to the shape size.
    ''' </summary>
    Public Sub CreatePolygonalPath(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = 0)
        '~~ Creates an array of points.
        '[i]PolygonPathArr(): The array
        '[i]NumOfRibs: Number of apexes in the polygon
        '[i]AngDeg: An angle offset for the polygon  [/i]
        Dim Ang As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        ReDim PolygonPathArr(NumOfRibs)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be 360 / [i]NumOfRibs
        AngOffset = (360 / NumOfRibs)
        For i = 0 To NumOfRibs - 1
            Ang = Math.PI * AngDeg / 180
            ' The coordinates go into Long fields, so each one is rounded to a whole unit.
            xp = 50 + 50 * Math.Cos(Ang)
            yp = 50 + 50 * Math.Sin(Ang)

            PolygonPathArr(i + 1).x = xp
            PolygonPathArr(i + 1).Y = yp
            AngDeg = AngDeg + AngOffset
        Next
        ' Shifting and scaling happen only after every vertex exists, because the minimum and
        ' maximum are taken over the whole outline.
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Alternates outer points on radius 50 with inner points on radius 50*StarProp, each inner
    ''' point half a step past its outer vertex, which gives 2*NumOfRibs points after the header.
    ''' </summary>
    Public Sub CreateStarPath(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        '~~ Creates an array of points.
        '<i>PolygonPathArr(): The array
        '>NumOfRibs: Number of apexes in the star
        '>AngDeg: An angle offset for the star
        '>StarProp: The ratio between the two radiuses </i>
        Dim Ang As Single, Ang2 As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        If AngDeg = -1 Then AngDeg = 270 - (360 / NumOfRibs)
        ' Two points per rib, plus the header.
        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be
        '360 / [NumOfRibs]
        AngOffset = (360 / NumOfRibs)
        For i = 0 To NumOfRibs - 1
            Ang = Math.PI * AngDeg / 180
            xp = 50 + 50 * Math.Cos(Ang)
            yp = 50 + 50 * Math.Sin(Ang)

            ' The outer point of rib i goes to odd index 2i+1 and its inner point to 2i+2, so the
            ' outline zigzags in and out.
            PolygonPathArr(i * 2 + 1).x = xp
            PolygonPathArr(i * 2 + 1).Y = yp
            '~~ The next point is the half-way, between two vertices
            Ang2 = Math.PI * (AngDeg + AngOffset / 2) / 180
            xp = 50 + (50 * StarProp) * Math.Cos(Ang2)
            yp = 50 + (50 * StarProp) * Math.Sin(Ang2)

            PolygonPathArr(i * 2 + 2).x = xp
            PolygonPathArr(i * 2 + 2).Y = yp
            AngDeg = AngDeg + AngOffset
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Spreads NumOfRibs teeth over WheelAnglePartToDarw degrees on a radius-10000 circle. Each
    ''' tooth is four points: outer at its start angle, outer at half a step, inner (radius
    ''' 10000*StarProp) at that same half step, and inner at the next step, which draws a
    ''' square-shouldered notch.
    ''' </summary>
    Public Sub CreateWheelPath(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5, Optional ByVal WheelAnglePartToDarw As Single = 360)
        Dim Ang As Single, Ang2 As Single, Ang3 As Single
        Dim AngOffsetForEveryPoint As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long, MaxAng As Single

        ' The default start sits one tooth before 270. With 4 ribs over 360 degrees it is 180, the
        ' step is 90 and MaxAng is 540.
        If AngDeg = -1 Then AngDeg = 270 - (WheelAnglePartToDarw / NumOfRibs)

        MaxAng = AngDeg + WheelAnglePartToDarw

        ' Four points per tooth, plus the header.
        ReDim PolygonPathArr(NumOfRibs * 4)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1

        AngOffsetForEveryPoint = WheelAnglePartToDarw / NumOfRibs

        For i = 0 To NumOfRibs - 1
            Ang = Math.PI * AngDeg / 180
            xp = 10000 + 10000 * Math.Cos(Ang)
            yp = 10000 + 10000 * Math.Sin(Ang)

            PolygonPathArr(i * 4 + 1).x = xp
            PolygonPathArr(i * 4 + 1).Y = yp
            ' IIf keeps the half-step angle no greater than MaxAng, the end of the sweep, so no
            ' point of a partial wheel runs past the drawn arc.
            Ang2 = Math.PI * IIf(AngDeg + AngOffsetForEveryPoint / 2 < MaxAng, AngDeg + AngOffsetForEveryPoint / 2, MaxAng) / 180
            xp = 10000 + 10000 * Math.Cos(Ang2)
            yp = 10000 + 10000 * Math.Sin(Ang2)

            PolygonPathArr(i * 4 + 2).x = xp
            PolygonPathArr(i * 4 + 2).Y = yp

            xp = 10000 + (10000 * StarProp) * Math.Cos(Ang2)
            yp = 10000 + (10000 * StarProp) * Math.Sin(Ang2)

            PolygonPathArr(i * 4 + 3).x = xp
            PolygonPathArr(i * 4 + 3).Y = yp
            '~~ The next point is the half-way, between two vertices
            Ang3 = Math.PI * IIf(AngDeg + AngOffsetForEveryPoint < MaxAng, AngDeg + AngOffsetForEveryPoint, MaxAng) / 180
            xp = 10000 + (10000 * StarProp) * Math.Cos(Ang3)
            yp = 10000 + (10000 * StarProp) * Math.Sin(Ang3)

            PolygonPathArr(i * 4 + 4).x = xp
            PolygonPathArr(i * 4 + 4).Y = yp

            AngDeg = AngDeg + AngOffsetForEveryPoint
        Next

        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Works like CreateStarPath, but the outer point is subtracted from the centre. This puts it
    ''' at AngDeg + 180 degrees with radius OuterRad, while the inner point stays on the forward
    ''' side at radius InnerRad*StarProp.
    ''' </summary>
    Public Sub CreateMathEffectPath1(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5, Optional ByVal InnerRad As Single = 50, Optional ByVal OuterRad As Single = 50)
        '~~ Creates an array of points.
        '<i>PolygonPathArr(): The array
        '>NumOfRibs: Number of apexes in the star
        '>AngDeg: An angle offset for the star
        '>StarProp: The ratio between the two radiuses </i>
        Dim Ang As Single, Ang2 As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        If AngDeg = -1 Then AngDeg = 270 - (360 / NumOfRibs)
        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be
        '360 / [NumOfRibs]
        AngOffset = (360 / NumOfRibs)
        For i = 0 To NumOfRibs - 1
            Ang = Math.PI * AngDeg / 180
            ' Because of the minus sign, AngDeg 0 with OuterRad 50 gives the first outer point
            ' (0,50) rather than (100,50).
            xp = 50 - OuterRad * Math.Cos(Ang)
            yp = 50 - OuterRad * Math.Sin(Ang)

            PolygonPathArr(i * 2 + 1).x = xp
            PolygonPathArr(i * 2 + 1).Y = yp
            '~~ The next point is the half-way, between two vertices
            Ang2 = Math.PI * (AngDeg + AngOffset / 2) / 180
            xp = 50 + (InnerRad * StarProp) * Math.Cos(Ang2)
            yp = 50 + (InnerRad * StarProp) * Math.Sin(Ang2)

            PolygonPathArr(i * 2 + 2).x = xp
            PolygonPathArr(i * 2 + 2).Y = yp
            AngDeg = AngDeg + AngOffset
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Star-style outline whose inner points are turned back a quarter turn: each one sits at
    ''' AngDeg - 90 - half a step, instead of AngDeg + half a step.
    ''' </summary>
    Public Sub CreateMathEffectPath2(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        Dim Ang As Single, Ang2 As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        If AngDeg = -1 Then AngDeg = 270 - (360 / NumOfRibs)
        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be
        '360 / [NumOfRibs]
        AngOffset = (360 / NumOfRibs)
        For i = 0 To NumOfRibs - 1
            Ang = Math.PI * AngDeg / 180
            xp = 50 + 50 * Math.Cos(Ang)
            yp = 50 + 50 * Math.Sin(Ang)

            PolygonPathArr(i * 2 + 1).x = xp
            PolygonPathArr(i * 2 + 1).Y = yp
            '~~ The next point is the half-way, between two vertices
            Ang2 = Math.PI * (AngDeg - 90 - AngOffset / 2) / 180
            xp = 50 + (50 * StarProp) * Math.Cos(Ang2)
            yp = 50 + (50 * StarProp) * Math.Sin(Ang2)

            PolygonPathArr(i * 2 + 2).x = xp
            PolygonPathArr(i * 2 + 2).Y = yp
            AngDeg = AngDeg + AngOffset
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Three points per rib: outer at AngDeg, inner (radius 50*StarProp) one step of 360/NumOfRibs
    ''' later, and outer another step later. The angle then moves back a step, so each rib starts
    ''' only one step after the previous one and consecutive triangles overlap.
    ''' </summary>
    Public Sub CreateMathEffectPath3(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        Dim Ang1 As Single, Ang2 As Single, Ang3 As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        If AngDeg = -1 Then AngDeg = 270 - (360 / NumOfRibs)
        ReDim PolygonPathArr(NumOfRibs * 3)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be
        '360 / [NumOfRibs]
        AngOffset = (360 / NumOfRibs) * 2
        For i = 0 To NumOfRibs - 1
            Ang1 = Math.PI * AngDeg / 180
            xp = 50 + 50 * Math.Cos(Ang1)
            yp = 50 + 50 * Math.Sin(Ang1)

            PolygonPathArr(i * 3 + 1).x = xp
            PolygonPathArr(i * 3 + 1).Y = yp
            AngDeg = AngDeg + AngOffset / 2
            Ang2 = Math.PI * AngDeg / 180
            xp = 50 + (50 * StarProp) * Math.Cos(Ang2)
            yp = 50 + (50 * StarProp) * Math.Sin(Ang2)

            PolygonPathArr(i * 3 + 2).x = xp
            PolygonPathArr(i * 3 + 2).Y = yp
            AngDeg = AngDeg + AngOffset / 2
            Ang3 = Math.PI * AngDeg / 180
            xp = 50 + 50 * Math.Cos(Ang3)
            yp = 50 + 50 * Math.Sin(Ang3)

            PolygonPathArr(i * 3 + 3).x = xp
            PolygonPathArr(i * 3 + 3).Y = yp
            ' The net advance per rib is one step: +step, +step, -step. For 4 ribs from 180, rib 0
            ' uses 180, 270 and 360, and rib 1 starts at 270.
            AngDeg = AngDeg - AngOffset / 2
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Follows the same angle walk as CreateMathEffectPath3 with the radii swapped: the first and
    ''' third points of each rib are inner, and the middle one is outer.
    ''' </summary>
    Public Sub CreateMathEffectPath4(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        Dim Ang1 As Single, Ang2 As Single, Ang3 As Single
        Dim AngOffset As Single
        Dim xp As Long
        Dim yp As Long
        Dim i As Long
        '~~ Initializing
        If AngDeg = -1 Then AngDeg = 270 - (360 / NumOfRibs)
        ReDim PolygonPathArr(NumOfRibs * 3)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        '~~ To set every apex there is one vertex, the angle should be
        '360 / [NumOfRibs]
        AngOffset = (360 / NumOfRibs) * 2
        For i = 0 To NumOfRibs - 1
            Ang1 = Math.PI * AngDeg / 180
            xp = 50 + (50 * StarProp) * Math.Cos(Ang1)
            yp = 50 + (50 * StarProp) * Math.Sin(Ang1)

            PolygonPathArr(i * 3 + 1).x = xp
            PolygonPathArr(i * 3 + 1).Y = yp
            AngDeg = AngDeg + AngOffset / 2
            Ang2 = Math.PI * AngDeg / 180
            xp = 50 + 50 * Math.Cos(Ang2)
            yp = 50 + 50 * Math.Sin(Ang2)

            PolygonPathArr(i * 3 + 2).x = xp
            PolygonPathArr(i * 3 + 2).Y = yp
            AngDeg = AngDeg + AngOffset / 2
            Ang3 = Math.PI * AngDeg / 180
            xp = 50 + (50 * StarProp) * Math.Cos(Ang3)
            yp = 50 + (50 * StarProp) * Math.Sin(Ang3)

            PolygonPathArr(i * 3 + 3).x = xp
            PolygonPathArr(i * 3 + 3).Y = yp
            AngDeg = AngDeg - AngOffset / 2
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Builds a zigzag band between y = 0 and y = 10000 with four points per rib. Two points lie on
    ''' the top edge, spaced OffsetStep apart and starting at Prop*10000, and two lie on the bottom
    ''' edge, spaced CycleStep apart and starting at 0.
    ''' </summary>
    Public Sub CreateMenifaPath(ByRef PolygonPathArr() As MdlDeclare1.POINTAPI, Optional ByVal NumOfRibs As Long = 20, Optional ByVal Prop As Single = 0.5)
        Dim i As Long
        Dim MaxX As Double
        Dim MaxY As Double
        Dim CycleStep As Single
        Dim OffsetStep As Single
        Dim LastOffsetX As Single
        Dim LastX As Single
        MaxX = 10000
        MaxY = 10000
        ' CycleStep is 10000/NumOfRibs and OffsetStep scales it by Prop, so the top edge advances
        ' more slowly than the bottom whenever Prop is below 1.
        CycleStep = MaxX / NumOfRibs
        OffsetStep = CycleStep * Prop
        LastX = Prop * MaxX
        LastOffsetX = 0
        ReDim PolygonPathArr(NumOfRibs * 4)
        PolygonPathArr(0).x = 1
        PolygonPathArr(0).Y = 1
        ' With 20 ribs and Prop 0.5, CycleStep is 500 and OffsetStep is 250. Rib 0 is
        ' (5000,10000), (0,0), (500,0), (5250,10000), and rib 1 starts at (5500,10000), (1000,0).
        For i = 0 To NumOfRibs - 1
            PolygonPathArr(i * 4 + 1).x = LastX
            PolygonPathArr(i * 4 + 1).Y = MaxY
            PolygonPathArr(i * 4 + 2).x = LastOffsetX
            PolygonPathArr(i * 4 + 2).Y = 0
            LastOffsetX = LastOffsetX + CycleStep
            LastX = LastX + OffsetStep
            PolygonPathArr(i * 4 + 3).x = LastOffsetX
            PolygonPathArr(i * 4 + 3).Y = 0
            PolygonPathArr(i * 4 + 4).x = LastX
            PolygonPathArr(i * 4 + 4).Y = MaxY


            ' Each rib advances both edges by two steps, so the bottom edge ends at 2*10000 -
            ' CycleStep; CropPath rescales the whole band afterwards.
            LastOffsetX = LastOffsetX + CycleStep
            LastX = LastX + OffsetStep
        Next
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Reads a flat x,y,x,y list into PathArr, scaling x by MulX and y by MulY, optionally swapping
    ''' each pair, and rotating every point after the header about the origin by AngDeg. When
    ''' AutoCropBorder is set, cropping also shifts and scales the caller's gradient center, which
    ''' is passed by reference but is not rotated.
    ''' </summary>
    Public Sub LoadPath(ByRef PathArr() As MdlDeclare1.POINTAPI, ByVal PathString As String, Optional ByVal MulX As Long = 1, Optional ByVal MulY As Long = 1, Optional ByVal ReplaceXY As Boolean = False, Optional ByVal AutoCropBorder As Boolean = True, Optional ByVal AngDeg As Double = 0, Optional ByRef GardientCenterPointX As Double = 0, Optional ByRef GardientCenterPointY As Double = 0)
        Dim i As Long
        Dim SplittedStr
        Dim BF As Object
        Dim R As Double
        Dim X1 As Double, Y1 As Double
        Dim SinTh As Double
        Dim Th As Double
        ' Th stays 0 when no rotation is requested.
        If AngDeg <> 0 Then Th = Math.PI * AngDeg / 180
        SplittedStr = Split(PathString, ",")
        ' The point count is Int(UBound/2) + 1. The ten-item default list from
        ' LoadPathStringFromFile has UBound 9, so it yields 5 points, indices 0 to 4.
        ReDim PathArr(Int(UBound(SplittedStr) / 2))
        For i = 0 To UBound(PathArr)
            ' Each text item is converted to a number through late binding before the multiply,
            ' and the result is rounded when stored in the Long field.
            PathArr(i).x = SplittedStr(i * 2) * MulX
            PathArr(i).Y = SplittedStr(i * 2 + 1) * MulY
            ' The swap happens after scaling, so MulX ends up applied to what becomes the y value.
            If ReplaceXY Then
                BF = PathArr(i).x
                PathArr(i).x = PathArr(i).Y
                PathArr(i).Y = BF
            End If
            ' Index 0 is the header and is never rotated. Rotation converts each point to polar
            ' form, adds Th to its angle and converts back; for example, (10,0) turned by 90
            ' degrees becomes about (0,10).
            If Not AngDeg = 0 And i > 0 Then
                X1 = PathArr(i).x ^ 2
                Y1 = PathArr(i).Y ^ 2
                R = Math.Sqrt(X1 + Y1)
                ' R = 0 has no direction, so the angle is taken as 0 instead.
                If R = 0 Then
                    SinTh = 0
                Else
                    ' Despite its name, SinTh holds the point's angle in radians.
                    SinTh = Math.Atan2(PathArr(i).Y, PathArr(i).x)
                End If
                PathArr(i).x = R * Math.Cos(SinTh + Th)
                PathArr(i).Y = R * Math.Sin(SinTh + Th)
            End If
        Next
        ' CropPath is asked to scale as well as shift. With AutoCropBorder False, the points keep
        ' their loaded coordinates and the gradient center is left as passed.
        If AutoCropBorder Then CropPath(PathArr, True, GardientCenterPointX, GardientCenterPointY)
    End Sub

    ''' <summary>
    ''' Returns the file's first line. When the file is absent, it returns a built-in list whose
    ''' header is (1,1), followed by the unit square (0,0), (0,1), (1,1), (1,0).
    ''' </summary>
    Public Function LoadPathStringFromFile(ByVal FilePath As String) As String
        If Not MdlMain.IsFileExist(FilePath) Then LoadPathStringFromFile = "1,1,0,0,0,1,1,1,1,0" : Exit Function
        FileOpen(1, FilePath, OpenMode.Input)
        Try
            ' Only the first line is read, and the Finally block releases file number 1 even if
            ' reading fails.
            LoadPathStringFromFile = LineInput(1)
        Finally
            FileClose(1)
        End Try
    End Function

    ''' <summary>
    ''' Joins the points from StartPoint to the end as comma-separated x,y pairs, then drops the
    ''' trailing comma. Passing StartPoint 1 leaves out the header. If StartPoint is past the end,
    ''' the string stays empty, Mid gets a length of -1, and the error handler returns an empty
    ''' string.
    ''' </summary>
    Public Function ConvPathToString(ByRef SelPath() As MdlDeclare1.POINTAPI, Optional ByVal StartPoint As Long = 0) As String
        '[Contents]
        'This function converts a path in array to a string
        '[i]SelPath(): The path array to convert [/i]
        On Error GoTo ErrHand
        Dim i As Long

        ConvPathToString = ""
        For i = StartPoint To UBound(SelPath)
            ConvPathToString = ConvPathToString & SelPath(i).x & "," & SelPath(i).Y & ","
        Next
        ConvPathToString = Mid$(ConvPathToString, 1, Len(ConvPathToString) - 1)
        Exit Function
ErrHand:
        ConvPathToString = ""
    End Function

    ''' <summary>
    ''' Writes the header as y then x, followed by the fixed text PW-PH, placeholders for the
    ''' largest x and y, and the word Polygon, then points 1 onward as x,y pairs. For header (1,1)
    ''' and points (0,0) and (10,5), the result is 1,1,PW-PH,10,5,Polygon,0,0,10,5.
    ''' </summary>
    Public Function ConvPathToHQGdiPPathString(ByRef SelPath() As MdlDeclare1.POINTAPI) As String
        '[Contents]
        'This function converts a path in array to a string
        '[i]SelPath(): The path array to convert [/i]
        On Error GoTo ErrHand
        Dim i As Long
        Dim MaxX As Long
        Dim MaxY As Long
        ' The maxima start at 0, so a path with only negative coordinates reports 0 for both.
        MaxX = 0
        MaxY = 0
        ConvPathToHQGdiPPathString = SelPath(0).Y & "," & SelPath(0).x & ",PW-PH,~PW,~PH,Polygon,"
        For i = 1 To UBound(SelPath)
            If SelPath(i).x > MaxX Then MaxX = SelPath(i).x
            If SelPath(i).Y > MaxY Then MaxY = SelPath(i).Y
            ConvPathToHQGdiPPathString = ConvPathToHQGdiPPathString & SelPath(i).x & "," & SelPath(i).Y & ","
        Next
        ConvPathToHQGdiPPathString = Mid$(ConvPathToHQGdiPPathString, 1, Len(ConvPathToHQGdiPPathString) - 1)
        ' Only the tilde-marked tokens are replaced; PW-PH has no tilde and stays as literal text.
        ConvPathToHQGdiPPathString = Replace(ConvPathToHQGdiPPathString, "~PW", MaxX)
        ConvPathToHQGdiPPathString = Replace(ConvPathToHQGdiPPathString, "~PH", MaxY)
        Exit Function
ErrHand:
        ConvPathToHQGdiPPathString = ""
    End Function


    ''' <summary>
    ''' Maps each library kind to a fixed item count. PathForInnerUse and any kind not listed return
    ''' 0.
    ''' </summary>
    Public Function LibraryItemsCount(ByVal LibraryName As pathType) As Long
        Select Case LibraryName
            Case pathType.Geometric
                LibraryItemsCount = 32
            Case pathType.Arrows
                LibraryItemsCount = 34
            Case pathType.pathType_Arrows_1
                LibraryItemsCount = 15
            Case pathType.Stars
                LibraryItemsCount = 100
            Case pathType.pathType_Stars_1
                LibraryItemsCount = 22
            Case pathType.ChatBalloons
                LibraryItemsCount = 8
            Case pathType.CommonShapes
                LibraryItemsCount = 50
            Case pathType.pathType_CommonShapes_1
                LibraryItemsCount = 21
            Case pathType.TabsAndCrads
                LibraryItemsCount = 16
            Case pathType.Buttons
                LibraryItemsCount = 29
            Case pathType.Flowcharts
                LibraryItemsCount = 20
            Case pathType.Banners
                LibraryItemsCount = 10
            Case pathType.pathType_Elements_1
                LibraryItemsCount = 20
            Case pathType.pathType_Geometric_1
                LibraryItemsCount = 12
            Case pathType.pathType_Animals_1
                LibraryItemsCount = 15
            Case pathType.pathType_Animals_2
                LibraryItemsCount = 12
            Case pathType.PathForInnerUse
                LibraryItemsCount = 0
        End Select
    End Function


    'Set the path in certain location:
    Public Sub CropPath(ByRef lPath() As MdlDeclare1.POINTAPI, Optional ByVal AutoCropTo1000x1000 As Boolean = True, Optional ByRef GardientCenterPointX As Double = 0, Optional ByRef GardientCenterPointY As Double = 0)
        ' Shifts points 1 onward so the smallest x and y become 0 and gives the gradient center
        ' the same shift. When AutoCropTo1000x1000 is set, it also stretches each axis so its
        ' largest value equals MaxShapeByPathWidth or MaxShapeByPathHeight. Index 0 is neither
        ' read nor changed.
        Dim i As Long
        Dim MinX As Long
        Dim MinY As Long
        Dim MaxX As Long
        Dim MaxY As Long
        Dim MulX As Double, MulY As Double
        ' The ±10000000 starting values are replaced by real coordinates unless the points lie
        ' beyond them.
        MinX = 10000000
        MinY = 10000000
        MaxX = -10000000
        MaxY = -10000000

        For i = 1 To UBound(lPath)
            If i > 0 Then
                If lPath(i).x < MinX Then MinX = lPath(i).x
                If lPath(i).Y < MinY Then MinY = lPath(i).Y
            End If
        Next

        For i = 1 To UBound(lPath)
            ' Both branches subtract MinX: for MinX = -30 they add 30, and for MinX = 20 they
            ' subtract 20. Either way the new minimum is 0.
            If MinX > 0 Then
                lPath(i).x = lPath(i).x - MinX
            Else
                lPath(i).x = lPath(i).x + Math.Abs(MinX)
            End If
            If MinY > 0 Then
                lPath(i).Y = lPath(i).Y - MinY
            Else
                lPath(i).Y = lPath(i).Y + Math.Abs(MinY)
            End If
        Next

        ' The gradient center gets the same offset, so it keeps its place relative to the shape.
        If MinX > 0 Then
            GardientCenterPointX = GardientCenterPointX - MinX
        Else
            GardientCenterPointX = GardientCenterPointX + Math.Abs(MinX)
        End If

        If MinY > 0 Then
            GardientCenterPointY = GardientCenterPointY - MinY
        Else
            GardientCenterPointY = GardientCenterPointY + Math.Abs(MinY)
        End If
        If AutoCropTo1000x1000 Then
            For i = 1 To UBound(lPath)
                If i > 0 Then
                    If lPath(i).x > MaxX Then MaxX = lPath(i).x
                    If lPath(i).Y > MaxY Then MaxY = lPath(i).Y
                End If
            Next

            ' Skipped when the shifted shape has no width or no height, which avoids a division by
            ' zero; a flat line keeps its unscaled coordinates.
            If MaxX > 0 And MaxY > 0 Then
                ' The axes scale independently, so the aspect ratio is not kept: a 200 by 50
                ' outline becomes MaxShapeByPathWidth by MaxShapeByPathHeight.
                MulX = MaxShapeByPathWidth / MaxX
                MulY = MaxShapeByPathHeight / MaxY

                For i = 1 To UBound(lPath)
                    If i > 0 Then
                        lPath(i).x = lPath(i).x * MulX
                        lPath(i).Y = lPath(i).Y * MulY
                    End If
                Next

                ' The center is scaled by the same factors, so it stays at the same relative spot
                ' in the shape.
                GardientCenterPointX = GardientCenterPointX * MulX
                GardientCenterPointY = GardientCenterPointY * MulY
            End If
        End If
    End Sub

End Module
