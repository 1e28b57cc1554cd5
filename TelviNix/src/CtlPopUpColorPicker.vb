''' <summary>
''' Shows a color swatch with a button that opens an embedded CtlColorPicker in a FrmPosPopup, and
''' relays the picker's choices as its own events. SelectedColor keeps the swatch, the stored color
''' and the picker's starting color in step. The picker's Parent tracks the open state of the
''' dropdown: it drives DropdownOpened and DropdownClosed and answers DropdownIsCurrentlyOpenned.
''' The picker's sampler button starts a screen eyedropper. A timer polls the pointer and, on the
''' first button press outside this control, reads the screen pixel under it as the new color.
''' </summary>
Public Class CtlPopUpColorPicker


    Event UserSelectedNewColor_DoubleClick(ByVal l_NewColor As System.Drawing.Color)
    Event UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color)
    Event DropdownOpened()
    Event DropdownClosed()

    Public WithEvents l_CtlColorPicker As New CtlColorPicker

    Dim l_SelectedColor As System.Drawing.Color
    Dim l_InSamleColorMode As Boolean = False
    Private ColorSamplerCursor As System.Windows.Forms.Cursor

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Goes through the property, so the picker also starts on black.
        SelectedColor = System.Drawing.Color.Black
        l_CtlColorPicker.Width = 250
        l_CtlColorPicker.Height = 250
        l_CtlColorPicker.BackButtonVisible = False
        l_CtlColorPicker.BtnDesignStyleVisible = False
    End Sub

    Private Sub CtlPopUpColorPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        PopupDropdown()
    End Sub

    Public Sub PopupDropdown()
        ' A new popup form is built on each open, hosting the one picker instance that this
        ' control keeps.
        Dim l_FrmPosPopup As FrmPosPopup = New FrmPosPopup(Me, Me.l_CtlColorPicker, True, True, "Color Picker", FormBorderStyle.SizableToolWindow)
        l_FrmPosPopup.Show()
    End Sub

    Public Property SelectedColor() As System.Drawing.Color
        Get
            Return l_SelectedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            l_SelectedColor = value
            l_CtlColorPicker.PickerInitColor(l_SelectedColor)
            Pic1.BackColor = l_SelectedColor
        End Set
    End Property

    Private Sub l_CtlColorPicker_NewColorSelected(ByVal l_NewColor As System.Drawing.Color) Handles l_CtlColorPicker.NewColorSelected
        SelectedColor = l_NewColor
        RaiseEvent UserSelectedNewColor(l_NewColor)
    End Sub

    Private Sub l_CtlColorPicker_NewColorSelected_DoubleClick(ByVal l_NewColor As Color) Handles l_CtlColorPicker.NewColorSelected_DoubleClick
        SelectedColor = l_NewColor
        ' A double-click commits the color and closes the dropdown by hiding the form that hosts
        ' the picker.
        l_CtlColorPicker.ParentForm.Hide()
        RaiseEvent UserSelectedNewColor_DoubleClick(l_NewColor)
    End Sub

    Public Function DropdownIsCurrentlyOpenned() As Boolean
        If l_CtlColorPicker.Parent Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub l_CtlColorPicker_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_CtlColorPicker.ParentChanged
        If l_CtlColorPicker.Parent Is Nothing Then
            RaiseEvent DropdownClosed()
        Else
            RaiseEvent DropdownOpened()
        End If
    End Sub

    Private Sub l_CtlColorPicker_ColorSamplerBurronClick() Handles l_CtlColorPicker.ColorSamplerBurronClick
        ' The cursor is built from the image list entry once and cached for later sampling
        ' sessions.
        If ColorSamplerCursor Is Nothing Then
            Dim bmp As New Bitmap(ImageList1.Images("Color Picker.png"))
            ColorSamplerCursor = New Cursor(bmp.GetHicon)
            bmp.Dispose()
        End If
        Me.Cursor = ColorSamplerCursor

        l_InSamleColorMode = True
        Glbl_BlobalColorSamplerActive = True

        ' The sampling itself happens in TimerColorSample_Tick, which polls the pointer because no
        ' mouse events reach this control while the pointer is elsewhere on the screen.
        TimerColorSample.Enabled = True
    End Sub


    Private Sub TimerColorSample_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerColorSample.Tick

        Dim l_point As System.Drawing.Point = System.Windows.Forms.Control.MousePosition
        ' Bounds are relative to the parent, so they are converted to screen coordinates before
        ' comparing with the screen pointer position.
        Dim l_Bounds As System.Drawing.Rectangle = If(Me.Parent Is Nothing, Me.Bounds, Me.Parent.RectangleToScreen(Me.Bounds))
        ' No sample is taken while the pointer lies over the control itself.
        If (l_point.X >= l_Bounds.Left And System.Windows.Forms.Control.MousePosition.X <= l_Bounds.Left + l_Bounds.Width And System.Windows.Forms.Control.MousePosition.Y >= l_Bounds.Top And System.Windows.Forms.Control.MousePosition.Y <= l_Bounds.Top + l_Bounds.Height) Then
            Exit Sub
        End If

        ' Re-applied on each tick, so the sampler cursor shows even outside this control, where
        ' its own Cursor property has no effect.
        If l_InSamleColorMode Then System.Windows.Forms.Cursor.Current = Me.Cursor

        ' Any pressed button, not just the left one, ends sampling.
        If LCase(System.Windows.Forms.Control.MouseButtons.ToString) <> "none" Then
            If l_InSamleColorMode Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                ' The timer and mode flag are cleared before sampling, so later ticks cannot
                ' capture a second color.
                TimerColorSample.Enabled = False
                l_InSamleColorMode = False
                Dim bmp As New System.Drawing.Bitmap(1, 1)
                Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                ' Copies the single screen pixel under the pointer into the 1x1 bitmap.
                g.CopyFromScreen(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y, 0, 0, New System.Drawing.Size(1, 1))
                g.Dispose()

                SelectedColor = bmp.GetPixel(0, 0)
                RaiseEvent UserSelectedNewColor_DoubleClick(bmp.GetPixel(0, 0))
                bmp.Dispose()
            End If
        End If

    End Sub


    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' True while the picker sits in a visible host form, false when it has no host.
            If Not (l_CtlColorPicker.Parent Is Nothing) Then
                Try
                    Return l_CtlColorPicker.Parent.Visible
                Catch ex As Exception

                End Try
            Else
                Return False
            End If
        End Get
    End Property

    Public Property EnableOpacity() As Boolean
        Get
            Return l_CtlColorPicker.EnableOpacity
        End Get
        Set(ByVal Value As Boolean)
            l_CtlColorPicker.EnableOpacity = Value
        End Set
    End Property

End Class
