' Creates, loads and saves the active image frame, and keeps the picture box, scroll bars and view
' adapter fitted to the control. Every load and create path follows the same steps. It clears
' references to the old frame and puts a new ClsPPPImageHolder in PPPImgActiveFrame with a blank
' path. On success it sets the path, selects object 1, resets the view adapter to the whole image,
' fits and refreshes, attaches event handlers and shows the picture box. Saving picks project or
' flat output from the file extension. FitAndRefreshCtl sizes PicImgV, sets scroll ranges and
' re-renders through RefreshView and RefresfALLViewRect, while a timer polls the modifier keys
' whose setters swap the selection cursors.
Imports TelviNix.MdlDeclare1
Imports System.Math
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' When a drag leaves the control, the highlight is cleared on every layer, indexed from 1 to
    ''' GetLayersCount. The image saved at drag enter is put back, and any bitmap the drag added is
    ''' removed.
    ''' </summary>
    Private Sub CtlPPPImager_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave

        If PPPImgActiveFrame Is Nothing = False Then
            Dim i As Long
            Dim LayerRef As Cls2010VectorialObject
            For i = 1 To PPPImgActiveFrame.GetLayersCount
                LayerRef = PPPImgActiveFrame.GetLayerRef(i)
                LayerRef.HighlightObject = 0
            Next
        End If

        ' A clone is assigned rather than the buffer itself because Fit_PicImgV_Size disposes
        ' whatever image the picture box holds, sparing only PicImgV_Image_Buffer, so the
        ' drag-enter buffer would otherwise be destroyed.
        If PicImgV_Image_DragEnterBuffer Is Nothing = False Then
            PicImgV.Image = Nothing
            PicImgV.Image = PicImgV_Image_DragEnterBuffer.Clone
        End If

        ' The drag's bitmap is discarded by deleting the active and selected objects, but only
        ' when DraggedBitmapAdded says one was added.
        If DraggedBitmapAdded Then DeleteActiveAndSelectedObjects(False, True)
        ControlInDragProccess = False
        DraggedBitmapAdded = False
    End Sub

    ''' <summary>
    ''' Polls the modifier keys on each tick and pushes them into the two properties, whose setters
    ''' react only to transitions. The tests use equality, so only Shift alone or Control alone
    ''' counts: with Shift and Control held together, ModifierKeys equals neither value and both
    ''' flags become False.
    ''' </summary>
    Private Sub TimerGlobal_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGlobal.Tick

        If ModifierKeys = Keys.Shift Then
            Shift_Pressed = True
        Else
            Shift_Pressed = False
        End If
        If ModifierKeys = Keys.Control Then
            Ctrl_Pressed = True
        Else
            Ctrl_Pressed = False
        End If

    End Sub
    ''' <summary>
    ''' The setter runs on every timer tick, so the cursor work is guarded to fire only on a change
    ''' of state. PicImgV.Refresh still runs on every assignment.
    ''' </summary>
    Property Shift_Pressed() As Boolean
        Get
            Shift_Pressed = l_Shift_Pressed
        End Get
        Set(ByVal vNewValue As Boolean)

            ' On a false-to-true change, the wand tools and the standard selection tool get their
            ' "add" cursor. Other tools fall through the Select Case and keep their current
            ' l_ActiveToolDefaultCursor, which is reassigned to PicImgV unchanged.
            If l_Shift_Pressed = False And vNewValue = True Then
                Select Case l_ActiveEditingTool

                    Case EditingToolType.ToolMagicWandAreaSelection, EditingToolType.ToolSuperWandAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                    Case EditingToolType.ToolStandardAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("SelectAddCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                End Select
                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If
            ' On a true-to-false change, the same tools get back their plain cursor.
            If l_Shift_Pressed = True And vNewValue = False Then
                Select Case l_ActiveEditingTool

                    Case EditingToolType.ToolMagicWandAreaSelection, EditingToolType.ToolSuperWandAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                    Case EditingToolType.ToolStandardAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                End Select
                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If
            l_Shift_Pressed = vNewValue

            PicImgV.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Mirrors Shift_Pressed, but the Control key switches the selection tools to their "subtract"
    ''' cursors and back.
    ''' </summary>
    Property Ctrl_Pressed() As Boolean
        Get
            Ctrl_Pressed = l_Ctrl_Pressed
        End Get
        Set(ByVal vNewValue As Boolean)

            If l_Ctrl_Pressed = False And vNewValue = True Then
                Select Case l_ActiveEditingTool

                    Case EditingToolType.ToolMagicWandAreaSelection, EditingToolType.ToolSuperWandAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                    Case EditingToolType.ToolStandardAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("SelectSubCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                End Select
                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If
            If l_Ctrl_Pressed = True And vNewValue = False Then
                Select Case l_ActiveEditingTool

                    Case EditingToolType.ToolMagicWandAreaSelection, EditingToolType.ToolSuperWandAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                    Case EditingToolType.ToolStandardAreaSelection
                        Dim CusBmp As Bitmap

                        CusBmp = New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(CusBmp.GetHicon)

                End Select
                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If
            l_Ctrl_Pressed = vNewValue
            'REFRESH SELECTION
            PicImgV.Refresh()

        End Set
    End Property
    Property OptionalMouseMoveOrTransformAction() As ObjectResizeAndMoveModeEnum
        Get
            OptionalMouseMoveOrTransformAction = l_OptionalMouseMoveOrTransformAction
        End Get
        Set(ByVal NewValue As ObjectResizeAndMoveModeEnum)
            l_OptionalMouseMoveOrTransformAction = NewValue
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 rather than failing when no frame is loaded; ActiveFrameHeightPx behaves the same
    ''' way.
    ''' </summary>
    ReadOnly Property ActiveFrameWidthPx() As Integer
        Get
            If PPPImgActiveFrame Is Nothing Then
                ActiveFrameWidthPx = 0
                Exit Property
            End If

            ActiveFrameWidthPx = PPPImgActiveFrame.ImageRealWidth

        End Get
    End Property
    ReadOnly Property ActiveFrameHeightPx() As Integer
        Get
            If PPPImgActiveFrame Is Nothing Then
                ActiveFrameHeightPx = 0
                Exit Property
            End If

            ActiveFrameHeightPx = PPPImgActiveFrame.ImageRealHeight

        End Get
    End Property
    ReadOnly Property ImageIsLoadedInTheOntrol() As Boolean
        Get
            ImageIsLoadedInTheOntrol = ImageLoaded
        End Get
    End Property
    ''' <summary>
    ''' Changing visibility changes the space left for the picture box, because Fit_PicImgV_Size
    ''' subtracts the scroll bar sizes only when they are visible, so the control is refitted at
    ''' once.
    ''' </summary>
    Property ScrollBarsVisible() As Boolean
        Get
            ScrollBarsVisible = l_ScrollBarsVisible
        End Get
        Set(ByVal vNewValue As Boolean)
            l_ScrollBarsVisible = vNewValue
            VScrl1.Visible = l_ScrollBarsVisible
            HScrl1.Visible = l_ScrollBarsVisible

            FitAndRefreshCtl()
        End Set
    End Property
    Property ControlIsInFocus() As Boolean
        Get
            ControlIsInFocus = l_ControlIsInFocus
        End Get
        Set(ByVal vNewValue As Boolean)
            l_ControlIsInFocus = vNewValue

        End Set
    End Property
    ReadOnly Property InEditFilePath() As String
        Get
            InEditFilePath = l_PPPImgActiveFilePath
        End Get
    End Property
    ''' <summary>
    ''' Every assignment refreshes the texts and raises InEditFilePath_Changed. The load and create
    ''' paths first set it to "" and then to the real path, so listeners see two changes for each
    ''' successful load.
    ''' </summary>
    Private Property PPPImgActiveFilePath() As String
        Get
            PPPImgActiveFilePath = l_PPPImgActiveFilePath
        End Get
        Set(ByVal vNewValue As String)
            l_PPPImgActiveFilePath = vNewValue
            RefreshAllTexts()

            RaiseEvent InEditFilePath_Changed(l_PPPImgActiveFilePath)
        End Set
    End Property
    ''' <summary>
    ''' Shows the open dialog and loads the first path it returns. If the dialog returns Nothing or
    ''' an empty first path, no Return runs and the function yields its default, False.
    ''' </summary>
    Public Overloads Function LoadImageFromFile() As Boolean
        Dim l_StartDir As String = ""

        Dim RtrnPths As String()
        With New ClsShellRelateds
            RtrnPths = .FileOpenWithPreview(l_StartDir, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)

            If RtrnPths Is Nothing = False Then

                If RtrnPths(0) <> "" Then
                    Return LoadImageFromFile(RtrnPths(0))
                End If
            End If
        End With

    End Function


    ''' <summary>
    ''' The old frame is dropped before the new file is read, so a failed load still leaves
    ''' PPPImgActiveFrame holding the new, unfilled holder. LoadFileStarted and LoadFileFinished
    ''' bracket the whole operation.
    ''' </summary>
    Public Overloads Function LoadImageFromFile(ByVal l_ImagePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True, Optional ByVal OpenAsNewCopy_SetCopoiedImagePathTo As String = "") As Boolean
        RaiseEvent LoadFileStarted()

        ClearAllRefrencesTo_PPPImgActiveFrame()

        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        ' The path is blanked before loading, so a failed load leaves no stale path behind.
        PPPImgActiveFilePath = ""
        Dim RV As Boolean
        ' An exception from CreateNew is shown in a message box and RV stays False, so a throwing
        ' load takes the same failure branch as a load that returns False.
        Try
            RV = PPPImgActiveFrame.CreateNew(l_ImagePath, OpenFilePW, ShowPasswordBox)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If RV = True Then
            ' When a copy path is given, it becomes the active path instead of the source file, so
            ' later saves go to the copy's location.
            If OpenAsNewCopy_SetCopoiedImagePathTo = "" Then
                PPPImgActiveFilePath = l_ImagePath
            Else
                PPPImgActiveFilePath = OpenAsNewCopy_SetCopoiedImagePathTo
            End If

            ' Objects are addressed from index 1, as in the layer loop of the drag-leave handler.
            SetActiveObjectByIndex(1, False, True)

            ' The view starts at the image origin and spans the whole image. DPI is taken from the
            ' frame because SaveProject and SaveFlat write DPI back into DPIx and DPIy.
            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight
            DPI = PPPImgActiveFrame.DPIx
            FitAndRefreshCtl()

            RefreshAllTexts()

            AddEventHandlerToAllObjects()

            PicImgV.Visible = True
            LoadImageFromFile = True

            ImageLoaded = True

        Else
            ' On failure the picture box is hidden, but ImageLoaded is not reset.
            PicImgV.Visible = False
            RefreshAllTexts()

            LoadImageFromFile = False

        End If
        ' Raised on both success and failure; the argument is the function's own result.
        RaiseEvent LoadFileFinished(LoadImageFromFile)
    End Function


    ''' <summary>
    ''' Builds a blank image from a size, a colour and an opacity, using the same steps as the load
    ''' path but without setting DPI and without raising the load events. Unlike the style overload,
    ''' the size is passed on unclamped.
    ''' </summary>
    Public Function CreateNewImage(ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal ImageBGColor As Color, ByVal ImageBGOpacity As Integer, Optional ByVal DefImagePath As String = "") As Boolean

        ClearAllRefrencesTo_PPPImgActiveFrame()

        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = ""
        If PPPImgActiveFrame.CreateNew(ImageWidth, ImageHeight, ImageBGColor, ImageBGOpacity) = True Then
            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)


            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight
            FitAndRefreshCtl()

            RefreshAllTexts()

            AddEventHandlerToAllObjects()

            PicImgV.Visible = True

            CreateNewImage = True

            ImageLoaded = True

        Else
            PicImgV.Visible = False

            CreateNewImage = False

            RefreshAllTexts()

        End If

    End Function
    ''' <summary>
    ''' Width and height are clamped into MinImageWiHe..MaxImageWiHe before creation, so an
    ''' out-of-range request yields an image of the nearest allowed size rather than a failure.
    ''' </summary>
    Public Function CreateNewImage(ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal ImageBGStyle As Cls2010Styles, Optional ByVal DefImagePath As String = "", Optional ByVal CreateAsVectorialIfPossible As Boolean = True) As Boolean
        ImageWidth = LimitValue(ImageWidth, MinImageWiHe, MaxImageWiHe)
        ImageHeight = LimitValue(ImageHeight, MinImageWiHe, MaxImageWiHe)

        ClearAllRefrencesTo_PPPImgActiveFrame()

        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = ""
        If PPPImgActiveFrame.CreateNew(ImageWidth, ImageHeight, ImageBGStyle, CreateAsVectorialIfPossible) = True Then
            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)


            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight
            FitAndRefreshCtl()

            RefreshAllTexts()

            AddEventHandlerToAllObjects()

            PicImgV.Visible = True

            CreateNewImage = True

            ImageLoaded = True

        Else
            PicImgV.Visible = False

            CreateNewImage = False

            RefreshAllTexts()

        End If

    End Function
    ''' <summary>
    ''' Builds the frame from an existing bitmap, passing Nothing as the second argument to
    ''' CreateNew; the rest follows the other overloads.
    ''' </summary>
    Public Function CreateNewImage(ByRef l_PicBmp As Bitmap, Optional ByVal DefImagePath As String = "") As Boolean

        ClearAllRefrencesTo_PPPImgActiveFrame()

        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = ""
        If PPPImgActiveFrame.CreateNew(l_PicBmp, Nothing) = True Then
            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)


            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight
            FitAndRefreshCtl()

            RefreshAllTexts()

            AddEventHandlerToAllObjects()

            PicImgV.Visible = True

            CreateNewImage = True

            ImageLoaded = True

        Else
            PicImgV.Visible = False

            CreateNewImage = False

            RefreshAllTexts()

        End If

    End Function

    ''' <summary>
    ''' A save dialog picks the target. An empty result, such as a cancelled dialog, saves nothing
    ''' and leaves the path and change flag as they were.
    ''' </summary>
    Public Overloads Function SaveImageToFile(Optional ByVal DlgFileFormats As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects)
        Dim l_StartDir As String = ""

        Dim ActualSavePath As String
        With New ClsShellRelateds
            ActualSavePath = .FileSaveWithPreview(l_StartDir, DlgFileFormats, GlblSavePropertiesKey1)

            If ActualSavePath <> "" Then
                SaveImageToFile(ActualSavePath)
                PPPImgActiveFilePath = ActualSavePath
                l_ImageChangedSinceLastSave = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Dispatches on the lower-cased extension, so "PNG" and "png" both save flat. Any other
    ''' extension, or none, gets ".fpos" appended and is saved as a project: "scan.jpeg" becomes
    ''' "scan.jpeg.fpos".
    ''' </summary>
    Public Overloads Function SaveImageToFile(ByVal l_SavePath As String)
        Dim l_FileExt As String

        l_FileExt = LCase(GetFileExt(l_SavePath))
        Select Case l_FileExt

            Case "fpos" 'PPP Project
                SaveProject(l_SavePath)


            Case "jpg", "bmp", "tif", "gif", "png", "ico", "wmf", "emf" 'Common graphic flats
                SaveFlat(l_SavePath)

            Case Else 'ERROR SAVE OUTPUT FORMAT UNKNOWN
                l_SavePath = l_SavePath & ".fpos"
                SaveProject(l_SavePath)

        End Select

        ' The path and the change flag are updated even when no frame exists, although the save
        ' methods then write nothing.
        PPPImgActiveFilePath = l_SavePath
        l_ImageChangedSinceLastSave = False

    End Function
    ''' <summary>
    ''' l_SavePath only seeds the dialog. The result is True only when the dialog returned a
    ''' non-empty path and the save was made.
    ''' </summary>
    Public Function SaveAsImageToFile(ByVal l_SavePath As String, Optional ByVal DlgFileFormats As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects) As Boolean

        Dim ActualSavePath As String
        SaveAsImageToFile = False
        With New ClsShellRelateds
            ActualSavePath = .FileSaveWithPreview(l_SavePath, DlgFileFormats, GlblSavePropertiesKey1)

            If ActualSavePath <> "" Then
                SaveImageToFile(ActualSavePath)
                PPPImgActiveFilePath = ActualSavePath
                l_ImageChangedSinceLastSave = False
                SaveAsImageToFile = True
            End If
        End With

    End Function



    ''' <summary>
    ''' Copies the control's single DPI value into both axes before writing, and passes the PNG
    ''' compression format value for the project. With no frame loaded it does nothing.
    ''' </summary>
    Public Function SaveProject(ByVal l_SavePath As String)

        If PPPImgActiveFrame Is Nothing = False Then
            PPPImgActiveFrame.DPIx = DPI
            PPPImgActiveFrame.DPIy = DPI
            PPPImgActiveFrame.SaveProject(l_SavePath, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, False)
            PPPImgActiveFilePath = l_SavePath
            l_ImageChangedSinceLastSave = False
        End If

    End Function
    ''' <summary>
    ''' Same DPI copy as SaveProject, then writes a flat image; it also does nothing without a
    ''' frame.
    ''' </summary>
    Public Function SaveFlat(ByVal l_SavePath As String)

        If PPPImgActiveFrame Is Nothing = False Then
            PPPImgActiveFrame.DPIx = DPI
            PPPImgActiveFrame.DPIy = DPI
            PPPImgActiveFrame.SaveFlat(l_SavePath)
            PPPImgActiveFilePath = l_SavePath
            l_ImageChangedSinceLastSave = False
        End If

    End Function

    ''' <summary>
    ''' Requires a loaded frame, since it dereferences PPPImgActiveFrame directly;
    ''' GetFlatFrameThumnail has the same precondition.
    ''' </summary>
    ReadOnly Property GetEntireImageFlatView() As Bitmap
        Get
            GetEntireImageFlatView = PPPImgActiveFrame.GetFlatFrameView
        End Get
    End Property
    Public Function GetFlatFrameThumnail(Optional ByVal OutputSize As Single = 200, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False) As Bitmap
        Return PPPImgActiveFrame.GetFlatFrameThumnail(OutputSize, RenderSelectedObjectsOnly, ModeMaskRender)
    End Function

    Property ImageChangedSinceLastSave() As Boolean
        Get
            ImageChangedSinceLastSave = l_ImageChangedSinceLastSave
        End Get
        Set(ByVal vNewValue As Boolean)
            l_ImageChangedSinceLastSave = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Hands back a reference to the live frame holder, so changes the caller makes act on the
    ''' image being edited.
    ''' </summary>
    Public Sub GetActiveFrame(ByRef l_Frame As ClsPPPImageHolder)
        l_Frame = PPPImgActiveFrame
    End Sub
