Imports GongShell.ClsDrawDataClass
''' <summary>
''' Command that selects an object. SetActionCommand always sets index mode, so ObjIdx names the
''' target.
''' </summary>
Public Class ClsSelectObjectActionCommand
    Inherits ClsActionCommand
    Public ActionSelectMode As SelectObjectMode
    Public Enum SelectObjectMode
        SelectObjectViaIndex = 0
        SelectObjectViaXY = 1
    End Enum
    Public ObjIdx As Long
    Public HitPointXY As PointF
    Public MultiSelect As Boolean
    Public InMultiSelect_AllowCancelObjectSelect As Boolean

    Public AutoSelectGroup As Boolean
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The optional flags default to False, so a call with only the index leaves multi-select,
    ''' cancel and group behaviour off.
    ''' </summary>
    Public Sub SetActionCommand(ByVal l_ObjIdx As Long, _
                                Optional ByVal l_MultiSelect As Boolean = False, _
                                Optional ByVal l_InMultiSelect_AllowCancelObjectSelect As Boolean = False, _
                                Optional ByVal l_AutoSelectGroup As Boolean = False)
        ActionName = "Select Object"
        ActionDescription = "Select Object By Index"
        ActionSelectMode = SelectObjectMode.SelectObjectViaIndex
        ObjIdx = l_ObjIdx
        MultiSelect = l_MultiSelect
        InMultiSelect_AllowCancelObjectSelect = l_InMultiSelect_AllowCancelObjectSelect

        AutoSelectGroup = l_AutoSelectGroup
    End Sub
    ''' <summary>
    ''' Discards whatever l_ActionCommand held and builds a new instance. The inherited protected
    ''' fields are set through the class, which late binding cannot reach; the others are set
    ''' late-bound through Object, so a misspelt member fails only at run time.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectObjectActionCommand
        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectObjectActionCommand).ActionCommandCode = ActionCommandCode
        l_ActionCommand.ObjIdx = ObjIdx
        l_ActionCommand.MultiSelect = MultiSelect
        l_ActionCommand.InMultiSelect_AllowCancelObjectSelect = InMultiSelect_AllowCancelObjectSelect
        l_ActionCommand.AutoSelectGroup = AutoSelectGroup


    End Sub

End Class
