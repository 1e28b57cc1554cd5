''' <summary>
''' A drop-down or dialog for choosing a style for a caller's Cls2010Styles: a solid color from a
''' palette grid, a screen sample or a color picker; a gradient, pattern or stored style from .pstl
''' preview grids or a file browser; or a style built in the style editor. EditStyle keeps the
''' caller's style and clones it into the working copy l_InEditStylePointer. Every pick handler
''' replaces that working copy and then calls ApproveStandradStyleEdit. Without a related picker
''' control the form runs modally and the working copy is copied back only when the result is
''' StyleWasEdit. With a picker control it runs non-modally, and each approved pick is pushed into
''' the caller's style at once. Timer1 polls the mouse, so a button press outside the form either
''' hides it or, in sampler mode, reads the screen pixel under the cursor.
''' </summary>
Public Class FrmStylePickerDropDown
    Private Const CS_DROPSHADOW = &H20000
    Private Const CP_NOCLOSE_BUTTON = &H200

    Dim mShowShadow As Boolean
    Dim mBorderColor As Color = Color.DarkGray


    ''' <summary>
    ''' Set by LoadDrowdownItems. EditStyle starts TimerLoadDefualts only while this is False, so
    ''' the preview grids are built once unless RefreshDropDownItems is called.
    ''' </summary>
    Protected FromDefualtsLoaded As Boolean = False
    ''' <summary>
    ''' The working copy of the style being edited. Pick handlers replace it with a new instance. In
    ''' modal use it is copied to the caller at the end of EditStyle; in non-modal use it is copied
    ''' on each approval.
    ''' </summary>
    Protected l_InEditStylePointer As Cls2010Styles
    ''' <summary>
    ''' Reset to EditCanceld by every EditStyle call. Only a closing ApproveStandradStyleEdit
    ''' without a picker control sets StyleWasEdit, and an outside click in Timer1_Tick sets it back
    ''' to EditCanceld.
    ''' </summary>
    Protected EditRetResule As FrmStylePickerDropDown_DialogResult = FrmStylePickerDropDown_DialogResult.EditCanceld
    ''' <summary>
    ''' Source folders for the gradient, pattern and style preview grids and start folders for the
    ''' browser. CtlStyleBrowser1_SelectedPathChanged updates them while the browser shows the
    ''' matching library.
    ''' </summary>
    Public DialogDefGradientsDir As String
    Public DialogDefPatternsDir As String
    Public DialogDefStylesDir As String


    ''' <summary>
    ''' The swatch or preview that is highlighted now. HighlighControl clears Selected on the old
    ''' one before marking the new one.
    ''' </summary>
    Private WithEvents l_SelectedStyleControl As System.Windows.Forms.Control

    ''' <summary>
    ''' True while the style editor or the color picker has a popup in use. Timer1_Tick then neither
    ''' hides nor samples, so a click inside such a popup does not close the drop-down.
    ''' </summary>
    Private UserCurrentlyIntract As Boolean = False

    ''' <summary>
    ''' Read only on the non-modal path of EditStyle: Direct_Edit_ViaStyleType opens the style
    ''' editor straight away, and any other value shows the main swatch panel.
    ''' </summary>
    Public Enum PickerEditMode
        Edit_ViaDropDown = 0
        Direct_Edit_ViaStyleType = 1
    End Enum

    Public Enum FrmStylePickerDropDown_DialogResult
        EditCanceld = 0
        StyleWasEdit = 1
    End Enum

    ''' <summary>
    ''' Records which library the browser panel is showing, so a path change in the browser is
    ''' stored in the matching Dialog*Dir field.
    ''' </summary>
    Public Enum DialogBrowseStylesLibType
        BrowseNone = 0
        BrowseGradients = 1
        BrowsePattenrs = 2
        BrowseStyles = 3
    End Enum

    ''' <summary>
    ''' When set, the form runs non-modally for this control. It is also told through
    ''' Toogle_CloseDropDown whenever the form hides.
    ''' </summary>
    Private l_RelatedStylePickerControl As CtlStylePicker
    ''' <summary>
    ''' The caller's own style object. Non-modal approvals clone the working copy into it directly.
    ''' </summary>
    Private l_CallerSrcStyle As Cls2010Styles
    ''' <summary>
    ''' Optional. When given, it supplies the active object's effects that the style editor asks
    ''' for.
    ''' </summary>
    Private l_RelatedStylePPPImageCtl As CtlPPPImager
    Private BrowseLibraryType As DialogBrowseStylesLibType = DialogBrowseStylesLibType.BrowseNone
    ''' <summary>
    ''' Every control that LoadDrowdownItems creates at run time, so that ClearDropDownItems can
    ''' dispose them before a rebuild.
    ''' </summary>
    Private LoadedDropDownItems As New List(Of Control)
    ''' <summary>
    ''' Built once from the image list the first time sampling is turned on, then reused.
    ''' </summary>
    Private ColorSamplerCursor As System.Windows.Forms.Cursor

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Width = Me.Width + (Me.Width - Me.ClientSize.Width)
        Me.Height = 335 + (Me.Height - Me.ClientSize.Height)
    End Sub

    ''' <summary>
    ''' Hides all four panels so each showing starts from a known state. EditStyle and the hide
    ''' branch of VisibleChanged call it before they choose a panel.
    ''' </summary>
    Public Function HidePanels()
        Me.PanelMain.Visible = False
        Me.GBoxStyleBrowser.Visible = False
        Me.GBoxColorPicker.Visible = False
        Me.GBboxStyleEditor.Visible = False

        ' The picker control itself stays visible. Whether it can be seen depends only on
        ' GBoxColorPicker.
        Me.CtlColorPicker1.Visible = True
    End Function

    ''' <summary>
    ''' Starts an edit session. It returns the dialog result only on the modal path. On the
    ''' non-modal path it returns as soon as the form is shown, with the enum's default value,
    ''' EditCanceld, and later picks reach the caller through ApproveStandradStyleEdit.
    ''' </summary>
    Public Function EditStyle(ByRef l_Style As TelviNix.Cls2010Styles, Optional ByVal l_EditMode As PickerEditMode = PickerEditMode.Edit_ViaDropDown, Optional ByRef DialogOwnerForm As System.Windows.Forms.Form = Nothing, Optional ByRef RelatedStylePickerControl As CtlStylePicker = Nothing, Optional ByRef RelatedStylePPPImageCtl As CtlPPPImager = Nothing) As FrmStylePickerDropDown_DialogResult

        ' Clears the highlight and the interaction flag left over from the last session. A stale
        ' True flag would stop Timer1 from closing the form.
        Me.HighlighControl(Nothing)
        Me.l_SelectedStyleControl = Nothing
        Me.UserCurrentlyIntract = False


        Me.HidePanels()
        EditRetResule = FrmStylePickerDropDown_DialogResult.EditCanceld
        l_CallerSrcStyle = l_Style
        l_RelatedStylePickerControl = RelatedStylePickerControl
        l_RelatedStylePPPImageCtl = RelatedStylePPPImageCtl

        ' Edits work on a clone, so the caller's object is only written when a pick is approved.
        l_Style.CloneStyleTo(l_InEditStylePointer)


        ' With an owner form, the one-shot loader is started before showing. ShowDialog and Show
        ' both pump messages, so the grids fill while the form is open.
        If DialogOwnerForm IsNot Nothing AndAlso FromDefualtsLoaded = False Then TimerLoadDefualts.Enabled = True
        Me.ChkColorPicker.Checked = False
        Me.Cursor = Cursors.Arrow

        ' The browser's open button is hidden. The browser's double-click OpenStyle event still
        ' applies and closes.
        Me.CtlStyleBrowser1.TSBtnOpenStyle.Visible = False

        ' The normal 50 ms polling rate. This also undoes the 1 ms rate that the sampler may have
        ' set in an earlier session.
        Me.Timer1.Interval = 50

        ' Modal path: ShowDialog blocks until the form hides, so the write-back code below runs
        ' once the user has finished.
        If RelatedStylePickerControl Is Nothing Then
            If DialogOwnerForm Is Nothing Then
                Me.ShowDialog()
            Else
                Me.ShowDialog(DialogOwnerForm)
            End If
        Else
            'in direct non modal edit suppositaly will be styled border frame aruger
            'can in generic mode be any style based surface exceot the PPPImage box control that have custom suface click events and other not supported options like workspace
            If Me.Visible = False Then

                If DialogOwnerForm Is Nothing Then
                    Me.Show()
                Else
                    Me.Show(DialogOwnerForm)
                End If
                ' Direct edit opens the style editor on the working copy; the other mode shows the
                ' main swatch panel.
                If l_EditMode = PickerEditMode.Direct_Edit_ViaStyleType Then
                    Dim SelType As MdlPosStyler.PosStyleType = l_Style.PosStyleType_SelectedStyle

                    Me.EditCurrentSytle()

                Else
                    Me.PanelMain.Visible = True
                End If

            End If

        End If

        If RelatedStylePickerControl Is Nothing Then

            ' The caller's style is overwritten only after a closing approval. A cancel by an
            ' outside click leaves it as the write-back found it.
            If Me.EditRetResule = FrmStylePickerDropDown_DialogResult.StyleWasEdit Then
                l_InEditStylePointer.CloneStyleTo(l_Style)
            End If
            l_InEditStylePointer = Nothing

            ' Remembers the gradient folder the user last browsed when the session ended in
            ' gradient browse mode.
            If Me.BrowseLibraryType = DialogBrowseStylesLibType.BrowseGradients Then Me.DialogDefGradientsDir = Me.CtlStyleBrowser1.CurrentPath

            EditStyle = EditRetResule
        End If


        ' Without an owner form, the loader timer is started only here: after ShowDialog returns
        ' on the modal path, or right after Show on the non-modal path.
        If DialogOwnerForm Is Nothing AndAlso FromDefualtsLoaded = False Then TimerLoadDefualts.Enabled = True
    End Function
    ''' <summary>
    ''' Public way to rebuild all preview grids, for example after the default folders have changed.
    ''' </summary>
    Public Sub RefreshDropDownItems()
        LoadDrowdownItems()
    End Sub
    Private Sub TimerLoadDefualts_Tick(sender As System.Object, e As System.EventArgs) Handles TimerLoadDefualts.Tick

        ' Turned off first so the timer acts as a one-shot trigger.
        Me.TimerLoadDefualts.Enabled = False

        LoadDrowdownItems()
    End Sub
    Private Sub LoadDrowdownItems()
        ' The flag is set first, so neither timer path loads the grids a second time.
        ' RefreshDropDownItems replaces the previous set with a fresh one each time it is called.
        ClearDropDownItems()
        FromDefualtsLoaded = True
        Dim l_ArrayPt As Point
        Dim tmpBmp As Bitmap
        Dim ColWidth As Integer
        Dim RowHeight As Integer
        Dim FileIndex As Integer

        Dim icolor As Integer
        Dim irow As Integer
        Dim tmpPicColSpace As ClsPosPictureBox
        Dim tmpStylePrev As CtlStyleHolder

        ' Palette colors are read from the image in PicColorTbl1. Each table cell takes the pixel
        ' at the centre of the matching band of the image.
        tmpBmp = PicColorTbl1.Image

        ' For example, a 210-pixel-wide image over 21 columns gives ColWidth 10. VB's "/" divides
        ' as floating point, and the result is rounded on assignment to Integer.
        ColWidth = tmpBmp.Width / Me.TblSolidColors.ColumnCount
        RowHeight = tmpBmp.Height / Me.TblSolidColors.RowCount

        For icolor = 1 To Me.TblSolidColors.ColumnCount
            For irow = 1 To Me.TblSolidColors.RowCount
                ' Cells from column 21 and row 3 onward get no swatch and are left empty.
                If icolor >= 21 AndAlso irow >= 3 Then Continue For


                tmpPicColSpace = New ClsPosPictureBox()

                ' For example, column 3 with ColWidth 10 gives X = 30 - 5 = 25, the centre of the
                ' third band (pixels 20 to 29).
                l_ArrayPt.X = icolor * ColWidth - ColWidth / 2
                l_ArrayPt.Y = irow * RowHeight - RowHeight / 2
                tmpPicColSpace.BackColor = tmpBmp.GetPixel(l_ArrayPt.X, l_ArrayPt.Y)
                tmpPicColSpace.Margin = New System.Windows.Forms.Padding(1)
                tmpPicColSpace.Dock = DockStyle.Fill

                AddHandler tmpPicColSpace.Click, AddressOf PicColorSpace_Click
                AddHandler tmpPicColSpace.DoubleClick, AddressOf PicColorSpace_DblClick

                ' The loop counters are 1-based and table cell indices are 0-based, so both are
                ' decremented.
                Me.TblSolidColors.Controls.Add(tmpPicColSpace, icolor - 1, irow - 1)
                LoadedDropDownItems.Add(tmpPicColSpace)
                tmpPicColSpace = Nothing
            Next
        Next

        ' Points FileListBox1 at the gradient folder, filtered to .pstl. If setting the path
        ' throws, FileIndex jumps to the item count, so no file is assigned and every holder stays
        ' blank.
        FileIndex = 0
        Try
            FileListBox1.Path = Me.DialogDefGradientsDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception
            FileIndex = FileListBox1.Items.Count
        End Try
        ' The names are swapped here: icolor walks the rows and irow the columns, so files are
        ' placed row by row in listing order.
        For icolor = 1 To Me.TblGradients.RowCount
            For irow = 1 To Me.TblGradients.ColumnCount
                ' Skips the last cell of the last row. For example, a 3 x 8 table gets 23
                ' previews.
                If icolor = Me.TblGradients.RowCount And irow > Me.TblGradients.ColumnCount - 1 Then Continue For


                Dim CompleteStylePath As String = Nothing
                ' When the listing runs out before the grid does, the path stays Nothing and the
                ' holder stays empty.
                If FileIndex < FileListBox1.Items.Count Then CompleteStylePath = FileListBox1.Path & "\" & FileListBox1.Items(FileIndex)

                tmpStylePrev = New CtlStyleHolder
                tmpStylePrev.Margin = New System.Windows.Forms.Padding(1)
                ' Size is taken from the percent column and row styles. For example, 12.5% of a
                ' 400-pixel table plus 1 gives 51.
                tmpStylePrev.Width = (Me.TblGradients.ColumnStyles.Item(irow - 1).Width / 100) * Me.TblGradients.Width + 1
                tmpStylePrev.Height = (Me.TblGradients.RowStyles.Item(icolor - 1).Height / 100) * Me.TblGradients.Height + 1
                tmpStylePrev.Dock = DockStyle.Fill

                AddHandler tmpStylePrev.Click, AddressOf StylePrevHolder_Click
                AddHandler tmpStylePrev.DoubleClick, AddressOf StylePrevHolder_DblClick

                Me.TblGradients.Controls.Add(tmpStylePrev, irow - 1, icolor - 1)
                LoadedDropDownItems.Add(tmpStylePrev)

                ' A missing or unreadable file leaves that holder blank instead of stopping the
                ' rest of the load.
                Try
                    If FileIO.FileSystem.FileExists(CompleteStylePath) Then tmpStylePrev.SetControlStyle(CompleteStylePath)
                Catch ex As Exception
                End Try

                tmpStylePrev = Nothing

                FileIndex = FileIndex + 1
                ' Repaints and pumps messages after each preview, so the grid fills in visibly and
                ' the form stays responsive. Other events, including clicks on previews already
                ' placed, can run during the load.
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
            Next
        Next

        ' Same pass as the gradient grid, using the pattern folder and TblPatterns.
        FileIndex = 0
        Try
            FileListBox1.Path = Me.DialogDefPatternsDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception
            FileIndex = FileListBox1.Items.Count
        End Try
        For icolor = 1 To Me.TblPatterns.RowCount
            For irow = 1 To Me.TblPatterns.ColumnCount
                If icolor = Me.TblPatterns.RowCount And irow > Me.TblPatterns.ColumnCount - 1 Then Continue For
                Dim CompleteStylePath As String = Nothing
                If FileIndex < FileListBox1.Items.Count Then CompleteStylePath = FileListBox1.Path & "\" & FileListBox1.Items(FileIndex)

                tmpStylePrev = New CtlStyleHolder
                tmpStylePrev.Margin = New System.Windows.Forms.Padding(1)
                tmpStylePrev.Width = (Me.TblPatterns.ColumnStyles.Item(irow - 1).Width / 100) * Me.TblPatterns.Width + 1
                tmpStylePrev.Height = (Me.TblPatterns.RowStyles.Item(icolor - 1).Height / 100) * Me.TblPatterns.Height + 1
                tmpStylePrev.Dock = DockStyle.Fill

                AddHandler tmpStylePrev.Click, AddressOf StylePrevHolder_Click
                AddHandler tmpStylePrev.DoubleClick, AddressOf StylePrevHolder_DblClick

                Me.TblPatterns.Controls.Add(tmpStylePrev, irow - 1, icolor - 1)
                LoadedDropDownItems.Add(tmpStylePrev)

                Try
                    If FileIO.FileSystem.FileExists(CompleteStylePath) Then tmpStylePrev.SetControlStyle(CompleteStylePath)
                Catch ex As Exception
                End Try

                tmpStylePrev = Nothing

                FileIndex = FileIndex + 1
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
            Next
        Next

        ' Same pass again, using the stored-styles folder and TblStyles.
        FileIndex = 0
        Try
            FileListBox1.Path = Me.DialogDefStylesDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception
            FileIndex = FileListBox1.Items.Count
        End Try
        For icolor = 1 To Me.TblStyles.RowCount
            For irow = 1 To Me.TblStyles.ColumnCount
                If icolor = Me.TblStyles.RowCount And irow > Me.TblStyles.ColumnCount - 1 Then Continue For
                Dim CompleteStylePath As String = Nothing
                If FileIndex < FileListBox1.Items.Count Then CompleteStylePath = FileListBox1.Path & "\" & FileListBox1.Items(FileIndex)

                tmpStylePrev = New CtlStyleHolder
                tmpStylePrev.Margin = New System.Windows.Forms.Padding(1)
                tmpStylePrev.Width = (Me.TblStyles.ColumnStyles.Item(irow - 1).Width / 100) * Me.TblStyles.Width + 1
                tmpStylePrev.Height = (Me.TblStyles.RowStyles.Item(icolor - 1).Height / 100) * Me.TblStyles.Height + 1
                tmpStylePrev.Dock = DockStyle.Fill

                AddHandler tmpStylePrev.Click, AddressOf StylePrevHolder_Click
                AddHandler tmpStylePrev.DoubleClick, AddressOf StylePrevHolder_DblClick

                Me.TblStyles.Controls.Add(tmpStylePrev, irow - 1, icolor - 1)
                LoadedDropDownItems.Add(tmpStylePrev)

                Try
                    If FileIO.FileSystem.FileExists(CompleteStylePath) Then tmpStylePrev.SetControlStyle(CompleteStylePath)
                Catch ex As Exception
                End Try

                tmpStylePrev = Nothing

                FileIndex = FileIndex + 1
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
            Next
        Next

    End Sub
    ''' <summary>
    ''' Disposing each control also removes it from its table, so a rebuild starts with empty grids.
    ''' </summary>
    Private Sub ClearDropDownItems()
        For Each tmpItem As Control In LoadedDropDownItems
            tmpItem.Dispose()
        Next
        LoadedDropDownItems.Clear()
    End Sub
    ''' <summary>
    ''' Passed straight through to the style editor; no copy is kept on this form.
    ''' </summary>
    Public Property GradientColorSetBrowsePath As String
        Get
            Return Me.CtlStyleEditor1.GradientColorSetBrowsePath
        End Get
        Set(value As String)
            Me.CtlStyleEditor1.GradientColorSetBrowsePath = value
        End Set
    End Property

    Public Property GradientColorSetBrowseRootPath As String
        Get
            Return Me.CtlStyleEditor1.GradientColorSetBrowseRootPath
        End Get
        Set(value As String)
            Me.CtlStyleEditor1.GradientColorSetBrowseRootPath = value
        End Set
    End Property

    ''' <summary>
    ''' Runs once, before the form is first shown: it applies the skin and sets the browser to the
    ''' compact drop-down look with small thumbnails.
    ''' </summary>
    Private Sub FrmStylePickerDropDown_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Call ApplySkin(Me)
        Me.CtlStyleBrowser1.InterfaceMode = CtlStyleBrowser.StyleBrowser_InterfaceType.StylePickerDropDownLook
        Me.CtlStyleBrowser1.ViewThumbSize = FixedThumbSize.Thumb_Small40
    End Sub

    Private Sub FrmStylePickerDropDown_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Width - (Width - ClientWidth) is simply the client width, so PanelMain fills the client
        ' area.
        Me.PanelMain.Width = Me.Width - (Me.Width - Me.ClientSize.Width)
        Me.PanelMain.Height = Me.Height - (Me.Height - Me.ClientSize.Height)
        Me.PanelMain.Left = 0
        Me.PanelMain.Top = 0

        ' The three group boxes share one position, 2 pixels from the left and filling the panel,
        ' because only one of them is visible at a time. Each inner control is 10 pixels narrower
        ' and 15 pixels shorter than its box.
        Me.GBoxStyleBrowser.Left = 2
        Me.GBoxStyleBrowser.Top = 0
        Me.GBoxStyleBrowser.Width = Me.PanelMain.Width - Me.GBoxStyleBrowser.Left
        Me.GBoxStyleBrowser.Height = Me.PanelMain.Height - Me.GBoxStyleBrowser.Top

        Me.CtlStyleBrowser1.Width = Me.GBoxStyleBrowser.Width - 10
        Me.CtlStyleBrowser1.Height = Me.GBoxStyleBrowser.Height - 15

        Me.GBoxColorPicker.Left = 2
        Me.GBoxColorPicker.Top = 0
        Me.GBoxColorPicker.Width = Me.PanelMain.Width - Me.GBoxColorPicker.Left
        Me.GBoxColorPicker.Height = Me.PanelMain.Height - Me.GBoxColorPicker.Top

        Me.CtlColorPicker1.Width = Me.GBoxColorPicker.Width - 10
        Me.CtlColorPicker1.Height = Me.GBoxColorPicker.Height - 15

        Me.GBboxStyleEditor.Left = 2
        Me.GBboxStyleEditor.Top = 0
        Me.GBboxStyleEditor.Width = Me.PanelMain.Width - Me.GBboxStyleEditor.Left
        Me.GBboxStyleEditor.Height = Me.PanelMain.Height - Me.GBboxStyleEditor.Top

        Me.CtlStyleEditor1.Width = Me.GBboxStyleEditor.Width - 10
        Me.CtlStyleEditor1.Height = Me.GBboxStyleEditor.Height - 15

    End Sub

    Private Sub FrmStylePickerDropDown_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Timer1 runs only while the form is shown, so mouse polling stops when it hides.
        Me.Timer1.Enabled = Me.Visible
        If Me.Visible = False Then
            ' On every hide, whether after a pick, a double-click or an outside click, the panels
            ' are reset, any running browse is stopped and the picker control is told that its
            ' drop-down is closed.
            Me.HidePanels()
            Me.CtlStyleBrowser1.BreakBrowse()

            If Me.l_RelatedStylePickerControl IsNot Nothing Then

                l_RelatedStylePickerControl.Toogle_CloseDropDown()

            End If

        End If
    End Sub

    Private Sub FrmStylePickerDropDown_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub


    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Does nothing while the pointer is inside the form's screen rectangle, borders included.
        ' Only presses outside the form are handled below.
        If Me.MousePosition.X >= Me.Left And System.Windows.Forms.Control.MousePosition.X <= Me.Left + Me.Width And Me.MousePosition.Y >= Me.Top And System.Windows.Forms.Control.MousePosition.Y <= Me.Top + Me.Height Then Exit Sub
        ' Reapplies the sampler cursor while the pointer is outside the form.
        If Me.ChkColorPicker.Checked Then System.Windows.Forms.Cursor.Current = Me.Cursor

        ' A mouse button held outside the form, with no popup in use, either samples a color or
        ' closes the form as canceled. The style editor can hold the form open through
        ' TempCancelAutoDropDownHide.
        If Not (LCase(Control.MouseButtons.ToString) = "none") And UserCurrentlyIntract = False Then

            If Me.ChkColorPicker.Checked Then

                Me.PickColorFromColorPicker()
            Else
                If Me.CtlStyleEditor1.TempCancelAutoDropDownHide = False Then
                    Me.Hide()
                    Me.EditRetResule = FrmStylePickerDropDown_DialogResult.EditCanceld
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' The approval step that every pick handler calls. On the modal path, a closing call only
    ''' hides the form and flags StyleWasEdit, and EditStyle does the write-back. Otherwise it hides
    ''' the form if asked, and unless it was called from a double-click it clones the working copy
    ''' into the caller's style and asks the picker control to update.
    ''' </summary>
    Public Sub ApproveStandradStyleEdit(Optional ByVal CloseDialog As Boolean = False, Optional ByVal CalledByDoubleClickEvent As Boolean = False)
        If Me.l_RelatedStylePickerControl Is Nothing And CloseDialog Then
            Me.Hide()
            Me.EditRetResule = FrmStylePickerDropDown_DialogResult.StyleWasEdit
        Else
            If CloseDialog Then Me.Hide()

            ' Double-click callers skip the copy. For swatches and previews, the Click event that
            ' comes before DoubleClick has already pushed the same style.
            If CalledByDoubleClickEvent = False Then
                l_InEditStylePointer.CloneStyleTo(l_CallerSrcStyle)
                If Me.l_RelatedStylePickerControl IsNot Nothing Then
                    l_RelatedStylePickerControl.UpdateDesObjStyle()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the folder only for the library now browsed. In BrowseNone mode nothing is recorded.
    ''' </summary>
    Private Sub CtlStyleBrowser1_SelectedPathChanged(NewPath As String) Handles CtlStyleBrowser1.SelectedPathChanged
        Select Case BrowseLibraryType
            Case DialogBrowseStylesLibType.BrowseNone
            Case DialogBrowseStylesLibType.BrowseGradients
                Me.DialogDefGradientsDir = NewPath
            Case DialogBrowseStylesLibType.BrowsePattenrs
                Me.DialogDefPatternsDir = NewPath
            Case DialogBrowseStylesLibType.BrowseStyles
                Me.DialogDefStylesDir = NewPath
        End Select

    End Sub
    ''' <summary>
    ''' Returns to the main panel and clears the browse mode, so later path changes are not stored
    ''' in any default folder.
    ''' </summary>
    Private Sub CtlStyleBrowser1_GoBack() Handles CtlStyleBrowser1.GoBack
        Me.PanelMain.Visible = True
        Me.GBoxStyleBrowser.Visible = False

        Me.BrowseLibraryType = DialogBrowseStylesLibType.BrowseNone
    End Sub

    ''' <summary>
    ''' Preview applies the loaded file live and leaves the drop-down open. OpenStyle applies
    ''' it and closes.
    ''' </summary>
    Private Sub CtlStyleBrowser1_PreviewStyle(ByRef l_StylePath As String) Handles CtlStyleBrowser1.PreviewStyle
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.LoadStyleFromFile(l_StylePath, True)

        Me.ApproveStandradStyleEdit()
    End Sub

    Private Sub CtlStyleBrowser1_OpenStyle(ByRef l_StylePath As String) Handles CtlStyleBrowser1.OpenStyle
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.LoadStyleFromFile(l_StylePath, True)

        Me.ApproveStandradStyleEdit(True, True)
    End Sub

    ''' <summary>
    ''' Opens the editor on a new blank style. The editor's StyleChanged event then feeds the
    ''' working copy.
    ''' </summary>
    Private Sub CtlStyleBrowser1_CreatNewStyle() Handles CtlStyleBrowser1.CreatNewStyle
        Me.GBoxStyleBrowser.Visible = False
        Me.GBboxStyleEditor.Visible = True

        Me.CtlStyleEditor1.EditStyle(New Cls2010Styles(True))

    End Sub


    Private Sub CtlStyleBrowser1_EditStyle(StylePath As String) Handles CtlStyleBrowser1.EditStyle

        Me.EditCurrentSytle()
    End Sub
    ''' <summary>
    ''' Shared by the browser's EditStyle event and the direct-edit mode of EditStyle. It edits the
    ''' current working copy.
    ''' </summary>
    Public Sub EditCurrentSytle()
        Me.GBoxStyleBrowser.Visible = False
        Me.GBboxStyleEditor.Visible = True

        Me.CtlStyleEditor1.EditStyle(l_InEditStylePointer)
    End Sub
    ''' <summary>
    ''' Passing Nothing only clears the old highlight. Only CtlStyleHolder and ClsPosPictureBox
    ''' controls have Selected toggled.
    ''' </summary>
    Private Sub HighlighControl(ByRef sender As Object)
        If Not Me.l_SelectedStyleControl Is Nothing Then
            If TypeOf Me.l_SelectedStyleControl Is CtlStyleHolder Then DirectCast(l_SelectedStyleControl, CtlStyleHolder).Selected = False
            If TypeOf Me.l_SelectedStyleControl Is ClsPosPictureBox Then DirectCast(l_SelectedStyleControl, ClsPosPictureBox).Selected = False
        End If

        Me.l_SelectedStyleControl = sender
        If Not Me.l_SelectedStyleControl Is Nothing Then
            If TypeOf Me.l_SelectedStyleControl Is CtlStyleHolder Then DirectCast(l_SelectedStyleControl, CtlStyleHolder).Selected = True
            If TypeOf Me.l_SelectedStyleControl Is ClsPosPictureBox Then DirectCast(l_SelectedStyleControl, ClsPosPictureBox).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the single screen pixel under the cursor into a 1 x 1 bitmap, turns it into a
    ''' solid-color style and approves it with closing.
    ''' </summary>
    Private Sub PickColorFromColorPicker()
        Dim tmpBmp As Bitmap
        Dim DrawObj As System.Drawing.Graphics

        tmpBmp = New Bitmap(1, 1)
        DrawObj = Graphics.FromImage(tmpBmp)

        DrawObj.CopyFromScreen(Control.MousePosition.X, Control.MousePosition.Y, 0, 0, New Drawing.Size(1, 1))

        DrawObj.Dispose()

        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = tmpBmp.GetPixel(0, 0)
        tmpBmp.Dispose()
        Me.Hide()
        Me.ApproveStandradStyleEdit(True)

    End Sub

    ''' <summary>
    ''' The sender is a palette swatch whose BackColor holds the sampled palette color. It is read
    ''' late-bound. A single click applies the color live and keeps the form open.
    ''' </summary>
    Private Sub PicColorSpace_Click(sender As Object, e As System.EventArgs)
        Me.HighlighControl(sender)
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = sender.backcolor

        Me.ApproveStandradStyleEdit()
    End Sub
    ''' <summary>
    ''' The double-click version applies the same color and closes the form.
    ''' </summary>
    Private Sub PicColorSpace_DblClick(sender As Object, e As System.EventArgs)
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = sender.backcolor

        Me.ApproveStandradStyleEdit(True, True)
    End Sub

    Private Sub BtnMoreColors_Click(sender As System.Object, e As System.EventArgs) Handles BtnMoreColors.Click
        PickColorFromPosCutsomDialog()
    End Sub

    ''' <summary>
    ''' Switches to the full color picker, starting from the working copy's solid color.
    ''' </summary>
    Private Sub PickColorFromPosCutsomDialog()
        Me.PanelMain.Visible = False

        Me.GBoxColorPicker.Visible = True

        Me.CtlColorPicker1.PickerInitColor(Me.l_InEditStylePointer.PosStyleType_m_SolidColor)
    End Sub
    ''' <summary>
    ''' Each color chosen in the picker is applied live; the picker's double-click event applies and
    ''' closes.
    ''' </summary>
    Private Sub CtlColorPicker1_NewColorSelected(l_NewColor As System.Drawing.Color) Handles CtlColorPicker1.NewColorSelected
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = l_NewColor

        Me.ApproveStandradStyleEdit()
    End Sub

    Private Sub CtlColorPicker1_NewColorSelected_DoubleClick(l_NewColor As Color) Handles CtlColorPicker1.NewColorSelected_DoubleClick
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = l_NewColor

        Me.ApproveStandradStyleEdit(True, True)
    End Sub
    ''' <summary>
    ''' Bound to CheckedChanged, so it also runs when the code sets Checked. For example, EditStyle
    ''' setting it False turns the sampler off.
    ''' </summary>
    Private Sub ChkColorPicker_Click(sender As System.Object, e As System.EventArgs) Handles ChkColorPicker.CheckedChanged
        Toggle_Screen_ColorSampler()
    End Sub

    ''' <summary>
    ''' Turning sampling on sets the sampler cursor, polls every 1 ms for quick response and raises
    ''' the global flag Glbl_BlobalColorSamplerActive. Turning it off restores the arrow cursor, the
    ''' 50 ms rate and the flag.
    ''' </summary>
    Private Sub Toggle_Screen_ColorSampler()
        If ChkColorPicker.Checked Then
            Dim tmpBmp As Bitmap
            If ColorSamplerCursor Is Nothing Then
                tmpBmp = New Bitmap(Me.ImageList1.Images("Color Picker.png"))
                ColorSamplerCursor = New System.Windows.Forms.Cursor(tmpBmp.GetHicon)
                tmpBmp.Dispose()
            End If

            Me.Cursor = ColorSamplerCursor
            Me.Timer1.Interval = 1

            Glbl_BlobalColorSamplerActive = True
        Else
            Me.Cursor = Cursors.Arrow
            Me.Timer1.Interval = 50

            Glbl_BlobalColorSamplerActive = False
        End If

    End Sub
    ''' <summary>
    ''' Shows the standard color dialog with the custom-color area open. On OK it applies the chosen
    ''' color live.
    ''' </summary>
    Private Sub PicSolidColor(Optional ByVal DefColor As Color = Nothing)
        Dim l_ColorSelctionDialog As New System.Windows.Forms.ColorDialog

        ' An omitted argument arrives as the default Color value, which is replaced by white.
        If DefColor = Nothing Then DefColor = Color.White

        l_ColorSelctionDialog.FullOpen = True
        l_ColorSelctionDialog.Color = DefColor

        If l_ColorSelctionDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            l_InEditStylePointer = New Cls2010Styles(True)
            l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            l_InEditStylePointer.PosStyleType_m_SolidColor = l_ColorSelctionDialog.Color

            Me.ApproveStandradStyleEdit()
        End If

        l_ColorSelctionDialog = Nothing
    End Sub
    ''' <summary>
    ''' Leaves the color picker panel and returns to the main swatch panel.
    ''' </summary>
    Private Sub CtlColorPicker1_BackBurronClick() Handles CtlColorPicker1.BackBurronClick
        Me.PanelMain.Visible = True
        Me.GBoxColorPicker.Visible = False
    End Sub

    ''' <summary>
    ''' The explicit call repeats what the CheckedChanged handler already did. With Checked True,
    ''' both calls set the same cursor, interval and flag.
    ''' </summary>
    Private Sub CtlColorPicker1_ColorSamplerBurronClick() Handles CtlColorPicker1.ColorSamplerBurronClick
        Me.ChkColorPicker.Checked = True
        Me.Toggle_Screen_ColorSampler()

    End Sub

    ''' <summary>
    ''' Copies the clicked preview's style into a fresh working copy and applies it live, keeping
    ''' the form open.
    ''' </summary>
    Private Sub StylePrevHolder_Click(sender As Object, e As System.EventArgs)
        Me.HighlighControl(sender)
        Dim tmpStylePrev As CtlStyleHolder
        tmpStylePrev = sender
        l_InEditStylePointer = New Cls2010Styles(True)
        tmpStylePrev.CloneHolderStyleTo(l_InEditStylePointer)

        Me.ApproveStandradStyleEdit()
    End Sub

    ''' <summary>
    ''' The double-click version loads the same preview's style and closes the form.
    ''' </summary>
    Private Sub StylePrevHolder_DblClick(sender As Object, e As System.EventArgs)
        Dim tmpStylePrev As CtlStyleHolder
        tmpStylePrev = sender
        l_InEditStylePointer = New Cls2010Styles(True)
        tmpStylePrev.CloneHolderStyleTo(l_InEditStylePointer)

        Me.ApproveStandradStyleEdit(True, True)
    End Sub

    ''' <summary>
    ''' Sets the browse mode before showing the browser, so path events go to the gradient folder.
    ''' The folder is rescanned only if it differs from the browser's current path or the last
    ''' browse was interrupted; otherwise the existing listing is reused.
    ''' </summary>
    Private Sub BtnBrowseGradients_Click(sender As System.Object, e As System.EventArgs) Handles BtnBrowseGradients.Click
        Me.BrowseLibraryType = DialogBrowseStylesLibType.BrowseGradients

        Me.PanelMain.Visible = False
        Me.GBoxStyleBrowser.Visible = True
        Me.GBoxStyleBrowser.Refresh()

        If Me.CtlStyleBrowser1.CurrentPath <> Me.DialogDefGradientsDir Or Me.CtlStyleBrowser1.LastBrowseBreacked = True Then Me.CtlStyleBrowser1.BrowseStyleDir(Me.DialogDefGradientsDir, FileIO.FileSystem.GetParentPath(Me.DialogDefGradientsDir))
    End Sub

    ''' <summary>
    ''' Same as the gradient button, for the pattern library and its folder.
    ''' </summary>
    Private Sub BtnBrowsePatterns_Click(sender As System.Object, e As System.EventArgs) Handles BtnBrowsePatterns.Click
        Me.BrowseLibraryType = DialogBrowseStylesLibType.BrowsePattenrs

        Me.PanelMain.Visible = False
        Me.GBoxStyleBrowser.Visible = True
        Me.GBoxStyleBrowser.Refresh()

        If Me.CtlStyleBrowser1.CurrentPath <> Me.DialogDefPatternsDir Or Me.CtlStyleBrowser1.LastBrowseBreacked = True Then Me.CtlStyleBrowser1.BrowseStyleDir(Me.DialogDefPatternsDir, FileIO.FileSystem.GetParentPath(Me.DialogDefPatternsDir))
    End Sub

    ''' <summary>
    ''' Same again, for the stored-style library and its folder.
    ''' </summary>
    Private Sub BtnBrowseStyles_Click(sender As System.Object, e As System.EventArgs) Handles BtnBrowseStyles.Click
        Me.BrowseLibraryType = DialogBrowseStylesLibType.BrowseStyles

        Me.PanelMain.Visible = False
        Me.GBoxStyleBrowser.Visible = True
        Me.GBoxStyleBrowser.Refresh()

        If Me.CtlStyleBrowser1.CurrentPath <> Me.DialogDefStylesDir Or Me.CtlStyleBrowser1.LastBrowseBreacked = True Then Me.CtlStyleBrowser1.BrowseStyleDir(Me.DialogDefStylesDir, FileIO.FileSystem.GetParentPath(Me.DialogDefStylesDir))
    End Sub

    ''' <summary>
    ''' Copies the editor's style into a new instance, so the working copy is a separate clone of
    ''' the editor's object, and applies it live.
    ''' </summary>
    Private Sub CtlStyleEditor1_StyleChanged(ByRef l_NewStyle As Cls2010Styles) Handles CtlStyleEditor1.StyleChanged
        l_InEditStylePointer = New Cls2010Styles(True)
        l_NewStyle.CloneStyleTo(l_InEditStylePointer)

        Me.ApproveStandradStyleEdit()
    End Sub

    ''' <summary>
    ''' After the editor saves a file, the browser rescans on its next browse so the new file
    ''' appears.
    ''' </summary>
    Private Sub CtlStyleEditor1_FileSavedOK() Handles CtlStyleEditor1.FileSavedOK
        Me.CtlStyleBrowser1.ForceRefreshNextBrowse()
    End Sub

    ''' <summary>
    ''' Supplies the editor with the effects of the imager's active object. Without an imager
    ''' control, the argument is left as the editor passed it.
    ''' </summary>
    Private Sub CtlStyleEditor1_StyleRelatedObjctEffectsNeeded(ByRef l_StyleParnetVObjEffect As Cls2010VObjEffects) Handles CtlStyleEditor1.StyleRelatedObjctEffectsNeeded
        If Me.l_RelatedStylePPPImageCtl Is Nothing = False Then
            l_RelatedStylePPPImageCtl.ActiveVObjRef.VObjEffects.CloneTo(l_StyleParnetVObjEffect, False)
        End If

    End Sub

    ''' <summary>
    ''' Raised by both the style editor and the color picker popups. The flag only pauses Timer1's
    ''' hide and sample logic.
    ''' </summary>
    Private Sub UserInteractEditorStarted() Handles CtlStyleEditor1.UserInteractEditorStarted, CtlColorPicker1.UserInteractPickerPopupStarted
        Me.UserCurrentlyIntract = True
    End Sub
    Private Sub UserInteractEditorEnded() Handles CtlStyleEditor1.UserInteractEditorEnded, CtlColorPicker1.UserInteractPickerPopupEnded
        Me.UserCurrentlyIntract = False
    End Sub

    ''' <summary>
    ''' Jumps from the color picker to the style editor on the current working copy.
    ''' </summary>
    Private Sub CtlColorPicker1_DesignStyleButtonClick() Handles CtlColorPicker1.DesignStyleButtonClick
        Me.GBoxColorPicker.Visible = False
        Me.GBboxStyleEditor.Visible = True

        Me.CtlStyleEditor1.EditStyle(l_InEditStylePointer)
    End Sub
End Class
