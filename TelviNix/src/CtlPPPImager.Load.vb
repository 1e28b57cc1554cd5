Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Once the control is sited: the active tool is set again through its setter, which loads
    ''' the tool's cursor; the colour sampler gets a one-pixel sample (its buffer cannot be 0 by 0);
    ''' the wands and fills get a tolerance of 10, as MagicWand_SelectArea takes by default, the
    ''' super wand and magic fill the RGB match their method reads, and the fills full opacity and
    ''' density (the standard selection's zero values already make a new rectangle selection);
    ''' and the host gets the first texts and undo/redo state.
    ''' </summary>
    Private Sub CtlPPPImager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Tool_MagicWandSelection_Propetries.WandTolerance = 10
        Tool_SuperWandSelection_Propetries.WandTolerance = 10
        Tool_SuperWandSelection_Propetries.WandMatchMode = MagiWandMatchMode.Mode_MatchRGB
        Tool_SuperWandSelection_Propetries.WandSelectMethod = MagicWandSelectAreaMethod.SelectArea_SuperWand
        Tool_FloodFill_Propetries = Tool_MagicWandSelection_Propetries
        Tool_MagicFill_Propetries = Tool_SuperWandSelection_Propetries
        Tool_FloodFill_Propetries.FillOpacity = 255 : Tool_FloodFill_Propetries.FillDensity = 255
        Tool_MagicFill_Propetries.FillOpacity = 255 : Tool_MagicFill_Propetries.FillDensity = 255

        Dim l_Sampler As SamplerToolProperties = Tool_Sampler_Properties
        l_Sampler.ToolSamplerSize = New Size(1, 1)
        Tool_Sampler_Properties = l_Sampler

        ActiveEditingTool = l_ActiveEditingTool
        RefreshAllTexts()
        FireEvent_RefreshUndoRedoButtons()
    End Sub

End Class
