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

    <Fact>
    Public Sub FlipH_OfTwoGroups_WhoseIdsEndAlike_FlipsEveryLayer()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Click(Main, "MnuCloneLayer")
            Click(Main, "MnuCloneLayer")
            Click(Main, "MnuCloneLayer")
            Imager.SelectObjectsByIndex(3, True)
            Imager.SelectObjectsByIndex(4, True)
            Click(Main, "MnuGroup")
            Dim ShortId As Long = Frame(Imager).GetLayerRef(3).RelatedGroupClassID
            ' The next group's ID is the first one with a 1 written before it, e.g. 7 and 17.
            Dim Probe As New ClsGroupVObj
            While Probe.GroupClassID < CLng("1" & ShortId) - 1
                Probe = New ClsGroupVObj
            End While
            Click(Main, "MnuSelectNone")
            Imager.DeselectAllObjectsAndGroups(True, False, True)
            Imager.SelectObjectsByIndex(1, True)
            Imager.SelectObjectsByIndex(2, True)
            Click(Main, "MnuGroup")
            Assert.Equal(CLng("1" & ShortId), Frame(Imager).GetLayerRef(1).RelatedGroupClassID)
            Imager.SelectObjectsByIndex(3, True, False, True)
            Click(Main, "MnuFilpH")
            For Idx As Long = 1 To 4
                Assert.True(Frame(Imager).GetLayerRef(Idx).Width < 0, "layer " & Idx & " is not flipped")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ResizeFromTheNWCorner_WithoutKeepingTheRatio_KeepsTheRightEdge()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Dim Layer As Cls2010VectorialObject = Imager.ActiveVObjRef
            Dim RightEdge As Double = Layer.x1 + Layer.Width
            Imager.ChangeObjectByWiHe_ByDelta(Layer, 10, 4, ObjectResizeAndMoveModeEnum.ResizeObjectNW, False)
            Assert.Equal(50.0, Layer.Width)
            Assert.Equal(RightEdge, Layer.x1 + Layer.Width)
        End Using
    End Sub

    <Fact>
    Public Sub AddingARotatedArea_RecordsEachStepAsABeforeAndAnAfter()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager)
            NewImage(Main, "60 x 40")
            Imager.SelectShapedArea(0, 0, 20, 20)
            ' An area at another angle merges the selection into one area first, a step of its own.
            Imager.SelectShapedArea(30, 10, 20, 20, SelAngle:=30, SelectMode:=CtlPPPImager.SelectAreaMode.AddToCurrentSelection)
            Dim History = CType(GetType(CtlPPPImager).GetField("HistoryClc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Imager), Collection)
            ' Each step is a "before" entry (even value) followed by its "after" entry (odd value).
            For Idx As Integer = 1 To History.Count
                Assert.Equal((Idx + 1) Mod 2, CInt(CType(History(Idx), ClsHistoryItem).ItemHistoryAction) Mod 2)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TextOverPathEditor_OpensAtTheCanvasCorner()
        Dim Imager As CtlPPPImager = Nothing
        Using Main = ShowMain(Imager), Editor As New DlgTextOverPath
            Editor.HookToPPPImg(Imager)
            Assert.Equal(Imager.PointToScreen(Point.Empty), Editor.Location)
        End Using
    End Sub

    <Fact>
    Public Sub TextOverPath_SecondHorse_IsNotTheContourOfThePathBefore()
        Dim Text As New Cls2010TextOverPathVectorialObj
        Dim Contour As Func(Of Double) = Function() CType(GetType(Cls2010TextOverPathVectorialObj).GetField("l_CustomPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Text), Cls2010PathVectorial).ContourLen
        Text.pathType = Cls2010TextOverPathVectorialObj.TextOverPath_PathType.CustomPath_Star1
        Dim StarLength As Double = Contour()
        Text.pathType = Cls2010TextOverPathVectorialObj.TextOverPath_PathType.CustomPath_Horse2
        Assert.NotEqual(StarLength, Contour())
    End Sub

    <Fact>
    Public Sub RegularText_TypedIntoADraggedBox_IsTheLayersText()
        Dim Imager As CtlPPPImager = Nothing
        Dim Errors As New List(Of Exception)
        Dim OnError As Threading.ThreadExceptionEventHandler = Sub(s, e) Errors.Add(e.Exception)
        AddHandler Application.ThreadException, OnError
        Try
            Using Main = ShowMain(Imager)
                NewImage(Main, "200 x 100")
                ' The text takes the fill style, white, so it is typed on black.
                Click(Main, "MnuNegativeBitmap")
                Find(Of ToolStrip)(Main, "TSTools").Items("TSBtnRegularText").PerformClick()
                Dim View = Find(Of Control)(Imager, "PicImgV")
                Dim X As Integer = View.Width \ 2, Y As Integer = View.Height \ 2
                Mouse(View, "OnMouseMove", New Point(X - 90, Y - 40), MouseButtons.None)
                Mouse(View, "OnMouseDown", New Point(X - 90, Y - 40))
                Mouse(View, "OnMouseMove", New Point(X + 90, Y + 40), MouseButtons.None)
                Mouse(View, "OnMouseUp", New Point(X + 90, Y + 40))
                Assert.Equal(SelectionObjectType.type_RegularText, Imager.ActiveVObjRef.ObjectType)

                TypeKeys(View, "Hello 123")
                ' The canvas takes the text, a step of the history, once typing has paused for its timer.
                Dim History = Find(Of ListView)(Main, "LVHistory")
                Dim Until As Date = Now.AddSeconds(5)
                While Now < Until AndAlso Errors.Count = 0 AndAlso History.Items(History.Items.Count - 1).Text <> "Text(s) Changed"
                    Application.DoEvents()
                End While
                Assert.Empty(Errors)
                Assert.Equal("Text(s) Changed", History.Items(History.Items.Count - 1).Text)
                Assert.Contains("Hello 123", Imager.ActiveVObjRef.RtfText)
                Dim Out As Bitmap = Nothing
                Imager.RenderImageToOuterBitmap(Out)
                Assert.True(Enumerable.Range(0, Out.Width).Any(Function(Px) Enumerable.Range(0, Out.Height).Any(Function(Py) Out.GetPixel(Px, Py).ToArgb() <> Color.Black.ToArgb())), "the text draws nothing")
                Assert.Equal(2L, Frame(Imager).GetLayersCount())
            End Using
        Finally
            RemoveHandler Application.ThreadException, OnError
        End Try
    End Sub

    ''' <summary>
    ''' Each character as the message loop brings a key to the focused view: key down, the
    ''' character, key up, each first offered to the window's own key processing.
    ''' </summary>
    Private Shared Sub TypeKeys(ByVal View As Control, ByVal Text As String)
        For Each Ch As Char In Text
            Dim Key As Integer = AscW(Char.ToUpper(Ch))
            For Each Msg In {(256, Key), (258, AscW(Ch)), (257, Key)}
                Dim M As Message = Message.Create(View.Handle, Msg.Item1, New IntPtr(Msg.Item2), IntPtr.Zero)
                If Not View.PreProcessMessage(M) Then MdlDeclare1.SendMessage(View.Handle, M.Msg, M.WParam, M.LParam)
            Next
        Next
    End Sub

End Class
