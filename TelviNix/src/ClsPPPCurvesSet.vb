Public Class ClsPPPCurvesSet
    Private CurvesSetClc As New Collection

    Public Const ClsPPPCurvesSetInfoStringItemSplitter As String = "<CPCRVset_IS>"
    Public Const ClsPPPCurvesSetInfoStringValueSplitter As String = "<CPCRVset_VS>"

    Private l_CurvesSetName As String

    ''' <summary>
    ''' When no startup curve is passed in, one is built from the other arguments and written back
    ''' through the ByRef parameter. The object itself goes into the collection, so the caller's
    ''' variable refers to the set's first curve.
    ''' </summary>
    Public Sub New(Optional ByVal NewCurvesSetName As String = "Custom Curves Set", Optional ByVal NewCurveName As String = "Default Curve", Optional ByVal NewCurveShape As PPPCommonCurveTypes = PPPCommonCurveTypes.S_ShapedCurve, Optional ByVal ChannelIn As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness, Optional ByVal ChannelOut As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness, Optional ByVal cTens As Single = 0.5, Optional ByVal InitCurveEnabled As Boolean = True, Optional ByRef l_StartupCurve As ClsPPPCustomCurve = Nothing)
        l_CurvesSetName = NewCurvesSetName
        If l_StartupCurve Is Nothing Then
            l_StartupCurve = New ClsPPPCustomCurve(NewCurveName, NewCurveShape, ChannelIn, ChannelOut, cTens, InitCurveEnabled)
        End If
        CurvesSetClc.Add(l_StartupCurve)
    End Sub

    Public Property CurvesSetName() As String
        Get
            Return l_CurvesSetName
        End Get
        Set(ByVal value As String)
            l_CurvesSetName = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the curves actually held. The constructor always adds one curve, and DeleteCurve
    ''' refuses to remove the last one.
    ''' </summary>
    Public ReadOnly Property CurvesCount() As Integer
        Get
            Return CurvesSetClc.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored curve object itself, so changes made through it change the set. An index
    ''' outside 1 to CurvesCount returns Nothing.
    ''' </summary>
    Public Function GetCurveRef(ByVal CurveIDX As Integer) As ClsPPPCustomCurve
        If CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= CurvesSetClc.Count Then
            GetCurveRef = CurvesSetClc(CurveIDX)
        End If
    End Function

    ''' <summary>
    ''' Unlike GetCurveRef, this hands the function's own return variable to the curve's CloneTo and
    ''' returns whatever that fills in. An out-of-range index leaves the result Nothing.
    ''' </summary>
    Public Function GetCurve(ByVal CurveIDX As Integer) As ClsPPPCustomCurve
        If CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= CurvesSetClc.Count Then
            CType(CurvesSetClc(CurveIDX), ClsPPPCustomCurve).CloneTo(GetCurve)
        End If
    End Function

    ''' <summary>
    ''' Overwrites the stored curve in place through CloneTo, so references already obtained from
    ''' GetCurveRef see the new data. An out-of-range index does nothing.
    ''' </summary>
    Public Sub SetCurve(ByVal CurveIDX As Integer, ByRef l_Curve As ClsPPPCustomCurve)
        If CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= CurvesSetClc.Count Then
            l_Curve.CloneTo(CType(CurvesSetClc(CurveIDX), ClsPPPCustomCurve))
        End If
    End Sub

    ''' <summary>
    ''' Stores the result of the curve's CloneTo instead of the caller's object.
    ''' </summary>
    Public Sub AddCurve(ByRef l_CurveToAdd As ClsPPPCustomCurve)
        Dim NewCurve As ClsPPPCustomCurve
        l_CurveToAdd.CloneTo(NewCurve)
        CurvesSetClc.Add(NewCurve)
    End Sub

    ''' <summary>
    ''' Any index is passed straight to Collection.Remove once there is more than one curve.
    ''' Answering No in the prompt leaves the set alone and returns False.
    ''' </summary>
    Public Function DeleteCurve(ByVal CurveIDX As Integer) As Boolean
        If CurvesSetClc.Count > 1 Then
            If MsgBox("Are you sure you want to delete the curve?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                CurvesSetClc.Remove(CurveIDX)
                DeleteCurve = True
            End If
        Else
            MsgBox("You can't delete this curve (every curves set must have at least one curve)")
            DeleteCurve = False
        End If
    End Function

    ''' <summary>
    ''' Example with curves A, B, C: MoveUp(3) clones C, removes it to leave A, B, then inserts it
    ''' before position 2, giving A, C, B. Index 1 returns False.
    ''' </summary>
    Public Function MoveUp(ByVal CurveIDX As Integer) As Boolean
        If CurvesSetClc.Count > 1 Then
            If CurveIDX > 1 Then
                Dim l_CurveToMove As New ClsPPPCustomCurve
                CType(CurvesSetClc(CurveIDX), ClsPPPCustomCurve).CloneTo(l_CurveToMove)
                CurvesSetClc.Remove(CurveIDX)
                ' The moved entry is the new clone, so references taken earlier from GetCurveRef
                ' no longer point into the set.
                CurvesSetClc.Add(l_CurveToMove, , CurveIDX - 1)
                l_CurveToMove = Nothing
                MoveUp = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Example with A, B, C: MoveDown(1) removes A to leave B, C, then inserts the clone after
    ''' position 1, giving B, A, C. The last index returns False.
    ''' </summary>
    Public Function MoveDown(ByVal CurveIDX As Integer) As Boolean
        If CurvesSetClc.Count > 1 Then
            If CurveIDX < CurvesSetClc.Count Then
                Dim l_CurveToMove As New ClsPPPCustomCurve
                CType(CurvesSetClc(CurveIDX), ClsPPPCustomCurve).CloneTo(l_CurveToMove)
                CurvesSetClc.Remove(CurveIDX)
                CurvesSetClc.Add(l_CurveToMove, , , CurveIDX)
                l_CurveToMove = Nothing
                MoveDown = True
            End If
        End If
    End Function

    ''' <summary>
    ''' This makes a deep copy by writing this set to a string and reading it back. No curve objects
    ''' are shared with the destination. A new destination starts with a default curve, but
    ''' SetClassDataFromString replaces it.
    ''' </summary>
    Public Sub CloneTo(ByRef DesCurveSet As ClsPPPCurvesSet)
        If DesCurveSet Is Nothing Then DesCurveSet = New ClsPPPCurvesSet
        DesCurveSet.SetClassDataFromString(GetClassDataToString)
    End Sub

    ''' <summary>
    ''' Each entry is written as name, value splitter, value, item splitter. Each curve's own string
    ''' is embedded as the value of "Curve1", "Curve2" and so on, in collection order.
    ''' SetClassDataFromString looks entries up by these names, so they must match.
    ''' </summary>
    Public Function GetClassDataToString() As String
        GetClassDataToString = CreatePPPInfoStrHeader("PPPCustomCurveStringData", 1, ClsPPPCurvesSetInfoStringItemSplitter, ClsPPPCurvesSetInfoStringValueSplitter)
        GetClassDataToString &= "l_CurvesSetName" & ClsPPPCurvesSetInfoStringValueSplitter & l_CurvesSetName & ClsPPPCurvesSetInfoStringItemSplitter
        ' The count is what the reader uses to know how many "CurveN" entries to fetch.
        GetClassDataToString &= "CurvesCount" & ClsPPPCurvesSetInfoStringValueSplitter & CurvesCount & ClsPPPCurvesSetInfoStringItemSplitter
        Dim CurveIDX As Integer
        Dim l_CurvePtr As ClsPPPCustomCurve
        For CurveIDX = 1 To CurvesSetClc.Count
            l_CurvePtr = CurvesSetClc(CurveIDX)
            GetClassDataToString &= "Curve" & CurveIDX & ClsPPPCurvesSetInfoStringValueSplitter & l_CurvePtr.GetClassDataToString & ClsPPPCurvesSetInfoStringItemSplitter
        Next
    End Function

    ''' <summary>
    ''' Errors jump to ExitPoint, and the function then returns False. The curves are replaced only
    ''' once every entry has been read, so a failed load leaves them unchanged. The name is assigned
    ''' before the entries are read.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        On Error GoTo ExitPoint
        Dim PPPFileInfoItemsCollectionRef As Collection
        If PharsePPP_INFO_STRING(ClsStringData, PPPFileInfoItemsCollectionRef) = False Then Exit Function
        l_CurvesSetName = PPPFileInfoItemsCollectionRef.Item("l_CurvesSetName").FieldValue
        ' For a set with two curves this reads 2, and the loop then fetches "Curve1" and "Curve2".
        Dim FilterLayersCount As Integer = PPPFileInfoItemsCollectionRef.Item("CurvesCount").FieldValue
        Dim l_NewCurvesClc As New Collection
        Dim LayerIDX As Integer
        Dim NewCurvePtr As ClsPPPCustomCurve

        For LayerIDX = 1 To FilterLayersCount
            NewCurvePtr = New ClsPPPCustomCurve

            ' A curve that fails to parse leaves by Exit Function with the default result False.
            If NewCurvePtr.SetClassDataFromString(PPPFileInfoItemsCollectionRef.Item("Curve" & LayerIDX).FieldValue) = False Then Exit Function

            l_NewCurvesClc.Add(NewCurvePtr)
            NewCurvePtr = Nothing
        Next
        CurvesSetClc = l_NewCurvesClc
        SetClassDataFromString = True
        Exit Function
ExitPoint:
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
            Case Else 'Skip the error
                On Error Resume Next
        End Select
    End Function

    Public Sub SaveCurveSet(ByVal FilterFilePath As String)
        ' The old file is deleted first because Binary-mode FilePut does not truncate. A shorter
        ' string would otherwise leave old bytes at the end. A failed delete is ignored, and the
        ' write then goes ahead.
        If IsFileExist(FilterFilePath) Then
            Try
                FileIO.FileSystem.DeleteFile(FilterFilePath)
            Catch ex As Exception
            End Try
        End If
        Dim CurvesSetData As String = GetClassDataToString()
        ' Uses fixed file number 1, which is closed again before the method returns.
        FileOpen(1, FilterFilePath, OpenMode.Binary)
        FilePut(1, CurvesSetData, , False)
        FileClose(1)
    End Sub

    Public Sub LoadCurvesSet(ByVal CurvesSetFilePath As String)
        ' A missing file leaves the set unchanged with no message.
        If IsFileExist(CurvesSetFilePath) = False Then Exit Sub
        FileOpen(1, CurvesSetFilePath, OpenMode.Binary)
        ' Space(LOF(1)) makes a buffer as long as the file, so FileGet reads the whole content
        ' into it.
        Dim FilterStringData As String = Space(LOF(1))
        FileGet(1, FilterStringData, , False)
        FileClose(1)
        ' The Boolean result is not checked, so a load that fails to parse shows nothing to the
        ' caller.
        SetClassDataFromString(FilterStringData)
    End Sub

    ''' <summary>
    ''' Returns True at the first enabled curve whose render mode equals RenderType. Unlike
    ''' RenderSet, RenderAlways is not treated as matching every curve here.
    ''' </summary>
    Public Function IsCurvesToRender(ByVal RenderType As CurveRenderMode) As Boolean
        IsCurvesToRender = False
        If IsNothing(CurvesSetClc) = False Then
            If CurvesSetClc.Count > 0 Then
                Dim CurveIDX As Integer
                Dim CurrCurvePtr As ClsPPPCustomCurve
                For CurveIDX = 1 To CurvesSetClc.Count
                    CurrCurvePtr = CurvesSetClc(CurveIDX)
                    If CurrCurvePtr.CurveEnabled = True Then
                        If CurrCurvePtr.CurveRenderMode = RenderType Then
                            IsCurvesToRender = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Function

    Public Function RenderSet(ByRef l_SrcBmp As Bitmap, ByRef l_SrcMsk As Bitmap, ByVal RenderType As CurveRenderMode) As Boolean
        RenderSet = False
        If IsNothing(CurvesSetClc) = False Then
            If CurvesSetClc.Count > 0 Then
                ' A blank mask of the same size and pixel format is created when none is given.
                ' Because the parameter is ByRef, the caller receives it.
                If l_SrcMsk Is Nothing Then l_SrcMsk = New Bitmap(l_SrcBmp.Width, l_SrcBmp.Height, l_SrcBmp.PixelFormat)
                Dim CurveIDX As Integer
                Dim CurrCurvePtr As ClsPPPCustomCurve
                ' Curves are applied one after another to the same bitmap in collection order, so
                ' MoveUp and MoveDown change the rendered result.
                For CurveIDX = 1 To CurvesSetClc.Count
                    CurrCurvePtr = CurvesSetClc(CurveIDX)
                    If CurrCurvePtr.CurveEnabled = True Then
                        ' Asking for RenderAlways renders every enabled curve, whatever its own
                        ' mode. The result is True if at least one curve was rendered.
                        If RenderType = CurveRenderMode.RenderAlways Or CurrCurvePtr.CurveRenderMode = RenderType Then
                            CurrCurvePtr.RenderCurve(l_SrcBmp, l_SrcMsk)
                            RenderSet = True
                        End If
                    End If
                Next
            End If
        End If
    End Function
End Class
