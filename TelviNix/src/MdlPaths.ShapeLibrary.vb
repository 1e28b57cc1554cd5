' Builds the shape-library catalogue and reads stored shape path text, with a reversible numeric
' shift for path strings. Load_ShapesLibList fills the module's ShapesLibList array with one entry
' per library. Each entry is tagged with a pathType id and gets its item count by looking up that
' id. LoadGdipHQPathFromFile reads a whole file, passes it through DeConvPath and strips spaces
' and line breaks, so files saved either shifted by ConvPath or as plain text both come back as
' plain path text. ConvPath and DeConvPath undo each other, keyed on a leading marker string, and
' ConvPath returns text that already carries the marker unchanged, so a path is never shifted
' twice.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Module MdlPaths
    ''' <summary>
    ''' Members up to Banners take implicit values 0 to 8, and the next block restarts explicitly at
    ''' 9, so inserting a member into the first block would give two names the value 9.
    ''' </summary>
    Public Enum pathType
        '====Only For OLD Buttons Loading Control
        Geometric = 0
        Arrows
        Stars
        ChatBalloons
        CommonShapes
        TabsAndCrads
        Buttons
        Flowcharts
        Banners
        '===================================================
        pathType_Arrows_1 = 9
        pathType_CommonShapes_1 = 10
        pathType_Elements_1 = 11
        pathType_Stars_1 = 12
        pathType_Geometric_1 = 13
        pathType_Animals_1 = 14
        pathType_Animals_2 = 15
        ''' <summary>
        ''' Kept at 1000, well clear of the library ids 0 to 15 above.
        ''' </summary>
        PathForInnerUse = 1000
    End Enum
    ''' <summary>
    ''' ReDim discards any earlier contents, so each call rebuilds the list from scratch. The
    ''' fifteen entries fill indices 0 to 14 in the order written here, which places each library's
    ''' (1) and (2) parts next to each other rather than following enum order, and Banners gets no
    ''' entry.
    ''' </summary>
    Public Sub Load_ShapesLibList()
        Dim lCounter As Long

        ' Upper bound 14 gives exactly the fifteen slots filled below; adding a library means
        ' raising this bound too, or the extra assignment falls outside the array.
        ReDim ShapesLibList(14)

        lCounter = 0
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.Geometric
        ShapesLibList(lCounter).ShapeLib_Caption = "Geometric Shapes (1)"
        ' The item count is looked up from the id stored on the line above, so the id must be set
        ' before this line in every block.
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Geometric_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Geometric Shapes (2)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.Arrows
        ShapesLibList(lCounter).ShapeLib_Caption = "Arrows (1)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Arrows_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Arrows (2)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Animals_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Animals (1)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Animals_2
        ShapesLibList(lCounter).ShapeLib_Caption = "Animals (2)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.Stars
        ' Doubled quotes are VB's escape for a literal quote, so the caption reads Stars & "Blows"
        ' (1).
        ShapesLibList(lCounter).ShapeLib_Caption = "Stars & ""Blows"" (1)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Stars_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Stars & ""Blows"" (2)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.ChatBalloons
        ShapesLibList(lCounter).ShapeLib_Caption = "Chat ""Balloons"""
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.CommonShapes
        ShapesLibList(lCounter).ShapeLib_Caption = "Common Shapes (1)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_CommonShapes_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Common Shapes (2)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.pathType_Elements_1
        ShapesLibList(lCounter).ShapeLib_Caption = "Elements (1)"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.TabsAndCrads
        ShapesLibList(lCounter).ShapeLib_Caption = "Cards And Tabs"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.Buttons
        ShapesLibList(lCounter).ShapeLib_Caption = "Buttons"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        lCounter = lCounter + 1
        ShapesLibList(lCounter) = New ShapeLibFiled
        ShapesLibList(lCounter).ShapeLib_Id = pathType.Flowcharts
        ShapesLibList(lCounter).ShapeLib_Caption = "Flowcharts"
        ShapesLibList(lCounter).ShapeLib_ItemsCount = (LibraryItemsCount(ShapesLibList(lCounter).ShapeLib_Id))

        ' Leaves lCounter at 15, the number of entries written; nothing further reads it here.
        lCounter = lCounter + 1
    End Sub
#Region "Pattern Library Caption & Files Reading Subs"
    ''' <summary>
    ''' Returns an empty string when the file does not exist; otherwise the result is the decoded
    ''' text with all spaces and CR/LF pairs removed.
    ''' </summary>
    Public Function LoadGdipHQPathFromFile(ByVal lFilePath As String) As String
        Dim MyNewPath As String = "", Temp1 As String = ""
        '==============================
        'Begin File Loading
        If Not IsFileExist(lFilePath) Then LoadGdipHQPathFromFile = MyNewPath : Exit Function
        '==============================
        FileOpen(1, lFilePath, OpenMode.Binary)
        '================================
        Temp1 = Space(LOF(1))
        ' The buffer was sized to LOF(1) spaces, and a string read in Binary mode takes as many
        ' bytes as its length, so this one call reads the whole file.
        FileGet(1, Temp1)  'temp place for patterndats
        ' File number 1 is closed before decoding, so the handle is free again for the next
        ' caller.
        FileClose(1)
        ' Decoding runs before the space and line-break removal; text without the marker passes
        ' through DeConvPath unchanged.
        Temp1 = DeConvPath(Temp1)
        Temp1 = Replace(Temp1, " ", "")           '}## "Remove all Spacer from Path-Data
        Temp1 = Replace(Temp1, Chr(13) & Chr(10), "") '}## "Remove all Spacer from Path-Data
        '================================
        MyNewPath = Temp1
        LoadGdipHQPathFromFile = MyNewPath
        Exit Function
    End Function
#End Region
    '##################################

    Public Function ConvPath(ByVal SrcPathStr As String) As String
        '¬======================================================================================
        'ConvPath Function: this will make the Path More "Security" :-)
        '¬======================================================================================
        Dim I As Long, TempArr As Object
        ' Text that already begins with this marker is returned as it is, so converting twice
        ' leaves the first conversion intact.
        Dim PathConvMarq As String = "PPP_Path_Converted"
        '################################################################
        If Mid(SrcPathStr, 1, Len(PathConvMarq)) = PathConvMarq Then ConvPath = SrcPathStr : Exit Function
        '################################################################
        TempArr = Split(SrcPathStr, ",")
        ' The first comma-separated field is copied without any shift; only fields from index 1 on
        ' are changed.
        ConvPath = TempArr(0)
        For I = 1 To UBound(TempArr)
            ConvPath = ConvPath & ","
            If IsNumeric(TempArr(I)) Then
                ConvPath = ConvPath & CDbl(TempArr(I) + ((I Mod 4) * 25 + I))
            Else
                ConvPath = ConvPath & TempArr(I)
            End If
        Next
        ' The marker is prepended last, directly before the first field with no separator, which
        ' is the exact layout DeConvPath cuts off with Mid.
        ConvPath = PathConvMarq & ConvPath
    End Function
    Public Function DeConvPath(ByVal SrcPathStr As String) As String
        Dim I As Long, TempArr As Object
        Dim PathConvMarq As String = "PPP_Path_Converted"
        '################################################################
        If Mid(SrcPathStr, 1, Len(PathConvMarq)) = PathConvMarq Then
        Else
            DeConvPath = SrcPathStr : Exit Function
        End If
        '################################################################
        TempArr = Split(Mid(SrcPathStr, Len(PathConvMarq) + 1), ",")
        DeConvPath = TempArr(0)
        For I = 1 To UBound(TempArr)
            DeConvPath = DeConvPath & ","
            If IsNumeric(TempArr(I)) Then
                ' Uses the same position formula as ConvPath, so fields must keep their order and
                ' count between the two calls for the offsets to cancel.
                DeConvPath = DeConvPath & CDbl(TempArr(I) - ((I Mod 4) * 25 + I))
            Else
                DeConvPath = DeConvPath & TempArr(I)
            End If
        Next
    End Function
End Module
