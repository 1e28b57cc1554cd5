' Records a shaped-area selection as an action command. SetActionCommand fixes the name and
' description and stores the area info, and CloneTo builds a fresh instance carrying the inherited
' fields plus that info.
Imports GongShell.ClsDrawDataClass
Public Class ClsSelectShapedAreaAction
    Inherits ClsActionCommand
    Public l_SelectAreaActionInfo As CtlPPPImager.SelectShapedAreaInfo

    Public Sub New()
    End Sub

    Public Sub SetActionCommand(ByVal SelectAreaActionInfo As CtlPPPImager.SelectShapedAreaInfo)


        ActionName = "Selecte Area"
        ActionDescription = "Select Area"
        l_SelectAreaActionInfo = SelectAreaActionInfo

    End Sub
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        ' The caller's previous reference is always discarded, never filled in.
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectShapedAreaAction
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectShapedAreaAction).ActionCommandCode = ActionCommandCode
        ' This assignment is late-bound through Object, so a misspelt member fails only at run
        ' time.
        l_ActionCommand.l_SelectAreaActionInfo = l_SelectAreaActionInfo
    End Sub

End Class
