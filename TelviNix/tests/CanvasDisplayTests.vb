''' <summary>
''' The canvas as it reaches the screen: the opened image shown in the view, the Rotate dialog's
''' angle dial, the view repainted after an undo, and zooming out to the lowest zoom.
''' </summary>
Public Class CanvasDisplayTests

    ''' <summary>
    ''' True when one of the five screen pixels from X, Y onward has the colour (the striped overlay
    ''' darkens up to two columns in every five).
    ''' </summary>
    Private Shared Function OnScreen(ByVal Shot As Bitmap, ByVal X As Integer, ByVal Y As Integer, ByVal Wanted As Color) As Boolean
        Return Enumerable.Range(X, 5).Select(Function(I) Shot.GetPixel(I, Y)).Any(Function(C) Math.Abs(CInt(C.R) - Wanted.R) < 40 AndAlso Math.Abs(CInt(C.G) - Wanted.G) < 40 AndAlso Math.Abs(CInt(C.B) - Wanted.B) < 40)
    End Function

    <Fact>
    Public Sub OpenedImage_IsOnTheDisplay()
        Dim Png As String = IO.Path.Combine(Dir, "halves.png")
        Using Bmp As New Bitmap(400, 300), G As Graphics = Graphics.FromImage(Bmp)
            G.Clear(Color.Blue)
            G.FillRectangle(Brushes.Red, 0, 0, 200, 300)
            Bmp.Save(Png, Imaging.ImageFormat.Png)
        End Using
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            ClickAnswering(Main, "MnuOpen", Sub(Dlg) ChooseFile(Dlg, Png))
            Dim View = Find(Of Control)(Imager, "PicImgV")
            View.Refresh()
            Application.DoEvents()
            Using Shot As New Bitmap(View.Width, View.Height)
                Using G As Graphics = Graphics.FromImage(Shot)
                    G.CopyFromScreen(View.PointToScreen(Point.Empty), Point.Empty, View.Size)
                End Using
                Assert.True(OnScreen(Shot, View.Width \ 4, View.Height \ 2, Color.Red), "no red on the left of the view on screen")
                Assert.True(OnScreen(Shot, View.Width * 3 \ 4, View.Height \ 2, Color.Blue), "no blue on the right of the view on screen")
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The angle dial of Image > Rotate is blended on a 24-bit copy of its 32-bit image, which is
    ''' drawn back: its shaded disc, darker than the dialog, is on the display.
    ''' </summary>
    <Fact>
    Public Sub RotateAngleDial_IsOnTheDisplay()
        Dim Imager As CtlPPPImager = Nothing
        Dim Dark As Integer = -1
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ClickAnswering(Main, "MnuRotate",
                Sub(Dlg)
                    Dim Dial As Control = Find(Of Control)(AllControls(Dlg).OfType(Of CtlPosAngleSelect)().First(), "PicMain")
                    Dial.Refresh()
                    Application.DoEvents()
                    Dim Area As Rectangle = Dial.RectangleToScreen(Dial.ClientRectangle)
                    Using Shot As New Bitmap(Area.Width, Area.Height)
                        Using G As Graphics = Graphics.FromImage(Shot)
                            G.CopyFromScreen(Area.Location, Point.Empty, Area.Size)
                        End Using
                        Dark = (From X In Enumerable.Range(0, Area.Width), Y In Enumerable.Range(0, Area.Height)
                                Where Shot.GetPixel(X, Y).GetBrightness() < SystemColors.Control.GetBrightness() - 0.15).Count()
                    End Using
                End Sub)
        End Using
        Assert.True(Dark > 50, "the dial shows " & Dark & " dark pixels on screen")
    End Sub

    ''' <summary>
    ''' Where the view is redrawn in part after an undo (a speed setting of 3 or more), undoing a
    ''' quarter turn of the active layer, nothing selected, repaints it where it is back to: a row
    ''' across the black 300 x 200 image is as dark as before the turn.
    ''' </summary>
    <Fact>
    Public Sub UndoOfAQuarterTurn_RepaintsWhereTheLayerIsBack()
        Dim Speed = GetType(FrmMain).Assembly.GetType("TelviNix.MdlMain").GetProperty("SpeedControlVSQuqlity")
        Dim Imager As CtlPPPImager = Nothing
        Speed.SetValue(Nothing, 3L)
        Try
            Using Main = ShowMain(Imager)
                NewImage(Main, "300 x 200")
                Click(Main, "MnuNegativeBitmap")
                Dim View = Find(Of PictureBox)(Imager, "PicImgV")
                Dim Row = Function() Enumerable.Range(0, View.Image.Width).Count(Function(X) CType(View.Image, Bitmap).GetPixel(X, View.Image.Height \ 2 + 40).GetBrightness() < 0.2)
                Dim Before As Integer = Row()
                Imager.RotateByAngle(90, ExecuteActionMode.SelectedLayres)
                Click(Main, "MnuUndo")
                Assert.Equal(Before, Row())
            End Using
        Finally
            Speed.SetValue(Nothing, 0L)
        End Try
    End Sub

    <Fact>
    Public Sub ZoomOut_ReachesTheLowestZoom()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "300 x 200")
            For Steps As Integer = 1 To 10
                Click(Main, "MnuZoomOut")
            Next
            Assert.Equal(10.0, Imager.Zoom)
        End Using
    End Sub

End Class
