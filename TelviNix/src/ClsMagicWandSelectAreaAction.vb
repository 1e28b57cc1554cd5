''' <summary>
''' Records a magic-wand selection at a hit point, with the wand settings and a selection mode all
''' held in plain fields and none in CommandResources. CloneTo therefore copies only the inherited
''' names and code plus these four fields into a new command.
''' </summary>
Public Class ClsMagicWandSelectAreaAction : Inherits ClsActionCommand
    Public MagicWand_Properties As CtlPPPImager.MagicWandSelectionToolProperties 'Copy of the passed properties in a set of collections
    Public WHit_RealX As Long
    Public WHit_RealY As Long
    Public W_SelMode As CtlPPPImager.SelectAreaMode 'Copy of the passed Select mode (replace, add, substract)

    Sub SetActionCommand(ByVal MagicWand_SelectProperties As CtlPPPImager.MagicWandSelectionToolProperties, ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, ByVal MagicWand_SelMode As CtlPPPImager.SelectAreaMode)
        ActionName = "Magic Wand"
        ActionDescription = "Magic Wand Select Area"
        MagicWand_Properties = MagicWand_SelectProperties
        WHit_RealX = WandHit_RealX
        WHit_RealY = WandHit_RealY
        W_SelMode = MagicWand_SelMode
    End Sub

    ''' <summary>
    ''' SetActionCommand adds no resources, so no CommandResources clone is made here; resources
    ''' added by other code would not reach the clone.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsMagicWandSelectAreaAction
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionCommandCode = Me.ActionCommandCode
        l_ActionCommand.MagicWand_Properties = Me.MagicWand_Properties
        l_ActionCommand.WHit_RealX = Me.WHit_RealX
        l_ActionCommand.WHit_RealY = Me.WHit_RealY
        l_ActionCommand.W_SelMode = Me.W_SelMode
    End Sub

End Class
