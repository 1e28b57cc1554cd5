''' <summary>
''' Popup manager of a drop-down control. Show opens the popup control in a FrmPosPopup below the
''' caller control and raises DropDown; DropDownClosed follows once the popup has been hidden and
''' has handed the control back.
''' </summary>
Public Class CtlPosPopup

    Public Enum ePlacement
        BottomLeft
        BottomRight
    End Enum

    Public Event DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' BottomLeft lines the popup's left edge up with the caller's, BottomRight its right edge.
    ''' </summary>
    Public mPlacement As ePlacement = ePlacement.BottomLeft

    Private l_PopupCtl As Control
    Private l_CallerCtl As Control
    Private WithEvents l_PopupFrm As FrmPosPopup
    Private l_AnimationSpeed As Integer = 0
    Private l_AutoRelocate As Boolean = True

    Public Sub New(ByVal l_PopupControl As Control, ByVal l_CallerControl As Control)
        MyBase.New()
        InitializeComponent()
        l_PopupCtl = l_PopupControl
        l_CallerCtl = l_CallerControl
    End Sub

    ''' <summary>
    ''' Opacity percent the popup gains on each 10 ms step while it fades in. 0 shows it at once.
    ''' </summary>
    Public Property AnimationSpeed() As Integer
        Get
            Return l_AnimationSpeed
        End Get
        Set(ByVal value As Integer)
            l_AnimationSpeed = value
        End Set
    End Property

    ''' <summary>
    ''' True keeps the popup inside the screen's working area when it would run past an edge.
    ''' </summary>
    Public Property AutoRelocate() As Boolean
        Get
            Return l_AutoRelocate
        End Get
        Set(ByVal value As Boolean)
            l_AutoRelocate = value
        End Set
    End Property

    Public Sub Show()
        ' One popup at a time: while it is open, a second Show leaves it as it is.
        If l_PopupFrm IsNot Nothing Then Exit Sub

        l_PopupFrm = New FrmPosPopup(l_CallerCtl, l_PopupCtl, True, l_AutoRelocate, "", FormBorderStyle.None)
        ' FrmPosPopup opens at the caller's bottom-left corner.
        If mPlacement = ePlacement.BottomRight Then
            l_PopupFrm.Left = l_CallerCtl.PointToScreen(New Point(l_CallerCtl.Width, 0)).X - l_PopupFrm.Width
            If l_AutoRelocate AndAlso l_PopupFrm.Left < My.Computer.Screen.WorkingArea.Left Then l_PopupFrm.Left = My.Computer.Screen.WorkingArea.Left
        End If

        If l_AnimationSpeed > 0 Then
            l_PopupFrm.Opacity = 0
            TimerAnimation.Enabled = True
        End If
        l_PopupFrm.Show()
        RaiseEvent DropDown(Me, EventArgs.Empty)
    End Sub

    Private Sub TimerAnimation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAnimation.Tick
        If l_PopupFrm Is Nothing OrElse l_PopupFrm.Opacity >= 1 Then
            TimerAnimation.Enabled = False
        Else
            l_PopupFrm.Opacity = Math.Min(1.0, l_PopupFrm.Opacity + l_AnimationSpeed / 100)
        End If
    End Sub

    ''' <summary>
    ''' FrmPosPopup disposes itself once it is hidden, after it has removed the hosted control.
    ''' </summary>
    Private Sub l_PopupFrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_PopupFrm.Disposed
        TimerAnimation.Enabled = False
        l_PopupFrm = Nothing
        RaiseEvent DropDownClosed(Me, EventArgs.Empty)
    End Sub

End Class
