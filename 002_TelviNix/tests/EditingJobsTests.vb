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

End Class
