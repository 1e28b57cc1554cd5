''' <summary>
''' Combo box entry pairing display text with any value object; the combo box shows the text through
''' ToString, and Value returns the stored object.
''' </summary>
Public Class ClsPPPComboItem

    Private l_ItemText As String
    Private l_ItemValue As Object

    Public Sub New(ByVal ItemText As String, ByVal ItemValue As Object)
        l_ItemText = ItemText
        l_ItemValue = ItemValue
    End Sub

    ' ToString implicitly called to display text in combobox
    Public Overrides Function ToString() As String
        Return l_ItemText
    End Function
    Public ReadOnly Property Value() As Object
        Get
            Return l_ItemValue
        End Get
    End Property
End Class
