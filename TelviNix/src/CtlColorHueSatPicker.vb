' Shows a hue and saturation marker on a colour wheel and keeps that marker, the stored hue and
' saturation, and the selected colour in step. Hue maps to the angle and saturation to the
' distance from the wheel centre. Setting PickerHue or PickerSat moves the marker by recomputing
' its position from those values. Clicks, double clicks and moves on the wheel work the other way:
' they take the marker position from the wheel and recover hue and saturation from the pixel
' colour. Each path ends by redrawing the wheel and marker and, for wheel input, raising one of
' the three colour events.
Imports System.Math
Imports System.Drawing.Drawing2D
Public Class CtlColorHueSatPicker

    Private PickerPointRad As Single = 3

    Private l_PickerHue As Single = 0 '0~360
    Private l_PickerSat As Single = 0 '0~100

    Private l_SelectedColor As Color

    Private l_PickerX As Single = 0
    Private l_PickerY As Single = 0

    Public Event NewColorSelected_DoubleClick(ByVal l_NewColor As Color)
    Public Event NewColorSelected(ByVal l_NewColor As Color)
    Public Event ColorPreview(ByVal l_NewColor As Color)

    Private Sub CtlColorHueSatPicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Paint and Resize recompute the position again, so a position computed here before the
        ' margin is set does not stay in use.
        Call ClacPickerXYFromHueSat()
        CtlColorWheel1.WheelMargins = 5

    End Sub
    Private Sub CtlColorHueSatPicker_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call ClacPickerXYFromHueSat()
        Call DrawPickerSelectedPoint()

    End Sub
 
    Private Sub CtlColorHueSatPicker_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call ClacPickerXYFromHueSat()
        Call DrawPickerSelectedPoint()
    End Sub

    ''' <summary>
    ''' Converts hue (degrees) and saturation (percent) into marker coordinates inside the wheel
    ''' control. Saturation 0 gives the centre. For a 200x200 wheel with margin 5 and radius 3,
    ''' saturation 100 gives a reach of (4.5 + 100 - 10) = 94.5, so hue 90 lands at X = 100, Y = 100
    ''' - 94.5 = 5.5.
    ''' </summary>
    Sub ClacPickerXYFromHueSat()
        Dim HueDeg As Single
        Dim l_avWidth As Single
        Dim l_avHeight As Single
        l_avWidth = (PickerPointRad * 1.5 + CtlColorWheel1.Width / 2 - CtlColorWheel1.WheelMargins * 2) * (l_PickerSat / 100)
        l_avHeight = (PickerPointRad * 1.5 + CtlColorWheel1.Height / 2 - CtlColorWheel1.WheelMargins * 2) * (l_PickerSat / 100)

        HueDeg = PI * l_PickerHue / 180

        l_PickerX = CtlColorWheel1.Width / 2 + l_avWidth * Cos(HueDeg)
        ' Y is subtracted because screen Y grows downward, which puts hue 90 at the top of the
        ' wheel.
        l_PickerY = CtlColorWheel1.Height / 2 - l_avHeight * Sin(HueDeg)

    End Sub

    Private Sub DrawPickerSelectedPoint()
        ' Returns without drawing until the wheel has graphics to draw on.
        If CtlColorWheel1.ColorWheelGraphics Is Nothing = True Then Exit Sub
 
        ' Repainting the wheel first erases the previous marker, so only one circle is ever
        ' visible.
        CtlColorWheel1.RedrawColorWheel()
        With CtlColorWheel1.ColorWheelGraphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .DrawEllipse(Pens.Black, l_PickerX - PickerPointRad, l_PickerY - PickerPointRad, PickerPointRad * 2, PickerPointRad * 2)
        End With

        CtlColorWheel1.Refresh()

    End Sub

    Property PickerHue() As Single
        Get
            PickerHue = l_PickerHue
        End Get
        Set(ByVal Value As Single)
            '0~360
            If Value < 0 Then Value = 0
            If Value > 360 Then Value = 360
            l_PickerHue = Value
            Call ClacPickerXYFromHueSat()
            Call DrawPickerSelectedPoint()
        End Set
    End Property
    Property PickerSat() As Single
        Get
            PickerSat = l_PickerSat
        End Get
        Set(ByVal Value As Single)
            ' 0~100
            If Value < 0 Then Value = 0
            If Value > 100 Then Value = 100
            l_PickerSat = Value
            Call ClacPickerXYFromHueSat()
            Call DrawPickerSelectedPoint()
        End Set
    End Property

    Private Sub CtlColorWheel1_ColorWheelClick(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelClick
        l_PickerX = PointX
        l_PickerY = PointY

        ' Hue and saturation come from the clicked pixel's colour and the lightness output is
        ' discarded. Later Paint or Resize recomputes the marker from these values rather than
        ' from the click point.
        Call GetPointHSL(PointColor.R, PointColor.G, PointColor.B, l_PickerHue, l_PickerSat, 0, False)
        Call DrawPickerSelectedPoint()
        l_SelectedColor = PointColor
        RaiseEvent NewColorSelected(PointColor)
    End Sub

    Private Sub CtlColorWheel1_ColorWheelDoubleClick(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelDoubleClick
        l_PickerX = PointX
        l_PickerY = PointY

        ' Same steps as a single click; only the event raised differs.
        Call GetPointHSL(PointColor.R, PointColor.G, PointColor.B, l_PickerHue, l_PickerSat, 0, False)
        Call DrawPickerSelectedPoint()
        l_SelectedColor = PointColor
        RaiseEvent NewColorSelected_DoubleClick(PointColor)
    End Sub

    Private Sub CtlColorWheel1_ColorWheelMove(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelMove
        l_PickerX = PointX
        l_PickerY = PointY

        Call GetPointHSL(PointColor.R, PointColor.G, PointColor.B, l_PickerHue, l_PickerSat, 0, False)
        ' Moves update the marker and selected colour but raise only ColorPreview, not a selection
        ' event.
        Call DrawPickerSelectedPoint()

        l_SelectedColor = PointColor
        RaiseEvent ColorPreview(PointColor)
    End Sub
    Public Property SelectedColor() As Color
        Get
            SelectedColor = l_SelectedColor
        End Get
        Set(ByVal value As Color)
            '依照指定的顏色來設定 HSL
            l_SelectedColor = value
            ' Only hue and saturation are taken from the colour. Two colours that differ only in
            ' lightness therefore place the marker at the same spot.
            Call GetPointHSL(l_SelectedColor.R, l_SelectedColor.G, l_SelectedColor.B, l_PickerHue, l_PickerSat, 0, False)
            Call ClacPickerXYFromHueSat()
            Call DrawPickerSelectedPoint()
        End Set
    End Property
End Class
