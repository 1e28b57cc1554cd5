' Builds one drawable shape from a category (PathName) and an index within it (PathParm), and
' hands it back as a point array in PathArr and as a text description in HQGdipPath. Each Case
' either parses a comma point string with LoadPath, reads such a string from a .pth file under
' AppDataRoot, calls a point generator such as CreatePolygonalPath or CreateStarPath, or writes an
' HQ string describing arcs, curves and figures. When auto-conversion is allowed and an HQ string
' exists, the final block scales that string, turns it into a GraphicsPath through
' Cls2010GdiPlusDraw and loads PathArr again from the result. When no HQ string was written, one
' is derived from PathArr, so both forms come back together with the gradient hints.
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlMain
Imports System.Drawing.Drawing2D

Partial Public Module MdlPaths


    ''' <summary>
    ''' Results leave only through the ByRef parameters. PathArr receives the points, HQGdipPath the
    ''' text form, the two center values a suggested gradient center, and
    ''' GdiP_PathGoodToUseAsPathGradient a yes/no hint. HQGdipPath and the hint are reset on entry,
    ''' but the center values are not. A case that does not assign them therefore returns whatever
    ''' the caller passed in, or 0 when they were omitted. PathParm defaults to 0, which is the
    ''' first entry of every category table below.
    ''' </summary>
    Public Sub CreatePath(ByRef PathArr() As POINTAPI, ByVal PathName As pathType, Optional ByVal PathParm As Long = 0, Optional ByRef HQGdipPath As String = "", Optional ByVal AutoConvertNewGdiPPathToOldGdiStringFormat As Boolean = True, Optional ByRef GdiP_PathGardientCenterPointX As Double = 0, Optional ByRef GdiP_PathGardientCenterPointY As Double = 0, Optional ByRef GdiP_PathGoodToUseAsPathGradient As Boolean = True)
        ' Cleared before anything else, so the emptiness tests at the end only see a string that
        ' the chosen case wrote.
        HQGdipPath = ""
        'Name of old path definition in winmetafile
        Dim wmpath$
        ' Per-token flag for the scaling loop at the end. It is set once a token has been appended
        ' in scaled form, so that the verbatim append is skipped for that token.
        Dim goto_ As Boolean
        ' Loads a default four-corner outline spanning 0..1000 before the Select. A PathName or
        ' PathParm that matches no Case, for example Geometric 33, Banners 2 or Stars 101, still
        ' leaves this outline in PathArr. The final block then derives HQGdipPath from it.
        LoadPath(PathArr, "2,1,0,0,1000,0,1000,1000,0,1000")
        ' wmpath stays empty for cases that call a generator instead of parsing a string. In this
        ' routine it is read only by the LoadPath call of the same case, and the conversion block
        ' may reassign it.
        wmpath$ = ""
        HQGdipPath = ""
        ' Starts True for every shape, and individual cases opt out by setting False. A new case
        ' that says nothing about gradients is therefore reported as usable for a path gradient.
        GdiP_PathGoodToUseAsPathGradient = True

        ''GEOMETRIC
        Select Case PathName
            ' Basic figures. Most entries parse an inline string or one read from a .pth file with
            ' the same LoadPath arguments, while entries 4 to 6 build regular polygons. Entries
            ' that also set HQGdipPath get PathArr loaded again from that string when
            ' auto-conversion is on, so for them the LoadPath call here decides the result only
            ' when conversion is off.
            Case pathType.Geometric
                Select Case PathParm
                    ' Entries 0 and 1 use the same corners and the same HQ rectangle. They differ
                    ' only in the leading field of the point string: 2 here and 1 in entry 1.
                    Case 0
                        wmpath = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' With auto-conversion on, this string is rewritten for the converter as
                        ' 1,1,PW-PH,200,200,Rectangle,0,0,200,200. The first two fields are kept,
                        ' and each numeric field after them is multiplied by 200.
                        HQGdipPath = "1,1,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 1
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 2
                        ' The circle's points come from a file under AppDataRoot, while the HQ
                        ' ellipse below is written inline. Editing that file therefore changes
                        ' PathArr only when auto-conversion is off.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Circle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,Ellipse,0,0,1,1"
                        ' This entry is marked unusable for gradients. Entry 3, with the identical
                        ' HQ ellipse string, keeps the default True; the two entries differ only
                        ' in which .pth file supplies the points.
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 3
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,Ellipse,0,0,1,1"
                    Case 4
                        ' No point string is used here. CreatePolygonalPath fills PathArr directly
                        ' with 3 sides and 270 as its third argument, so wmpath stays empty.
                        ' Because no HQ string is set, the final block derives HQGdipPath from
                        ' these points.
                        Call CreatePolygonalPath(PathArr, 3, 270)
                        ' The center is written straight to the caller's variables and is not
                        ' given to the generator. This differs from the Arrows entries, which also
                        ' hand their center to LoadPath.
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 650
                    Case 5
                        ' Same generator with 4 and 0. No center is set, so the caller's own
                        ' center values come back unchanged.
                        Call CreatePolygonalPath(PathArr, 4, 0)
                    Case 6
                        ' Five sides with 270 again. The center's Y value is 575 here against 650
                        ' for the triangle, while X stays at 500.
                        Call CreatePolygonalPath(PathArr, 5, 270)
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 575
                    Case 7
                        ' Six vertices on a 14-by-8 grid: (4,0), (10,0), (14,4), (10,8), (4,8) and
                        ' (0,4). There is no HQ string, so HQGdipPath is derived from these points
                        ' at the end.
                        wmpath = "1,1,4,0,10,0,14,4,10,8,4,8,0,4"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 8
                        ' Eight vertices on a 14-by-14 grid, forming a square with each corner cut
                        ' off by 4 units: (0,4), (4,0), (10,0) and so on round to (0,10).
                        wmpath = "1,1,0,4,4,0,10,0,14,4,14,10,10,14,4,14,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 9
                        ' Four points: (0,0), (1,1), (2,1), (1,0). Entry 10 repeats this string
                        ' and changes only the fifth LoadPath argument, from False to True.
                        wmpath = "1,1,0,0,1,1,2,1,1,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 10
                        wmpath = "1,1,0,0,1,1,2,1,1,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                    Case 11
                        ' Entries 11 and 12 repeat one string and pass the numbers 0 and 1 where
                        ' most entries pass False and True. The two entries differ from each other
                        ' only in that fifth argument, 0 versus 1.
                        wmpath = "1,1,1,0,0,1,3,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                    Case 12
                        wmpath = "1,1,1,0,0,1,3,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, 1, 1, 0)
                    Case 13
                        ' An outline on an 8-by-8 grid with 1-unit corner cuts, built the same way
                        ' as entry 8 but with a smaller cut.
                        wmpath = "1,1,1,0,0,1,0,7,1,8,7,8,8,7,8,1,7,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 14
                        ' Entries 14 to 16 pair a RoundedRectangle file for the points with an HQ
                        ' RoubdedRectangle. Its last two tokens carry an f suffix: 15f,3f here,
                        ' then 25f,2f and 50f,1.75f. Those tokens fail IsNumeric, so the
                        ' conversion loop copies them unscaled while the 0,0,1,1 box becomes
                        ' 0,0,200,200.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,15f,3f"
                    Case 15
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,25f,2f"
                    Case 16
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle3.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,1.75f"
                    Case 17
                        ' The center is assigned before LoadPath here but is not passed to it.
                        ' LoadPath works from the string alone, and the center goes only to the
                        ' caller.
                        wmpath = "1,1,1,0,0,1,2,3,4,1,3,0"
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 350
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                    Case 18
                        ' Four points, (2,0), (12,2), (10,12) and (0,10): a square turned
                        ' slightly, with each corner offset by 2 along one axis.
                        wmpath = "1,1,2,0,12,2,10,12,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                    Case 19
                        wmpath = "1,1,2,0,7,2,12,2,10,7,10,12,5,10,0,10,2,5"
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                    Case 20
                        ' Pinches each side of a 10-by-10 square inward by 1 at its midpoint,
                        ' through (5,1), (9,5), (5,9) and (1,5).
                        wmpath = "1,1,0,0,5,1,10,0,9,5,10,10,5,9,0,10,1,5"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 21
                        ' Entries 21 to 24 are quadrilaterals with three square corners and one
                        ' corner pushed outward: (11,11) and (13,13) on a 10 square, (6,7) on a 6
                        ' square, and (10,11) on a 10 square.
                        wmpath = "1,1,0,0,10,0,11,11,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 22
                        wmpath = "1,1,0,0,10,0,13,13,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 23
                        wmpath = "1,1,0,0,6,0,6,7,0,6"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 24
                        wmpath = "1,1,0,0,10,0,10,11,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 25
                        ' Entries 25 to 32 load the default square, and the figure itself is
                        ' described only in HQGdipPath. With auto-conversion off, PathArr keeps
                        ' the square while HQGdipPath carries the arc figure, so a caller that
                        ' reads only PathArr sees a square.
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Arc angles carry an o suffix (0o, -180o). Like f-suffixed tokens they
                        ' fail IsNumeric and reach the converter unscaled, while the box 0,0,10,10
                        ' becomes 0,0,2000,2000.
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,10,0o,-180o"
                    Case 26
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,10,-20o,-140o,Line,5,5,5,5"
                    Case 27
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,5,5,Arc,0,0,10,10,180o,90o,Line,5,5,5,5"
                    Case 28
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 28 to 30 differ only in one Curve coordinate: 5, 5.5 and 5.8.
                        ' Scaled by 200 during conversion, these become 1000, 1100 and 1160. That
                        ' scaling is what keeps the fractional values apart after CLng rounds to a
                        ' Long; the 0.5f tension token passes through unchanged.
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5,9,6,10,5"
                    Case 29
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5.5,9,6,10,5"
                    Case 30
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5.8,9,6,10,5"
                    Case 31
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Two arcs form one closed figure. This entry and entry 32 opt out of path
                        ' gradients.
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,9,0o,-180o,Arc,0,3,10,9,-180o,180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 32
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,8,5,Arc,0,0,8,7.7,0o,-180o,Arc,0,3.5,8,7.7,-180o,180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                End Select
                ''Geometric 1
            Case Is = pathType.pathType_Geometric_1
                ' Rings: an outer figure fixed at 150 by 150, plus a second figure of the same
                ' kind after CloseFigure. Across entries 0 to 4 the inner ellipse's first corner
                ' moves in to 12, 25, 37, 50 and 62, and entries 5 to 9 repeat those insets with
                ' Rectangle.
                Select Case PathParm
                    Case Is = 0
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Worked conversion: the scaler turns this into
                        ' 1,1,PW-PH,30000,30000,Ellipse,0,0,30000,30000,CloseFigure,Ellipse,2400,2400,27600,27600.
                        ' CloseFigure is copied verbatim because it is neither numeric nor a
                        ' number followed by d.
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,12,12,138,138"
                    Case Is = 1
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,25,25,125,125"
                    Case Is = 2
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,37,37,113,113"
                    Case Is = 3
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,50,50,100,100"
                    Case Is = 4
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,62,62,87,87"
                    Case Is = 5
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Same ring construction as entries 0 to 4, with Rectangle in place of
                        ' Ellipse for both the outer and the inner figure.
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,12,12,138,138"
                    Case Is = 6
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,25,25,125,125"
                    Case Is = 7
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,37,37,113,113"
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,50,50,100,100"
                    Case Is = 9
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,62,62,87,87"
                    Case Is = 10
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 10 to 12 use a 200-by-150 box. The outer triangle has apex
                        ' (100,0) and base corners (200,150) and (0,150), and a smaller inner
                        ' triangle follows as a second figure.
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,100,14,188,143,12,143"
                    Case Is = 11
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,100,42,158,129,42,129"
                    Case Is = 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,102,67,129,109,75,109"
                End Select
                ''ARROWS
            Case pathType.Arrows
                ' Arrow outlines on small integer grids. Where a center is set, it is both
                ' returned and passed as the last two LoadPath arguments. Most entries that
                ' declare neither a center nor an HQ string opt out of gradients.
                Select Case PathParm
                    Case Is = 0
                        ' Seven vertices on a 5-by-4 grid: a shaft from x 0 to 3 between y 1 and
                        ' 3, then a head with its tip at (5,2). The center (3.75, 2) lies on the
                        ' tip's Y inside the head.
                        wmpath = "1,1,0,1,0,3,3,3,3,4,5,2,3,0,3,1"
                        GdiP_PathGardientCenterPointX = 3.75
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 1
                        ' Entry 1 is entry 0 with every X and Y swapped, listed in reverse order.
                        ' Its center is swapped to (2, 3.75) to match.
                        wmpath = "1,1,1,0,1,3,0,3,2,5,4,3,3,3,3,0"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 3.75
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 2
                        ' Entries 2 and 3 add a notch point to the tails of entries 0 and 1: (1,2)
                        ' here and (2,1) in entry 3. They keep the same centers.
                        wmpath = "1,1,0,1,1,2,0,3,3,3,3,4,5,2,3,0,3,1"
                        GdiP_PathGardientCenterPointX = 3.75
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 3
                        wmpath = "1,1,1,0,1,3,0,3,2,5,4,3,3,3,3,0,2,1"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 3.75
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 4
                        ' Ten vertices with a head at each end, reaching (0,2) and (7,2). Entry 5
                        ' is exactly this outline with X and Y swapped. Both opt out of gradients
                        ' and set no center.
                        wmpath = "1,1,0,2,2,4,2,3,5,3,5,4,7,2,5,0,5,1,2,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 5
                        wmpath = "1,1,2,0,4,2,3,2,3,5,4,5,2,7,0,5,1,5,1,2,0,2"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 6
                        ' Entry 6 starts and ends at (3,1), so the closing point appears twice in
                        ' the string. Entry 7 is a four-point counterpart with its tip at (1,3)
                        ' and center (1, 1.75).
                        wmpath = "1,1,3,1,0,0,1,1,0,2,3,1"
                        GdiP_PathGardientCenterPointX = 1.75
                        GdiP_PathGardientCenterPointY = 1
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 7
                        wmpath = "1,1,0,0,1,3,2,0,1,1"
                        GdiP_PathGardientCenterPointX = 1
                        GdiP_PathGardientCenterPointY = 1.75
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 8
                        ' Entries 8 and 9 mirror each other across the diagonal. The points, the
                        ' first two fields (2,1 versus 1,2) and the centers (11.5, 2 versus 2,
                        ' 11.5) are all swapped.
                        wmpath = "2,1,0,1,0,3,10,3,9,4,12,2,9,0,10,1"
                        GdiP_PathGardientCenterPointX = 11.5
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 9
                        wmpath = "1,2,1,0,1,10,0,9,2,12,4,9,3,10,3,0"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 11.5
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 10
                        ' 24 vertices spanning 12 by 10, with a tip on each side at (0,5), (6,10),
                        ' (12,5) and (6,0). There is no center, and the entry opts out of
                        ' gradients.
                        wmpath = "1,1,0,5,2,7,2,6,5,6,5,8,4,8,6,10,8,8,7,8,7,6,10,6,10,7,12,5,10,3,10,4,7,4,7,2,8,2,6,0,4,2,5,2,5,4,2,4,2,3"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 11
                        ' Reads Arrow1.pth for the conversion-off points but describes the curved
                        ' arrow inline with Line and Arc segments. Angles such as 270o and -90o
                        ' pass through conversion unchanged.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,7,6,Line,4,1,5,1,5,0,7,2,5,4,5,3,Arc,2,3,5,6,270o,-90o,Line,2,6,0,6,Arc,0,1,7,8,180o,90o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 12
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 12 and 13 share the Arrow2.pth points and this HQ string. Entry
                        ' 13 passes True as the fifth LoadPath argument and sends its HQ copy
                        ' through RotateGdipHqPath90Deg. With conversion on, PathArr is loaded
                        ' from that rotated string, so the True argument matters only when
                        ' conversion is off.
                        HQGdipPath = "1,1,PW-PH,16,14,Line,4,12,0,12,Arc,0,0,14,14,180o,180o,Line,14,10,16,10,12,14,8,10,10,10,Arc,4,4,10,10,360o,-180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 13
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        HQGdipPath = "1,1,PW-PH,16,14,Line,4,12,0,12,Arc,0,0,14,14,180o,180o,Line,14,10,16,10,12,14,8,10,10,10,Arc,4,4,10,10,360o,-180o"
                        ' The result is reassigned before the conversion block. HQGdipPath, and
                        ' PathArr when conversion is on, therefore both come from the string as
                        ' returned by RotateGdipHqPath90Deg.
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 14
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow3.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        ' Passes True to LoadPath but, unlike entry 13, does not send its HQ
                        ' string through RotateGdipHqPath90Deg.
                        HQGdipPath = "1,1,PW-PH,16,18,Line,12,8,16,8,Arc,0,0,16,16,360o,-270o,Line,8,16,8,18,12,14,8,10,8,12,Arc,4,4,12,12,90o,270o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 15
                        ' Entries 15 and 16 share one string and differ only in the fifth LoadPath
                        ' argument. With no HQ string, each entry gets its HQGdipPath from its own
                        ' PathArr in the final block.
                        wmpath = "2,1,0,5,2,7,0,9,4,8,32,8,29,12,37,7,29,2,32,6,4,6,0,5"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 16
                        wmpath = "2,1,0,5,2,7,0,9,4,8,32,8,29,12,37,7,29,2,32,6,4,6,0,5"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 17
                        wmpath = "1,1,0,0,1,1,0,2,1,2,2,1,1,0"
                        ' Entries 17 and 18 share one outline. Their centers (1.5, 1) and (1, 1.5)
                        ' are swapped, and entry 18 passes True as the fifth argument, as entries
                        ' 27 and 28 also do.
                        GdiP_PathGardientCenterPointX = 1.5
                        GdiP_PathGardientCenterPointY = 1
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 18
                        wmpath = "1,1,0,0,1,1,0,2,1,2,2,1,1,0"
                        GdiP_PathGardientCenterPointX = 1
                        GdiP_PathGardientCenterPointY = 1.5
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 19
                        ' Entries 19 and 20 use a leading field of 3, as do entries 21 and 22, and
                        ' again differ only in the fifth argument.
                        wmpath = "3,1,0,0,1,1,2,2,1,3,0,4,2,4,3,3,7,3,7,4,10,2,7,0,7,1,3,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 20
                        wmpath = "3,1,0,0,1,1,2,2,1,3,0,4,2,4,3,3,7,3,7,4,10,2,7,0,7,1,3,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 21
                        ' A long arrow 83 units wide, whose head runs (69,4), (69,6), (83,3),
                        ' (69,0), (69,2). Entries 21 and 22 differ only in the fifth argument.
                        wmpath = "3,1,0,1,1,2,2,3,1,4,0,5,2,5,3,4,5,4,4,5,6,5,7,4,9,4,8,5,10,5,11,4,69,4,69,6,83,3,69,0,69,2,11,2,10,1,8,1,9,2,7,2,6,1,4,1,5,2,3,2,2,1"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 22
                        wmpath = "3,1,0,1,1,2,2,3,1,4,0,5,2,5,3,4,5,4,4,5,6,5,7,4,9,4,8,5,10,5,11,4,69,4,69,6,83,3,69,0,69,2,11,2,10,1,8,1,9,2,7,2,6,1,4,1,5,2,3,2,2,1"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 23
                        ' Entries 23 and 24 are bent arrows. Their centers (5.5, 2) and (5, 2) lie
                        ' on the head's axis at y 2, between the head's base and its tip at x 7
                        ' and x 6.
                        wmpath = "1,1,0,3,0,6,2,6,2,4,3,3,5,3,5,4,7,2,5,0,5,1,2,1"
                        GdiP_PathGardientCenterPointX = 5.5
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 24
                        wmpath = "1,1,0,1,0,5,2,5,2,3,4,3,4,4,6,2,4,0,4,1,2,1"
                        GdiP_PathGardientCenterPointX = 5
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 25
                        ' Entries 25 and 26 differ only in the fifth argument, and both opt out of
                        ' gradients.
                        wmpath = "2,1,0,0,11,0,9,3,16,3,16,2,18,4,16,6,16,5,6,5,8,2,0,2"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 26
                        wmpath = "2,1,0,0,11,0,9,3,16,3,16,2,18,4,16,6,16,5,6,5,8,2,0,2"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 27
                        ' The center (31, 6) lies inside the head, which runs from (26,3) to the
                        ' tip at (35,6) and back to (26,9).
                        wmpath = "1,1,0,5,28,5,26,3,31,5,35,6,31,7,26,9,28,7,0,7"
                        GdiP_PathGardientCenterPointX = 31
                        GdiP_PathGardientCenterPointY = 6
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 28
                        wmpath = "1,1,0,5,28,5,26,3,31,5,35,6,31,7,26,9,28,7,0,7"
                        GdiP_PathGardientCenterPointX = 6
                        GdiP_PathGardientCenterPointY = 31
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 29
                        wmpath = "1,1,0,2,5,7,4,8,8,8,8,4,7,5,2,0"
                        GdiP_PathGardientCenterPointX = 6.5
                        GdiP_PathGardientCenterPointY = 6.5
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 30
                        ' Entries 30 to 32 are corner arrows. Entry 30 is drawn on a 5 grid, entry
                        ' 31 is the same form on a 25 grid with a 2-unit band, and entry 32 uses a
                        ' 1-unit band, sets no center and opts out of gradients.
                        wmpath = "1,1,0,0,1,0,4,3,4,0,5,0,5,5,0,5,0,4,3,4,0,1"
                        GdiP_PathGardientCenterPointX = 4.3
                        GdiP_PathGardientCenterPointY = 4.3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 31
                        wmpath = "1,1,0,0,2,0,23,21,23,0,25,0,25,25,0,25,0,23,21,23,0,2"
                        GdiP_PathGardientCenterPointX = 24
                        GdiP_PathGardientCenterPointY = 24
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 32
                        wmpath = "1,1,0,0,1,0,24,23,24,0,25,0,25,25,0,25,0,24,23,24,0,1"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 33
                        ' Reuses Arrow1.pth from entry 11 with a different HQ outline. With
                        ' conversion on, PathArr is loaded from this HQ string, not from the file.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,7,7,Line,5,2,5,3,7,1.5,5,0,5,1,4,1,Arc,1,1,5,5,270o,-90o,Line,1,7,0,7,Arc,0,2,7,8,180o,90o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 34
                        ' Entries 34 and 35 reuse Arrow2.pth from entries 12 and 13 but describe a
                        ' 15-by-13 variant. Entry 35 rotates its copy as entry 13 does.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,15,13,Line,2,12,0,12,Arc,0,0,12,14,180o,180o,Line,12,10,11,10,13,13,15,10,14,10,Arc,2,0,14,14,360o,-180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 35
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        HQGdipPath = "1,1,PW-PH,15,13,Line,2,12,0,12,Arc,0,0,12,14,180o,180o,Line,12,10,11,10,13,13,15,10,14,10,Arc,2,0,14,14,360o,-180o"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 36
                        ' Entries 36 and 37 are bare triangles with leading fields 2,2. The same
                        ' two strings appear again as Flowcharts entries 19 and 20.
                        wmpath = "2,2,4,0,0,7,8,7"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 37
                        wmpath = "2,2,0,0,0,8,7,4"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                End Select
                'Arrow1
            Case Is = pathType.pathType_Arrows_1
                ' Each entry here loads the default square and describes the real figure in
                ' HQGdipPath as several figures joined by CloseFigure. With conversion off,
                ' PathArr therefore holds only the square for these entries.
                Select Case PathParm
                    Case Is = 0
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' The two numbers after PW-PH, 340 and 80, equal the largest X and Y used
                        ' by the figures that follow. During conversion they become 68000 and
                        ' 16000, while Polygon, Rectangle and CloseFigure are copied as they are.
                        HQGdipPath = "1,3,PW-PH,340,80,Polygon,340,40,242,0,275,40,242,80,340,40,CloseFigure,Polygon,266,21,266,58,329,40,CloseFigure,Rectangle,16,31,264,49,CloseFigure,Polygon,0,8,16,29,31,29,16,8,CloseFigure,Polygon,22,8,38,29,53,29,38,8,CloseFigure,Polygon,44,8,60,29,75,29,60,8,CloseFigure,Polygon,0,71,16,50,31,50,16,71,CloseFigure,Polygon,24,71,40,50,55,50,40,71,CloseFigure,Polygon,46,71,62,50,77,50,62,71"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 1
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Two opposing arrows in a 125-by-57 box. Gradients are disabled, as in
                        ' entries 0 and 2 to 4.
                        HQGdipPath = "1,1,PW-PH,125,57,Polygon,5,37,101,37,94,27,111,37,125,42,111,47,94,57,101,47,5,47,CloseFigure,Polygon,120,10,24,10,31,0,14,10,0,15,14,20,31,30,24,20,120,20"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 2
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,3,PW-PH,187,100,Polygon,0,0,50,50,0,100,50,100,100,50,50,0,CloseFigure,Polygon,76,14,114,52,76,89,114,89,151,52,114,14,CloseFigure,Polygon,137,26,162,51,137,76,162,76,187,51,162,26"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 3
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,3,PW-PH,220,100,Polygon,0,0,50,50,0,100,50,100,100,50,50,0,CloseFigure,Polygon,60,0,110,50,60,100,110,100,160,50,110,0,CloseFigure,Polygon,120,0,170,50,120,100,170,100,220,50,170,0"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 4
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,231,100,Polygon,131,0,131,100,231,50,CloseFigure,Rectangle,36,26,127,76,CloseFigure,Rectangle,24,26,32,76,CloseFigure,Rectangle,12,26,20,76,CloseFigure,Rectangle,0,26,8,76"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 5
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 5 to 7 frame a triangle or arrow inside a 100 square and keep
                        ' the default gradient flag. Entry 10 uses the ellipse version of entry
                        ' 7's frame and turns the flag off.
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Polygon,28,22,28,78,84,50"
                    Case Is = 6
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Rectangle,2,2,98,98,CloseFigure,Rectangle,8,8,92,92,CloseFigure,Polygon,35,29,35,69,75,49"
                    Case Is = 7
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Rectangle,2,2,98,98,CloseFigure,Rectangle,8,8,92,92,CloseFigure,Polygon,29,38,29,62,57,62,57,73,75,50,57,27,57,38"
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 8 to 10 replace the square frame with one to three ellipses and
                        ' reuse the triangle and arrow polygons.
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Polygon,32,26,32,75,80,50"
                    Case Is = 9
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Ellipse,10,10,90,90,CloseFigure,Polygon,36,31,36,69,74,50"
                    Case Is = 10
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Ellipse,2,2,98,98,CloseFigure,Ellipse,8,8,92,92,CloseFigure,Polygon,29,38,29,62,57,62,57,73,75,50,57,27,57,38"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 11
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Polygon,100,50,50,100,0,50,50,0,CloseFigure,Polygon,30,40,30,60,54,60,54,70,70,50,54,30,54,40"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 12 to 14 place four arrows around a central Rectangle or Ellipse
                        ' in a 249-by-253 box. Entry 13 adds a notch point to each arrow's base,
                        ' such as (124,179).
                        HQGdipPath = "1,1,PW-PH,249,253,Rectangle,99,101,149,151,CloseFigure,Polygon,99,160,99,216,74,216,124,253,175,216,150,216,150,160,CloseFigure,Polygon,99,93,99,37,74,37,124,0,175,37,150,37,150,93,CloseFigure,Polygon,158,102,158,153,213,153,213,179,249,128,213,76,213,102,CloseFigure,Polygon,91,100,91,151,36,151,36,177,0,126,36,74,36,100"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 13
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,249,253,Ellipse,84,86,164,166,CloseFigure,Polygon,99,160,99,216,74,216,124,253,175,216,150,216,150,160,124,179,CloseFigure,Polygon,99,93,99,37,74,37,124,0,175,37,150,37,150,93,124,74,CloseFigure,Polygon,158,102,176,128,158,153,213,153,213,179,249,128,213,76,213,102,CloseFigure,Polygon,91,100,73,126,91,151,36,151,36,177,0,126,36,74,36,100"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 14
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,249,253,Ellipse,84,86,164,166,CloseFigure,Polygon,108,160,108,234,74,229,108,242,124,253,141,242,175,229,141,234,141,160,CloseFigure,Polygon,108,93,108,19,74,24,108,11,124,0,141,11,175,24,141,19,141,93,CloseFigure,Polygon,158,110,231,110,226,76,239,110,249,128,239,145,226,179,231,145,158,145,CloseFigure,Polygon,91,108,18,108,23,74,10,108,0,126,10,143,23,177,18,143,91,143"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 15
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Four nested ellipses and a triangle. This entry leaves the gradient flag
                        ' True.
                        HQGdipPath = "1,1,PW-PH,116,116,Ellipse,0,0,116,116,CloseFigure,Ellipse,6,5,110,111,CloseFigure,Ellipse,10,9,106,107,CloseFigure,Ellipse,15,15,101,103,CloseFigure,Polygon,35,24,35,94,101,59"
                End Select
                'Stars
            Case Is = pathType.Stars
                ' Entries 0 and 1 are fixed outlines. From 2 to 100, the point count and the last
                ' argument of CreateStarPath are derived from PathParm. Values above 100, or
                ' negative ones, match no Case and keep the default square.
                Select Case PathParm
                    Case Is = 0
                        ' Sixteen vertices alternating between eight outer tips, such as (10,0),
                        ' (0,10), (20,10) and (10,19), and eight inner points close to (10,10).
                        wmpath = "1,1,10,0,9,8,6,6,8,9,0,10,8,11,5,15,9,12,10,19,11,12,14,14,12,11,20,10,12,9,15,5,11,8"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 1
                        ' Sixteen vertices on a 23-by-24 grid, with long tips at the four corners
                        ' and short ones near the middle of each side, such as (3,12) and (12,3).
                        wmpath = "1,1,0,0,10,11,3,12,10,13,0,24,11,14,12,21,13,14,23,24,14,13,20,12,14,11,23,0,13,10,12,3,11,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case 2 To 29
                        ' 2 To 29 maps to counts 4 through 31 with 0.5 as the last argument. For
                        ' example, PathParm 3 asks for 5.
                        CreateStarPath(PathArr, PathParm + 2, -1, 0.5)
                    Case 30 To 59
                        ' 30 To 59 maps to counts 3 through 32 with 0.75: PathParm 30 gives 3 and
                        ' 59 gives 32.
                        CreateStarPath(PathArr, PathParm - 29 + 2, -1, 0.75)
                    Case 60 To 89
                        ' 60 To 89 maps to counts 3 through 32 again, this time with 0.85.
                        CreateStarPath(PathArr, PathParm - 59 + 2, -1, 0.85)
                    Case 90 To 100
                        ' 90 To 100 computes PathParm - 21 + 2, so 90 gives 71 and 100 gives 81,
                        ' with 0.9.
                        CreateStarPath(PathArr, PathParm - 21 + 2, -1, 0.9)
                End Select
                ''Stars 1
            Case Is = pathType.pathType_Stars_1
                ' Generated shapes from four CreateMathEffectPath routines. The first argument is
                ' a count, the second is -1 in each call, and the later arguments vary. In this
                ' table only the five-count calls and the 8-count CreateMathEffectPath2 call with
                ' 0.5 opt out of gradients.
                Select Case PathParm
                    Case Is = 0
                        ' Entries 0 to 4 keep 0.5, 50 and 50 and raise the count from 5 to 60.
                        ' Entries 5 to 8 vary the last two values instead.
                        Call CreateMathEffectPath1(PathArr, 5, -1, 0.5, 50, 50)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 1
                        Call CreateMathEffectPath1(PathArr, 10, -1, 0.5, 50, 50)
                    Case Is = 2
                        Call CreateMathEffectPath1(PathArr, 20, -1, 0.5, 50, 50)
                    Case Is = 3
                        Call CreateMathEffectPath1(PathArr, 40, -1, 0.5, 50, 50)
                    Case Is = 4
                        Call CreateMathEffectPath1(PathArr, 60, -1, 0.5, 50, 50)
                    Case Is = 5
                        Call CreateMathEffectPath1(PathArr, 5, -1, 0.5, 50, 10)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 6
                        Call CreateMathEffectPath1(PathArr, 5, -1, 0.5, 50, 100)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 7
                        Call CreateMathEffectPath1(PathArr, 5, -1, 0.5, 75, 25)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 8
                        Call CreateMathEffectPath1(PathArr, 8, -1, 0.5, 75, 25)
                    Case Is = 9
                        ' CreateMathEffectPath2 uses 0.75 for counts 5, 10 and 20, and 0.5 for
                        ' counts 8, 16 and 24.
                        Call CreateMathEffectPath2(PathArr, 5, -1, 0.75)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 10
                        Call CreateMathEffectPath2(PathArr, 10, -1, 0.75)
                    Case Is = 11
                        Call CreateMathEffectPath2(PathArr, 20, -1, 0.75)
                    Case Is = 12
                        Call CreateMathEffectPath2(PathArr, 8, -1, 0.5)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 13
                        Call CreateMathEffectPath2(PathArr, 16, -1, 0.5)
                    Case Is = 14
                        Call CreateMathEffectPath2(PathArr, 24, -1, 0.5)
                    Case Is = 15
                        ' CreateMathEffectPath3 pairs larger counts with smaller ratios here: 10
                        ' with 0.85, 20 with 0.75, then 30 with 0.5 and 0.2.
                        Call CreateMathEffectPath3(PathArr, 10, -1, 0.85)
                    Case Is = 16
                        Call CreateMathEffectPath3(PathArr, 20, -1, 0.75)
                    Case Is = 17
                        Call CreateMathEffectPath3(PathArr, 30, -1, 0.5)
                    Case Is = 18
                        Call CreateMathEffectPath3(PathArr, 30, -1, 0.2)
                    Case Is = 19
                        ' CreateMathEffectPath4 keeps count 20 for entries 20 to 22 and varies
                        ' only the ratio: 0.1, 0.5 and 0.9.
                        Call CreateMathEffectPath4(PathArr, 40, -1, 0.8)
                    Case Is = 20
                        Call CreateMathEffectPath4(PathArr, 20, -1, 0.1)
                    Case Is = 21
                        Call CreateMathEffectPath4(PathArr, 20, -1, 0.5)
                    Case Is = 22
                        Call CreateMathEffectPath4(PathArr, 20, -1, 0.9)
                End Select
                'Chat balloon
            Case Is = pathType.ChatBalloons
                ' Entries 0 to 7 build the file name from PathParm, so entry 0 reads
                ' ChatBalloon0.pth and entry 7 reads ChatBalloon7.pth. Entries 0 to 3 share the
                ' unit box and center (0.5, 0.5) and vary only the two f values of
                ' RoubdedRectangleChatBalloon.
                Select Case PathParm
                    Case Is = 0
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 0.5
                        GdiP_PathGardientCenterPointY = 0.5
                        ' With conversion on, this becomes
                        ' 1,1,PW-PH,200,400,RoubdedRectangleChatBalloon,0,0,200,200,20f,2f. The
                        ' center values are not part of that string and stay at 0.5, 0.5.
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,20f,2f"
                    Case Is = 1
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 0.5
                        GdiP_PathGardientCenterPointY = 0.5
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,50f,2f"
                    Case Is = 2
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 0.5
                        GdiP_PathGardientCenterPointY = 0.5
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,100f,1.5f"
                    Case Is = 3
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 0.5
                        GdiP_PathGardientCenterPointY = 0.5
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,200f,1.2f"
                    Case Is = 4
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 9
                        GdiP_PathGardientCenterPointY = 6
                        ' Entries 4 to 7 draw an Arc with a Line or Bezier tail. Here the center
                        ' (9, 6) falls inside the 18-by-11 arc box, and like every center it is
                        ' not touched by the scaler.
                        HQGdipPath = "1,1,PW-PH,18,24,Arc,0,0,18,11,110o,320o,Line,10,11,9,24,8,11"
                    Case Is = 5
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 8
                        GdiP_PathGardientCenterPointY = 9
                        HQGdipPath = "1,1,PW-PH,18,21,Arc,0,0,18,11,110o,320o,Bezier,10,11,12,16,14,19,17,21,Bezier,17,21,13,19,10,16,8,11"
                    Case Is = 6
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Sets no center and opts out of gradients, so the caller's center values
                        ' come back unchanged.
                        HQGdipPath = "1,1,PW-PH,26,25,Arc,0,0,18,11,110o,320o,Bezier,10,11,12,16,16,19,26,25,Bezier,26,25,15,20,10,16,8,11"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 7
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 8
                        GdiP_PathGardientCenterPointY = 7
                        ' Pairs a 14-square Arc with a Line tail reaching (25,7), and uses 1,2 as
                        ' its leading fields.
                        HQGdipPath = "1,2,PW-PH,25,14,Arc,0,0,14,14,15o,330o,Line,14,6,25,7,14,8"
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Reads no file. The default square supplies the conversion-off points,
                        ' and two nested RoubdedRectangleChatBalloon figures carry the shape.
                        HQGdipPath = "1,1,PW-PH,253,162,RoubdedRectangleChatBalloon,0,0,253,81,20f,2f,CloseFigure,RoubdedRectangleChatBalloon,26,4,226,74,20f,2f"
                End Select
            ' Mixed figures: file-based outlines with HQ counterparts, inline grids, numbered
            ' Wheel files and two generators, CreateWheelPath and CreateMenifaPath.
            Case Is = pathType.CommonShapes
                Select Case PathParm
                    Case Is = 0
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Heart1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 0 and 1 share Heart1.pth and nearly the same HQ heart. Entry 1
                        ' moves two Bezier control points (9 to 11 and 15 to 13) and passes True
                        ' to LoadPath. Both set center (12, 12) without giving it to LoadPath.
                        HQGdipPath = "1,1,PW-PH,24,22,Arc,0,0,12,12,355o,-210o,Bezier,2,10.45,4.5,13,9,17,12,22,Bezier,12,22,15,17,19.5,13,22,10.45,Arc,12,0,24,12,35o,-210o"
                        GdiP_PathGardientCenterPointX = 12
                        GdiP_PathGardientCenterPointY = 12
                    Case Is = 1
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Heart1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        HQGdipPath = "1,1,PW-PH,24,22,Arc,0,0,12,12,355o,-210o,Bezier,2,10.45,4.5,13,11,17,12,22,Bezier,12,22,13,17,19.5,13,22,10.45,Arc,12,0,24,12,35o,-210o"
                        GdiP_PathGardientCenterPointX = 12
                        GdiP_PathGardientCenterPointY = 12
                    Case Is = 2
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Eye1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Closes the outline with four Bezier segments, each starting where the
                        ' previous one ends: (0,2) to (6,0), to (12,2), to (6,11), and back to
                        ' (0,2).
                        HQGdipPath = "1,1,PW-PH,12,11,Bezier,0,2,3,2,4,2,6,0,Bezier,6,0,8,2,9,2,12,2,Bezier,12,2,12,5,11,9,6,11,Bezier,6,11,1,9,0,5,0,2"
                    Case Is = 3
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Eye1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        ' Uses the same file with True but a different 6-by-4 ClosedCurve HQ
                        ' shape. With conversion on, its PathArr comes from this curve, not from
                        ' entry 2's Bezier outline.
                        HQGdipPath = "1,2,PW-PH,6,4,ClosedCurve,0.5f,0,2,1,1,3,0,5,1,6,2,5,3,3,4,1,3"
                    Case Is = 4
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Each flower uses two ClosedCurve figures. The 0.4f or 0.7f token after
                        ' ClosedCurve passes unscaled, while each coordinate after it is
                        ' multiplied by 200.
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.4f,0,4,1,2,7,6,8,4,7,2,1,6,ClosedCurve,0.4f,4,0,6,1,2,7,4,8,6,7,2,1"
                    Case Is = 5
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.7f,0,4,1,2,2,3,6,5,7,6,8,4,7,2,6,3,2,5,1,6,ClosedCurve,0.7f,4,0,6,1,5,2,3,6,2,7,4,8,6,7,5,6,3,2,2,1"
                    Case Is = 6
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower3.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.4f,0,4,1,3,7,5,8,4,7,3,1,5,ClosedCurve,0.4f,4,0,5,1,3,7,4,8,5,7,3,1"
                    Case Is = 7
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common1.pth")
                        ' Entries 7 and 8 share Common1.pth and the same ClosedCurve. Entry 7
                        ' passes 1 where entry 8 passes False, and entry 8 sends its HQ copy
                        ' through RotateGdipHqPath90Deg instead.
                        LoadPath(PathArr, wmpath$, 1, 1, 1, 1, 0)
                        HQGdipPath = "1,1,PW-PH,6,8,ClosedCurve,0.4f,3,0,5,1,6,2,5,3,1,5,0,6,1,7,3,8,5,7,6,6,5,5,1,3,0,2,1,1"
                    Case Is = 8
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,6,8,ClosedCurve,0.4f,3,0,5,1,6,2,5,3,1,5,0,6,1,7,3,8,5,7,6,6,5,5,1,3,0,2,1,1"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case Is = 9
                        ' Entries 9 and 10 share a six-point outline and differ only in the fifth
                        ' argument.
                        wmpath = "1,1,1,0,0,1,2,3,1,4,0,3,2,1"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 10
                        wmpath = "1,1,1,0,0,1,2,3,1,4,0,3,2,1"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                    Case Is = 11
                        ' Returns to (4,4) after each of four loops, which reach out to (8,4),
                        ' (4,8), (0,4) and (4,0).
                        wmpath = "1,1,4,4,7,3,8,4,7,5,4,4,5,7,4,8,3,7,4,4,1,5,0,4,1,3,4,4,3,1,4,0,5,1,4,4"
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                    Case Is = 12
                        wmpath = "1,1,0,0,0,2,2,4,2,5,0,7,0,9,5,9,5,7,3,5,3,4,5,2,5,0"
                        ' Entries 12 to 15 are symmetric about x 2.5 on a 5-wide grid. Entries 12
                        ' and 13 continue down to y 9 with a mirrored lower half, while 14 and 15
                        ' end in a stem from y 4 to 7; each pair differs only in the fifth
                        ' argument.
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 13
                        wmpath = "1,1,0,0,0,2,2,4,2,5,0,7,0,9,5,9,5,7,3,5,3,4,5,2,5,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                    Case Is = 14
                        wmpath = "1,1,0,0,0,2,2,4,2,7,3,7,3,4,5,2,5,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 15
                        wmpath = "1,1,0,0,0,2,2,4,2,7,3,7,3,4,5,2,5,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                    Case 16 To 23
                        ' Entries 16 to 23 read Wheel1.pth through Wheel8.pth. PathParm - 15 is
                        ' evaluated before the concatenation because - binds tighter than &, so 16
                        ' gives Wheel1 and 23 gives Wheel8.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Wheel" & PathParm - 15 & ".pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 24
                        ' Entries 24 and 25 share Common2.pth and differ only in the fifth
                        ' argument.
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 25
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                    Case Is = 26
                        ' Walks the outer 6-by-8 rectangle back to (0,0), then along the edge to
                        ' (0,2) and around an inner rectangle from (2,2) to (4,6), ending at (0,0)
                        ' again. The inner rectangle is thus part of one continuous outline.
                        wmpath = "1,1,0,0,6,0,6,8,0,8,0,0,0,2,4,2,4,6,2,6,2,2,0,2,0,0"
                        GdiP_PathGardientCenterPointX = 3
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 27
                        ' Entries 27 to 32 are tall outlines with inner windows traced in the same
                        ' way. Odd entries pass True with center (25, 0), and even entries pass
                        ' False with center (0, 25).
                        wmpath = "1,1,0,0,8,0,8,25,0,25,0,0,0,2,6,2,6,5,2,5,2,2,0,2,0,8,6,8,6,11,2,11,2,8,0,8,0,14,2,14,6,14,6,17,2,17,2,14,0,14,0,20,2,20,6,20,6,23,2,23,2,20,0,20,0,0"
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 28
                        wmpath = "1,1,0,0,8,0,8,25,0,25,0,0,0,2,6,2,6,5,2,5,2,2,0,2,0,8,6,8,6,11,2,11,2,8,0,8,0,14,2,14,6,14,6,17,2,17,2,14,0,14,0,20,2,20,6,20,6,23,2,23,2,20,0,20,0,0"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 29
                        wmpath = "1,1,0,0,6,0,6,25,0,25,0,0,0,1,4,1,4,4,2,4,2,1,0,1,0,6,4,6,4,9,2,9,2,6,0,6,0,11,4,11,4,14,2,14,2,11,0,11,0,16,4,16,4,19,2,19,2,16,0,16,0,21,2,21,4,21,4,24,2,24,2,21,0,21"
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 30
                        wmpath = "1,1,0,0,6,0,6,25,0,25,0,0,0,1,4,1,4,4,2,4,2,1,0,1,0,6,4,6,4,9,2,9,2,6,0,6,0,11,4,11,4,14,2,14,2,11,0,11,0,16,4,16,4,19,2,19,2,16,0,16,0,21,2,21,4,21,4,24,2,24,2,21,0,21"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 31
                        wmpath = "1,1,0,0,4,0,4,25,0,25,0,0,0,1,3,1,3,4,1,4,1,1,0,1,0,5,3,5,3,8,1,8,1,5,0,5,0,9,3,9,3,12,1,12,1,9,0,9,0,13,3,13,3,16,1,16,1,13,0,13,0,17,3,17,3,20,1,20,1,17,0,17,0,21,3,21,3,24,1,24,1,21,0,21"
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 32
                        wmpath = "1,1,0,0,4,0,4,25,0,25,0,0,0,1,3,1,3,4,1,4,1,1,0,1,0,5,3,5,3,8,1,8,1,5,0,5,0,9,3,9,3,12,1,12,1,9,0,9,0,13,3,13,3,16,1,16,1,13,0,13,0,17,3,17,3,20,1,20,1,17,0,17,0,21,3,21,3,24,1,24,1,21,0,21"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 33
                        ' Entries 33 to 38 are long outlines with a row of small rectangles cut
                        ' along both vertical edges. Each pair shares a string and differs only in
                        ' the fifth argument, and all six opt out of gradients.
                        wmpath = "1,1,0,0,17,0,17,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,17,25,17,22,14,22,14,24,16,24,16,22,17,22,17,19,14,19,14,21,16,21,16,19,17,19,17,16,14,16,14,18,16,18,16,16,17,16,17,13,14,13,14,15,16,15,16,13,17,13,17,10,14,10,14,12,16,12,16,10,17,10,17,7,14,7,14,9,16,9,16,7,17,7,17,4,14,4,14,6,16,6,16,4,17,4,17,1,14,1,14,3,16,3,16,1,17,1,17,0,17,25,0,25,0,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 34
                        wmpath = "1,1,0,0,17,0,17,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,17,25,17,22,14,22,14,24,16,24,16,22,17,22,17,19,14,19,14,21,16,21,16,19,17,19,17,16,14,16,14,18,16,18,16,16,17,16,17,13,14,13,14,15,16,15,16,13,17,13,17,10,14,10,14,12,16,12,16,10,17,10,17,7,14,7,14,9,16,9,16,7,17,7,17,4,14,4,14,6,16,6,16,4,17,4,17,1,14,1,14,3,16,3,16,1,17,1,17,0,17,25,0,25,0,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 35
                        wmpath = "1,1,0,0,29,0,29,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,29,25,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,25,0,25,0,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 36
                        wmpath = "1,1,0,0,29,0,29,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,29,25,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,25,0,25,0,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 37
                        ' Entries 37 and 38 trace the outer rectangle first as (0,0), (0,25),
                        ' (29,25), (29,0). This is the reverse of the order used in entries 35 and
                        ' 36.
                        wmpath = "1,1,0,0,0,25,29,25,29,0,0,0,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,0,29,0,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,0"
                        LoadPath(PathArr, wmpath$, 1, 1, True, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 38
                        wmpath = "1,1,0,0,0,25,29,25,29,0,0,0,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,0,29,0,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 39
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 39 and 40 use control points outside the 9-by-9 box, at -2.25
                        ' and 11.75. The conversion scales these to -450 and 2350; negative values
                        ' pass IsNumeric and are scaled like any other number.
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case Is = 40
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case Is = 41
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, 0, 1, 0)
                        ' Applies RotateGdipHqPath90Deg three times in a row to one string. Its
                        ' leading Line runs from (0,8) to (0,8), which has zero length.
                        HQGdipPath = "1,1,PW-PH,12,11,Line,0,8,0,8,Curve,0.5f,0,3,4,4,8,1,11,3,11,8,8,10,4,7,0,8"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case Is = 42
                        ' Entries 42 to 44 call CreateWheelPath with counts 20, 30 and 40 and the
                        ' same -1, 0.2 and 360. Entries 45 to 47 switch to 182 or 181, 0.1 and
                        ' 180.
                        CreateWheelPath(PathArr, 20, -1, 0.2, 360)
                    Case Is = 43
                        CreateWheelPath(PathArr, 30, -1, 0.2, 360)
                    Case Is = 44
                        CreateWheelPath(PathArr, 40, -1, 0.2, 360)
                    Case Is = 45
                        CreateWheelPath(PathArr, 20, 182, 0.1, 180)
                    Case Is = 46
                        CreateWheelPath(PathArr, 30, 181, 0.1, 180)
                    Case Is = 47
                        CreateWheelPath(PathArr, 45, 181, 0.1, 180)
                    Case Is = 48
                        ' Entries 48 to 50 call CreateMenifaPath with counts 15, 30 and 60 and
                        ' ratio 0.5. Like the other generator entries they set no HQ string, so
                        ' HQGdipPath is derived from PathArr at the end.
                        Call CreateMenifaPath(PathArr, 15, 0.5)
                    Case Is = 49
                        Call CreateMenifaPath(PathArr, 30, 0.5)
                    Case Is = 50
                        Call CreateMenifaPath(PathArr, 60, 0.5)
                End Select
            ' Each entry loads the default square and puts the figure in HQGdipPath. No entry in
            ' this table changes the gradient flag, so all of them report True.
            Case Is = pathType.pathType_CommonShapes_1
                Select Case PathParm
                    Case Is = 0
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Nests two hearts. Each is built from an Arc, two Bezier halves meeting
                        ' at the bottom point (60,103 for the outer heart, 60,88 for the inner),
                        ' and a second Arc.
                        HQGdipPath = "1,1,PW-PH,121,103,Arc,0,0,60,56,355o,-210o,Bezier,10,49,23,61,55,80,60,103,Bezier,60,103,66,80,98,61,111,49,Arc,60,0,121,56,35o,-210o,CloseFigure,Arc,18,19,60,57,355o,-210o,Bezier,25,52,34,60,56,72,60,88,Bezier,60,88,63,72,85,60,94,52,Arc,60,19,101,57,35o,-210o"
                    Case Is = 1
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,221,161,Arc,0,0,110,88,355o,-210o,Bezier,18,76,41,95,101,124,110,161,Bezier,110,161,120,124,180,95,203,76,Arc,110,0,221,88,35o,-210o,CloseFigure,Arc,10,10,111,88,355o,-210o,Bezier,27,78,48,94,103,120,111,153,Bezier,111,153,119,120,174,94,195,78,Arc,111,10,212,88,35o,-210o"
                    Case Is = 2
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,196,168,Arc,0,0,98,92,355o,-210o,Bezier,16,80,37,99,90,130,98,168,Bezier,98,168,106,130,159,99,180,80,Arc,98,0,196,92,35o,-210o,CloseFigure,Arc,10,22,52,60,355o,-210o,Bezier,17,55,26,63,48,75,52,91,Bezier,52,91,55,75,77,63,86,55,Arc,52,22,93,60,35o,-210o,CloseFigure,Arc,106,22,148,60,355o,-210o,Bezier,113,55,122,63,144,75,148,91,Bezier,148,91,151,75,173,63,182,55,Arc,148,22,189,60,35o,-210o,CloseFigure,Arc,58,80,100,118,355o,-210o,Bezier,65,113,74,121,96,133,100,149,Bezier,100,149,103,133,125,121,134,113,Arc,100,80,141,118,35o,-210o"
                    Case Is = 3
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,152,119,Arc,0,0,76,65,355o,-210o,Bezier,13,57,28,70,70,92,76,119,Bezier,76,119,82,92,124,70,139,57,Arc,76,0,152,65,35o,-210o,CloseFigure,Arc,20,14,76,63,355o,-210o,Bezier,29,56,41,67,72,83,76,103,Bezier,76,103,81,83,112,67,124,56,Arc,76,14,133,63,35o,-210o,CloseFigure,Arc,44,20,76,51,355o,-210o,Bezier,50,49,56,56,69,67,77,81,Bezier,77,81,85,67,98,56,104,49,Arc,76,20,110,51,35o,-210o"
                    Case Is = 4
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,199,175,Arc,78,72,138,128,355o,-210o,Bezier,88,121,101,133,133,152,138,175,Bezier,138,175,144,152,176,133,189,121,Arc,138,72,199,128,35o,-210o,CloseFigure,Arc,0,29,42,66,355o,-210o,Bezier,7,61,16,69,38,82,42,97,Bezier,42,97,45,82,67,69,76,61,Arc,42,29,83,66,35o,-210o,CloseFigure,Arc,96,0,122,26,355o,-210o,Bezier,100,23,106,28,120,37,122,48,Bezier,122,48,125,37,139,28,145,23,Arc,122,0,149,26,35o,-210o"
                    Case Is = 5
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 5 and 21 use 1,2 as their leading fields and RoubdedRectangle
                        ' with 200f,1f. Entry 21 adds three smaller rounded rectangles inside the
                        ' pair from entry 5.
                        HQGdipPath = "1,2,PW-PH,270,72,RoubdedRectangle,0,0,270,72,200f,1f,CloseFigure,RoubdedRectangle,15,13,255,59,200f,1f"
                    Case Is = 6
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Ten ellipses joined by CloseFigure: two nearly concentric ones in the
                        ' middle (78..186 and 84..180) and eight 68-unit circles around them.
                        HQGdipPath = "1,1,PW-PH,265,255,Ellipse,78,73,186,181,CloseFigure,Ellipse,84,79,180,175,CloseFigure,Ellipse,197,94,265,162,CloseFigure,Ellipse,96,187,164,255,CloseFigure,Ellipse,0,94,68,162,CloseFigure,Ellipse,166,23,234,91,CloseFigure,Ellipse,26,23,94,91,CloseFigure,Ellipse,166,162,234,230,CloseFigure,Ellipse,97,0,165,68,CloseFigure,Ellipse,27,162,95,230"
                    Case Is = 7
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,105,105,RoubdedRectangle,0,0,105,105,15f,3f,CloseFigure,RoubdedRectangle,6,6,91,91,15f,3f,CloseFigure,RoubdedRectangle,23,24,73,74,15f,3f,CloseFigure,RoubdedRectangle,34,34,69,69,15f,3f"
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' A many-pointed polygon with an Ellipse inside it, in a 102-by-100 box.
                        HQGdipPath = "1,1,PW-PH,102,100,Polygon,64,2,54,25,50,0,46,25,36,2,40,27,22,8,34,31,11,17,29,36,4,29,26,43,0,43,24,50,0,57,26,57,4,71,29,64,11,83,34,69,22,92,40,73,36,98,46,75,50,100,54,75,64,98,60,73,78,92,66,69,89,83,71,64,96,71,74,57,100,57,76,50,100,43,74,43,96,29,71,36,89,17,66,31,78,8,60,27,CloseFigure,Ellipse,22,20,81,80"
                    Case Is = 9
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,102,100,Polygon,13,44,15,37,3,32,7,24,18,31,22,25,13,17,19,10,27,20,33,17,27,5,36,2,39,14,46,13,45,0,54,0,53,12,60,14,63,2,72,5,66,16,72,20,79,9,86,16,77,24,82,30,92,23,96,31,85,36,87,42,99,40,100,49,88,49,87,56,99,58,97,67,85,63,82,69,93,75,88,83,78,75,73,79,81,89,74,94,68,83,61,86,65,98,56,100,54,87,48,88,47,100,38,99,41,86,34,84,29,96,21,91,28,81,23,76,14,85,8,78,19,71,16,65,4,70,1,61,13,58,12,51,0,52,0,43,CloseFigure,Polygon,24,45,25,40,16,36,19,30,27,35,30,31,23,25,28,20,34,27,39,24,34,16,41,14,43,22,48,21,47,12,54,12,54,21,59,22,61,13,68,16,64,24,68,27,74,19,79,24,72,30,75,34,83,29,86,35,78,39,79,44,88,42,89,49,80,49,79,54,89,56,87,62,78,59,76,64,84,68,80,74,73,68,69,72,75,79,69,83,65,74,60,76,63,85,56,87,55,77,50,78,49,87,42,86,45,77,40,75,36,84,30,80,35,73,31,69,25,76,20,70,28,65,26,61,17,64,15,58,24,56,23,50,14,51,14,44"
                    Case Is = 10
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,98,100,Polygon,0,50,48,100,96,50,48,0,CloseFigure,Polygon,10,51,48,92,87,51,48,10,CloseFigure,Polygon,20,51,48,81,75,51,48,21,CloseFigure,Polygon,26,51,46,74,66,51,46,28"
                    Case Is = 11
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 11 and 12 share the polygon and differ only in the inner
                        ' Ellipse, 26..127 versus 33..117.
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,124,19,89,42,75,0,61,42,26,19,41,57,0,63,37,84,9,116,51,107,49,150,75,116,101,150,99,107,141,116,113,84,150,63,109,59,CloseFigure,Ellipse,26,26,127,128"
                    Case Is = 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,124,19,89,42,75,0,61,42,26,19,41,57,0,63,37,84,9,116,51,107,49,150,75,116,101,150,99,107,141,116,113,84,150,63,109,59,CloseFigure,Ellipse,33,34,117,118"
                    Case Is = 13
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,128,22,90,40,75,0,60,40,22,22,40,60,0,75,40,90,22,128,60,110,75,150,90,110,128,128,110,90,150,75,110,60,CloseFigure,Ellipse,49,46,105,104"
                    Case Is = 14
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 14 and 15 also share one polygon and change only the inner
                        ' Ellipse, 15..135 versus 49..101.
                        HQGdipPath = "1,1,PW-PH,150,150,Polygon,113,75,112,70,148,56,145,48,108,57,106,53,131,24,124,18,96,44,92,41,101,4,92,1,79,37,74,37,65,0,56,2,61,40,57,42,31,14,24,20,46,50,44,54,8,42,4,50,38,67,38,71,0,77,1,86,39,85,40,89,10,112,15,120,48,101,51,104,35,139,43,143,63,111,68,112,70,150,79,150,81,112,86,111,105,144,114,140,98,104,102,101,134,121,139,114,109,90,111,86,149,88,150,79,CloseFigure,Ellipse,15,15,135,135"
                    Case Is = 15
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,150,150,Polygon,113,75,112,70,148,56,145,48,108,57,106,53,131,24,124,18,96,44,92,41,101,4,92,1,79,37,74,37,65,0,56,2,61,40,57,42,31,14,24,20,46,50,44,54,8,42,4,50,38,67,38,71,0,77,1,86,39,85,40,89,10,112,15,120,48,101,51,104,35,139,43,143,63,111,68,112,70,150,79,150,81,112,86,111,105,144,114,140,98,104,102,101,134,121,139,114,109,90,111,86,149,88,150,79,CloseFigure,Ellipse,49,49,101,101"
                    Case Is = 16
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,100,100,Polygon,87,44,85,37,97,32,93,24,82,31,78,25,87,17,81,10,73,20,67,17,73,5,64,2,61,14,54,13,55,0,46,0,47,12,40,14,37,2,28,5,34,16,28,20,21,9,14,16,23,24,18,30,8,23,4,31,15,36,13,42,1,40,0,49,12,49,13,56,1,58,3,67,15,63,18,69,7,75,12,83,22,75,27,79,19,89,26,94,32,83,39,86,35,98,44,100,46,87,52,88,53,100,62,99,59,86,66,84,71,96,79,91,72,81,77,76,86,85,92,78,81,71,84,65,96,70,99,61,87,58,88,51,100,52,100,43,CloseFigure,Polygon,72,46,71,42,78,39,76,34,69,38,67,35,72,30,68,26,64,32,60,30,64,23,59,21,56,28,52,28,53,20,48,20,48,28,44,28,42,21,37,23,40,30,37,32,32,26,28,29,34,34,31,38,25,34,22,39,29,41,28,45,21,44,20,49,28,49,28,54,20,55,22,60,29,58,31,61,24,65,27,70,33,65,36,68,31,74,36,77,39,70,43,71,41,79,46,80,47,72,51,72,52,80,57,79,56,72,59,70,63,77,67,75,63,68,66,66,72,71,75,67,69,62,71,59,78,62,79,57,72,55,72,51,80,51,80,46"
                    Case Is = 17
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,162,162,Ellipse,0,0,162,162,CloseFigure,Polygon,21,32,64,45,81,2,98,45,141,32,118,71,156,98,112,106,115,152,81,120,47,152,50,106,6,98,44,71,CloseFigure,Ellipse,41,40,121,120"
                    Case Is = 18
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,101,101,Rectangle,0,0,101,101,CloseFigure,Rectangle,8,8,93,96,CloseFigure,Polygon,70,53,70,51,88,44,87,40,68,44,67,43,79,28,76,25,62,38,60,37,64,18,60,17,54,35,51,35,46,16,42,17,45,36,42,37,29,23,26,26,37,41,36,43,18,37,16,41,33,49,33,52,14,55,14,59,34,59,34,61,19,72,22,76,38,66,40,68,32,85,36,87,46,71,48,72,49,91,53,91,55,72,57,71,67,88,71,86,63,68,65,67,81,77,84,73,69,61,69,59,88,60,89,55,CloseFigure,Ellipse,38,39,64,65"
                    Case Is = 19
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,127,125,Polygon,9,62,10,57,0,56,1,50,10,52,12,47,3,44,5,39,13,42,16,38,7,33,10,28,18,33,21,29,14,23,18,18,25,25,29,22,23,14,28,11,33,18,37,16,33,8,38,5,42,14,47,12,44,3,50,1,52,10,57,10,56,0,62,0,62,9,67,10,68,0,74,1,72,10,78,12,80,2,86,4,82,13,87,15,91,7,97,10,92,18,96,21,102,14,106,18,100,24,103,28,110,22,114,27,106,32,109,37,117,32,120,38,111,42,113,46,122,44,124,49,114,51,115,56,125,56,125,62,116,62,116,67,125,68,124,74,115,72,114,77,123,80,121,85,112,82,110,87,118,91,115,96,107,91,104,95,112,101,108,106,101,99,97,103,103,110,98,114,93,106,88,109,93,117,88,120,84,111,79,113,82,122,76,124,74,114,69,115,70,124,64,125,64,116,58,116,58,125,52,124,53,115,48,114,46,123,40,121,43,112,39,110,34,118,29,115,34,108,30,104,24,112,20,108,26,101,22,97,15,104,12,99,19,93,16,89,8,94,6,88,14,84,12,79,3,82,2,76,11,74,10,69,0,70,0,64,CloseFigure,Ellipse,18,14,111,110,CloseFigure,Ellipse,24,22,104,105,CloseFigure,Ellipse,30,29,98,97"
                    Case Is = 20
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,122,122,Rectangle,0,0,122,122,CloseFigure,Rectangle,8,8,114,116,CloseFigure,Rectangle,16,15,109,109,CloseFigure,Ellipse,16,16,108,108"
                    Case Is = 21
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,270,72,RoubdedRectangle,0,0,270,72,200f,1f,CloseFigure,RoubdedRectangle,15,13,255,59,200f,1f,CloseFigure,RoubdedRectangle,24,22,107,51,200f,1f,CloseFigure,RoubdedRectangle,162,22,245,51,200f,1f,CloseFigure,RoubdedRectangle,112,22,156,51,200f,1f"
                End Select
                'Tabs and cards
            Case Is = pathType.TabsAndCrads
                ' Entries 0 to 7 are small inline tab outlines whose center is passed to LoadPath.
                ' Entry 8 has no center and opts out of gradients. Entries 9 to 16 pair
                ' RoundedRectangle or Button files with RoubdedTopRightCornerRectangle or
                ' RoubdedRectangleHalfV HQ strings.
                Select Case PathParm
                    Case Is = 0
                        ' A tab outline: (0,0), (0,5), (9,5), (9,3), (7,3), (7,0). Entry 1 moves
                        ' the step from x 7 to x 5 and its center from 3.5 to 3.
                        wmpath = "1,1,0,0,0,5,9,5,9,3,7,3,7,0"
                        GdiP_PathGardientCenterPointX = 3.5
                        GdiP_PathGardientCenterPointY = 4
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 1
                        wmpath = "1,1,0,0,0,5,9,5,9,3,5,3,5,0"
                        GdiP_PathGardientCenterPointX = 3
                        GdiP_PathGardientCenterPointY = 4
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 2
                        wmpath = "1,1,0,0,7,0,7,1,11,1,11,4,0,4"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 3
                        wmpath = "1,1,0,0,0,4,11,4,11,1,7,1,5,0"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 4
                        wmpath = "1,1,0,0,0,5,11,5,11,2,7,2,5,0"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 5
                        wmpath = "1,1,0,0,0,5,11,5,11,2,9,2,8,0"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 6
                        wmpath = "1,1,0,0,0,5,11,5,11,2,9,2,5,0"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 7
                        wmpath = "1,1,0,0,0,5,11,5,11,2,4,0"
                        GdiP_PathGardientCenterPointX = 4.5
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0, GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case Is = 8
                        ' Walks the top edge with notches at x 1..3 and 5..7, steps down at x 9 to
                        ' 11, and closes back at (0,0).
                        wmpath = "1,1,0,0,1,0,1,2,3,2,3,0,5,0,5,2,7,2,7,0,9,0,9,2,11,2,11,5,0,5,0,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 9
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' With conversion on, this becomes
                        ' 1,2,PW-PH,200,200,RoubdedTopRightCornerRectangle,0,0,200,200,50f,3f.
                        ' Entries 9 to 12 and 13 to 16 step through the same four files and f
                        ' pairs: 50f,3f / 50f,2f / 100f,1.5f / 200f,1f.
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,3f"
                    Case Is = 10
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,2f"
                    Case Is = 11
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,100f,1.5f"
                    Case Is = 12
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,200f,1f"
                    Case Is = 13
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,3f"
                    Case Is = 14
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,2f"
                    Case Is = 15
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,100f,1.5f"
                    Case Is = 16
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,200f,1f"
                End Select
                'Buttons
            Case Is = pathType.Buttons
                ' Entries 2 to 5, 12 to 15, 16 to 19 and 20 to 23 each pair RoundedRectangle1,
                ' RoundedRectangle2, Button1 and Button2, in that order, with the f pairs 50f,3f,
                ' 50f,2f, 100f,1.5f and 200f,1f.
                Select Case PathParm
                    Case Is = 0
                        wmpath = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case Is = 1
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,Ellipse,0,0,1,1"
                    Case Is = 2
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,3f"
                    Case Is = 3
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,2f"
                    Case Is = 4
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangle,0,0,1,1,100f,1.5f"
                    Case Is = 5
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Across otherwise parallel entries, the leading fields vary between 1,1,
                        ' 1,2 and 1,3; here 1,3 goes with the 200f,1f variant. The scaler keeps
                        ' both fields exactly as written.
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangle,0,0,1,1,200f,1f"
                    Case Is = 6
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button8.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        GdiP_PathGardientCenterPointX = 10.9
                        GdiP_PathGardientCenterPointY = 9.875
                        ' Combines an Ellipse with a Line arrow in an 18 square. Its center (10.9,
                        ' 9.875) is not scaled together with the HQ string.
                        HQGdipPath = "1,1,PW-PH,18,18,Ellipse,0,0,18,18,Line,2,11,9,11,9,14,14,9,9,4,9,7,2,7,2,11"
                    Case Is = 7
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button9.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 7 and 8 widen the box to 30 and 40 with the same arrow Line,
                        ' change the f pair to 1.3f and 1.25f, and both opt out of gradients.
                        HQGdipPath = "1,2,PW-PH,30,18,RoubdedRectangle,0,0,30,18,100f,1.3f,Line,0,11,7,11,7,14,12,9,7,4,7,7,0,7"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 8
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button10.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,40,18,RoubdedRectangle,0,0,40,18,100f,1.25f,Line,0,11,7,11,7,14,12,9,7,4,7,7,0,7"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 9
                        ' Entries 9 to 11 reuse Geometric entries 23, 24 and 5: the same two
                        ' strings and the same polygon call.
                        wmpath = "1,1,0,0,6,0,6,7,0,6"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 10
                        wmpath = "1,1,0,0,10,0,10,11,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 11
                        Call CreatePolygonalPath(PathArr, 4, 0)
                    Case Is = 12
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,50f,3f"
                    Case Is = 13
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,50f,2f"
                    Case Is = 14
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,100f,1.5f"
                    Case Is = 15
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,200f,1f"
                    Case Is = 16
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,3f"
                    Case Is = 17
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,2f"
                    Case Is = 18
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,100f,1.5f"
                    Case Is = 19
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,200f,1f"
                    Case Is = 20
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,3f"
                    Case Is = 21
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,2f"
                    Case Is = 22
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,100f,1.5f"
                    Case Is = 23
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,200f,1f"
                    Case Is = 24
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 24 to 29 use the DoubleCorner figures. Entries 26 to 29 cycle
                        ' the two Button files twice, while their f pairs follow the 50f,3f,
                        ' 50f,2f, 100f,1.5f, 200f,1f sequence.
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCorner,0,0,1,1,100f,1.5f"
                    Case Is = 25
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCorner,0,0,1,1,200f,1f"
                    Case Is = 26
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,50f,3f"
                    Case Is = 27
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,50f,2f"
                    Case Is = 28
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,100f,1.5f"
                    Case Is = 29
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,200f,1f"
                End Select
                'Flowcharts
            Case Is = pathType.Flowcharts
                ' Entries 0 to 4 repeat Buttons entries 0, 1, 4, 5 and 11 exactly, in both point
                ' source and HQ string.
                Select Case PathParm
                    Case Is = 0
                        wmpath = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case Is = 1
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,Ellipse,0,0,1,1"
                    Case Is = 2
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangle,0,0,1,1,100f,1.5f"
                    Case Is = 3
                        wmpath = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangle,0,0,1,1,200f,1f"
                    Case Is = 4
                        Call CreatePolygonalPath(PathArr, 4, 0)
                    Case Is = 5
                        ' Entries 5 and 6 are a parallelogram and a trapezoid, both with leading
                        ' field 2.
                        wmpath = "2,1,0,0,1,1,3,1,2,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 6
                        wmpath = "2,1,0,0,2,9,7,9,9,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 7
                        ' A quadrilateral with one slanted edge from (0,3) to (9,0).
                        wmpath = "1,1,0,3,0,7,9,7,9,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 8 to 10 pair straight sides with a wavy edge. The Bezier control
                        ' Y values 3.25 and 11.75 become 650 and 2350 after scaling.
                        HQGdipPath = "1,1,PW-PH,9,9,Line,0,8,0,0,9,0,9,8,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case Is = 9
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case Is = 10
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' The 0.6f tension and the fractional 7.2 are treated differently by the
                        ' scaler: the first is copied unchanged and the second becomes 1440.
                        HQGdipPath = "1,1,PW-PH,9,9,Line,0,7,0,0,9,0,9,9,Curve,0.6f,9,9,7,8,4,7.2,0,7"
                    Case Is = 11
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 11 and 12 differ only in the sweep of the second Arc, 180o
                        ' versus -180o.
                        HQGdipPath = "1,2,PW-PH,7,3,Arc,0,0,1,3,90o,180o,Arc,6,0,7,3,270o,180o"
                    Case Is = 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,7,3,Arc,0,0,1,3,90o,180o,Arc,6,0,7,3,270o,-180o"
                    Case Is = 13
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Joins one Arc with a Line through (2,4), (0,2) and (2,0).
                        HQGdipPath = "1,2,PW-PH,7,4,Arc,6,0,7,4,270o,180o,Line,2,4,0,2,2,0"
                    Case Is = 14
                        ' Entries 14 and 15 are X/Y swaps of each other, pentagons with tips at
                        ' (5,15) and (15,5). Their leading fields are swapped too, 1,2 and 2,1, as
                        ' in Arrows entries 8 and 9.
                        wmpath = "1,2,0,0,0,9,5,15,10,9,10,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 15
                        wmpath = "2,1,0,0,9,0,15,5,9,10,0,10"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 16
                        ' A hexagon 19 wide and 10 tall with its side points at (0,5) and (19,5).
                        wmpath = "2,1,4,0,0,5,4,10,15,10,19,5,15,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 17
                        ' Entries 17 and 18 trim one corner of a 9 square, by 1 and by 3
                        ' respectively.
                        wmpath = "1,1,0,1,0,9,9,9,9,0,1,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 18
                        wmpath = "1,1,0,3,0,9,9,9,9,0,3,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 19
                        wmpath = "2,2,4,0,0,7,8,7"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                    Case Is = 20
                        wmpath = "2,2,0,0,0,8,7,4"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                End Select
                'Banners
            Case Is = pathType.Banners
                ' Entries 0 and 1 are the same wave as CommonShapes entries 39 and 40, with entry
                ' 1 passed through RotateGdipHqPath90Deg.
                Select Case PathParm
                    Case Is = 0
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case Is = 1
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                End Select
                'Elements 1
            Case Is = pathType.pathType_Elements_1
                Select Case PathParm
                    ' Entries 0 to 5 read Tree (1).pth through Tree (6).pth via PathParm + 1. The
                    ' loaded text goes straight into HQGdipPath and through the same scaling as
                    ' the inline strings.
                    Case Is = 0, 1, 2, 3, 4, 5
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Tree (" & PathParm + 1 & ").pth")
                    Case Is = 6
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 6 to 8 name their Gun files with fixed numbers rather than a
                        ' value computed from PathParm.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (1).pth")
                    Case Is = 7
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (2).pth")
                    Case Is = 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (3).pth")
                    Case Is = 9
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Brackets its figures with OR and Outline tokens. The scaler copies them
                        ' unchanged, so their effect depends on TranslateStringPathToGdiPlusPath
                        ' alone.
                        HQGdipPath = "1,2,PW-PH,304,111,OR,Bezier,30,34,110,59,191,14,271,34,Bezier,271,80,191,49,110,104,30,80,CloseFigure,Ellipse,0,12,66,70,CloseFigure,Ellipse,4,59,66,111,CloseFigure,Ellipse,243,0,299,56,CloseFigure,Ellipse,246,45,304,97,Outline"
                    Case Is = 10
                        ' Uses 1.25 and 1.5 as the first field of its two strings. The scaler
                        ' copies the first two fields without converting them, so 1.5 reaches the
                        ' converter as written.
                        wmpath = "1.25,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1.5,1,PW-PH,136,107,Polygon,47,93,3,107,136,107,92,93,CloseFigure,RoubdedRectangle,0,0,134,91,15f,3f,CloseFigure,RoubdedRectangle,11,11,125,81,15f,3f"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 11
                        wmpath = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 11, 13 and 14 start with 2 or 3 in both the point string and the
                        ' HQ string.
                        HQGdipPath = "2,1,PW-PH,55,106,Rectangle,0,0,55,106,CloseFigure,Rectangle,7,8,48,98,CloseFigure,Rectangle,12,14,43,21,CloseFigure,Rectangle,13,27,43,34,CloseFigure,Rectangle,14,43,42,92"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,249,124,Rectangle,176,1,231,107,CloseFigure,Rectangle,183,9,224,99,CloseFigure,Rectangle,188,15,219,22,CloseFigure,Rectangle,189,28,219,35,CloseFigure,Rectangle,190,44,218,93,CloseFigure,Rectangle,0,110,249,124,CloseFigure,Polygon,76,93,32,107,165,107,121,93,CloseFigure,RoubdedRectangle,29,0,163,91,15f,3f,CloseFigure,RoubdedRectangle,40,11,154,81,15f,3f"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 13
                        wmpath = "3,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "3,1,PW-PH,112,360,OR,Ellipse,0,45,55,321,CloseFigure,RoubdedRectangle,21,17,76,88,50f,1.75f,CloseFigure,RoubdedRectangle,22,272,77,343,50f,1.75f,CloseFigure,RoubdedRectangle,63,0,111,106,50f,1.75f,CloseFigure,RoubdedRectangle,64,254,112,360,50f,1.75f,Outline"
                    Case Is = 14
                        wmpath = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "2,1,PW-PH,119,272,OR,Arc,0,82,8,272,90o,180o,Arc,48,82,56,272,270o,-180o,CloseFigure,RoubdedRectangle,2,58,85,110,200f,1f,CloseFigure,RoubdedRectangle,63,0,119,141,50f,1.75f,Outline"
                    Case Is = 15
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 15 and 16 share one string. Entry 16 sends it through
                        ' RotateGdipHqPath90Deg, and both opt out of gradients.
                        HQGdipPath = "2,1,PW-PH,200,337,RoubdedRectangleDoubleCorner,0,0,100,100,200f,1f,CloseFigure,RoubdedRectangleDoubleCorner,198,0,98,100,200f,1f,CloseFigure,Ellipse,12,12,88,88,CloseFigure,Ellipse,112,12,188,88,CloseFigure,Polygon,91,335,70,98,132,98,111,335,CloseFigure,Polygon,100,98,97,333,94,333,97,98,CloseFigure,Ellipse,90,141,110,161,CloseFigure,Ellipse,92,143,108,159"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 16
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,200,337,RoubdedRectangleDoubleCorner,0,0,100,100,200f,1f,CloseFigure,RoubdedRectangleDoubleCorner,198,0,98,100,200f,1f,CloseFigure,Ellipse,12,12,88,88,CloseFigure,Ellipse,112,12,188,88,CloseFigure,Polygon,91,335,70,98,132,98,111,335,CloseFigure,Polygon,100,98,97,333,94,333,97,98,CloseFigure,Ellipse,90,141,110,161,CloseFigure,Ellipse,92,143,108,159"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 17
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1.5,1,PW-PH,172,374,OR,Ellipse,1,63,101,163,CloseFigure,Ellipse,71,63,171,163,CloseFigure,Polygon,85,372,0,154,170,154,CloseFigure,Ellipse,38,0,138,100,Outline"
                    Case Is = 18
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        ' Entries 18 and 19 end with a Flatten token, which is copied unscaled
                        ' like the other keywords.
                        HQGdipPath = "1,2,PW-PH,237,68,Ellipse,0,0,102,68,CloseFigure,Arc,91,8,144,28,0o,-180o,Curve,0.5f,91,18,96,20,118,18,139,20,144,18,CloseFigure,Ellipse,8,6,95,63,CloseFigure,Ellipse,135,0,237,68,CloseFigure,Ellipse,142,4,229,61,Flatten"
                    Case Is = 19
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,2,PW-PH,207,76,RoubdedRectangleDoubleCorner,0,8,87,76,100f,1.5f,CloseFigure,RoubdedRectangleDoubleCorner,205,8,118,76,100f,1.5f,CloseFigure,Arc,72,0,135,18,0o,-180o,Curve,0.5f,72,9,78,11,104,9,129,11,135,9,CloseFigure,RoubdedRectangle,7,14,81,71,50f,1.75f,CloseFigure,RoubdedRectangle,126,14,200,71,50f,1.75f,CloseFigure,Ellipse,45,36,71,63,CloseFigure,Ellipse,137,34,163,61,Flatten"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 20
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1.5,1,PW-PH,130,262,Ellipse,0,0,130,130,CloseFigure,Ellipse,12,12,118,118,CloseFigure,Rectangle,55,132,75,167,CloseFigure,RoubdedRectangleHalfV,48,170,84,261,50f,2f"
                        GdiP_PathGoodToUseAsPathGradient = False
                End Select
                'Animals 1
            Case Is = pathType.pathType_Animals_1
                ' Cat (1) to (5) serve entries 0 to 4, Chicken (1) to (4) serve 5 to 8 via
                ' PathParm - 4, and Dog (1) to (7) serve 9 to 15 via PathParm - 8.
                Select Case PathParm
                    Case Is = 0, 1, 2, 3, 4
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Cat (" & PathParm + 1 & ").pth")
                    Case Is = 5, 6, 7, 8
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Chicken (" & PathParm - 4 & ").pth")
                    Case Is = 9, 10, 11, 12, 13, 14, 15
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Dog (" & PathParm - 8 & ").pth")
                End Select
                'Animals 2
            Case Is = pathType.pathType_Animals_2
                ' Butterfly (1) to (6) serve entries 0 to 5, and Horse (1) to (7) serve entries 6
                ' to 12 via PathParm - 5.
                Select Case PathParm
                    Case Is = 0, 1, 2, 3, 4, 5
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Butterfly (" & PathParm + 1 & ").pth")
                        ' Only Butterfly (1) and Butterfly (6) are reported as unsuitable for
                        ' gradients. Or evaluates both comparisons, which has no side effect here.
                        If PathParm = 0 Or PathParm = 5 Then _
                            GdiP_PathGoodToUseAsPathGradient = False
                    Case Is = 6, 7, 8, 9, 10, 11, 12
                        wmpath = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        'Load gdip path from file
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Horse (" & PathParm - 5 & ").pth")
                End Select
                ''Path for inner use
            Case Is = pathType.PathForInnerUse
                ' A single straight segment from (0,0) to (1,0). The conversion rewrites its HQ
                ' string as 1,1,PW-PH,200,200,Line,0,0,200,0.
                Select Case PathParm
                    Case Is = 0  'Line
                        wmpath = "1,1,0,0,1,0"
                        LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
                        HQGdipPath = "1,1,PW-PH,1,1,Line,0,0,1,0"
                End Select
        End Select
        ' Runs only when the caller allows it and a case produced an HQ string. The string is
        ' rescaled into a separate Gdip copy, so HQGdipPath returns to the caller in its original
        ' units.
        If AutoConvertNewGdiPPathToOldGdiStringFormat And HQGdipPath <> "" Then
            ' Helper that parses the scaled string into a GraphicsPath and reads its points back
            ' out; it is dropped at the end of the block.
            Dim myTGdip As New Cls2010GdiPlusDraw
            ' Declared without a type, so PPP holds the String array from Split and its elements
            ' are used late-bound in the arithmetic below.
            Dim PPP
            Dim L As Long
            Dim Gdip$
            Dim I As Long
            Dim Str1$, Str0$
            Dim newGdipPath As GraphicsPath
            ' With a factor of 200, values with up to two decimals become whole numbers before
            ' CLng; for example, 10.45 becomes 2090.
            Dim scale As Long
            ' The string needs at least one comma, because the next lines read PPP(0) and PPP(1)
            ' directly.
            PPP = Split(HQGdipPath, ",")
            scale = 200
            ' The first two fields are copied without scaling; each field from index 2 on is
            ' examined by the loop.
            Gdip = PPP(0) & "," & PPP(1)
            L = UBound(PPP)
            For I = 2 To L
                goto_ = False
                ' IsNumeric accepts signed and decimal values such as -2.25. It rejects suffixed
                ' tokens like 15f, 0o or 0.5f, and words like PW-PH or Ellipse.
                If IsNumeric(PPP(I)) Then
                    ' CLng rounds the product to a Long: 200 * "5.5" gives 1100, and 200 * "-2.25"
                    ' gives -450.
                    Gdip = Gdip & "," & CLng(scale * PPP(I))
                    goto_ = True
                Else
                    ' One-character tokens, and empty tokens from doubled commas, skip the suffix
                    ' test and are copied as they are.
                    If Len(PPP(I)) > 1 Then
                        ' Splits the token into its body and its last character; for example,
                        ' 12.5d gives 12.5 and d.
                        Str1 = Mid$(PPP(I), 1, Len(PPP(I)) - 1)
                        Str0 = Mid$(PPP(I), Len(PPP(I)), 1)
                        ' Only a numeric body followed by d is scaled and keeps its d. None of the
                        ' inline strings in this file carry that suffix.
                        If IsNumeric(Str1) And Str0 = "d" Then
                            ' Val reads the body with a period as the decimal separator, so 12.5d
                            ' becomes 2500d.
                            Gdip = Gdip & "," & CLng(scale * Val(Str1)) & "d"
                            goto_ = True
                        End If
                    End If
                End If
                ' Anything not already appended, such as PW-PH, Rectangle, CloseFigure, 0o or 15f,
                ' is added to Gdip unchanged.
                If goto_ = False Then
                    Gdip = Gdip & "," & PPP(I)
                End If
            Next
            ' A fresh path with alternate fill mode receives the figures parsed from the scaled
            ' string.
            newGdipPath = New GraphicsPath(FillMode.Alternate)
            myTGdip.TranslateStringPathToGdiPlusPath(newGdipPath, Gdip, True)
            ' Reads the points back as a string in the comma format LoadPath takes. LoadPath then
            ' reloads PathArr from it with the same arguments most cases use, so the
            ' fifth-argument variants chosen by a case do not carry over here.
            wmpath = myTGdip.GetPathPointsDataInOldGdipStringFormat(newGdipPath)
            Call LoadPath(PathArr, wmpath$, 1, 1, False, True, 0)
            myTGdip = Nothing
            ' Dispose releases the GDI+ resources behind the GraphicsPath now instead of at
            ' finalization.
            newGdipPath.Dispose()
            newGdipPath = Nothing
        End If
        ' Cases that only loaded points or called a generator get an HQ string built from PathArr.
        ' This runs after the conversion block, so a string derived here is not converted back
        ' into PathArr.
        If HQGdipPath = "" Then
            HQGdipPath = ConvPathToHQGdiPPathString(PathArr)
        End If
    End Sub
End Module
