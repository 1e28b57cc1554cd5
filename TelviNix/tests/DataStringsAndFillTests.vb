' Styles, effects chains and vector objects written to their data strings and read back, as undo,
' the clipboard and the files do; long settings; the flood fill tool; a curve made by its constructor.
Public Class DataStringsAndFillTests

    ' Images inside data strings pass through a file in the program's data folder, which the
    ' program makes at its start.
    Public Sub New()
        ' The data folder path is read by reflection from the shared field AppDataRoot of
        ' TelviNix.MdlMain. The test framework builds a new instance for each test, so this runs
        ' before every test, and CreateDirectory does nothing when the folder already exists.
        IO.Directory.CreateDirectory(CStr(GetType(CtlPPPImager).Assembly.GetType("TelviNix.MdlMain").GetField("AppDataRoot").GetValue(Nothing)))
    End Sub

    Private Shared Function StripesBitmap(ByVal ParamArray Stripes() As Color) As Bitmap
        ' Each stripe is 10 pixels wide and 8 high. Two colours give a 20 x 8 bitmap, with the
        ' second stripe at x 10 to 19, so pixel 15, 4 always reads the second colour.
        Dim Bmp As New Bitmap(10 * Stripes.Length, 8, Imaging.PixelFormat.Format24bppRgb)
        Using G As Graphics = Graphics.FromImage(Bmp)
            For i As Integer = 0 To Stripes.Length - 1
                Using B As New SolidBrush(Stripes(i))
                    G.FillRectangle(B, 10 * i, 0, 10, 8)
                End Using
            Next
        End Using
        Return Bmp
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color)
        ' The match is exact on red, green and blue, and alpha is ignored.
        Assert.True(Expected.R = Actual.R AndAlso Expected.G = Actual.G AndAlso Expected.B = Actual.B, "Expected " & Expected.ToString() & " but got " & Actual.ToString())
    End Sub

    <Fact>
    Public Sub Style_WrittenAndRead_IsTheSameStyle_WithItsEffectsAndImage()
        Dim Style As New Cls2010Styles(True)
        Style.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
        Style.c3ColorsGrad_Clr2 = Color.FromArgb(255, 10, 200, 30)
        Style.RefreshGrads()
        Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
        Style.PosStyleType_GradRotateAngle = 33
        Style.GridHatchStyle = Drawing2D.HatchStyle.Cross
        Style.PosStyle_Texture.lDepth = 7
        ' An effects buffer is attached so that the string carries an effects chain along with the
        ' style.
        Style.PosStyle_RelatedEffectsBuffer = New Cls2010VObjEffects
        Style.PosStyle_RelatedEffectsBuffer.Shadow_Enabled = True
        Style.PosStyle_RelatedEffectsBuffer.Shadow_OffsetX = 9

        Dim Copy As New Cls2010Styles(True)
        ' With True as the second argument, the effects buffer is read back too. The read at 277
        ' passes False and leaves the buffer as Nothing.
        Assert.True(Copy.SetClassDataFromString(Style.GetClassDataToString(False, False), True))
        ' Writing the copy again and comparing whole strings covers every field the record holds,
        ' not only the ones asserted.
        Assert.Equal(Style.GetClassDataToString(False, False), Copy.GetClassDataToString(False, False))
        Assert.Equal(9L, Copy.PosStyle_RelatedEffectsBuffer.Shadow_OffsetX)

        ' A custom image travels inside the string.
        Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        Style.StyleCustomImage = StripesBitmap(Color.Red, Color.Blue)
        Dim ImageCopy As New Cls2010Styles(True)
        Assert.True(ImageCopy.SetClassDataFromString(Style.GetClassDataToString(False, False), False))
        Assert.Equal(PosStyleType.PosStyleType_Custom_Image, ImageCopy.PosStyleType_SelectedStyle)
        ' Pixel 15, 4 lies in the blue stripe of the red and blue image, so the image came through
        ' intact and in stripe order.
        AssertColor(Color.Blue, ImageCopy.StyleCustomImage.GetPixel(15, 4))
        Assert.Null(ImageCopy.PosStyle_RelatedEffectsBuffer)

        ' Text that is not a style record is refused with False rather than an exception.
        Assert.False(New Cls2010Styles(True).SetClassDataFromString("not a style record", True))
    End Sub

    <Fact>
    Public Sub CustomImageStyle_InTheOlderRecord_LoadsItsMaskFile_AndACutRecordIsRefused()
        ' Without embedded bitmaps the older record names the image file; its mask is the file of
        ' the same name with "~Mask" in front.
        Dim SavedDir As String = Environment.CurrentDirectory
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-old-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Dir)
        ' The older record names its image by the relative path "tnx.png", which resolves against
        ' the current directory. The directory is put back in the Finally block before the folder
        ' is deleted.
        Environment.CurrentDirectory = Dir
        Try
            StripesBitmap(Color.Red, Color.Blue).Save("tnx.png", Imaging.ImageFormat.Png)
            ' The mask is white and black stripes, so pixel 15, 4 of the loaded mask must be
            ' black.
            StripesBitmap(Color.White, Color.Black).Save("~Masktnx.png", Imaging.ImageFormat.Png)
            Dim Style As New Cls2010Styles(True)
            Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Style.StyleCustomImagePath = "tnx.png"
            Style.SaveAllBitmapsToFile = False
            Dim Data As String = Style.GetClassDataToString_OLDVB6()

            Dim Copy As New Cls2010Styles(True)
            Assert.True(Copy.SetClassDataFromString_OLDVB6(Data))
            AssertColor(Color.Blue, Copy.StyleCustomImage.GetPixel(15, 4))
            AssertColor(Color.Black, Copy.StyleCustomImageMask.GetPixel(15, 4))

            ' The record cut to its first 200 characters is refused with False rather than read
            ' partly.
            Assert.False(New Cls2010Styles(True).SetClassDataFromString_OLDVB6(Left(Data, 200)))
        Finally
            Environment.CurrentDirectory = SavedDir
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub PatternFromAGif_WrittenAndRead_KeepsItsPixels()
        ' A GIF loads with a palette (indexed) pixel format, as a pattern picked from a GIF file does.
        Dim Gif As New IO.MemoryStream()
        ' The GIF stays in the memory stream, which remains open, as GDI+ needs the stream for as
        ' long as a bitmap made from it lives.
        StripesBitmap(Color.Red, Color.Blue).Save(Gif, Imaging.ImageFormat.Gif)
        Dim Style As New Cls2010Styles(True)
        Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern
        Style.PosStyle_Pattern.lImage = New Bitmap(Gif)
        ' The Indexed bit shows that the pattern really has a palette format, so the round trip
        ' below goes through that case.
        Assert.True((Style.PosStyle_Pattern.lImage.PixelFormat And Imaging.PixelFormat.Indexed) <> 0)

        Dim Copy As New Cls2010Styles(True)
        Assert.True(Copy.SetClassDataFromString(Style.GetClassDataToString(False, False), False))
        ' Pixels are compared against the GIF-loaded pattern itself, so the test does not depend
        ' on how the palette stores red and blue.
        AssertColor(Style.PosStyle_Pattern.lImage.GetPixel(5, 4), Copy.PosStyle_Pattern.lImage.GetPixel(5, 4))
        AssertColor(Style.PosStyle_Pattern.lImage.GetPixel(15, 4), Copy.PosStyle_Pattern.lImage.GetPixel(15, 4))
    End Sub

    <Fact>
    Public Sub LongSetting_SavedAgainShorter_ReadsBackTheShorterValue()
        ' A setting of 10 x 1024 characters or more is kept in a file of the program's data folder.
        Dim Main As Type = GetType(CtlPPPImager).Assembly.GetType("TelviNix.MdlMain")
        Dim Section As String = "DataStringsAndFillTests"
        ' Both values, 12000 and 11000 characters, pass the 10240-character mark, so both go to
        ' the file. The call is made by reflection on MdlMain's SaveSetting.
        Main.GetMethod("SaveSetting").Invoke(Nothing, {"TelviNixTests", Section, "Picker", New String("a"c, 12000)})
        Main.GetMethod("SaveSetting").Invoke(Nothing, {"TelviNixTests", Section, "Picker", New String("b"c, 11000)})
        ' Reading back exactly 11000 "b" characters shows that the shorter second write replaced
        ' the longer one, with no tail of "a" characters left over.
        Assert.Equal(New String("b"c, 11000), CStr(Main.GetMethod("GetSetting").Invoke(Nothing, {"TelviNixTests", Section, "Picker", ""})))
    End Sub

    <Fact>
    Public Sub CircularGradient_ScaledOnX_NarrowsAcross_NotDown()
        ' Half the X scale: the rings come twice as close together across as down.
        Dim Style As New Cls2010Styles(True)
        Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
        ' The X scale is 50, against the default of full width on Y.
        Style.GradScaleX = 50
        Dim Bmp As New Bitmap(100, 100, Imaging.PixelFormat.Format24bppRgb)
        Style.SetPosStyler_Style_To_Bitmap(Bmp, 0, 0, 100, 100)
        Dim Centre As Color = Bmp.GetPixel(50, 50)
        Dim Across As Color = Bmp.GetPixel(80, 50)
        Dim Down As Color = Bmp.GetPixel(50, 80)
        ' Pixels 80, 50 and 50, 80 each lie 30 pixels from the centre, one across and one down.
        ' The red change across must exceed the change down by more than 20 for the narrowing to
        ' count.
        Assert.True(Math.Abs(CInt(Across.R) - CInt(Centre.R)) > Math.Abs(CInt(Down.R) - CInt(Centre.R)) + 20, "Centre " & Centre.ToString() & ", across " & Across.ToString() & ", down " & Down.ToString())
    End Sub

    <Fact>
    Public Sub EffectsChain_WrittenAndRead_IsTheSameChain()
        Dim Fx As New Cls2010VObjEffects
        Fx.Glow_Enabled = True
        Fx.Glow_Level = 7
        Fx.Set2ColorsGradStyle(Fx.Glow_StyleHolder, Color.Yellow, Color.Green, 45)
        Fx.Emboss_Enabled = True
        Fx.Emboss_Angle = 135
        Fx.Glow_ContourCurvesSet.AddCurve(New ClsPPPCustomCurve("Second", PPPCommonCurveTypes.Bell_ShapedCurve1, PPPCustomCurveChannel.Red, PPPCustomCurveChannel.Red, 0.3, False))
        ' The render order is part of the data string, so the string comparison after the round
        ' trip checks it as well.
        Fx.ResetEffectsRenderSqeunce("11,10,9,8,7,6,5,4,3,2,1,0")
        Fx.Shadow_Blur = 3

        Dim Copy As New Cls2010VObjEffects
        ' With True, the string includes disabled effects, such as the shadow here; at 374 False
        ' leaves them out.
        Assert.True(Copy.SetVObjEffectsDataFromString(Fx.GetVObjEffectsDataToString(True)))
        Assert.Equal(Fx.GetVObjEffectsDataToString(True), Copy.GetVObjEffectsDataToString(True))
        ' The contour set reads back two curves: the one it already held and the one added above.
        Assert.Equal(2, Copy.Glow_ContourCurvesSet.CurvesCount)

        ' Without the disabled effects, the disabled shadow comes back with its defaults.
        Dim EnabledOnly As New Cls2010VObjEffects
        Assert.True(EnabledOnly.SetVObjEffectsDataFromString(Fx.GetVObjEffectsDataToString(False)))
        Assert.Equal(7L, EnabledOnly.Glow_Level)
        ' The shadow's blur of 3 was not written, so the read gives the value of a fresh effects
        ' object.
        Assert.Equal(New Cls2010VObjEffects().Shadow_Blur, EnabledOnly.Shadow_Blur)
    End Sub

    <Fact>
    Public Sub VectorObject_WrittenAndRead_IsTheSameObject()
        Dim Fill As New Cls2010Styles(True)
        Fill.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        Fill.PosStyleType_m_SolidColor = Color.Orange
        Dim Shape As New Cls2010VectorialObject
        Shape.CreateVShape(120, 80, 1, 90, 2, 75, 100, 3, ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, MdlPaths.pathType.Geometric, "2", Fill, Nothing, 30)
        Shape.xCenter = 200 : Shape.yCenter = 150
        Shape.ObjectName = "Sun"
        Shape.BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Shape.VObjEffects.Outline_Enabled = True
        Shape.VObjEffects.Outline_Level = 4

        ' Both writes use the same arguments, so the strings can be compared character for
        ' character.
        Dim Data As String = Shape.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True)
        Dim Copy As New Cls2010VectorialObject
        Assert.True(Copy.SetVObjDataFromString(Data, True, False))
        Assert.Equal(Data, Copy.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True))

        ' A bitmap layer brings its pixels, and a grouped one its group.
        Dim Layer As New Cls2010VectorialObject
        ' Three 10-pixel stripes make the layer 30 wide, which is the Width checked after the
        ' paste; the mask is all white.
        Layer.CreateVecBitmap(StripesBitmap(Color.Red, Color.Lime, Color.Blue), StripesBitmap(Color.White, Color.White, Color.White), 0, 0, 100, 0)
        Dim Members As New Collection
        Members.Add(Layer)
        Dim Group As New ClsGroupVObj
        ' Grouping the layer sets its group link, which the written string then carries.
        Assert.True(Group.CreateGroup(Members, 1, 0))
        Data = Layer.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True)

        Dim Pasted As New Cls2010VectorialObject
        ' With True as the third argument, the read gives the object a new key and keeps its group
        ' link, both as TransformedGroupID text and as RelatedGroupClassID.
        Assert.True(Pasted.SetVObjDataFromString(Data, False, True))
        Assert.Equal(SelectionObjectType.type_VectorialBitmap, Pasted.ObjectType)
        Assert.Equal(30.0, Pasted.Width)
        ' Pixel 15, 4 lies in the middle stripe, lime, so the pixels came through in stripe order.
        AssertColor(Color.Lime, Pasted.FillStyle.StyleCustomImage.GetPixel(15, 4))
        Assert.Equal(CStr(Group.GroupClassID), Pasted.TransformedGroupID)
        Assert.Equal(Group.GroupClassID, Pasted.RelatedGroupClassID)
        Assert.NotEqual(Layer.ObjectKEY, Pasted.ObjectKEY)

        Dim Loaded As New Cls2010VectorialObject
        ' With False as the third argument, the same string loads without the group link, leaving
        ' RelatedGroupClassID at 0.
        Assert.True(Loaded.SetVObjDataFromString(Data, False, False))
        Assert.Equal(0L, Loaded.RelatedGroupClassID)

        ' Text that only starts like a vector object record is refused with False.
        Assert.False(New Cls2010VectorialObject().SetVObjDataFromString("<VOI>something else", False, False))
    End Sub

    <Fact>
    Public Sub CurvePoints_WrittenAndRead_UnderADecimalCommaCulture_StayInPlace()
        Dim SavedCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes decimals with a comma, so the points string is written and read under a
        ' culture other than the invariant one. The original culture is put back in Finally, since
        ' the setting stays on the thread for later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' Widening the default curve by half puts its second point at x 52.5.
            Dim Curve As New Cls2010CurveVectorialObj
            Curve.Width = 150
            Dim Copy As New Cls2010CurveVectorialObj
            ' Both curves are widened to 150 before the points are copied, so the copied points
            ' are read against the same width.
            Copy.Width = 150
            Copy.CurvePointsString = Curve.CurvePointsString
            Assert.Equal(4, Copy.CurvePointsCount)
            ' Widening by half turns an x of 35 at the default width into 52.5, while y stays at
            ' 25 because only the width changed.
            Assert.Equal(New PointF(52.5F, 25), Copy.GetCurvePointRealValue(1))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = SavedCulture
        End Try
    End Sub

    <Fact>
    Public Sub PolygonCurve_WithSevenCorners_PlacesTheLastCorner()
        ' Seven steps of 360 / 7 do not add up exactly; the last corner is at six sevenths of the
        ' turn, left of and below the centre of the 100 x 100 box.
        Dim Layer As New Cls2010VectorialObject
        Layer.CreateVPolygonBasedClosedCurve(7)
        ' Index 6 is the seventh and last corner, since indices run from 0.
        Dim Last As PointF = Layer.GetCurvePointRealValue(6)
        ' Each range allows about one unit either side of the corner's place.
        Assert.InRange(Last.X, 14.0F, 16.0F)
        Assert.InRange(Last.Y, 77.0F, 79.0F)
    End Sub

    <Fact>
    Public Sub VarPtr_GivesAnAddressPastTheIntegerRange()
        Dim VarPtr = GetType(FrmMain).Assembly.GetType("TelviNix.MdlMain").GetMethod("VarPtr")
        ' New Byte(9) {} is a 10-byte array, because the bound is the last index; the address that
        ' comes back must not be 0.
        Assert.NotEqual(0L, VarPtr.Invoke(Nothing, {New Byte(9) {}}))
    End Sub

    <Fact>
    Public Sub FloodFill_PaintsExactlyTheClickedRegion_AndUndoTakesItBack()
        Using Imager As New CtlPPPImager()
            ' Red, white and red again: the two red stripes do not touch.
            Assert.True(Imager.CreateNewImage(StripesBitmap(Color.Red, Color.White, Color.Red)))
            Dim Blue As New Cls2010Styles(True)
            Blue.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            Blue.PosStyleType_m_SolidColor = Color.Blue

            ' The click at 3, 3 is in the first red stripe, and RGB matching with a tolerance of
            ' 10 keeps the white stripe out of the region.
            Imager.FloodFillPaintArea(3, 3, CtlPPPImager.MagiWandMatchMode.Mode_MatchRGB, 10, 0, 0, 0, CtlPPPImager.MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer,
                                      CtlPPPImager.MagicWandSelectAreaMethod.SelectArea_MethodNormal, 0, False, Blue, 100, 100, VObj_BlendMode.VObj_Blend_Normal, False, True)

            Dim Bmp As Bitmap = Nothing
            Imager.RenderImageToOuterBitmap(Bmp)
            ' x 0, 5 and 9 run across the whole first stripe up to its edge.
            For Each X As Integer In {0, 5, 9}
                AssertColor(Color.Blue, Bmp.GetPixel(X, 4))
            Next
            AssertColor(Color.White, Bmp.GetPixel(10, 4))
            AssertColor(Color.White, Bmp.GetPixel(19, 4))
            ' The second red stripe keeps its colour, including the far corner 29, 7, because the
            ' white stripe divides it from the first.
            AssertColor(Color.Red, Bmp.GetPixel(20, 4))
            AssertColor(Color.Red, Bmp.GetPixel(29, 7))

            Imager.HistoryUndo()
            ' Bmp is set back to Nothing, as for the first render, before the image is drawn again
            ' after the undo.
            Bmp = Nothing
            Imager.RenderImageToOuterBitmap(Bmp)
            AssertColor(Color.Red, Bmp.GetPixel(5, 4))
        End Using
    End Sub

    <Fact>
    Public Sub TransparentStyle_WiderThanTheResolutionLimit_LeavesThePicture_AndHidesTheMask()
        Dim Style As New Cls2010Styles(True)
        Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent
        ' 1200 pixels is wider than the style's resolution limit, which is the case the test name
        ' covers.
        Dim Pic As New Bitmap(1200, 60, Imaging.PixelFormat.Format24bppRgb)
        Dim Msk As New Bitmap(1200, 60, Imaging.PixelFormat.Format24bppRgb)
        Using G As Graphics = Graphics.FromImage(Pic)
            G.Clear(Color.Red)
        End Using
        Using G As Graphics = Graphics.FromImage(Msk)
            G.Clear(Color.White)
        End Using

        Style.SetPosStyler_Style_To_Bitmap(Pic, 0, 0, Pic.Width, Pic.Height)
        Style.SetPosStyler_Mask_To_Bitmap(Msk, 0, 0, Msk.Width, Msk.Height)

        AssertColor(Color.Red, Pic.GetPixel(600, 30))
        ' The white mask turns black, while the picture at the same point keeps its red.
        AssertColor(Color.Black, Msk.GetPixel(600, 30))
        Pic.Dispose()
        Msk.Dispose()
    End Sub

    <Fact>
    Public Sub Curve_FromItsConstructor_InvertsTheRedChannel()
        ' The curve inverts the red channel onto itself; its axis name comes from that channel, as
        ' the next line checks.
        Dim Curve As New ClsPPPCustomCurve("Invert", PPPCommonCurveTypes.InvertOutputCurve, PPPCustomCurveChannel.Red, PPPCustomCurveChannel.Red, 0.5, True)
        Assert.Equal("Red Channel", Curve.X_AxisName)
        Dim Bmp As Bitmap = StripesBitmap(Color.FromArgb(40, 100, 200))
        Dim Msk As Bitmap = StripesBitmap(Color.White)
        Curve.RenderCurve(Bmp, Msk)
        Dim Px As Color = Bmp.GetPixel(5, 5)
        ' Inverting 40 gives 255 - 40 = 215, and the range 213 to 218 allows for the curve's
        ' sampling. Green and blue are not on the curve and stay exact.
        Assert.InRange(CInt(Px.R), 213, 218)
        Assert.Equal(100, CInt(Px.G))
        Assert.Equal(200, CInt(Px.B))
    End Sub

    <Fact>
    Public Sub CurvesSet_WithADamagedCurveEntry_IsRefused_AndKeepsItsCurves()
        ' Target starts with "First" and gains "Second", so it holds two curves before the failed
        ' read.
        Dim Target As New ClsPPPCurvesSet("Mine", "First")
        Target.AddCurve(New ClsPPPCustomCurve("Second", PPPCommonCurveTypes.Bell_ShapedCurve1, PPPCustomCurveChannel.Red, PPPCustomCurveChannel.Red, 0.3, True))
        Dim Other As New ClsPPPCurvesSet("Other", "Third")
        Other.AddCurve(New ClsPPPCustomCurve("Fourth", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Blue, PPPCustomCurveChannel.Blue, 0.5, True))
        ' The second curve entry no longer starts as a curve record does.
        Dim Data As String = Other.GetClassDataToString()
        ' The damage starts at the second curve's entry and leaves the first entry intact. If the
        ' marker were absent, IndexOf would give -1 and Substring would throw, failing the test
        ' there.
        Dim At As Integer = Data.IndexOf("Curve2" & ClsPPPCurvesSet.ClsPPPCurvesSetInfoStringValueSplitter, StringComparison.Ordinal)
        Data = Data.Substring(0, At) & Data.Substring(At).Replace("PPP_INFO_STR_FORMAT_", "damaged")

        ' The damaged string is refused, and Target still holds its own two curves, with "Second"
        ' at index 2, so a failed read leaves the set unchanged.
        Assert.False(Target.SetClassDataFromString(Data))
        Assert.Equal(2, Target.CurvesCount)
        Assert.Equal("Second", Target.GetCurveRef(2).CurveName)
    End Sub

    <Fact>
    Public Sub ConvolutionFilter_ShortFileOrKernel_IsRefused_AndTheNextFilterStillSavesAndLoads()
        Dim Good As New ClsConvolutionFilter("Good", 3, 3, 1, 9, 0, 1)
        ' A filter file in the older layout that ends inside its kernel.
        Dim ShortFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-short-" & Guid.NewGuid().ToString("N") & ".flt")
        Dim GoodFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "tnx-good-" & Guid.NewGuid().ToString("N") & ".flt")
        IO.File.WriteAllText(ShortFile, """Short"",3,3,1,1,1" & vbCrLf)
        Try
            ' Building a filter from the short file must not throw. The filter is not used
            ' further; the point is that the next filter below still saves and loads.
            Dim Damaged As New ClsConvolutionFilter(ShortFile, True)
            Good.SaveFilter(GoodFile)
            Assert.Equal("Good", New ClsConvolutionFilter(GoodFile, False).ClassFileFilterName)
        Finally
            IO.File.Delete(ShortFile)
            IO.File.Delete(GoodFile)
        End Try

        ' A saved filter whose kernel list holds 3 values instead of 3 x 3.
        Dim Data As String = Good.GetClassDataToString()
        ' The 3 x 3 kernel is written as nine 1s joined by "~".
        Assert.Contains("1~1~1~1~1~1~1~1~1", Data)
        ' With only three values in place of nine, the kernel no longer matches its 3 x 3 size,
        ' and the read returns False.
        Assert.False(New ClsConvolutionFilter().SetClassDataFromString(Data.Replace("1~1~1~1~1~1~1~1~1", "1~1~1")))
    End Sub

End Class
