''' <summary>
''' Holds the paired colors used to draw editing overlays such as move-resize points, rotate lines,
''' surrounding rectangles, curve control points and clip rectangles. The constructor fills every
''' field with defaults, and SetNoneActiveObjColorSet and SetCropFrameColorSet each overwrite only a
''' few of them, so the result depends on calling them after construction.
''' </summary>
Public Class ClsInterfaceColorSet
    Public MoveResizePoint_Interface_Color1 As Color
    Public MoveResizePoint_Interface_Color2 As Color
    Public RotateLine_Interface_Color1 As Color
    Public RotateLine_Interface_Color2 As Color
    Public ObjSourndRect_Interface_Color1 As Color
    Public ObjSourndRect_Interface_Color2 As Color
    Public LineThicknessPoint_Interface_Color1 As Color
    Public LineThicknessPoint_Interface_Color2 As Color
    Public CurveControlPoint_Interface_Color1 As Color
    Public CurveControlPoint_Interface_Color2 As Color
    Public EditStyle_ExtraInterface_LineColor1 As Color
    Public EditStyle_ExtraInterface_MoveResizePoint_Color1 As Color
    Public EditStyle_ExtraInterface_MoveResizePoint_Color2 As Color
    Public EditClipInteface_ClipRect_Color1 As Color
    Public EditClipInteface_ClipRect_Color2 As Color

    Public MoveResize_SelectionArea_Point_Interface_Color1 As Color
    Public MoveResize_SelectionArea_Point_Interface_Color2 As Color

    Public MoveResize_SelectionArea_ContentTransform_Point_Interface_Color1 As Color
    Public MoveResize_SelectionArea_ContentTransform_Point_Interface_Color2 As Color

    ''' <summary>
    ''' Fades the surrounding rectangle to alpha 92 and gives rotate lines the same colors;
    ''' MoveResizePoint_Interface_Color1 and every other field keep their current values.
    ''' </summary>
    Public Sub SetNoneActiveObjColorSet()
        MoveResizePoint_Interface_Color2 = Color.FromArgb(255, 128, 128, 128)
        ObjSourndRect_Interface_Color1 = Color.FromArgb(92, 255, 255, 255)
        ObjSourndRect_Interface_Color2 = Color.FromArgb(92, 128, 128, 128)
        ' Color is a structure, so these copies do not follow later changes to the surrounding
        ' rectangle colors.
        RotateLine_Interface_Color1 = ObjSourndRect_Interface_Color1
        RotateLine_Interface_Color2 = ObjSourndRect_Interface_Color2
    End Sub

    ''' <summary>
    ''' Changes only the first move-resize point color, to the same blue the constructor uses for
    ''' selection area points.
    ''' </summary>
    Public Sub SetCropFrameColorSet()
        'Used to be applied on Color theme 3
        MoveResizePoint_Interface_Color1 = Color.FromArgb(255, 49, 106, 197)
    End Sub

    Public Sub New()
        MoveResizePoint_Interface_Color1 = Color.Red
        MoveResizePoint_Interface_Color2 = Color.White
        RotateLine_Interface_Color1 = Color.Black
        RotateLine_Interface_Color2 = Color.White
        ' Alpha values below 255, such as 200 for the surrounding and clip rectangles and 192 for
        ' edit style colors, make those overlays translucent over the image.
        ObjSourndRect_Interface_Color1 = Color.FromArgb(200, 255, 255, 255)
        ObjSourndRect_Interface_Color2 = Color.FromArgb(200, 128, 128, 128)
        LineThicknessPoint_Interface_Color1 = Color.FromArgb(255, 0, 128, 255)
        LineThicknessPoint_Interface_Color2 = Color.White

        CurveControlPoint_Interface_Color1 = Color.FromArgb(255, 0, 128, 255)
        CurveControlPoint_Interface_Color2 = Color.White

        EditStyle_ExtraInterface_LineColor1 = Color.FromArgb(192, 255, 255, 255)

        EditStyle_ExtraInterface_MoveResizePoint_Color1 = Color.FromArgb(192, 0, 0, 200)
        EditStyle_ExtraInterface_MoveResizePoint_Color2 = Color.FromArgb(192, 255, 255, 255)

        EditClipInteface_ClipRect_Color1 = Color.FromArgb(200, 255, 255, 255)
        EditClipInteface_ClipRect_Color2 = Color.FromArgb(200, 128, 128, 128)



        MoveResize_SelectionArea_Point_Interface_Color1 = Color.FromArgb(255, 49, 106, 197)
        MoveResize_SelectionArea_Point_Interface_Color2 = Color.White

        MoveResize_SelectionArea_ContentTransform_Point_Interface_Color1 = Color.FromArgb(255, 0, 0, 112)
        MoveResize_SelectionArea_ContentTransform_Point_Interface_Color2 = Color.White


    End Sub

End Class
