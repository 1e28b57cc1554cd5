' Declares GDI+ flat-API entry points for path outlining and bitmap effects, a status enum for
' their results, two colour conversion helpers, and the parameter structures the effects take. An
' effect is created with GdipCreateEffect and configured by passing one of the structures to
' GdipSetEffectParameters. It is then applied with GdipBitmapApplyEffect and released with
' GdipDeleteEffect. The colour helpers turn a colour value split by GetRGB into a System.Drawing
' colour.
Imports System.Runtime.InteropServices
Public Module GdiPlusAPI

    ''' <summary>
    ''' Result codes returned by the declared GDI+ functions; 0 means success.
    ''' </summary>
    Public Enum GpStatus
        [Ok] = 0
        GenericError = 1
        InvalidParameter = 2
        OutOfMemory = 3
        ObjectBusy = 4
        InsufficientBuffer = 5
        NotImplemented = 6
        Win32Error = 7
        WrongState = 8
        Aborted = 9
        FileNotFound = 10
        ValueOverflow = 11
        AccessDenied = 12
        UnknownImageFormat = 13
        FontFamilyNotFound = 14
        FontStyleNotFound = 15
        NotTrueTypeFont = 16
        UnsupportedGdiplusVersion = 17
        GdiplusNotInitialized = 18
        PropertyNotFound = 19
        PropertyNotSupported = 20
    End Enum

    'GDI+ Effects '**********************************************************

    Public Enum eEffects
        BlurEffect = 1
        SharpenEffect = 2
        ColorMatrixEffect = 3
        ColorLUTEffect = 4
        BrightnessContrastEffect = 5
        HueSaturationEffect = 6
        LevelEffect = 7
        TintEffect = 8
        ColorBalanceEffect = 9
        RedEyeCorrectionEffect = 10
        ColorCurveEffect = 11
    End Enum

    ''' <summary>
    ''' Replaces a path with its outline under the winding fill rule. Flatness sets how closely
    ''' curves are approximated by lines. HandleRef keeps the managed owner of the handle alive
    ''' during the call.
    ''' </summary>
    Public Declare Function GdipWindingModeOutline Lib "gdiplus" (ByVal path As HandleRef, ByVal matrix As IntPtr, ByVal flatness As Single) As GpStatus

    '********************************

    Public Declare Function GdipCreateEffect Lib "gdiplus.dll" (ByVal cid1 As Integer, _
                     ByVal cid2 As Integer, _
                     ByVal cid3 As Integer, _
                     ByVal cid4 As Integer, _
                      Effect As Long) As GpStatus


    ''' <summary>
    ''' AsAny marshals whichever structure below is passed as raw bytes, and Size gives that
    ''' structure's byte size.
    ''' </summary>
    Public Declare Function GdipSetEffectParameters Lib "gdiplus.dll" (ByVal Effect As Long, <MarshalAs(UnmanagedType.AsAny)> ByVal params As Object, ByVal Size As Long) As GpStatus

    ''' <summary>
    ''' Applies an effect to the bitmap handle held by image.
    ''' </summary>
    Public Declare Function GdipBitmapApplyEffect Lib "gdiplus.dll" (ByVal image As HandleRef, _
                     ByVal Effect As Long, _
                     ByVal roi As Long, _
                     ByVal useAuxData As Long, _
                     ByVal auxData As Long, _
                     ByVal auxDataSize As Long) As GpStatus

    ''' <summary>
    ''' Releases an effect once it is no longer needed.
    ''' </summary>
    Public Declare Function GdipDeleteEffect Lib "gdiplus.dll" (ByVal Effect As Long) As GpStatus

    '********************************
    Public Function GetRGB_VB2GDIP(ByVal lColor As Long, Optional ByVal alpha As Byte = 255) As Integer
        ' Components from GetRGB go to Color.FromArgb without clamping, so any component outside
        ' 0–255 makes it throw. ToArgb packs the result into an Integer: alpha 255 with red 255,
        ' green 0 and blue 0 gives &HFFFF0000, which is -65536.
        Dim R As Long, G As Long, B As Long
        Dim tmpColor As New System.Drawing.Color
        GetRGB(lColor, R, G, B)
        tmpColor = Color.FromArgb(alpha, R, G, B)
        GetRGB_VB2GDIP = tmpColor.ToArgb()


    End Function

    ' CONVERT A VB6 COLOR VALUE TO A VB.NET COLOR INSTANCE
    ' PARAMETERS:
    ' lColor: VB6 COLOR VALUE
    Public Function VB6_to_VBNET_Color(ByVal lColor As Long, Optional ByVal alpha As Byte = 255) As Color
        Dim R As Long, G As Long, B As Long
        Dim tmpColor As New System.Drawing.Color
        GetRGB(lColor, R, G, B)
        ' Each component is clamped to 0–255 first, so for example 300 becomes 255 and
        ' Color.FromArgb never sees an out-of-range component.
        If R < 0 Then R = 0
        If R > 255 Then R = 255
        If G < 0 Then G = 0
        If G > 255 Then G = 255
        If B < 0 Then B = 0
        If B > 255 Then B = 255
        ' SET THE COLOR VALUE
        tmpColor = Color.FromArgb(alpha, R, G, B)
        ' RETURN THE COLOR
        Return tmpColor
    End Function


