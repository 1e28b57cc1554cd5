''' <summary>
''' The layers panel's effects tab, the slider popup manager, the style type selector and the
''' password and new-curve dialogs. Modal dialogs are answered from a timer.
''' </summary>
Public Class PanelsAndPopupsTests

    ''' <summary>
    ''' Shows the dialog through Ask and, once it is up, sets it with Fill and clicks the named button.
    ''' </summary>
    Private Shared Function AnswerDialog(Of T)(ByVal Dlg As Form, ByVal Fill As Action, ByVal ButtonName As String, ByVal Ask As Func(Of T)) As T
        ' Ask shows the dialog modally and returns only once it closes, so the timer has to be
        ' started before Ask is called. Its ticks then run inside that modal loop. Each tick polls
        ' every 50 ms and does nothing until Dlg is visible.
        Using Answer As New Timer With {.Interval = 50}
            AddHandler Answer.Tick, Sub()
                                        If Not Dlg.Visible Then Exit Sub
                                        ' The timer is stopped first, so a tick that fires while
                                        ' Fill or the click is still running cannot fill the
                                        ' dialog or press the button a second time.
                                        Answer.Stop()
                                        Fill()
                                        Find(Of Button)(Dlg, ButtonName).PerformClick()
                                    End Sub
            Answer.Start()
            ' The timer is disposed as the Return leaves the Using, so it cannot fire during a
            ' later call. Each call makes its own timer, which is why one dialog object can be
            ' answered twice in a row.
            Return Ask()
        End Using
    End Function

    <Fact>
    Public Sub EffectsPanelSwitchesEffectOfActiveLayerAndAsksToEditOne()
        Using Imager As New CtlPPPImager(), Host As New Form(), Layers As New CtlLayersManage()
            Assert.True(Imager.CreateNewImage(120, 80, Color.White, 255))
            Host.Controls.Add(Layers) : Host.Show()
            ' After the hook, the panel acts on Imager's ActiveVObjRef. That is why the asserts
            ' below read the effect flags straight from the active layer.
            Layers.HookToPPPImgCtl(Imager)
            Dim Panel = Find(Of CtlEffectsPanel)(Layers, "CtlEffectsPanel1")
            ' The effects panel sits on a TabPage whose parent is the TabControl. Selecting that
            ' page shows the panel before its controls are used.
            CType(Panel.Parent.Parent, TabControl).SelectedTab = CType(Panel.Parent, TabPage)

            ' The check stands for a user's click, and it has to reach the layer's own effects,
            ' not only the panel's state.
            Find(Of CheckBox)(Panel, "ChkGlow").Checked = True
            Assert.True(Imager.ActiveVObjRef.VObjEffects.Glow_Enabled)
            ' A switch made on the layer itself shows in the panel.
            Imager.ActiveVObjRef.VObjEffects.Glow_Enabled = False
            ' The layer's flag was cleared with no event pumped in between, yet the panel must
            ' read back False at once.
            Assert.False(Panel.Glow_Enabled)

            ' Edited holds every EditEffect raised. Assert.Single fails on none or on more than
            ' one, so one click must raise exactly one event, carrying d3DBevel.
            Dim Edited As New List(Of VectorialEffectTypes)
            AddHandler Layers.EditEffect, Sub(E) Edited.Add(E)
            Find(Of Button)(Panel, "BtnEditBevel").PerformClick()
            Assert.Equal(VectorialEffectTypes.d3DBevel, Assert.Single(Edited))
        End Using
    End Sub

    <Fact>
    Public Sub EffectsDialogShowsThePerspectiveScaleOfTheLayer()
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(120, 80, Color.White, 255))
            ' The scale is set on the layer before the dialog opens. The dialog's slider must then
            ' show 60, compared below as a Single (60.0!).
            Imager.ActiveVObjRef.VObjEffects.Prespective_ParmScale = 60
            Dim Scale As Single
            ' ApplyVectorialActionViaUserInterface shows its dialog modally, so it runs as
            ' Answering's Job. The slider value is copied out while the dialog is still up, before
            ' Answering hides it.
            Answering(Sub() Imager.ApplyVectorialActionViaUserInterface(VectorialEffectTypes.Prespective),
                      Sub(Dlg) Scale = Find(Of CtlCombSilder)(Dlg, "CtlPerspectiveScale").Value)
            Assert.Equal(60.0!, Scale)
        End Using
    End Sub

    <Fact>
    Public Sub LayerLineTogglesShowTheStateTheUserClicked()
        Using Line As New CtlSingleLayerLine()
            Dim Visibility = Find(Of CheckBox)(Line, "ChkLayerVisibility"), Mask = Find(Of CheckBox)(Line, "ChkDisableAlphaMask")
            ' Setting Checked directly stands for the user's clicks. The setters that follow then
            ' hand the row states, and both image keys are checked only after both setters have
            ' run.
            Visibility.Checked = True
            Mask.Checked = True
            ' The panel then sets the row to the state it already shows.
            Line.LayerIsVisible = False
            Line.AlphaMaskEnabled = False
            Assert.Equal("VisibleOff", Visibility.ImageKey)
            Assert.Equal("AlphaMaskDisabled", Mask.ImageKey)
        End Using
    End Sub

    <Fact>
    Public Sub PopupManagerReportsOpeningAndClosingOfItsControl()
        Using Host As New Form(), Caller As New Button(), Shown As New ListBox()
            Host.Controls.Add(Caller) : Host.Show()
            Dim Popup As New CtlPosPopup(Shown, Caller)
            Dim Events As New List(Of String)
            ' Each handler records the state at the moment its event fires: whether Shown is
            ' visible on DropDown, and whether Shown has been taken off its parent on
            ' DropDownClosed.
            AddHandler Popup.DropDown, Sub(s, e) Events.Add("DropDown " & Shown.Visible)
            AddHandler Popup.DropDownClosed, Sub(s, e) Events.Add("Closed " & (Shown.Parent Is Nothing))

            ' Show puts Shown on a FrmPosPopup, which FindForm then returns. By default that form
            ' is placed at the caller's lower-left corner, in screen coordinates.
            Popup.Show()
            Dim PopupForm = Shown.FindForm()
            Assert.IsType(Of FrmPosPopup)(PopupForm)
            Assert.Equal(Caller.PointToScreen(New Point(0, Caller.Height)), PopupForm.Location)
            ' Hiding the popup form stands for the user closing it. The list must then hold
            ' exactly these two entries in this order.
            PopupForm.Hide()

            Assert.Equal({"DropDown True", "Closed True"}, Events)
        End Using
    End Sub

    <Fact>
    Public Sub PopupManagerAlignsRightEdgesForBottomRight()
        Using Host As New Form(), Caller As New Button(), Shown As New ListBox()
            ' Left = 150 moves the caller off the host's left edge.
            Host.Controls.Add(Caller) : Caller.Left = 150 : Host.Show()
            Dim Popup As New CtlPosPopup(Shown, Caller) With {.mPlacement = CtlPosPopup.ePlacement.BottomRight}
            Popup.Show()
            Dim PopupForm = Shown.FindForm()
            ' With BottomRight, the popup's right edge lines up with the X of the caller's
            ' top-right corner on screen. Only X is compared.
            Assert.Equal(Caller.PointToScreen(New Point(Caller.Width, 0)).X, PopupForm.Right)
            PopupForm.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub StyleTypeSelectorReportsOnlyAUserPick()
        Using Selector As New CtlStyleTypePopupSelector()
            Dim Picked As New List(Of MdlPosStyler.PosStyleType)
            AddHandler Selector.NewStyleTypeSelected, Sub(T) Picked.Add(T)
            ' Setting the type from code must not raise NewStyleTypeSelected. Assert.Single below
            ' fails if it does, because the click adds one more entry.
            Selector.SelectedStyleType = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern

            ' MenuGradient is a non-public instance property, so it is read by reflection.
            ' PerformClick on it stands for the user's pick.
            Dim MenuGradient = CType(GetType(CtlStyleTypePopupSelector).GetProperty("MenuGradient", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Selector), ToolStripMenuItem)
            MenuGradient.PerformClick()

            Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient, Assert.Single(Picked))
            Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient, Selector.SelectedStyleType)
        End Using
    End Sub

    <Fact>
    Public Sub GradientPathPickerOpenedOnALinearStyleShowsARadialOneNext()
        Using Host As New Form(), Picker As New CtlPosPopupVectorPathSelect With {.PopupType = CtlPosPopupVectorPathSelect.PopUpSelectPath_Mode.Mode_SelectGradientPath}
            Host.Controls.Add(Picker) : Host.Show()
            Dim Style As New Cls2010Styles(True)
            ' The first opening uses a new style and shows the radial box unchecked. After the
            ' same style is switched to radial, the second opening must show the box checked.
            Assert.False(Find(Of CheckBox)(OpenGradientPaths(Picker, Style), "ChkRadialGradient").Checked)
            Style.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
            Dim Paths = OpenGradientPaths(Picker, Style)
            Assert.True(Find(Of CheckBox)(Paths, "ChkRadialGradient").Checked)
            ' Paths came from a hidden popup form and is outside the Using, so it is disposed
            ' here.
            Paths.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub GradientPathPickerShowsTheLibraryOfTheNextShapeGradient()
        Using Host As New Form(), Picker As New CtlPosPopupVectorPathSelect With {.PopupType = CtlPosPopupVectorPathSelect.PopUpSelectPath_Mode.Mode_SelectGradientPath}
            Host.Controls.Add(Picker) : Host.Show()
            Dim Style As New Cls2010Styles(True) With {.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape}
            ' The picker is first opened with the Shape mode and the style's starting library. The
            ' second opening, after the switch to Arrows, must show Arrows in CmbPathLib.
            OpenGradientPaths(Picker, Style)
            Style.PosStyleType_GradShapePath_Lib = MdlPaths.pathType.Arrows
            Dim Paths = OpenGradientPaths(Picker, Style)
            ' SelectedItem is an Object, so ShapeLib_Id is resolved late, at run time.
            Assert.Equal(MdlPaths.pathType.Arrows, Find(Of ComboBox)(Paths, "CmbPathLib").SelectedItem.ShapeLib_Id)
            Paths.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Gives Picker the style, opens its path list and closes it again, and gives back the list.
    ''' </summary>
    Private Shared Function OpenGradientPaths(ByVal Picker As CtlPosPopupVectorPathSelect, ByVal Style As Cls2010Styles) As CtlPosVectorPathSelect
        ' The style is assigned before the popup opens; the tests above rely on each opening
        ' showing the style as it is at that moment.
        Picker.GradientPathSetStyle = Style
        Picker.OpenSelectGradientPathPopup()
        ' Popup forms from earlier calls have been hidden, so the last visible FrmPosPopup is the
        ' one just opened.
        Dim PopupForm = Application.OpenForms.OfType(Of FrmPosPopup)().Last(Function(F) F.Visible)
        Dim Paths = PopupForm.Controls.OfType(Of CtlPosVectorPathSelect)().Single()
        ' Only the form is hidden. Paths is handed back still alive, so its controls can be read
        ' after the popup is gone.
        PopupForm.Hide()
        Return Paths
    End Function

    <Fact>
    Public Sub ShapeKeepsTheShapeItsHostSetBeforeItLoads()
        ' Both values are set in the initializer, before the control is on a form or shown. The
        ' asserts after Show check that loading left them as set.
        Using Host As New Form(), Shape As New CtlPosShape With {.ShapeLibrary = MdlPaths.pathType.Stars, .ShapeID = 2}
            Host.Controls.Add(Shape) : Host.Show()
            Assert.Equal(MdlPaths.pathType.Stars, Shape.ShapeLibrary)
            Assert.Equal(2, Shape.ShapeID)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordBoxReturnsTypedTextOrEmptyWhenCancelled()
        Using Box As New FrmPasswordInput()
            Dim Typing As Action = Sub() Find(Of TextBox)(Box, "TxtPassword").Text = "s3cret"
            Assert.Equal("s3cret", AnswerDialog(Box, Typing, "BtnOK", Function() Box.PasswordInput("Project password:", "Open")))
            ' Typing fills the box again before Cancel, so the empty result comes from cancelling,
            ' not from an empty box. The same Box object serves both calls.
            Assert.Equal("", AnswerDialog(Box, Typing, "BtnCancel", Function() Box.PasswordInput("Project password:", "Open")))
        End Using
    End Sub

    <Fact>
    Public Sub NewCurveDialogBuildsTheChosenCurveOrNothing()
        Using Dlg As New FrmNewCurvesSet()
            Dim PickRed As Action = Sub()
                                        Dim Cmb = Find(Of ComboBox)(Dlg, "CmbChannelIn")
                                        ' FindIndex gives the position of the item whose Value is
                                        ' Red. If no such item exists it gives -1, which clears
                                        ' the selection.
                                        Cmb.SelectedIndex = Cmb.Items.Cast(Of ClsPPPComboItem)().ToList().FindIndex(Function(I) I.Value = PPPCustomCurveChannel.Red)
                                    End Sub
            Dim Curve = AnswerDialog(Dlg, PickRed, "BtnOK", Function() Dlg.CreateNewPPPCustomCurve())
            Assert.Equal(PPPCustomCurveChannel.Red, Curve.InputChannel)
            ' The test never sets the output channel, so Brightness is what the dialog builds when
            ' only the input has been chosen.
            Assert.Equal(PPPCustomCurveChannel.Brightness, Curve.OutputChannel)
            ' Even with Red chosen, Cancel must give back Nothing rather than a curve.
            Assert.Null(AnswerDialog(Dlg, PickRed, "BtnCancel", Function() Dlg.CreateNewPPPCustomCurve()))
        End Using
    End Sub

End Class
