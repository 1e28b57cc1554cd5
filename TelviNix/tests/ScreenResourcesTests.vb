''' <summary>
''' Every screen of the editor finds its art: each Form and UserControl reads its designer resources
''' and the My.Resources images it uses, and the canvas builds its tool cursors from its image lists.
''' </summary>
Public Class ScreenResourcesTests

    <Fact>
    Public Sub EveryScreenOpens()
        Dim Screens = GetType(CtlPPPImager).Assembly.GetTypes().Where(
            Function(T) Not T.IsAbstract AndAlso T.GetConstructor(Type.EmptyTypes) IsNot Nothing AndAlso (GetType(Form).IsAssignableFrom(T) OrElse GetType(UserControl).IsAssignableFrom(T))).ToList()
        Dim Failed As New List(Of String)      ' screens that do not open

        For Each T As Type In Screens
            Try
                Using C = CType(Activator.CreateInstance(T), Control)
                End Using
            Catch ex As Exception
                Failed.Add(T.Name & ": " & ex.GetBaseException().ToString())
            End Try
        Next

        Assert.Contains(GetType(DlgRasterActions1), Screens)
        Assert.True(Failed.Count = 0, String.Join(vbLf & vbLf, Failed))
    End Sub

    <Fact>
    Public Sub CanvasLoadsItsToolCursors()
        Using Imager As New CtlPPPImager()
            For Each Name In {"l_RotateCursor", "l_StyleTransform_MoveCursor", "l_StyleTransform_RotateCursor"}
                Dim Cur = CType(GetType(CtlPPPImager).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Imager), Cursor)
                Assert.NotNull(Cur)
                Assert.NotEqual(IntPtr.Zero, Cur.Handle)
            Next
        End Using
    End Sub

End Class
