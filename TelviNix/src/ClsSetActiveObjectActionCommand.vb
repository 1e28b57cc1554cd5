Imports GongShell.ClsDrawDataClass
''' <summary>
''' Undoable command recording which object index becomes active. SetActionCommand fills it and
''' CloneTo duplicates it.
''' </summary>
Public Class ClsSetActiveObjectActionCommand
    Inherits ClsActionCommand
    Public ActiveObjectIndex As Long
    Public Sub New()

    End Sub
    Public Sub SetActionCommand(ByVal l_ActiveObjectIndex As Long)
        ActionName = "Set Active Object"
        ActionDescription = "Set Active Object By Index"

        ActiveObjectIndex = l_ActiveObjectIndex
    End Sub
    ''' <summary>
    ''' Always replaces the caller's reference with a new instance. The inherited protected fields
    ''' are assigned through the class, which late binding cannot reach; the others late-bound
    ''' through Object.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSetActiveObjectActionCommand
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSetActiveObjectActionCommand).ActionCommandCode = ActionCommandCode
        l_ActionCommand.ActiveObjectIndex = ActiveObjectIndex
    End Sub

End Class
