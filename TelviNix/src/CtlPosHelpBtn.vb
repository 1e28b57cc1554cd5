''' <summary>
''' Icon-only button whose image is aligned left and whose text is cleared when the control is
''' created.
''' </summary>
Public Class CtlPosHelpBtn
    Inherits Button

    Public Sub New()
        Me.ImageAlign = ContentAlignment.MiddleLeft
        '+++
        Me.Image = My.Resources.Help1
        '---
    End Sub

    Protected Overrides Sub OnCreateControl()
        '+++
        Me.Text = ""
        '---
        MyBase.OnCreateControl()
    End Sub
End Class
