''' <summary>
''' Keeps an X and Y size in whole pixels together with a DPI and a display unit, and converts them
''' to and from pixels, inches or centimeters. Setting Units or DPI recomputes l_UnitsFactor, the
''' amount of the current unit per pixel, which x_InCurrentUnits and y_InCurrentUnits multiply by
''' when reading and divide by when writing.
''' </summary>
Public Class ClsGeometricUnits
    Const InchFactor As Double = 2.54 'Cm equivalent

    Dim l_Units As EnumUnitsName = EnumUnitsName.Pixels
    Dim l_UnitsName As String = "px"

    Dim l_Dpi As Double = 1
    ''' <summary>
    ''' Units per pixel; every branch of SetUnitsFactor leaves it positive because DPI is kept above
    ''' zero.
    ''' </summary>
    Dim l_UnitsFactor As Double = 1

    Dim l_X_InPixels As Long = 1
    Dim l_Y_InPixels As Long = 1

    Public Sub New()
        Units = EnumUnitsName.Pixels
    End Sub

    Public Property Units As EnumUnitsName
        Get
            Units = l_Units
        End Get
        Set(value As EnumUnitsName)
            l_Units = value
            Select Case l_Units
                Case EnumUnitsName.Pixels
                    l_UnitsName = "px"
                Case EnumUnitsName.Inches
                    l_UnitsName = "In"
                Case EnumUnitsName.Centimeters
                    l_UnitsName = "cm"
                Case Else
                    l_UnitsName = "px"
            End Select
            SetUnitsFactor()
        End Set
    End Property

    Private Sub SetUnitsFactor()
        On Error GoTo L0
        ' Example: at 96 DPI in centimeters the factor is 2.54 / 96, so 192 pixels read as 5.08
        ' cm.
        If l_Dpi > 0 Then
            Select Case l_Units
                Case EnumUnitsName.Pixels
                    l_UnitsFactor = 1
                Case EnumUnitsName.Inches
                    l_UnitsFactor = 1 / l_Dpi
                Case EnumUnitsName.Centimeters
                    l_UnitsFactor = (1 / l_Dpi) * InchFactor
                Case Else
                    l_UnitsFactor = 1
            End Select

            Exit Sub
        End If
        l_UnitsFactor = 1
        Exit Sub
L0:
        l_UnitsFactor = 1
    End Sub

    Public Property X_InPixels As Double
        Get
            X_InPixels = l_X_InPixels
        End Get
        Set(value As Double)
            ' The Long field rounds the assigned Double to a whole pixel.
            l_X_InPixels = value
        End Set
    End Property

    Public Property Y_InPixels As Double
        Get
            Y_InPixels = l_Y_InPixels
        End Get
        Set(value As Double)
            l_Y_InPixels = value
        End Set
    End Property

    Public Property DPI As Double
        Get
            DPI = l_Dpi
        End Get
        Set(value As Double)
            If value > 0 Then
                l_Dpi = value
            Else
                l_Dpi = 1
            End If
            SetUnitsFactor()
        End Set
    End Property

    Public Property x_InCurrentUnits As Double
        Get
            ' Results are rounded to two decimals, and the setter divides by the factor and rounds
            ' back to whole pixels, so a value written in inches or centimeters may read back
            ' slightly different.
            x_InCurrentUnits = Math.Round(X_InPixels * l_UnitsFactor, 2)
        End Get
        Set(value As Double)
            X_InPixels = Math.Round(value / l_UnitsFactor)
        End Set
    End Property

    Public Property y_InCurrentUnits As Double
        Get
            y_InCurrentUnits = Math.Round(Y_InPixels * l_UnitsFactor, 2)
        End Get
        Set(value As Double)
            Y_InPixels = Math.Round(value / l_UnitsFactor)
        End Set
    End Property

    Public ReadOnly Property UnitsName As String
        Get
            UnitsName = l_UnitsName
        End Get
    End Property

    Public Sub ClonClsGeometricUnitsTo(ByRef Des_ClsGeometricUnits As ClsGeometricUnits)
        ' The caller's reference is replaced by a new object rather than updated, and DPI is
        ' copied after Units so its setter computes the final factor with the copied DPI.
        Des_ClsGeometricUnits = Nothing
        Des_ClsGeometricUnits = New ClsGeometricUnits
        Des_ClsGeometricUnits.Units = Me.Units
        Des_ClsGeometricUnits.X_InPixels = Me.X_InPixels
        Des_ClsGeometricUnits.Y_InPixels = Me.Y_InPixels
        Des_ClsGeometricUnits.DPI = Me.DPI
    End Sub

End Class
