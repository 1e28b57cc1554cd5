' A user control that pairs a shell folder tree with a thumbnail view of function files
' (convolution filters or curve sets). It raises events so a host form can preview, open, edit,
' create or delete the selected file. BrowseCustomFunctionDirectory supplies the folder, the
' function type and copies of a sample image and mask. Selecting a folder in the tree reloads the
' thumbnail view. When the view cannot draw a file itself, it asks this control, which renders the
' sample image through that file's filter or curves. Toolbar buttons set the thumbnail size and
' tree visibility, which are kept in fields and mirrored in the buttons' checked states.
Option Explicit On
Option Strict On

Public Class CtlCustomFunctionsBrowser

    ''' <summary>
    ''' Starts equal to the value Load assigns, so that Load assignment leaves the setter's body
    ''' unrun, since the setter acts only on a different value.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small100
    Private l_ViewTree As Boolean
    Private l_BrowseDynamicFunctionsType As CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType
    ''' <summary>
    ''' Private clones owned by this control; they are disposed each time
    ''' BrowseCustomFunctionDirectory replaces them and are the source for every generated preview.
    ''' </summary>
    Private l_PrevImage As Bitmap
    Private l_PrevMask As Bitmap
    
    Public Event SelectedPathChanged(ByVal NewPath As String)
    Public Event PreviewFunction(ByVal FunctionFilePath As String)
    Public Event OpenFunction(ByVal FunctionFilePath As String)
    Public Event EditFunctionFile(ByVal FunctionFilePath As String)
    Public Event TREEROOTPathChanged(ByVal NewRootPath As String)
    Public Event CreatNewFunctionFile()
    Public Event DeleteFunctionFile(ByVal FunctionFilePath As String)

    Private Sub CtlCustomFunctionsBrowser_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ViewThumbSize = FixedThumbSize.Thumb_Small100
        ViewTree = True
    End Sub

    ''' <summary>
    ''' If the folder does not exist, the method returns after skinning and changes nothing else.
    ''' The preview bitmaps are cloned, so the caller may dispose its own; the ByRef arguments are
    ''' never reassigned. The tree root changes only when a root folder is given, and falls back to
    ''' the browse folder if that root cannot be opened.
    ''' </summary>
    Public Sub BrowseCustomFunctionDirectory(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "", Optional ByVal BrowseDynamicFunctionsType As CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType = CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.FiltersOnly, Optional ByRef PrevImage As Bitmap = Nothing, Optional ByRef PrevMask As Bitmap = Nothing)
        ApplySkin(Me, True)
        If FileIO.FileSystem.DirectoryExists(l_BrowseDir) = False Then
            Exit Sub
        End If

        ' The old clones are released before new ones are stored, because nothing else holds them.
        If l_PrevImage IsNot Nothing Then l_PrevImage.Dispose()
        If l_PrevMask IsNot Nothing Then l_PrevMask.Dispose()

        If PrevImage Is Nothing Then
            l_PrevImage = Nothing
        Else
            l_PrevImage = CType(PrevImage.Clone, Bitmap)
        End If

        If PrevMask Is Nothing Then
            l_PrevMask = Nothing
        Else
            l_PrevMask = CType(PrevMask.Clone, Bitmap)
        End If

        l_BrowseDynamicFunctionsType = BrowseDynamicFunctionsType


        If l_RootFolder <> "" Then
            Try
                ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_RootFolder)
            Catch ex As Exception
                ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)
            End Try
        End If

        ' The path selector shows the tree root, not the browsed folder.
        CtlPosPathSelect1.Path = ShellTreeView1.RootFolder.ParsingName

        ' Selecting the folder in the tree lets the SelectionChanged handler load its thumbnails.
        ShellTreeView1.SelectedFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)


    End Sub

    Private Sub ShellTreeView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShellTreeView1.SelectionChanged
        ' Reloads only when the selected folder differs from the one the view already shows. Any
        ' running browse is stopped first, the current size is reapplied, the first thumbnail is
        ' selected, and the host is then told the new path.
        If CtlPosThumbMultiView1.CurrentPath <> ShellTreeView1.SelectedFolder.ParsingName Then
            CtlPosThumbMultiView1.BreakBrowse()
            CtlPosThumbMultiView1.SetThumbSize(CInt(l_ViewThumbSize), CInt(l_ViewThumbSize), True)
            CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, l_BrowseDynamicFunctionsType, -1, -1)
            CtlPosThumbMultiView1.SelectedIndex = 0
            RaiseEvent SelectedPathChanged(ShellTreeView1.SelectedFolder.ParsingName)
        End If
    End Sub

    Private Sub CtlPosPathSelect1_PathChanged(ByVal NewPath As String) Handles CtlPosPathSelect1.PathChanged
        ' Changing the path in the selector re-roots the tree and reports the new root to the
        ' host.
        ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(NewPath)
        RaiseEvent TREEROOTPathChanged(NewPath)
    End Sub


    Private Sub TSBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        RefreshAll()
    End Sub

    Private Sub TSBtnSmallThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small
    End Sub

    Private Sub TSBtnMediumThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small100
    End Sub

    Private Sub TSBtnLargeThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Medium151
    End Sub

    Public Property ViewThumbSize() As FixedThumbSize

        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' Acts only on a real change. The view style is reset to image-only and all three size
            ' buttons are unchecked, then the Select Case picks one. For example, Thumb_Small
            ' keeps image-only with the small button checked, while Thumb_Small100 switches to the
            ' captioned style and checks the medium button.
            If l_ViewThumbSize <> value Then
                l_ViewThumbSize = value

                CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
                TSBtnSmallThumb.Checked = False
                TSBtnMediumThumb.Checked = False
                TSBtnLargeThumb.Checked = False

                Select Case l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small
                        TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Medium, FixedThumbSize.Thumb_Small100
                        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Large, FixedThumbSize.Thumb_Medium151
                        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                End Select
                ' The enum's numeric value is used as both the thumbnail width and height.
                CtlPosThumbMultiView1.SetThumbSize(CInt(l_ViewThumbSize), CInt(l_ViewThumbSize), True)
            End If
        End Set
    End Property

    Private Sub CtlPosThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles CtlPosThumbMultiView1.SelectedIndexChanged
        RaiseEvent PreviewFunction(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub CtlPosThumbMultiView1_ThumbDoubleClick() Handles CtlPosThumbMultiView1.ThumbDoubleClick
        RaiseEvent OpenFunction(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub


    Public ReadOnly Property CurrentTREEROOTPath() As String
        Get
            Return ShellTreeView1.RootFolder.ParsingName
        End Get
    End Property

    Public ReadOnly Property CurrentPath() As String
        Get
            Return ShellTreeView1.SelectedFolder.ParsingName
        End Get
    End Property

    Public ReadOnly Property CurrentFile() As String
        Get
            Return CtlPosThumbMultiView1.SelectedFilePath
        End Get
    End Property

    Public Sub BreakBrowse()
        CtlPosThumbMultiView1.BreakBrowse()
    End Sub

    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return CtlPosThumbMultiView1.LastBrowseBreacked
        End Get
    End Property
    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal value As Boolean)
            l_ViewTree = value
            ' Hiding the tree collapses the left panel so the thumbnails take the whole width.
            Me.SplitContainer1.Panel1Collapsed = Not (l_ViewTree)
            TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property

    Private Sub TSBtnShowTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' Sets the opposite of the button's current checked state; the ViewTree setter then writes
        ' the new state back to the button.
        ViewTree = Not (TSBtnShowTree.Checked)
    End Sub

    Private Sub TSBtnEditStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnEditStyle.Click
        RaiseEvent EditFunctionFile(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewFunctionFile()
    End Sub

    Private Sub TSBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDelete.Click
        RaiseEvent DeleteFunctionFile(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub

    ''' <summary>
    ''' Fills l_PreviewBmp for files the thumbnail view cannot render. With no sample image, or for
    ''' a function type other than filters or curves, the argument is returned as received.
    ''' </summary>
    Private Sub CtlPosThumbMultiView1_ProvideThumbPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As System.Drawing.Bitmap) Handles CtlPosThumbMultiView1.ProvideThumbPreivewBmpToToUnknowFilteType

        If l_PrevImage Is Nothing Then
            Exit Sub
        End If

        Select Case l_BrowseDynamicFunctionsType
            Case CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.FiltersOnly
                ' The filter is loaded from the file and applied to a fresh clone, so the stored
                ' sample stays unchanged for later thumbnails.
                Dim l_DynamicFilterMe As ClsConvolutionFilter = New ClsConvolutionFilter(l_FilePath, False)
                l_PreviewBmp = CType(l_PrevImage.Clone(), Bitmap)
                l_DynamicFilterMe.ApplyConvolutionFilterToBitmap(l_PreviewBmp)
            Case CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.CurvesOnly
                ' A neutral default curve set is built only so that LoadCurvesSet can replace its
                ' contents from the file.
                Dim l_TmpTypicalCurvesSet As ClsPPPCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.OutEqualToIn, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5F, True, Nothing)

                l_TmpTypicalCurvesSet.LoadCurvesSet(l_FilePath)

                l_PreviewBmp = CType(l_PrevImage.Clone(), Bitmap)

                l_TmpTypicalCurvesSet.RenderSet(l_PreviewBmp, Nothing, CurveRenderMode.RenderAlways)

                ' The curves are rendered first, then the result is copied into 32-bit ARGB so
                ' that it has an alpha channel for the mask.
                Dim l_PreviewBmp32 As Bitmap = CloneBitmapAreaToFormat(l_PreviewBmp, New Rectangle(0, 0, l_PreviewBmp.Width, l_PreviewBmp.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                If l_PrevMask Is Nothing = False Then
                    ' The mask's full size is copied into the alpha channel from the origin. Its
                    ' width and height are converted to Short, so a mask larger than 32767 pixels
                    ' in either direction raises an overflow.
                    SetSrcBitmap_As_DesBitmap_AlphaChannel(l_PreviewBmp32, l_PrevMask, 0, 0, CType(l_PrevMask.Width, Short), CType(l_PrevMask.Height, Short), 0, 0, 0)
                End If

                ' The intermediate render is disposed and the 32-bit copy is returned in its
                ' place.
                l_PreviewBmp.Dispose()
                l_PreviewBmp = l_PreviewBmp32
        End Select

    End Sub


    Public Sub RefreshAll()
        ' Reloads the current folder, but unlike a selection change it neither stops a running
        ' browse, reapplies the size nor resets the selection.
        CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, l_BrowseDynamicFunctionsType, -1, -1)
    End Sub

    Public Sub RefreshSelectedThumb(ByVal l_FilePath As String)
        ' Redraws only the named file's thumbnail, for example after it has been edited.
        CtlPosThumbMultiView1.FileNeedRefresh(l_FilePath)
    End Sub

    ''' <summary>
    ''' Passes straight through to the thumbnail view's selection.
    ''' </summary>
    Public Property SelectedFileIndex As Integer
        Get
            Return CtlPosThumbMultiView1.SelectedIndex
        End Get
        Set(value As Integer)
            CtlPosThumbMultiView1.SelectedIndex = value
        End Set
    End Property

    Public Property SelectedFileName As String
        Get
            Return CtlPosThumbMultiView1.SelectedFile
        End Get
        Set(value As String)
            CtlPosThumbMultiView1.SelectedFile = value
        End Set
    End Property

End Class
