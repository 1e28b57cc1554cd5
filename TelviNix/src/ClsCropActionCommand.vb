''' <summary>
''' Records a crop request. The frame, a vectorial object, is kept in the inherited CommandResources
''' under "CropFrameProperties" and read back through p_CropFrameProperties, and CloneTo rebuilds a
''' fresh command with the same names, code and resources.
''' </summary>
Public Class ClsCropActionCommand : Inherits ClsActionCommand
    Public Sub SetActionCommand(ByRef l_CropFrameProperties As Cls2010VectorialObject)
        ActionName = "Crop"
        ActionDescription = "Crop Image"
        ' A Nothing frame is not stored, so the getter finds no resource.
        If l_CropFrameProperties IsNot Nothing Then
            CommandResources.AddResource("CropFrameProperties", l_CropFrameProperties)
        End If
    End Sub

    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsCropActionCommand
        CType(l_ActionCommand, ClsCropActionCommand).ActionName = Me.ActionName
        CType(l_ActionCommand, ClsCropActionCommand).ActionDescription = Me.ActionDescription
        CType(l_ActionCommand, ClsCropActionCommand).ActionCommandCode = Me.ActionCommandCode
        If Me.CommandResources IsNot Nothing Then
            Me.CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsCropActionCommand).CommandResources)
        End If
    End Sub

    Public ReadOnly Property p_CropFrameProperties As Cls2010VectorialObject
        Get
            ' No Try wraps this lookup, so a failure reaches the caller.
            Return CommandResources.GetResource("CropFrameProperties")
        End Get
    End Property
End Class
