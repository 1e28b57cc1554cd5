''' <summary>
''' The program's start and its main window as a user drives it: the menus, the tool strip and the
''' panels on a real canvas.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub Start_InitialisesTheProgram_AndMakesTheMainWindow()
        ' The application framework's My.MyApplication class is reached by name, and
        ' CreateInstance with True accepts a non-public constructor.
        Dim AppType As Type = GetType(FrmMain).Assembly.GetType("TelviNix.My.MyApplication")
        Dim App As Object = Activator.CreateInstance(AppType, True)
        Const Inside As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Calling OnCreateMainForm directly builds the main form without Run, so no message loop
        ' starts; the form is then read from the non-public MainForm property.
        AppType.GetMethod("OnCreateMainForm", Inside).Invoke(App, Nothing)
        Using Main = CType(AppType.GetProperty("MainForm", Inside).GetValue(App), Form)
            Assert.IsType(Of FrmMain)(Main)
            ' The module values are checked only for a marker substring: the open pattern includes
            ' PNG, and the history path carries the Hist_Session_ prefix.
            Assert.Contains("*.png", CStr(ModuleField("MainPattren")))
            Assert.Contains("Hist_Session_", CStr(ModuleField("AppHistoryPath")))
        End Using
    End Sub

    <Fact>
    Public Sub New_AsksTheSize_AndShowsTheImageAndItsLayer()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            ' Before any image exists, Undo is off.
            Assert.False(MenuItem(Main, "MnuUndo").Enabled)
            ' The New dialog is answered with a size string; width and height then show on the
            ' frame and in the status bar as "W x H px".
            NewImage(Main, "120 x 80")
            Assert.Equal(120, Frame(Imager).ImageRealWidth)
            Assert.Equal(80, Frame(Imager).ImageRealHeight)
            Assert.Equal("120 x 80 px", Find(Of StatusStrip)(Main, "StsMain").Items("LblWiHe").Text)
            Assert.Equal(1, LayerLines(Main))
        End Using
    End Sub

    <Fact>
    Public Sub Open_LoadsThePngChosen_AndCancelClosesTheDialog()
        ' A 30 x 20 red PNG in the test folder, so its width and one pixel identify it after
        ' loading.
        Dim Png As String = IO.Path.Combine(Dir, "red.png")
        Using Bmp As New Bitmap(30, 20), G As Graphics = Graphics.FromImage(Bmp)
            G.Clear(Color.Red)
            Bmp.Save(Png, Imaging.ImageFormat.Png)
        End Using
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            ClickAnswering(Main, "MnuOpen", Sub(Dlg) ChooseFile(Dlg, Png))
            Assert.Equal(30, Frame(Imager).ImageRealWidth)
            ' Pixel gives an ARGB integer, which is compared with ToArgb of the expected colour.
            Assert.Equal(Color.Red.ToArgb(), Pixel(Imager, 5, 5))
            Assert.Equal(1, LayerLines(Main))
            ' The window title begins with the loaded file's name.
            Assert.StartsWith("red.png", Main.Text)

            Dim ClosedByCancel As Boolean = False
            ' Cancel is pressed inside the answer, and the dialog's visibility is read right
            ' after; the width stays 30, so nothing new was loaded.
            ClickAnswering(Main, "MnuOpen", Sub(Dlg)
                                                Press(Dlg, "Cancel")
                                                ClosedByCancel = Not Dlg.Visible
                                            End Sub)
            Assert.True(ClosedByCancel)
            Assert.Equal(30, Frame(Imager).ImageRealWidth)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAs_WritesAProject_ThatOpensWithItsLayers_AndSaveKeepsToIt()
        ' The image gets a second layer by cloning before it is saved, so the reload can be
        ' checked by counting layers.
        Dim Project As String = IO.Path.Combine(Dir, "two layers.fpos")
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Click(Main, "MnuCloneLayer")
            Dim ClosedByCancel As Boolean = False
            ' A cancelled Save As must close its dialog before the real save is tried.
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg)
                                                  Press(Dlg, "Cancel")
                                                  ClosedByCancel = Not Dlg.Visible
                                              End Sub)
            Assert.True(ClosedByCancel)
            ClickAnswering(Main, "MnuSaveAs", Sub(Dlg) ChooseFile(Dlg, Project))
            Assert.True(IO.File.Exists(Project))
            ' Saving clears the changed flag.
            Assert.False(Imager.ImageChangedSinceLastSave)

            ' Reopening the project gives two layers, in both the imager and the layers panel, so
            ' layers survive the file.
            ClickAnswering(Main, "MnuOpen", Sub(Dlg) ChooseFile(Dlg, Project))
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal(2, LayerLines(Main))

            ' Save goes to the file being edited without asking.
            IO.File.Delete(Project)
            ' The file was deleted first, so its reappearance shows that Save wrote to the
            ' remembered path.
            Click(Main, "MnuSave")
            Assert.True(IO.File.Exists(Project))
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedo_FollowTheHistory_InTheMenuAndTheHistoryList()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Assert.False(MenuItem(Main, "MnuUndo").Enabled)
            ' A new image starts white; Negative turns it black and selects history row 1, row 0
            ' being the starting state.
            Click(Main, "MnuNegativeBitmap")
            Dim History = Find(Of ListView)(Main, "LVHistory")
            Assert.Equal(1, History.SelectedIndices(0))

            Click(Main, "MnuUndo")
            ' Undo brings back white and selects row 0, and with nothing left to undo the menu
            ' item turns off.
            Assert.Equal(Color.White.ToArgb(), Pixel(Imager, 5, 5))
            Assert.Equal(0, History.SelectedIndices(0))
            Assert.False(MenuItem(Main, "MnuUndo").Enabled)

            ' Redo returns to row 1, the newest, so Redo turns off.
            Click(Main, "MnuRedo")
            Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 5, 5))
            Assert.Equal(1, History.SelectedIndices(0))
            Assert.False(MenuItem(Main, "MnuRedo").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LayersPanelNewButton_AddsALayer_AndDeleteLayerRemovesIt()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' The New Layer button is found by name among the items of every tool strip inside the
            ' layers panel.
            Dim NewLayerButton = AllControls(Find(Of Control)(Main, "CtlLayersManage1")).OfType(Of ToolStrip)().SelectMany(Function(S) S.Items.Cast(Of ToolStripItem)()).First(Function(I) I.Name = "TSBtnNewLayer")
            ' Its dialog is accepted with OK as it stands.
            Answering(Sub() NewLayerButton.PerformClick(), Sub(Dlg) Press(Dlg, "OK"))
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal(2, LayerLines(Main))

            ' Delete Layer takes the image back to one layer, in the imager and in the panel.
            Click(Main, "MnuDeleteLayer")
            Assert.Equal(1L, Frame(Imager).GetLayersCount())
            Assert.Equal(1, LayerLines(Main))
        End Using
    End Sub

    <Fact>
    Public Sub RasterActions_RunWithTheirDialog_OrAtOnceWhenTheyTakeNoParameters()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "40 x 30")
            ' Negative runs at once with no dialog, so a plain Click is enough.
            Click(Main, "MnuNegativeBitmap")
            Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 5, 5))

            ClickAnswering(Main, "MnuBrightnessContrast", Sub(Dlg)
                                                              ' Brightness/contrast opens a dialog; its first
                                                              ' slider is set to 50 before OK, and the black pixel
                                                              ' must change.
                                                              Find(Of CtlCombSilder)(Dlg, "CtlCombSilderParam1").Value = 50
                                                              Press(Dlg, "OK")
                                                          End Sub)
            Assert.NotEqual(Color.Black.ToArgb(), Pixel(Imager, 5, 5))
        End Using
    End Sub

    <Fact>
    Public Sub LayerEffects_FromTheMenuAndFromTheLayersPanel_AreSwitchedOnByTheirDialog()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' OK on the effect dialog turns on the active object's shadow.
            ClickAnswering(Main, "MnuShadowEffect", Sub(Dlg) Press(Dlg, "OK"))
            Assert.True(Imager.ActiveVObjRef.VObjEffects.Shadow_Enabled)

            Dim EditBevel = Find(Of Button)(Main, "BtnEditBevel")
            ' The bevel button sits on a tab page, so its tab is selected first: PerformClick does
            ' nothing on a button that cannot be selected, as a hidden one cannot.
            CType(EditBevel.Parent.Parent.Parent, TabControl).SelectedTab = CType(EditBevel.Parent.Parent, TabPage)
            Answering(Sub() EditBevel.PerformClick(), Sub(Dlg) Press(Dlg, "OK"))
            Assert.True(Imager.ActiveVObjRef.VObjEffects.d3D_Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeAndCanvasSize_TakeTheWidthEntered()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Enter types the width into the dialog's CtlWiVal field; the width goes from 60 to
            ' 30, and then the canvas goes to 50.
            ClickAnswering(Main, "MnuResize", Sub(Dlg) Enter(Dlg, "CtlWiVal", "30"))
            Assert.Equal(30, Frame(Imager).ImageRealWidth)

            ClickAnswering(Main, "MnuCanvasSize", Sub(Dlg) Enter(Dlg, "CtlWiVal", "50"))
            Assert.Equal(50, Frame(Imager).ImageRealWidth)
        End Using
    End Sub

    <Fact>
    Public Sub Crop_ToTheFrame_AndToTheSelection()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' A crop rectangle at (10, 10) of 30 x 20 gives exactly that image size.
            Imager.CreateCropRect(10, 10, 30, 20)
            Click(Main, "MnuCrop")
            Assert.Equal(30, Frame(Imager).ImageRealWidth)
            Assert.Equal(20, Frame(Imager).ImageRealHeight)

            ' The area drawn from (5,5) to (15,13) selects the pixels at both ends: 11 x 9.
            Imager.SelectShapedArea(5, 5, 10, 8)
            ' Cropping to the selection now works on the already cropped 30 x 20 image.
            Click(Main, "MnuCroptoSelection")
            Assert.Equal(11, Frame(Imager).ImageRealWidth)
            Assert.Equal(9, Frame(Imager).ImageRealHeight)
        End Using
    End Sub

    <Fact>
    Public Sub Crop_GivenACurve_CropsToTheFrame()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Imager.CreateCropRect(10, 10, 30, 20)
            ' A curve object handed to ApplyCrop still yields the rectangle's width of 30.
            Imager.ApplyCrop(New Cls2010CurveVectorialObj)
            Assert.Equal(30, Frame(Imager).ImageRealWidth)
        End Using
    End Sub

    <Fact>
    Public Sub SquareSelection_DrawnAsAStraightLine_IsSelected()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Geometric shape 1 keeps equal sides; a drag straight down has no width.
            Imager.SelectShapedArea(5, 5, 0, 8, MdlPaths.pathType.Geometric, 1)
            Assert.True(Imager.SelectedArea)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllInvertAndNone_SetTheSelectedArea()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Select All followed by Invert leaves nothing selected.
            Click(Main, "MnuSelectAll")
            Assert.True(Imager.SelectedArea)
            Click(Main, "MnuInvertSelection")
            Assert.False(Imager.SelectedArea)
            Click(Main, "MnuSelectAll")
            Click(Main, "MnuSelectNone")
            Assert.False(Imager.SelectedArea)
            ' With nothing selected, the inverse is the whole image.
            Click(Main, "MnuInvertSelection")
            Assert.True(Imager.SelectedArea)
            ' The inversion is recorded in the history under the name "Selection Invert".
            Assert.Equal("Selection Invert", Find(Of ListView)(Main, "LVHistory").SelectedItems(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub CloneLayer_IsUndoneAndRedone_AsOneStep_WithItsRowInTheHistoryList()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Cloning adds one layer and one history row named after the action.
            Click(Main, "MnuCloneLayer")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal("Clone Layer/Object", Find(Of ListView)(Main, "LVHistory").SelectedItems(0).Text)

            ' One Undo removes the cloned layer entirely, and one Redo brings it back with its row
            ' selected again.
            Click(Main, "MnuUndo")
            Assert.Equal(1L, Frame(Imager).GetLayersCount())
            Assert.Equal(1, LayerLines(Main))

            Click(Main, "MnuRedo")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal(2, LayerLines(Main))
            Assert.Equal("Clone Layer/Object", Find(Of ListView)(Main, "LVHistory").SelectedItems(0).Text)
        End Using
    End Sub

    ' Text copied after an image is what pastes, not the image kept for Mono's text-only clipboard.
    <Fact>
    Public Sub PasteAsObject_MakesATextLayerOfTheClipboardText()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Copy puts the image on the clipboard first; SetText then replaces it, and the paste
            ' must use the text.
            Click(Main, "MnuCopy")
            Clipboard.SetText("Pasted words")
            Click(Main, "MnuPasteasObject")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            ' The pasted object is a regular text object on a new, second layer.
            Assert.Equal(SelectionObjectType.type_RegularText, Imager.ActiveVObjRef.ObjectType)
            Assert.Equal(2, LayerLines(Main))
        End Using
    End Sub

    <Fact>
    Public Sub ColourSamplerAndFloodFill_FromTheToolStrip_PickAndPaintTheFillColour()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Dim Tools = Find(Of ToolStrip)(Main, "TSTools")
            ' Negative makes the whole image black, giving the sampler a known colour.
            Click(Main, "MnuNegativeBitmap")
            Tools.Items("TSBtnToolColorSampler").PerformClick()
            ' Clicking the tool button checks it, so the next click on the view samples.
            Assert.True(CType(Tools.Items("TSBtnToolColorSampler"), ToolStripButton).Checked)
            ClickView(Imager)
            ' The sampled black becomes the fill picker's solid colour.
            Assert.Equal(Color.Black.ToArgb(), Find(Of CtlStylePicker)(Main, "PickerFill").ActiveStyle.PosStyleType_m_SolidColor.ToArgb())

            ' Undo brings white back but leaves the fill colour black, so the flood fill then
            ' paints the centre black.
            Click(Main, "MnuUndo")
            Assert.Equal(Color.White.ToArgb(), Pixel(Imager, 30, 20))
            Tools.Items("TSBtnToolFloodFill").PerformClick()
            ClickView(Imager)
            Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 30, 20))
        End Using
    End Sub

    <Fact>
    Public Sub ColourSampler_WithAlpha_OverAnAreaOfOpaqueBlack_GivesOpaqueBlack()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Click(Main, "MnuNegativeBitmap")
            ' The sampler settings are read, changed and assigned back, so the 9 x 9 size reaches
            ' the imager whether or not the property hands out a copy.
            Dim Sampler As CtlPPPImager.SamplerToolProperties = Imager.Tool_Sampler_Properties
            Sampler.ToolSamplerSize = New Size(9, 9)
            Imager.Tool_Sampler_Properties = Sampler
            ' Every pixel in the 9 x 9 area around (30, 20) is opaque black, so the sample must be
            ' opaque black too.
            Assert.Equal(Color.Black.ToArgb(), Imager.SampleColorAt(30, 20, True, True).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Exit_AsksToSaveChanges_AndCancelKeepsTheWindow()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' The clone leaves unsaved changes, so Exit asks whether to save.
            Click(Main, "MnuCloneLayer")
            ' Cancel keeps the window open, while No closes it without saving.
            ClickAnswering(Main, "MnuExit", Sub(Dlg) Press(Dlg, "Cancel"))
            Assert.True(Main.Visible)
            ClickAnswering(Main, "MnuExit", Sub(Dlg) Press(Dlg, "No"))
            Assert.False(Main.Visible)
        End Using
    End Sub

End Class
