''' <summary>
''' Modal dialog that collects convolution filter settings and returns a new filter, or Nothing when
''' cancelled. CreateNewFilter clears the OK flag and shows the form modally. The OK and Cancel
''' buttons set the flag and hide the form, which ends ShowDialog. After OK, the text boxes are
''' converted into a ClsConvolutionFilter. LostFocus handlers replace non-numeric entries with
''' defaults and clamp the width, height and iterations.
''' </summary>
Public Class FrmNewConvolutionFilter
    Dim BtnOK_Clicked As Boolean = False

    Public Function CreateNewFilter() As ClsConvolutionFilter
        Dim result As ClsConvolutionFilter = Nothing
        ' Reset so that an OK from an earlier use of the form does not carry over when the dialog
        ' is closed from its title bar.
        BtnOK_Clicked = False
        Me.ShowDialog()
        If BtnOK_Clicked Then
            Dim tmpFilter As New ClsConvolutionFilter(TxtFilterName.Text, CInt(TxtFilterWi.Text), CInt(TxtFilterHe.Text), CSng(TxtFilterInitVal.Text), CSng(TxtFilterK.Text), CSng(TxtFilterBias.Text), CInt(TxtIterations.Text))
            tmpFilter.CloneFilterTo(result)
        End If
        Return result
    End Function

    Private Sub BtnOK_Click(sender As Object, e As System.EventArgs) Handles BtnOK.Click
        BtnOK_Clicked = True
        Me.Hide()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As System.EventArgs) Handles BtnCancel.Click
        BtnOK_Clicked = False
        Me.Hide()
    End Sub

    Private Sub TxtIterations_LostFocus(sender As Object, e As System.EventArgs) Handles TxtIterations.LostFocus
        If IsNumeric(TxtIterations.Text) = True Then
            ' Clamped to 1..30 before the integer conversion, so 45.6 becomes 30 and 0 becomes 1;
            ' LimitValue gets the same bounds.
            TxtIterations.Text = LimitValue(CInt(Math.Max(Math.Min(CDbl(TxtIterations.Text), 30), 1)), 1, 30)
        Else
            TxtIterations.Text = 1
        End If
    End Sub

    Private Sub TxtFilterK_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterK.LostFocus
        If IsNumeric(TxtFilterK.Text) = False Then
            TxtFilterK.Text = 1
        End If
    End Sub

    Private Sub TxtFilterBias_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterBias.LostFocus
        If IsNumeric(TxtFilterBias.Text) = False Then
            TxtFilterBias.Text = 0
        End If
    End Sub

    Private Sub TxtFilterWiHe_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterWi.LostFocus, TxtFilterHe.LostFocus
        ' Both size boxes share this handler through sender, with a range of 1..15, so 2.6 rounds
        ' to 3; non-numeric text becomes 3.
        If IsNumeric(sender.Text) Then
            sender.Text = LimitValue(CInt(Math.Max(Math.Min(CDbl(sender.Text), 15), 1)), 1, 15)
        Else
            sender.Text = 3
        End If
    End Sub

    Private Sub TxtFilterInitVal_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterInitVal.LostFocus
        If IsNumeric(TxtFilterInitVal.Text) = False Then
            TxtFilterInitVal.Text = 0
        End If
    End Sub

End Class
