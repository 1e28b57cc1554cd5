''' <summary>
''' Records a flood fill at a hit point together with the magic-wand settings that decide the filled
''' area. SetActionCommand stores the settings and the point in fields, and the optional fill style
''' in CommandResources under "FloodFillFillStyle". p_FloodFillFillStyle returns that style, and
''' CloneTo copies the fields and resources into a new command.
''' </summary>
Public Class ClsFloodFillActionCommand : Inherits ClsActionCommand

    Public MagicWand_Properties As CtlPPPImager.MagicWandSelectionToolProperties 'Copy of the passed properties in a set of collections
    Public WHit_RealX As Long
    Public WHit_RealY As Long

    Sub SetActionCommand(ByVal MagicWand_SelectProperties As CtlPPPImager.MagicWandSelectionToolProperties, ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, ByRef l_FillStyle As Cls2010Styles)
        ActionName = "Flood Fill"
        ActionDescription = "Flood Fill Area"
        MagicWand_Properties = MagicWand_SelectProperties
        WHit_RealX = WandHit_RealX
        WHit_RealY = WandHit_RealY

        ' With no style given, nothing is stored, so the command carries no fill style resource.
        If l_FillStyle IsNot Nothing Then
            CommandResources.AddResource("FloodFillFillStyle", l_FillStyle)
        End If
    End Sub

    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsFloodFillActionCommand
        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionCommandCode = Me.ActionCommandCode

        If Me.CommandResources IsNot Nothing Then
            Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsFloodFillActionCommand).CommandResources)
        End If

        ' This is assigned late-bound through the Object parameter. Whether the wand properties
        ' end up shared or copied depends on whether their type is a class or a structure.
        l_ActionCommand.MagicWand_Properties = Me.MagicWand_Properties
        l_ActionCommand.WHit_RealX = Me.WHit_RealX
        l_ActionCommand.WHit_RealY = Me.WHit_RealY
    End Sub

    Public ReadOnly Property p_FloodFillFillStyle As Cls2010Styles
        Get
            Return CommandResources.GetResource("FloodFillFillStyle")
        End Get
    End Property
End Class
