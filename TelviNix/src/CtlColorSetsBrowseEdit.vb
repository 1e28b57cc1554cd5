' A user control that browses a folder tree of gradient color set files and edits one set at a
' time, reporting every change to its host through events. The tree's selection fills the
' thumbnail view, and picking or double-clicking a thumbnail loads that file into the gradient
' editor. The three point controls mirror the editor's active control point and write user changes
' back to it. Any action that replaces the edited set first runs the save prompt. The prompt and
' the file dialogs set a flag that the host can read through TempCancelAutoDropDownHide.
Imports GongSolutions.Shell
Imports System.ComponentModel

Partial Public Class CtlColorSetsBrowseEdit
    ''' <summary>
    ''' True only while this control's own save prompt or file dialogs are open; each method that
    ''' sets it clears it again on the way out.
    ''' </summary>
    Private l_TempCancelAutoDropDownHide As Boolean = False
    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' Also true while the color picker's own flag is set, so one check covers dialogs
            ' opened by either control.
            Return (l_TempCancelAutoDropDownHide Or CtlPointColor.TempCancelAutoDropDownHide)

        End Get
    End Property

    ''' <summary>
    ''' Settings key passed to both the save and the open dialogs, so the two share the same stored
    ''' dialog settings; the product name prefix keeps it apart from other applications.
    ''' </summary>
    Public GlblGradientColorSetSavePropertiesKey1 As String = Application.ProductName & "_GradientColorSetSaveKey1"

    Public Event SelectedPathChanged As SelectedPathChangedEventHandler

    Public Delegate Sub SelectedPathChangedEventHandler(ByVal NewPath As String)

    ''' <summary>
    ''' Cls2010Gradient is tested with Is Nothing elsewhere, so it is a reference type and handlers
    ''' receive the editor's live gradient object.
    ''' </summary>
    Public Delegate Sub GradientColorSetChangedEventHandler(ByRef l_NewGrad As Cls2010Gradient)


    Public Event GradientColorSetChanged As GradientColorSetChangedEventHandler


    Public Delegate Sub GradientColorSetChanged_DoubleClickEventHandler(ByRef l_NewGrad As Cls2010Gradient)


    Public Event GradientColorSetChanged_DoubleClick As GradientColorSetChanged_DoubleClickEventHandler

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Matches the ImageOnly style that the ViewThumbSize setter uses for the default small
        ' size; that setter exits early for an unchanged value, so it never runs for the initial
        ' Thumb_Small40.
        Me.CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
        Me.InterfaceMode = CtlColorSetsBrowseEdit.StyleBrowser_InterfaceType.StandardLook

        ' Goes through the setter so the tree panel is expanded and the toolbar button is checked.
        Me.ViewTree = True

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub BrowseColorSetsDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        ' Resume Next in the handler skips any failing statement and carries on, so a bad path
        ' leaves the tree's root or selection unchanged without raising an error.
        On Error GoTo L0
        If l_BrowseDir = "" Then
            Exit Sub
        End If
        ' Root choice: an existing l_RootFolder wins; otherwise an existing l_BrowseDir becomes
        ' the root; an empty l_RootFolder leaves the current root untouched.
        If l_RootFolder <> "" Then
            If IO.Directory.Exists(l_RootFolder) = True Then
                Me.ShellTreeView1.RootFolder = New ShellItem(l_RootFolder)
            Else
                If IO.Directory.Exists(l_BrowseDir) = True Then
                    Me.ShellTreeView1.RootFolder = New ShellItem(l_BrowseDir)
                End If
            End If
        End If
        ' The path box shows the root, not the browsed folder; selecting l_BrowseDir afterwards
        ' triggers SelectionChanged, which loads its thumbnails.
        Me.CtlPosPathSelect1.Path = Me.ShellTreeView1.RootFolder.ParsingName
        Me.ShellTreeView1.SelectedFolder = New ShellItem(l_BrowseDir)
        Exit Sub
