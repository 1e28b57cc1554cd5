''' <summary>
''' Asks for the name, starting shape and channels of a new curve for a curves set.
''' </summary>
Public Class FrmNewCurvesSet
    Dim BtnOK_Clicked As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        CmbCurveShape.Items.Add(New ClsPPPComboItem("Linear (Out = In)", PPPCommonCurveTypes.OutEqualToIn))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("Constant (Out = Max)", PPPCommonCurveTypes.OutEqualToMax))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("S-Shaped", PPPCommonCurveTypes.S_ShapedCurve))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("Bell-Shaped", PPPCommonCurveTypes.Bell_ShapedCurve1))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("Inverted Bell", PPPCommonCurveTypes.Bell_ShapedCurve2))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("Invert Output", PPPCommonCurveTypes.InvertOutputCurve))
        CmbCurveShape.Items.Add(New ClsPPPComboItem("Cutoff Threshold", PPPCommonCurveTypes.CutoffTresholdCurve))
        SearchPPPComboItemValue(CmbCurveShape, PPPCommonCurveTypes.S_ShapedCurve)

        ' Both channel lists hold the channels of the curve editor's channel menus.
        For Each l_Cmb As ComboBox In New ComboBox() {CmbChannelIn, CmbChannelOut}
            FillChannelCombo(l_Cmb)
            SearchPPPComboItemValue(l_Cmb, PPPCustomCurveChannel.Brightness)
        Next
    End Sub

    ''' <summary>
    ''' Shows the dialog and returns the new curve, enabled and at the default tension of 0.5, or
    ''' Nothing when the dialog is cancelled or closed.
    ''' </summary>
    Public Function CreateNewPPPCustomCurve() As ClsPPPCustomCurve
        ' Reset before showing, since the form may be shown again.
        BtnOK_Clicked = False
        Me.ShowDialog()
        If Not BtnOK_Clicked Then Return Nothing
        Return New ClsPPPCustomCurve(TxtCurveName.Text, CType(CType(CmbCurveShape.SelectedItem, ClsPPPComboItem).Value, PPPCommonCurveTypes), _
                                     CType(CType(CmbChannelIn.SelectedItem, ClsPPPComboItem).Value, PPPCustomCurveChannel), _
                                     CType(CType(CmbChannelOut.SelectedItem, ClsPPPComboItem).Value, PPPCustomCurveChannel), 0.5, True)
    End Function

    Private Sub BtnOK_Click(sender As Object, e As System.EventArgs) Handles BtnOK.Click
        BtnOK_Clicked = True
        Me.Hide()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As System.EventArgs) Handles BtnCancel.Click
        BtnOK_Clicked = False
        Me.Hide()
    End Sub

End Class
