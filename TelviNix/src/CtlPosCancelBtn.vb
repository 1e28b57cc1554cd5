''' <summary>
''' Button with a left-aligned image and the text Cancel that, once created, registers itself as its
''' parent form's CancelButton.
''' </summary>
Public Class CtlPosCancelBtn
    Inherits Button

    Public Sub New()
        Me.ImageAlign = ContentAlignment.MiddleLeft
        '+++
        Me.Image = My.Resources.Repeat
        '---
    End Sub

    Protected Overrides Sub OnCreateControl()
        '+++
        Me.Text = "  Cancel"
        'This sets this Button as the Form's Cancel button
        SetAsCacelButton()
        '---
        MyBase.OnCreateControl()
    End Sub
    '+++
    Private l_SetAsCancelAutomatically As Boolean = True
    ''' <summary>
    ''' Setting it stores the flag, converted from the String value, and reapplies the registration
    ''' at once.
    ''' </summary>
    Public Property SetAsAcceptAutomatically() As String
        Get
            Return l_SetAsCancelAutomatically
        End Get
        Set(ByVal Value As String)
            l_SetAsCancelAutomatically = Value
            SetAsCacelButton()
        End Set
    End Property

    ''' <summary>
    ''' Acts only while the flag is true and the direct parent is a Form; inside a panel nothing
    ''' happens.
    ''' </summary>
    Private Sub SetAsCacelButton()
        If l_SetAsCancelAutomatically = True Then
            If TypeOf Parent Is Form Then
                CType(Parent, Form).CancelButton = Me
            End If
        End If
    End Sub
    '---
End Class
