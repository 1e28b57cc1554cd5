' Handles events from the function-file browser and from the convolution-filter and curves-set
' editors on the raster-actions form, covering file deletion, creation, editing and saving. Each
' handler stores the object the preview should use in AdditionalFunctionSpecialParms before
' refreshing the preview. The refresh runs at once through PreformRasterActionPreview, or is
' deferred by restarting TimerFunctionBrowserPreviewRefresh. Opening an editor calls BreakBrowse
' and hides the browser. OK and Cancel bring the browser back, and RefreshAll runs when the browse
' was broken or a file name changed.
Imports PPPCommonFrameWork.ColorTypeConvertingAndPPPCommonFunctions
Imports System.Drawing.Drawing2D
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form


    Private Sub CtlFunctionsBrowser_DeleteFunctionFile(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.DeleteFunctionFile

        Dim MsgAns As MsgBoxResult

        MsgAns = MsgBox("Are you sure you want to delete the file(s)?", MsgBoxStyle.YesNo)

        If MsgAns = MsgBoxResult.Yes Then
            Try
                ' With UIOption.AllDialogs, cancelling the shell dialog raises
                ' OperationCanceledException, which the empty catch below swallows without
                ' refreshing the browser.
                FileIO.FileSystem.DeleteFile(FunctionFilePath, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin)
                CtlFunctionsBrowser.RefreshAll()
            Catch ex As OperationCanceledException

            Catch ex As Exception
                ' Any other failure is reported, and the browser is refreshed because some files
                ' may already be gone.
                MsgBox(ex.Message)
                CtlFunctionsBrowser.RefreshAll()
            End Try

        End If


    End Sub

    ''' <summary>
    ''' The branch is chosen by the current raster action. A new convolution filter is written to
    ''' disk before its editor opens, so the file exists even if editing is later cancelled. A new
    ''' curves set is only built in memory with defaults and is written on OK.
    ''' </summary>
    Private Sub CtlFunctionsBrowser_CreatNewFunctionFile() Handles CtlFunctionsBrowser.CreatNewFunctionFile

        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then

            Dim MsgAns As MsgBoxResult
            Dim l_NewConvFilter As ClsConvolutionFilter
            Dim MyNewFltfrm As New FrmNewConvolutionFilter

            l_NewConvFilter = MyNewFltfrm.CreateNewFilter

            If l_NewConvFilter IsNot Nothing Then
                ' For example, a CurrentPath of "C:\F" and a filter name of "Blur" give
                ' "C:\F\Blur.flt".
                Dim NewFltPath As String = CtlFunctionsBrowser.CurrentPath & "\" & l_NewConvFilter.ClassFileFilterName & ".flt"

                If IsFileExist(NewFltPath) Then
                    MsgAns = MsgBox(Replace("~ already exists, Do you want to replace it?", "~", NewFltPath), MsgBoxStyle.YesNo)
                    ' Declining the overwrite leaves the whole handler, so nothing is saved or
                    ' shown.
                    If MsgAns <> MsgBoxResult.Yes Then Exit Sub
                End If
                l_NewConvFilter.SaveFilter(NewFltPath)

                AdditionalFunctionSpecialParms = l_NewConvFilter

                ' The browser is swapped for the editor only when EditFilter returns True.
                If CtlFunctionFilterEditor.EditFilter(l_NewConvFilter, True) Then
                    CtlFunctionsBrowser.BreakBrowse()
                    CtlFunctionsBrowser.Visible = False
                    CtlFunctionFilterEditor.Visible = True

                    Dim l_TempHourGlass As ClsHourGlass
                    l_TempHourGlass = New ClsHourGlass

                    ' Turning the timer off and on restarts its interval, so the preview refresh
                    ' waits for the next tick instead of running now.
                    TimerFunctionBrowserPreviewRefresh.Enabled = False
                    TimerFunctionBrowserPreviewRefresh.Enabled = True

                End If

                MyNewFltfrm = Nothing

            End If

        End If

        ' This is a separate If rather than ElseIf, but it compares against a different action
        ' member, so at most one branch runs.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then

            Dim CurveSetName As String = "Custom Curves Set"
            Dim DefaultCurveMode As PPPCommonCurveTypes = PPPCommonCurveTypes.OutEqualToIn
            Dim DefaultCurve As String = "Default Curve"
            Dim CurveSetApplyMode As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness
            Dim CurveSetSplitChannel As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness
            Dim CurveSplitValue As Single = 0.5
            Dim CurveShowCurve As Boolean = True

            Dim L_NewCurveSet As ClsPPPCurvesSet
            L_NewCurveSet = New ClsPPPCurvesSet(CurveSetName, DefaultCurve, DefaultCurveMode, CurveSetApplyMode, CurveSetSplitChannel, CurveSplitValue, CurveShowCurve, Nothing)
            AdditionalFunctionSpecialParms = L_NewCurveSet

            ' The preview is rendered with the default set before the editor is linked to it.
            PreformRasterActionPreview()

            CtlFunctionCurvesSetEditor.LinkToPPPCurvesSet(L_NewCurveSet, False, True, True)

            CtlFunctionsBrowser.BreakBrowse()
            CtlFunctionsBrowser.Visible = False
            CurveSetGB.Visible = True
        End If


    End Sub

    Private Sub CtlFunctionFilterEditor_FilterChanged(ByRef l_EditedFilter As ClsConvolutionFilter) Handles CtlFunctionFilterEditor.FilterChanged

        Dim l_TempHourGlass As ClsHourGlass
        l_TempHourGlass = New ClsHourGlass

        ' A new filter object receives the edited filter's settings, so
        ' AdditionalFunctionSpecialParms does not refer to the editor's own instance.
        AdditionalFunctionSpecialParms = New ClsConvolutionFilter("", 3, 3, 0, 0, 0, 1)
        l_EditedFilter.CloneFilterTo(AdditionalFunctionSpecialParms)

        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True

    End Sub

    ''' <summary>
    ''' Cancel restores the browser. When the preview shows unsaved edits, the filter is rebuilt
    ''' from the browser's current file and previewed again, so the preview matches what is on disk.
    ''' </summary>
    Private Sub CtlFunctionFilterEditor_BtnCancelClicked(NeedRefreshPreview As Boolean) Handles CtlFunctionFilterEditor.BtnCancelClicked

        CtlFunctionsBrowser.Visible = True
        CtlFunctionFilterEditor.Visible = False

        If NeedRefreshPreview Then
            Dim l_TempHourGlass As ClsHourGlass
            l_TempHourGlass = New ClsHourGlass
            AdditionalFunctionSpecialParms = New ClsConvolutionFilter(CtlFunctionsBrowser.CurrentFile, False)

            PreformRasterActionPreview()
        End If

        If CtlFunctionsBrowser.LastBrowseBreacked Then CtlFunctionsBrowser.RefreshAll()

    End Sub

    Private Sub CtlFunctionFilterEditor_BtnOKClicked(ByRef l_EditedFilter As ClsConvolutionFilter, l_FilterNameChanged As Boolean, l_NewFilterCreated As Boolean) Handles CtlFunctionFilterEditor.BtnOKClicked

        Dim TestPath As String = CtlFunctionsBrowser.CurrentPath & "\" & l_EditedFilter.ClassFileFilterName & ".flt"
        Dim MsgAns As MsgBoxResult

        ' The overwrite prompt appears only after a rename. An unchanged name overwrites its own
        ' file silently.
        If l_FilterNameChanged AndAlso IsFileExist(TestPath) Then
            MsgAns = MsgBox(Replace("~ already exists, Do you want to replace it?", "~", TestPath), MsgBoxStyle.YesNo)
            ' Only an explicit No aborts. The editor stays visible, so the user can choose another
            ' name.
            If MsgAns = MsgBoxResult.No Then Exit Sub
        End If

        CtlFunctionsBrowser.Visible = True
        CtlFunctionFilterEditor.Visible = False

        l_EditedFilter.SaveFilter(TestPath)

        ' A new or renamed file needs a full list rebuild and reselection. Otherwise only the
        ' edited file's thumbnail is redrawn.
        If l_FilterNameChanged Or l_NewFilterCreated Then
            CtlFunctionsBrowser.RefreshAll()
            CtlFunctionsBrowser.SelectedFileName = TestPath
        Else
            CtlFunctionsBrowser.RefreshSelectedThumb(TestPath)
        End If

    End Sub

    Private Sub CtlFunctionCurvesSetEditor_BtnCancelClicked(NeedRefreshPreview As Boolean) Handles CtlFunctionCurvesSetEditor.BtnCancelClicked

        CtlFunctionsBrowser.Visible = True
        CurveSetGB.Visible = False

        If NeedRefreshPreview Then
            Dim l_TempHourGlass As ClsHourGlass
            l_TempHourGlass = New ClsHourGlass
            ' A default set is built first and then filled from the current file, which undoes
            ' unsaved edits in the preview.
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True, Nothing)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(CtlFunctionsBrowser.CurrentFile)
            PreformRasterActionPreview()
        End If

        If CtlFunctionsBrowser.LastBrowseBreacked Then CtlFunctionsBrowser.RefreshAll()


    End Sub

    Private Sub CtlFunctionCurvesSetEditor_BtnOKClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet, l_CurveSetNameChanged As Boolean, l_NewCurveSetCreated As Boolean) Handles CtlFunctionCurvesSetEditor.BtnOKClicked

        Dim TestPath As String = CtlFunctionsBrowser.CurrentPath & "\" & l_EditedCurveSet.CurvesSetName & ".pcrvs"
        Dim MsgAns As MsgBoxResult

        ' Unlike the filter handler, this prompt also covers newly created sets, because a new set
        ' has not been saved yet.
        If (l_CurveSetNameChanged Or l_NewCurveSetCreated) AndAlso IsFileExist(TestPath) Then
            MsgAns = MsgBox(Replace("~ already exists, Do you want to replace it?", "~", TestPath), MsgBoxStyle.YesNo)
            If MsgAns = MsgBoxResult.No Then Exit Sub
        End If

        CtlFunctionsBrowser.Visible = True
        CurveSetGB.Visible = False

        l_EditedCurveSet.SaveCurveSet(TestPath)

        If l_CurveSetNameChanged Or l_NewCurveSetCreated Then
            CtlFunctionsBrowser.RefreshAll()
            CtlFunctionsBrowser.SelectedFileName = TestPath
        Else
            CtlFunctionsBrowser.RefreshSelectedThumb(TestPath)
        End If

    End Sub

    ''' <summary>
    ''' A committed curve change refreshes the preview immediately.
    ''' </summary>
    Private Sub CtlFunctionCurvesSetEditor_CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlFunctionCurvesSetEditor.CurveSetChanged

        AdditionalFunctionSpecialParms = l_CurveSet

        PreformRasterActionPreview()

    End Sub

    ''' <summary>
    ''' While a point is being dragged, each move only restarts the timer, so the preview renders
    ''' once moves stop for one timer interval.
    ''' </summary>
    Private Sub CtlFunctionCurvesSetEditor_CurveSetPointMoving(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlFunctionCurvesSetEditor.CurveSetPointMoving

        AdditionalFunctionSpecialParms = l_CurveSet

        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True

    End Sub

End Class
