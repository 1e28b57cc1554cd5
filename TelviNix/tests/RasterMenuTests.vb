''' <summary>
''' Raster actions of the Image menu that go past a plain dialog: the macro sharpening, a curve
''' drawn in the curves dialog and a convolution filter made with the dialog's New button.
''' </summary>
Public Class RasterMenuTests

    Private Shared Function ToolButton(ByVal Dlg As Form, ByVal Name As String) As ToolStripItem
        Return AllControls(Dlg).OfType(Of ToolStrip)().SelectMany(Function(T) T.Items.Cast(Of ToolStripItem)()).First(Function(I) I.Name = Name)
    End Function

    ''' <summary>
    ''' Lets the program's timers and painting run for a while, as they do while a user looks.
    ''' </summary>
    Private Shared Sub Pump(ByVal Milliseconds As Integer)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Answers the dialog of type T that Job opens from inside another modal dialog, as Answering
    ''' does: any other dialog opened after it is hidden at once and fails the test.
    ''' </summary>
    Private Shared Sub AnsweringInner(Of T As Form)(ByVal Job As Action, ByVal Answer As Action(Of T))
        Dim Ticks As Integer = 0, Answered As Boolean = False, Unexpected As New List(Of String)
        Dim Before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList
        Using Timer As New Timer With {.Interval = 100}
            AddHandler Timer.Tick,
                Sub()
                    Dim Dlg As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(F) F.Visible AndAlso F.Modal AndAlso Not Before.Contains(F))
                    If Dlg Is Nothing Then Return
                    If Answered OrElse Not TypeOf Dlg Is T Then Unexpected.Add(Dlg.Text) : Dlg.Hide() : Return
                    Ticks += 1
                    If Ticks < 3 Then Return
                    Answered = True
                    Answer(CType(Dlg, T))
                End Sub
            Timer.Start()
            Job()
        End Using
        Assert.True(Answered, "no dialog opened")
        Assert.Empty(Unexpected)
    End Sub

    <Fact>
    Public Sub AutoMacroEnhance_FromTheSharpenMenu_ChangesTheImage()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' It takes no settings, so it runs at once.
            Click(Main, "MnuSharp_AutoMacroEnhance")
            Assert.NotEqual(Color.White.ToArgb(), Pixel(Imager, 5, 5))
        End Using
    End Sub

    <Fact>
    Public Sub CurveDrawnInTheCurvesDialog_ChangesTheImage()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ClickAnswering(Main, "MnuPPPCustomRasterCurvesSet",
                Sub(Dlg)
                    ToolButton(Dlg, "TSBtnCreateNew").PerformClick()
                    Pump(500)
                    ' The curve's upper end as a user finds it on the screen: the dark dot in the
                    ' upper right of the graph.
                    Dim Graph As PictureBox = Find(Of PictureBox)(AllControls(Dlg).OfType(Of CtlPPPGraph)().First(), "PicGraph")
                    Dim Area As Rectangle = Graph.RectangleToScreen(Graph.ClientRectangle)
                    Dim Dot As New List(Of Point)
                    Using Shot As New Bitmap(Area.Width, Area.Height)
                        Using G As Graphics = Graphics.FromImage(Shot)
                            G.CopyFromScreen(Area.Location, Point.Empty, Area.Size)
                        End Using
                        For X As Integer = Area.Width \ 2 To Area.Width - 1
                            For Y As Integer = 0 To Area.Height \ 2
                                Dim C As Color = Shot.GetPixel(X, Y)
                                If C.R < 60 AndAlso C.G < 60 AndAlso C.B < 60 Then Dot.Add(New Point(X, Y))
                            Next
                        Next
                    End Using
                    Assert.NotEmpty(Dot)
                    Dim At As New Point(CInt(Dot.Average(Function(P) P.X)), CInt(Dot.Average(Function(P) P.Y)))
                    Mouse(Graph, "OnMouseMove", At, MouseButtons.None)
                    Mouse(Graph, "OnMouseDown", At)
                    Mouse(Graph, "OnMouseMove", New Point(At.X, At.Y + 40))
                    Mouse(Graph, "OnMouseUp", New Point(At.X, At.Y + 40))
                    Pump(1000)
                    Press(Dlg, "OK")
                End Sub)
            ' White goes where the curve's end was put down: about 150.
            Assert.InRange(Color.FromArgb(Pixel(Imager, 5, 5)).R, 130, 170)
        End Using
    End Sub

    <Fact>
    Public Sub NewFilterDialog_IterationsPastTheIntegerRange_AreLimitedTo30()
        Using Dlg As New FrmNewConvolutionFilter()
            Dim Box = Find(Of TextBox)(Dlg, "TxtIterations")
            Box.Text = "99999999999"
            Happen(Box, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("30", Box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FilterSavedThroughNew_IsListedChosenAndApplied()
        ' A first run: the filters folder is not there yet.
        Dim Field = GetType(FrmMain).Assembly.GetType("TelviNix.MdlMain").GetField("AppFiltersPath")
        Dim Kept As Object = Field.GetValue(Nothing)
        Field.SetValue(Nothing, IO.Path.Combine(Dir, "Filters", "Misc"))
        Try
            Dim Imager As CtlPPPImager = Nothing
            Using Main = ShowMain(Imager)
                NewImage(Main, "60 x 40")
                ClickAnswering(Main, "MnuPPPCustomConvlutionFilter",
                    Sub(Dlg)
                        ' The dialog is the window the user works in when pressing New.
                        Dlg.Activate()
                        AnsweringInner(Of FrmNewConvolutionFilter)(Sub() ToolButton(Dlg, "TSBtnCreateNew").PerformClick(), Sub(F) Press(F, "OK"))
                        Application.RaiseIdle(EventArgs.Empty)
                        Assert.True(Dlg.Enabled)
                        ' The new filter's kernel is all 0: it turns every pixel black.
                        Press(Dlg, "Save Filter")
                        Pump(500)
                        Dim Thumb = AllControls(Dlg).OfType(Of CtlPosThubmViewExtended)().Single()
                        Assert.Equal("CustomFilter.flt", IO.Path.GetFileName(Thumb.CurFileName.Replace("\", "/")))
                        Happen(Thumb, "OnClick", EventArgs.Empty)
                        Pump(500)
                        Press(Dlg, "OK")
                    End Sub)
                Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 5, 5))
            End Using
        Finally
            Field.SetValue(Nothing, Kept)
        End Try
    End Sub

    <Fact>
    Public Sub SolarizeWithInvertChecked_AppliesWhatThePreviewShows()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Inverted, white lies above the thresholds of 128 and stays white.
            ClickAnswering(Main, "MnuSolarize",
                Sub(Dlg)
                    Find(Of CheckBox)(Dlg, "ChkInvert").Checked = True
                    Press(Dlg, "OK")
                End Sub)
            Assert.Equal(Color.White.ToArgb(), Pixel(Imager, 5, 5))
        End Using
    End Sub

End Class
