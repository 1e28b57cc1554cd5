''' <summary>
''' A user control for choosing an image file from a folder tree and tuning how it fills a shape as
''' a pattern or texture. Picking a folder in the shell tree lists its graphics in the thumbnail
''' view. Picking a thumbnail loads that file into the fill of the vector object held by the
''' embedded imager, which acts as a live preview. Sliders, track bars and check boxes write
''' straight into that fill and re-render it; the imager's own move/rotate/resize interaction also
''' changes it, and the controls are then reloaded from the fill. Each change restarts a timer whose
''' tick raises PreviewPatternTexture, while Open or a double-click raises OpenPatternTexurte with
''' the same fill object and hides the parent form.
''' </summary>
Public Class CtlTexturePatternBrowser
    ''' <summary>
    ''' Guards InitControl so the preview object and value ranges are built only once, whether Load
    ''' or a SelectEdit call runs first.
    ''' </summary>
    Dim CtlWasInit As Boolean = False
    Public Enum StyleBrowser_InterfaceType
        StandardLook
        StylePickerDropDownLook
    End Enum
    ''' <summary>
    ''' Starts at the small size. Because the ViewThumbSize setter acts only on a change, assigning
    ''' this same value later leaves the buttons and thumbnail view untouched.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small60
    Private l_ViewTree As Boolean
    ''' <summary>
    ''' Set once the preview shape has been built in the imager; while it is True,
    ''' InitPreivewControl takes its Else branch instead.
    ''' </summary>
    Private l_CtlPPPImager1_WasInit As Boolean = False

    'Custom control events
    Public Event OpenPatternTexurte(ByRef l_NewTexture As Cls2010PatternTexture)
    Public Event PreviewPatternTexture(ByRef l_NewTexture As Cls2010PatternTexture)
    Public Event GoBack()
    Public Event SelectedPathChanged(NewPath As String)
    Public Event EditStyle(StylePath As String)
    Public Event CreatNewStyle()
    Public Event SelectPathClicked()
    Public Event UserInteractTexturePatternStarted()
    Public Event UserInteractTexturePatternEnded()

    Private l_InterfaceMode As StyleBrowser_InterfaceType

    ''' <summary>
    ''' The thumbnail view starts image-only, and the tree is shown through the ViewTree setter so
    ''' the splitter panel and toolbar button agree from the start.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' defaults
        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
        ' Assigned through the property so the toolbar buttons get their display style now.
        Me.InterfaceMode = StyleBrowser_InterfaceType.StandardLook
        ViewTree = True
    End Sub


    ''' <summary>
    ''' Load is one of two entry points to InitControl; SelectEditTexture and SelectEditPattern also
    ''' call it, because they may run before the control is loaded.
    ''' </summary>
    Private Sub CtlTexturePatternBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitControl()
    End Sub

    ''' <summary>
    ''' The order matters: the preview object must exist before RefreshPreview touches it, and the
    ''' ranges must be set before InitControlsValues assigns values. The flag is set last, so an
    ''' exception part-way leaves it False and the next call starts over.
    ''' </summary>
    Private Sub InitControl()
        If CtlWasInit Then Exit Sub
        InitPreivewControl()
        InitControlsValueRange()
        RefreshPreview()
        CtlWasInit = True
    End Sub

    ''' <summary>
    ''' On the first call, builds the single filled shape whose fill is the preview. On later calls,
    ''' only resets that shape's fill to a fresh default style.
    ''' </summary>
    Private Sub InitPreivewControl()
        Dim l_LPreviewNewStyle As New Cls2010Styles(True) ' Get Curr Style Parameters
        ' The fresh style is switched to the custom-pattern type before it reaches the preview
        ' shape.
        l_LPreviewNewStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern
        If l_CtlPPPImager1_WasInit = False Then  ' ### Init CtlPPPImager1
            ' Init PPPImagerCtrl
            CtlPPPImager1.ScrollBarsVisible = False
            CtlPPPImager1.Switch_PerformZoomByMouseWhell = False
            Dim l_VObj As New Cls2010VectorialObject
            ' The shape is 4 pixels wider and taller than the imager, e.g. 204×154 for a 200×150
            ' imager.
            l_VObj.CreateVShape(CtlPPPImager1.Width + 4, CtlPPPImager1.Height + 4, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, pathType.Geometric, "0", l_LPreviewNewStyle, Nothing, 0, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
            ' Shifting the origin to -2,-2 makes the shape span -2..202 by -2..152 in that
            ' example, so it overhangs every border by 2 pixels and no edge shows.
            l_VObj.x1 = -2
            l_VObj.y1 = -2
            ' The shape itself cannot be moved, rotated or resized, so the move/rotate/resize tool
            ' set below works only on the fill through the style-editing interface.
            l_VObj.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize
            ' The white canvas matches the imager's size, so ImageIsLoadedInTheOntrol becomes true
            ' and RefreshPreview stops skipping.
            CtlPPPImager1.CreateNewImage(CtlPPPImager1.Width, CtlPPPImager1.Height, Color.White, 255, "")
            CtlPPPImager1.AddObjectToActiveFrameCollection(l_VObj, True, True, -1)
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            ' Every other method reaches the fill through ActiveVObjRef, so this
            ' select/delete/select sequence must leave an active object at index 1 when the branch
            ' ends.
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            CtlPPPImager1.DeleteActiveAndSelectedObjects(True, True)
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            l_VObj = Nothing
            l_CtlPPPImager1_WasInit = True
        Else ' Update Active style
            ' Keeps the existing style type across the clone, so only the other style parameters
            ' are reset to the defaults.
            Dim l_PosStyleType As PosStyleType
            l_PosStyleType = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle
            l_LPreviewNewStyle.CloneStyleTo(CtlPPPImager1.ActiveVObjRef.FillStyle)
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = l_PosStyleType
            ' Rebuilds the shape's buffers so the reset fill is what gets drawn.
            CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
        End If
        l_LPreviewNewStyle = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing until the imager holds an image. Pass True after changing the fill so the
    ''' object's buffers are rebuilt; False, as used on Paint, only redraws. The tool and its style
    ''' interface are reapplied on every refresh.
    ''' </summary>
    Private Sub RefreshPreview(Optional ByVal ReRenderObject As Boolean = False)
        If CtlPPPImager1.ImageIsLoadedInTheOntrol Then
            If ReRenderObject Then CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderNormal, True, Nothing, False)
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            CtlPPPImager1.RefreshView(False)
        End If
    End Sub

    ''' <summary>
    ''' Zoom allows -100 to 1000, angle 0 to 360, intensity and depth -255 to 255; InitControl sets
    ''' these before any value is loaded into the controls.
    ''' </summary>
    Private Sub InitControlsValueRange()
        ' Set Controls Min and Max Value Range
        CtlZoomX.MinValue = -100
        CtlZoomX.MaxValue = 1000
        CtlZoomY.MinValue = -100
        CtlZoomY.MaxValue = 1000
        CtlAngle.MinValue = 0
        CtlAngle.MaxValue = 360
        Ctlintensity.MinValue = -255
        Ctlintensity.MaxValue = 255
        CtlDepth.MinValue = -255
        CtlDepth.MaxValue = 255
    End Sub

    ''' <summary>
    ''' Copies the active fill into the editing controls. It runs after a pattern is cloned in and
    ''' after each drag in the imager, so the controls always mirror the fill.
    ''' </summary>
    Private Sub InitControlsValues()
        ' The X track bar shows the negated offset, and TrackBar_OffX_Scroll negates it back: a
        ' stored 20 shows as -20. TrackBar.Value throws if the value is outside the bar's
        ' Minimum..Maximum.
        TrackBar_OffX.Value = -CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X
        TrackBar_OffY.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y
        ' Scale and angle are rounded for display, e.g. 123.6 shows as 124; the fill keeps the
        ' unrounded value until a slider writes a new one.
        CtlZoomX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX)
        ' The default values are what the sliders return to when reset: 100 for zoom, 0 for the
        ' rest.
        CtlZoomX.DefaultValue = 100
        CtlZoomY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY)
        CtlZoomY.DefaultValue = 100
        CtlAngle.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle)
        CtlAngle.DefaultValue = 0
        Ctlintensity.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lIntensity
        Ctlintensity.DefaultValue = 0
        CtlDepth.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lDepth
        CtlDepth.DefaultValue = 0
        ' Changing a check box's state fires its CheckedChanged handler, which writes the same
        ' value back, re-renders and restarts the preview timer.
        ChkInvert.Checked = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lNegative
        ChkFlipH.Checked = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFilpH
        ChkFlipV.Checked = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFlipV
    End Sub

