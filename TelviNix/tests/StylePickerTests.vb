''' <summary>
''' The fill and outline style pickers at the top right of the main window: the swatches of their
''' drop-downs, the style editor behind them, the libraries they browse, and the shapes drawn after.
''' </summary>
Public Class StylePickerTests

    <Fact>
    Public Sub FillPicker_SwatchChosen_IsTheFill_AndFillsTheShapeDrawnNext()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Dim Picker = Find(Of CtlStylePicker)(Main, "PickerFill")
            Dim DropDown = OpenDropDown(Picker, "BtnSelectStyle")
            ' The swatches are laid out on the drop-down's first timer tick; column 17 of the first
            ' row is blue.
            Dim Swatches = Find(Of TableLayoutPanel)(DropDown, "TblSolidColors")
            ' Waiting for at least one swatch keeps the lookup from running before the tick has
            ' filled the table; until then GetControlFromPosition would find no control at that
            ' cell.
            WaitFor(Function() Swatches.Controls.OfType(Of ClsPosPictureBox)().Any())
            ' GetControlFromPosition takes the column first and then the row, both counted from
            ' zero, so (16, 0) is column 17 of the first row.
            Dim Blue As Control = Swatches.GetControlFromPosition(16, 0)
            ' Colours are compared by their ARGB values because Color equality also compares
            ' names, and a named Color.Blue would not equal an unnamed colour with the same value.
            Assert.Equal(Color.Blue.ToArgb(), Blue.BackColor.ToArgb())
            ' A double-click chooses the swatch and closes the drop-down.
            Happen(Blue, "OnClick", EventArgs.Empty)
            Happen(Blue, "OnDoubleClick", EventArgs.Empty)
            Assert.False(DropDown.Visible)
            Assert.Equal(PosStyleType.PosStyleType_SolidColor, Picker.ActiveStyle.PosStyleType_SelectedStyle)
            Assert.Equal(Color.Blue.ToArgb(), Picker.ActiveStyle.PosStyleType_m_SolidColor.ToArgb())

            DrawShape(Main, Imager)
            ' Pixel (30, 20) is the middle of the 60 x 40 image, which the drag in DrawShape
            ' surrounds, so its colour is the fill of the new shape.
            Assert.Equal(Color.Blue.ToArgb(), Pixel(Imager, 30, 20))
        End Using
    End Sub

    <Fact>
    Public Sub FillPicker_PatternFromTheBrowser_FillsTheShapeDrawnNext()
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "patterns")).FullName
        Using Bmp As New Bitmap(8, 8), G As Graphics = Graphics.FromImage(Bmp)
            ' The pattern is one flat colour, so every pixel of the tiled fill is orange wherever
            ' the tiles start.
            G.Clear(Color.Orange)
            Bmp.Save(IO.Path.Combine(Folder, "orange.png"), Imaging.ImageFormat.Png)
        End Using
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Dim Picker = Find(Of CtlStylePicker)(Main, "PickerFill")
            Dim DropDown = OpenDropDown(Picker, "BtnEditStyle")
            Dim Editor = Find(Of CtlStyleEditor)(DropDown, "CtlStyleEditor1")
            ChooseStyleType(Editor, "MenuPattern")
            Find(Of Button)(Find(Of Control)(Editor, "CtlPopupPatternSelector1"), "BtnSelect").PerformClick()
            ' The browser shows in a form of its own. It is therefore searched for among the
            ' controls of every visible open form, not under the drop-down.
            Dim Browser = Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Visible).SelectMany(Function(F) AllControls(F)).OfType(Of CtlTexturePatternBrowser)().First()
            ' The folder typed as the browser's root is the one shown.
            Browser.TreeRootPath = Folder
            Dim Thumbs = Find(Of FlowLayoutPanel)(Browser, "FlowLayoutPanel1")
            ' Both conditions are awaited because the thumbnail control can exist before its
            ' preview image has been set.
            WaitFor(Function() Thumbs.Controls.Count = 1 AndAlso Find(Of PictureBox)(Thumbs, "PicPreview").Image IsNot Nothing)
            Happen(Thumbs.Controls(0), "OnClick", EventArgs.Empty)
            ' The pick reaches the picker after the browser's and the editor's settling timers.
            WaitFor(Function() Picker.ActiveStyle.PosStyle_Pattern.lImage.Width = 8)
            Assert.Equal(PosStyleType.PosStyleType_Custom_Pattern, Picker.ActiveStyle.PosStyleType_SelectedStyle)
            ' The browser's form and the drop-down are both hidden before the shape is drawn in
            ' the main window.
            Browser.ParentForm.Hide()
            DropDown.Hide()

            DrawShape(Main, Imager)
            Assert.Equal(Color.Orange.ToArgb(), Pixel(Imager, 30, 20))
        End Using
    End Sub

    <Fact>
    Public Sub FillPicker_ImageFromAFile_FillsTheShapeDrawnNext_AndTheDropDownTakesInputAgain()
        Dim Png As String = IO.Path.Combine(Dir, "green.png")
        Using Bmp As New Bitmap(20, 20), G As Graphics = Graphics.FromImage(Bmp)
            G.Clear(Color.Lime)
            Bmp.Save(Png, Imaging.ImageFormat.Png)
        End Using
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Dim Picker = Find(Of CtlStylePicker)(Main, "PickerFill")
            Dim DropDown = OpenDropDown(Picker, "BtnEditStyle")
            Dim Editor = Find(Of CtlStyleEditor)(DropDown, "CtlStyleEditor1")
            ChooseStyleType(Editor, "MenuImage")
            ' The click opens a file dialog, and it is answered with the green PNG saved above.
            Answering(Sub() Find(Of Button)(Find(Of Control)(Editor, "CtlPosImageSelector1"), "BtnSelect").PerformClick(), Sub(Dlg) ChooseFile(Dlg, Png))
            ' The drop-down must accept input again once the dialog has closed, as the test's name
            ' requires.
            Assert.True(DropDown.Enabled)
            ' The custom image reaches the style some time after the dialog is answered, so the
            ' style type is checked only after this wait.
            WaitFor(Function() Picker.ActiveStyle.StyleCustomImage IsNot Nothing)
            Assert.Equal(PosStyleType.PosStyleType_Custom_Image, Picker.ActiveStyle.PosStyleType_SelectedStyle)
            DropDown.Hide()

            DrawShape(Main, Imager)
            Assert.Equal(Color.Lime.ToArgb(), Pixel(Imager, 30, 20))
        End Using
    End Sub

    <Fact>
    Public Sub PatternThumbs_ClickedThumbIsReported_AndKeptWhenTheFolderReloads()
        Dim Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Dir, "thumbs")).FullName
        Using Bmp As New Bitmap(8, 8)
            For Each Name In {"a.png", "b.png", "c.png"}
                Bmp.Save(IO.Path.Combine(Folder, Name), Imaging.ImageFormat.Png)
            Next
        End Using
        Using View As New CtlPosThumbMultiView With {.ThumbToLoadPerTick = 3}
            ' Reported starts at -1, so a value of 1 can only come from the SelectedIndexChanged
            ' event.
            Dim Loaded As Integer, Reported As Integer = -1
            ' LoadProgress hands over the current count, so a value of 3 means that all three
            ' files have loaded.
            AddHandler View.LoadProgress, Sub(Cur, Total) Loaded = Cur
            AddHandler View.SelectedIndexChanged, Sub(Index) Reported = Index
            View.ViewDirThubms(Folder)
            WaitFor(Function() Loaded = 3)
            ' The second thumbnail is clicked. The later check that SelectedFilePath ends in b.png
            ' shows that this pick outlives the reload.
            Happen(Find(Of FlowLayoutPanel)(View, "FlowLayoutPanel1").Controls(1), "OnClick", EventArgs.Empty)
            Assert.Equal(1, Reported)
            ' A new thumbnail size reloads the folder, here all three thumbnails in one tick.
            Loaded = 0
            View.SetThumbSize(100, 100)
            WaitFor(Function() Loaded = 3)
            Assert.EndsWith("b.png", View.SelectedFilePath)
            ' Clearing the selection with -1 makes the path an empty string rather than Nothing.
            View.SelectedIndex = -1
            Assert.Equal("", View.SelectedFilePath)
        End Using
    End Sub

    <Fact>
    Public Sub FillPicker_ImagesOverTheStyleLimitOrThin_KeepTheirShape()
        ' A style keeps at most 1000 pixels a side. The strip's thumbnail in the editor is less
        ' than half a pixel high before rounding.
        Dim Large As String = IO.Path.Combine(Dir, "large.png"), Strip As String = IO.Path.Combine(Dir, "strip.png")
        ' The 1200 x 900 image is over the limit on its long side. Scaling it by 1000/1200 gives
        ' 1000 x 750, which keeps its 4:3 shape. The 200 x 2 strip is within the limit and keeps
        ' its width of 200.
        Using Bmp As New Bitmap(1200, 900), Thin As New Bitmap(200, 2)
            Bmp.Save(Large, Imaging.ImageFormat.Png)
            Thin.Save(Strip, Imaging.ImageFormat.Png)
        End Using
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            Dim Picker = Find(Of CtlStylePicker)(Main, "PickerFill")
            Dim DropDown = OpenDropDown(Picker, "BtnEditStyle")
            Dim Editor = Find(Of CtlStyleEditor)(DropDown, "CtlStyleEditor1")
            ChooseStyleType(Editor, "MenuImage")
            Dim BtnSelect = Find(Of Button)(Find(Of Control)(Editor, "CtlPosImageSelector1"), "BtnSelect")
            Answering(Sub() BtnSelect.PerformClick(), Sub(Dlg) ChooseFile(Dlg, Large))
            WaitFor(Function() Picker.ActiveStyle.StyleCustomImage IsNot Nothing)
            Assert.Equal(New Size(1000, 750), Picker.ActiveStyle.StyleCustomImage.Size)
            Answering(Sub() BtnSelect.PerformClick(), Sub(Dlg) ChooseFile(Dlg, Strip))
            ' A width of 200 tells the strip apart from the 1000-wide image still held by the
            ' style, so the wait ends only after the strip has replaced it.
            WaitFor(Function() Picker.ActiveStyle.StyleCustomImage.Width = 200)
            DropDown.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub DropDown_BrowsesTheGradientLibrary_OfTheDataFolder()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            Dim DropDown = OpenDropDown(Find(Of CtlStylePicker)(Main, "PickerOutline"), "BtnSelectStyle")
            Find(Of Button)(DropDown, "BtnBrowseGradients").PerformClick()
            Assert.True(Find(Of GroupBox)(DropDown, "GBoxStyleBrowser").Visible)
            ' EndsWith is used because only the last part of the path is fixed; the part before it
            ' comes from where the data folder lies.
            Assert.EndsWith("Linear", Find(Of CtlStyleBrowser)(DropDown, "CtlStyleBrowser1").CurrentPath)
            DropDown.Hide()
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the picker's button and gives back its drop-down, once shown.
    ''' </summary>
    Private Function OpenDropDown(ByVal Picker As CtlStylePicker, ByVal ButtonName As String) As FrmStylePickerDropDown
        Find(Of Button)(Picker, ButtonName).PerformClick()
        ' DoEvents runs the messages queued by the click, so the drop-down is shown before the
        ' open forms are searched.
        Application.DoEvents()
        ' Single needs exactly one visible drop-down owned by the picker's window, and it throws
        ' when there are none or more than one.
        Return Application.OpenForms.OfType(Of FrmStylePickerDropDown)().Single(Function(F) F.Visible AndAlso F.Owner Is Picker.ParentForm)
    End Function

    ''' <summary>
    ''' Picks a type from the editor's style type menu.
    ''' </summary>
    Private Sub ChooseStyleType(ByVal Editor As CtlStyleEditor, ByVal ItemName As String)
        Dim Selector = Find(Of CtlStyleTypePopupSelector)(Editor, "CtlStyleTypePopupSelector1")
        ' The menu property is not public, so it is read through reflection. If no property has
        ' that name, GetProperty returns Nothing and the GetValue call throws.
        Dim Menu = CType(GetType(CtlStyleTypePopupSelector).GetProperty("MenuStyleTypes", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Selector), ContextMenuStrip)
        ' Items looks the entry up by its Name, not by its displayed text.
        Menu.Items(ItemName).PerformClick()
    End Sub

    ''' <summary>
    ''' A drag with the Shape tool from 20 x 12 pixels above and left of the view's middle to as far
    ''' below and right of it.
    ''' </summary>
    Private Sub DrawShape(ByVal Main As Form, ByVal Imager As CtlPPPImager)
        ' The Shape tool is selected first so that the drag draws a shape rather than using
        ' whichever tool was active.
        Find(Of ToolStrip)(Main, "TSTools").Items("TSBtnToolShape").PerformClick()
        Dim View = Find(Of Control)(Imager, "PicImgV")
        ' Integer division gives the middle. For a 200 x 150 view the middle is (100, 75), and the
        ' drag runs from (80, 63) to (120, 87).
        Dim X As Integer = View.Width \ 2, Y As Integer = View.Height \ 2
        Mouse(View, "OnMouseDown", New Point(X - 20, Y - 12))
        ' The move passes through the middle before reaching the end point, and the mouse-up
        ' repeats that end point, in the order a real drag sends them.
        Mouse(View, "OnMouseMove", New Point(X, Y))
        Mouse(View, "OnMouseMove", New Point(X + 20, Y + 12))
        Mouse(View, "OnMouseUp", New Point(X + 20, Y + 12))
    End Sub

End Class
