''' <summary>
''' One shape library of ShapesLibList. The library combo shows it through ToString.
''' </summary>
Public Class ShapeLibFiled
    Public ShapeLib_Id As MdlPaths.pathType
    Public ShapeLib_ItemsCount As Long
    Public ShapeLib_Caption As String

    Public Overrides Function ToString() As String
        Return ShapeLib_Caption
    End Function
End Class
