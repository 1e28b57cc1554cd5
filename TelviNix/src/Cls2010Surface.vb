''' <summary>
''' An empty class with no members or behavior.
''' </summary>
Public Class Cls2010Surface

End Class
