''' <summary>
''' Button with a left-aligned image that, once created, becomes its parent form's AcceptButton.
''' </summary>
Public Class CtlPosOKBtn
    Inherits Button

    Public Sub New()
        Me.ImageAlign = ContentAlignment.MiddleLeft
        '+++
        Me.Image = My.Resources.Execute
        '---
    End Sub

    ''' <summary>
    ''' Text set beforehand is kept; only an empty text becomes OK.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        '+++
        If Me.Text = "" Then Me.Text = "OK"
        'This sets this Button as the Form's Accept button
        SetAsAcceptButton()
        '---
        MyBase.OnCreateControl()
    End Sub

    '+++
    Private l_SetAsAcceptAutomatically As Boolean = True
    ''' <summary>
    ''' Setting it stores the flag, converted from the String value, and reapplies the registration
    ''' at once.
    ''' </summary>
    Public Property SetAsAcceptAutomatically() As String
        Get
            Return l_SetAsAcceptAutomatically
        End Get
        Set(ByVal Value As String)
            l_SetAsAcceptAutomatically = Value
            SetAsAcceptButton()
        End Set
    End Property

    ''' <summary>
    ''' Acts only while the flag is true and the direct parent is a Form.
    ''' </summary>
    Private Sub SetAsAcceptButton()
        If l_SetAsAcceptAutomatically = True Then
            If TypeOf Parent Is Form Then
                CType(Parent, Form).AcceptButton = Me
            End If
        End If
    End Sub
    '--- 
End Class
