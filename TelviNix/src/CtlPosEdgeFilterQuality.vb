' Lets the user pick a FilterQuality from ComboBox1. Indexes 0 to 5 map to LowestQuality,
' DrafQuality, LowQuality, MediumQuality, HighQuality and HighestQuality, and the combo's items
' must stay in that order. The SelectedIndexChanged handler is attached only by the
' SelectedFilterQuality setter, so the constructor's assignment of LowestQuality (index 0) wires
' it up and must follow InitializeComponent.
Imports TelviNix.MdlBitmapFunctions
Public Class CtlPosEdgeFilterQuality
    Private l_SelectedFilterQuality As MdlBitmapFunctions.FilterQuality
    Public Event QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality)
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SelectedFilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    End Sub
    Public Property SelectedFilterQuality() As MdlBitmapFunctions.FilterQuality
        Get
            Return l_SelectedFilterQuality
        End Get
        Set(ByVal value As MdlBitmapFunctions.FilterQuality)
            ' The handler is detached while the index is pushed into the combo, so code that sets
            ' the property gets no QualityValueChanged. A value with no matching case leaves the
            ' combo on its current index while the field still takes the new value.
            l_SelectedFilterQuality = value
            RemoveHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
            Select Case l_SelectedFilterQuality
                Case FilterQuality.LowestQuality
                    ComboBox1.SelectedIndex = 0
                Case FilterQuality.DrafQuality
                    ComboBox1.SelectedIndex = 1
                Case FilterQuality.LowQuality
                    ComboBox1.SelectedIndex = 2
                Case FilterQuality.MediumQuality
                    ComboBox1.SelectedIndex = 3
                Case FilterQuality.HighQuality
                    ComboBox1.SelectedIndex = 4
                Case FilterQuality.HighestQuality
                    ComboBox1.SelectedIndex = 5
            End Select
            AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        End Set
    End Property
    ''' <summary>
    ''' For indexes 0 to 5 the field follows the combo. Any other index, such as -1, keeps the old
    ''' quality, but QualityValueChanged is raised either way.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case ComboBox1.SelectedIndex
            Case 0
                l_SelectedFilterQuality = FilterQuality.LowestQuality
            Case 1
                l_SelectedFilterQuality = FilterQuality.DrafQuality
            Case 2
                l_SelectedFilterQuality = FilterQuality.LowQuality
            Case 3
                l_SelectedFilterQuality = FilterQuality.MediumQuality
            Case 4
                l_SelectedFilterQuality = FilterQuality.HighQuality
            Case 5
                l_SelectedFilterQuality = FilterQuality.HighestQuality
        End Select
        RaiseEvent QualityValueChanged(l_SelectedFilterQuality)
    End Sub
End Class
