' Renders a text string warped along a path into bitmaps, either through formula transforms
' (circle, arcs, waves, banners, cylinder, spiral) computed in TranslatePoints or through premade
' contours loaded into a Cls2010PathVectorial. Public fields and properties carry the text, font,
' box size, rotation, fill style and effect borders. Setting Width or Height, or choosing a
' premade pathType, reloads the contour through RefreshCustomPathPointsValues.
' RenderTextOverPathTo_Bitmap sizes its outputs from DrawRectW and DrawRectH and fills them from
' TextFillStyle, then has DrawTextOverPath paint the warped glyphs white on black, and finally
' rotates and centres that image and merges it into the mask or alpha channel. The two preview
' methods run the same render in mask-only mode and draw a tinted, half-transparent, scaled copy
' onto a caller's bitmap.
Imports BelviVex
Imports System.Runtime.InteropServices

''' <summary>
''' Implements IDisposable because the constructor creates TextFillStyle, and Dispose is the only
''' place in this class where that style is released.
''' </summary>
Public Class Cls2010TextOverPathVectorialObj
    Implements IDisposable
    ''' <summary>
    ''' Set by the first Dispose call, so later calls skip the cleanup block and never dispose
    ''' TextFillStyle twice.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

#Region "IDisposable Support"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' After this TextFillStyle is Nothing, so the object must not be given a full
            ' (non-preview) render after Dispose, since that render calls methods on
            ' TextFillStyle.
            If (Not (TextFillStyle Is Nothing)) Then
                TextFillStyle.Dispose()
                TextFillStyle = Nothing
            End If
            ' Only the reference is dropped; any later render or GetPathWiHe call reads Font.Size
            ' and would then meet Nothing.
            Me.Font = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    Public Enum TextOverPath_OLDVB6_PathType
        TextOverPath_PathType_Circular = 0
        TextOverPath_PathType_Rect = 1
        TextOverPath_PathType_ArcUp = 2
        TextOverPath_PathType_ArcDown = 3
        TextOverPath_PathType_Wave1 = 4
        TextOverPath_PathType_Wave2 = 5
        TextOverPath_PathType_RoundedRect1 = 6
        TextOverPath_PathType_RoundedRect2 = 7
    End Enum

    ''' <summary>
    ''' Path choices in three numbered blocks: 0 to 13 are formula transforms handled point by point
    ''' in TranslatePoints, 1000 and up are premade contours loaded into l_CustomPath, and 2000 and
    ''' up are the same contours drawn in 3D mode. Code compares against the 1000 and 2000
    ''' thresholds, so new values must stay in the right block.
    ''' </summary>
    Public Enum TextOverPath_PathType
        CircleTransform = 0
        ArcConvexTransform = 1
        ArcConcaveTransform = 2
        WaveTransform = 3
        DoubleWaveTransform = 4
        TopWaveBottonLineTransform = 5
        BottomWaveTopLineTransform = 6
        BottomWaveTopWaveTransform1 = 7
        BottomWaveTopWaveTransform2 = 8
        BottomWaveTopWaveTransform3 = 9
        Celender3D = 10
        Banner1 = 11
        Banner2 = 12
        Spiral1 = 13
        ''' <summary>
        ''' First premade value; the pathType setter and DrawTextOverPath both switch to contour
        ''' handling for any value from here up.
        ''' </summary>
        CustomPath_Rectangle = 1000
        CustomPath_TriAngle = 1001
        CustomPath_RoundedRectangle1 = 1002
        CustomPath_RoundedHalfCircle1 = 1003
        CustomPath_Shield1 = 1004
        CustomPath_Heart = 1005
        CustomPath_Arrow1 = 1006
        CustomPath_Arrow2 = 1007
        CustomPath_Arrow3 = 1008
        CustomPath_Arrow4 = 1009
        CustomPath_Arrow5 = 1010
        CustomPath_Star1 = 1011
        CustomPath_Star2 = 1012
        CustomPath_Cat1 = 1013
        CustomPath_Dog2 = 1014
        CustomPath_Dog3 = 1015
        CustomPath_Dog4 = 1016
        CustomPath_Dog5 = 1017
        CustomPath_ButterFly1 = 1018
        CustomPath_ButterFly2 = 1019
        CustomPath_ButterFly3 = 1020
        CustomPath_ButterFly4 = 1021
        CustomPath_Horse1 = 1022
        CustomPath_Horse2 = 1023
        ''' <summary>
        ''' From 2000 RefreshCustomPathPointsValues turns 3D mode on. Values 2000 to 2012 are
        ''' exactly their flat shape plus 1000, which GetPathFriendlyNameForView relies on in its
        ''' fallback.
        ''' </summary>
        CustomPath_Rectangle_3D = 2000
        CustomPath_TriAngle_3D = 2001
        CustomPath_RoundedRectangle1_3D = 2002
        CustomPath_RoundedHalfCircle1_3D = 2003
        CustomPath_Shield1_3D = 2004
        CustomPath_Heart_3D = 2005
        CustomPath_Arrow1_3D = 2006
        CustomPath_Arrow2_3D = 2007
        CustomPath_Arrow3_3D = 2008
        CustomPath_Arrow4_3D = 2009
        CustomPath_Arrow5_3D = 2010
        CustomPath_Star1_3D = 2011
        CustomPath_Star2_3D = 2012
        ''' <summary>
        ''' From here the 3D block gains shapes with no flat twin (Dog1_3D, Tarnegol1_3D, Dog6_3D),
        ''' so from 2013 on a 3D value minus 1000 no longer names its flat shape.
        ''' </summary>
        CustomPath_Dog1_3D = 2013
        CustomPath_Cat1_3D = 2014
        CustomPath_Tarnegol1_3D = 2015
        CustomPath_Dog2_3D = 2016
        CustomPath_Dog3_3D = 2017
        CustomPath_Dog4_3D = 2018
        CustomPath_Dog5_3D = 2019
        CustomPath_Dog6_3D = 2020
        CustomPath_ButterFly1_3D = 2021
        CustomPath_ButterFly2_3D = 2022
        CustomPath_ButterFly3_3D = 2023
        CustomPath_ButterFly4_3D = 2024
        CustomPath_Horse1_3D = 2025
        CustomPath_Horse2_3D = 2026
    End Enum

    ''' <summary>
    ''' Returned by the Text property while no text is set. DrawTextOverPath overwrites it on each
    ''' call with a three-line prompt sized to the contour, so this initial value is only seen
    ''' before the first draw.
    ''' </summary>
    Private Text_Empty_Const = "Empty.................................................."
    Public NameS As String

    ''' <summary>
    ''' Supplies the family, style and size used to outline the glyphs; its Size also scales the
    ''' prompt length, the custom-path inset and GetPathWiHe.
    ''' </summary>
    Public Font As MdlDeclare1.StdFont
    Private l_Text As String
    ''' <summary>
    ''' Holds the premade contour. Its Width and Height are kept equal to l_Width and l_Height by
    ''' the size setters, and it is rebuilt whenever those or a premade pathType change.
    ''' </summary>
    Private l_CustomPath As Cls2010PathVectorial
    Private l_PathType As TextOverPath_PathType
    ''' <summary>
    ''' Never zero, because the setters turn 0 into -1. A negative width or height keeps its sign
    ''' here and becomes one of the two flip flags in RenderTextOverPathTo_Bitmap, while all sizes
    ''' are taken from the absolute value.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' When exactly 0, DrawRectW and DrawRectH skip the rotated-box calculation and use the plain
    ''' absolute size.
    ''' </summary>
    Public Angle As Double
    Public FillOpc As Long
    Public AntiAlias As Integer
    Public AngleFollowPath As Integer
    Public ReversePath As Integer
    ''' <summary>
    ''' True only while a value of 2000 or more is loaded; in that mode each point is mapped with
    ''' the fixed CustomPath_d3DAngle instead of the angle variable passed in flat mode.
    ''' </summary>
    Private CustomPath_d3D_Mode As Boolean = False
    ''' <summary>
    ''' Angle argument handed to TranslateToPathCoords for every point in 3D mode.
    ''' </summary>
    Private CustomPath_d3DAngle As Integer = 270
    Dim Hard_StartNumber = 0
    ''' <summary>
    ''' Threshold separating formula transforms (below) from premade contours (at or above); it must
    ''' match the first CustomPath value of the enum.
    ''' </summary>
    Dim CustomPath_StartNumber As Long = 1000
    ''' <summary>
    ''' Threshold for 3D contours; it must match CustomPath_Rectangle_3D.
    ''' </summary>
    Dim CustomPath3D_StartNumber As Long = 2000
    Public BaseAngle As Long
    Public AngleIncrement As Long
    Public StartPointPre As Long
    Public TextPathLengthPre As Long
    Public AutoPathLength As Long
    ''' <summary>
    ''' Multiplied by 100 before it reaches TranslatePoints as RelativeWidthPre, so 1 means 100
    ''' percent and 2 halves the divisor there, doubling the angle each pixel of text sweeps.
    ''' </summary>
    Public AutoPathLenCharsDensity As Single
    Public AutoPathLenFixedSpace As Single
    ''' <summary>
    ''' Percent of the text block height (font size times line count) given back after
    ''' premade-contour text is shifted up by that height; at 50 with size 20 and one line, each Y
    ''' moves up by 10 rather than the full 20.
    ''' </summary>
    Public InsetPre As Single
    ''' <summary>
    ''' Percent of the flattened text height passed as the last argument of TranslateToPathCoords;
    ''' 10 with a 40 pixel high layout gives 4.
    ''' </summary>
    Public PathTensPre As Single
    Public Density As Long
    Public Feather As Long
    Public SharpTextFeather As Long
    ''' <summary>
    ''' When 1, the full render passes the drawn text canvas through NegativeBitmapSlow before it is
    ''' placed; preview renders ignore it.
    ''' </summary>
    Public NegativeText As Long
    Public TextFillStyle As Cls2010Styles
    Public TextBackgroundStyle As Cls2010Styles
    ''' <summary>
    ''' Added to Feather in SurfaceSecurityBorder, which pads each side of the output box.
    ''' </summary>
    Public EffectsSecurityBorder As Long


    ''' <summary>
    ''' Loads the premade contour matching l_PathType into l_CustomPath and picks its smoothing; the
    ''' Width, Height and pathType setters call it. Values below 1000 match no case, so for them
    ''' only the smoothing default and 3D flag change.
    ''' </summary>
    Private Sub RefreshCustomPathPointsValues()

        ' Default smoothing is 0 for 3D shapes and 13 for flat ones; the cases below override it
        ' for both variants of some shapes, so a 3D arrow still ends up at 7.
        If l_PathType >= CustomPath3D_StartNumber Then
            l_CustomPath.SmoothFactor = 0
            CustomPath_d3D_Mode = True
        Else
            l_CustomPath.SmoothFactor = 13
            CustomPath_d3D_Mode = False
        End If

        ' Each case pairs a flat value with its 3D twin and passes the same premade category and
        ' index, so the two differ only in smoothing default and the 3D flag. A value with no case
        ' keeps whatever contour was loaded before.
        Select Case l_PathType
            Case TextOverPath_PathType.CustomPath_Rectangle, TextOverPath_PathType.CustomPath_Rectangle_3D
                l_CustomPath.SmoothFactor = 3
                ' Rectangle, triangle, rounded rectangle and shield use Mode_Normal; every other
                ' shape in this list uses Mode_Ignore.
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_TriAngle, TextOverPath_PathType.CustomPath_TriAngle_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_RoundedRectangle1, TextOverPath_PathType.CustomPath_RoundedRectangle1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 13, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_RoundedHalfCircle1, TextOverPath_PathType.CustomPath_RoundedHalfCircle1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 29, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Shield1, TextOverPath_PathType.CustomPath_Shield1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.CommonShapes, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_Heart, TextOverPath_PathType.CustomPath_Heart_3D
                l_CustomPath.SmoothFactor = 13
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.CommonShapes, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow1, TextOverPath_PathType.CustomPath_Arrow1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow2, TextOverPath_PathType.CustomPath_Arrow2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow3, TextOverPath_PathType.CustomPath_Arrow3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 6, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow4, TextOverPath_PathType.CustomPath_Arrow4_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow5, TextOverPath_PathType.CustomPath_Arrow5_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 11, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            ' Dog1_3D, Tarnegol1_3D and Dog6_3D exist only in 3D, so their cases list a single
            ' value.
            Case TextOverPath_PathType.CustomPath_Dog1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Cat1, TextOverPath_PathType.CustomPath_Cat1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Tarnegol1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 5, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog2, TextOverPath_PathType.CustomPath_Dog2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 9, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog3, TextOverPath_PathType.CustomPath_Dog3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog4, TextOverPath_PathType.CustomPath_Dog4_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 13, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog5, TextOverPath_PathType.CustomPath_Dog5_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 14, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog6_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 15, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly1, TextOverPath_PathType.CustomPath_ButterFly1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly2, TextOverPath_PathType.CustomPath_ButterFly2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly3, TextOverPath_PathType.CustomPath_ButterFly3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 3, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly4, TextOverPath_PathType.CustomPath_ButterFly4_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Horse1, TextOverPath_PathType.CustomPath_Horse1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Horse2, TextOverPath_PathType.CustomPath_Horse2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 11, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Star1, TextOverPath_PathType.CustomPath_Star1_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Stars, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Star2, TextOverPath_PathType.CustomPath_Star2_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Stars, 34, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
        End Select
    End Sub

    ''' <summary>
    ''' Builds a 250 by 250 circle layout with a size 20 regular font and a custom-gradient fill.
    ''' The order of the steps matters because the size setters write to l_CustomPath.
    ''' </summary>
    Public Sub New()
        NameS = "Deafult Text Over Path"

        l_Text = "Text Over Path"
        Font = New MdlDeclare1.StdFont
        Font.Name = New FontFamily("Times New Roman")
        Font.Style = FontStyle.Regular
        Font.Size = 20
        ' Must come before the Width and Height assignments, whose setters write to l_CustomPath
        ' and rebuild it.
        l_CustomPath = New Cls2010PathVectorial
        ' Assigned to the field directly, bypassing the pathType setter; the circle is a formula
        ' transform and needs no contour.
        l_PathType = TextOverPath_PathType.CircleTransform
        ' Goes through the property, which also copies the value to l_CustomPath and calls
        ' RefreshCustomPathPointsValues.
        Width = 250
        Height = 250
        Angle = 0
        FillOpc = 100
        AntiAlias = 1
        Density = 100
        Feather = 0
        SharpTextFeather = 0
        NegativeText = 0
        AngleFollowPath = 1
        ReversePath = 0
        BaseAngle = 0
        AngleIncrement = 0
        StartPointPre = 0
        TextPathLengthPre = 100
        ' With AutoPathLength non-zero TranslatePoints uses its auto-size angle formula, and
        ' TextPathLengthPre is only read once AutoPathLength is 0.
        AutoPathLength = 1
        AutoPathLenCharsDensity = 1
        AutoPathLenFixedSpace = 0
        EffectsSecurityBorder = 0
        ' InsetPre and PathTensPre are read only for premade contours.
        InsetPre = 50
        PathTensPre = 10
        ' The fill style is created here and released in Dispose; the full render paints both the
        ' colour picture and the mask from it.
        TextFillStyle = New Cls2010Styles(True)
        TextFillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient


    End Sub
    ''' <summary>
    ''' The getter substitutes Text_Empty_Const when no text is set, so DrawTextOverPath always has
    ''' a string to outline.
    ''' </summary>
    Public Property Text() As String
        Get
            If l_Text = "" Then
                Text = Text_Empty_Const
            Else
                Text = l_Text
            End If
        End Get
        Set(ByVal Value As String)
            l_Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Width of the output box: the absolute width, or when Angle is non-zero the width
    ''' GetOuterBlockRectWH reports for the box rotated by Angle, plus the security border on both
    ''' sides. Width 250, Angle 0, Feather 5 and EffectsSecurityBorder 3 give 250 + 2 * 8 = 266.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim x1, y1 As Double
            If Angle = 0 Then
                x1 = Math.Abs(Me.Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Angle, x1, y1)
            End If
            x1 += 2 * SurfaceSecurityBorder()
            DrawRectW = x1

        End Get
    End Property
    ''' <summary>
    ''' Same rule as DrawRectW applied to the height. Both properties recompute the rotated box on
    ''' every read, and the render reads each of them several times.
    ''' </summary>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim x1, y1 As Double
            If Angle = 0 Then
                y1 = Math.Abs(Me.Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Angle, x1, y1)
            End If
            y1 += 2 * SurfaceSecurityBorder()
            DrawRectH = y1

        End Get
    End Property
    ''' <summary>
    ''' Padding per side: Feather plus EffectsSecurityBorder, for example 5 + 3 = 8.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        SurfaceSecurityBorder = Feather + EffectsSecurityBorder
    End Function

    ''' <summary>
    ''' Produces the styled text as a picture and a mask, both created here and handed back through
    ''' the ByRef arguments. In preview mode only lMsk is produced and lPic is left untouched. In
    ''' full mode with VB6_6ChannelMode the 24-bit picture and mask are both returned; otherwise
    ''' lPic is 32-bit with the mask copied into its alpha channel, and lMsk comes back as Nothing.
    ''' </summary>
    Public Sub RenderTextOverPathTo_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional ByVal RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True)
        Dim lgr As Cls2010GdiPlusDraw
        Dim i As Long
        Dim ChosenAngleLessThan180 As Boolean
        Dim ChosenAngleMoreThan270 As Boolean
        Dim l_BmpDr As Bitmap
        Dim x As Long
        Dim y As Long
        Dim l_FillOpacity As Long
        Dim l_OutH As Long
        Dim l_OutW As Long

        Dim byTrns(0 To 255) As Byte
        ' A negative width or height is the only source of the two flip flags passed to both style
        ' painters and to the rotation; the layout itself uses absolute sizes.
        ChosenAngleLessThan180 = l_Width < 0
        ChosenAngleMoreThan270 = l_Height < 0
        ' Output box from DrawRectW and DrawRectH, that is the rotated size plus the border on
        ' each side; the Double values are rounded into Long.
        l_OutW = DrawRectW
        l_OutH = DrawRectH

        ' The mask is created in every mode: in preview mode the warped text is drawn straight
        ' into it, and in full mode it first receives the style mask.
        lMsk = New Bitmap(l_OutW, l_OutH, Imaging.PixelFormat.Format24bppRgb)

        If Not RenderForPreviewMode Then
            If VB6_6ChannelMode Then
                lPic = New Bitmap(l_OutW, l_OutH, Imaging.PixelFormat.Format24bppRgb)
            Else
                lPic = New Bitmap(l_OutW, l_OutH, Imaging.PixelFormat.Format32bppArgb)
            End If
            ' Layer that will hold the placed white-on-black text in full mode; it stays Nothing
            ' in preview mode.
            l_BmpDr = New Bitmap(l_OutW, l_OutH, Imaging.PixelFormat.Format24bppRgb)

        End If
        l_FillOpacity = FillOpc * 255 / 100

        If Not RenderForPreviewMode Then
            ' Paints the fill over the whole output box, passing the same flip flags and Angle
            ' that the rotation below uses.
            Me.TextFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, ChosenAngleLessThan180, ChosenAngleMoreThan270, Angle, -1, -1, Drawing2D.InterpolationMode.Default)
            ' Paints the style's mask over the whole mask bitmap with the same flags and Angle;
            ' the text layer is merged into it later.
            Me.TextFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, ChosenAngleLessThan180, ChosenAngleMoreThan270, Angle, -1, -1, Drawing2D.InterpolationMode.Default)

        End If

        ' Unrotated, unpadded canvas of |Width| by |Height|. DrawTextOverPath uses its size as the
        ' layout box, so the path is laid out before any rotation or border is applied.
        Dim l_PreviewBmp = New Bitmap(Math.Abs(l_Width), Math.Abs(l_Height), Imaging.PixelFormat.Format24bppRgb)


        ' Black background; DrawTextOverPath fills the glyphs in opaque white on top of it.
        ClsBmp(l_PreviewBmp, Color.FromArgb(255, 0, 0, 0))
        If Not RenderForPreviewMode Then
            ClsBmp(l_BmpDr, Color.FromArgb(255, 0, 0, 0))
        End If


        DrawTextOverPath(l_PreviewBmp, RenderForPreviewMode)


        x = 0
        y = 0

        If RenderForPreviewMode Then
        ElseIf NegativeText = 1 Then
        End If


        ' Negative text applies only to full renders; the text canvas is passed to
        ' NegativeBitmapSlow before it is placed.
        If (Not RenderForPreviewMode) And (NegativeText = 1) Then
            For i = 0 To 255
                byTrns(i) = CByte(255 - i)
            Next
            Dim l_ClsBmpFn As New BelviVex.ClassBitmapFunctions1
            Dim hTrnsTbl As IntPtr = System.Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(byTrns, 0)
            l_ClsBmpFn.NegativeBitmapSlow(l_PreviewBmp)
        End If

        ' Full renders draw the text into the separate l_BmpDr layer; previews draw it directly
        ' into the mask, which then becomes the preview's shape.
        lgr = New Cls2010GdiPlusDraw
        If Not RenderForPreviewMode Then
            lgr.SetImageBitmap(l_BmpDr)
        Else
            lgr.SetImageBitmap(lMsk)
        End If


        ' Antialiasing with bilinear scaling only for full renders with AntiAlias 1; other full
        ' renders use Low interpolation and previews always use nearest-neighbour.
        If AntiAlias = 1 And Not RenderForPreviewMode Then
            lgr.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
            lgr.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
        Else
            lgr.SmoothMode = Drawing2D.SmoothingMode.HighSpeed
            If Not RenderForPreviewMode Then
                lgr.SetInterpolationMode(Drawing2D.InterpolationMode.Low)
            Else
                lgr.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
            End If

        End If


        ' Set before the DrawImage below, with the output box size, Angle and the two flip flags.
        lgr.RotateFlipOnCustomAxis(0, 0, DrawRectW, DrawRectH, Me.Angle, ChosenAngleLessThan180, ChosenAngleMoreThan270)

        ' Centres the unrotated canvas in the output box: with DrawRectW 266 and a width of 250 it
        ' is drawn at x = 8.
        lgr.Class_Related_Graphics.DrawImage(l_PreviewBmp, CInt((DrawRectW - Math.Abs(l_Width)) / 2), CInt((DrawRectH - Math.Abs(l_Height)) / 2), l_PreviewBmp.Width, l_PreviewBmp.Height)

        ' The Graphics over the target bitmap is disposed here, before the channel routines below
        ' read that bitmap.
        lgr.Class_Related_Graphics.Dispose()
        lgr = Nothing

        If (Not RenderForPreviewMode) Then
            If (Me.AntiAlias = 0) Or (Me.Feather > 0) Then


            End If
        End If
        If Not RenderForPreviewMode Then
            If VB6_6ChannelMode Then
                ' In 6-channel mode the text layer and mask are combined by this routine and both
                ' 24-bit bitmaps are returned to the caller.
                Call BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, l_BmpDr)
            Else
                ' Otherwise the text layer is merged into the mask, the mask is written into
                ' lPic's alpha channel, and the mask is disposed, so the caller receives lMsk as
                ' Nothing.
                BitBltBlueChLowValueFast(lMsk, l_BmpDr)
                SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                lMsk.Dispose()
                lMsk = Nothing
            End If

        End If
        ' l_BmpDr is Nothing in preview mode, hence the check; l_PreviewBmp always exists at this
        ' point.
        l_PreviewBmp.Dispose()
        l_PreviewBmp = Nothing
        If l_BmpDr IsNot Nothing Then
            l_BmpDr.Dispose()
        End If
        l_BmpDr = Nothing

    End Sub
    ''' <summary>
    ''' Draws a half-transparent silhouette of the text in DColor onto l_Bmp, scaled by Zoom percent
    ''' and centred on xCtr, yCtr. It renders in preview mode, so only the mask is built,
    ''' antialiasing is off and the fill style is not painted.
    ''' </summary>
    Public Sub RenderTextOverPathPreivewSemiTransTo_Bitmap(ByRef l_Bmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Long, ByVal DColor As Color, ByVal DOpacity As Long)
        Dim l_OutW As Long
        Dim l_OutH As Long
        Dim l_DrBmp As Bitmap
        Dim l_TmpBmp As Bitmap
        Dim lGr As Graphics
        Dim SrcRect As Rectangle
        Dim DstRect As Rectangle
        ' In preview mode the first argument is never assigned, so l_DrBmp is only created on the
        ' next line; l_TmpBmp receives the mask with the text drawn in.
        Call RenderTextOverPathTo_Bitmap(l_DrBmp, l_TmpBmp, True, False)

        ' A new 32-bit bitmap of the mask's size is filled with DColor and takes the mask as its
        ' alpha channel, giving a DColor-coloured text shape.
        l_DrBmp = New Bitmap(l_TmpBmp.Width, l_TmpBmp.Height, Imaging.PixelFormat.Format32bppArgb)
        ClsBmp(l_DrBmp, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_DrBmp, l_TmpBmp, 0, 0, l_TmpBmp.Width, l_TmpBmp.Height, 0, 0, 0)
        ' Applies the fixed opacity value 128 to that alpha channel.
        CommonBitmapFunctions(l_DrBmp, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)

        ' Zoom is a percentage: a 266 pixel wide mask at Zoom 150 is drawn 399 pixels wide.
        l_OutW = l_TmpBmp.Width * (Zoom / 100)
        l_OutH = l_TmpBmp.Height * (Zoom / 100)

        lGr = Graphics.FromImage(l_Bmp)
        lGr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        SrcRect = New Rectangle(0, 0, l_TmpBmp.Width, l_TmpBmp.Height)
        ' Centres the scaled image on the given point; with xCtr 400 and a width of 399 the left
        ' edge is 400 - 199.5 = 200.5, rounded to 200 for the Integer rectangle.
        DstRect = New Rectangle(xCtr - Math.Abs(l_OutW) / 2, yCtr - Math.Abs(l_OutH) / 2, l_OutW, l_OutH)
        lGr.DrawImage(l_DrBmp, DstRect, SrcRect, GraphicsUnit.Pixel)

        lGr.Dispose()
        l_DrBmp.Dispose()
        l_TmpBmp.Dispose()
        l_DrBmp = Nothing
        l_TmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Same silhouette drawing, but l_AbsZoom is a factor rather than a percentage: values above 1
    ''' multiply the size and any other value divides it by its absolute value.
    ''' </summary>
    Public Sub RenderTextOverPathPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long, ByVal DColor As Color, ByVal DOpacity As Long)
        Dim l_OutW As Long
        Dim l_OutH As Long
        Dim l_DrBmp As Bitmap
        Dim l_TmpBmp As Bitmap
        Dim lGr As Graphics
        Dim SrcRect As Rectangle
        Dim DstRect As Rectangle
        Call RenderTextOverPathTo_Bitmap(l_DrBmp, l_TmpBmp, True, False)

        l_DrBmp = New Bitmap(l_TmpBmp.Width, l_TmpBmp.Height, Imaging.PixelFormat.Format32bppArgb)
        ClsBmp(l_DrBmp, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_DrBmp, l_TmpBmp, 0, 0, l_TmpBmp.Width, l_TmpBmp.Height, 0, 0, 0)
        CommonBitmapFunctions(l_DrBmp, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)

        ' For a 100 pixel mask, l_AbsZoom 3 draws it 300 wide, -4 draws it 25 wide and 1 keeps it
        ' at 100.
        If l_AbsZoom > 1 Then
            l_OutW = l_TmpBmp.Width * Math.Abs(l_AbsZoom)
            l_OutH = l_TmpBmp.Height * Math.Abs(l_AbsZoom)
        Else
            l_OutW = l_TmpBmp.Width / Math.Abs(l_AbsZoom)
            l_OutH = l_TmpBmp.Height / Math.Abs(l_AbsZoom)
        End If

        lGr = Graphics.FromImage(l_Bmp)
        lGr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        SrcRect = New Rectangle(0, 0, l_TmpBmp.Width, l_TmpBmp.Height)
        DstRect = New Rectangle(xCtr - Math.Abs(l_OutW) / 2, yCtr - Math.Abs(l_OutH) / 2, l_OutW, l_OutH)
        lGr.DrawImage(l_DrBmp, DstRect, SrcRect, GraphicsUnit.Pixel)

        lGr.Dispose()
        l_DrBmp.Dispose()
        l_TmpBmp.Dispose()
        l_DrBmp = Nothing
        l_TmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Lays the current text out as glyph outlines, moves every outline point onto the chosen path,
    ''' and fills the result white into l_OutputBitmap, whose size is the layout box. Formula
    ''' transforms map points straight into bitmap coordinates; premade contours are mapped by
    ''' l_CustomPath and then shifted and, when too large, shrunk to fit.
    ''' </summary>
    Private Sub DrawTextOverPath(ByRef l_OutputBitmap As Bitmap, Optional ByVal l_RenderForPreviewMode As Boolean = False)
        ' Reset first so the prompt built below replaces the previous one instead of growing on
        ' every draw.
        Text_Empty_Const = ""
        Dim l_FontStyle As Integer
        Dim l_FntF As FontFamily
        Dim l_FontSize As Integer
        Dim l_StringFmt As StringFormat
        Dim iGr As Graphics
        Dim As2 As SolidBrush
        Dim gPI1 As Drawing2D.GraphicsPathIterator
        Dim pPath1 As Drawing2D.GraphicsPath
        Dim pStartPoint As Point
        Dim TextPath As Drawing2D.GraphicsPath
        Dim i As Long
        Dim CalculatedPoints As Collection
        Dim txtString As String
        Dim txtStr As String = ""
        Dim arrString() As String
        Dim uBoundStrings As Long
        Dim ctr4 As Object
        Dim i1 As Integer
        Dim rect2 As RectangleF
        ' Prompt length follows the contour: ContourLen 1700 with font size 20 gives 1700 / 340 =
        ' 5 repetitions for the circle and 5 * 1.2 = 6 for other types; larger fonts give fewer.
        For ctr4 = 1 To CInt(l_CustomPath.ContourLen / (340 * (Me.Font.Size / 20))) * IIf(pathType = TextOverPath_PathType.CircleTransform, 1, 1.2)
            txtStr = txtStr & "......Enter text into the textbox....."
        Next
        ' The prompt ends up as three identical lines: two followed by vbCrLf, then a last one
        ' without.
        For i1 = 1 To 2
            Text_Empty_Const = Text_Empty_Const & txtStr & vbCrLf
        Next

        Text_Empty_Const = Text_Empty_Const & txtStr
        TextPath = New Drawing2D.GraphicsPath

        ' Read after the prompt is rebuilt, so an empty text is laid out as the fresh prompt.
        txtString = Text()

        l_FntF = Me.Font.Name
        l_FontStyle = Me.Font.Style
        l_FontSize = Me.Font.Size

        pStartPoint = New Point(0, 0)
        l_StringFmt = StringFormat.GenericDefault
        ' All lines are added at the origin in one call with the font's family, style and size, so
        ' the path holds the flat, unwarped layout.
        TextPath.AddString(txtString, l_FntF, l_FontStyle, l_FontSize, pStartPoint, l_StringFmt)

        arrString = Split(txtString, vbCrLf)
        ' Line count, used with the font size to compute the inset for premade contours; one line
        ' of text gives 1.
        uBoundStrings = UBound(arrString) + 1
        ' Bounds of the flat layout: its width mirrors X for contours and becomes PathMaxWi, its
        ' height becomes PathMaxHe and sets the tension value.
        rect2 = TextPath.GetBounds()


        gPI1 = New Drawing2D.GraphicsPathIterator(TextPath)
        gPI1.Rewind()


        'Define A Big Box
        pPath1 = New Drawing2D.GraphicsPath
        CalculatedPoints = New Collection
        Dim CalcPathMaxHe As Long
        Dim CalcPathMaxWi As Long
        CalcPathMaxHe = 10000
        CalcPathMaxWi = 10000

        Dim PathWidth As Long
        Dim PathHeight As Long
        Dim MarkersCount As Long
        Dim GraphPathPoints() As PointF
        Dim Text_Related_Angle As Double
        Dim ctmppath1 As Drawing2D.GraphicsPath
        Dim tmpX As Double
        Dim tmpY As Double
        PathWidth = l_OutputBitmap.Width
        PathHeight = l_OutputBitmap.Height

        ' Walks the layout one marker section at a time; each section is flattened so the path
        ' becomes a list of straight-segment points that can each be moved independently.
        For MarkersCount = 0 To gPI1.SubpathCount - 1
            ctmppath1 = New Drawing2D.GraphicsPath
            gPI1.NextMarker(ctmppath1)
            ctmppath1.Flatten()

            ' Empty sections are skipped and add nothing to CalculatedPoints.
            If ctmppath1.PointCount > 0 Then

                GraphPathPoints = ctmppath1.PathPoints
                If l_PathType >= CustomPath_StartNumber Then
                    l_CustomPath.GetCountourPointXY(rect2.Width - GraphPathPoints(0).X, tmpX, tmpY, Text_Related_Angle)
                End If

                For i = 0 To UBound(GraphPathPoints)

                    ' Formula transforms rewrite X and Y through the ByRef arguments, using
                    ' StretchFactor 2 and phase 0, the flat layout size, the output bitmap size,
                    ' the auto-size flag, the length and density percentages and the font size.
                    If l_PathType < CustomPath_StartNumber Then

                        Call TranslatePoints(pathType, GraphPathPoints(i).X, GraphPathPoints(i).Y,
                        2, 0, rect2.Width, rect2.Height, PathWidth, PathHeight,
                        AutoPathLength <> 0,
                        TextPathLengthPre, AutoPathLenCharsDensity * 100, l_FontSize)
                    Else
                        If Not CustomPath_d3D_Mode Then
                            ' X is mirrored against the layout width, and Y is shifted up by the
                            ' text block height less InsetPre percent of it: size 20, one line and
                            ' InsetPre 50 move Y from 15 to 5. The last argument is PathTensPre
                            ' percent of the layout height.
                            l_CustomPath.TranslateToPathCoords(rect2.Width - GraphPathPoints(i).X, GraphPathPoints(i).Y - l_FontSize * ((uBoundStrings)) + l_FontSize * ((uBoundStrings)) * InsetPre / 100,
                                                              tmpX, tmpY, Text_Related_Angle,
                                                              PathTensPre / 100 * rect2.Height)
                        Else
                            ' 3D mode uses the same coordinates but passes CustomPath_d3DAngle
                            ' (270) as the angle argument.
                            l_CustomPath.TranslateToPathCoords(rect2.Width - GraphPathPoints(i).X, GraphPathPoints(i).Y - l_FontSize * ((uBoundStrings)) + l_FontSize * ((uBoundStrings)) * InsetPre / 100,
                                                              tmpX, tmpY, CustomPath_d3DAngle,
                                                              PathTensPre / 100 * rect2.Height)

                        End If

                        ' The contour's results replace the point, so the collected arrays hold
                        ' path coordinates for both kinds of transform.
                        GraphPathPoints(i).X = tmpX
                        GraphPathPoints(i).Y = tmpY

                    End If

                    If GraphPathPoints(i).X < CalcPathMaxWi Then CalcPathMaxWi = GraphPathPoints(i).X
                    If GraphPathPoints(i).Y < CalcPathMaxHe Then CalcPathMaxHe = GraphPathPoints(i).Y

                Next i
                ' Each section's points are kept as one array, in the order they were read.
                CalculatedPoints.Add(GraphPathPoints)

            End If
            ctmppath1.Dispose()
            ctmppath1 = Nothing
        Next MarkersCount

        For MarkersCount = 1 To CalculatedPoints.Count
            GraphPathPoints = CalculatedPoints(MarkersCount)
            For i = 0 To UBound(GraphPathPoints)

            Next i
            ' Each point array becomes one closed figure of straight lines in pPath1, so glyph
            ' outlines and their inner holes remain separate figures for the fill rule.
            pPath1.AddLines(GraphPathPoints)

            pPath1.CloseFigure()
        Next MarkersCount

        iGr = Graphics.FromImage(l_OutputBitmap)
        ' Opaque white brush for the glyphs.
        As2 = New SolidBrush(Color.FromArgb(255, 255, 255, 255))

        Dim Bounds As RectangleF
        ' Premade contours can yield coordinates anywhere, so the drawing is moved to put the
        ' path's top-left corner at (0,0) and then shrunk on each axis that is larger than the
        ' bitmap; a path 500 wide on a 250 wide bitmap is scaled by 0.5 horizontally. Smaller
        ' paths are not enlarged. Formula transforms skip this and are drawn at the coordinates
        ' they produce.
        If l_PathType >= CustomPath_StartNumber Then
            Bounds = pPath1.GetBounds

            iGr.TranslateTransform(-Bounds.Left, -Bounds.Top)

            If Bounds.Width > l_OutputBitmap.Width Then
                ' Append applies the scale after the translation, so the shift to the origin is
                ' made in unscaled units.
                iGr.ScaleTransform(l_OutputBitmap.Width / Bounds.Width, 1, Drawing2D.MatrixOrder.Append)
            End If
            If Bounds.Height > l_OutputBitmap.Height Then
                iGr.ScaleTransform(1, l_OutputBitmap.Height / Bounds.Height, Drawing2D.MatrixOrder.Append)
            End If

        End If

        pPath1.FillMode = Drawing2D.FillMode.Alternate
        ' Antialiasing only for full renders with AntiAlias 1.
        If AntiAlias = 1 And Not l_RenderForPreviewMode Then
            iGr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            iGr.SmoothingMode = Drawing2D.SmoothingMode.None
        End If
        ' The fill mode is set twice; Winding, set last, is the one in force for FillPath.
        pPath1.FillMode = Drawing2D.FillMode.Winding


        iGr.FillPath(As2, pPath1)

        gPI1.Dispose()
        TextPath.Dispose()
        pPath1.Dispose()
        As2.Dispose()
        iGr.Dispose()


    End Sub

    ''' <summary>
    ''' Maps one flat-layout point onto a formula path, overwriting X and Y. X is the distance along
    ''' the text line and Y the distance down from the top of the layout. Each case first turns X
    ''' into an angle A1 in radians, then builds the new point from A1, Y and the output size.
    ''' Values with no case, the premade contours, leave the point as it was.
    ''' </summary>
    Private Sub TranslatePoints(ByVal l_TransformType As TextOverPath_PathType, ByRef X As Double, ByRef Y As Double, _
                                Optional ByVal StretchFactor As Double = 2, Optional ByVal PhaseAngleDeg As Double = 0, _
                                Optional ByVal PathMaxWi As Double = 0, Optional ByVal PathMaxHe As Double = 0, _
                                  Optional ByVal OutWi As Double = 0, Optional ByVal OutHe As Double = 0, _
                                  Optional ByVal AutoSize As Boolean = True, _
                                  Optional ByVal TextLengthPre As Double = 100, Optional ByVal RelativeWidthPre As Double = 100, Optional ByVal l_FontSize As Double = 30)
        Dim tmpPI As Double = 100
        Dim StartPoint As Double
        Dim x2 As Double
        Dim tmpStart As Double
        Dim maxRectWi As Double
        Dim A1 As Double
        Dim ONEhalfHgT As Double
        Dim LessThanHalfHgT As Double
        Dim factor As Double
        tmpStart = -1000
        x2 = -1000
        StartPoint = 0
        ' A zero output width falls back to the flat layout width.
        If OutWi = 0 Then OutWi = PathMaxWi
        If OutHe = 0 Then OutWi = PathMaxHe
        ' Auto-size reference length: 1.5 times the sum of the output half-sizes; for 250 by 250
        ' it is (125 + 125) * 1.5 = 375.
        maxRectWi = (OutWi / 2 + OutHe / 2) * 1.5
        ' The layout height is enlarged by 30 percent before it is used for margins and scaling,
        ' so 40 becomes 52.
        PathMaxHe *= 1.3
        Select Case l_TransformType
            ' Wave: the text rides a sine across the width, each point keeping its own offset
            ' below the moving top.
            Case TextOverPath_PathType.WaveTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    ' Auto-size angle: X over (maxRectWi / RelativeWidthPre * 100), times 360
                    ' degrees, halved and converted to radians; with maxRectWi 375 and
                    ' RelativeWidthPre 100, X = 375 gives pi. PhaseAngleDeg is doubled first so
                    ' the halving leaves it at its given value.
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    ' Font size factor: size 20 gives 4 - 1 = 3, size 30 gives 2, size 50 gives 0
                    ' and larger sizes turn the angle negative.
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    ' Manual length: at TextLengthPre 100 the layout width PathMaxWi maps to 360 *
                    ' 99 / 100 = 356.4 degrees.
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If


                ' X follows the angle linearly, one full turn spanning OutWi. With a 250 by 250
                ' box and size 20 the auto-size result equals the input: X = 375 gives A1 = 3 pi,
                ' which maps back to 375.
                X = ((A1 / (2 * Math.PI)) * (OutWi))
                ' The vertical margin (OutHe - PathMaxHe) / 2 is both offset and amplitude: OutHe
                ' 250 and PathMaxHe 52 give 99, so the top of the text moves between 0 and 198 and
                ' its bottom never passes 250.
                Y = (OutHe - PathMaxHe) / 2 + Y + (OutHe - PathMaxHe) / 2 * Math.Sin(A1 + Math.PI)

            ' Double wave: the angle is divided by 1.5, compressing the text along the width, and
            ' the sine runs at twice the angle, giving two periods per OutWi where Wave has one.
            Case TextOverPath_PathType.DoubleWaveTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * ((4 - (0.1 * (l_FontSize - 10))) / 1.5)
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If

                X = ((A1 / (2 * Math.PI)) * (OutWi))
                Y = (OutHe - PathMaxHe) / 2 + Y + (OutHe - PathMaxHe) / 2 * Math.Sin((A1 * 2) + Math.PI)

            ' Bottom wave: Y is scaled by Y / PathMaxHe, so the top of the layout (Y = 0) stays on
            ' y = 0 while the bottom edge follows the wave. X here spans OutWi less a quarter of
            ' PathMaxHe.
            Case TextOverPath_PathType.BottomWaveTopLineTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                Y = ((OutHe - PathMaxHe) / 2 + Y + (OutHe - PathMaxHe) / 2 * Math.Sin(A1)) * (Y / PathMaxHe)

            ' Top wave mirrors that using PathMaxHe - Y: the layout bottom (Y = PathMaxHe) lands
            ' exactly on OutHe and the top edge follows the wave.
            Case TextOverPath_PathType.TopWaveBottonLineTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                Y = OutHe - (((OutHe - PathMaxHe) / 2 + (PathMaxHe - Y) + (OutHe - PathMaxHe) / 2 * Math.Sin(A1)) * ((PathMaxHe - Y) / PathMaxHe))


            ' Two-sided wave: ONEhalfHgT is a band height swinging between 0.7 * OutHe plus and
            ' minus OutHe / 3, about 92 to 258 for OutHe 250, with the constant as a fixed offset
            ' inside the sine.
            Case TextOverPath_PathType.BottomWaveTopWaveTransform1
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                ONEhalfHgT = OutHe / 3 * (Math.Sin(((A1) * 2) - 2.243994752564138)) + (OutHe * 0.7)
                LessThanHalfHgT = -ONEhalfHgT
                factor = (ONEhalfHgT - LessThanHalfHgT) / PathMaxHe
                ' With LessThanHalfHgT = -ONEhalfHgT this reduces to (OutHe - ONEhalfHgT) / 2 + Y
                ' * ONEhalfHgT / PathMaxHe: the layout is stretched to the band height and centred
                ' on OutHe / 2, so top and bottom edges mirror each other.
                Y = (OutHe - (((-LessThanHalfHgT - (Y * factor))))) / 2


            ' Same band as the previous case with the sine at four times the angle, so the band
            ' height changes twice as often across the width.
            Case TextOverPath_PathType.BottomWaveTopWaveTransform2
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                ONEhalfHgT = OutHe / 3 * (Math.Sin(((A1) * 4) - 2.243994752564138)) + (OutHe * 0.7)
                LessThanHalfHgT = -ONEhalfHgT
                factor = (ONEhalfHgT - LessThanHalfHgT) / PathMaxHe
                Y = (OutHe - (((-LessThanHalfHgT - (Y * factor))))) / 2

            ' Top and bottom edges use separate sines with different fixed offsets, so the band is
            ' not centred: the layout top lands at (OutHe - B) / 2 and the bottom at (OutHe + A) /
            ' 2, where A is ONEhalfHgT and B is minus LessThanHalfHgT.
            Case TextOverPath_PathType.BottomWaveTopWaveTransform3
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                ONEhalfHgT = OutHe / 3 * (Math.Sin(((A1) * 2) + 8.482300164692441)) + (OutHe * 0.7)
                LessThanHalfHgT = -(OutHe / 3 * (Math.Sin(((A1) * 2) - 2.243994752564138)) + (OutHe * 0.7))
                factor = (ONEhalfHgT - LessThanHalfHgT) / PathMaxHe
                Y = (OutHe - (((-LessThanHalfHgT - (Y * factor))))) / 2


            ' Banner: same centred-band formula, with the band height swinging from 0 to OutHe
            ' through a sine of A1 / 1.5 plus a fixed offset; where that sine is at its minimum
            ' the band, and the text with it, shrinks to zero height.
            Case TextOverPath_PathType.Banner1
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                ONEhalfHgT = OutHe / 2 * (Math.Sin(((A1) / 1.5) + 5.511566058929462)) + (OutHe * 0.5)
                LessThanHalfHgT = -ONEhalfHgT
                factor = (ONEhalfHgT - LessThanHalfHgT) / PathMaxHe
                Y = (OutHe / 2 - (-LessThanHalfHgT - (Y * factor)) / 2)

            ' Second banner: amplitude OutHe / 3 around 0.75 * OutHe, so the band stays between
            ' about 0.42 and 1.08 of OutHe, and the angle is shifted by 1.5 pi before the
            ' division.
            Case TextOverPath_PathType.Banner2
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                    A1 = A1 * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                X = (((A1 / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))))
                ONEhalfHgT = OutHe / 3 * (Math.Sin(((A1 + (1.5 * Math.PI)) / 1.5) + 5.511566058929462)) + (OutHe * 0.75)
                LessThanHalfHgT = -ONEhalfHgT
                factor = (ONEhalfHgT - LessThanHalfHgT) / PathMaxHe
                Y = (OutHe / 2 - (-LessThanHalfHgT - (Y * factor)) / 2)

            ' Circle or ellipse around the centre of the output box.
            Case TextOverPath_PathType.CircleTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    ' The 180 degree shift is applied after halving, so X = 0 gives A1 = -pi, the
                    ' leftmost point, and growing X moves through the top (A1 = -pi / 2) because
                    ' screen Y grows downward.
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 - 180) / 180 * Math.PI
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg - 180) / 180) * Math.PI

                End If
                ' Y is subtracted from both half-axes, so the top of the layout (Y = 0) sits on
                ' the rim and lower parts of each glyph move toward the centre; with a 250 by 250
                ' box, X = 0 and Y = 10 the point lands at (10, 125).
                X = (OutWi / 2) + ((OutWi / 2 - Y) * Math.Cos(A1))
                Y = (OutHe / 2) + ((OutHe / 2 - Y) * Math.Sin(A1))


            ' Half ellipse: the angle uses 180 instead of 360 degrees per span, and the centre is
            ' the middle of the bottom edge (OutWi / 2, OutHe), with radii OutWi / 2 - Y and OutHe
            ' - Y.
            Case TextOverPath_PathType.ArcConvexTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 180 + PhaseAngleDeg) / 2 - 180) / 180 * Math.PI
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 180 + PhaseAngleDeg - 180) / 180) * Math.PI

                End If
                X = (OutWi / 2) + ((OutWi / 2 - Y) * Math.Cos(A1))
                Y = (OutHe) + ((OutHe - Y) * Math.Sin(A1))

            ' Arc hanging from the top edge: the centre is (OutWi / 2, 0), and since sin(A1) is
            ' negative between -pi and 0 the negated term places points below the top. Radii use
            ' PathMaxHe - Y, so the bottom of the layout is on the outer rim and glyph tops point
            ' toward the centre.
            Case TextOverPath_PathType.ArcConcaveTransform
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 180 + PhaseAngleDeg) / 2 - 180) / 180 * Math.PI
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 180 + PhaseAngleDeg - 180) / 180) * Math.PI

                End If
                X = (OutWi / 2) + ((OutWi / 2 - (PathMaxHe - Y)) * Math.Cos(A1))
                Y = (-(OutHe - (PathMaxHe - Y)) * Math.Sin(A1))


            ' Cylinder: the angle is turned by pi, X takes the cosine as on the circle, and Y
            ' follows a wave whose margin uses the smaller of OutHe and OutWi / 2; for 250 by 250
            ' and PathMaxHe 52 that margin is (125 - 52) / 2 = 36.5.
            Case TextOverPath_PathType.Celender3D
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 / 180) * Math.PI
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg) / 180) * Math.PI

                End If
                A1 += Math.PI
                X = (OutWi / 2) + ((OutWi / 2 - Y) * Math.Cos(A1))
                Y = (Math.Min(OutHe, OutWi / 2) - PathMaxHe) / 2 + Y + (Math.Min(OutHe, OutWi / 2) - PathMaxHe) / 2 * Math.Sin(A1)

            ' Spiral: as the circle, but each radius shrinks by 6 pixels per radian past the start
            ' (A1 + pi); after one full turn that is 2 pi * 6, about 37.7 pixels.
            Case TextOverPath_PathType.Spiral1
                If AutoSize Then
                    PhaseAngleDeg = PhaseAngleDeg * 2
                    A1 = (((X / (maxRectWi / RelativeWidthPre * 100)) * 360 + PhaseAngleDeg) / 2 - 180) / 180 * Math.PI
                Else
                    A1 = (((X / (PathMaxWi / (TextLengthPre - 1) * 100)) * 360 + PhaseAngleDeg - 180) / 180) * Math.PI

                End If
                X = (OutWi / 2) + ((OutWi / 2 - Y - (A1 + Math.PI) * 6) * Math.Cos(A1))
                Y = (OutHe / 2) + ((OutHe / 2 - Y - (A1 + Math.PI) * 6) * Math.Sin(A1))


        End Select
    End Sub

    ''' <summary>
    ''' Returns the box size less the font size times the square root of 2 on each axis: font size
    ''' 20 and width 250 give 250 - 28.28, stored as 222.
    ''' </summary>
    Public Sub GetPathWiHe(ByRef PathWi As Long, ByRef PathHe As Long)
        PathWi = CLng(Math.Abs(l_Width) - Math.Sqrt(2 * (Me.Font.Size ^ 2)))
        PathHe = CLng(Math.Abs(l_Height) - Math.Sqrt(2 * (Me.Font.Size ^ 2)))
        '   draw function move from class 2010 draw width absolute value of width or abs of height...class2010draw function will compensate negative dimentions...
    End Sub

    ''' <summary>
    ''' The setter clears 3D mode before storing; for premade values RefreshCustomPathPointsValues
    ''' loads the contour and sets the mode again from the value, while formula values leave it off.
    ''' </summary>
    Public Property pathType() As TextOverPath_PathType
        Get
            pathType = l_PathType
        End Get
        Set(ByVal Value As TextOverPath_PathType)
            CustomPath_d3D_Mode = False
            l_PathType = Value
            If l_PathType >= CustomPath_StartNumber Then
                Call RefreshCustomPathPointsValues()
            End If

        End Set
    End Property
    ''' <summary>
    ''' The getter returns l_Width in either branch, so a negative width keeps its sign for callers.
    ''' </summary>
    Public Property Width() As Long
        Get
            If l_Width > 0 Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get
        Set(ByVal Value As Long)
            ' Positive values are stored as they are; zero and negative values are stored with a
            ' ceiling of -1, so 0 becomes -1 and the stored width is never 0.
            If Value > 0 Then
                l_Width = Value
                If l_Width < 1 Then
                    l_Width = 1
                End If
            Else
                l_Width = Value
                If l_Width > -1 Then
                    l_Width = -1
                End If
            End If
            ' Every assignment copies the width to l_CustomPath and reloads the contour, even when
            ' the path type is a formula transform.
            l_CustomPath.Width = l_Width
            Call RefreshCustomPathPointsValues()

        End Set
    End Property
    ''' <summary>
    ''' Same rules as Width: never 0, sign kept, and each assignment updates l_CustomPath.Height and
    ''' reloads the contour.
    ''' </summary>
    Public Property Height() As Long
        Get
            If l_Height > 0 Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get
        Set(ByVal Value As Long)
            If Value > 0 Then
                l_Height = Value
                If l_Height < 1 Then
                    l_Height = 1
                End If
            Else
                l_Height = Value
                If l_Height > -1 Then
                    l_Height = -1
                End If
            End If
            l_CustomPath.Height = l_Height
            Call RefreshCustomPathPointsValues()

        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for a value with no case. Values of 2000 and up are named "3D " plus the
    ''' name of the matching flat shape.
    ''' </summary>
    Public Function GetPathFriendlyNameForView(ByVal PathID As TextOverPath_PathType) As String
        ' Values below 2000 are named from the first list directly; 3D values mostly reuse it by
        ' calling this function with their flat twin, which always lands in that first list.
        If PathID < CustomPath3D_StartNumber Then
            Select Case PathID
                Case TextOverPath_PathType.CircleTransform
                    GetPathFriendlyNameForView = "Circle/Ellipse"
                Case TextOverPath_PathType.ArcConvexTransform
                    GetPathFriendlyNameForView = "Arc Convex"
                Case TextOverPath_PathType.ArcConcaveTransform
                    GetPathFriendlyNameForView = "Arc Concave"
                Case TextOverPath_PathType.WaveTransform
                    GetPathFriendlyNameForView = "Wave"
                Case TextOverPath_PathType.DoubleWaveTransform
                    GetPathFriendlyNameForView = "Double Wave"
                Case TextOverPath_PathType.TopWaveBottonLineTransform
                    GetPathFriendlyNameForView = "Top Wave"
                Case TextOverPath_PathType.BottomWaveTopLineTransform
                    GetPathFriendlyNameForView = "Bottom Wave"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform1
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (1)"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform2
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (2)"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform3
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (3)"
                Case TextOverPath_PathType.Celender3D
                    GetPathFriendlyNameForView = "3D Celender"
                Case TextOverPath_PathType.Banner1
                    GetPathFriendlyNameForView = "Banner (1)"
                Case TextOverPath_PathType.Banner2
                    GetPathFriendlyNameForView = "Banner (2)"
                Case TextOverPath_PathType.Spiral1
                    GetPathFriendlyNameForView = "Spiral"
                Case TextOverPath_PathType.CustomPath_Rectangle
                    GetPathFriendlyNameForView = "Rectangle"
                Case TextOverPath_PathType.CustomPath_TriAngle
                    GetPathFriendlyNameForView = "TriAngle"
                Case TextOverPath_PathType.CustomPath_RoundedRectangle1
                    GetPathFriendlyNameForView = "Rounded Rectangle"
                Case TextOverPath_PathType.CustomPath_RoundedHalfCircle1
                    GetPathFriendlyNameForView = "Rounded Half Circle"
                Case TextOverPath_PathType.CustomPath_Shield1
                    GetPathFriendlyNameForView = "Shield"
                Case TextOverPath_PathType.CustomPath_Heart
                    GetPathFriendlyNameForView = "Heart"
                Case TextOverPath_PathType.CustomPath_Arrow1
                    GetPathFriendlyNameForView = "Arrow (1)"
                Case TextOverPath_PathType.CustomPath_Arrow2
                    GetPathFriendlyNameForView = "Arrow (2)"
                Case TextOverPath_PathType.CustomPath_Arrow3
                    GetPathFriendlyNameForView = "Arrow (3)"
                Case TextOverPath_PathType.CustomPath_Arrow4
                    GetPathFriendlyNameForView = "Arrow (4)"
                Case TextOverPath_PathType.CustomPath_Arrow5
                    GetPathFriendlyNameForView = "Arrow (5)"
                Case TextOverPath_PathType.CustomPath_Star1
                    GetPathFriendlyNameForView = "Star (1)"
                Case TextOverPath_PathType.CustomPath_Star2
                    GetPathFriendlyNameForView = "Star (2)"
                Case TextOverPath_PathType.CustomPath_Cat1
                    GetPathFriendlyNameForView = "Cat"
                Case TextOverPath_PathType.CustomPath_Dog2
                    GetPathFriendlyNameForView = "Dog (1)"
                Case TextOverPath_PathType.CustomPath_Dog3
                    GetPathFriendlyNameForView = "Dog (2)"
                Case TextOverPath_PathType.CustomPath_Dog4
                    GetPathFriendlyNameForView = "Dog (3)"
                Case TextOverPath_PathType.CustomPath_Dog5
                    GetPathFriendlyNameForView = "Dog (4)"
                Case TextOverPath_PathType.CustomPath_ButterFly1
                    GetPathFriendlyNameForView = "Butterfly (1)"
                Case TextOverPath_PathType.CustomPath_ButterFly2
                    GetPathFriendlyNameForView = "Butterfly (2)"
                Case TextOverPath_PathType.CustomPath_ButterFly3
                    GetPathFriendlyNameForView = "Butterfly (3)"
                Case TextOverPath_PathType.CustomPath_ButterFly4
                    GetPathFriendlyNameForView = "Butterfly (4)"
                Case TextOverPath_PathType.CustomPath_Horse1
                    GetPathFriendlyNameForView = "Horse (1)"
                Case TextOverPath_PathType.CustomPath_Horse2
                    GetPathFriendlyNameForView = "Horse (2)"
            End Select
        Else
            Select Case PathID
                ' Shapes that exist only in 3D get fixed names, since there is no flat value to
                ' look up.
                Case TextOverPath_PathType.CustomPath_Dog1_3D
                    GetPathFriendlyNameForView = "3D Dog"
                Case TextOverPath_PathType.CustomPath_Cat1_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Cat1)
                Case TextOverPath_PathType.CustomPath_Tarnegol1_3D
                    GetPathFriendlyNameForView = "3D Rooster"
                Case TextOverPath_PathType.CustomPath_Dog2_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Dog2)
                Case TextOverPath_PathType.CustomPath_Dog3_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Dog3)
                Case TextOverPath_PathType.CustomPath_Dog4_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Dog4)
                Case TextOverPath_PathType.CustomPath_Dog5_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Dog5)
                Case TextOverPath_PathType.CustomPath_Dog6_3D
                    GetPathFriendlyNameForView = "3D Dog (5)"
                Case TextOverPath_PathType.CustomPath_ButterFly1_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_ButterFly1)
                Case TextOverPath_PathType.CustomPath_ButterFly2_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_ButterFly2)
                Case TextOverPath_PathType.CustomPath_ButterFly3_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_ButterFly3)
                Case TextOverPath_PathType.CustomPath_ButterFly4_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_ButterFly4)
                Case TextOverPath_PathType.CustomPath_Horse1_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Horse1)
                Case TextOverPath_PathType.CustomPath_Horse2_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(TextOverPath_PathType.CustomPath_Horse2)
                Case Else
                    ' The enum values reaching this branch are 2000 to 2012, each equal to its
                    ' flat shape plus 1000, so 2005 becomes "3D Heart".
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(PathID - 1000)
            End Select

        End If
    End Function


End Class
