' Draws a hue wheel into the PicColorWheel picture box and turns mouse actions on it into color
' events. CreateGradient rebuilds the bitmap whenever the control is resized, the margin changes
' or RedrawColorWheel is called. The click, double-click and drag handlers read the pixel under
' the pointer from that bitmap. Pixels equal to the Control system color count as background and
' raise nothing. l_OnPreview is set by MouseDown and cleared by MouseUp, so drag events fire only
' while a button is held.
Imports System.Drawing.Drawing2D

Public Class CtlColorWheel

    Public Event ColorWheelClick(ByVal PointColor As Color, ByVal PointX As Single, ByVal PointY As Single)
    Public Event ColorWheelDoubleClick(ByVal PointColor As Color, ByVal PointX As Single, ByVal PointY As Single)
    Public Event ColorWheelMove(ByVal PointColor As Color, ByVal PointX As Single, ByVal PointY As Single)

    Dim l_WheelMargins As Single
    Dim l_OnPreview As Boolean = False

    Private Sub CtlColorWheel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        CreateGradient()
    End Sub

    Private Sub CreateGradient()
        ' Radii leave a margin on each side; for a 200-pixel-wide box with margin 10, rx = 100 - 8
        ' = 92.
        Dim rx As Single = CSng(PicColorWheel.Width / 2 - (l_WheelMargins - 2))
        Dim ry As Single = CSng(PicColorWheel.Height / 2 - (l_WheelMargins - 2))
        Dim pts(360) As PointF
        Dim colors(360) As System.Drawing.Color
        Dim i As Single = 0
        ' Runs for i = 0 to 360 inclusive, filling all 361 slots. Point i lies on the ellipse at i
        ' degrees and carries hue i.
        Do Until i > 360
            Dim theta As Single = CSng((Math.PI * i / 180))
            pts(CInt(i)).X = CSng((l_WheelMargins - 2) + rx + (rx * Math.Cos(theta)))
            ' Y is subtracted because screen Y grows downward, so hue increases counterclockwise.
            ' With the numbers above, i = 0 gives (192, ry + 8), the right edge.
            pts(CInt(i)).Y = CSng((l_WheelMargins - 2) + ry - (ry * Math.Sin(theta)))
            colors(CInt(i)) = System.Drawing.Color.FromArgb(GetRGB_VB2GDIP(HSLToRGB(i, 100, 100), 255))
            i += 1
        Loop
        ' 32-bit with no alpha, so every pixel read back is opaque; libgdiplus shows a 24-bit one
        ' as nothing. The bitmap it replaces is disposed.
        Dim l_PrevImage As Image = Me.PicColorWheel.Image
        Me.PicColorWheel.Image = New System.Drawing.Bitmap(PicColorWheel.Width, PicColorWheel.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
        If l_PrevImage IsNot Nothing Then l_PrevImage.Dispose()
        Dim g As Graphics
        g = Graphics.FromImage(PicColorWheel.Image)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.FillRectangle(SystemBrushes.Control, -1, -1, PicColorWheel.Image.Width + 1, PicColorWheel.Image.Height + 1) 'Clear graphics object
        Dim brush As New PathGradientBrush(pts)
        brush.CenterColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
        brush.CenterPoint = New PointF(rx + l_WheelMargins, ry + l_WheelMargins)
        brush.SurroundColors = colors
        ' This wide Outset pen in the background color paints over the soft rim of the gradient
        ' outside the circle, leaving a clean edge.
        Dim pen As New Pen(SystemColors.Control, l_WheelMargins)
        pen.Alignment = PenAlignment.Outset
        ' Uses the shorter side so the wheel is a circle. A 200x200 box with margin 10 gives dia
        ' 180 at x0 = y0 = 10.
        Dim dia As Integer = CInt(FindMin(PicColorWheel.Image.Width, PicColorWheel.Image.Height) - (l_WheelMargins * 2))
        Dim x0 As Integer = CInt((PicColorWheel.Image.Width - dia) / 2)
        Dim y0 As Integer = CInt((PicColorWheel.Image.Height - dia) / 2)
        g.FillEllipse(brush, x0, y0, dia, dia)
        g.DrawEllipse(pen, x0, y0, dia, dia)
        pen.Dispose() : brush.Dispose() : g.Dispose()
    End Sub

    Public Sub RedrawColorWheel()
        CreateGradient()
    End Sub

    ''' <summary>
    ''' Each Get returns a new Graphics on the current bitmap, which the caller must dispose.
    ''' Anything drawn with it is lost once CreateGradient swaps in a new bitmap.
    ''' </summary>
    Public ReadOnly Property ColorWheelGraphics() As Graphics
        Get
            If PicColorWheel.Image IsNot Nothing Then
                Return Graphics.FromImage(PicColorWheel.Image)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The setter runs CSng on the text, so non-numeric text throws InvalidCastException. Each
    ''' assignment redraws the wheel.
    ''' </summary>
    Public Property WheelMargins() As String
        Get
            Return l_WheelMargins
        End Get
        Set(ByVal Value As String)
            l_WheelMargins = CSng(Value)
            RedrawColorWheel()
        End Set
    End Property

    Private Sub PicColorWheel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseClick
        Dim l_NewColor As Color = CType(PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
        If l_NewColor.ToArgb <> SystemColors.Control.ToArgb Then
            RaiseEvent ColorWheelClick(l_NewColor, CSng(e.X), CSng(e.Y))
        End If
    End Sub

    Private Sub PicColorWheel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseDown
        ' Starts a drag so MouseMove keeps reporting, and reports the pressed point at once as a
        ' move.
        l_OnPreview = True
        If l_OnPreview Then
            Dim l_NewColor As Color = CType(PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
            If l_NewColor.ToArgb <> SystemColors.Control.ToArgb Then
                RaiseEvent ColorWheelMove(l_NewColor, CSng(e.X), CSng(e.Y))
            End If
        End If
    End Sub

    Private Sub PicColorWheel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseMove
        If l_OnPreview Then
            ' While dragging, the pointer can leave the picture box. GetPixel then throws for
            ' coordinates outside the bitmap, and that event is silently skipped.
            Try
                Dim l_NewColor As Color = CType(PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
                If l_NewColor.ToArgb <> SystemColors.Control.ToArgb Then
                    RaiseEvent ColorWheelMove(l_NewColor, CSng(e.X), CSng(e.Y))
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub PicColorWheel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseUp
        l_OnPreview = False
    End Sub

    Private Sub PicColorWheel_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseDoubleClick
        Dim l_NewColor As Color = CType(PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
        If l_NewColor.ToArgb <> SystemColors.Control.ToArgb Then
            RaiseEvent ColorWheelDoubleClick(l_NewColor, CSng(e.X), CSng(e.Y))
        End If
    End Sub

End Class
