''' <summary>
''' Holds coordinates only, with no behavior: X and Y values kept in parallel arrays and scalars, a
''' Point array, and an extra-interface type that starts as NoExtraInterface.
''' </summary>
Public Class ClsVObjVisualInterfaceRelateds
    ''' <summary>
    ''' Bounds (3, 3) mean 0 to 3 in each dimension, so each array holds 4×4 = 16 entries. Matching
    ''' X and Y arrays are indexed alike.
    ''' </summary>
    Public InterfaceSquarePointsX(3, 3) As Integer
    Public InterfaceSquarePointsY(3, 3) As Integer

    Public InterfaceRotatePointX As Integer
    Public InterfaceRotatePointY As Integer
    Public InterfaceShapeOutlineWPointX As Integer
    Public InterfaceShapeOutlineWPointY As Integer
    ''' <summary>
    ''' Bounds (2, 2) give 3×3 = 9 entries.
    ''' </summary>
    Public InterfaceExtraNOTVisibleRotatePointX(2, 2) As Integer
    Public InterfaceExtraNOTVisibleRotatePointY(2, 2) As Integer
    Public InterfaceMenuButtonPointX As Integer
    Public InterfaceMenuButtonPointY As Integer

    ''' <summary>
    ''' Declared without a size, so it stays Nothing until assigned.
    ''' </summary>
    Public IntrefaceCurvePoints() As Point

    Public ExtraTransformInterface_Type As CtlPPPImager.ExtraVObjectInterfaceType = CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface
    Public ExtraTransformInterface_Style_SquarePointsX(3, 3) As Integer
    Public ExtraTransformInterface_Style_SquarePointsY(3, 3) As Integer
    Public ExtraTransformInterface_Style_RotatePointX As Integer
    Public ExtraTransformInterface_Style_RotatePointY As Integer
    Public ExtraTransformInterface_Style_GradCenterPointX As Integer
    Public ExtraTransformInterface_Style_GradCenterPointY As Integer
End Class
