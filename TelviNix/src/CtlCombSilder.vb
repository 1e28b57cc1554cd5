''' <summary>
''' Combines a trackbar, a numeric text box, an optional caption label, an icon and a reset button
''' into one slider control that holds a single Single value in l_Value. The property setters push
''' the value and the range into both child controls. Any setter that changes visibility or widths
''' reruns SetTrackBarSizeAndLocation, so the trackbar takes whatever width the other parts leave.
''' Dragging the trackbar raises UserScrollsValues on every step and restarts a timer that raises
''' UserScrollsValuesStable once scrolling pauses, while entries in the text box and the reset
''' button raise UserSelectedNewValue. Mouse down and up on the trackbar bracket a drag with
''' ScrollStarted and ScrollEnded.
''' </summary>
Public Class CtlCombSilder
    Public Event UserSelectedNewValue(ByVal l_NewSelectedValue As Single)
    Public Event UserScrollsValues(ByVal l_NewSelectedValue As Single)
    Public Event UserScrollsValuesStable(ByVal l_NewSelectedValue As Single)
    Public Event ScrollStarted(ByVal StartValue As Single)
    Public Event ScrollEnded(ByVal EndValue As Single)
    ''' <summary>
    ''' Value restored by the reset button; it goes through the Value setter, so a default outside
    ''' the current range leaves the value unchanged.
    ''' </summary>
    Public DefaultValue As Single = 0



    Private l_MinValue As Single = 0.0
    Private l_MaxValue As Single = 255.0
    Private l_Value As Single = 0.0
    Private l_CaptionVisible As Boolean = True
    Private l_TextBoxVisible As Boolean = True
    Private l_ResetButtonVisible As Boolean = True
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MinValue = 0
        MaxValue = 255
        Value = 0
        TextBoxVisible = True
        TextBoxReadOnly = False
        ResetButtonVisible = False 'lieber gleich unsichtbar...
        CaptionVisible = False
        ClsPosNumTBox1.AutoSelectText = True
        SetTrackBarSizeAndLocation()
    End Sub


    ''' <summary>
    ''' Layout depends on the control's final width, so it is recomputed when the control loads and
    ''' whenever it is resized.
    ''' </summary>
    Private Sub CtlCombSilder_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SetTrackBarSizeAndLocation()
    End Sub

    Private Sub CtlCombSilder_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        SetTrackBarSizeAndLocation()
    End Sub

    Public Property Value() As Single
        Get
            Return l_Value
        End Get
        Set(ByVal value As Single)
            If IsNumeric(value) Then
                ' Values outside MinValue to MaxValue are dropped without notice, leaving l_Value
                ' and both child controls as they were; no event is raised here, so changes made
                ' from code stay quiet.
                If value >= MinValue And value <= MaxValue Then
                    l_Value = value
                    ' The trackbar holds integers, so it receives the value rounded while l_Value
                    ' keeps any fraction, for example 12.7 puts the thumb at 13.
                    TrackBar1.Value = l_Value
                    ClsPosNumTBox1.Text = l_Value
                End If
            End If
        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return l_MinValue
        End Get
        Set(ByVal l_value As Single)
            l_MinValue = l_value
            TrackBar1.Minimum = l_MinValue
            ' Aims for about ten ticks across the range: 0 to 255 gives 25.5, rounded to 26, while
            ' a span of 10 or less uses one tick per unit. Both bound setters repeat this because
            ' the spacing needs both fields.
            If l_MaxValue - l_MinValue > 10 Then
                TrackBar1.TickFrequency = CType((l_MaxValue - l_MinValue) / 10.0!, Integer)
            Else
                TrackBar1.TickFrequency = 1
            End If
            ' Keeps the range the text box accepts in step with the slider.
            ClsPosNumTBox1.MinValue = l_MinValue
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return l_MaxValue
        End Get
        Set(ByVal l_value As Single)
            l_MaxValue = l_value
            TrackBar1.Maximum = l_MaxValue
            If l_MaxValue - l_MinValue > 10 Then
                TrackBar1.TickFrequency = CType((l_MaxValue - l_MinValue) / 10.0!, Integer)
            Else
                TrackBar1.TickFrequency = 1
            End If
            ClsPosNumTBox1.MaxValue = l_MaxValue
        End Set
    End Property

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ClsPosNumTBox1.Text = CStr(TrackBar1.Value)
        ' The trackbar only reports whole numbers, so any fraction held before the drag is lost
        ' here.
        l_Value = TrackBar1.Value
        ' Switching the timer off and on again restarts its countdown, so the stable event fires
        ' only after a full interval passes with no further scroll step.
        TimerStableValueSelected.Enabled = False
        TimerStableValueSelected.Enabled = True
        RaiseEvent UserScrollsValues(l_Value)
    End Sub

    ''' <summary>
    ''' Typed entries take effect at once with no timer delay and report through
    ''' UserSelectedNewValue, the same event the reset button uses.
    ''' </summary>
    Private Sub ClsPosNumTBox1_NewValueSelected(ByVal l_NewValue As Single) Handles ClsPosNumTBox1.NewValueSelected
        TrackBar1.Value = l_NewValue
        l_Value = l_NewValue
        RaiseEvent UserSelectedNewValue(l_Value)
    End Sub

    Public Property TextBoxVisible() As Boolean
        Get
            Return l_TextBoxVisible
        End Get
        Set(ByVal l_value As Boolean)
            l_TextBoxVisible = l_value
            ClsPosNumTBox1.Visible = l_TextBoxVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property TextBoxReadOnly() As Boolean
        Get
            Return ClsPosNumTBox1.ReadOnly
        End Get
        Set(ByVal l_value As Boolean)
            ClsPosNumTBox1.ReadOnly = l_value
        End Set
    End Property

    Public Property ResetButtonVisible() As Boolean
        Get
            Return l_ResetButtonVisible
        End Get
        Set(ByVal l_value As Boolean)
            l_ResetButtonVisible = l_value
            BtnReset.Visible = l_ResetButtonVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property CaptionVisible() As Boolean
        Get
            Return l_CaptionVisible
        End Get
        Set(ByVal l_value As Boolean)
            l_CaptionVisible = l_value
            LblTitle.Visible = l_CaptionVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property CaptionText() As String
        Get
            Return LblTitle.Text
        End Get
        Set(ByVal l_value As String)
            LblTitle.Text = l_value
        End Set
    End Property

    Public Property CaptionWidth() As Integer
        Get
            Return LblTitle.Width
        End Get
        Set(ByVal l_value As Integer)
            LblTitle.Width = l_value
            SetTrackBarSizeAndLocation()
        End Set
    End Property
    Public Property TextBoxWidth() As Integer
        Get
            Return ClsPosNumTBox1.Width
        End Get
        Set(ByVal l_value As Integer)
            ClsPosNumTBox1.Width = l_value
            SetTrackBarSizeAndLocation()
        End Set
    End Property
    Public Property TextBoxHeight() As Integer
        Get
            Return ClsPosNumTBox1.Height
        End Get
        Set(ByVal l_value As Integer)
            ' A single-line text box keeps its height fixed to the font, so Multiline is switched
            ' on before the new height can take effect.
            ClsPosNumTBox1.Multiline = True
            ClsPosNumTBox1.Height = l_value
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    

    Public Property IconImage() As Image
        Get
            Return PicIcon1.Image
        End Get
        Set(ByVal l_value As Image)
            PicIcon1.Image = l_value
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property iconimagealign() As ContentAlignment
        Get
            Return LblTitle.ImageAlign
        End Get
        Set(ByVal l_value As ContentAlignment)
            LblTitle.ImageAlign = l_value
        End Set
    End Property

    Private Sub TimerStableValueSelected_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStableValueSelected.Tick
        ' Turning the timer off makes each pause in scrolling raise the stable event once rather
        ' than on every interval.
        TimerStableValueSelected.Enabled = False
        RaiseEvent UserScrollsValuesStable(l_Value)
    End Sub

    Public Property TimerStableValueInterval() As Integer
        Get
            Return TimerStableValueSelected.Interval
        End Get
        Set(ByVal l_value As Integer)
            TimerStableValueSelected.Interval = l_value
        End Set
    End Property

    Public Sub RefreshControlLayout()
        SetTrackBarSizeAndLocation()
    End Sub

    ''' <summary>
    ''' Lays out from left to right: icon, caption, trackbar, then text box, with the trackbar
    ''' taking whatever width remains. Example: width 300, icon set, text box 50 wide, caption and
    ''' reset hidden gives the trackbar Left 20 and Width 230, and the text box Left 250.
    ''' </summary>
    Private Sub SetTrackBarSizeAndLocation()
        If PicIcon1.Image Is Nothing Then
            TrackBar1.Width = Me.Width
            TrackBar1.Left = 0
            ' Without an image the icon is moved below the control's bottom edge instead of being
            ' hidden.
            PicIcon1.Top = Me.Height + 10
        Else
            TrackBar1.Width = Me.Width - 20
            TrackBar1.Left = 20
            PicIcon1.Top = 2
        End If
        If TextBoxVisible Then
            TrackBar1.Width = TrackBar1.Width - ClsPosNumTBox1.Width
        End If

        If ResetButtonVisible Then
            TrackBar1.Width = TrackBar1.Width - BtnReset.Width
        End If

        ' A visible caption replaces the left position chosen above and places the trackbar right
        ' after the label, which itself starts after the icon when one is set.
        If CaptionVisible Then
            If PicIcon1.Image Is Nothing Then
                LblTitle.Left = 0
            Else
                LblTitle.Left = PicIcon1.Left + PicIcon1.Width
            End If
            TrackBar1.Width = TrackBar1.Width - LblTitle.Width
            TrackBar1.Left = LblTitle.Width + LblTitle.Left
        End If

        ' The text box sits directly after the trackbar and is positioned even when it is hidden.
        ClsPosNumTBox1.Left = TrackBar1.Left + TrackBar1.Width
    End Sub

    Private Sub BtnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReset.Click
        Value = DefaultValue
        ' Raised even when DefaultValue lies outside the range and the setter kept the old value,
        ' so listeners receive the current value either way.
        RaiseEvent UserSelectedNewValue(l_Value)
    End Sub

    Private Sub MyControls_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblTitle.MouseDown, ClsPosNumTBox1.MouseDown, TrackBar1.MouseDown
        ' Forwards presses on child controls as the slider's own MouseDown so that handlers
        ' attached to the whole control see them; only a press on the trackbar counts as the start
        ' of a scroll.
        Me.OnMouseDown(e)
        If TypeOf sender Is TrackBar Then
            RaiseEvent ScrollStarted(Value)
        End If
    End Sub

    Private Sub TrackBar1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseUp
        ' Reports the value at release, pairing with the ScrollStarted raised by the MouseDown
        ' handler above.
        RaiseEvent ScrollEnded(Value)
    End Sub
End Class
