' Shows a modal dialog for choosing how an image is fitted, then maps the checked radio button to
' an aspect-ratio mode.
Imports EnhancedStringOperationFunctions
Imports PictureBoxZoomPanExtension

Public Class DlgSelectStretchMode
    Private Sub DlgSelectStretchMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplySkin(Me)
        PicTitleIcon.Image = System.Drawing.SystemIcons.Information.ToBitmap

    End Sub

    ''' <summary>
    ''' Starts at AutoFit_MaxFill for when no button is checked. The checks run in order, so a later
    ''' checked button overrides an earlier one.
    ''' </summary>
    Public Function SelectImageStretchMode() As SetVobjBitmap_AspectRatioMode

        SelectImageStretchMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
        ShowDialog()
        If RDBtn1.Checked Then
            SelectImageStretchMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
        End If
        If RDBtn2.Checked Then
            SelectImageStretchMode = SetVobjBitmap_AspectRatioMode.AutoFit
        End If
        If RDBtn3.Checked Then
            SelectImageStretchMode = SetVobjBitmap_AspectRatioMode.Stretch
        End If

    End Function

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Hide ends ShowDialog without disposing the form, so the radio button states can still be
        ' read afterwards.
        Hide()
    End Sub


End Class
