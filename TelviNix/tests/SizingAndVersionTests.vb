' The resize dialog's sizing structure as the canvas resizes with it, and the version that picks
' the splitters of older data strings.
Public Class SizingAndVersionTests

    ' Runs the resize dialog of the canvas; Answer works the dialog once it shows.
    Private Shared Sub ResizeThroughDialog(ByVal Imager As CtlPPPImager, ByVal Answer As Action(Of FrmResizeImage))
        ' Answer is hooked to Shown, which fires while Resize_ViaUserInterface shows the dialog,
        ' so no timer is needed. The Using disposes the dialog afterwards.
        Using Dlg As New FrmResizeImage()
            AddHandler Dlg.Shown, Sub() Answer(Dlg)
            Imager.Resize_ViaUserInterface(Dlg)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeDialog_InPercent_ResizesTheImage()
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(80, 60, Color.Red, 255))
            ResizeThroughDialog(Imager, Sub(Dlg)
                                            ' In percent, width 50 of 80 gives 40 and height 25 of
                                            ' 60 gives 15, the sizes asserted below.
                                            Find(Of ComboBox)(Dlg, "CmbChangeMode").SelectedIndex = 3
                                            Find(Of Control)(Dlg, "CtlWiVal").Text = "50"
                                            Find(Of Control)(Dlg, "CtlHeVal").Text = "25"
                                            Find(Of Button)(Dlg, "BtnOK").PerformClick()
                                        End Sub)
            Assert.Equal(40, Imager.ActiveFrameWidthPx)
            Assert.Equal(15, Imager.ActiveFrameHeightPx)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeDialog_Cancelled_LeavesTheImage()
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(80, 60, Color.Red, 255))
            ResizeThroughDialog(Imager, Sub(Dlg)
                                            ' A width is typed and then cancelled, so the image
                                            ' must stay 80 x 60.
                                            Find(Of Control)(Dlg, "CtlWiVal").Text = "10"
                                            Find(Of Button)(Dlg, "BtnCancel").PerformClick()
                                        End Sub)
            Assert.Equal(80, Imager.ActiveFrameWidthPx)
            Assert.Equal(60, Imager.ActiveFrameHeightPx)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeDialog_UsedAgain_ListsEachResizeTypeOnce()
        ' One dialog object is shown twice. A form raises Shown only the first time it is
        ' displayed, so Answering's timer works the dialog here instead of a Shown handler.
        Using Imager As New CtlPPPImager(), Dlg As New FrmResizeImage()
            Assert.True(Imager.CreateNewImage(80, 60, Color.Red, 255))
            Dim Types As Integer = 0
            For Round As Integer = 1 To 2
                Answering(Sub() Imager.Resize_ViaUserInterface(Dlg), Sub(F)
                                                                          Types = Find(Of ComboBox)(F, "CmbResizeType").Items.Count
                                                                          Find(Of Button)(F, "BtnCancel").PerformClick()
                                                                      End Sub)
            Next
            ' If the type list were filled again on each showing without being cleared, the second
            ' round would count double.
            Assert.Equal(2, Types)
        End Using
    End Sub

    <Fact>
    Public Sub OldGradientStrings_AreReadWithTheSplittersOfTheirVersion()
        ' V1.00 wrote the long markers: three stops, each R, G, B, opacity and position.
        Dim Grad As New Cls2010Gradient
        ' The items are a header, "V1.00" with its section marker and a 0, and then three stops as
        ' the comment above describes: (255,0,100,0), (10,20,30,50,40) and (0,0,255,100,100). With
        ' the leading 0, the first stop has G 255 and the second stop's position is 40.
        Grad.SetGradientFromString_OLDVB6(String.Join("<GradCls_ItemData>", {"PPP_Grad_Data", "V1.00<GradCls_Section>0", "255", "0", "100", "0",
                                                                             "10", "20", "30", "50", "40", "0", "0", "255", "100", "100", ""}))
        Assert.Equal(3L, Grad.GradColorCount())
        Assert.Equal(255L, CType(Grad.ClcGrd(1), Cls2010AnuClr).Gch)
        Assert.Equal(40.0, CType(Grad.ClcGrd(2), Cls2010AnuClr).PointX)

        ' What is written now (V1.01, short markers) reads back the same.
        Dim Copy As New Cls2010Gradient
        ' The string written now goes back through the same reader. The second stop's blue of 30
        ' must survive the round trip.
        Copy.SetGradientFromString_OLDVB6(Grad.GetGradientString_OLDVB6())
        Assert.Equal(3L, Copy.GradColorCount())
        Assert.Equal(30L, CType(Copy.ClcGrd(2), Cls2010AnuClr).Bch)
    End Sub

    <Fact>
    Public Sub ItemVersion_OfAHeader_AndOfAStringWithoutOne()
        ' The gradient's data string opens with a version 1.03 header.
        Assert.Equal(1.03, GetPPPAnyItemVersion(New Cls2010Gradient().GetClassDataToString()))
        ' A string with no version header gives -1.
        Assert.Equal(-1.0, GetPPPAnyItemVersion("no version here"))
    End Sub

End Class
