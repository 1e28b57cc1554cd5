''' <summary>
''' Driving the main window as a user does: its menus, the modal dialogs they open, and the canvas.
''' A timer answers the modal dialogs and hides any left open.
''' </summary>
Friend Module MainWindowDriving

    Friend ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-main-" & Guid.NewGuid().ToString("N"))

    ' The images inside project files pass through the program's data folder, made at its start.
    Sub New()
        IO.Directory.CreateDirectory(Dir)
        IO.Directory.CreateDirectory(CStr(ModuleField("AppDataRoot")))
    End Sub

    Friend Function ModuleField(ByVal Name As String) As Object
        Return GetType(FrmMain).Assembly.GetType("TelviNix.MdlMain").GetField(Name).GetValue(Nothing)
    End Function

    Friend Function MenuItem(ByVal Main As Form, ByVal Name As String) As ToolStripItem
        Return AllItems(Main.MainMenuStrip.Items).First(Function(I) I.Name = Name)
    End Function

    Friend Function AllItems(ByVal Items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return Items.Cast(Of ToolStripItem)().SelectMany(Function(I) {I}.Concat(If(TypeOf I Is ToolStripDropDownItem, AllItems(CType(I, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    Friend Sub Click(ByVal Main As Form, ByVal Name As String)
        MenuItem(Main, Name).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs Job. The first modal dialog it opens is given to Answer once it has been up for three
    ''' ticks (its own first-tick set-up done), then hidden if still open; any later one is hidden
    ''' at once and fails the test, so an error box cannot hang it.
    ''' </summary>
    Friend Sub Answering(ByVal Job As Action, ByVal Answer As Action(Of Form))
        Dim Ticks As Integer = 0, Answered As Boolean = False, Unexpected As New List(Of String)
        Using Timer As New Timer With {.Interval = 100}
            AddHandler Timer.Tick,
                Sub()
                    Dim Dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) F.Visible AndAlso F.Modal)
                    If Dlg Is Nothing Then Return
                    If Answered Then Unexpected.Add(Dlg.Text) : Dlg.Hide() : Return
                    Ticks += 1
                    If Ticks < 3 Then Return
                    Answered = True
                    Try
                        Answer(Dlg)
                    Finally
                        If Dlg.Visible Then Dlg.Hide()
                    End Try
                End Sub
            Timer.Start()
            Job()
        End Using
        ' The program's message loop goes idle once the dialog is gone.
        Application.RaiseIdle(EventArgs.Empty)
        Assert.True(Answered, "no dialog opened")
        Assert.Empty(Unexpected)
    End Sub

    Friend Sub ClickAnswering(ByVal Main As Form, ByVal Name As String, ByVal Answer As Action(Of Form))
        Answering(Sub() Click(Main, Name), Answer)
    End Sub

    Friend Sub Press(ByVal Dlg As Form, ByVal ButtonText As String)
        AllControls(Dlg).OfType(Of Button)().First(Function(B) B.Text.Replace("&", "") = ButtonText).PerformClick()
    End Sub

    Friend Sub Enter(ByVal Dlg As Form, ByVal Box As String, ByVal Text As String)
        Find(Of TextBox)(Dlg, Box).Text = Text
        Press(Dlg, "OK")
    End Sub

    ''' <summary>
    ''' Answers the open or save dialog with the file at Path.
    ''' </summary>
    Friend Sub ChooseFile(ByVal Dlg As Form, ByVal Path As String)
        If TypeOf Dlg Is FileSaveDialogWP Then
            ' A save dialog takes the folder and the name from a full path.
            AllControls(Dlg).OfType(Of CtlPreviewDialog)().First().CurrentFolder = Path
        Else
            Find(Of Control)(Dlg, "fileNameCombo").Text = Path
        End If
        Find(Of Button)(Dlg, "openButton").PerformClick()
    End Sub

    Friend Function ShowMain(ByRef Imager As CtlPPPImager) As FrmMain
        Dim Main As New FrmMain
        Main.Show()
        Imager = Find(Of CtlPPPImager)(Main, "Imager")
        Return Main
    End Function

    Friend Sub NewImage(ByVal Main As Form, ByVal Size As String)
        ClickAnswering(Main, "MnuNew", Sub(Dlg)
                                           AllControls(Dlg).OfType(Of TextBox)().First().Text = Size
                                           Press(Dlg, "OK")
                                       End Sub)
    End Sub

    Friend Function Frame(ByVal Imager As CtlPPPImager) As ClsPPPImageHolder
        Dim F As ClsPPPImageHolder = Nothing
        Imager.GetActiveFrame(F)
        Return F
    End Function

    Friend Function LayerLines(ByVal Main As Form) As Integer
        Return Find(Of Panel)(Main, "PanleLayersList").Controls.Count
    End Function

    Friend Function Pixel(ByVal Imager As CtlPPPImager, ByVal X As Integer, ByVal Y As Integer) As Integer
        Dim Out As Bitmap = Nothing
        Imager.RenderImageToOuterBitmap(Out)
        Return Out.GetPixel(X, Y).ToArgb()
    End Function

    ''' <summary>
    ''' A press and release of the left button at the middle of the view.
    ''' </summary>
    Friend Sub ClickView(ByVal Imager As CtlPPPImager)
        Dim View = Find(Of Control)(Imager, "PicImgV")
        For Each Happening In {"OnMouseMove", "OnMouseDown", "OnMouseUp"}
            Mouse(View, Happening, New Point(View.Width \ 2, View.Height \ 2))
        Next
    End Sub

    ''' <summary>
    ''' Raises one of a control's own events (OnClick, OnMouseDown, ...) as the message loop does.
    ''' </summary>
    Friend Sub Happen(ByVal Target As Control, ByVal Name As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {e})
    End Sub

    Friend Sub Mouse(ByVal Target As Control, ByVal Happening As String, ByVal At As Point, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Happen(Target, Happening, New MouseEventArgs(Button, 1, At.X, At.Y, 0))
    End Sub

    ''' <summary>
    ''' Runs the message loop until Done, for at most ten seconds.
    ''' </summary>
    Friend Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(10)
        Do Until Done()
            Assert.True(Now < Until, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
