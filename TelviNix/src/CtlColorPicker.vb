' Combines a grid of swatches, a hue/saturation picker, a lightness picker and RGB, HSL and
' opacity sliders into one color chooser that keeps all of them in step. Input from any source is
' pushed into the hue/saturation picker and into the lightness picker's base color, then into
' SelectedColor. That setter redraws the preview box and writes the color back into every slider.
' Committed choices raise NewColorSelected or its double-click twin, while scroll and preview
' handlers only update the display. Button clicks and slider popups are passed on to the host as
' events.
Option Explicit On

Imports System
Imports System.Drawing.Imaging

Public Class CtlColorPicker

    ''' <summary>
    ''' Backing field for EnableOpacity. The color builders below test CtlOpacity.Visible rather
    ''' than this field.
    ''' </summary>
    Private l_EnableOpacity As Boolean = False

    Public Event NewColorSelected_DoubleClick(ByVal l_NewColor As Color)
    Public Event NewColorSelected(ByVal l_NewColor As Color)
    Public Event BackBurronClick()
    Public Event ColorSamplerBurronClick()
    Public Event DesignStyleButtonClick()

    Public Event UserInteractPickerPopupStarted()
    Public Event UserInteractPickerPopupEnded()

    ''' <summary>
    ''' The order matters here. The lightness picker takes the hue/saturation picker's starting
    ''' color as its base, and the control's own color is then read back from the lightness picker,
    ''' so all three start out agreeing.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Diskdesigner erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitPickerTableColors()
        CtlColorLumPicker1.BaseColor = CtlColorHueSatPicker1.SelectedColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor

    End Sub

    ''' <summary>
    ''' Fills TblColors with clickable swatches, going row by row and left to right through the
    ''' array. Indices 0–19 are assigned, so the table's row count times column count must stay
    ''' within the array's 21 slots.
    ''' </summary>
    Private Sub InitPickerTableColors()

        Dim ArrTblColors(20) As Color
        Dim I As Integer
        I = 0
        ArrTblColors(I) = Color.FromArgb(255, 255, 0, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 0, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 128, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 128, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 128, 64) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 255, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 255, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 128, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 64, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 0, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 0, 0, 0) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 255, 255) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 128, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 0, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 128, 128, 255) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 0, 128, 255) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 0, 0, 255) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 255, 0, 255) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 0, 128, 128) : I = I + 1
        ArrTblColors(I) = Color.FromArgb(255, 0, 255, 0) : I = I + 1

        Dim iCol As Integer
        Dim iRow As Integer
        Dim PicBox As PictureBox
        I = 0
        For iRow = 1 To TblColors.RowCount
            For iCol = 1 To TblColors.ColumnCount
                PicBox = New PictureBox
                PicBox.BackColor = ArrTblColors(I)
                PicBox.Dock = DockStyle.Fill
                PicBox.Margin = New Padding(1)
                AddHandler PicBox.Click, AddressOf PicTblClr_Click
                AddHandler PicBox.MouseDoubleClick, AddressOf PicTblClr_DoubleClick
                TblColors.Controls.Add(PicBox, iCol - 1, iRow - 1)
                ' Drops only the local reference. The table's control collection keeps the swatch
                ' alive.
                PicBox = Nothing
                I = I + 1
            Next iCol
        Next iRow

    End Sub

    ''' <summary>
    ''' Sets the swatch's color directly on both pickers and on the control. The color is read
    ''' late-bound from sender, so every sender must be a control with a BackColor.
    ''' </summary>
    Private Sub PicTblClr_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlColorHueSatPicker1.SelectedColor = sender.backcolor
        CtlColorLumPicker1.BaseColor = sender.backcolor
        Me.SelectedColor = sender.backcolor
        RaiseEvent NewColorSelected(SelectedColor)
    End Sub

    ''' <summary>
    ''' Same as the single-click handler, but raises the double-click event.
    ''' </summary>
    Private Sub PicTblClr_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlColorHueSatPicker1.SelectedColor = sender.backcolor
        CtlColorLumPicker1.BaseColor = sender.backcolor
        Me.SelectedColor = sender.backcolor
        RaiseEvent NewColorSelected_DoubleClick(SelectedColor)
    End Sub

    ''' <summary>
    ''' The hue/saturation choice becomes the lightness picker's base. The control's color is then
    ''' taken from the lightness picker, so the current lightness is applied on top of the chosen
    ''' hue and saturation.
    ''' </summary>
    Private Sub CtlColorHueSatPicker1_NewColorSelected(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.NewColorSelected
        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
        RaiseEvent NewColorSelected(SelectedColor)
    End Sub

    Private Sub CtlColorHueSatPicker1_NewColorSelected_DoubleClick(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.NewColorSelected_DoubleClick
        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
        RaiseEvent NewColorSelected_DoubleClick(SelectedColor)
    End Sub

    ''' <summary>
    ''' A lightness change already holds the full color, so neither picker needs updating.
    ''' </summary>
    Private Sub CtlColorLumPicker1_NewColorSelected(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.NewColorSelected
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected(SelectedColor)
    End Sub

    Private Sub CtlColorLumPicker1_NewColorSelected_DoubleClick(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.NewColorSelected_DoubleClick
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected_DoubleClick(SelectedColor)
    End Sub

    ''' <summary>
    ''' Rebuilds the color from the three RGB sliders. Alpha comes from the opacity slider only
    ''' while it is visible; otherwise it is 255, so colors stay opaque when opacity is turned off.
    ''' </summary>
    Private Sub CtlRGB_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlRed.PopupNewValueSelected, CtlGreen.PopupNewValueSelected, CtlBlue.PopupNewValueSelected, CtlOpacity.PopupNewValueSelected

        Dim NewColor As Color

        NewColor = Color.FromArgb(IIf(CtlOpacity.Visible = False, 255, CtlOpacity.Value), CtlRed.Value, CtlGreen.Value, CtlBlue.Value)

        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected(SelectedColor)

    End Sub

    ''' <summary>
    ''' Same rebuild as the handler above, but during dragging. It updates the display without
    ''' raising NewColorSelected, so the host only hears about the value that is finally chosen.
    ''' </summary>
    Private Sub CtlRGB_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles CtlRed.PopupNewValueScrolls, CtlGreen.PopupNewValueScrolls, CtlBlue.PopupNewValueScrolls, CtlOpacity.PopupNewValueScrolls

        Dim NewColor As Color

        NewColor = Color.FromArgb(IIf(CtlOpacity.Visible = False, 255, CtlOpacity.Value), CtlRed.Value, CtlGreen.Value, CtlBlue.Value)

        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor

    End Sub

    ''' <summary>
    ''' Converts the HSL sliders to RGB with HSLToRGB255, then attaches the opacity alpha, using the
    ''' same visibility rule as the RGB path.
    ''' </summary>
    Private Sub CtlHSL_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlHue.PopupNewValueSelected, CtlSat.PopupNewValueSelected, CtlLum.PopupNewValueSelected

        Dim NewColor As Color

        NewColor = GdiPlusAPI.VB6_to_VBNET_Color(MdlMain.HSLToRGB255(CtlHue.Value, CtlSat.Value, CtlLum.Value), IIf(CtlOpacity.Visible = False, 255, CtlOpacity.Value))
        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor
        ' Scales the lightness slider's value from 0–255 to 0–100. For example, 128 gives about
        ' 50.2.
        CtlColorLumPicker1.PickerLum = CtlLum.Value / 255 * 100
        ' CtlLum.Value is read after the SelectedColor setter has rewritten the HSL sliders from
        ' the resulting RGB. The lightness picker therefore follows the recomputed value, not
        ' necessarily the one the user dragged to.
        RaiseEvent NewColorSelected(SelectedColor)

    End Sub

    ''' <summary>
    ''' Scroll counterpart of the HSL handler. It keeps the same update order but raises no event.
    ''' </summary>
    Private Sub CtlHue_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles CtlHue.PopupNewValueScrolls, CtlSat.PopupNewValueScrolls, CtlLum.PopupNewValueScrolls

        Dim NewColor As Color

        NewColor = GdiPlusAPI.VB6_to_VBNET_Color(MdlMain.HSLToRGB255(CtlHue.Value, CtlSat.Value, CtlLum.Value), IIf(CtlOpacity.Visible = False, 255, CtlOpacity.Value))
        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor
        CtlColorLumPicker1.PickerLum = CtlLum.Value / 255 * 100

    End Sub

    ''' <summary>
    ''' Live preview from the hue/saturation picker. It updates the lightness base and the shown
    ''' color without notifying the host.
    ''' </summary>
    Private Sub CtlColorHueSatPicker1_ColorPreview(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.ColorPreview
        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
    End Sub

    Private Sub CtlColorLumPicker1_ColorPreview(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.ColorPreview
        Me.SelectedColor = NewColor
    End Sub

    ''' <summary>
    ''' Loads a color from outside without raising any selection event. The lightness from
    ''' GetPointHSL with False goes to PickerLum as is, whereas the HSL handlers scale their 0–255
    ''' slider value first.
    ''' </summary>
    Public Sub PickerInitColor(ByVal l_InitColor As Color)

        Dim l_Hue As Integer
        Dim l_Sat As Integer
        Dim l_Lum As Integer

        Dim myRed As ULong = l_InitColor.R
        Dim myGreen As ULong = l_InitColor.G
        Dim myBlue As ULong = l_InitColor.B

        Call GetPointHSL(myRed, myGreen, myBlue, l_Hue, l_Sat, l_Lum, False)

        CtlColorHueSatPicker1.SelectedColor = l_InitColor
        CtlColorLumPicker1.BaseColor = l_InitColor
        CtlColorLumPicker1.PickerLum = l_Lum

        Me.SelectedColor = l_InitColor

    End Sub

    ''' <summary>
    ''' The color is stored as PicSelectedColor.BackColor, and the getter reads it back from there.
    ''' The bitmap is only the visible preview.
    ''' </summary>
    Public Property SelectedColor() As Color
        Get
            Return PicSelectedColor.BackColor
        End Get
        Set(ByVal Value As Color)

            Dim NewBmp As Bitmap
            Dim g_MemBmp As Cls2010GdiPlusDraw

            ' The bitmap is sized to the preview box at the moment of setting. If the box is
            ' resized later, the image is not redrawn.
            NewBmp = New Bitmap(PicSelectedColor.Width, PicSelectedColor.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
            g_MemBmp = New Cls2010GdiPlusDraw
            g_MemBmp.SetImageBitmap(NewBmp)

            ' Draws the transparency background first, so that ClsBmp with the color is laid over
            ' it.
            g_MemBmp.DrawTransparentBG_Bmp(0, 0, NewBmp.Width, NewBmp.Height, 1, 10, 10, Nothing, Nothing, 0, 0)

            Call ClsBmp(NewBmp, Value)

            ' The old image is disposed only after the new one is assigned, so the picture box
            ' never refers to a disposed image.
            Dim OldImage As Image = Me.PicSelectedColor.Image
            Me.PicSelectedColor.Image = NewBmp
            If OldImage IsNot Nothing Then OldImage.Dispose()
            Me.PicSelectedColor.BackColor = Value

            g_MemBmp = Nothing
            NewBmp = Nothing

            Dim H As Int32
            Dim S As Int32
            Dim L As Int32
            ' The HSL sliders are fed from GetPointHSL with True. This is the same scale that the
            ' HSL handlers then divide by 255 for PickerLum.
            Call GetPointHSL(Me.PicSelectedColor.BackColor.R, Me.PicSelectedColor.BackColor.G, Me.PicSelectedColor.BackColor.B, H, S, L, True)

            CtlHue.Value = H
            CtlSat.Value = S
            CtlLum.Value = L

            ' The RGB and opacity sliders are set last, so every slider reflects the color just
            ' stored, whichever source set it.
            CtlRed.Value = Me.PicSelectedColor.BackColor.R
            CtlGreen.Value = Me.PicSelectedColor.BackColor.G
            CtlBlue.Value = Me.PicSelectedColor.BackColor.B
            CtlOpacity.Value = Me.PicSelectedColor.BackColor.A

        End Set
    End Property

    Public Property BackButtonVisible() As Boolean
        Get
            Return Me.BtnBack.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.BtnBack.Visible = value
        End Set
    End Property

    Public Property PicSelectedColorVisible() As Boolean
        Get
            Return PicSelectedColor.Visible
        End Get
        Set(ByVal Value As Boolean)
            PicSelectedColor.Visible = Value
        End Set
    End Property

    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        RaiseEvent BackBurronClick()
    End Sub

    Private Sub BtnColorSmapler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnColorSmapler.Click
        RaiseEvent ColorSamplerBurronClick()
    End Sub

    ''' <summary>
    ''' Any slider opening its popup is reported as one shared event, so the host can tell when the
    ''' user is interacting with a slider.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlRed.PopupOpened, CtlGreen.PopupOpened, CtlBlue.PopupOpened, CtlHue.PopupOpened, CtlSat.PopupOpened, CtlLum.PopupOpened, CtlOpacity.PopupOpened
        RaiseEvent UserInteractPickerPopupStarted()
    End Sub

    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlRed.PopupClosed, CtlGreen.PopupClosed, CtlBlue.PopupClosed, CtlHue.PopupClosed, CtlSat.PopupClosed, CtlLum.PopupClosed, CtlOpacity.PopupClosed
        RaiseEvent UserInteractPickerPopupEnded()
    End Sub

    Private Sub BtnDesignStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDesignStyle.Click
        RaiseEvent DesignStyleButtonClick()
    End Sub

    Public Property BtnDesignStyleVisible() As Boolean
        Get
            Return BtnDesignStyle.Visible
        End Get
        Set(ByVal value As Boolean)
            BtnDesignStyle.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the opacity slider. Because the color builders check its visibility, hiding
    ''' it also forces alpha to 255 on the next slider-driven change.
    ''' </summary>
    Public Property EnableOpacity() As Boolean
        Get
            Return l_EnableOpacity
        End Get
        Set(ByVal value As Boolean)
            l_EnableOpacity = value
            CtlOpacity.Visible = l_EnableOpacity
        End Set
    End Property

End Class