#Region "---Width and FileExt ---"

    ''' <summary>
    ''' Points the tree at a folder. An empty browse folder does nothing. An existing root folder
    ''' becomes the tree root; if a root is given but missing, the browse folder becomes the root if
    ''' it exists. With no root given, the current root is kept. The path box then shows the root
    ''' and the browse folder is selected.
    ''' </summary>
    Private Sub BrowseTexturePatternDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        ' With On Error GoTo and Resume Next, any statement that throws is skipped and execution
        ' goes on with the next one, so a bad path leaves the earlier settings in place.
        On Error GoTo L0
        If l_BrowseDir = "" Then Exit Sub
        If l_RootFolder <> "" Then
            If FileIO.FileSystem.DirectoryExists(l_RootFolder) Then
                ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_RootFolder)
            Else
                If FileIO.FileSystem.DirectoryExists(l_BrowseDir) Then
                    ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)
                End If
            End If
        End If
        CtlPosPathSelect1.Path = ShellTreeView1.RootFolder.ParsingName
        ShellTreeView1.SelectedFolder = New GongSolutions.Shell.ShellItem(l_BrowseDir)
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Shows a texture for editing: sets texture captions, ensures the preview exists, copies the
    ''' texture into the preview fill, loads the controls from it, then opens its folder.
    ''' InitControl must come before the clone, because ActiveVObjRef exists only afterwards.
    ''' </summary>
    Public Sub SelectEditTexture(ByRef l_Texture As Cls2010PatternTexture, ByVal l_TextureBrowseDir As String, Optional l_RootFolder As String = "")
        Me.Ctlintensity.Caption = "Intensity:"
        Me.CtlDepth.Caption = "Depth:"
        Me.ChkInvert.Text = "Invert Texture"
        InitControl()
        l_Texture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        InitControlsValues()
        BrowseTexturePatternDir(l_TextureBrowseDir, l_RootFolder)
    End Sub
    ''' <summary>
    ''' Identical to SelectEditTexture apart from the captions. The same intensity, depth and
    ''' negative fields are shown as brightness, contrast and negative.
    ''' </summary>
    Public Sub SelectEditPattern(ByRef l_Pattern As Cls2010PatternTexture, ByVal l_PatternBrowseDir As String, Optional l_RootFolder As String = "")
        Me.Ctlintensity.Caption = "Brightness:"
        Me.CtlDepth.Caption = "Contrast:"
        Me.ChkInvert.Text = "Negative"
        InitControl()
        l_Pattern.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        InitControlsValues()
        BrowseTexturePatternDir(l_PatternBrowseDir, l_RootFolder)
    End Sub

    ''' <summary>
    ''' Keeps the image frame the same size as the imager as the control is resized.
    ''' </summary>
    Private Sub CtlPPPImager1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPPPImager1.Resize
        CtlPPPImager1.ResizeActiveFrame(CtlPPPImager1.Width, CtlPPPImager1.Height, True, True, True, System.Drawing.Drawing2D.InterpolationMode.Default)
    End Sub

    Private Sub CtlTexturePatternBrowser_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        RefreshPreview()
    End Sub
