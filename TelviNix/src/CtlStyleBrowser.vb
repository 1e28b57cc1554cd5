''' <summary>
''' A user control that pairs a shell folder tree with a thumbnail view limited to style files, and
''' hands style actions to its host through events. Choosing a folder in the tree reloads the
''' thumbnails for that folder. Choosing, double-clicking or using a toolbar button on a thumbnail
''' raises an event that carries the selected file path. The path selector replaces the tree root,
''' and BrowseStyleDir sets both the root and the selected folder in one call. The ViewThumbSize,
''' InterfaceMode and ViewTree setters keep the toolbar buttons in step with the view.
''' </summary>
Public Class CtlStyleBrowser
    ''' <summary>
    ''' The setter returns early when the value is unchanged, so later assigning this same starting
    ''' value leaves the toolbar buttons untouched.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = TelviNix.FixedThumbSize.Thumb_Small40
    Private l_ViewTree As Boolean
    Public Event OpenStyle(ByRef l_StylePath As String)
    Public Event PreviewStyle(ByRef l_StylePath As String)
    Public Event GoBack()
    Public Event SelectedPathChanged(ByVal NewPath As String)
    Public Event EditStyle(ByVal StylePath As String)
    Public Event CreatNewStyle()
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
        ' The InterfaceMode setter has no change check, so this assignment sets button visibility
        ' and display styles even for the default StandardLook value.
        InterfaceMode = StyleBrowser_InterfaceType.StandardLook
        ' The ViewTree setter expands the tree panel and checks the tree button.
        ViewTree = True
    End Sub
    Public Enum StyleBrowser_InterfaceType
        StandardLook
        StylePickerDropDownLook
    End Enum
    Private l_InterfaceMode As StyleBrowser_InterfaceType
    ''' <summary>
    ''' If a root folder is given and building a shell item from it throws, the browse directory
    ''' becomes the root instead. If the root is empty, the current root is kept.
    ''' </summary>
    Public Sub BrowseStyleDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        ApplySkin(Me, True)
        If l_RootFolder <> "" Then
            Try
                ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_RootFolder)
            Catch ex As Exception
                ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)
            End Try
        End If
        ShellTreeView1.Refresh()
        Me.Refresh()
        ' The path selector shows the root that was actually applied, which may be the fallback.
        CtlPosPathSelect1.Path = ShellTreeView1.RootFolder.ParsingName
        ' The folder is selected last, after the root is settled. If the selection changes, the
        ' SelectionChanged handler then loads the thumbnails.
        ShellTreeView1.SelectedFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)
    End Sub
    Private Sub ShellTreeView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShellTreeView1.SelectionChanged
        ' The view is reloaded only when the folder differs from what it already shows.
        ' Reselecting the same folder therefore keeps the current thumbnails and the current
        ' selection.
        If CtlPosThumbMultiView1.CurrentPath <> ShellTreeView1.SelectedFolder.ParsingName Then
            ' Any browse still running for the previous folder is stopped before the new folder is
            ' loaded.
            CtlPosThumbMultiView1.BreakBrowse()
            CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, False)
            CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.StylesOnly, -1, -1)
            ' The first thumbnail is selected before the host is told about the new path.
            CtlPosThumbMultiView1.SelectedIndex = 0
            RaiseEvent SelectedPathChanged(ShellTreeView1.SelectedFolder.ParsingName)
        End If
    End Sub
    Private Sub CtlPosPathSelect1_PathChanged(ByVal NewPath As String) Handles CtlPosPathSelect1.PathChanged
        ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(NewPath)
    End Sub
    Private Sub TSBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        ' Reloads the selected folder without the path check or BreakBrowse that SelectionChanged
        ' uses.
        CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.StylesOnly, -1, -1)
    End Sub
    Private Sub TSBtnSmallThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        ' Each size button maps to one size: small to Thumb_Small20, medium to Thumb_Small40,
        ' large to Thumb_Small60.
        ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small20
    End Sub
    Private Sub TSBtnMediumThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small40
    End Sub
    Private Sub TSBtnLargeThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small60
    End Sub
    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' Each change resets the view to ImageOnly, unchecks all three buttons and then checks
            ' one button per size family. For example, Thumb_Large or Thumb_Small60 checks the
            ' large button and switches to the captioned frame view. A size outside the six listed
            ' cases leaves every button unchecked and the view ImageOnly.
            If l_ViewThumbSize <> value Then
                l_ViewThumbSize = value

                CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
                TSBtnSmallThumb.Checked = False
                TSBtnMediumThumb.Checked = False
                TSBtnLargeThumb.Checked = False
                Select Case l_ViewThumbSize
                    Case TelviNix.FixedThumbSize.Thumb_Small
                        TSBtnSmallThumb.Checked = True
                    Case TelviNix.FixedThumbSize.Thumb_Small20
                        TSBtnSmallThumb.Checked = True
                    Case TelviNix.FixedThumbSize.Thumb_Medium
                        TSBtnMediumThumb.Checked = True
                    Case TelviNix.FixedThumbSize.Thumb_Small40
                        TSBtnMediumThumb.Checked = True
                    Case TelviNix.FixedThumbSize.Thumb_Large
                        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                    Case TelviNix.FixedThumbSize.Thumb_Small60
                        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                End Select
                ' The same size is passed for both dimensions.
                CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            End If
        End Set
    End Property


    Private Sub TSBtnOpenStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnOpenStyle.Click
        RaiseEvent OpenStyle(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub
    Private Sub CtlPosThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles CtlPosThumbMultiView1.SelectedIndexChanged
        ' Every thumbnail selection change raises PreviewStyle with the newly selected path.
        RaiseEvent PreviewStyle(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub
    Private Sub CtlPosThumbMultiView1_ThumbDoubleClick() Handles CtlPosThumbMultiView1.ThumbDoubleClick
        ' A double-click opens the style the same way the Open button does.
        RaiseEvent OpenStyle(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub
    Public ReadOnly Property CurrentPath() As String
        Get
            ' Reads the tree's selected folder, not the thumbnail view's current path.
            Return ShellTreeView1.SelectedFolder.ParsingName
        End Get
    End Property
    Public Sub ForceRefreshNextBrowse()
        CtlPosThumbMultiView1.ForceRefreshNextBrowse()
    End Sub
    Public Sub BreakBrowse()
        CtlPosThumbMultiView1.BreakBrowse()
    End Sub
    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return CtlPosThumbMultiView1.LastBrowseBreacked
        End Get
    End Property


    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal value As StyleBrowser_InterfaceType)
            ' Visibility and display styles are reset to the standard look each time. The picker
            ' look then shows the Back button and makes the Edit button icon-only. StandardLook
            ' falls into Case Else and keeps the reset values.
            l_InterfaceMode = value
            TSBtnBack.Visible = False
            TSBtnOpenStyle.Visible = True
            TSBtnOpenStyle.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnEditStyle.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Select Case l_InterfaceMode
                Case StyleBrowser_InterfaceType.StylePickerDropDownLook
                    TSBtnBack.Visible = True
                    TSBtnEditStyle.DisplayStyle = ToolStripItemDisplayStyle.Image
                Case Else

            End Select


        End Set
    End Property

    Private Sub TSBtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnBack.Click
        RaiseEvent GoBack()
    End Sub
    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal value As Boolean)
            l_ViewTree = value
            ' Hiding the tree collapses the left panel of the split container, so the thumbnail
            ' view fills the control.
            SplitContainer1.Panel1Collapsed = Not l_ViewTree
            TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property

    Private Sub TSBtnShowTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' The new value is taken from the button's current checked state, and the setter writes
        ' the button state back.
        ViewTree = Not TSBtnShowTree.Checked
    End Sub

    Private Sub TSBtnEditStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnEditStyle.Click
        ' The host receives the selected file path and handles the edit itself.
        RaiseEvent EditStyle(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewStyle()
    End Sub
End Class