L0:
        Resume Next
    End Sub

    Public Sub SelectEditColorSet(ByRef l_DefColorSet As Cls2010Gradient, ByVal l_ColorSetBrowseDir As String, Optional ByVal l_RootFolder As String = "")
        ' ByRef lets a caller passing Nothing get back the new empty gradient that is actually
        ' being edited.
        If l_DefColorSet Is Nothing Then l_DefColorSet = New Cls2010Gradient
        ' An empty file name marks the set as unsaved, so a later Save goes through Save As.
        Me.CtlPPPGradEdit1.EditGradient(l_DefColorSet, "")
        Me.BrowseColorSetsDir(l_ColorSetBrowseDir, l_RootFolder)
        Me.Refresh_GBColorSetGraph_Text()
    End Sub

    Public Enum StyleBrowser_InterfaceType
        StandardLook = 0
        StylePickerDropDownLook
    End Enum
    Private l_ViewTree As Boolean
    Private l_InterfaceMode As StyleBrowser_InterfaceType
    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal value As Boolean)
            l_ViewTree = value
            ' Collapsing Panel1 hides the folder tree and gives the whole width to the thumbnails.
            Me.SplitContainer1.Panel1Collapsed = Not (l_ViewTree)
            Me.TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property


    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal value As StyleBrowser_InterfaceType)
            l_InterfaceMode = value
            ' All three buttons are reset to image and text first, so switching back to
            ' StandardLook restores the captions.
            Me.TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Me.TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Me.TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Select Case l_InterfaceMode
                Case StyleBrowser_InterfaceType.StylePickerDropDownLook
                    Me.TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
                    Me.TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.Image
                    Me.TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.Image
            End Select
        End Set
    End Property
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small40

    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' An unchanged value skips the whole refresh, including the button check states.
            If l_ViewThumbSize = value Then Exit Property
            l_ViewThumbSize = value
            ' Only the large sizes switch to the captioned frame view; small and medium fall back
            ' to image only.
            Me.CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
            Me.TSBtnSmallThumb.Checked = False
            Me.TSBtnMediumThumb.Checked = False
            Me.TSBtnLargeThumb.Checked = False
            ' Each pair of enum members maps to one toolbar button, and the buttons themselves
            ' always set the numeric members 40, 60 and 81.
            Select Case l_ViewThumbSize
                Case FixedThumbSize.Thumb_Small, FixedThumbSize.Thumb_Small40
                    Me.TSBtnSmallThumb.Checked = True

                Case FixedThumbSize.Thumb_Medium, FixedThumbSize.Thumb_Small60
                    Me.TSBtnMediumThumb.Checked = True

                Case FixedThumbSize.Thumb_Large, FixedThumbSize.Thumb_Small81
                    Me.TSBtnLargeThumb.Checked = True
                    Me.CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
            End Select
            ' The same value goes in for both size arguments.
            Me.CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)

        End Set
    End Property

    Public Property TreeViewSplitterDistance() As Integer
        Get
            Return Me.SplitContainer1.SplitterDistance
        End Get
        Set(ByVal value As Integer)
            Me.SplitContainer1.SplitterDistance = value
        End Set
    End Property

    Public Property PropertiesAreaSplitterDistance() As Integer
        Get
            Return Me.SplitContainer2.SplitterDistance
        End Get
        Set(ByVal value As Integer)
            Me.SplitContainer2.SplitterDistance = value
        End Set
    End Property

    Private Sub ShellTreeView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShellTreeView1.SelectionChanged
        ' Re-selecting the folder already shown does nothing and raises no event.
        If Me.CtlPosThumbMultiView1.CurrentPath = Me.ShellTreeView1.SelectedFolder.ParsingName Then Exit Sub
        ' Stops any thumbnail load still running for the previous folder before the new one
        ' starts.
        Me.CtlPosThumbMultiView1.BreakBrowse()
        Me.CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
        ' Clearing the selection first keeps the old index from pointing into the new folder's
        ' list.
        Me.CtlPosThumbMultiView1.SelectedIndex = -1
        ' The filter limits the view to gradient color set files.
        Me.CtlPosThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly, -1, -1)
        RaiseEvent SelectedPathChanged(Me.ShellTreeView1.SelectedFolder.ParsingName)
    End Sub

    Private Sub CtlPosPathSelect1_PathChanged(ByVal NewPath As String) Handles CtlPosPathSelect1.PathChanged
        ' Re-roots the tree at the path typed or picked in the path box.
        Me.ShellTreeView1.RootFolder = New ShellItem(NewPath)
    End Sub

    Private Sub TSBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        ' Reloads the current folder; unlike a selection change it does not stop a running load
        ' first or reapply the thumbnail size.
        Me.CtlPosThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly, -1, -1)
    End Sub

    Private Sub TSBtnSmallThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small40
    End Sub

    Private Sub TSBtnMediumThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub

    Private Sub TSBtnLargeThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small81
    End Sub

    Private Sub TSBtnShowTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' Inverts the button's current state, and the ViewTree setter writes the new value back to
        ' the button.
        Me.ViewTree = Not (Me.TSBtnShowTree.Checked)
    End Sub

    Private Sub CtlPosThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles CtlPosThumbMultiView1.SelectedIndexChanged
        ' The event is raised only when the load went ahead, so cancelling the save prompt leaves
        ' the host's gradient unchanged.
        If Me.LoadGrdColorSetFromThumFile() = True Then
            RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
        End If
    End Sub

    ''' <summary>
    ''' Same load as a single click, but reported through the double-click event so the host can
    ''' treat it as a final choice.
    ''' </summary>
    Private Sub CtlPosThumbMultiView1_ThumbDoubleClick() Handles CtlPosThumbMultiView1.ThumbDoubleClick
        If Me.LoadGrdColorSetFromThumFile() = True Then
            RaiseEvent GradientColorSetChanged_DoubleClick(Me.CtlPPPGradEdit1.InEditGradient)
        End If
    End Sub

    Private Function LoadGrdColorSetFromThumFile() As Boolean
        ' Left unset, so it holds 0 rather than Cancel (2); when nothing was edited no prompt runs
        ' and the load continues.
        Dim l_MsgBoxResult As Microsoft.VisualBasic.MsgBoxResult

        LoadGrdColorSetFromThumFile = False
        Call Me.CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)
        ' Only Cancel stops here; No goes on and the unsaved edits are dropped.
        If l_MsgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Cancel Then Exit Function
        Dim nGradDef As Cls2010Gradient = New Cls2010Gradient
        nGradDef.LoadGradient(Me.CtlPosThumbMultiView1.SelectedFilePath)
        ' Passing the source path means a later Save writes back to this thumbnail's file.
        Me.CtlPPPGradEdit1.EditGradient(nGradDef, Me.CtlPosThumbMultiView1.SelectedFilePath)
        Me.Refresh_GBColorSetGraph_Text()
        LoadGrdColorSetFromThumFile = True

    End Function

    ''' <summary>
    ''' Mirrors the newly selected point into the X, opacity and color controls; nothing is written
    ''' back to the editor here.
    ''' </summary>
    Private Sub CtlPPPGradEdit1_ControlPointSelected(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.ControlPointSelected
        Me.CtlPointX.Value = PointX
        Me.CtlPosPointOpacity.Value = PointOpacity
        Me.CtlPointColor.SelectedColor = PointColor
    End Sub

    Private Sub CtlPPPGradEdit1_ControlPointSelected_DoubleClick(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.ControlPointSelected_DoubleClick
        Me.CtlPointX.Value = PointX
        Me.CtlPosPointOpacity.Value = PointOpacity
        Me.CtlPointColor.SelectedColor = PointColor
        ' A double-click also opens the color picker so the point's color can be changed at once.
        Me.CtlPointColor.PopupDropdown()
    End Sub

    Private Sub CtlPPPGradEdit1_SelectedPointValuesChanged(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.SelectedPointValuesChanged
        Me.CtlPointX.Value = PointX
        Me.CtlPosPointOpacity.Value = PointOpacity
        Me.CtlPointColor.SelectedColor = PointColor

        ' Unlike plain selection, a change to the point's values alters the gradient, so the host
        ' is told.
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub
    Private Sub CtlPPPGradEdit1_ColorSetChangedMisc() Handles CtlPPPGradEdit1.ColorSetChangedMisc
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' Handles both live scrolling and the final pick of either popup, ignores l_NewValue and
    ''' writes all three controls to the active point at once. If a control's Value is fractional,
    ''' CInt rounds to nearest with halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Sub CtlsPointXAndPointOpacity_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles CtlPointX.PopupNewValueSelected, CtlPointX.PopupNewValueScrolls, CtlPosPointOpacity.PopupNewValueSelected, CtlPosPointOpacity.PopupNewValueScrolls
        Me.CtlPPPGradEdit1.SetActiveControlPointValues(CInt(Me.CtlPointX.Value), CInt(Me.CtlPosPointOpacity.Value), Me.CtlPointColor.SelectedColor)
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' Sends all three values again, not only the color, so a point moved or faded through the
    ''' other controls keeps those values.
    ''' </summary>
    Private Sub CtlPointColor_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlPointColor.UserSelectedNewColor, CtlPointColor.UserSelectedNewColor_DoubleClick
        Me.CtlPPPGradEdit1.SetActiveControlPointValues(CInt(Me.CtlPointX.Value), CInt(Me.CtlPosPointOpacity.Value), Me.CtlPointColor.SelectedColor)
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved edits and reports the choice through the ByRef result. When
    ''' nothing was edited, the result keeps the caller's value. Callers pass an unset MsgBoxResult,
    ''' which is 0 rather than Cancel (2), so they go ahead. Exceptions are reported, and one thrown
    ''' while saving after Yes turns the result into Cancel.
    ''' </summary>
    Private Sub CheckIfCurrentColorSetNeedSave(Optional ByRef l_MsgBoxResult As MsgBoxResult = MsgBoxResult.Cancel)
        Dim l_Caption As String
        Dim l_ShowMsg As Boolean

        ' Set before the prompt appears, and cleared after the Try so an exception cannot leave it
        ' set.
        l_TempCancelAutoDropDownHide = True

        Try
            l_ShowMsg = Me.CtlPPPGradEdit1.GradColorSetWasEdit
            If l_ShowMsg = True Then
                ' The ~ placeholder is replaced below by the file's name or by a generic label for
                ' a set that was never saved.
                l_Caption = "~ has been modified" & vbCrLf & "Save Changes?"
                If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
                    l_Caption = Replace(l_Caption, "~", MdlMain.GetFileName(Me.CtlPPPGradEdit1.InEditGradFileName))
                Else
                    l_Caption = Replace(l_Caption, "~", "The Gradient Color Set")
                End If

                l_MsgBoxResult = MsgBox(l_Caption, MsgBoxStyle.YesNoCancel)
                If l_MsgBoxResult = MsgBoxResult.Yes Then
                    ' A save that fails or is cancelled in Save As becomes Cancel, so the caller
                    ' keeps the current set instead of discarding it.
                    If Me.SaveGradientColorSet = False Then
                        l_MsgBoxResult = MsgBoxResult.Cancel
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("CtlColorSetsBrowseEdit.CheckIfCurrentColorSetNeedSave Error: " & ex.Message)
            If l_MsgBoxResult = MsgBoxResult.Yes Then l_MsgBoxResult = MsgBoxResult.Cancel
        End Try

        l_TempCancelAutoDropDownHide = False

    End Sub

    Private Function SaveGradientColorSet() As Boolean
        ' With a file name the set is written straight to it; without one the Save As dialog runs
        ' with an empty default path.
        SaveGradientColorSet = False

        If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
            ' Exceptions from here are not caught in this function; the save prompt catches them
            ' and turns Yes into Cancel.
            Me.CtlPPPGradEdit1.InEditGradient.SaveGradient(Me.CtlPPPGradEdit1.InEditGradFileName)
            ' Redraws that file's thumbnail so the view shows the saved colors.
            Me.CtlPosThumbMultiView1.FileNeedRefresh(Me.CtlPPPGradEdit1.InEditGradFileName)
            ' Clearing the flag stops the next load or new set from asking to save again.
            Me.CtlPPPGradEdit1.GradColorSetWasEdit = False
            SaveGradientColorSet = True
        Else
            SaveGradientColorSet = Me.SaveGradientColorSetAS(Me.CtlPPPGradEdit1.InEditGradFileName)
        End If
    End Function

    Private Function SaveGradientColorSetAS(Optional ByVal l_DefPath As String = "") As Boolean
        l_TempCancelAutoDropDownHide = True
        Try
            ' Set before anything else, so an exception or an empty file name from a cancelled
            ' dialog both return False.
            SaveGradientColorSetAS = False
            Dim nShellRelateds As New ClsShellRelateds
            Dim l_FileName As String
            l_FileName = nShellRelateds.FileSaveWithPreview(l_DefPath, FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly, GlblGradientColorSetSavePropertiesKey1)
            If l_FileName <> "" Then
                ' The chosen name becomes the editor's current file, so later plain saves write to
                ' it without a dialog.
                Me.CtlPPPGradEdit1.InEditGradFileName = l_FileName
                Me.CtlPPPGradEdit1.InEditGradient.SaveGradient(Me.CtlPPPGradEdit1.InEditGradFileName)
                Me.CtlPosThumbMultiView1.FileNeedRefresh(Me.CtlPPPGradEdit1.InEditGradFileName)
                Me.CtlPPPGradEdit1.GradColorSetWasEdit = False

                ' The caption is refreshed because the file name has changed.
                Me.Refresh_GBColorSetGraph_Text()

                SaveGradientColorSetAS = True
            End If
            nShellRelateds = Nothing
        Catch ex As Exception
            MsgBox("CtlColorSetsBrowseEdit.SaveGradientColorSetAS Error: " & ex.Message)
        End Try
        l_TempCancelAutoDropDownHide = False
    End Function
    

    ''' <summary>
    ''' The caption shows the file name from MdlMain.GetFileName in brackets, or a plain title for a
    ''' set without a file.
    ''' </summary>
    Private Sub Refresh_GBColorSetGraph_Text()
        If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
            Me.GBColorSetGraph.Text = "[" & MdlMain.GetFileName(Me.CtlPPPGradEdit1.InEditGradFileName) & "] Gradient Color Set"
        Else
            Me.GBColorSetGraph.Text = "Gradient Color Set"
        End If
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        Dim l_MsgBoxResult As MsgBoxResult
        ' Unset result, so with no edits the new set is created straight away; only Cancel stops
        ' it.
        Call Me.CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)
        If l_MsgBoxResult = MsgBoxResult.Cancel Then Exit Sub

        Dim nGradDef As Cls2010Gradient = New Cls2010Gradient
        Me.CtlPPPGradEdit1.EditGradient(nGradDef, "")
        ' A brand-new set counts as edited, so switching away from it asks whether to save.
        Me.CtlPPPGradEdit1.GradColorSetWasEdit = True
        Me.Refresh_GBColorSetGraph_Text()
        ' The [New] suffix is added after the refresh and lasts only until the next caption
        ' refresh.
        Me.GBColorSetGraph.Text = Me.GBColorSetGraph.Text & " [New]"
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    Private Sub TSBtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnOpen.Click
        Dim l_MsgBoxResult As MsgBoxResult
        Try
            Call Me.CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)

            ' Only Cancel stops here; No goes on and the unsaved edits are dropped.
            If l_MsgBoxResult <> MsgBoxResult.Cancel Then
                l_TempCancelAutoDropDownHide = True
                Dim nShellRelateds As New ClsShellRelateds
                Dim l_FileNames() As String
                l_FileNames = nShellRelateds.FileOpenWithPreview("", False, FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly, 10, GlblGradientColorSetSavePropertiesKey1)

                ' Nothing or an empty first entry means the dialog was cancelled, and the current
                ' set stays.
                If (Not l_FileNames Is Nothing) Then
                    If l_FileNames(0) <> "" Then
                        Dim nGradDef As Cls2010Gradient = New Cls2010Gradient
                        nGradDef.LoadGradient(l_FileNames(0))
                        ' The opened file becomes the editor's current file, as when a thumbnail
                        ' is picked.
                        Me.CtlPPPGradEdit1.EditGradient(nGradDef, l_FileNames(0))
                        Me.Refresh_GBColorSetGraph_Text()

                        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
                    End If
                    nShellRelateds = Nothing
                End If
            End If
        Catch ex As Exception
            MsgBox("CtlColorSetsBrowseEdit.TSBtnOpen_Click Error: " & ex.Message)
        End Try
        ' Runs even after an error, so the flag is never left set.
        l_TempCancelAutoDropDownHide = False
    End Sub

    Private Sub TSBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSave.Click
        ' The result is ignored; a failure shows only through the messages raised along the save
        ' path.
        SaveGradientColorSet()
    End Sub

    Private Sub TSBtnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSaveAs.Click
        ' Save As starts from the current file name, which is empty for a set that was never
        ' saved.
        SaveGradientColorSetAS(Me.CtlPPPGradEdit1.InEditGradFileName)
    End Sub


    ''' <summary>
    ''' The control point, flip and brightness or contrast buttons change the gradient inside the
    ''' editor only; the host hears of it only when the editor raises one of the events handled
    ''' above.
    ''' </summary>
    Private Sub TSBtnAddControlPointToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheLeft.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheLeft(False)

    End Sub

    ''' <summary>
    ''' True passed here, where the add buttons pass False.
    ''' </summary>
    Private Sub TSBtnCopyControlPointToTheLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheLeft.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheLeft(True)
    End Sub

    Private Sub TSBtnCopyControlPointToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheRight.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheRight(True)
    End Sub

    Private Sub TSBtnAddControlPointToTheRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheRight.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheRight(False)
    End Sub

    Private Sub TSBtnDeleteControlPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteControlPoint.Click
        ' Works on the editor's active point, the same one the three point controls mirror.
        Me.CtlPPPGradEdit1.DeleteActiveControlPoint()
    End Sub

    Private Sub TSBtnFilpH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFilpH.Click
        Me.CtlPPPGradEdit1.FlipColorSetH()
    End Sub

    Private Sub TSBtnFlipV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFlipV.Click
        Me.CtlPPPGradEdit1.FlipColorSetV()
    End Sub

    Private Sub TSBtnBrightDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnBrightDown.Click
        ' Brightness and contrast steps go through the editor's shared misc action entry point.
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.BrightnessDown)
    End Sub

    Private Sub TSBtnBrightUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnBrightUp.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.BrightnessUp)
    End Sub

    Private Sub TSBtnContrastDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnContrastDown.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.ContrastDown)
    End Sub

    Private Sub TSBtnContrastUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnContrastUP.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.ContrastUp)
    End Sub

End Class
