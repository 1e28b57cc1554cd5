''' <summary>
''' Shows a preview of a style's gradient color set and opens a popup selector to change it. A style
''' is hooked (a fresh one at construction), and RefreshView redraws the preview box from that style
''' when it is hooked, when the control resizes, or when the embedded selector reports a change,
''' after which GradientColorSet_Changed is raised. Clicking the button or the preview hands the
''' hooked style to the selector and shows it in a popup form. The browse path properties pass
''' straight through to the selector.
''' </summary>
Public Class CtlColorSetTYPEPicker
    Public Event GradientColorSet_Changed()

    Private l_HookedStyle As Cls2010Styles
    Public WithEvents l_CtlClrSetTYPESelector As New CtlColorSetTYPESelector

    Public Sub New()
        InitializeComponent()
        HookGradientColorSet(New Cls2010Styles(True))
    End Sub

    ''' <summary>
    ''' Redraws right after storing the style; if Nothing is passed, RefreshView exits early and the
    ''' old preview stays on screen.
    ''' </summary>
    Public Sub HookGradientColorSet(ByRef l_StyleToHook As Cls2010Styles)
        l_HookedStyle = Nothing
        l_HookedStyle = l_StyleToHook
        RefreshView()
    End Sub

    Private Sub CtlColorSetTYPEPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RefreshView()
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        PopupDropdown()
    End Sub

    Public Sub PopupDropdown()
        ' The selector is pointed at the hooked style before each popup, and a new popup form is
        ' built on every call.
        l_CtlClrSetTYPESelector.SelectStyleGradientColorSetType(l_HookedStyle)
        Dim clrPop As New FrmPosPopup(Me, l_CtlClrSetTYPESelector, True, True, "Gradient Color Set Picker", FormBorderStyle.SizableToolWindow)
        clrPop.Show()
    End Sub

    Public Property GradientColorSetBrowsePath() As String
        Get
            Return l_CtlClrSetTYPESelector.GradientColorSetBrowsePath
        End Get
        Set(ByVal value As String)
            l_CtlClrSetTYPESelector.GradientColorSetBrowsePath = value
        End Set
    End Property

    Public Property GradientColorSetBrowseRootPath() As String
        Get
            Return l_CtlClrSetTYPESelector.GradientColorSetBrowseRootPath
        End Get
        Set(ByVal value As String)
            l_CtlClrSetTYPESelector.GradientColorSetBrowseRootPath = value
        End Set
    End Property

    ''' <summary>
    ''' Draws two layers: a transparency background into BackgroundImage, then the gradient preview
    ''' into Image on top of it.
    ''' </summary>
    Private Sub RefreshView()
        If l_HookedStyle Is Nothing Then Exit Sub

        Dim l_TmpDraw2010 As Cls2010GdiPlusDraw
        Dim l_TmpGrad As New Cls2010Gradient
        l_TmpDraw2010 = New Cls2010GdiPlusDraw

        ' The old bitmap is disposed only after the new one is assigned, so the PictureBox never
        ' holds a disposed image.
        Dim l_OldBackImage As Image = Pic1.BackgroundImage
        Pic1.BackgroundImage = New Bitmap(Pic1.Width, Pic1.Height)
        If l_OldBackImage IsNot Nothing Then l_OldBackImage.Dispose()
        l_TmpDraw2010.SetImageBitmap(Pic1.BackgroundImage)
        l_TmpDraw2010.DrawTransparentBG_Bmp(0, 0, Pic1.BackgroundImage.Width, Pic1.BackgroundImage.Height, 1, 15, 15)

        ' Any type not listed leaves the temporary gradient at its defaults. For TransparentFade
        ' the second stop is the first color with alpha 0, so opaque red fades to fully
        ' transparent red.
        Select Case l_HookedStyle.PosStyleType_m_GradColors
            Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                l_TmpGrad.Set2ColorsLinearGradients(l_HookedStyle.c2ColorsGrad_Clr1, l_HookedStyle.c2ColorsGrad_Clr2)
            Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                l_TmpGrad.Set3ColorsLinearGradients(l_HookedStyle.c3ColorsGrad_Clr1, l_HookedStyle.c3ColorsGrad_Clr2, l_HookedStyle.c3ColorsGrad_Clr3)
            Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
                l_TmpGrad.Set2ColorsLinearGradients(l_HookedStyle.cTransFadeGrad_Clr1, Color.FromArgb(0, l_HookedStyle.cTransFadeGrad_Clr1))
            Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
                l_HookedStyle.PosStyle_Gradient.CloneGradTo(l_TmpGrad)
        End Select

        l_TmpGrad.GradPrevImageWi = Pic1.Width
        l_TmpGrad.GradPrevImageHe = Pic1.Height
        Dim l_OldPrevImage As Image = Pic1.Image
        Pic1.Image = l_TmpGrad.GetGradPrevBMP(True, True)
        ' The identity check keeps the image now on display from being disposed if GetGradPrevBMP
        ' returns the same object.
        If l_OldPrevImage IsNot Nothing AndAlso l_OldPrevImage IsNot Pic1.Image Then l_OldPrevImage.Dispose()
        Pic1.Refresh()
    End Sub

    Private Sub l_CtlClrSetTYPESelector_StyleColorSetType_Changed() Handles l_CtlClrSetTYPESelector.StyleColorSetType_Changed
        ' Redraws before raising the event, so handlers see the updated preview.
        RefreshView()
        RaiseEvent GradientColorSet_Changed()
    End Sub

    Public ReadOnly Property RelatedHookedSytle() As Cls2010Styles
        Get
            Return l_HookedStyle
        End Get
    End Property

    ''' <summary>
    ''' True while the selector's popup parent is visible or the selector itself asks to keep it
    ''' open. An exception while reading Visible is swallowed and leaves the flag False.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            Dim l_Temp As Boolean
            If l_CtlClrSetTYPESelector.Parent IsNot Nothing Then
                Try
                    l_Temp = l_CtlClrSetTYPESelector.Parent.Visible
                Catch ex As Exception

                End Try
            Else
                l_Temp = False
            End If
            l_Temp = l_Temp Or l_CtlClrSetTYPESelector.TempCancelAutoDropDownHide
            Return l_Temp
        End Get
    End Property
End Class
