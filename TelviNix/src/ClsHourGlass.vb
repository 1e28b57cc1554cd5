''' <summary>
''' Shows the wait cursor on creation, remembering the previous cursor.
''' </summary>
Public Class ClsHourGlass
    Dim PrevPointer As Cursor
    Public Sub New()
        PrevPointer = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
    End Sub
End Class
