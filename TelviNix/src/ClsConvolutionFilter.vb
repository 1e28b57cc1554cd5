''' <summary>
''' Holds a convolution kernel of l_FilterWi by l_FilterHe weights, with a K value, a bias and an
''' iteration count, and applies it to a bitmap by passing a flattened copy of the kernel to
''' ApplyFilterToBitmap once per iteration. Its state comes from the default constructor, from a
''' file in a delimited text format or the tagged string format, or from SetClassDataFromString.
''' GetClassDataToString and SetClassDataFromString are the two halves of the tagged format, and
''' SaveFilter, CloneFilterTo and the file constructor all go through them. l_FilterWasInitOK
''' records whether the last load succeeded and gates filtering.
''' </summary>
Public Class ClsConvolutionFilter
    ''' <summary>
    ''' Separators for the tagged string: the item splitter ends each name/value pair and the value
    ''' splitter sits between a name and its value.
    ''' </summary>
    Public Const ClsFilterInfoStringItemSplitter = "<CFLT_IS>"
    Public Const ClsFilterInfoStringValueSplitter = "<CFLT_VS>"

    ''' <summary>
    ''' Set True only after a constructor or SetClassDataFromString finishes without error;
    ''' ApplyConvolutionFilterToBitmap does nothing while it is False.
    ''' </summary>
    Dim l_FilterWasInitOK As Boolean = False

    Dim l_FileFilterName As String
    Dim l_FilterWi As Integer
    Dim l_FilterHe As Integer
    Dim l_FilterKValue As Single
    Dim l_FilterBiasValue As Single
    Dim l_FilterIterations As Integer
    ''' <summary>
    ''' Indexed (x, y) with bounds 0 to l_FilterWi - 1 and 0 to l_FilterHe - 1; only the
    ''' constructors and SetClassDataFromString resize it.
    ''' </summary>
    Dim l_FilterMatrix(,) As Single

    Public Sub New(Optional FileFilterName As String = "", Optional FilterWi As Integer = 3, Optional FilterHe As Integer = 3, _
                   Optional FilterMatrixInitValue As Single = 0, Optional FilterKValue As Single = 0, _
                   Optional FilterBiasValue As Single = 0, Optional FilterIterations As Integer = 1)
        l_FilterWasInitOK = False
        ' An error while sizing or filling the matrix, for example a negative width, jumps to L0
        ' with the flag still False.
        On Error GoTo L0
        l_FilterWasInitOK = False
        l_FileFilterName = FileFilterName
        l_FilterWi = FilterWi
        l_FilterHe = FilterHe
        l_FilterKValue = FilterKValue
        l_FilterBiasValue = FilterBiasValue
        l_FilterIterations = FilterIterations

        ReDim l_FilterMatrix(l_FilterWi - 1, l_FilterHe - 1)

        Dim l_Xcnt As Integer
        Dim l_Ycnt As Integer
        For l_Xcnt = 0 To l_FilterWi - 1
            For l_Ycnt = 0 To l_FilterHe - 1
                l_FilterMatrix(l_Xcnt, l_Ycnt) = FilterMatrixInitValue
            Next
        Next
        l_FilterWasInitOK = True
        Exit Sub
L0:
    End Sub
    Public Sub New(FilterFilePath As String, LoadAsVB6Filter_ByDefault As Boolean)
        l_FilterWasInitOK = False
        l_FilterWasInitOK = False
        If IsFileExist(FilterFilePath) = False Then Exit Sub

        ' With LoadAsVB6Filter_ByDefault False the tagged string format is tried first and the
        ' text format is only a fallback; with True the text format is the only one tried.
        If LoadAsVB6Filter_ByDefault = False Then



            FileOpen(1, FilterFilePath, OpenMode.Binary)
            ' Space(LOF(1)) sizes the string to the whole file so FileGet reads every byte into
            ' it.
            Dim l_StringData As String = Space(LOF(1))
            FileGet(1, l_StringData)
            FileClose(1)

            Try
                If SetClassDataFromString(l_StringData) = True Then
                    l_FilterWasInitOK = True
                    Exit Sub
                End If
            Catch ex As Exception

            End Try


        End If

        Try
            ' Text format: name, width, height, then width times height weights read column by
            ' column (x outer, y inner), then K, bias and iterations; a missing or unparsable
            ' field lands in the Catch with the flag False.
            FileOpen(1, FilterFilePath, OpenMode.Input)
            Input(1, l_FileFilterName)
            Input(1, l_FilterWi)
            Input(1, l_FilterHe)
            ReDim l_FilterMatrix(l_FilterWi - 1, l_FilterHe - 1)

            Dim l_Xcnt As Integer
            Dim l_Ycnt As Integer
            For l_Xcnt = 0 To l_FilterWi - 1
                For l_Ycnt = 0 To l_FilterHe - 1
                    Input(1, l_FilterMatrix(l_Xcnt, l_Ycnt))
                Next
            Next

            Input(1, l_FilterKValue)
            Input(1, l_FilterBiasValue)
            Input(1, l_FilterIterations)
            FileClose(1)
            l_FilterWasInitOK = True

        Catch ex As Exception
            FileClose(1)
        End Try
    End Sub

    Public Sub ApplyConvolutionFilterToBitmap(ByRef l_Bmp As Bitmap)
        ' No pass runs when the last load failed or when l_FilterIterations is zero or negative.
        If l_FilterWasInitOK = False Then Exit Sub
        Dim l_FlatFilterArray(l_FilterWi * l_FilterHe - 1) As Single

        Dim l_Cnt As Integer = 0
        Dim yy As Integer
        Dim xx As Integer
        ' Flattens row by row, so weight (x, y) lands at index y * l_FilterWi + x; in a 3x3
        ' kernel, weight (2, 1) goes to index 5.
        For yy = 0 To l_FilterHe - 1
            For xx = 0 To l_FilterWi - 1
                l_FlatFilterArray(l_Cnt) = l_FilterMatrix(xx, yy)
                l_Cnt = l_Cnt + 1
            Next
        Next

        Dim Iteration As Integer
        ' Each pass hands the same l_Bmp reference to ApplyFilterToBitmap with the same flat
        ' kernel, K and bias.
        For Iteration = 1 To l_FilterIterations

            ApplyFilterToBitmap(l_Bmp, l_FilterWi, l_FilterHe, l_FlatFilterArray, l_FilterKValue, l_FilterBiasValue, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        Next

    End Sub

    Public Function GetClassDataToString() As String
        Dim l_StringData As String

        ' After the header comes one name, value splitter, value, item splitter group per field;
        ' these field names are the keys SetClassDataFromString looks up, so both must change
        ' together.
        l_StringData = CreatePPPInfoStrHeader("FilterStringData", 1, ClsFilterInfoStringItemSplitter, ClsFilterInfoStringValueSplitter)

        l_StringData = l_StringData & "l_FileFilterName" & ClsFilterInfoStringValueSplitter & l_FileFilterName & ClsFilterInfoStringItemSplitter

        l_StringData = l_StringData & "l_FilterWi" & ClsFilterInfoStringValueSplitter & l_FilterWi & ClsFilterInfoStringItemSplitter

        l_StringData = l_StringData & "l_FilterHe" & ClsFilterInfoStringValueSplitter & l_FilterHe & ClsFilterInfoStringItemSplitter

        l_StringData = l_StringData & "l_FilterKValue" & ClsFilterInfoStringValueSplitter & l_FilterKValue & ClsFilterInfoStringItemSplitter

        l_StringData = l_StringData & "l_FilterBiasValue" & ClsFilterInfoStringValueSplitter & l_FilterBiasValue & ClsFilterInfoStringItemSplitter

        l_StringData = l_StringData & "l_FilterIterations" & ClsFilterInfoStringValueSplitter & l_FilterIterations & ClsFilterInfoStringItemSplitter

        Dim l_MatrixCurnelStr As String = ""
        Dim l_Xcnt As Integer
        Dim l_Ycnt As Integer
        ' Weights are written row by row and joined by "~", so a 2x1 kernel holding 1 and -2 gives
        ' "1~-2".
        For l_Ycnt = 0 To l_FilterHe - 1
            For l_Xcnt = 0 To l_FilterWi - 1
                l_MatrixCurnelStr = l_MatrixCurnelStr & l_FilterMatrix(l_Xcnt, l_Ycnt) & "~"
            Next
        Next
        ' Drops the trailing "~" left by the loop.
        l_MatrixCurnelStr = Mid(l_MatrixCurnelStr, 1, Len(l_MatrixCurnelStr) - 1)

        l_StringData = l_StringData & "MatrixCurnelStr" & ClsFilterInfoStringValueSplitter & l_MatrixCurnelStr & ClsFilterInfoStringItemSplitter

        GetClassDataToString = l_StringData
    End Function

    Public Function SetClassDataFromString(ClsStringData As String) As Boolean
        On Error GoTo L0
        ' Fields assigned before a failure keep their new values; only the cleared flag records
        ' that the load failed.
        l_FilterWasInitOK = False

        Dim l_StringData As String
        Dim l_ArrStr() As String
        Dim l_ArrIdx As Integer

        Dim l_Ret As Boolean = False
        Dim l_Coll As Collection
        ' PharsePPP_INFO_STRING fills l_Coll keyed by field name; a failed parse exits with the
        ' function's default False.
        If PharsePPP_INFO_STRING(ClsStringData, l_Coll) = False Then Exit Function


        ' Looking up a key that is absent raises an error, which goes to L0 and returns False.
        l_FileFilterName = l_Coll("l_FileFilterName").FieldValue
        l_FilterWi = l_Coll("l_FilterWi").FieldValue
        l_FilterHe = l_Coll("l_FilterHe").FieldValue
        l_FilterKValue = l_Coll("l_FilterKValue").FieldValue
        l_FilterBiasValue = l_Coll("l_FilterBiasValue").FieldValue
        l_FilterIterations = l_Coll("l_FilterIterations").FieldValue

        ReDim l_FilterMatrix(l_FilterWi - 1, l_FilterHe - 1)

        l_StringData = l_Coll("MatrixCurnelStr").FieldValue
        l_ArrStr = Split(l_StringData, "~")
        l_ArrIdx = 0

        Dim l_Xcnt As Integer
        Dim l_Ycnt As Integer
        ' Tokens are read in the same row-by-row order GetClassDataToString writes them; fewer
        ' than width times height tokens raises an out-of-range error and returns False, while
        ' extra tokens are ignored.
        For l_Ycnt = 0 To l_FilterHe - 1
            For l_Xcnt = 0 To l_FilterWi - 1
                l_FilterMatrix(l_Xcnt, l_Ycnt) = CSng(l_ArrStr(l_ArrIdx))
                l_ArrIdx = l_ArrIdx + 1
            Next
        Next

        l_Ret = True

        l_FilterWasInitOK = True
        SetClassDataFromString = l_Ret
        Exit Function
L0:

        ' Any error returns False and leaves the flag cleared.
        Select Case Err.Number

            Case -1002002
                l_Ret = False

                SetClassDataFromString = l_Ret
                Exit Function

        End Select

        SetClassDataFromString = False

    End Function

    Public Sub CloneFilterTo(ByRef DesGradCls As ClsConvolutionFilter)
        ' A Nothing destination gets a new default instance, which the ByRef parameter hands back
        ' to the caller; copying through the string format gives the destination its own newly
        ' sized matrix array.
        If DesGradCls Is Nothing Then DesGradCls = New ClsConvolutionFilter
        DesGradCls.SetClassDataFromString(Me.GetClassDataToString())
    End Sub

    Public Sub SaveFilter(FilterFilePath As String)

        ' Deleting first matters because Binary mode writes over an existing file from its start
        ' without shortening it, so a shorter string would leave old bytes at the end; a failed
        ' delete is ignored.
        If IsFileExist(FilterFilePath) = True Then
            Try
                FileIO.FileSystem.DeleteFile(FilterFilePath)
            Catch ex As Exception

            End Try
        End If

        Dim l_String As String = GetClassDataToString()

        FileOpen(1, FilterFilePath, OpenMode.Binary)
        ' In Binary mode the string is written without a length prefix, which matches the file
        ' constructor reading the whole file back as one string.
        FilePut(1, l_String)
        FileClose(1)

    End Sub

    Public Property ClassFileFilterName As String
        Get
            ClassFileFilterName = l_FileFilterName
        End Get
        Set(value As String)
            l_FileFilterName = value
        End Set
    End Property

    Public Property ClassFilterKValue As Single
        Get
            ClassFilterKValue = l_FilterKValue
        End Get
        Set(value As Single)
            l_FilterKValue = value
        End Set
    End Property

    Public Property ClassFilterBiasValue As Single
        Get
            ClassFilterBiasValue = l_FilterBiasValue
        End Get
        Set(value As Single)
            l_FilterBiasValue = value
        End Set
    End Property

    Public Property ClassFilterIterations As Integer
        Get
            ClassFilterIterations = l_FilterIterations
        End Get
        Set(value As Integer)
            l_FilterIterations = value
        End Set
    End Property

    ''' <summary>
    ''' Indices outside the current matrix bounds are silently ignored; the matrix size cannot be
    ''' changed here.
    ''' </summary>
    Public Sub SetMatrixValue(Xidx As Integer, Yidx As Integer, mValue As Single)
        Try
            l_FilterMatrix(Xidx, Yidx) = mValue
        Catch ex As Exception

        End Try

    End Sub
End Class
