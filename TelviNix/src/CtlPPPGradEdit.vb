' A user control for editing a gradient as a set of control points, each shown as a small flat
' button laid over the CtlPPPGradPreview2 preview. EditGradient clones the caller's gradient into
' a private working copy. LoadGradEditPoints then rebuilds one button per point, storing the point
' object in Tag and its 1-based collection index in the button name.
' ArrangeGradControlPointsButtonsOnBoard places each button: PointX (0–100) sets its horizontal
' position and PointOpacity (0–100) its vertical position. Dragging, value setting, inserting,
' deleting, flipping and color adjustments all change the working copy, set the edit flag, redraw
' the preview and raise events. Selection runs through focus: SelectControlPointViaIndex arms a
' timer that focuses a button, and GotFocus highlights it and records ActiveControlPointName,
' which the public edit methods look up.
Option Explicit On

Public Class CtlPPPGradEdit

    ''' <summary>
    ''' Name of the highlighted point button, for example "BtnGrdPoint~3"; LoadGradEditPoints resets
    ''' it to empty. Methods acting on the selected point look it up in Me.Controls by this name and
    ''' return quietly when the lookup throws or finds nothing.
    ''' </summary>
    Private ActiveControlPointName As String

    ''' <summary>
    ''' Index stored by SelectControlPointViaIndex and read later by TimerSetActivePoint_Tick when
    ''' it focuses the button.
    ''' </summary>
    Private l_TimerSetActivePoint_ControlPointIDX As Integer

    ''' <summary>
    ''' Working copy of the gradient. EditGradient replaces it with a clone of the caller's
    ''' gradient. Its ClcGrd collection is indexed from 1, and button names carry those same
    ''' indices.
    ''' </summary>
    Private l_InEditGrad As New Cls2010Gradient
    Private l_InEditGradFileName As String
    ''' <summary>
    ''' Side length in pixels of each point button. Half of it is subtracted in BtnLeftOfSet and
    ''' BtnTopOfSet so the button's centre, not its corner, sits on the point's position.
    ''' </summary>
    Private l_BtnWH As Integer = 10

    ''' <summary>
    ''' True only between MouseDown and MouseUp on a point button; MouseMove drags only while it is
    ''' set. SrcMX and SrcMY hold the press position inside the button, so the button keeps the same
    ''' grip offset under the cursor.
    ''' </summary>
    Private GrdPointMoving As Boolean = False
    Private SrcMX As Integer
    Private SrcMY As Integer
    ''' <summary>
    ''' Opacity value mapped to the top of the drag range. The top is computed as offset + (100 -
    ''' opacity) * MaxHeight / 100, so opacity 100 sits at the top and 0 sits MaxHeight pixels
    ''' lower.
    ''' </summary>
    Private DisplayBtnMode As Integer = 100
    ''' <summary>
    ''' Pixel height of the vertical opacity range. Resize sets it to the preview height minus
    ''' GradFullPreviewHeightLimit, with a minimum of 1.
    ''' </summary>
    Private MaxHeight As Integer
    ''' <summary>
    ''' Height reserved for the full preview strip. It defaults to 40, and Resize recomputes it as
    ''' 40% of the preview height with a floor of 20.
    ''' </summary>
    Private GradFullPreviewHeightLimit As Integer = 40
    ''' <summary>
    ''' Last mouse coordinates seen by MouseMove, used to ignore repeated events that report no
    ''' movement.
    ''' </summary>
    Private PrevX As Integer
    Private PrevY As Integer
    ''' <summary>
    ''' Set by every edit path and cleared by Load and EditGradient; exposed through
    ''' GradColorSetWasEdit.
    ''' </summary>
    Private l_GradColorSetWasEdit As Boolean = False


    ''' <summary>
    ''' Raised from GotFocus with the point's position, its opacity and its RGB color made fully
    ''' opaque.
    ''' </summary>
    Public Event ControlPointSelected(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    Public Event ControlPointSelected_DoubleClick(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    ''' <summary>
    ''' Raised when the selected point's values change through dragging or ApplyMiscEditAction. It
    ''' is not raised by SetActiveControlPointValues.
    ''' </summary>
    Public Event SelectedPointValuesChanged(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    ''' <summary>
    ''' Raised after changes that add or remove points or alter several points at once: inserts,
    ''' deletes, flips and misc actions.
    ''' </summary>
    Public Event ColorSetChangedMisc()

    ''' <summary>
    ''' Actions accepted by ApplyMiscEditAction; any other value only triggers the recolor, redraw
    ''' and events.
    ''' </summary>
    Public Enum GradColorSetMiscEditActions
        BrightnessUp = 1
        BrightnessDown = 2
        ContrastUp = 3
        ContrastDown = 4
    End Enum

    ''' <summary>
    ''' Sets the preview to draw a horizontal splitter and the gradient graph, with the gradient
    ''' itself drawn only below the splitter. It then builds the point buttons.
    ''' </summary>
    Private Sub CtlPPPGradEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        l_GradColorSetWasEdit = False
        CtlPPPGradPreview2.DrawGradHorizontalAreaSpliter = True
        CtlPPPGradPreview2.DrawControlPoints_Y_Roller = False
        CtlPPPGradPreview2.DrawGradientGraph = True
        CtlPPPGradPreview2.DrawGradientPreivew_ONLY_Below_HorizontalSplitter = True
        ' The splitter sits half a button above the preview-strip limit; with the defaults that is
        ' 40 - 10/2 = 35.
        CtlPPPGradPreview2.HorizontalAreaSpliterValue = CInt(GradFullPreviewHeightLimit - (l_BtnWH / 2))
        LoadGradEditPoints()
    End Sub

    ''' <summary>
    ''' Left pixel of a button whose PointX is 0: the preview's left minus half a button, for
    ''' example 12 - 5 = 7. The value is returned as a String and callers convert it back with CDbl.
    ''' </summary>
    Private Function BtnLeftOfSet() As String
        BtnLeftOfSet = CtlPPPGradPreview2.Left - (l_BtnWH / 2)
    End Function
    ''' <summary>
    ''' Top pixel of a button whose opacity equals DisplayBtnMode (100): the preview's top minus
    ''' half a button.
    ''' </summary>
    Private Function BtnTopOfSet() As String
        BtnTopOfSet = CtlPPPGradPreview2.Top - (l_BtnWH / 2)
    End Function
    ''' <summary>
    ''' Removes every existing point button, then creates one per gradient point and positions them
    ''' all. Any edit that changes the number or order of points must call this, because handlers
    ''' recover a point's index from its button name.
    ''' </summary>
    Private Sub LoadGradEditPoints(Optional ByVal DefSelectedPointIdx As Integer = -1)
        ActiveControlPointName = ""
        Dim i As Integer
        Dim l_Control As Control
        ' The loop runs backwards because removing a control shifts the indices of the controls
        ' after it.
        For i = Me.Controls.Count - 1 To 0 Step -1
            l_Control = Me.Controls(i)
            If TypeOf l_Control Is Button Then
                ' Only buttons whose names start with the 11 characters "BtnGrdPoint" are removed,
                ' so other buttons on the control survive the rebuild.
                If Mid(l_Control.Name, 1, 11) = "BtnGrdPoint" Then
                    Me.Controls.Remove(l_Control)
                    ' Each point button owns a bitmap created by SetControlPointBtnColor, so the
                    ' image is disposed along with the button.
                    If CType(l_Control, Button).Image IsNot Nothing Then CType(l_Control, Button).Image.Dispose()
                    l_Control.Dispose()
                End If
            End If
        Next
        '===================================================================================================================================
        For i = 1 To l_InEditGrad.ClcGrd.Count
            ' The point object itself, not a copy, goes into Tag; edits made through the Tag
            ' change the working gradient directly.
            Dim TmpAnuClr1 As Cls2010AnuClr = l_InEditGrad.ClcGrd(i)
            Dim l_PointBtn As New Button
            With l_PointBtn
                Me.Controls.Add(l_PointBtn)
                ' The index after "~" is what MouseMove and SetActiveControlPointValues split out
                ' to locate the point in ClcGrd.
                .Name = "BtnGrdPoint~" & CStr(i)
                .Tag = TmpAnuClr1
                .Width = l_BtnWH
                .Height = l_BtnWH
                .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                SetControlPointBtnColor(l_PointBtn, System.Drawing.Color.FromArgb(255, CInt(TmpAnuClr1.Rch), CInt(TmpAnuClr1.Gch), CInt(TmpAnuClr1.Bch)))
                .Anchor = System.Windows.Forms.AnchorStyles.Bottom
            End With
            '=====================================================================================================================================
            AddHandler l_PointBtn.Click, AddressOf BtnGradControlPoint_Click
            AddHandler l_PointBtn.DoubleClick, AddressOf BtnGradControlPoint_DoubleClick
            AddHandler l_PointBtn.MouseDown, AddressOf BtnGradControlPoint_MouseDown
            AddHandler l_PointBtn.MouseMove, AddressOf BtnGradControlPoint_MouseMove
            AddHandler l_PointBtn.MouseUp, AddressOf BtnGradControlPoint_MouseUp
            AddHandler l_PointBtn.GotFocus, AddressOf BtnGradControlPoint_GotFocus
            '=======================================================================================================================================
            l_PointBtn.BringToFront()
            TmpAnuClr1 = Nothing
            l_PointBtn = Nothing
        Next
        '==================================================
        ArrangeGradControlPointsButtonsOnBoard()
        ' With the default argument of -1, the first point is queued for selection. Because the
        ' selection timer uses only the last index stored before it ticks, a caller's later
        ' SelectControlPointViaIndex call overrides this one.
        If DefSelectedPointIdx < 1 Then
            SelectControlPointViaIndex(1)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the button image with a solid square of PointColor: 6 px normally, or 8 px with a 2
    ''' px inset border in the system highlight color when Highlight is set.
    ''' </summary>
    Public Sub SetControlPointBtnColor(ByRef l_PointBtn As Button, ByVal PointColor As System.Drawing.Color, Optional ByVal Highlight As Boolean = False)
        '============================================================================================
        Dim BtnSize As Integer = 6
        If Highlight Then BtnSize = 8
        Dim Bmp2 As New System.Drawing.Bitmap(BtnSize, BtnSize, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        MdlBitmapFunctions.ClsBmp(Bmp2, PointColor)
        If Highlight = True Then
            Dim mGraphics As System.Drawing.Graphics
            mGraphics = System.Drawing.Graphics.FromImage(Bmp2)
            Dim l_Pen As New System.Drawing.Pen(System.Drawing.SystemColors.Highlight, 2)
            l_Pen.Alignment = Drawing2D.PenAlignment.Inset
            mGraphics.DrawRectangle(l_Pen, 0, 0, Bmp2.Width, Bmp2.Height)
            l_Pen.Dispose()
            mGraphics.Dispose()
        End If
        l_PointBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' The old image is disposed only after the new one is assigned, so the button never points
        ' at a disposed image.
        Dim l_OldImage As System.Drawing.Image = l_PointBtn.Image
        l_PointBtn.Image = Bmp2
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
        '============================================================================================
        Bmp2 = Nothing
    End Sub

    ''' <summary>
    ''' Places each button with left = BtnLeftOfSet + PointX * Width / 100 and top = BtnTopOfSet +
    ''' (100 - opacity) * MaxHeight / 100. For example, with the preview at (10,10), width 200,
    ''' MaxHeight 60, PointX 50 and opacity 25: left = 5 + 100 = 105 and top = 5 + 75 * 0.6 = 50.
    ''' </summary>
    Public Sub ArrangeGradControlPointsButtonsOnBoard()
        For i As Integer = 1 To l_InEditGrad.ClcGrd.Count
            ' Any failure for a point, such as its button not existing yet, skips that point and
            ' continues with the rest.
            Try
                Dim l_PointBtn As Button = CType(Me.Controls("BtnGrdPoint~" & CStr(i)), Button)
                Dim TmpAnuClr1 As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
                l_PointBtn.Top = CInt(CDbl(BtnTopOfSet()) + CDbl(DisplayBtnMode - TmpAnuClr1.PointOpacity) * (MaxHeight / 100))
                l_PointBtn.Left = CInt(CDbl(BtnLeftOfSet()) + TmpAnuClr1.PointX * (CtlPPPGradPreview2.Width / 100))
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns without change when l_Grd is Nothing. Otherwise it resets the edit flag, clones
    ''' l_Grd into a new working gradient so the caller's object is left untouched, redraws the
    ''' preview and rebuilds the buttons.
    ''' </summary>
    Public Sub EditGradient(ByRef l_Grd As Cls2010Gradient, Optional ByVal l_GradFileName As String = "")
        If l_Grd Is Nothing = True Then Exit Sub
        l_GradColorSetWasEdit = False
        l_InEditGradFileName = l_GradFileName
        l_InEditGrad = Nothing
        l_InEditGrad = New Cls2010Gradient

        l_Grd.CloneGradTo(l_InEditGrad)

        CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        LoadGradEditPoints()
    End Sub

    ''' <summary>
    ''' Rescales the layout to the preview's new height. For example, height 150 gives a limit of 60
    ''' and MaxHeight 90, while height 30 gives 12, raised to 20, and MaxHeight 10.
    ''' </summary>
    Private Sub CtlPPPGradEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        GradFullPreviewHeightLimit = CInt(CtlPPPGradPreview2.Height * 0.4)
        If GradFullPreviewHeightLimit < 20 Then GradFullPreviewHeightLimit = 20
        MaxHeight = CtlPPPGradPreview2.Height - GradFullPreviewHeightLimit
        ' The floor of 1 keeps MaxHeight / 100 above zero for the inverse mapping in MouseMove.
        If MaxHeight < 1 Then MaxHeight = 1
        CtlPPPGradPreview2.HorizontalAreaSpliterValue = CInt(GradFullPreviewHeightLimit - (l_BtnWH / 2))
        Me.ArrangeGradControlPointsButtonsOnBoard()
    End Sub

    Private Sub BtnGradControlPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Begins a drag and records where inside the button the mouse was pressed.
    ''' </summary>
    Private Sub BtnGradControlPoint_MouseDown(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        GrdPointMoving = True
        SrcMX = e.X
        SrcMY = e.Y
    End Sub

    ''' <summary>
    ''' While dragging, moves the button by the mouse offset from the grip point, clamps it to the
    ''' 0–100 range on both axes and writes the resulting values back to the point. MouseEventArgs
    ''' coordinates are relative to the button, so the new position is the current position plus
    ''' (mouse - grip).
    ''' </summary>
    Private Sub BtnGradControlPoint_MouseMove(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        If e.X = PrevX And e.Y = PrevY Then Exit Sub
        If GrdPointMoving Then
            Dim temp_arr() As String = Split(sender.name, "~")
            Dim SrcPointIdx As Integer = CInt(temp_arr(1))
            Dim ControlLeft As Integer = CType(sender, Button).Left + (e.X - SrcMX)
            Dim ControlTop As Integer = CType(sender, Button).Top + (e.Y - SrcMY)
            ' The first and last points keep their horizontal position, so dragging them only
            ' changes opacity.
            If SrcPointIdx = 1 Or SrcPointIdx = l_InEditGrad.GradColorCount() Then ControlLeft = CType(sender, Button).Left
            ' Inverts the layout mapping. For example, with BtnLeftOfSet 5 and width 200,
            ' ControlLeft 105 gives (105 - 5) / 2 = 50.
            Dim PointX As Integer = CInt((ControlLeft - CDbl(BtnLeftOfSet())) / (CtlPPPGradPreview2.Width / 100))
            Dim PointOpacity As Integer = CInt(DisplayBtnMode - (ControlTop - CDbl(BtnTopOfSet())) / (MaxHeight / 100))
            ' When a value is clamped, the pixel position is recomputed from it, so the button
            ' stops at the edge of the range instead of following the mouse past it.
            If PointX < 0 Then
                PointX = 0
                ControlLeft = CInt(CDbl(BtnLeftOfSet()) + PointX * (CtlPPPGradPreview2.Width / 100))
            End If
            If PointX > 100 Then
                PointX = 100
                ControlLeft = CInt(CDbl(BtnLeftOfSet()) + PointX * (CtlPPPGradPreview2.Width / 100))
            End If
            If PointOpacity < 0 Then
                PointOpacity = 0
                ControlTop = CInt(CDbl(BtnTopOfSet()) + (DisplayBtnMode - PointOpacity) * (MaxHeight / 100))
            End If
            If PointOpacity > 100 Then
                PointOpacity = 100
                ControlTop = CInt(CDbl(BtnTopOfSet()) + (DisplayBtnMode - PointOpacity) * (MaxHeight / 100))
            End If
            CType(sender, Button).Left = ControlLeft
            CType(sender, Button).Top = ControlTop
            '=====================================================================================
            Dim l_Anu As Cls2010AnuClr = CType(l_InEditGrad.ClcGrd(SrcPointIdx), Cls2010AnuClr)
            ' Values are recomputed from the final, possibly clamped, position so the stored point
            ' matches where its button is drawn.
            PointX = CInt((ControlLeft - CDbl(BtnLeftOfSet())) / (CtlPPPGradPreview2.Width / 100))
            PointOpacity = CInt(DisplayBtnMode - (ControlTop - CDbl(BtnTopOfSet())) / (MaxHeight / 100))
            ' The preview redraws and the event fires only when a rounded value actually changes.
            ' With width 200, one unit spans 2 px, so a 1 px move may change nothing.
            If l_Anu.PointX <> PointX Or l_Anu.PointOpacity <> PointOpacity Then
                l_Anu.PointX = PointX
                l_Anu.PointOpacity = PointOpacity
                l_GradColorSetWasEdit = True
                '=====================================================================================
                CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
                RaiseEvent SelectedPointValuesChanged(CInt(l_Anu.PointX), CInt(l_Anu.PointOpacity), System.Drawing.Color.FromArgb(255, CInt(l_Anu.Rch), CInt(l_Anu.Gch), CInt(l_Anu.Bch)))
            End If
        End If
        ' The last position is updated whether or not a drag is active.
        PrevX = e.X
        PrevY = e.Y
    End Sub

    Private Sub BtnGradControlPoint_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        GrdPointMoving = False
    End Sub

    ''' <summary>
    ''' One-shot timer: disables itself, then redraws the preview from the working gradient.
    ''' </summary>
    Private Sub TimerRefreshGradView_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRefreshGradView.Tick
        TimerRefreshGradView.Enabled = False
        CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
    End Sub

    ''' <summary>
    ''' Returns the working gradient itself, so later edits in this control also change the object a
    ''' caller holds.
    ''' </summary>
    Public ReadOnly Property InEditGradient() As Cls2010Gradient
        Get
            Return l_InEditGrad
        End Get
    End Property

    ''' <summary>
    ''' Same selection steps as GotFocus, but raises ControlPointSelected_DoubleClick.
    ''' </summary>
    Private Sub BtnGradControlPoint_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        DeselectActiveControlPoint()
        '================================================================================================================================
        Dim PointColor As System.Drawing.Color
        Dim l_Anu As Cls2010AnuClr = CType(sender.Tag, Cls2010AnuClr)
        PointColor = System.Drawing.Color.FromArgb(255, CInt(l_Anu.Rch), CInt(l_Anu.Gch), CInt(l_Anu.Bch))
        SetControlPointBtnColor(CType(sender, Button), PointColor, True)
        ActiveControlPointName = sender.name
        RaiseEvent ControlPointSelected_DoubleClick(CInt(l_Anu.PointX), CInt(l_Anu.PointOpacity), PointColor)
        '=====================================================================================================================================
    End Sub
    ''' <summary>
    ''' Runs whenever a point button receives focus, including focus set by
    ''' TimerSetActivePoint_Tick. It moves the highlight from the previous button to this one and
    ''' records the new active name.
    ''' </summary>
    Private Sub BtnGradControlPoint_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        DeselectActiveControlPoint()
        '================================================================================================================================
        Dim PointColor As System.Drawing.Color
        Dim l_Anu As Cls2010AnuClr = CType(sender.Tag, Cls2010AnuClr)
        PointColor = System.Drawing.Color.FromArgb(255, CInt(l_Anu.Rch), CInt(l_Anu.Gch), CInt(l_Anu.Bch))
        SetControlPointBtnColor(CType(sender, Button), PointColor, True)
        ActiveControlPointName = sender.name
        RaiseEvent ControlPointSelected(CInt(l_Anu.PointX), CInt(l_Anu.PointOpacity), PointColor)
    End Sub

    ''' <summary>
    ''' Redraws the previously active button with its normal, unhighlighted swatch; returns if no
    ''' such button is found.
    ''' </summary>
    Private Sub DeselectActiveControlPoint()
        Dim l_PointBtn As Button
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        If l_PointBtn Is Nothing = True Then Exit Sub
        Dim TmpAnuClr1 As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
        Dim PointColor As System.Drawing.Color = System.Drawing.Color.FromArgb(255, CInt(TmpAnuClr1.Rch), CInt(TmpAnuClr1.Gch), CInt(TmpAnuClr1.Bch))
        SetControlPointBtnColor(l_PointBtn, PointColor, False)
    End Sub

    ''' <summary>
    ''' Applies values supplied by the host to the selected point, then redraws it highlighted and
    ''' moves its button in place without rebuilding the buttons, so selection and focus are kept.
    ''' </summary>
    Public Sub SetActiveControlPointValues(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
        Dim l_PointBtn As Button
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        '=====================================================================================
        If l_PointBtn Is Nothing = True Then Exit Sub
        Dim AnuIdxArr() As String = Split(l_PointBtn.Name, "~")
        Dim AnuIdx As Integer = CInt(AnuIdxArr(1))
        Dim l_Anu As Cls2010AnuClr = CType(l_InEditGrad.ClcGrd(AnuIdx), Cls2010AnuClr)
        '====================================================================================
        If AnuIdx > 1 And AnuIdx < l_InEditGrad.ClcGrd.Count Then l_Anu.PointX = MdlMain.LimitValue(PointX, 0, 100)
        l_Anu.PointOpacity = MdlMain.LimitValue(PointOpacity, 0, 100)
        l_Anu.Rch = PointColor.R
        l_Anu.Gch = PointColor.G
        l_Anu.Bch = PointColor.B
        '=================================================================================
        CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        SetControlPointBtnColor(l_PointBtn, PointColor, True)
        l_PointBtn.Top = CInt(CDbl(BtnTopOfSet()) + (DisplayBtnMode - l_Anu.PointOpacity) * (MaxHeight / 100))
        l_PointBtn.Left = CInt(CDbl(BtnLeftOfSet()) + l_Anu.PointX * (CtlPPPGradPreview2.Width / 100))
        l_GradColorSetWasEdit = True
    End Sub

    Public Property InEditGradFileName() As String
        Get
            Return l_InEditGradFileName
        End Get
        Set(ByVal value As String)
            l_InEditGradFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Lets the host read or reset the edit flag, for example after saving.
    ''' </summary>
    Public Property GradColorSetWasEdit() As Boolean
        Get
            Return l_GradColorSetWasEdit
        End Get
        Set(ByVal Value As Boolean)
            l_GradColorSetWasEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds the point by reference (Is) rather than by value, so two points with equal values are
    ''' told apart. Returns -1 when the gradient or its collection is Nothing, empty or does not
    ''' contain the point.
    ''' </summary>
    Private Function GetControlPointIndex(ByRef TmpAnuClr1 As Cls2010AnuClr) As Integer
        GetControlPointIndex = -1
        If l_InEditGrad Is Nothing = True Then Exit Function
        If l_InEditGrad.ClcGrd Is Nothing = True Then Exit Function
        If l_InEditGrad.ClcGrd.Count < 1 Then Exit Function
        '=================================================================================================
        For i As Integer = 1 To l_InEditGrad.ClcGrd.Count
            If TmpAnuClr1 Is l_InEditGrad.ClcGrd(i) = True Then
                GetControlPointIndex = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Clamps the insert position to 1..Count-1, so the new point always lands after an existing
    ''' point and before the last one; for example, with 3 points, 5 becomes 2. The point goes in
    ''' after AddPointAfterIdx, ends up at AddPointAfterIdx + 1, and that index is then selected.
    ''' The buttons are rebuilt because the indices in later buttons' names shift.
    ''' </summary>
    Private Sub AddNewControlPoint(ByRef TmpAnuClr1 As Cls2010AnuClr, Optional ByVal AddPointAfterIdx As Integer = 1, Optional ByVal RefreshPreview As Boolean = True)
        If AddPointAfterIdx < 1 Then AddPointAfterIdx = 1
        If AddPointAfterIdx > l_InEditGrad.ClcGrd.Count - 1 Then AddPointAfterIdx = l_InEditGrad.ClcGrd.Count - 1
        l_InEditGrad.ClcGrd.Add(TmpAnuClr1, , , AddPointAfterIdx)
        LoadGradEditPoints()
        SelectControlPointViaIndex(AddPointAfterIdx + 1)
        If RefreshPreview Then CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
    End Sub

    ''' <summary>
    ''' Inserts a point halfway between the selected point and the next one; nothing happens when
    ''' the last point is selected. For example, PointX 20 and 60 give 40, and red values 100 and
    ''' 200 give 150. With CopyPoint set, the selected point is cloned and only its PointX is moved
    ''' to the midpoint.
    ''' </summary>
    Public Sub AddNewControlPointToTheRight(Optional ByVal CopyPoint As Boolean = False)
        Dim l_PointBtn As Button
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        If l_PointBtn Is Nothing = True Then Exit Sub
        Dim l_Anu1 As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
        Dim AnuIdx As Integer = GetControlPointIndex(l_Anu1)
        If AnuIdx = -1 Then Exit Sub
        If AnuIdx >= l_InEditGrad.ClcGrd.Count Then Exit Sub
        Dim TmpAnuClr1 As New Cls2010AnuClr
        Dim l_Anu2 As Cls2010AnuClr = CType(l_InEditGrad.ClcGrd(AnuIdx + 1), Cls2010AnuClr)
        If CopyPoint = True Then
            l_Anu1.CloneTo(TmpAnuClr1)
            TmpAnuClr1.PointX = (l_Anu2.PointX - l_Anu1.PointX) / 2 + l_Anu1.PointX
        Else
            TmpAnuClr1.PointX = (l_Anu2.PointX - l_Anu1.PointX) / 2 + l_Anu1.PointX
            TmpAnuClr1.PointOpacity = (l_Anu2.PointOpacity - l_Anu1.PointOpacity) / 2 + l_Anu1.PointOpacity
            TmpAnuClr1.Rch = CLng((l_Anu2.Rch - l_Anu1.Rch) / 2 + l_Anu1.Rch)
            TmpAnuClr1.Gch = CLng((l_Anu2.Gch - l_Anu1.Gch) / 2 + l_Anu1.Gch)
            TmpAnuClr1.Bch = CLng((l_Anu2.Bch - l_Anu1.Bch) / 2 + l_Anu1.Bch)
        End If
        '===================================================================================================================================================
        AddNewControlPoint(TmpAnuClr1, AnuIdx)
        GradColorSetWasEdit = True
        RaiseEvent ColorSetChangedMisc()
    End Sub

    ''' <summary>
    ''' Inserts a point halfway between the previous point and the selected one; nothing happens
    ''' when the first point is selected. It is inserted after AnuIdx - 1, so it takes index AnuIdx
    ''' and the selected point moves to AnuIdx + 1.
    ''' </summary>
    Public Sub AddNewControlPointToTheLeft(Optional ByVal CopyPoint As Boolean = False)
        Dim l_PointBtn As Button
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        If l_PointBtn Is Nothing = True Then Exit Sub
        Dim l_Anu1 As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
        Dim AnuIdx As Integer = GetControlPointIndex(l_Anu1)
        If AnuIdx = -1 Then Exit Sub
        If AnuIdx <= 1 Then Exit Sub
        Dim TmpAnuClr1 As New Cls2010AnuClr
        Dim l_Anu2 As Cls2010AnuClr = CType(l_InEditGrad.ClcGrd(AnuIdx - 1), Cls2010AnuClr)
        If CopyPoint = True Then
            l_Anu1.CloneTo(TmpAnuClr1)
            TmpAnuClr1.PointX = (l_Anu2.PointX - l_Anu1.PointX) / 2 + l_Anu1.PointX
        Else
            TmpAnuClr1.PointX = (l_Anu2.PointX - l_Anu1.PointX) / 2 + l_Anu1.PointX
            TmpAnuClr1.PointOpacity = (l_Anu2.PointOpacity - l_Anu1.PointOpacity) / 2 + l_Anu1.PointOpacity
            TmpAnuClr1.Rch = CLng((l_Anu2.Rch - l_Anu1.Rch) / 2 + l_Anu1.Rch)
            TmpAnuClr1.Gch = CLng((l_Anu2.Gch - l_Anu1.Gch) / 2 + l_Anu1.Gch)
            TmpAnuClr1.Bch = CLng((l_Anu2.Bch - l_Anu1.Bch) / 2 + l_Anu1.Bch)
        End If
        '===================================================================================================================================================
        AddNewControlPoint(TmpAnuClr1, AnuIdx - 1)
        GradColorSetWasEdit = True
        RaiseEvent ColorSetChangedMisc()
    End Sub

    Public Sub AddNewControlPointAtCustomPlace()

    End Sub

    ''' <summary>
    ''' Deletes the selected point only if it is neither the first nor the last; otherwise it shows
    ''' a message. After removal it selects index AnuIdx, which now holds the point that followed
    ''' the deleted one.
    ''' </summary>
    Public Sub DeleteActiveControlPoint()
        Dim l_PointBtn As Button
        Dim LoadGradPointsAfterDelete As Boolean = True
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        If l_PointBtn Is Nothing = True Then Exit Sub
        Dim TmpAnuClr1 As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
        Dim AnuIdx As Integer = GetControlPointIndex(TmpAnuClr1)
        If AnuIdx = -1 Then Exit Sub
        If AnuIdx > 1 And AnuIdx < l_InEditGrad.ClcGrd.Count Then
            l_InEditGrad.ClcGrd.Remove(AnuIdx)
            LoadGradEditPoints()
            SelectControlPointViaIndex(AnuIdx)
            If LoadGradPointsAfterDelete Then CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
            GradColorSetWasEdit = True
            RaiseEvent ColorSetChangedMisc()
        Else
            MsgBox("The Selected Control Point Cannot Be Deleted")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the gradient horizontally. It copies the working gradient, clears it, then re-adds
    ''' the points from last to first with PointX = 100 - PointX (for example 30 becomes 70), so the
    ''' positions stay in ascending order.
    ''' </summary>
    Public Sub FlipColorSetH()
        Dim PreviewGradient As Boolean = True
        Dim l_Grd2 As Cls2010Gradient
        l_InEditGrad.CloneGradTo(l_Grd2)
        l_InEditGrad.ClcGrd.Clear()
        Dim TmpAnuClr1 As Cls2010AnuClr
        Dim TmpAnuClr2 As Cls2010AnuClr
        For i As Integer = l_Grd2.ClcGrd.Count To 1 Step -1
            TmpAnuClr1 = CType(l_Grd2.ClcGrd(i), Cls2010AnuClr)
            TmpAnuClr1.CloneTo(TmpAnuClr2)
            TmpAnuClr2.PointX = 100 - TmpAnuClr2.PointX
            l_InEditGrad.ClcGrd.Add(TmpAnuClr2)
            TmpAnuClr2 = Nothing
            TmpAnuClr1 = Nothing
        Next
        '=========================================================================================
        LoadGradEditPoints()
        SelectControlPointViaIndex(1)
        If PreviewGradient = True Then CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        GradColorSetWasEdit = True
        RaiseEvent ColorSetChangedMisc()
    End Sub

    ''' <summary>
    ''' Mirrors opacity in place (for example 80 becomes 20). Point order does not change, but the
    ''' buttons are rebuilt and the first point is reselected.
    ''' </summary>
    Public Sub FlipColorSetV()
        Dim PreviewGradient As Boolean = True
        Dim TmpAnuClr1 As Cls2010AnuClr
        For i As Integer = 1 To l_InEditGrad.ClcGrd.Count
            TmpAnuClr1 = CType(l_InEditGrad.ClcGrd(i), Cls2010AnuClr)
            TmpAnuClr1.PointOpacity = 100 - TmpAnuClr1.PointOpacity
        Next
        LoadGradEditPoints()
        SelectControlPointViaIndex(1)
        If PreviewGradient = True Then CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        GradColorSetWasEdit = True
        RaiseEvent ColorSetChangedMisc()
    End Sub

    ''' <summary>
    ''' Adjusts every point's RGB channels and clamps each result to 0..255 through
    ''' MdlMain.LimitValue. Brightness adds or subtracts 5 per channel. ContrastUp maps c to c * (1
    ''' + 5/255) - 5, so 255 stays 255 and 128 becomes 126. ContrastDown maps c to c * (1 - 5/255) +
    ''' 5, so 0 becomes 5 and 128 becomes 130.
    ''' </summary>
    Public Sub ApplyMiscEditAction(ByVal l_EditAction As GradColorSetMiscEditActions)
        Dim PreviewGradient As Boolean = True
        Dim BrightnessStep As Integer = 5
        Dim TuneContrastStep As Integer = 5
        Dim TmpAnuClr1 As Cls2010AnuClr
        For i As Integer = 1 To l_InEditGrad.ClcGrd.Count
            TmpAnuClr1 = CType(l_InEditGrad.ClcGrd(i), Cls2010AnuClr)
            Select Case l_EditAction
                Case GradColorSetMiscEditActions.BrightnessUp
                    TmpAnuClr1.Rch = CLng(MdlMain.LimitValue(TmpAnuClr1.Rch + BrightnessStep, 0, 255))
                    TmpAnuClr1.Gch = CLng(MdlMain.LimitValue(TmpAnuClr1.Gch + BrightnessStep, 0, 255))
                    TmpAnuClr1.Bch = CLng(MdlMain.LimitValue(TmpAnuClr1.Bch + BrightnessStep, 0, 255))
                Case GradColorSetMiscEditActions.BrightnessDown
                    TmpAnuClr1.Rch = CLng(MdlMain.LimitValue(TmpAnuClr1.Rch - BrightnessStep, 0, 255))
                    TmpAnuClr1.Gch = CLng(MdlMain.LimitValue(TmpAnuClr1.Gch - BrightnessStep, 0, 255))
                    TmpAnuClr1.Bch = CLng(MdlMain.LimitValue(TmpAnuClr1.Bch - BrightnessStep, 0, 255))
                Case GradColorSetMiscEditActions.ContrastUp
                    TmpAnuClr1.Rch = CLng(MdlMain.LimitValue(TmpAnuClr1.Rch * (1 + (TuneContrastStep / 255)) - TuneContrastStep, 0, 255))
                    TmpAnuClr1.Gch = CLng(MdlMain.LimitValue(TmpAnuClr1.Gch * (1 + (TuneContrastStep / 255)) - TuneContrastStep, 0, 255))
                    TmpAnuClr1.Bch = CLng(MdlMain.LimitValue(TmpAnuClr1.Bch * (1 + (TuneContrastStep / 255)) - TuneContrastStep, 0, 255))
                Case GradColorSetMiscEditActions.ContrastDown
                    TmpAnuClr1.Rch = CLng(MdlMain.LimitValue(TmpAnuClr1.Rch * (1 - (TuneContrastStep / 255)) + TuneContrastStep, 0, 255))
                    TmpAnuClr1.Gch = CLng(MdlMain.LimitValue(TmpAnuClr1.Gch * (1 - (TuneContrastStep / 255)) + TuneContrastStep, 0, 255))
                    TmpAnuClr1.Bch = CLng(MdlMain.LimitValue(TmpAnuClr1.Bch * (1 - (TuneContrastStep / 255)) + TuneContrastStep, 0, 255))
                Case Else
            End Select
        Next
        '=================================================================================
        Dim l_Control As Control
        ' Redraws the swatch of each button on the control from the color in its Tag, drawn
        ' unhighlighted.
        For i As Integer = 0 To Me.Controls.Count - 1
            l_Control = Me.Controls(i)
            If TypeOf l_Control Is Button Then
                Dim l_Anu As Cls2010AnuClr = CType(l_Control.Tag, Cls2010AnuClr)
                SetControlPointBtnColor(CType(l_Control, Button), System.Drawing.Color.FromArgb(255, CInt(l_Anu.Rch), CInt(l_Anu.Gch), CInt(l_Anu.Bch)))
            End If
        Next
        GradColorSetWasEdit = True
        If PreviewGradient = True Then CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        '============================================================================
        Dim l_PointBtn As Button
        Dim PointColor As System.Drawing.Color
        Try
            l_PointBtn = CType(Me.Controls(ActiveControlPointName), Button)
        Catch ex As Exception
            Exit Sub
        End Try
        If l_PointBtn Is Nothing = False Then
            Dim l_Anu As Cls2010AnuClr = CType(l_PointBtn.Tag, Cls2010AnuClr)
            PointColor = System.Drawing.Color.FromArgb(255, CInt(l_Anu.Rch), CInt(l_Anu.Gch), CInt(l_Anu.Bch))
            RaiseEvent SelectedPointValuesChanged(CInt(l_Anu.PointX), CInt(l_Anu.PointOpacity), PointColor)
        End If
        RaiseEvent ColorSetChangedMisc()

    End Sub

    ''' <summary>
    ''' Focus is not set here but deferred to TimerSetActivePoint's tick. If this is called several
    ''' times before the tick, only the last index is used.
    ''' </summary>
    Public Sub SelectControlPointViaIndex(ByVal l_ControlPointIDX As Integer)
        l_TimerSetActivePoint_ControlPointIDX = l_ControlPointIDX
        TimerSetActivePoint.Enabled = True
    End Sub

    ''' <summary>
    ''' One-shot: disables itself, then focuses the stored button, which triggers GotFocus. A
    ''' missing button is ignored.
    ''' </summary>
    Private Sub TimerSetActivePoint_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSetActivePoint.Tick
        TimerSetActivePoint.Enabled = False
        Try
            Me.Controls("BtnGrdPoint~" & CStr(l_TimerSetActivePoint_ControlPointIDX)).Focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One-shot timer: disables itself, then rebuilds the point buttons.
    ''' </summary>
    Private Sub TimerRefreshGradEditPoints_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRefreshGradEditPoints.Tick
        TimerRefreshGradEditPoints.Enabled = False
        LoadGradEditPoints()
    End Sub

End Class
