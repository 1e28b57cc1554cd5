''' <summary>
''' Plain value types passed around the editor: colour keys, a crop frame, thumbnail file details
''' and new-layer settings, with no logic of their own.
''' </summary>
Public Structure CopyKeyInfo
    Public Key00 As Color
    Public Key01 As Color
    Public Key10 As Color
    Public Key11 As Color
End Structure

Public Structure CropFrameInfo
    ''' <summary>
    ''' A default instance has this False, which marks the rectangle and angle as unset.
    ''' </summary>
    Public CropFrameValid As Boolean
    Public CromFrameRect As Rectangle
    Public CropFrameAngle As Double
End Structure

Public Structure CtlPosThubmView_FileInfo
    Public ImageName As String
    ''' <summary>
    ''' Sizes and resolutions are held as String, so readers must parse them before doing
    ''' arithmetic.
    ''' </summary>
    Public ImageWidthPX As String
    Public ImageHeightPX As String
    Public ImageSizeKB As String
    Public ImageDpiX As String
    Public ImageDpiY As String
End Structure

Public Structure NewLayerProperties
    Public Dimenstions As ClsGeometricUnits
    Public Style As Cls2010Styles
    Public CreateFromFilePath As String
    Public CreateAsVectorialIfPossible As Boolean
    Public NewLayerName As String
    Public LinkObjectToStylePicker As Boolean
    ''' <summary>
    ''' Both timings default to RenderBeforeEffects, value 0, when left unset.
    ''' </summary>
    Public AlphaMaskRenderTiming As ObjectItemRenderTiming
    Public ClipingsRenderTiming As ObjectItemRenderTiming
End Structure
