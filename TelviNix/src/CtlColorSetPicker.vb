' A user control that previews a gradient it holds by reference and lets the user replace its
' colors from a popup browser. RefreshGradPreview redraws the preview and can raise
' GradientColorSetChanged at once, then restart a timer whose tick raises
' GradientColorSetChanged_Stable. Picks made in the browser are cloned into the hooked object
' instead of replacing it, so any caller holding that reference sees the new colors.
Imports TelviNix.Cls2010Gradient
Public Class CtlColorSetPicker
    ''' <summary>
    ''' The gradient being edited; browser picks overwrite its contents in place through
    ''' CloneGradTo.
    ''' </summary>
    Private l_HookedGrad As Cls2010Gradient

    'Event Handler For Gradient Color Set Change Event 
    Public Event GradientColorSetChanged(ByRef l_NewGrad As Cls2010Gradient)
    ''' <summary>
    ''' Raised from the timer tick, after changes have stopped for one timer interval.
    ''' </summary>
    Public Event GradientColorSetChanged_Stable(ByRef l_NewGrad As Cls2010Gradient)

    Public GradientColorSetBrowsePath As String
    Public GradientColorSetBrowseRootPath As String

    Public WithEvents l_CtlColorSetBrowser As New CtlColorSetsBrowseEdit
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.HookGradientColorSet(New Cls2010Gradient)

    End Sub

    'Hook Linear Gradient we will be editing
    Public Sub HookGradientColorSet(ByRef l_GradToHook As Cls2010Gradient)
        l_HookedGrad = Nothing
        l_HookedGrad = l_GradToHook
        ' Hooking only redraws and raises no events, so a caller hooking its own gradient does not
        ' get a change event back.
        RefreshGradPreview(False)

    End Sub

    'Draw From The Hooked Gradient to the Preview PictureBox()
    Public Sub RefreshGradPreview(Optional ByVal RaiseGradColorSetEventChange As Boolean = False)
        If Not (l_HookedGrad Is Nothing) Then
            ' The preview size follows Pic1, so the bitmap from GetGradPrevBMP is built at the
            ' picture box's current size.
            l_HookedGrad.GradPrevImageWi = Me.Pic1.Width
            l_HookedGrad.GradPrevImageHe = Me.Pic1.Height

            ' The new background is assigned before the old one is disposed, so Pic1 never shows a
            ' disposed image.
            Dim l_OldBG As Image = Me.Pic1.BackgroundImage
            Me.Pic1.BackgroundImage = New Bitmap(Me.Pic1.Width, Me.Pic1.Height)
            If l_OldBG IsNot Nothing Then l_OldBG.Dispose()
            With New Cls2010GdiPlusDraw
                .SetImageBitmap(Me.Pic1.BackgroundImage)
                .DrawTransparentBG_Bmp(0, 0, Me.Pic1.BackgroundImage.Width, Me.Pic1.BackgroundImage.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
            End With

            Dim l_OldImg As Image = Me.Pic1.Image
            Me.Pic1.Image = l_HookedGrad.GetGradPrevBMP(True, False)
            ' The identity check keeps a bitmap from being disposed if GetGradPrevBMP hands back
            ' the image Pic1 already shows.
            If l_OldImg IsNot Nothing AndAlso l_OldImg IsNot Me.Pic1.Image Then l_OldImg.Dispose()

            If RaiseGradColorSetEventChange = True Then
                'Raise Event with current gradient
                RaiseEvent GradientColorSetChanged(l_HookedGrad)

                ' Turning the timer off and on restarts its interval, so a quick run of changes
                ' yields a single stable event.
                Me.TimerGadColorSetChangedStable.Enabled = False
                Me.TimerGadColorSetChangedStable.Enabled = True
            End If
        End If

    End Sub

    Private Sub TimerGadColorSetChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGadColorSetChangedStable.Tick
        'Disable Timer
        Me.TimerGadColorSetChangedStable.Enabled = False

        RaiseEvent GradientColorSetChanged_Stable(l_HookedGrad)

    End Sub
    Private Sub CtlColorSetPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resizing redraws at the new size without raising change events.
        Me.RefreshGradPreview()
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        Me.PopupDropdown()
    End Sub

    Public Sub PopupDropdown()

        ' The browser receives the hooked gradient and both browse paths each time the popup
        ' opens.
        Me.l_CtlColorSetBrowser.SelectEditColorSet(Me.l_HookedGrad, GradientColorSetBrowsePath, GradientColorSetBrowseRootPath)

        With New FrmPosPopup(Me, Me.l_CtlColorSetBrowser, True, True, "Gradient Color Set Picker", FormBorderStyle.SizableToolWindow)
            .Show()
        End With


    End Sub

    'Handler For ColorSet Browser Event
    Private Sub l_CtlColorSetBrowser_GradientColorSetChanged(ByRef l_NewGrad As Cls2010Gradient) Handles l_CtlColorSetBrowser.GradientColorSetChanged
        l_NewGrad.CloneGradTo(l_HookedGrad)
        RefreshGradPreview(True)


    End Sub
    Private Sub l_CtlColorSetBrowser_GradientColorSetChanged_DoubleClick(ByRef l_NewGrad As Cls2010Gradient) Handles l_CtlColorSetBrowser.GradientColorSetChanged_DoubleClick
        ' A double-click also hides the popup's container, and any exception from hiding it is
        ' ignored.
        If Me.l_CtlColorSetBrowser.Parent IsNot Nothing Then
            Try
                Me.l_CtlColorSetBrowser.Parent.Hide()
            Catch ex As Exception

            End Try

        End If


        l_NewGrad.CloneGradTo(l_HookedGrad)
        RefreshGradPreview(True)
    End Sub
    'Property to Check if We want to temp cancel autohide of the dropdown
    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' Returns True while the browser's container is visible; if reading Visible throws,
            ' the getter ends with the default False.
            If Not (Me.l_CtlColorSetBrowser.Parent Is Nothing) Then
                Try
                    Return Me.l_CtlColorSetBrowser.Parent.Visible
                Catch ex As Exception

                End Try

            Else
                Return False
            End If
        End Get
    End Property
End Class
