''' <summary>
''' Plain pair of strings, and both fields start as Nothing.
''' </summary>
Public Class ClsVObjDataField
    Public FieldName As String
    Public FieldValue As String
End Class