#Region "Types"

    'brightnessContrast
    Public Structure BrightnessContrastParameters
        Public brightnessLevel As Integer
        Public contrastLevel As Integer
    End Structure

    'Tint
    Public Structure TintParams
        Public hue As Integer
        Public amount As Integer
    End Structure

    'Level
    Public Structure LevelsParameters
        Public highlight As Integer
        Public midtone As Integer
        Public shadow As Integer
    End Structure

    'HueSaturationLightness
    Public Structure HueSaturationLightnessParameters
        Public hueLevel As Integer
        Public saturationLevel As Integer
        Public lightnessLevel As Integer
    End Structure

    'ColorLut
    Public Structure ColorLUTParameters
        ''' <summary>
        ''' Four 256-entry tables marshalled inline in B, G, R, A order. Each entry maps an incoming
        ''' channel value to its output value.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutB() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutG() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutR() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutA() As Byte
    End Structure

    'Gam
    'One long member data (ColorLUTParameters)

    'Negative
    'Uses ColorMatrix effect with specific matrix.

    'Sharpen
    Public Structure SharpenParameters
        Public Radius As Single
        Public amount As Single
    End Structure

    'Blur
    Public Structure BlurParameters
        Public Radius As Single
        ''' <summary>
        ''' Declared as Integer so it takes four bytes in the marshalled layout.
        ''' </summary>
        Public ExpandEdges As Integer
    End Structure

    'RedEyeCorrection
    Public Structure RedEyeCorrectionParameters
        Public numberOfAreas As Long
        Public areas() As RECT
    End Structure

    'ColorBalance effect parameters
    Public Structure ColorBalanceParameters
        Public cyanRed As Integer
        Public magentaGreen As Integer
        Public yellowBlue As Integer
    End Structure

    'Curve
    Public Enum CurveChannel
        CurveChannelAll = 0
        CurveChannelRed = 1
        CurveChannelGreen = 2
        CurveChannelBlue = 3
    End Enum

    Public Enum CurveAdjustments
        AdjustExposure = 0
        AdjustDensity = 1
        AdjustContrast = 2
        AdjustHighlight = 3
        AdjustShadow = 4
        AdjustMidtone = 5
        AdjustWhiteSaturation = 6
        AdjustBlackSaturation = 7
    End Enum

    Public Structure ColorCurveParameters
        ''' <summary>
        ''' Dim in a structure declares a public field. The enums are Integer-based, so the layout
        ''' is three 32-bit values.
        ''' </summary>
        Dim adjustment As CurveAdjustments
        Dim Channel As CurveChannel
        Dim adjustValue As Integer
    End Structure


    'If you want to support Highlight and Shadow feature then
    'the best choice is define the following structure too.
    Public Structure CurveHSParameters
        ''' <summary>
        ''' Each Long field is 64 bits wide.
        ''' </summary>
        Dim highlight As Long
        Dim shadow As Long
    End Structure
#End Region 'Types
End Module
