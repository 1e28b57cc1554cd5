' Holds a texture bitmap together with its flip, negative, grayscale, intensity, depth, rotation,
' scale and offset settings. The image file path is stored with the application startup folder
' replaced by a tag and expanded again when read. LoadClsImageFile loads the bitmap from that
' path. ClonePattenTextureTo copies every setting and gives the target its own bitmap copy.
' Disposing releases the bitmap and lowers a shared debug counter that the constructor raises.
Imports System.Drawing.Drawing2D        ' This namespace must be imported !
Imports System.Drawing
Imports TelviNix.MdlMain

Public Class Cls2010PatternTexture : Implements IDisposable
    ''' <summary>
    ''' Guards Dispose so the bitmap is released and the counter decremented only once per object.
    ''' </summary>
    Private disposedValue As Boolean     ' To detect redundant calls  

    ' IDisposable  
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If lImage IsNot Nothing Then lImage.Dispose() : lImage = Nothing

            ' Pairs with the increment in New, so the counter tracks textures that have not been
            ' disposed.
            ClsPatternTexture_Counter_For_Debug = ClsPatternTexture_Counter_For_Debug - 1

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.  
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Public and replaceable; Dispose, LoadClsImageFile and ClonePattenTextureTo dispose the old
    ''' bitmap before it is dropped.
    ''' </summary>
    Public lImage As Bitmap
    Public LName As String
    Public lRotateAngle As Long
    Public lFilpH As Long
    Public lFlipV As Long
    Public lNegative As Long
    Public lGrayScale As Long
    Public lIntensity As Long
    Public lDepth As Long
    Public lResizeRetio As Long
    Protected l_ScaleRatioX As Single = 1
    Protected l_ScaleRatioY As Single = 1
    Protected l_StyleCustomTexturePattern_OffsetX_Prec As Single = 0
    Protected l_StyleCustomTexturePattern_OffsetY_Prec As Single = 0

    Private m_lImageFilePath As String

    'We will need to replace all lImageFilePath's value if we want to change AppPath.
    Private Const AppPath_Tag As String = "~App_Path~"

    Public Sub New()

        Me.lImageFilePath = ""
        Me.LName = ""

        Me.lResizeRetio = 100

        ' The constructor overrides the field initializers of 1 with 100, the same starting value
        ' as lResizeRetio.
        Me.l_ScaleRatioX = 100
        Me.l_ScaleRatioY = 100

        Me.lRotateAngle = 0
        Me.lFilpH = 0
        Me.lFlipV = 0
        Me.lNegative = 0
        Me.lGrayScale = 0
        Me.lIntensity = 0 : Me.lDepth = 0

        ' A 1 by 1 placeholder keeps lImage set, which ClonePattenTextureTo needs because it
        ' clones lImage without a null check.
        lImage = New Bitmap(1, 1)

        ClsPatternTexture_Counter_For_Debug = ClsPatternTexture_Counter_For_Debug + 1
    End Sub
    Public Sub SaveClsDataToRegistry(ByVal SaveName As String)

    End Sub
    Public Sub LoadClsDataFromRegistry(ByVal SaveName As String)

    End Sub
    Public Sub LoadClsImageFile()

        ' When the file does not exist, the current bitmap is kept unchanged.
        If IsFileExist(lImageFilePath) Then
            If lImage IsNot Nothing Then lImage.Dispose() : lImage = Nothing
            lImage = New Bitmap(lImageFilePath)
        End If

    End Sub
    ''' <summary>
    ''' With startup folder S, setting S\tex\a.bmp stores ~App_Path~\tex\a.bmp, and reading gives
    ''' S\tex\a.bmp back.
    ''' </summary>
    Public Property lImageFilePath() As String
        Get
            Return Replace(m_lImageFilePath, AppPath_Tag, System.Windows.Forms.Application.StartupPath)
        End Get
        Set(ByVal value As String)
            m_lImageFilePath = value

            m_lImageFilePath = Replace(m_lImageFilePath, System.Windows.Forms.Application.StartupPath, AppPath_Tag)

        End Set
    End Property
    ''' <summary>
    ''' Returns the stored form, with the tag still in place of the startup folder.
    ''' </summary>
    Public Function Get_lImageFilePath_InnerString() As String
        Return m_lImageFilePath
    End Function
    ''' <summary>
    ''' Passed ByRef so that a Nothing destination is replaced by a new instance the caller
    ''' receives.
    ''' </summary>
    Public Sub ClonePattenTextureTo(ByRef DesPatternTextureCls As Cls2010PatternTexture)
        If DesPatternTextureCls Is Nothing Then DesPatternTextureCls = New Cls2010PatternTexture

        DesPatternTextureCls.lFilpH = Me.lFilpH
        DesPatternTextureCls.lFlipV = Me.lFlipV
        DesPatternTextureCls.lGrayScale = Me.lGrayScale
        ' Going through the property expands the tag, and the destination's setter swaps the
        ' startup folder back to the tag, so the stored form carries over.
        DesPatternTextureCls.lImageFilePath = Me.lImageFilePath
        DesPatternTextureCls.LName = Me.LName
        DesPatternTextureCls.lNegative = Me.lNegative
        DesPatternTextureCls.lResizeRetio = Me.lResizeRetio
        DesPatternTextureCls.l_ScaleRatioX = Me.l_ScaleRatioX
        DesPatternTextureCls.l_ScaleRatioY = Me.l_ScaleRatioY
        DesPatternTextureCls.lRotateAngle = Me.lRotateAngle
        ' The destination gets its own copy of the bitmap, and its old one is disposed only after
        ' the copy exists.
        Dim newImage As Bitmap = CType(Me.lImage.Clone, Bitmap)
        If DesPatternTextureCls.lImage IsNot Nothing Then DesPatternTextureCls.lImage.Dispose()
        DesPatternTextureCls.lImage = newImage
        DesPatternTextureCls.l_StyleCustomTexturePattern_OffsetX_Prec = Me.l_StyleCustomTexturePattern_OffsetX_Prec
        DesPatternTextureCls.l_StyleCustomTexturePattern_OffsetY_Prec = Me.l_StyleCustomTexturePattern_OffsetY_Prec
        DesPatternTextureCls.lIntensity = Me.lIntensity
        DesPatternTextureCls.lDepth = Me.lDepth
    End Sub
    Public Property Scale() As Single
        Get
            ' Scale reads and writes lResizeRetio, clamped to 1..1000; CLng rounds halves to even,
            ' so 2.5 is stored as 2.
            Return CSng(Me.lResizeRetio)
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            Me.lResizeRetio = CLng(Value)
        End Set
    End Property
    ''' <summary>
    ''' Same 1..1000 clamp as Scale, but the value is kept as a Single without rounding.
    ''' </summary>
    Public Property ScaleX() As Single
        Get
            Return Me.l_ScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            Me.l_ScaleRatioX = Value
        End Set
    End Property
    Public Property ScaleY() As Single
        Get
            Return Me.l_ScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            Me.l_ScaleRatioY = Value
        End Set
    End Property
    Public Property StyleCustomTexturePattern_OffsetX_Prec() As Single
        'l_StyleCustomTexturePattern_OffsetX_Prec: 
        ' St.CustomTexturePattern values
        Get
            Return l_StyleCustomTexturePattern_OffsetX_Prec
        End Get
        Set(ByVal Value As Single)
            ' Mod keeps the sign of the value, so 250 becomes 50 and -250 becomes -50.
            l_StyleCustomTexturePattern_OffsetX_Prec = Value Mod 200
        End Set
    End Property
    Public Property StyleCustomTexturePattern_OffsetY_Prec() As Single
        'l_StyleCustomTexturePattern_OffsetY_Prec:
        'Dung de offset Y cua <PatternTexture> ( Texture Prec Pattern ), khac voi CustomTexturePattern
        Get
            Return l_StyleCustomTexturePattern_OffsetY_Prec
        End Get
        Set(ByVal Value As Single)
            l_StyleCustomTexturePattern_OffsetY_Prec = Value Mod 200
        End Set
    End Property
End Class
