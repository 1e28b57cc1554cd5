' Shows a vertical lightness gradient for a base colour and lets the user choose a lightness by
' dragging a selector bar or clicking the gradient. The gradient runs from the base hue and
' saturation at full lightness at the top to zero lightness at the bottom. It is rebuilt whenever
' the base colour or control size changes. The selected colour is always read back from the bitmap
' pixel under the selector's midpoint, so selector position is the single source of truth.
' Dragging raises ColorPreview on each move and NewColorSelected on release.
Imports System.Drawing.Drawing2D
Public Class CtlColorLumPicker
    Public Event NewColorSelected_DoubleClick(ByVal NewColor As Color)
    Public Event NewColorSelected(ByVal NewColor As Color)
    Public Event ColorPreview(ByVal NewColor As Color)

    ''' <summary>
    ''' Drag state: whether a drag is active, the screen Y of the mouse at mouse down, and the
    ''' selector's Top at that moment.
    ''' </summary>
    Private BarMove As Boolean = False
    Private BarMouseDownY As Integer
    Private PicSelector1_MouseDownTop As Integer

    Private l_BaseColor As Color = Color.White
    Private l_SliderValue As Single

    Private Sub CtlColorLumPicker_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Only the gradient is redrawn; the selector keeps its Top, so it may now mark a different
        ' lightness.
        Call DrawLumGraph()

    End Sub

    Private Sub DrawLumGraph()

        ' The old bitmap is disposed before replacing it so each redraw does not leak one.
        If PicLum1.Image Is Nothing = False Then
            PicLum1.Image.Dispose()
            PicLum1.Image = Nothing
        End If
        PicLum1.Image = New Bitmap(PicLum1.Width, PicLum1.Height, Imaging.PixelFormat.Format32bppRgb)

        Dim l_Hue As Single, l_Sat As Single
        Call GetPointHSL(l_BaseColor.R, l_BaseColor.G, l_BaseColor.B, l_Hue, l_Sat, 0, False)
        Dim FinalColor As Color = VB6_to_VBNET_Color(HSLToRGB(l_Hue, l_Sat, 100), 255)
        Dim InitColor As Color = VB6_to_VBNET_Color(HSLToRGB(l_Hue, l_Sat, 0), 255)

        Dim myRectangle As New Rectangle(0, 0, PicLum1.Width, PicLum1.Height)

        ' At angle 90 the brush runs from the first colour at the top to the second at the bottom,
        ' giving light on top and dark at the bottom.
        Dim MyBrush As New LinearGradientBrush(myRectangle, FinalColor, InitColor, 90)

        Dim Grfx As Graphics = Graphics.FromImage(PicLum1.Image)
        Grfx.FillRectangle(MyBrush, 0, 0, PicLum1.Image.Width, PicLum1.Image.Height)
        Grfx.Dispose()
        MyBrush.Dispose()

    End Sub

    Property BaseColor() As Color
        Get
            BaseColor = l_BaseColor
        End Get
        Set(ByVal value As Color)
            l_BaseColor = value
            Call DrawLumGraph()
        End Set
    End Property

    Private Sub PicSelector1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseDown
        BarMove = True

        ' MousePosition is in screen coordinates, so the drag uses the change in screen Y since
        ' mouse down, not the event's local coordinates.
        BarMouseDownY = MousePosition.Y
        PicSelector1_MouseDownTop = PicSelector1.Top
    End Sub

    Private Sub PicSelector1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseMove
        If BarMove = False Then Exit Sub
        Dim NewTop As Integer = PicSelector1_MouseDownTop + (MousePosition.Y - BarMouseDownY)

        ' Keeps the bar near the gradient. With PicLum1 at Top 10 and Height 100, NewTop is held
        ' between 3 and 102.
        If NewTop < PicLum1.Top - 7 Then
            NewTop = PicLum1.Top - 7
        End If

        If NewTop > PicLum1.Height + PicLum1.Top - 8 Then
            NewTop = PicLum1.Height + PicLum1.Top - 8
        End If

        PicSelector1.Top = NewTop

        RaiseEvent ColorPreview(SelectedColor)
    End Sub
    Private Sub PicSelector1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseUp
        ' A mouse up without a matching mouse down on the bar raises nothing.
        If BarMove = False Then Exit Sub
        BarMove = False
        RaiseEvent NewColorSelected(SelectedColor)

    End Sub

    Private Sub PicLum1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicLum1.MouseDoubleClick
        PickerLum = (PicLum1.Height - e.Y) / PicLum1.Height * 100
        RaiseEvent NewColorSelected_DoubleClick(SelectedColor)
    End Sub
    Private Sub PicLum1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicLum1.MouseDown
        ' e.Y is local to the gradient, so Y 0 maps to 100 and Y = Height maps to 0. This
        ' selection fires at once, unlike a drag, which fires on release.
        PickerLum = (PicLum1.Height - e.Y) / PicLum1.Height * 100
        RaiseEvent NewColorSelected(SelectedColor)
    End Sub

    Public ReadOnly Property SelectedColor() As Color
        Get
            If PicLum1.Image Is Nothing = False Then
                ' The sampled row is the selector's vertical midpoint relative to the gradient,
                ' clamped to the bitmap rows. With no bitmap the default Color is returned.
                Dim l_SelectedY As Single = PicSelector1.Top - PicLum1.Top + PicSelector1.Height / 2
                If l_SelectedY < 0 Then l_SelectedY = 0
                If l_SelectedY > PicLum1.Image.Height - 1 Then l_SelectedY = PicLum1.Image.Height - 1
                ' The last row is reported as pure black instead of reading that pixel.
                If l_SelectedY = PicLum1.Image.Height - 1 Then
                    SelectedColor = Color.Black
                Else
                    SelectedColor = CType(PicLum1.Image, Bitmap).GetPixel(PicLum1.Image.Width / 2, l_SelectedY)
                End If
            End If
        End Get
    End Property
    Public Property PickerLum() As Single
        Get
            Dim L As Single
            ' Lightness comes from the sampled pixel colour, so it can differ slightly from the
            ' value last set.
            Call GetPointHSL(SelectedColor.R, SelectedColor.G, SelectedColor.B, 0, 0, L, False)
            PickerLum = L
        End Get
        Set(ByVal value As Single)

            If value < 0 Then value = 0
            If value > 100 Then value = 100
            ' Inverts the percentage into a row. With Height 100, value 25 gives row 75, and the
            ' selector is then shifted up by half its height so its midpoint sits on that row.
            Dim l_Top As Single = (PicLum1.Height - (PicLum1.Height * value) / 100)
            PicSelector1.Top = l_Top + PicLum1.Top - PicSelector1.Height / 2
        End Set
    End Property
End Class
