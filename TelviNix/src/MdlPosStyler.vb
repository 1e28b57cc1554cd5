' Declares the shared vocabulary for fill styles: enums for fill kind, texture, gradient colours
' and gradient shape, and one naming which default setting changed. It also holds the file
' extensions and dialog filter used for style, gradient, filter and curve files. It contains no
' logic; other code reads these values.
Option Strict Off
Option Explicit On
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.LinkLabel
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports TelviNix.GDIPLUS

Public Module MdlPosStyler
    ''' <summary>
    ''' These two members are negative, unlike the zero-based members of the other enums in this
    ''' module.
    ''' </summary>
    Public Enum AutoSoftwareColors
        Software_ForeColor = -1
        Software_BackColor = -2
    End Enum
    '############################################################
    Public Enum PosStyleType
        ''' <summary>
        ''' Later members take implicit values 1 to 7 in written order, so inserting one shifts the
        ''' value of every member after it.
        ''' </summary>
        PosStyleType_Transparent = 0
        PosStyleType_SolidColor
        '-----
        PosStyleType_ForeGroundColor
        PosStyleType_BackGroundColor
        '-----
        PosStyleType_Custom_Gradient
        PosStyleType_Custom_Pattern
        PosStyleType_Defualt_Pattern
        PosStyleType_Custom_Image
    End Enum
    Public Enum PosStyleTexture
        PosStyleTexture_NoTexture = 0
        PosStyleTexture_CustomTexture
        PosStyleTexture_DefaultTexture
    End Enum
    Public Enum PosStyleGradBackColorMode
        PosStyleGradBackColorMode_Auto = 0
        PosStyleGradBackColorMode_Custom
    End Enum
    ''' <summary>
    ''' The extensions are stored without a leading dot.
    ''' </summary>
    Public Const l_GradColorSetFileExt = "grd"
    Public Const l_StyleFileExt = "pstl"
    Public Const l_FiltersFileExt = "flt"
    Public Const l_CurvesSetFileExt = "pcrvs"
    ''' <summary>
    ''' Follows the file-dialog filter form description|patterns, with the pattern list covering
    ''' both l_StyleFileExt and l_GradColorSetFileExt, separated by semicolons.
    ''' </summary>
    Public Const l_StylePattern As String = " Custom Style (*.pstl,*.grd)|*.pstl;*.grd;*.~!~"
    '=============================================================
    Public Enum PosStyleGradColorsType
        PosStyleGradColorsType_2ColorsGrad = 0
        PosStyleGradColorsType_3ColorsGrad
        PosStyleGradColorsType_TransparentFade
        PosStyleGradColorsType_CustomColors
        PosStyleGradColorsType_Defualt
    End Enum
    ''' <summary>
    ''' The five shapes take the values 0 to 4 in the order written.
    ''' </summary>
    Public Enum PosStyleGradShapeMode
        PosStyleGradShapeMode_GradMode_Linear = 0
        PosStyleGradShapeMode_GradMode_Circular
        PosStyleGradShapeMode_GradMode_Rectangular
        PosStyleGradShapeMode_GradMode_Shape
        PosStyleGradShapeMode_GradMode_Radial
    End Enum
    Public Enum PosStyleDefualtParmChanged
        PosStyleDefualtParmChanged_ForeColor = 0
        PosStyleDefualtParmChanged_BackColor
        PosStyleDefualtParmChanged_DefTexture
        PosStyleDefualtParmChanged_DefPattern
        PosStyleDefualtParmChanged_DefGrad
    End Enum
    '##############################################################################################################
    Public ImagePrevBufferFile1 As String

End Module
