''' <summary>
''' Keeps a numeric value clamped to MinValue..MaxValue (0 to 255 by default) and reports it through
''' NewValueSelected. CheckAndFixValue does the clamping and falls back to the last valid value for
''' non-numeric text. While the user types, TextChanged raises the event only when the clamped value
''' changes. LostFocus then rewrites the text, so with the defaults typing "300" raises 255 once,
''' and leaving the box raises 255 again as the text becomes "255". Setting Text from code clamps it
''' with the TextChanged handler detached and raises nothing, which is why New attaches that handler
''' with AddHandler rather than Handles. Changing the range does not re-clamp existing text.
''' </summary>
Public Class ClsPosNumTBox
    Inherits System.Windows.Forms.TextBox

    Private l_MinValue As Single = 0
    Private l_MaxValue As Single = 255
    Private l_LastValidValue As Single = 0
    Private l_AutoSelectText As Boolean = False

    Public Event NewValueSelected(ByVal l_NewValue As Single)

    Public Sub New()
        AddHandler Me.TextChanged, AddressOf ClsPosNumTBox_TextChanged
    End Sub

    Private Function CheckAndFixValue(ByVal p_Value As String) As Single
        If IsNumeric(p_Value) Then
            Dim l_F As String = CDbl(p_Value)
            If CDbl(l_F) >= l_MinValue And CDbl(l_F) <= l_MaxValue Then
                Return l_F
            ElseIf (CDbl(l_F) < l_MinValue) Then
                Return l_MinValue
            ElseIf (CDbl(l_F) > l_MaxValue) Then
                Return l_MaxValue
            End If
        Else
            Return l_LastValidValue
        End If
    End Function

    Private Sub ClsPosNumTBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If l_AutoSelectText Then Me.SelectAll()
    End Sub

    Private Sub ClsPosNumTBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If l_AutoSelectText Then Me.SelectAll()
    End Sub

    Private Sub ClsPosNumTBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub

    Private Sub ClsPosNumTBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_Value As Single = CheckAndFixValue(Me.Text)
        If l_Value <> l_LastValidValue Then
            l_LastValidValue = l_Value
            RaiseEvent NewValueSelected(l_LastValidValue)
        End If
    End Sub

    Private Sub ClsPosNumTBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Dim l_Value As Single = CheckAndFixValue(Me.Text)
        If CStr(l_Value) <> Me.Text Then
            l_LastValidValue = l_Value
            Me.Text = l_Value

            RaiseEvent NewValueSelected(l_LastValidValue)
        End If
    End Sub
    Public Property MinValue() As Single
        Get
            Return l_MinValue
        End Get
        Set(ByVal value As Single)
            l_MinValue = value
        End Set
    End Property
    Public Property MaxValue() As Single
        Get
            Return l_MaxValue
        End Get
        Set(ByVal value As Single)
            l_MaxValue = value
        End Set
    End Property
    Public Property AutoSelectText() As Boolean
        Get
            Return l_AutoSelectText
        End Get
        Set(ByVal value As Boolean)
            l_AutoSelectText = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            RemoveHandler Me.TextChanged, AddressOf ClsPosNumTBox_TextChanged
            MyBase.Text = CheckAndFixValue(value)
            l_LastValidValue = CheckAndFixValue(value)
            AddHandler Me.TextChanged, AddressOf ClsPosNumTBox_TextChanged
        End Set
    End Property
End Class
