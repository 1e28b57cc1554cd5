Public Class CtlColorSetTYPESelector
    ''' <summary>
    ''' Style being edited. Every handler below writes into this object.
    ''' SelectStyleGradientColorSetType replaces it with the object passed in.
    ''' </summary>
    Dim l_StyleHolder As New Cls2010Styles(True)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Assigning the style's own type back through the property makes the setter check the
        ' matching radio button and show and load its pickers. RefreshView then draws the first
        ' previews.
        PosStyleType_GradColors = l_StyleHolder.PosStyleType_m_GradColors
        ' Add any initialization after the InitializeComponent() call.
        RefreshView()
    End Sub

    ''' <summary>
    ''' Swaps in another style and repeats the constructor's setter-then-redraw sequence, so the
    ''' radio buttons, visible pickers and previews follow the new style. It does not start the
    ''' timer, so StyleColorSetType_Changed is not raised for this.
    ''' </summary>
    Public Sub SelectStyleGradientColorSetType(ByRef l_SrcStyle As Cls2010Styles)
        l_StyleHolder = Nothing
        l_StyleHolder = l_SrcStyle
        PosStyleType_GradColors = l_StyleHolder.PosStyleType_m_GradColors
        RefreshView()
    End Sub

    ''' <summary>
    ''' Pass-through to the custom colour-set picker. This control keeps no copy of the path.
    ''' </summary>
    Public Property GradientColorSetBrowsePath As String
        Get
            Return CtlColorSetPicker1.GradientColorSetBrowsePath
        End Get
        Set(ByVal value As String)
            CtlColorSetPicker1.GradientColorSetBrowsePath = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through, like GradientColorSetBrowsePath.
    ''' </summary>
    Public Property GradientColorSetBrowseRootPath As String
        Get
            Return CtlColorSetPicker1.GradientColorSetBrowseRootPath
        End Get
        Set(ByVal value As String)
            CtlColorSetPicker1.GradientColorSetBrowseRootPath = value
        End Set
    End Property


    ''' <summary>
    ''' The getter reads the style directly. The setter stores the type, hides every picker group,
    ''' then shows only the chosen type's group, checks its radio button and loads the stored
    ''' colours into it. A value matching none of the four cases leaves all pickers hidden and no
    ''' radio button changed.
    ''' </summary>
    Public Overloads Property PosStyleType_GradColors() As MdlPosStyler.PosStyleGradColorsType
        Get
            Return (l_StyleHolder.PosStyleType_m_GradColors)
        End Get
        Set(ByVal value As MdlPosStyler.PosStyleGradColorsType)
            l_StyleHolder.PosStyleType_m_GradColors = value
            Grd2Clr1.Visible = False
            Grd2Clr2.Visible = False
            Grd3Clr1.Visible = False : Grd3Clr2.Visible = False : Grd3Clr3.Visible = False
            GrdFadeClr1.Visible = False
            CtlColorSetPicker1.Visible = False
            Select Case l_StyleHolder.PosStyleType_m_GradColors
                ' For example, 2ColorsGrad shows Grd2Clr1 and Grd2Clr2, loaded from
                ' c2ColorsGrad_Clr1 and c2ColorsGrad_Clr2. The 3-colour and fade groups stay
                ' hidden.
                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                    RD2ColorsSet.Checked = True
                    Grd2Clr1.Visible = True
                    Grd2Clr2.Visible = True
                    Grd2Clr1.SelectedColor = l_StyleHolder.c2ColorsGrad_Clr1
                    Grd2Clr2.SelectedColor = l_StyleHolder.c2ColorsGrad_Clr2
                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                    RD3ColorsSet.Checked = True
                    Grd3Clr1.Visible = True : Grd3Clr2.Visible = True : Grd3Clr3.Visible = True
                    Grd3Clr1.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr1
                    Grd3Clr2.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr2
                    Grd3Clr3.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr3
                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
                    RDTransparentFade.Checked = True
                    GrdFadeClr1.Visible = True
                    GrdFadeClr1.SelectedColor = l_StyleHolder.cTransFadeGrad_Clr1
                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
                    RDCustomColorSet.Checked = True
                    CtlColorSetPicker1.Visible = True
                    ' The custom case loads no single colours. The picker is handed the style's
                    ' PosStyle_Gradient to edit instead.
                    CtlColorSetPicker1.HookGradientColorSet(l_StyleHolder.PosStyle_Gradient)
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Runs on mouse click and on key press. The type is set first, which shows the 2-colour
    ''' pickers and loads them. Their colours are then copied into the style before
    ''' OnColorSetChanged.
    ''' </summary>
    Private Sub RD2ColorsSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RD2ColorsSet.MouseClick, RD2ColorsSet.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        l_StyleHolder.c2ColorsGrad_Clr1 = Grd2Clr1.SelectedColor
        l_StyleHolder.c2ColorsGrad_Clr2 = Grd2Clr2.SelectedColor
        OnColorSetChanged()
    End Sub

    ''' <summary>
    ''' Same sequence as the 2-colour handler, for the three 3-colour pickers.
    ''' </summary>
    Private Sub RD3ColorsSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RD3ColorsSet.MouseClick, RD3ColorsSet.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
        l_StyleHolder.c3ColorsGrad_Clr1 = Grd3Clr1.SelectedColor
        l_StyleHolder.c3ColorsGrad_Clr2 = Grd3Clr2.SelectedColor
        l_StyleHolder.c3ColorsGrad_Clr3 = Grd3Clr3.SelectedColor
        OnColorSetChanged()
    End Sub

    ''' <summary>
    ''' Same sequence, for the single fade colour.
    ''' </summary>
    Private Sub RDTransparentFade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTransparentFade.MouseClick, RDTransparentFade.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
        l_StyleHolder.cTransFadeGrad_Clr1 = GrdFadeClr1.SelectedColor
        OnColorSetChanged()
    End Sub

    ''' <summary>
    ''' No colours are copied here. The custom gradient is edited inside CtlColorSetPicker1, whose
    ''' stable-change event also ends in OnColorSetChanged.
    ''' </summary>
    Private Sub RDCustomColorSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCustomColorSet.MouseClick, RDCustomColorSet.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        OnColorSetChanged()
    End Sub

    'Grd2Clr1_UserSelectedNewColor
    Private Sub Grd2Clr1_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles Grd2Clr1.UserSelectedNewColor
        ' Each picker handler stores the picker's SelectedColor, not the l_NewColor argument, into
        ' the matching style field. It then goes through OnColorSetChanged.
        l_StyleHolder.c2ColorsGrad_Clr1 = Grd2Clr1.SelectedColor
        OnColorSetChanged()
    End Sub

    Private Sub Grd2Clr2_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles Grd2Clr2.UserSelectedNewColor
        l_StyleHolder.c2ColorsGrad_Clr2 = Grd2Clr2.SelectedColor
        OnColorSetChanged()
    End Sub

    Private Sub Grd3Clr1_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles Grd3Clr1.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr1 = Grd3Clr1.SelectedColor
        OnColorSetChanged()
    End Sub

    Private Sub Grd3Clr2_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles Grd3Clr2.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr2 = Grd3Clr2.SelectedColor
        OnColorSetChanged()
    End Sub

    Private Sub Grd3Clr3_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles Grd3Clr3.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr3 = Grd3Clr3.SelectedColor
        OnColorSetChanged()
    End Sub

    Private Sub GrdFadeClr1_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles GrdFadeClr1.UserSelectedNewColor
        l_StyleHolder.cTransFadeGrad_Clr1 = GrdFadeClr1.SelectedColor
        OnColorSetChanged()
    End Sub

    ''' <summary>
    ''' The l_NewGrad argument is not read. RefreshView later reads the style's own
    ''' PosStyle_Gradient.
    ''' </summary>
    Private Sub CtlColorSetPicker1_GradientColorSetChanged_Stable(ByRef l_NewGrad As Cls2010Gradient) Handles CtlColorSetPicker1.GradientColorSetChanged_Stable
        OnColorSetChanged()
    End Sub


    ''' <summary>
    ''' RefreshGrads runs at once on every change. Turning the timer off and on restarts its
    ''' interval, so a burst of changes within one interval gives a single redraw and a single
    ''' StyleColorSetType_Changed after the last change.
    ''' </summary>
    Private Sub OnColorSetChanged()
        l_StyleHolder.RefreshGrads()
        TimerColorSetTypeChangedStable.Enabled = False
        TimerColorSetTypeChangedStable.Enabled = True
    End Sub

    ''' <summary>
    ''' Raised only from the timer tick. It is never raised directly by the click or colour
    ''' handlers, and never by the constructor or SelectStyleGradientColorSetType.
    ''' </summary>
    Public Event StyleColorSetType_Changed()

    Private Sub TimerColorSetTypeChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerColorSetTypeChangedStable.Tick
        ' Disabled first so each burst of changes produces just one tick.
        TimerColorSetTypeChangedStable.Enabled = False
        RefreshView()
        RaiseEvent StyleColorSetType_Changed()
    End Sub

    ''' <summary>
    ''' Redraws all four previews whatever type is selected: 2-colour, 3-colour, transparent fade
    ''' and custom gradient. One gradient generator is reused, with its preview size reset to each
    ''' box. Each new image is assigned before the old one is disposed, so a box never displays a
    ''' disposed image.
    ''' </summary>
    Private Sub RefreshView()
        Dim l_GradGenerator As New Cls2010Gradient, l_GraphHelper As New Cls2010GdiPlusDraw
        l_GradGenerator.GradPrevImageWi = PictureBox1.Width : l_GradGenerator.GradPrevImageHe = PictureBox1.Height
        l_GradGenerator.Set2ColorsLinearGradients(l_StyleHolder.c2ColorsGrad_Clr1, l_StyleHolder.c2ColorsGrad_Clr2)
        Dim l_OldImage As Image = PictureBox1.Image
        PictureBox1.Image = l_GradGenerator.GetGradPrevBMP(True, True)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        l_GradGenerator.GradPrevImageWi = PictureBox2.Width : l_GradGenerator.GradPrevImageHe = PictureBox2.Height
        l_GradGenerator.Set3ColorsLinearGradients(l_StyleHolder.c3ColorsGrad_Clr1, l_StyleHolder.c3ColorsGrad_Clr2, l_StyleHolder.c3ColorsGrad_Clr3)
        l_OldImage = PictureBox2.Image
        PictureBox2.Image = l_GradGenerator.GetGradPrevBMP(True, True)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        l_OldImage = PictureBox3.BackgroundImage
        ' A new background bitmap the size of the box is painted with the transparency pattern.
        ' The fade gradient is drawn on top as the foreground Image.
        PictureBox3.BackgroundImage = New Bitmap(PictureBox3.Width, PictureBox3.Height)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        l_GraphHelper.SetImageBitmap(PictureBox3.BackgroundImage)
        l_GraphHelper.DrawTransparentBG_Bmp(0, 0, PictureBox3.Image.Width, PictureBox3.Image.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        l_GradGenerator.GradPrevImageWi = PictureBox3.Width : l_GradGenerator.GradPrevImageHe = PictureBox3.Height
        ' The fade is a two-colour gradient from the chosen colour to the same colour with alpha
        ' 0. For example, opaque red fades to fully transparent red, so the background pattern
        ' shows through more toward the far end.
        l_GradGenerator.Set2ColorsLinearGradients(l_StyleHolder.cTransFadeGrad_Clr1, Color.FromArgb(0, l_StyleHolder.cTransFadeGrad_Clr1))
        l_OldImage = PictureBox3.Image
        PictureBox3.Image = l_GradGenerator.GetGradPrevBMP(True, True)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        l_OldImage = PictureBox4.BackgroundImage
        PictureBox4.BackgroundImage = New Bitmap(PictureBox4.Width, PictureBox4.Height)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        l_GraphHelper.SetImageBitmap(PictureBox4.BackgroundImage)
        l_GraphHelper.DrawTransparentBG_Bmp(0, 0, PictureBox4.Image.Width, PictureBox4.Image.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        ' The custom preview copies the style's gradient into the generator rather than setting
        ' colours. The preview size is set after the copy, so the copy cannot override it.
        l_StyleHolder.PosStyle_Gradient.CloneGradTo(l_GradGenerator)
        l_GradGenerator.GradPrevImageWi = PictureBox4.Width : l_GradGenerator.GradPrevImageHe = PictureBox4.Height
        l_OldImage = PictureBox4.Image
        PictureBox4.Image = l_GradGenerator.GetGradPrevBMP(True, True)
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        'Refresh them
        PictureBox1.Refresh() : PictureBox2.Refresh() : PictureBox3.Refresh() : PictureBox4.Refresh()
    End Sub

    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' True if any of the seven pickers reports its flag. Or is not short-circuiting, so
            ' all seven properties are read every time.
            TempCancelAutoDropDownHide = (Grd2Clr1.TempCancelAutoDropDownHide Or Grd2Clr2.TempCancelAutoDropDownHide Or _
                Grd3Clr1.TempCancelAutoDropDownHide Or Grd3Clr2.TempCancelAutoDropDownHide Or Grd3Clr3.TempCancelAutoDropDownHide Or _
                GrdFadeClr1.TempCancelAutoDropDownHide Or CtlColorSetPicker1.TempCancelAutoDropDownHide)
        End Get
    End Property

End Class
