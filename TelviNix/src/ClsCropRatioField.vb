''' <summary>
''' Describes a crop size as a width and height in a unit, plus optional text, and formats it as a
''' label showing the size, a unit name and the reduced whole-number ratio.
''' </summary>
Public Class ClsCropRatioField
    Public CropRatio_Wi As Single = 1
    Public CropRatio_He As Single = 1
    Public CropRatio_Units As EnumUnitsName
    Public AdditionalInfo As String

    Public Sub New(Optional l_CropRatio_Wi As Single = 1, Optional l_CropRatio_He As Single = 1, _
    Optional l_CropRatio_Units As EnumUnitsName = EnumUnitsName.Inches, Optional l_AdditionalInfo As String = "")
        ' Zero or negative sides are replaced by 1.
        CropRatio_Wi = IIf(l_CropRatio_Wi > 0, l_CropRatio_Wi, 1)
        CropRatio_He = IIf(l_CropRatio_He > 0, l_CropRatio_He, 1)
        CropRatio_Units = l_CropRatio_Units
        AdditionalInfo = l_AdditionalInfo
    End Sub

    ''' <summary>
    ''' The unit label comes from the argument, not from CropRatio_Units. The ratio part takes
    ''' both sides to hundredths and divides them by their greatest common factor.
    ''' </summary>
    Public Function GetFieldName(Optional l_UnitsName As EnumUnitsName = EnumUnitsName.Inches) As String

        ' Example: 8.5 by 11 gives 850 and 1100, common factor 50, and the label "(8.5 x 11) In,
        ' 17:22 Ratio".
        Dim l_Wi As Long = CLng(Math.Round(CropRatio_Wi * 100))
        Dim l_He As Long = CLng(Math.Round(CropRatio_He * 100))
        Dim l_GCF As Long = RatioGCF(l_Wi, l_He)
        Dim l_RetFieldName As String
        Dim l_Units As New ClsGeometricUnits

        l_Units.Units = l_UnitsName

        l_RetFieldName = "(" & Math.Round(CropRatio_Wi, 2) & " x " & Math.Round(CropRatio_He, 2) & _
                         IIf(AdditionalInfo = "", "", " | " & AdditionalInfo) & ") " & _
            l_Units.UnitsName & ", " & (l_Wi \ l_GCF) & ":" & (l_He \ l_GCF) & " Ratio"

        GetFieldName = l_RetFieldName
    End Function

    Private Function RatioGCF(ByVal a As Long, ByVal b As Long) As Long
        Dim t As Long
        a = Math.Abs(a)
        b = Math.Abs(b)
        Do While b <> 0
            t = a Mod b
            a = b
            b = t
        Loop
        ' Euclid's algorithm; when both inputs are 0 it returns 1, so the integer divisions in
        ' GetFieldName never divide by zero.
        If a = 0 Then a = 1
        Return a
    End Function
End Class
