''' <summary>
''' The clipboard jobs of the Edit menu: what is copied on the canvas pastes back as a layer, as a
''' selection or into one. Part of MainFormTests, for its way of driving the main window.
''' </summary>
Partial Public Class MainFormTests

    <Fact>
    Public Sub CopyAndPasteAsObject_AddsACopyOfTheLayer()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Click(Main, "MnuNegativeBitmap")
            Dim Copied = Imager.ActiveVObjRef
            Click(Main, "MnuCopy")
            Click(Main, "MnuPasteasObject")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal(2, LayerLines(Main))
            Assert.NotSame(Copied, Imager.ActiveVObjRef)
            Assert.Equal(Color.Black.ToArgb(), Imager.ActiveVObjRef.hDib_PicBfr.GetPixel(5, 5).ToArgb())

            ' The image kept for Mono's clipboard goes with the clipboard's own.
            Clipboard.Clear()
            Click(Main, "MnuPasteasObject")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
        End Using
    End Sub

    <Fact>
    Public Sub CopyOfARectangleSelection_PastesAsASelection()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Imager.SelectShapedArea(5, 5, 20, 10)
            Click(Main, "MnuCopy")
            Click(Main, "MnuSelectNone")
            Click(Main, "MnuPasteasSelection")
            Assert.True(Imager.SelectedArea)
            Assert.Equal(1L, Frame(Imager).GetLayersCount())
        End Using
    End Sub

    <Fact>
    Public Sub CopyOfARectangleSelection_PastesIntoAnotherSelection()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Imager.SelectShapedArea(0, 0, 20, 10)
            Click(Main, "MnuNegativeBitmap")
            Click(Main, "MnuCopy")
            Imager.SelectShapedArea(30, 20, 20, 10)
            Click(Main, "MnuPasteintoSelection")
            Assert.Equal(2L, Frame(Imager).GetLayersCount())
            Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 35, 25))
            Assert.Equal(Color.White.ToArgb(), Pixel(Imager, 55, 35))
        End Using
    End Sub

End Class
