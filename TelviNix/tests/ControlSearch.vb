''' <summary>
''' Finding the controls of a window the tests drive, by name or among all its controls.
''' </summary>
Friend Module ControlSearch

    Friend Function Find(Of T)(ByVal Root As Control, ByVal Name As String) As T
        Return CType(CObj(Root.Controls.Find(Name, True)(0)), T)
    End Function

    ''' <summary>
    ''' Every control under Root, each one before its own children.
    ''' </summary>
    Friend Function AllControls(ByVal Root As Control) As IEnumerable(Of Control)
        Return Root.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

End Module
