''' <summary>
''' Debug switches and counters.
''' </summary>
Public Module MdlDebugRelateds
    ' When True the bitmap functions print their run time to the debug output.
    Public DebugSW_ShowBitmapFunctionsTime As Boolean = False
    ' Counts the popup forms shown; each one keeps its number as its debug tag.
    Public DebugPopupFormsCouter As Integer = 0
End Module
