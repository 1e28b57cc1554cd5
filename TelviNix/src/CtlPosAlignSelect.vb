''' <summary>
''' Maps nine check boxes, laid out as a three-by-three grid of positions, to and from one
''' PPPContentAlignment value. A user click reaches the shared CheckedChanged handler, which reads
''' the current value back through AlignmentValue and raises AlignmentChanged with it. Setting
''' AlignmentValue in code rewrites the boxes with the handlers detached, so changes made in code
''' raise no event. Load attaches the handlers first, and the HandlersAttached flag stops the setter
''' from attaching them earlier, so a value set before Load does not leave any box subscribed twice.
''' </summary>
Public Class CtlPosAlignSelect

    Public Event AlignmentChanged(ByVal NewAlignment As PPPContentAlignment)
    ''' <summary>
    ''' Stays False until Load has run. The setter reads it to decide whether to re-add handlers,
    ''' because adding them before Load and then again in Load would make each click raise
    ''' AlignmentChanged twice.
    ''' </summary>
    Private HandlersAttached As Boolean = False
    Private Sub CtlPosAlignSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        AddCheckBoxsHandlers()
        HandlersAttached = True
    End Sub

    ''' <summary>
    ''' All nine boxes share one handler. RemoveCheckBoxsHandlers must list the same boxes, so that
    ''' a detach fully undoes this.
    ''' </summary>
    Private Sub AddCheckBoxsHandlers()
        AddHandler ChkTopLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkTopCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkTopRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
    End Sub
    Private Sub RemoveCheckBoxsHandlers()
        RemoveHandler ChkTopLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkTopCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkTopRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
    End Sub
    ''' <summary>
    ''' CheckedChanged fires on unchecking as well as checking. Clearing the only checked box
    ''' therefore raises the event with Custom.
    ''' </summary>
    Private Sub ChkAlign_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent AlignmentChanged(Me.AlignmentValue)
    End Sub
    Public Property AlignmentValue As PPPContentAlignment
        Get
            ' Custom is the result when no box is checked.
            Dim Value As PPPContentAlignment = PPPContentAlignment.Custom
            ' The tests run in grid order with no early exit, so when several boxes are checked
            ' the last one tested wins. For example, TopLeft and MiddleCenter both checked gives
            ' MiddleCenter.
            If ChkTopLeft.Checked = True Then
                Value = PPPContentAlignment.TopLeft
            End If
            If ChkTopCenter.Checked = True Then
                Value = PPPContentAlignment.TopCenter
            End If
            If ChkTopRight.Checked = True Then
                Value = PPPContentAlignment.TopRight
            End If

            If ChkMiddleLeft.Checked = True Then
                Value = PPPContentAlignment.MiddleLeft
            End If
            If ChkMiddleCenter.Checked = True Then
                Value = PPPContentAlignment.MiddleCenter
            End If
            If ChkMiddleRight.Checked = True Then
                Value = PPPContentAlignment.MiddleRight
            End If
            If ChkBottomLeft.Checked = True Then
                Value = PPPContentAlignment.BottomLeft
            End If
            If ChkBottomCenter.Checked = True Then
                Value = PPPContentAlignment.BottomCenter
            End If
            If ChkBottomRight.Checked = True Then
                Value = PPPContentAlignment.BottomRight
            End If
            Return (Value)
        End Get
        Set(ByVal value As PPPContentAlignment)
            ' Detached so the clears and the single check below raise no AlignmentChanged events.
            ' The Add at the end restores them only once Load has attached them.
            RemoveCheckBoxsHandlers()
            ' Clearing every box first means at most one box is checked when the setter ends.
            ChkTopLeft.Checked = False
            ChkTopCenter.Checked = False
            ChkTopRight.Checked = False
            ChkMiddleLeft.Checked = False
            ChkMiddleCenter.Checked = False
            ChkMiddleRight.Checked = False
            ChkBottomLeft.Checked = False
            ChkBottomCenter.Checked = False
            ChkBottomRight.Checked = False
            ' Custom, or any value outside these nine cases, matches nothing and leaves every box
            ' clear, which the getter then reads back as Custom.
            Select Case value
                Case PPPContentAlignment.TopLeft
                    ChkTopLeft.Checked = True
                Case PPPContentAlignment.TopCenter
                    ChkTopCenter.Checked = True
                Case PPPContentAlignment.TopRight
                    ChkTopRight.Checked = True
                Case PPPContentAlignment.MiddleLeft
                    ChkMiddleLeft.Checked = True
                Case PPPContentAlignment.MiddleCenter
                    ChkMiddleCenter.Checked = True
                Case PPPContentAlignment.MiddleRight
                    ChkMiddleRight.Checked = True
                Case PPPContentAlignment.BottomLeft
                    ChkBottomLeft.Checked = True
                Case PPPContentAlignment.BottomCenter
                    ChkBottomCenter.Checked = True
                Case PPPContentAlignment.BottomRight
                    ChkBottomRight.Checked = True
            End Select
            If HandlersAttached Then
                AddCheckBoxsHandlers()
            End If
        End Set
    End Property

End Class
