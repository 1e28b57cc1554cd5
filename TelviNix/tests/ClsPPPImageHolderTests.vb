' The document model behind the canvas: new images, compositing of layers, canvas size, layer
' order and group keys, and the project and flat files, used as the canvas uses them.
Public Class ClsPPPImageHolderTests

    ''' <summary>
    ''' Each call gives a new path in the system temp folder, so tests that run at once, or files
    ''' left by an earlier run, never share a file. The "N" format writes the GUID as 32 hex digits
    ''' with no hyphens, and each test deletes its own file at the end.
    ''' </summary>
    Private Shared Function TempFile(ByVal Ext As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "tnx-holder-" & Guid.NewGuid().ToString("N") & "." & Ext)
    End Function

    Private Shared Function FilledBitmap(ByVal W As Integer, ByVal H As Integer, ByVal C As Color) As Bitmap
        ' A 24bpp RGB bitmap has no alpha channel, so the clear leaves every pixel fully opaque in
        ' C's red, green and blue; the caller owns the returned bitmap.
        Dim Bmp As New Bitmap(W, H, Imaging.PixelFormat.Format24bppRgb)
        Using G As Graphics = Graphics.FromImage(Bmp)
            G.Clear(C)
        End Using
        Return Bmp
    End Function

    ' A bitmap layer of the given colour at X, Y, as the canvas adds one.
    Private Shared Function AddBitmapLayer(ByVal Holder As ClsPPPImageHolder, ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal H As Integer, ByVal C As Color, Optional ByVal Name As String = "") As Cls2010VectorialObject
        Dim Layer As New Cls2010VectorialObject
        ' The layer is made from the filled bitmap with no mask. Casting Nothing to Bitmap gives
        ' that argument a type for the call. The numbers that follow are the ones the tests pass
        ' for every bitmap layer.
        Layer.CreateVecBitmap(FilledBitmap(W, H, C), CType(Nothing, Bitmap), 0, 0, 100, 0)
        ' The position is set after creation, so it applies to the object the call just built.
        Layer.x1 = X
        Layer.y1 = Y
        If Name <> "" Then Layer.ObjectName = Name
        ' The layer's inner buffers are filled here, before the holder gets the layer, as the
        ' canvas does when it adds one; the composite is drawn from them.
        Layer.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        ' The add must report success, so a refused layer fails the test here rather than at a
        ' later pixel check.
        Assert.True(Holder.AddObjectToCollection(Layer, True, -1))
        Return Layer
    End Function

    Private Shared Function Render(ByVal Holder As ClsPPPImageHolder, Optional ByVal MaskMode As Boolean = False) As Bitmap
        Dim Bmp As Bitmap = Nothing
        ' Bmp starts as Nothing and comes back as the drawn bitmap. It covers the whole image,
        ' from 0, 0 to the real width and height. MaskMode switches the output to the black and
        ' white coverage mask.
        Holder.RenderImageIntoBitmap(Bmp, 0, 0, Holder.ImageRealWidth, Holder.ImageRealHeight, 1, False, MaskMode, False)
        Return Bmp
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color, Optional ByVal Tolerance As Integer = 0)
        ' Only red, green and blue are compared, channel by channel; alpha is ignored. Tolerance
        ' allows for rounding in blends: expecting 128 and getting 126 passes with a tolerance of
        ' 3.
        Assert.True(Math.Abs(CInt(Expected.R) - Actual.R) <= Tolerance AndAlso Math.Abs(CInt(Expected.G) - Actual.G) <= Tolerance AndAlso Math.Abs(CInt(Expected.B) - Actual.B) <= Tolerance,
                    "Expected " & Expected.ToString() & " but got " & Actual.ToString())
    End Sub

    <Fact>
    Public Sub NewImage_HasTheGivenSize_AndRendersTheGivenColour()
        Using Imager As New CtlPPPImager()
            ' The last argument is the background's alpha: 255 here, fully opaque, against 0 in
            ' the mask test.
            Assert.True(Imager.CreateNewImage(40, 30, Color.FromArgb(200, 60, 20), 255))
            Assert.Equal(40, Imager.ActiveFrameWidthPx)
            Assert.Equal(30, Imager.ActiveFrameHeightPx)

            Dim Bmp As Bitmap = Nothing
            Imager.RenderImageToOuterBitmap(Bmp)
            Assert.Equal(New Size(40, 30), Bmp.Size)
            ' Pixels 0, 0 and 39, 29 are the first and last pixels of a 40 x 30 image, so the fill
            ' reaches both corners.
            AssertColor(Color.FromArgb(200, 60, 20), Bmp.GetPixel(0, 0))
            AssertColor(Color.FromArgb(200, 60, 20), Bmp.GetPixel(39, 29))
        End Using
    End Sub

    <Fact>
    Public Sub TwoLayers_AtHalfOpacity_MixTheirColours()
        Dim Holder As New ClsPPPImageHolder
        Assert.True(Holder.CreateNew(20, 20, Color.FromArgb(255, 0, 0), 255))
        Dim Top As Cls2010VectorialObject = AddBitmapLayer(Holder, 0, 0, 20, 20, Color.FromArgb(0, 0, 255))
        ' At 50 the blue layer lets half the red through. Red is about 255 x 0.5, or 127.5, and
        ' blue the same, so the expected value is 128, 0, 128, and the tolerance of 3 covers
        ' rounding either way.
        Top.FillOpacity = 50

        AssertColor(Color.FromArgb(128, 0, 128), Render(Holder).GetPixel(10, 10), 3)

        ' A hidden layer takes no part.
        Top.Visible = False
        ' With the top layer hidden, the red background shows unchanged, so the match here is
        ' exact.
        AssertColor(Color.FromArgb(255, 0, 0), Render(Holder).GetPixel(10, 10))
    End Sub

    <Fact>
    Public Sub MaskRender_IsWhiteWhereLayersAre_AndBlackElsewhere()
        Dim Holder As New ClsPPPImageHolder
        ' A fully transparent background leaves only the small layer's coverage.
        Assert.True(Holder.CreateNew(20, 20, Color.White, 0))
        ' The 4 x 4 layer at 5, 5 covers pixels 5 to 8 on each axis.
        AddBitmapLayer(Holder, 5, 5, 4, 4, Color.Green)

        Dim Mask As Bitmap = Render(Holder, True)
        ' Pixel 6, 6 lies inside the layer's 5 to 8 range; pixel 15, 15 lies outside it, where
        ' only the transparent background is.
        AssertColor(Color.White, Mask.GetPixel(6, 6))
        AssertColor(Color.Black, Mask.GetPixel(15, 15))
        ' A normal render of the same pixel gives the layer's green, so mask mode changes only the
        ' output, not the layers.
        AssertColor(Color.Green, Render(Holder).GetPixel(6, 6), 1)
    End Sub

    <Fact>
    Public Sub AdjustBoardSize_MovesTheLayersByTheOffset()
        Dim Holder As New ClsPPPImageHolder
        Assert.True(Holder.CreateNew(10, 10, Color.Black, 255))
        ' The 2 x 2 yellow layer at 6, 6 covers pixels 6 and 7.
        AddBitmapLayer(Holder, 6, 6, 2, 2, Color.Yellow)

        ' A crop to the area from 5, 5 moves the content up and left by 5.
        Holder.AdjustBoardSize(5, 5, -5, -5)

        ' ImageRealWidth is a Long, hence 5L.
        Assert.Equal(5L, Holder.ImageRealWidth)
        Dim Bmp As Bitmap = Render(Holder)
        Assert.Equal(New Size(5, 5), Bmp.Size)
        ' The offset of -5 moves the layer from 6, 6 to 1, 1, where it covers pixels 1 and 2.
        ' Pixel 3, 3 is then the black background, which was cropped along with the layer.
        AssertColor(Color.Yellow, Bmp.GetPixel(1, 1), 1)
        AssertColor(Color.Black, Bmp.GetPixel(3, 3))
    End Sub

    <Fact>
    Public Sub LayerOrder_MovesStayInRange_AndTheKeysStringRestoresIt()
        Dim Holder As New ClsPPPImageHolder
        Assert.True(Holder.CreateNew(10, 10, Color.White, 255))
        Dim A As Cls2010VectorialObject = AddBitmapLayer(Holder, 0, 0, 2, 2, Color.Red)
        Dim B As Cls2010VectorialObject = AddBitmapLayer(Holder, 0, 0, 2, 2, Color.Blue)
        ' With the background at index 1, A is at 2 and B at 3 when the keys string records the
        ' order.
        Dim Saved As String = Holder.GetObjectsCollectionKeysStr()

        ' The top layer cannot go further up.
        Assert.False(Holder.ChangeObjectPositionByRelativeDiff(B, 1))
        Assert.True(Holder.ChangeObjectPosition(B, ChangeLayerPositionAction.MoveBottom))
        ' MoveBottom puts B at index 1 and moves the background and A up by one, which brings A to
        ' index 3.
        Assert.Equal(1L, Holder.GetObjectIndex(B))
        Assert.Same(A, Holder.GetLayerRef(3))

        ' Restoring the order recorded before the moves brings A back to index 2.
        Holder.ArrangeCollectionFromKesyStr(Saved)
        Assert.Equal(2L, Holder.GetObjectIndex(A))
        ' GetLayerRef takes a position above and B's key here; the key still finds B after both
        ' moves, so moves leave keys unchanged.
        Assert.Same(B, Holder.GetLayerRef(B.VobjInnerCollection_KeyID))
    End Sub

    <Fact>
    Public Sub UnknownKeys_RaiseAnError_AndUnknownGroupIDsGiveNothing()
        ' The canvas finds free paste keys by the error that an unused key raises.
        Dim Holder As New ClsPPPImageHolder
        Assert.True(Holder.CreateNew(10, 10, Color.White, 255))
        ' The lambdas defer the calls so the assertion can catch what they throw. An unknown
        ' string key throws, while an unknown numeric group ID returns Nothing.
        Assert.ThrowsAny(Of Exception)(Function() Holder.GetLayerRef("Pated_VobjInnerCollectionKey-1"))
        Assert.ThrowsAny(Of Exception)(Function() Holder.GetGroupRef("Pated_GroupInnerCollectionKey-1"))
        Assert.Null(Holder.GetGroupRef(CLng(123456)))
    End Sub

    <Fact>
    Public Sub Project_WithTwoLayersAndAGroup_ReopensTheSame()
        ' "fpos" is the extension under which the imager writes the layered project rather than a
        ' flat picture.
        Dim Path As String = TempFile("fpos")
        Dim Before As Bitmap
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(30, 20, Color.FromArgb(10, 120, 200), 255))
            Dim Holder As ClsPPPImageHolder = Nothing
            ' GetActiveFrame fills Holder with the frame the imager works on. That makes the layer
            ' and group added below part of what SaveImageToFile writes.
            Imager.GetActiveFrame(Holder)
            ' The new layer follows the background, at index 2; its name "Sun" is checked after
            ' the reload.
            AddBitmapLayer(Holder, 4, 3, 8, 6, Color.FromArgb(250, 200, 0), "Sun")
            Dim Members As New Collection
            Members.Add(Holder.GetLayerRef(1))
            Members.Add(Holder.GetLayerRef(2))
            Dim Group As New ClsGroupVObj
            ' Both layers go into one group. The group must then be added to the holder, or the
            ' project would hold the layers without it.
            Assert.True(Group.CreateGroup(Members, 2, 0))
            Assert.True(Holder.AddGroupToCollection(Group, True))
            ' The composite is taken before the save so the reloaded image can be compared against
            ' it pixel by pixel.
            Before = Render(Holder)
            Imager.SaveImageToFile(Path)
        End Using

        Using Imager As New CtlPPPImager()
            Assert.True(Imager.LoadImageFromFile(Path, "", False))
            Dim Holder As ClsPPPImageHolder = Nothing
            Imager.GetActiveFrame(Holder)
            Assert.Equal(2L, Holder.GetLayersCount())
            Assert.Equal("Background", Holder.GetLayerRef(1).ObjectName)
            Assert.Equal("Sun", Holder.GetLayerRef(2).ObjectName)
            Assert.Equal(1L, Holder.GetGroupssCount())
            Dim Group As ClsGroupVObj = Holder.GetGroupRefByIndex(1)
            Assert.Equal(2L, Group.GroupObjectsCount)
            ' The reloaded layer still names the reloaded group's ID, so group membership survives
            ' the file as well as the group itself.
            Assert.Equal(Group.GroupClassID, Holder.GetLayerRef(2).RelatedGroupClassID)

            Dim After As Bitmap = Render(Holder)
            ' The points are the background corner 0, 0, a point inside the Sun layer (x 4 to 11,
            ' y 3 to 8) and the far corner 29, 19.
            For Each P As Point In {New Point(0, 0), New Point(5, 4), New Point(29, 19)}
                AssertColor(Before.GetPixel(P.X, P.Y), After.GetPixel(P.X, P.Y), 1)
            Next
        End Using
        IO.File.Delete(Path)
    End Sub

    <Fact>
    Public Sub PasswordProtectedProject_OpensOnlyWithItsPassword()
        Dim Path As String = TempFile("fpos")
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(12, 12, Color.Purple, 255))
            ' The password is set before the save, so the file is written under it.
            Imager.PPPImageFilePW = "s3cret"
            Imager.SaveImageToFile(Path)
        End Using
        ' The password protects the content itself, not only a check in the file.
        Assert.DoesNotContain("PPPProjectData", IO.File.ReadAllText(Path))

        Dim Holder As New ClsPPPImageHolder
        ' A wrong password gives False and leaves the holder without a valid image. The same
        ' holder then opens the file with the right password, so a failed attempt leaves it
        ' reusable.
        Assert.False(Holder.CreateNew(Path, "wrong", False))
        Assert.False(Holder.IsValidImage())
        Assert.True(Holder.CreateNew(Path, "s3cret", False))
        Assert.Equal(12L, Holder.ImageRealWidth)
        ' The holder keeps the password it opened with, so a later save of the project can use it
        ' again.
        Assert.Equal("s3cret", Holder.FPOSImageFilePW)
        IO.File.Delete(Path)
    End Sub

    <Theory>
    <InlineData("png")>
    <InlineData("jpg")>
    Public Sub FlatSave_ReopensWithTheImageSize(ByVal Ext As String)
        Dim Path As String = TempFile(Ext)
        Using Imager As New CtlPPPImager()
            Assert.True(Imager.CreateNewImage(33, 17, Color.Olive, 255))
            ' The format comes from the path's extension, as the RawFormat check below shows for
            ' png and jpg.
            Imager.SaveImageToFile(Path)
        End Using
        ' The Using block releases the file, which Image.FromFile keeps locked until disposal. The
        ' file must be free before it is reopened and deleted.
        Using Saved As Image = Image.FromFile(Path)
            ' Formats are compared by their Guid, which identifies the encoding whichever
            ' ImageFormat instance reports it.
            Assert.Equal(If(Ext = "png", Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg).Guid, Saved.RawFormat.Guid)
        End Using

        Using Imager As New CtlPPPImager()
            Assert.True(Imager.LoadImageFromFile(Path))
            ' Only the size is checked, since the JPEG encoding is lossy and can shift the olive
            ' pixels.
            Assert.Equal(33, Imager.ActiveFrameWidthPx)
            Assert.Equal(17, Imager.ActiveFrameHeightPx)
        End Using
        IO.File.Delete(Path)
    End Sub

End Class
