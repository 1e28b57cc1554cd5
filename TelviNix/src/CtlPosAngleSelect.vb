' A round dial control that lets the user pick an angle, and a distance-from-centre level, by
' clicking or dragging. Every view update goes through RefreshView, which renders the gradient
' dial background into a fresh image on PicMain and then has ClacPickerXY draw the needle and
' picker circle for the current angle on top. Mouse handlers turn the pointer position into angle
' and level through the two value properties, whose setters redraw. Progress is reported through
' three events: continuous scrolling, a value that has held still for one timer interval, and the
' final value on release.
Imports GongShell

Public Class CtlPosAngleSelect
    Public ModeSelectAngleOnly As Boolean = True
    Private l_VobjBG As New Cls2010VectorialObject
    ''' <summary>
    ''' Radius of the picker circle in pixels; it is also added into the needle length in
    ''' ClacPickerXY and into the level scaling.
    ''' </summary>
    Private PickerPointRad As Single = 2.0!
    Private l_PickerX As Single = 0.0!
    Private l_PickerY As Single = 0.0!
    Private l_SelectedAngleDeg As Single = 0.0!
    ''' <summary>
    ''' Distance of the last pointer position from the centre as a percentage, kept in 0 to 100 by
    ''' LevelValue.
    ''' </summary>
    Private l_PickerLevel As Single = 0.0!
    ''' <summary>
    ''' True only between a mouse press and its release, so plain hovering over PicMain does not
    ''' change the angle.
    ''' </summary>
    Private MouseDownStarted As Boolean = False

    Private Sub CtlPosAngleSelect_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Sets up the dial body once: a fill with a circular gradient from dark to light, and an
        ' outline whose linear gradient is turned 90 degrees; each style's RefreshGrads runs after
        ' all of its gradient settings are in place.
        l_VobjBG.ShapeLibrary = MdlPaths.pathType.Geometric
        l_VobjBG.ShapeID = 2
        l_VobjBG.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        l_VobjBG.ShapeOutlineW = 2
        l_VobjBG.FillStyle.c2ColorsGrad_Clr1 = System.Drawing.SystemColors.ControlDark
        l_VobjBG.FillStyle.c2ColorsGrad_Clr2 = System.Drawing.SystemColors.ControlLight
        l_VobjBG.FillStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
        l_VobjBG.FillStyle.RefreshGrads()
        l_VobjBG.ShapeOutlineStyle.c2ColorsGrad_Clr1 = System.Drawing.SystemColors.ControlLightLight
        l_VobjBG.ShapeOutlineStyle.c2ColorsGrad_Clr2 = System.Drawing.SystemColors.ControlDarkDark
        l_VobjBG.ShapeOutlineStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        l_VobjBG.ShapeOutlineStyle.PosStyleType_GradRotateAngle = 90.0!
        l_VobjBG.ShapeOutlineStyle.RefreshGrads()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole image on every paint, not only on resize or value change, so the needle
    ''' always matches l_SelectedAngleDeg.
    ''' </summary>
    Private Sub CtlPosAngleSelect_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        RefreshView()
    End Sub

    Private Sub CtlPosAngleSelect_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        RefreshView()
    End Sub

    Public Sub RefreshView()
        PicMain.Left = 0
        PicMain.Top = 0
        PicMain.Width = Me.Width
        PicMain.Height = Me.Height
        ' The dial is rendered 5 pixels narrower and shorter than the control and blended at 0,0,
        ' leaving a margin of the Control fill along the right and bottom edges.
        l_VobjBG.Width = Me.Width - 5
        l_VobjBG.Height = Me.Height - 5
        Dim l_VObjBmp As Bitmap, l_VObjMaskBmp As Bitmap
        l_VobjBG.RenderObjectTobitmap(l_VObjBmp, l_VObjMaskBmp, VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        PicMain.Image = Nothing
        ' A new bitmap is made each time, so the needle drawn by the previous call is gone.
        PicMain.Image = New System.Drawing.Bitmap(PicMain.Width, PicMain.Height, Imaging.PixelFormat.Format32bppRgb)
        Dim mobjGraphics As Graphics = Graphics.FromImage(PicMain.Image)
        ' The image is 32-bit with no alpha (libgdiplus shows a 24-bit one as nothing), so this
        ' fill is what shows outside the dial shape after the masked blend.
        mobjGraphics.FillRectangle(New SolidBrush(System.Drawing.SystemColors.Control), 0, 0, PicMain.Image.Width, PicMain.Image.Height)
        Dim l_PosBitmapProc As New BelviVex.ClassBitmapFunctions1
        ' The blend walks 24-bit rows, so it runs on a 24-bit copy of the image that is drawn back.
        Dim l_Image24 As Bitmap = CloneBitmapAreaToFormat(PicMain.Image, New Rectangle(0, 0, PicMain.Image.Width, PicMain.Image.Height), Imaging.PixelFormat.Format24bppRgb)
        l_PosBitmapProc.PosAlphaMaskBlt24(l_Image24, l_Image24, l_VObjBmp, l_VObjMaskBmp, 0, 0, l_VObjBmp.Width, l_VObjBmp.Height, 0, 0, 0, 0, 0, 0, 0)
        mobjGraphics.DrawImageUnscaled(l_Image24, 0, 0)
        l_PosBitmapProc = Nothing
        l_VObjBmp = Nothing
        l_VObjMaskBmp = Nothing

        ' Must come after the blend and before PicMain.Refresh: the needle is drawn straight onto
        ' PicMain.Image, so drawing it earlier would be covered by the dial.
        ClacPickerXY()
        PicMain.Refresh()
    End Sub

    Public Sub ClacPickerXY()
        ' Needle length per axis is PickerPointRad + 80% of half the size - 2, which with a radius
        ' of 2 is just 80% of half the size; a 100 by 60 control gives 40 across and 24 up, so the
        ' path is an ellipse when the control is not square.
        Dim tmpXFact As Single = (PickerPointRad + (Me.Width / 2) * 0.8 - 2.0!)
        Dim tmpYFact As Single = (PickerPointRad + (Me.Height / 2) * 0.8 - 2.0!)
        Dim SelectedAngleRad As Single = Math.PI * l_SelectedAngleDeg / 180.0!
        l_PickerX = (Me.Width / 2 + tmpXFact * Math.Cos(SelectedAngleRad))
        ' Y is subtracted because screen Y grows downward, so angles increase counter-clockwise;
        ' at 90 degrees on a 100 by 60 control the picker sits at 50, 30 - 24 = 6.
        l_PickerY = (Me.Height / 2 - tmpYFact * Math.Sin(SelectedAngleRad))
        ' Skipped when no image exists yet; the picker coordinates are still updated.
        If Not PicMain.Image Is Nothing Then
            Dim tmpGraphic As Graphics = Graphics.FromImage(PicMain.Image)
            tmpGraphic.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            tmpGraphic.DrawLine(New Pen(System.Drawing.SystemColors.Highlight), CSng(CInt(Me.Width / 2)), CSng(CInt(Me.Height / 2)), l_PickerX, l_PickerY)
            tmpGraphic.FillEllipse(New SolidBrush(System.Drawing.SystemColors.ControlDarkDark), CInt(Me.Width / 2) - 2, CInt(Me.Height / 2) - 2, 4, 4)
            tmpGraphic.DrawEllipse(Pens.Black, l_PickerX - PickerPointRad, l_PickerY - PickerPointRad, PickerPointRad * 2.0!, PickerPointRad * 2.0!)
        End If

        If ModeSelectAngleOnly = False Then
            Dim tmpXLevFact As Single = (PickerPointRad + (Me.Width / 2) * 0.8) * (l_PickerLevel / 100.0!)
            Dim tmpYLevFact As Single = (PickerPointRad + (Me.Height / 2) * 0.8) * (l_PickerLevel / 100.0!)

        End If
    End Sub


    Public Property AngleValue() As Single
        Get
            AngleValue = l_SelectedAngleDeg
        End Get
        Set(value As Single)
            ' VB Mod on Single keeps the sign of the dividend: 370 becomes 10 and -30 stays -30,
            ' so stored angles lie strictly between -360 and 360.
            value = value Mod 360.0!
            l_SelectedAngleDeg = value
            RefreshView()
        End Set
    End Property

    Public Property LevelValue() As Single
        Get
            LevelValue = l_PickerLevel
        End Get
        Set(value As Single)
            ' Positions beyond the control's corners, which a drag can reach, would otherwise give
            ' a level above 100.
            If value < 0.0! Then value = 0.0!
            If value > 100.0! Then value = 100.0!
            l_PickerLevel = value
            RefreshView()
        End Set
    End Property
    Private Sub PicMain_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicMain.MouseDown
        MouseDownStarted = True
        CalcAngleAndValueFromXY(e.X, e.Y)
    End Sub

    Private Sub PicMain_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicMain.MouseMove
        If MouseDownStarted = True Then
            CalcAngleAndValueFromXY(e.X, e.Y)
            ' Turning the timer off and on restarts its interval, so the stable-value event fires
            ' only once the drag has paused for a full interval.
            TimerScrollStableValue.Enabled = False
            TimerScrollStableValue.Enabled = True
        End If

    End Sub

    Private Sub PicMain_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PicMain.MouseUp
        ' Cleared before the last calculation so later moves without a press are ignored; this
        ' path raises UserScrollsAngle once more and then UserSelectedNewAngle, and the timer is
        ' not stopped, so a pending stable-value tick can still follow.
        MouseDownStarted = False
        CalcAngleAndValueFromXY(e.X, e.Y)
        RaiseEvent UserSelectedNewAngle(Me.AngleValue)
    End Sub

    Private Sub CalcAngleAndValueFromXY(eX As Single, eY As Single)
        ' Level is the pointer's distance from the centre as a percentage of the half-diagonal: on
        ' a 200 by 100 control Max_r is about 111.8, so a point 50 pixels right of centre gives
        ' about 44.7.
        Dim Max_r As Single = Math.Sqrt((Me.Width / 2) ^ 2 + (Me.Height / 2) ^ 2)
        Dim tmpAngle As Single = MdlMain.FindAngleDeg(eX - Me.Width / 2, eY - Me.Height / 2)
        Dim tmpLevel As Single = Math.Sqrt((eX - Me.Width / 2) ^ 2 + (eY - Me.Height / 2) ^ 2) / Max_r * 100
        ' Each setter redraws and RefreshView runs again below, so one pointer event renders the
        ' dial three times.
        Me.AngleValue = tmpAngle
        Me.LevelValue = tmpLevel
        RefreshView()
        RaiseEvent UserScrollsAngle(Me.AngleValue)

    End Sub


    Private Sub TimerScrollStableValue_Tick(sender As Object, e As System.EventArgs) Handles TimerScrollStableValue.Tick
        ' Disabling itself first makes each paused drag produce a single stable-value event.
        TimerScrollStableValue.Enabled = False
        RaiseEvent UserScrollsAngle_StableValue(Me.AngleValue)
    End Sub

    Public Event UserScrollsAngle(ByVal CurAngleDegValue As Single)
    Public Event UserScrollsAngle_StableValue(ByVal CurAngleDegValue As Single)
    Public Event UserSelectedNewAngle(ByVal CurAngleDegValue As Single)

End Class
