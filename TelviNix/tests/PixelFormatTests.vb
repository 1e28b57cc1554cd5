' The 32bpp ARGB copies the editor makes of its 24bpp renders and of opened files, as the canvas
' hands them to its preview and canvas-size dialogs.
Public Class PixelFormatTests

    <Fact>
    Public Sub OpenedPng_KeepsItsTransparency_InTheCanvasPreview()
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-format-" & Guid.NewGuid().ToString("N") & ".png")
        Using Png As New Bitmap(8, 4, Imaging.PixelFormat.Format32bppArgb)
            Using G As Graphics = Graphics.FromImage(Png)
                G.Clear(Color.FromArgb(0, 0, 0, 0))
                G.FillRectangle(Brushes.Red, 0, 0, 4, 4)
            End Using
            Png.Save(Path, Imaging.ImageFormat.Png)
        End Using

        Using Imager As New CtlPPPImager()
            Assert.True(Imager.LoadImageFromFile(Path))
            Using Preview As Bitmap = Imager.GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage)
                Assert.Equal(Imaging.PixelFormat.Format32bppArgb, Preview.PixelFormat)
                Assert.Equal(Color.FromArgb(255, 255, 0, 0), Preview.GetPixel(1, 1))
                Assert.Equal(0, Preview.GetPixel(6, 1).A)
            End Using
        End Using
        IO.File.Delete(Path)
    End Sub

End Class
