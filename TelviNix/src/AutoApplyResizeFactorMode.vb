''' <summary>
''' Six independent Boolean flags bundled as one value; the structure applies no logic to them.
''' </summary>
Public Structure AutoApplyResizeFactorMode
    Public ResizeParam1 As Boolean
    Public ResizeParam2 As Boolean
    Public ResizeParam3 As Boolean
    Public ResizeParam4 As Boolean
    Public ResizeParam5 As Boolean
    Public ResizeParam6 As Boolean
End Structure
