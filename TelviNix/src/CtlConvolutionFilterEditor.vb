' A WinForms user control for editing a convolution filter: kernel size and values, iteration
' count, K divisor, bias and file name. EditFilter takes the filter and keeps the object returned
' by CloneFilterTo in l_RelatedConvolutionFilter. It then fills the controls through
' SetControlLayout from the filter's serialized string. Handlers for text boxes and grid cells
' write each valid change into that object, mark it edited and raise FilterChanged so the host can
' refresh a preview. OK hands the edited object back with flags for a name change and a new
' filter. Cancel asks before discarding edits.
Partial Public Class CtlConvolutionFilterEditor

    Public Event BtnCancelClicked(ByVal NeedRefreshPreview As Boolean)
    ''' <summary>
    ''' l_FilterNameChanged compares the name captured in EditFilter with the filter's name when OK
    ''' is pressed.
    ''' </summary>
    Public Event BtnOKClicked(ByRef l_EditedFilter As ClsConvolutionFilter, ByVal l_FilterNameChanged As Boolean, ByVal l_NewFilterCreated As Boolean)
    Public Event BtnHelpClicked()
    Public Event FilterChanged(ByRef l_EditedFilter As ClsConvolutionFilter)

    ''' <summary>
    ''' The object every handler writes into; it is set only by EditFilter, so handlers assume
    ''' EditFilter ran first.
    ''' </summary>
    Dim l_RelatedConvolutionFilter As ClsConvolutionFilter

    ''' <summary>
    ''' Name at load time, compared in BtnOK_Click to detect a rename.
    ''' </summary>
    Dim l_SrcFilterFileName As String
    ''' <summary>
    ''' Dirty flag: set by any accepted change, cleared only when EditFilter loads a filter, and
    ''' read by Cancel.
    ''' </summary>
    Dim FilterWasEdit As Boolean = False

    Dim NewFilterCreated As Boolean = False

    Public Function EditFilter(ByRef l_Filter As ClsConvolutionFilter, Optional ByVal l_NewFilterCreated As Boolean = False) As Boolean

        On Error GoTo L0

        If l_Filter Is Nothing Then
            EditFilter = False
            Exit Function
        End If

        FilterWasEdit = False

        BtnOK.Text = "Save Filter"

        l_RelatedConvolutionFilter = Nothing

        ' The reference is cleared first so the editor only uses what CloneFilterTo puts back, not
        ' a filter from an earlier session.
        l_Filter.CloneFilterTo(l_RelatedConvolutionFilter)

        'Save filter name in order to detect changes
        'when exiting dialog later.
        NewFilterCreated = l_NewFilterCreated
        l_SrcFilterFileName = l_RelatedConvolutionFilter.ClassFileFilterName

        ' The controls are filled from the filter's serialized string, not from its properties.
        SetControlLayout(l_RelatedConvolutionFilter.GetClassDataToString())

        EditFilter = True

        Exit Function
L0:
        EditFilter = False

    End Function

    Private Function SetControlLayout(ByVal ClsConvolutionFilter_ClsStringData As String) As Boolean

        On Error GoTo lerr

        Dim POSCltn As Collection
        Dim FilterH As Integer
        Dim FilterW As Integer
        Dim CurnelStr As String

        Dim MtrxCurnelValues() As String
        Dim StrI As Integer

        Dim ifi As Integer
        Dim jfj As Integer

        SetControlLayout = False

        ' Handlers are detached while controls are filled, so loading does not set FilterWasEdit
        ' or raise FilterChanged for each value.
        RemoveHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
        RemoveHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
        RemoveHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
        RemoveHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged

        'Intitialize Filter properties
        POSCltn = Nothing

        ' If the string cannot be parsed, the function returns False before the grid or handlers
        ' are touched.
        If PharsePPP_INFO_STRING(ClsConvolutionFilter_ClsStringData, POSCltn) = False Then
            Exit Function
        End If

        TxtFilterName.Text = POSCltn.Item("l_FileFilterName").FieldValue
        TxtIterations.Text = POSCltn.Item("l_FilterIterations").FieldValue
        TxtFilterK.Text = POSCltn.Item("l_FilterKValue").FieldValue
        TxtFilterBias.Text = POSCltn.Item("l_FilterBiasValue").FieldValue

        FilterW = POSCltn.Item("l_FilterWi").FieldValue
        FilterH = POSCltn.Item("l_FilterHe").FieldValue

        CurnelStr = POSCltn.Item("MatrixCurnelStr").FieldValue
        ' Kernel values come as one "~"-separated list in row-major order.
        MtrxCurnelValues = Split(CurnelStr, "~")

        StrI = 0

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        For ifi = 0 To FilterW - 1
            ' The column header is the 1-based index, so a width of 3 shows columns 1, 2 and 3.
            DataGridView1.Columns.Add("X" & CStr(ifi), ifi + 1)
            DataGridView1.Columns(ifi).Width = 40
        Next

        DataGridView1.Rows.Add(FilterH)

        For jfj = 0 To FilterH - 1
            For ifi = 0 To FilterW - 1
                ' StrI walks the list row by row, so it equals jfj * FilterW + ifi; with a width
                ' of 3, row 1 column 2 reads entry 5.
                DataGridView1.Rows(jfj).Cells(ifi).Value = MtrxCurnelValues(StrI)
                StrI = StrI + 1
            Next
        Next

        AddHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
        AddHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
        AddHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
        AddHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged

        SetControlLayout = True

        Exit Function
lerr:
        ' Error -1002002 ends the load with False; any other error skips the failing statement and
        ' loading carries on.
        Select Case Err.Number
            Case -1002002
                SetControlLayout = False
                Exit Function
        End Select
        Resume Next
    End Function

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' The name is checked as typed in the box, and nothing is raised when it fails.
        If IsValidFileNameOrPath(TxtFilterName.Text) = True Then
            RaiseEvent BtnOKClicked(l_RelatedConvolutionFilter, IIf(l_SrcFilterFileName <> l_RelatedConvolutionFilter.ClassFileFilterName, True, False), NewFilterCreated)
        Else
            MsgBox("Invalid Filter Filename")
        End If

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        If FilterWasEdit Then
            Select Case MsgBox(Replace("~ has been modified" & vbCrLf & _
                                       "Save Changes?", "~", TxtFilterName.Text), MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    ' "Yes" goes through the OK path, including its name check.
                    BtnOK_Click(sender, e)
                Case MsgBoxResult.No
                    ' "No" passes True because edits exist, so the host can refresh its preview
                    ' back to the saved filter.
                    RaiseEvent BtnCancelClicked(FilterWasEdit)
                ' Cancel and the other results raise nothing, so the editor stays open with its
                ' edits.
                Case MsgBoxResult.Cancel
                Case MsgBoxResult.Abort
                Case MsgBoxResult.Retry
                Case MsgBoxResult.Ignore
            End Select
        Else
            RaiseEvent BtnCancelClicked(FilterWasEdit)
        End If
    End Sub

    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        RaiseEvent BtnHelpClicked()
    End Sub

    Private Sub TxtIterations_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsNumeric(TxtIterations.Text) = True Then
            ' Only whole values from 1 to 30 are applied while typing; other values wait for
            ' LostFocus to clamp them.
            If Val(TxtIterations.Text) >= 1 And Val(TxtIterations.Text) <= 30 Then
                l_RelatedConvolutionFilter.ClassFilterIterations = CInt(TxtIterations.Text)
                SetFilterNeedRefreshRelateds()
            End If
        End If
    End Sub

    Private Sub TxtIterations_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIterations.LostFocus
        If IsNumeric(TxtIterations.Text) = True Then
            ' Int rounds down first, so "4.7" becomes 4 and "-0.5" becomes -1, which is then
            ' clamped to 1.
            TxtIterations.Text = Int(TxtIterations.Text)
            If Val(TxtIterations.Text) >= 1 And Val(TxtIterations.Text) <= 30 Then
            ElseIf Val(TxtIterations.Text) > 30 Then
                ' Assigning Text also fires TextChanged, which applies the clamped value; the
                ' lines below then set it again directly.
                TxtIterations.Text = 30
                l_RelatedConvolutionFilter.ClassFilterIterations = CInt(TxtIterations.Text)
                FilterWasEdit = True
                RaiseEvent FilterChanged(l_RelatedConvolutionFilter)
            ElseIf Val(TxtIterations.Text) < 1 Then
                TxtIterations.Text = 1
                l_RelatedConvolutionFilter.ClassFilterIterations = CInt(TxtIterations.Text)
                SetFilterNeedRefreshRelateds()
            End If
        Else
            ' Non-numeric text resets iterations to 1.
            TxtIterations.Text = 1
            l_RelatedConvolutionFilter.ClassFilterIterations = CInt(TxtIterations.Text)
            SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterK_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsNumeric(TxtFilterK.Text) = True Then
            l_RelatedConvolutionFilter.ClassFilterKValue = CSng(TxtFilterK.Text)
            SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterK_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFilterK.LostFocus
        If IsNumeric(TxtFilterK.Text) = False Then
            ' Non-numeric K falls back to 1 on leaving the box, and bias below falls back to 0.
            TxtFilterK.Text = 1
            l_RelatedConvolutionFilter.ClassFilterKValue = CSng(TxtFilterK.Text)
            SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterBias_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IsNumeric(TxtFilterBias.Text) = True Then
            l_RelatedConvolutionFilter.ClassFilterBiasValue = CSng(TxtFilterBias.Text)
            SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterBias_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFilterBias.LostFocus
        If IsNumeric(TxtFilterBias.Text) = False Then
            TxtFilterBias.Text = 0
            l_RelatedConvolutionFilter.ClassFilterBiasValue = CSng(TxtFilterBias.Text)
            SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterName_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFilterName.LostFocus
        ' The name reaches the filter only here, and BtnOK_Click's rename check reads it from the
        ' filter.
        l_RelatedConvolutionFilter.ClassFileFilterName = TxtFilterName.Text
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If IsNumeric(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = False Then
            ' Writing 0 raises this event again, and the nested call stores the 0 before this one
            ' continues.
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
        End If
        ' SetMatrixValue is called with column first, then row.
        l_RelatedConvolutionFilter.SetMatrixValue(e.ColumnIndex, e.RowIndex, CSng(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value))
        SetFilterNeedRefreshRelateds()
    End Sub

    ''' <summary>
    ''' Single point for marking the filter dirty and telling the host to refresh.
    ''' </summary>
    Private Sub SetFilterNeedRefreshRelateds()
        FilterWasEdit = True
        RaiseEvent FilterChanged(l_RelatedConvolutionFilter)
    End Sub

    Private Sub BtnAutoCalcDiviso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAutoCalcDiviso.Click

        Dim columSum As Single = 0
        Dim if_calc As Integer
        Dim jf_calc As Integer

        For if_calc = 0 To DataGridView1.Columns.Count - 1
            For jf_calc = 0 To DataGridView1.Rows.Count - 1
                ' Sums every cell of the kernel into one divisor.
                columSum = columSum + DataGridView1.Rows(jf_calc).Cells(if_calc).Value
            Next
        Next

        ' A zero sum becomes 1, so a kernel of 8 surrounded by eight -1s gets K = 1; a 3x3 kernel
        ' of all ones gets K = 9.
        If columSum = 0 Then
            columSum = 1
        End If

        ' Setting the text fires TxtFilterK_TextChanged, which stores K and raises FilterChanged.
        TxtFilterK.Text = columSum

    End Sub

End Class