#End Region

    ''' <summary>
    ''' Forwards the imager's drag start so callers can bracket a user interaction.
    ''' </summary>
    Private Sub CtlPPPImager1_UserInteractStarted(InteractAction As ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractStarted
        RaiseEvent UserInteractTexturePatternStarted()
    End Sub

    ''' <summary>
    ''' A drag in the imager can change offset, scale or angle, so the controls are reloaded from
    ''' the fill. The timer is then restarted.
    ''' </summary>
    Private Sub CtlPPPImager1_UserInteractEnded(InteractAction As ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractEnded
        RaiseEvent UserInteractTexturePatternEnded()
        InitControlsValues()
        ' Disabling and re-enabling restarts the timer's interval, so a burst of changes raises
        ' PreviewPatternTexture once, an interval after the last change.
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

#Region "--- Shell/Browser Controls/Tree ---"

    ''' <summary>
    ''' Reloads thumbnails only when the tree folder differs from the one already shown. It stops
    ''' any browse still running, reapplies the thumb size and lists supported graphics other than
    ''' project files.
    ''' </summary>
    Private Sub ShellTreeView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShellTreeView1.SelectionChanged
        If CtlPosThumbMultiView1.CurrentPath <> ShellTreeView1.SelectedFolder.ParsingName Then
            CtlPosThumbMultiView1.BreakBrowse()
            CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles, -1, -1)
            RaiseEvent SelectedPathChanged(ShellTreeView1.SelectedFolder.ParsingName)
        End If
    End Sub

    ''' <summary>
    ''' Typing or choosing a path re-roots the tree at that folder.
    ''' </summary>
    Private Sub CtlPosPathSelect1_PathChanged(ByVal NewPath As String) Handles CtlPosPathSelect1.PathChanged
        ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(NewPath)
    End Sub


    ''' <summary>
    ''' Unlike SelectionChanged, this reloads the current folder even when it is already shown.
    ''' </summary>
    Private Sub TSBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        CtlPosThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder.ParsingName, CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles, -1, -1)
    End Sub

    ''' <summary>
    ''' The three buttons map to the sizes 60, 81 and 100; the ViewThumbSize setter updates the
    ''' checks.
    ''' </summary>
    Private Sub TSBtnSmallThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub

    Private Sub TSBtnMediumThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small81
    End Sub

    Private Sub TSBtnLargeThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small100
    End Sub

    ''' <summary>
    ''' The new visibility is the inverse of the button's checked state as read during Click; the
    ''' ViewTree setter then sets the check to match.
    ''' </summary>
    Private Sub TSBtnShowTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ViewTree = Not TSBtnShowTree.Checked
    End Sub

    ''' <summary>
    ''' Stops a thumbnail listing that is still running.
    ''' </summary>
    Public Sub BreakBrowse()
        CtlPosThumbMultiView1.BreakBrowse()
    End Sub

    Public ReadOnly Property LastBrowseBreacked As Boolean
        Get
            Return CtlPosThumbMultiView1.LastBrowseBreacked
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Hands the caller the live fill pattern by reference, not a copy, then hides the hosting
    ''' form. This needs the control to sit on a form.
    ''' </summary>
    Private Sub TSBtnOpenStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnOpen.Click
        RaiseEvent OpenPatternTexurte(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.ParentForm.Hide()
    End Sub

    ''' <summary>
    ''' Picking a thumbnail replaces only the image in the fill; scale, angle, offsets and effects
    ''' stay as set, and the preview is re-rendered.
    ''' </summary>
    Private Sub CtlPosThumbMultiView1_SelectedIndexChanged(NewSelectedIndex As Integer) Handles CtlPosThumbMultiView1.SelectedIndexChanged
        ' Loads the full image file into the fill. A file that GDI+ cannot read throws here. The
        ' full path has the system's separators, which the image codecs need on Mono.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lImage = New Bitmap(IO.Path.GetFullPath(CtlPosThumbMultiView1.SelectedFilePath))
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' A double-click opens the same way as the Open button.
    ''' </summary>
    Private Sub CtlPosThumbMultiView1_ThumbDoubleClick() Handles CtlPosThumbMultiView1.ThumbDoubleClick
        RaiseEvent OpenPatternTexurte(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.ParentForm.Hide()
    End Sub

    Private Sub TSBtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnBack.Click
        RaiseEvent GoBack()
    End Sub

    ''' <summary>
    ''' Passes the selected thumbnail's file path, not the fill.
    ''' </summary>
    Private Sub TSBtnEditStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnEdit.Click
        RaiseEvent EditStyle(CtlPosThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewStyle()
    End Sub

    ''' <summary>
    ''' Disables itself so each burst of changes raises the preview event only once.
    ''' </summary>
    Private Sub TimerStablePreivewSelected_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStablePreivewSelected.Tick
        TimerStablePreivewSelected.Enabled = False
        RaiseEvent PreviewPatternTexture(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
    End Sub

    ''' <summary>
    ''' Reads and writes the tree root as a parsing name; the setter wraps any string in a new shell
    ''' item.
    ''' </summary>
    Public Property TreeRootPath() As String
        Get
            Return ShellTreeView1.RootFolder.ParsingName
        End Get
        Set(ByVal Value As String)
            ShellTreeView1.RootFolder = New GongSolutions.Shell.ShellItem(Value)
        End Set
    End Property

    ''' <summary>
    ''' Setting this selects a folder in the tree, which can trigger SelectionChanged and load its
    ''' thumbnails.
    ''' </summary>
    Public Property CurrentPath() As String
        Get
            Return ShellTreeView1.SelectedFolder.ParsingName
        End Get
        Set(ByVal Value As String)
            ShellTreeView1.SelectedFolder = New GongSolutions.Shell.ShellItem(Value)
        End Set
    End Property

    Public Property DirectPathSelectEnabled() As Boolean
        Get
            Return CtlPosPathSelect1.DirectSelect
        End Get
        Set(ByVal Value As Boolean)
            CtlPosPathSelect1.DirectSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Collapses the tree panel when False and keeps the toolbar button's check in step.
    ''' </summary>
    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal Value As Boolean)
            l_ViewTree = Value
            SplitContainer1.Panel1Collapsed = (Not l_ViewTree)
            TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property

    ''' <summary>
    ''' All three buttons are first reset to image and text, so switching back to the standard look
    ''' restores their captions; the drop-down look then shows icons only.
    ''' </summary>
    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal Value As StyleBrowser_InterfaceType)
            l_InterfaceMode = Value
            TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Select Case l_InterfaceMode
                Case StyleBrowser_InterfaceType.StylePickerDropDownLook
                    TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
                    TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.Image
                    TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.Image
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Ignores an unchanged value. Otherwise it clears all three checks and checks the button for
    ''' the size's group. The large group also switches the view to framed thumbnails with captions.
    ''' A size outside the three groups leaves every button unchecked and the view image-only.
    ''' </summary>
    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal Value As FixedThumbSize)
            If l_ViewThumbSize <> Value Then
                l_ViewThumbSize = Value
                CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.ImageOnly
                TSBtnSmallThumb.Checked = False
                TSBtnMediumThumb.Checked = False
                TSBtnLargeThumb.Checked = False
                Select Case l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small, FixedThumbSize.Thumb_Small60
                        TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Medium, FixedThumbSize.Thumb_Small81
                        TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Large, FixedThumbSize.Thumb_Small100
                        CtlPosThumbMultiView1.ControlViewStyle = CtlPosThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                End Select
                CtlPosThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            End If
        End Set
    End Property

    Public Property TreeViewSplitterDistance() As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(ByVal Value As Integer)
            SplitContainer1.SplitterDistance = Value
        End Set
    End Property

    Public Property PropertiesAreaSplitterDistance() As Integer
        Get
            Return SplitContainer2.SplitterDistance
        End Get
        Set(value As Integer)
            SplitContainer2.SplitterDistance = value
        End Set
    End Property


#Region "---HandleRange Controls ValueChanged Events---"

    ''' <summary>
    ''' The slider popups bracket an interaction with the same started/ended events as a drag in the
    ''' imager.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlZoomX.PopupOpened, CtlZoomY.PopupOpened, CtlAngle.PopupOpened, Ctlintensity.PopupOpened, CtlDepth.PopupOpened
        RaiseEvent UserInteractTexturePatternStarted()
    End Sub
    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlZoomX.PopupClosed, CtlZoomY.PopupClosed, CtlAngle.PopupClosed, Ctlintensity.PopupClosed, CtlDepth.PopupClosed
        RaiseEvent UserInteractTexturePatternEnded()
    End Sub

    ''' <summary>
    ''' Each slider handler writes its value into the fill, re-renders the preview and restarts the
    ''' preview timer.
    ''' </summary>
    Private Sub CtlZoomX_PopupNewValueSelected(l_NewValue As Single) Handles CtlZoomX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = l_NewValue
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub CtlZoomY_PopupNewValueSelected(l_NewValue As Single) Handles CtlZoomY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = l_NewValue
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' The angle goes in as chosen; the 0 to 360 range comes only from the slider's limits.
    ''' </summary>
    Private Sub CtlAngle_PopupNewValueSelected(l_NewValue As Single) Handles CtlAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle = l_NewValue
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Intensity and depth are stored on the pattern itself, not on the fill style's auto-content
    ''' settings like zoom and angle.
    ''' </summary>
    Private Sub Ctlintensity_PopupNewValueSelected(l_NewValue As Single) Handles Ctlintensity.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lIntensity = l_NewValue
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub CtlDepth_PopupNewValueSelected(l_NewValue As Single) Handles CtlDepth.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lDepth = l_NewValue
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Negated to match the display convention set in InitControlsValues: a bar value of -20 stores
    ''' 20.
    ''' </summary>
    Private Sub TrackBar_OffX_Scroll(sender As Object, e As EventArgs) Handles TrackBar_OffX.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X = -TrackBar_OffX.Value
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' The Y offset is stored as shown, with no negation.
    ''' </summary>
    Private Sub TrackBar_OffY_Scroll(sender As Object, e As EventArgs) Handles TrackBar_OffY.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y = TrackBar_OffY.Value
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Each check box writes its state into the pattern, re-renders the preview and restarts the
    ''' timer.
    ''' </summary>
    Private Sub ChkInvert_CheckedChanged(sender As Object, e As EventArgs) Handles ChkInvert.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lNegative = ChkInvert.Checked
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub ChkFlipH_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFlipH.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFilpH = ChkFlipH.Checked
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub ChkFlipV_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFlipV.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFlipV = ChkFlipV.Checked
        RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Only raises SelectPathClicked; choosing the path is left to whoever handles that event.
    ''' </summary>
    Private Sub CtlPosPathSelect1_SelectPathBtnClicked() Handles CtlPosPathSelect1.SelectPathBtnClicked
        RaiseEvent SelectPathClicked()
    End Sub

End Class
