''' <summary>
''' Modal box that asks for a password in a masked text field.
''' </summary>
Public Class FrmPasswordInput
    Dim BtnOK_Clicked As Boolean = False

    ''' <summary>
    ''' Returns what was typed, or "" when the box is cancelled or closed. An empty prompt or title
    ''' keeps the designer text.
    ''' </summary>
    Public Function PasswordInput(Optional ByVal PromptText As String = "", Optional ByVal TitleText As String = "") As String
        If PromptText <> "" Then LblPrompt.Text = PromptText
        If TitleText <> "" Then Me.Text = TitleText
        ' Reset before showing, since the box may be shown again.
        TxtPassword.Text = ""
        BtnOK_Clicked = False
        Me.ShowDialog()
        If BtnOK_Clicked Then Return TxtPassword.Text
        Return ""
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
