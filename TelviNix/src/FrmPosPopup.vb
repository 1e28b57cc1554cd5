''' <summary>
''' A popup form that hosts a given control just below a caller control, sized to fit it, and goes
''' away when the user clicks elsewhere. The constructor docks the hosted control and positions the
''' form. For color picker and texture browser controls, it also subscribes to their start and end
''' interaction events, so an interaction in progress can block hiding. Once the form is visible,
''' Timer1 polls the mouse, and a pressed button outside the form hides it unless an interaction is
''' running or the hosted control asks to stay. Hiding triggers VisibleChanged, which unsubscribes,
''' detaches the hosted control and disposes the form, so each instance serves a single showing.
''' </summary>
Public Class FrmPosPopup
    Const CS_DROPSHADOW As Integer = &H20000
    Const CP_NOCLOSE_BUTTON As Integer = &H200

    Private mShowShadow As Boolean
    ''' <summary>
    ''' True between a hosted control's start and end interaction events. While it is true, clicks
    ''' outside do not hide the popup.
    ''' </summary>
    Private UserCurrentlyIntract As Boolean = False
    Private mBorderColor As Color = Color.DarkGray

    ''' <summary>
    ''' The hosted control. It is set to Nothing when the form is torn down after hiding.
    ''' </summary>
    Private WithEvents l_MainCtl As System.Windows.Forms.Control
    ''' <summary>
    ''' Sequence number of this instance, taken from a module-level counter that every construction
    ''' increments.
    ''' </summary>
    Private MyDebugTag As Integer


    Public Sub New(ByRef l_CallerCtl As Windows.Forms.Control, ByRef l_PopupCtl As Windows.Forms.Control, Optional ByVal DropShadow As Boolean = True, Optional ByVal ForceInScreenPopUp As Boolean = True, Optional ByVal l_PopupTitle As String = "", Optional ByVal l_PopupBorderStyle As FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        Me.FormBorderStyle = l_PopupBorderStyle

        Me.StartPosition = FormStartPosition.Manual

        If l_PopupTitle <> "" Then
            Me.Text = l_PopupTitle

        Else
            Me.Text = ""

        End If

        Me.ShowInTaskbar = False

        ' One pixel of padding around the docked control leaves room for the border line drawn in
        ' OnPaintBackground.
        Me.DockPadding.All = 1

        ' Two pixels cover the padding. The outer-minus-client difference is added next so that
        ' the client area fits the control. For example, a control 200 wide in a frame 16 wide
        ' gives 202, then 218.
        Me.Width = l_PopupCtl.Width + 2

        Me.Height = l_PopupCtl.Height + 2

        Me.Width = Me.Width + (Me.Width - Me.ClientSize.Width)

        Me.Height = Me.Height + (Me.Height - Me.ClientSize.Height)

        l_PopupCtl.Parent = Me

        l_PopupCtl.Dock = DockStyle.Fill

        l_PopupCtl.Visible = True

        ' Opens just under the caller's bottom-left corner, in screen coordinates.
        Me.Location = l_CallerCtl.PointToScreen(New Point(0, l_CallerCtl.Height))

        ' Only overflow on the right and at the bottom is corrected, and it is measured against
        ' the working area of the screen that shows the caller control.
        If ForceInScreenPopUp = True Then
            ' Only right and bottom overflow is corrected, and it is measured against the working
            ' area of the screen that shows the caller control.
            Dim l_WorkArea As Rectangle = Screen.FromControl(l_CallerCtl).WorkingArea

            If Me.Left + Me.Width > l_WorkArea.Right Then
                Me.Left = l_WorkArea.Right - Me.Width

            End If

            If Me.Top + Me.Height > l_WorkArea.Bottom Then
                Me.Top = l_WorkArea.Bottom - Me.Height

            End If

        End If

        mShowShadow = DropShadow

        UserCurrentlyIntract = False

        l_MainCtl = l_PopupCtl

        ' Only these two control types report interaction. For any other hosted control the flag
        ' stays False.
        If TypeOf l_MainCtl Is TelviNix.CtlColorPicker Then
            AddHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupStarted, AddressOf UserInteractStarted
            AddHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupEnded, AddressOf UserInteractEnded

        End If

        If TypeOf l_MainCtl Is TelviNix.CtlTexturePatternBrowser Then
            AddHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternStarted, AddressOf UserInteractStarted
            AddHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternEnded, AddressOf UserInteractEnded

        End If

        DebugPopupFormsCouter += 1

        MyDebugTag = DebugPopupFormsCouter

        TimerDebug.Enabled = False

    End Sub

    Private Function DropShadowSupported() As Boolean
        Dim osInfo As OperatingSystem
        osInfo = System.Environment.OSVersion
        ' The drop shadow is allowed only on NT-family Windows whose version is 5.1 or later.
        Return ((osInfo.Platform = PlatformID.Win32NT) And (osInfo.Version.CompareTo(New Version(5, 1, 0, 0)) >= 0))
    End Function

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim MyCP As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' The shadow class style is added only when it was asked for and the OS supports it.
            If mShowShadow AndAlso DropShadowSupported() Then
                MyCP.ClassStyle = MyCP.ClassStyle Or CS_DROPSHADOW
            End If
            Return MyCP
        End Get
    End Property

    ''' <summary>
    ''' The base method is not called, so the background is not filled here and only a one-pixel
    ''' border in mBorderColor is drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Using l_Pen As New Pen(mBorderColor)
            e.Graphics.DrawRectangle(l_Pen, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
    End Sub


    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The test uses the form's outer bounds with the edges included.
        If Control.MousePosition.X >= Me.Left And Control.MousePosition.X <= Me.Left + Me.Width And Control.MousePosition.Y >= Me.Top And Control.MousePosition.Y <= Me.Top + Me.Height Then
            'if We are over the local form
            '   Do nothing!
        Else
            ' MouseButtons.ToString gives "None" when no button is down. So this branch needs a
            ' button held outside the form while no hosted interaction is running.
            If Not LCase(Control.MouseButtons.ToString) = "none" And Not UserCurrentlyIntract Then
                'If the user is using the popped form then don't hide it...
                '

                Dim l_Cancel As Boolean = False

                ' A failure while reading the stay-open flag is ignored and counts as no cancel.
                Try

                    If TypeOf l_MainCtl Is CtlColorSetsBrowseEdit Then
                        l_Cancel = CType(l_MainCtl, CtlColorSetsBrowseEdit).TempCancelAutoDropDownHide

                    ElseIf TypeOf l_MainCtl Is CtlColorSetTYPESelector Then
                        l_Cancel = CType(l_MainCtl, CtlColorSetTYPESelector).TempCancelAutoDropDownHide

                    End If
                Catch ex As Exception

                End Try

                If Not l_Cancel Then
                    Me.Hide()

                End If
            End If
        End If
    End Sub

    Private Sub FrmPosPopup_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' An enabled Timer1 marks a hide that follows a showing. The VisibleChanged raised by
        ' showing the form only starts the timer.
        If (Timer1.Enabled And Not Me.Visible) Then
            Timer1.Enabled = False

            If TypeOf l_MainCtl Is TelviNix.CtlColorPicker Then
                RemoveHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupStarted, AddressOf UserInteractStarted
                RemoveHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupEnded, AddressOf UserInteractEnded

            End If

            If TypeOf l_MainCtl Is TelviNix.CtlTexturePatternBrowser Then
                RemoveHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternStarted, AddressOf UserInteractStarted
                RemoveHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternEnded, AddressOf UserInteractEnded

            End If

            ' Removing the control before Dispose keeps it from being disposed along with the
            ' form.
            Me.Controls.Remove(l_MainCtl)

            l_MainCtl = Nothing

            Me.Dispose()

        Else
            Timer1.Enabled = Me.Visible

        End If

    End Sub


    Private Sub UserInteractStarted()
        UserCurrentlyIntract = True

    End Sub

    Private Sub UserInteractEnded()
        UserCurrentlyIntract = False

    End Sub

    Private Sub TimerDebug_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerDebug.Tick


    End Sub

End Class
