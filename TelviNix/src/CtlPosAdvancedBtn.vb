''' <summary>
''' Button with a left-aligned image and the text Advanced, padded with spaces to clear the image.
''' </summary>
Public Class CtlPosAdvancedBtn
    Inherits Button

    Public Sub New()
        Me.ImageAlign = ContentAlignment.MiddleLeft
        '+++
        Me.Image = My.Resources.Open1
        '---
    End Sub

    Protected Overrides Sub OnCreateControl()
        '+++
        Me.Text = "        Advanced"
        '---
        MyBase.OnCreateControl()
    End Sub


End Class