#Region ""
    ''' <summary>
    ''' Stores the mouse position in view pixels. It then offsets a cloned view adapter by that
    ''' position and reads RealX and RealY from the clone as the image-space mouse coordinates,
    ''' before the coordinate-dependent displays are refreshed.
    ''' </summary>
    Private Sub SetMouseRealXY(ByVal MouseViewX As Long, ByVal MouseViewY As Long)
        Dim TmpViewAdapter As ClsViewAdapter

        ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)
        Mouse_ViewX = MouseViewX
        Mouse_ViewY = MouseViewY

        TmpViewAdapter.ViewX = TmpViewAdapter.ViewX + MouseViewX
        TmpViewAdapter.ViewY = TmpViewAdapter.ViewY + MouseViewY

        MouseRealX = TmpViewAdapter.RealX
        MouseRealY = TmpViewAdapter.RealY

        RefreshImageXYCoardsRelateds()

    End Sub
#End Region
    ''' <summary>
    ''' Central layout routine. Without a view adapter or a frame it only disables the scroll bars.
    ''' </summary>
    Private Sub FitAndRefreshCtl(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1, Optional ByVal Fit_PicImgV As Boolean = True)

        If ViewAdapter Is Nothing = True Or PPPImgActiveFrame Is Nothing = True Then
            HScrl1.Enabled = False
            VScrl1.Enabled = False
            Exit Sub
        End If

        ' The scroll and resize handlers are detached so that setting scroll values and resizing
        ' here do not re-enter this routine. They are attached again at the end.
        RemoveHandler HScrl1.ValueChanged, AddressOf HScrl1_ValueChanged
        RemoveHandler VScrl1.ValueChanged, AddressOf VScrl1_ValueChanged
        RemoveHandler Me.Resize, AddressOf CtlPPPImager_Resize

        HScrl1.Enabled = True
        VScrl1.Enabled = True

        PicImgV.Visible = False

        ' The order matters: the picture box is sized first, ResetScrollBars reads PicImgV's new
        ' size for its ranges, and FitViewAdapterToPicImgV derives the view size from it.
        If Fit_PicImgV = True Then
            Fit_PicImgV_Size(Me.Width, Me.Height)

            ResetScrollBars()
            FitViewAdapterToPicImgV()
        End If

        ' Scrolls so that the given image point is centred: a target of 500 with RealWidth 200
        ' gives RealX 400. The default of -1 leaves the position alone.
        If ScrollToRealX >= 0 Then
            ViewAdapter.RealX = ScrollToRealX - (ViewAdapter.RealWidth / 2)
        End If
        If ScrollToRealY >= 0 Then
            ViewAdapter.RealY = ScrollToRealY - (ViewAdapter.RealHeight / 2)
        End If

        ' The wanted view offset is forced into the scroll bar's range. It is then written back
        ' into the adapter below, so the adapter and the bars agree.
        HScrl1.Value = LimitVIEWScrollBarValue(HScrl1, ViewAdapter.ViewX)
        VScrl1.Value = LimitVIEWScrollBarValue(VScrl1, ViewAdapter.ViewY)

        UserIsScorlling = False

        RestoreSelectionAnimationAfterUserInteractFinished()


        ViewAdapter.ViewX = HScrl1.Value
        ViewAdapter.ViewY = VScrl1.Value

        RefreshView()

        RefreshSelAreaMarchingAnts(True)

        PicImgV.Visible = True

        RefreshRulers()

        AddHandler HScrl1.ValueChanged, AddressOf HScrl1_ValueChanged
        AddHandler VScrl1.ValueChanged, AddressOf VScrl1_ValueChanged

        AddHandler Me.Resize, AddressOf CtlPPPImager_Resize

    End Sub

    ''' <summary>
    ''' The parent client width needed to show the whole image at the current zoom (a percentage),
    ''' plus the scroll bar and ruler when shown. For example, 800 px at Zoom 150 with a 17 px bar
    ''' and no rulers gives 1217. A frame must be loaded.
    ''' </summary>
    ReadOnly Property IdialParentClientWidth() As Integer
        Get
            IdialParentClientWidth = _
                (PPPImgActiveFrame.ImageRealWidth * ViewAdapter.Zoom / 100) + _
                IIf(l_ScrollBarsVisible = True, VScrl1.Width, 0) + _
                IIf(Switch_ShowRulers, RulersWiHe, 0)



        End Get
    End Property
    ReadOnly Property IdialParentClientHeight() As Integer
        Get
            IdialParentClientHeight = _
                (PPPImgActiveFrame.ImageRealHeight * ViewAdapter.Zoom / 100) + _
                IIf(l_ScrollBarsVisible = True, HScrl1.Height, 0) + _
                IIf(Switch_ShowRulers, RulersWiHe, 0)


        End Get
    End Property
    ''' <summary>
    ''' Sizes and centres PicImgV within the area Wi by He and gives it a fresh view bitmap. Zero
    ''' sizes, a missing adapter or a missing frame leave it untouched.
    ''' </summary>
    Private Sub Fit_PicImgV_Size(ByVal Wi As Long, ByVal He As Long)
        Dim TmpViewAdapter As ClsViewAdapter

        If Wi = 0 Or He = 0 Then Exit Sub
        If ViewAdapter Is Nothing = True Or PPPImgActiveFrame Is Nothing = True Then
            Exit Sub
        End If

        Dim TmpRulerWiHe As Integer = 0
        Dim TmpRulerWiHePredictive As Integer = 0
        If Switch_ShowRulers = True Then
            TmpRulerWiHe = RulersWiHe
            TmpRulerWiHePredictive = RulersWiHe
        End If


        Dim PtViewState As Boolean = PicImgV.Visible

        PicImgV.Visible = False

        ' Any error jumps to the end, so the picture box's earlier visibility is always restored.
        On Error GoTo RestoreVisibility

        ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)

        TmpViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
        TmpViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight

        Dim EffectBordersWidth As Integer

        EffectBordersWidth = 0

        Dim FitedWidth As Long
        Dim FitedHeight As Long
        Dim CX As Long
        Dim CY As Long

        If l_ScrollBarsVisible = True Then
            ' The space available is the control size minus the scroll bar (when visible) and the
            ' ruler, capped by the requested size, minus the border width (0), and at least 1
            ' pixel.
            FitedWidth = Max(Min(Me.Width - VScrl1.Width - TmpRulerWiHe, Wi) - EffectBordersWidth, 1)
            FitedHeight = Max(Min(Me.Height - HScrl1.Height - TmpRulerWiHePredictive, He) - EffectBordersWidth, 1)
        Else
            FitedWidth = Max(Min(Me.Width - 0 - TmpRulerWiHe, Wi) - EffectBordersWidth, 1)
            FitedHeight = Max(Min(Me.Height - 0 - TmpRulerWiHePredictive, He) - EffectBordersWidth, 1)

        End If


        ' The size is further capped by the clone's view size for the whole image, so a small or
        ' zoomed-out image gets a box no bigger than itself.
        If PPPImgActiveFrame Is Nothing = False Then

            FitedWidth = Min(TmpViewAdapter.ViewWidth, FitedWidth)
            FitedHeight = Min(TmpViewAdapter.ViewHeight, FitedHeight)
        End If

        ' Centres the box in the free space, minus 1. For example, a width of 600, a 17 px bar, no
        ' ruler and a fitted width of 400 give (183)/2−1 = 90.5, which CLng rounds to 90.
        If l_ScrollBarsVisible = True Then
            CX = CLng((Me.Width - VScrl1.Width - TmpRulerWiHe - FitedWidth) / 2 - 1)
            CY = CLng((Me.Height - HScrl1.Height - TmpRulerWiHePredictive - FitedHeight) / 2 - 1)
        Else
            CX = CLng((Me.Width - 0 - TmpRulerWiHe - FitedWidth) / 2 - 1)
            CY = CLng((Me.Height - 0 - TmpRulerWiHePredictive - FitedHeight) / 2 - 1)
        End If

        ' A 32-bit view buffer with no alpha channel: libgdiplus shows a 24-bit one as nothing.
        Dim TmpBmp As New Bitmap(FitedWidth, FitedHeight, PixelFormat.Format32bppRgb)

        ' The old view bitmap is disposed unless it is PicImgV_Image_Buffer, which
        ' RefresfALLViewRect disposes itself.
        If PicImgV.Image IsNot Nothing AndAlso PicImgV.Image IsNot PicImgV_Image_Buffer Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing

        ' Moves the box right and down by the ruler thickness so it sits beside the rulers.
        CX += TmpRulerWiHe
        CY += TmpRulerWiHePredictive

        PicImgV.SetBounds(CX, CY,
                    FitedWidth, FitedHeight)

        PicImgV.Image = TmpBmp

RestoreVisibility:
        PicImgV.Visible = PtViewState

    End Sub
    ''' <summary>
    ''' Step sizes follow Abs_Zoom when it is above 1, so one small step is Abs_Zoom view units and
    ''' a large step is five of them; otherwise the steps are 1 and 10.
    ''' </summary>
    Private Sub ResetScrollBars()
        Dim TmpViewAdapter As ClsViewAdapter

        If ViewAdapter Is Nothing = True Or PPPImgActiveFrame Is Nothing = True Then
            Exit Sub
        End If


        ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)
        TmpViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
        TmpViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight

        If ViewAdapter.Abs_Zoom > 1 Then
            HScrl1.SmallChange = TmpViewAdapter.Abs_Zoom
            HScrl1.LargeChange = TmpViewAdapter.Abs_Zoom * 5
            VScrl1.SmallChange = TmpViewAdapter.Abs_Zoom
            VScrl1.LargeChange = TmpViewAdapter.Abs_Zoom * 5
        Else
            HScrl1.SmallChange = 1
            HScrl1.LargeChange = 10
            VScrl1.SmallChange = 1
            VScrl1.LargeChange = 10

        End If

        HScrl1.Minimum = 0
        VScrl1.Minimum = 0

        ' A WinForms scroll bar's Value can reach at most Maximum − LargeChange + 1, so adding
        ' LargeChange − 1 makes the top value ViewWidth − PicImgV.Width. For example, 2000, 600
        ' and 10 give Maximum 1409 and a highest value of 1400.
        HScrl1.Maximum = TmpViewAdapter.ViewWidth - PicImgV.Width + (HScrl1.LargeChange - 1)
        VScrl1.Maximum = TmpViewAdapter.ViewHeight - PicImgV.Height + (VScrl1.LargeChange - 1)
    End Sub

    ''' <summary>
    ''' Re-renders the view with marching ants, repaints the picture box and, when asked, repaints
    ''' the whole control.
    ''' </summary>
    Public Sub RefreshView(Optional ByVal AlsoCallCtlWindowsRefresh As Boolean = False)
        RefresfALLViewRect(True)
        PicImgV.Refresh()
        If AlsoCallCtlWindowsRefresh = True Then
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' When magnifying, the view size is rounded up to whole zoom cells plus one extra. A box 605
    ''' wide at Abs_Zoom 4 gives (151+1)×4 = 608, and an exact 600 gives 604, so the view always
    ''' covers the box's last partial cell.
    ''' </summary>
    Private Sub FitViewAdapterToPicImgV()


        If ViewAdapter.Abs_Zoom > 1 Then
            ViewAdapter.ViewWidth = (Int(PicImgV.Width / ViewAdapter.Abs_Zoom) + 1) * ViewAdapter.Abs_Zoom
            ViewAdapter.ViewHeight = (Int(PicImgV.Height / ViewAdapter.Abs_Zoom) + 1) * ViewAdapter.Abs_Zoom
        Else
            ViewAdapter.ViewWidth = PicImgV.Width
            ViewAdapter.ViewHeight = PicImgV.Height
        End If


    End Sub
    ''' <summary>
    ''' Renders the visible image region at Abs_Zoom into a MapBuffer-sized bitmap, then stretches
    ''' it onto PicImgV.Image over ViewWidth by ViewHeight. PicImgV.Image must already exist, which
    ''' Fit_PicImgV_Size ensures.
    ''' </summary>
    Private Sub RefresfALLViewRect(Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False, Optional ByVal RefreshCropFrame As Boolean = True, Optional ByVal CropFramePreviewRenderMode As Boolean = False)
        Dim g As Graphics
        Dim RectA As RectangleF
        Dim RectB As RectangleF
        If ViewAdapter Is Nothing = True Or PPPImgActiveFrame Is Nothing = True Then
            Exit Sub
        End If


        FitViewAdapterToPicImgV()

        Dim TmpBmp As New Bitmap(ViewAdapter.MapBufferWidth, ViewAdapter.MapBufferHeight, PixelFormat.Format24bppRgb)

        PPPImgActiveFrame.RenderImageIntoBitmap(TmpBmp,
                ViewAdapter.RealX,
                ViewAdapter.RealY,
                ViewAdapter.RealWidth,
                ViewAdapter.RealHeight,
                ViewAdapter.Abs_Zoom, True, False, False)

        g = Graphics.FromImage(PicImgV.Image)

        With RectA
            ' When magnifying, the source is shifted by half a pixel so that nearest-neighbour
            ' scaling maps each source pixel onto whole blocks instead of edge pixels cut in half.
            If ViewAdapter.Abs_Zoom > 1 Then
                .X = -0.5
                .Y = -0.5
            Else
                .X = 0
                .Y = 0
            End If

            .Width = ViewAdapter.MapBufferWidth
            .Height = ViewAdapter.MapBufferHeight
        End With

        With RectB
            .X = 0
            .Y = 0
            .Width = ViewAdapter.ViewWidth
            .Height = ViewAdapter.ViewHeight
        End With

        ' Below 100% bilinear filtering smooths the reduced image; at 100% and above
        ' nearest-neighbour keeps pixels sharp.
        If ViewAdapter.Zoom < 100 Then
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
        Else
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
        End If

        g.DrawImage(TmpBmp, RectB, RectA, GraphicsUnit.Pixel)
        g.Dispose()
        TmpBmp.Dispose()

        ' The previous buffer is disposed and replaced by a copy of the freshly drawn view. The
        ' copy is taken before the overlay refresh calls below.
        If PicImgV_Image_Buffer IsNot Nothing Then PicImgV_Image_Buffer.Dispose()
        PicImgV_Image_Buffer = Nothing
        PicImgV_Image_Buffer = CType(PicImgV.Image.Clone, Bitmap)

        If RefreshSelectionArea_MarchingAnts = True Then
            RefreshSelAreaMarchingAnts(False)
        End If

        ' The crop frame is redrawn only while a crop tool is active and the caller asked for it.
        If RefreshCropFrame = True And (ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop) Then
            RefreshCropRectView(CropFramePreviewRenderMode)
        End If

        ' The picture box is repainted here only when the transform interface reports that it did
        ' not draw.
        If Draw_SelectedVObjs_MoveResizeRotateInterface() = False Then PicImgV.Refresh()

        RefreshViewTypes()

    End Sub


End Class
