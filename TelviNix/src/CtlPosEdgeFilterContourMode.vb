' Lets the user pick an EdgeDetectFilterAlgorithm from ComboBox1, whose indexes 0 to 3 map to
' AutoSelect, Laplacian, BoxBlur and Gussian in both directions. The SelectedIndexChanged handler
' has no Handles clause and is attached only inside the SelectedEdgeType setter. The constructor's
' call to that setter is therefore what first wires up the combo, and it must come after
' InitializeComponent.
Imports TelviNix.MdlBitmapFunctions
Public Class CtlPosEdgeFilterContourMode
    Private l_SelectedEdgeType As MdlBitmapFunctions.EdgeDetectFilterAlgorithm
    Public Event EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm)
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SelectedEdgeType = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    End Sub
    Public Property SelectedEdgeType() As EdgeDetectFilterAlgorithm
        Get
            Return l_SelectedEdgeType
        End Get
        Set(ByVal value As EdgeDetectFilterAlgorithm)
            ' The handler is detached while the combo index is set, so assigning the property from
            ' code never raises EdgeValueChanged. It is attached again afterwards; removing a
            ' handler that is not attached, as on the first call from New, does nothing.
            l_SelectedEdgeType = value
            RemoveHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
            Select Case l_SelectedEdgeType
                Case EdgeDetectFilterAlgorithm.AutoSelect
                    ComboBox1.SelectedIndex = 0
                Case EdgeDetectFilterAlgorithm.Laplacian
                    ComboBox1.SelectedIndex = 1
                Case EdgeDetectFilterAlgorithm.BoxBlur
                    ComboBox1.SelectedIndex = 2
                Case EdgeDetectFilterAlgorithm.Gussian
                    ComboBox1.SelectedIndex = 3
            End Select
            AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        End Set
    End Property
    ''' <summary>
    ''' A user pick updates the field and raises EdgeValueChanged. An index outside 0 to 3, such as
    ''' -1 for no selection, keeps the previous value but still raises the event with it.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case ComboBox1.SelectedIndex
            Case 0
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.AutoSelect
            Case 1
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.Laplacian
            Case 2
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.BoxBlur
            Case 3
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.Gussian
        End Select
        RaiseEvent EdgeValueChanged(l_SelectedEdgeType)
    End Sub
End Class
