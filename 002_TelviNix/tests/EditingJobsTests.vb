''' <summary>
''' Editing jobs from the main window: deleting the only layer, flipping a group, typing rich text.
''' </summary>
Public Class EditingJobsTests

    <Fact>
    Public Sub DeleteLayer_OnTheOnlyLayer_SaysWhy_AndKeepsTheLayer()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ClickAnswering(Main, "MnuDeleteLayer", Sub(Dlg) Press(Dlg, "OK"))
            Assert.True(Main.Visible)
            Assert.Equal(1L, Frame(Imager).GetLayersCount())
            Assert.Equal(1, LayerLines(Main))
        End Using
    End Sub

    <Fact>
    Public Sub FlipH_OfAGroupedPair_FlipsBothLayers()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            ' Both layers are black on the left; the upper one is clear on the right, so the lower
            ' one shows through there.
            Imager.SelectShapedArea(0, 0, 20, 40)
            Click(Main, "MnuNegativeBitmap")
            Click(Main, "MnuSelectNone")
            Click(Main, "MnuCloneLayer")
            Imager.SelectShapedArea(25, 0, 35, 40)
            Click(Main, "MnuDelete")
            Click(Main, "MnuSelectNone")
            ' As a Ctrl+click on each row of the layers panel does.
            Imager.SelectObjectsByIndex(1, True)
            Imager.SelectObjectsByIndex(2, True)
            Click(Main, "MnuGroup")
            Click(Main, "MnuFilpH")
            ' Had either stayed as it was, its black would still show on the left.
            Assert.Equal(Color.White.ToArgb(), Pixel(Imager, 5, 20))
            Assert.Equal(Color.Black.ToArgb(), Pixel(Imager, 55, 20))
        End Using
    End Sub

End Class
