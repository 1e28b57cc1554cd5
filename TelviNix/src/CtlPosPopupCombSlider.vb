''' <summary>
''' Combines a numeric text box, an info label and a button into one control whose value can also be
''' set through a slider shown in a popup. The value is kept in l_Value, and the Value setter pushes
''' it to the slider, the text box and the label. Each change coming back from the slider or the
''' text box goes through that setter first and then raises one of the Popup events. The popup
''' manager wraps the slider and this control, and its open and close notifications are forwarded as
''' PopupOpened and PopupClosed. The limits are stored in the slider and the text box, so the clamp
''' in Value depends on them.
''' </summary>
Public Class CtlPosPopupCombSlider
#Region "Eigenschaften für dieses User Control"

    Public Enum ControlStyle
        ShowTextBox_Always = 0
        ShowTextBox_OnPopup = 1
    End Enum


#Region "Events"
    Public Event PopupOpened()
    Public Event PopupClosed()
    Public Event PopupNewValueSelected(ByVal l_NewValue As Single)
    Public Event PopupNewValueScrolls(ByVal l_NewValue As Single)
#End Region

    Private WithEvents l_CombSlider As CtlCombSilder = New CtlCombSilder
    Private WithEvents l_PopupManager As ctlPosPopup
    Private l_Value As Single
    Private l_Text As String
    Private l_ControlViewStyle As ControlStyle
    Private l_BorderDraw As Boolean = True
    Private BtnOffset As Long = 0
    Private l_PopupSliderCaption As String = ""
#End Region

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' This runs before l_PopupManager exists, which works because the setter only touches
        ' l_CombSlider (built by its field initializer) and the text box.
        ControlViewStyle = ControlStyle.ShowTextBox_Always
        ClsPosNumTBox1.AutoSelectText = True
        ShowResetButton = True

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        l_PopupManager = New ctlPosPopup(Me.l_CombSlider, Me)
        l_PopupManager.AnimationSpeed = 0
        l_PopupManager.AutoRelocate = False

        BorderDraw = True
    End Sub


    Private Sub BtnPopUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPopUp.Click, LblInfo.Click
        l_CombSlider.IconImage = DropDownButtonImage
        l_PopupManager.Show()
    End Sub


    Public Property Caption() As String
        Get
            Return l_Text
        End Get
        Set(ByVal value As String)
            l_Text = value
            ' The current value is appended only when the outer text box is hidden. For example,
            ' caption "Gain: " with Value 3 shows "Gain: 3". IIf evaluates both branches either
            ' way.
            Me.LblInfo.Text = l_Text & IIf(Me.ControlViewStyle = ControlStyle.ShowTextBox_OnPopup And ClsPosNumTBox1.Visible = False, Me.Value, "")
        End Set
    End Property

    Public Property Value() As Single
        Get
            Return l_Value
        End Get
        Set(ByVal val As Single)
            ' Clamps to the slider's limits. With MinValue 0 and MaxValue 10, setting 12 stores
            ' 10. If MinValue were above MaxValue, both checks would apply and MaxValue would win.
            l_Value = val

            ' Wert überwachen
            If l_Value < Me.MinValue Then l_Value = Me.MinValue
            If l_Value > Me.MaxValue Then l_Value = Me.MaxValue

            Me.l_CombSlider.Value = l_Value
            Me.ClsPosNumTBox1.Text = l_Value
            ' Reassigning Caption rebuilds the label so any appended value matches the new one.
            Me.Caption = l_Text
        End Set
    End Property

    Public Property ControlViewStyle() As ControlStyle
        Get
            Return l_ControlViewStyle
        End Get
        Set(ByVal value As ControlStyle)
            l_ControlViewStyle = value

            Select Case l_ControlViewStyle
                ' The two styles mirror each other, so only one of the two text boxes is visible
                ' at a time. A value outside the enum leaves visibility unchanged.
                Case ControlStyle.ShowTextBox_Always
                    l_CombSlider.TextBoxVisible = False
                    ClsPosNumTBox1.Visible = True
                Case ControlStyle.ShowTextBox_OnPopup
                    l_CombSlider.TextBoxVisible = True
                    ClsPosNumTBox1.Visible = False
            End Select

            Caption = l_Text
        End Set
    End Property


    Private Sub ClsPosNumTBox1_NewValueSelected(ByVal l_NewValue As Single) Handles ClsPosNumTBox1.NewValueSelected
        Value = l_NewValue
        ' The event carries the value as typed, not the value after clamping by the Value setter.
        RaiseEvent PopupNewValueSelected(l_NewValue)
    End Sub

    Private Sub l_CombSlider_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserSelectedNewValue
        Value = l_NewSelectedValue
        RaiseEvent PopupNewValueSelected(l_NewSelectedValue)
    End Sub


    ''' <summary>
    ''' Fires for each scroll step, while the stable variant below reports as a selection.
    ''' </summary>
    Private Sub l_CombSlider_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserScrollsValues
        Value = l_NewSelectedValue
        RaiseEvent PopupNewValueScrolls(l_NewSelectedValue)
    End Sub


    ''' <summary>
    ''' The resting value after scrolling is reported through PopupNewValueSelected, the same event
    ''' used for an explicit pick.
    ''' </summary>
    Private Sub l_CombSlider_UserScrollsValuesStable(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserScrollsValuesStable
        Value = l_NewSelectedValue
        RaiseEvent PopupNewValueSelected(l_NewSelectedValue)
    End Sub

    Private Sub l_PopupManager_DropDown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles l_PopupManager.DropDown
        RaiseEvent PopupOpened()
    End Sub


    Private Sub l_PopupManager_DropDownClosed(ByVal Sender As Object, ByVal e As System.EventArgs) Handles l_PopupManager.DropDownClosed
        RaiseEvent PopupClosed()
    End Sub

    Public Property MinValue() As Single
        Get
            Return l_CombSlider.MinValue
        End Get
        Set(ByVal val As Single)
            ' Changing a limit does not re-clamp the value already stored in l_Value.
            Me.l_CombSlider.MinValue = val
            Me.ClsPosNumTBox1.MinValue = val
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return l_CombSlider.MaxValue
        End Get
        Set(ByVal val As Single)
            Me.l_CombSlider.MaxValue = val
            Me.ClsPosNumTBox1.MaxValue = val
        End Set
    End Property


    Public Property DropDownButtonImage() As Image
        Get
            Return BtnPopUp.Image
        End Get
        Set(ByVal val As Image)
            BtnPopUp.Image = val
        End Set
    End Property


    ''' <summary>
    ''' Focusing the text box also opens the popup, so the slider appears on keyboard entry as well
    ''' as on a click.
    ''' </summary>
    Private Sub ClsPosNumTBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClsPosNumTBox1.Enter
        l_PopupManager.Show()
    End Sub

    Public Property TextBoxWidth() As Integer
        Get
            Return ClsPosNumTBox1.Width
        End Get
        Set(ByVal val As Integer)
            Me.ClsPosNumTBox1.Width = val
            ' Right-aligns the text box just left of the button. For example, button Left 100,
            ' width 40 and offset 5 give Left 54.
            ClsPosNumTBox1.Left = BtnPopUp.Left - ClsPosNumTBox1.Width - BtnOffset - 1
        End Set
    End Property

    Public Property PopUpSliderWidth() As Integer
        Get
            Return Me.l_CombSlider.Width
        End Get
        Set(ByVal val As Integer)
            Me.l_CombSlider.Width = val
        End Set
    End Property

    Public Property PopupPlacement() As ctlPosPopup.ePlacement
        Get
            ' Returning Nothing from an enum-typed property yields the enum's zero value.
            If l_PopupManager Is Nothing Then Return Nothing

            Return l_PopupManager.mPlacement
        End Get
        Set(ByVal val As ctlPosPopup.ePlacement)
            If l_PopupManager Is Nothing Then Return
            l_PopupManager.mPlacement = val

        End Set
    End Property

    Public Property StableValueTimeInterval() As Integer
        Get
            Return Me.l_CombSlider.TimerStableValueInterval
        End Get
        Set(ByVal val As Integer)
            Me.l_CombSlider.TimerStableValueInterval = val
        End Set
    End Property

    Public Property ShowResetButton() As Boolean
        Get
            Return Me.l_CombSlider.ResetButtonVisible
        End Get
        Set(ByVal val As Boolean)
            l_CombSlider.ResetButtonVisible = val
        End Set
    End Property

    Public Property DefaultValue() As Single
        Get
            Return l_CombSlider.DefaultValue
        End Get
        Set(ByVal val As Single)
            l_CombSlider.DefaultValue = val
        End Set
    End Property

    Public Property ButtonOffset() As Integer
        Get
            Return BtnOffset
        End Get
        Set(ByVal val As Integer)
            BtnOffset = val
            ' Assigning TextBoxWidth to itself reruns the Left calculation with the new offset.
            TextBoxWidth = TextBoxWidth
        End Set
    End Property

    Public Property BorderDraw() As Boolean
        Get
            Return l_BorderDraw
        End Get
        Set(ByVal val As Boolean)
            l_BorderDraw = val

            If l_BorderDraw = False Then
                LblInfo.BorderStyle = BorderStyle.None
                BtnPopUp.FlatAppearance.BorderSize = 0
                ' The vertical centring is the same in both branches. The Double result is rounded
                ' to even on assignment, so a height of 30 with a box of 21 gives 4.5 and then 4.
                Me.ClsPosNumTBox1.Top = (Me.Height - ClsPosNumTBox1.Height) / 2
            Else
                LblInfo.BorderStyle = BorderStyle.FixedSingle
                BtnPopUp.FlatAppearance.BorderSize = 1
                Me.ClsPosNumTBox1.Top = (Me.Height - ClsPosNumTBox1.Height) / 2
            End If


        End Set
    End Property

    Public Property PopupSliderCaption() As String
        Get
            Return l_PopupSliderCaption
        End Get
        Set(ByVal val As String)
            l_PopupSliderCaption = val


            ' An empty or Nothing caption hides the slider caption but leaves its previous
            ' CaptionText in place.
            If l_PopupSliderCaption = "" Then
                l_CombSlider.CaptionVisible = False
            Else
                l_CombSlider.CaptionVisible = True
                l_CombSlider.CaptionText = l_PopupSliderCaption
            End If

        End Set
    End Property

    Public Property PopupSliderCaptionWidth() As Integer
        Get
            Return Me.l_CombSlider.CaptionWidth


        End Get
        Set(ByVal val As Integer)
            Me.l_CombSlider.CaptionWidth = val
        End Set
    End Property

End Class
