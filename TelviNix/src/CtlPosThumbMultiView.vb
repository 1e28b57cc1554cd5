' Shows a folder's files as a grid of thumbnail controls in FlowLayoutPanel1 and keeps track of
' one selected thumbnail. ViewDirThubms points FileListBox1 at the folder, using a pattern from
' GraphicFileFormatsFilterStrring. It fills the panel with one placeholder per listed file, in
' list order, and then starts Timer1. Each tick fully loads ThumbToLoadPerTick thumbnails in
' place, wires their click events and raises LoadProgress. Because of that order, a panel index
' and a FileListBox1 item index refer to the same file, and selection is held both as
' l_SelectedIndex and as the CurCtlPosThubmViewExtended reference, which every selecting path
' updates together.
Imports System.Drawing.Drawing2D
Imports TelviNix.CtlPosThubmViewExtended
Imports System.ComponentModel
Imports System.Drawing.Imaging
Public Class CtlPosThumbMultiView
    ''' <summary>
    ''' Set to stop timer-driven loading after the current tick. It is cleared at the start of each
    ''' ViewDirThubms and read back through LastBrowseBreacked.
    ''' </summary>
    Private l_BreakBrowse As Boolean = False
    Private l_ThumbWi As Integer = 120
    Private l_ThumbeHe As Integer = 120
    Private l_ThumpSpaceHor As Integer = 5
    Private l_ThumbSpaceVer As Integer = 5

    ''' <summary>
    ''' Index of the next file Timer1_Tick loads, used for both the panel controls and the
    ''' FileListBox1 items.
    ''' </summary>
    Private CurFileLoadIndex As Integer = 0
    ''' <summary>
    ''' The currently highlighted thumbnail, kept in step with l_SelectedIndex so the previous one
    ''' can be unhighlighted before a new one is set.
    ''' </summary>
    Private CurCtlPosThubmViewExtended As CtlPosThubmViewExtended
    ''' <summary>
    ''' May point at a thumbnail that is not loaded yet; Timer1_Tick applies the highlight when
    ''' loading reaches it. -1 means no selection.
    ''' </summary>
    Private l_SelectedIndex As Integer
    Private l_FileTypes As ThumbMultiView_GraphicFilterType = ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects

    Private l_CtlViewStyle As ViewStyle = ViewStyle.StandardView_ImageFrameCaption


    ''' <summary>
    ''' Chooses which extensions GraphicFileFormatsFilterStrring returns. FiltersOnly also makes
    ''' timer loading raise SelectedIndexChanged when it reaches the selected thumbnail.
    ''' </summary>
    Enum ThumbMultiView_GraphicFilterType
        All_SupportedGraphicsAndProjects
        All_SupportedGraphics_Exclude_ProjectFiles
        ProjectFilesOnle

        All_SupportedGraphicsAndProjectsAndStyles
        StylesOnly
        GradientsColorSetsOnly
        FiltersOnly
        CurvesOnly
    End Enum
    ''' <summary>
    ''' Reloads the view for l_DirPath. Sizes of 1 or less, including the default -1, keep the
    ''' current thumbnail size. Placeholders are created here synchronously, and the full previews
    ''' are produced later by Timer1_Tick.
    ''' </summary>
    Public Sub ViewDirThubms(ByVal l_DirPath As String, _
    Optional ByVal FileTypes As ThumbMultiView_GraphicFilterType = ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects, _
    Optional ByVal sThumbWi As Integer = -1, Optional ByVal sThumbHe As Integer = -1)

        ' Stops any loading left from an earlier call before its controls are disposed below.
        Timer1.Enabled = False
        l_BreakBrowse = False
        CurFileLoadIndex = 0
        CurCtlPosThubmViewExtended = Nothing

        ' Compared against the listing from the previous call, because Path has not changed yet.
        If l_SelectedIndex > FileListBox1.Items.Count - 1 Then l_SelectedIndex = -1

        If sThumbWi > 1 Then l_ThumbWi = sThumbWi
        If sThumbHe > 1 Then l_ThumbeHe = sThumbHe

        l_FileTypes = FileTypes

        ' Moving to the parent first makes the assignment on the next line a change of path even
        ' when l_DirPath is already current. Failures here, such as a root with no parent, are
        ' ignored.
        Try
            FileListBox1.Path = FileIO.FileSystem.GetParentPath(l_DirPath)
        Catch ex As Exception

        End Try

        ' Not inside a Try, so an invalid directory throws to the caller.
        FileListBox1.Path = l_DirPath
        Try
            Dim lPattern As String = GraphicFileFormatsFilterStrring(FileTypes)
            FileListBox1.Pattern = lPattern
        Catch ex As Exception

        End Try
        ' Disposing a control removes it from its parent's Controls collection, so the loop runs
        ' backwards to keep the remaining indices valid.
        For lOldThumb As Integer = Me.FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Me.FlowLayoutPanel1.Controls(lOldThumb).Dispose()
        Next
        Me.FlowLayoutPanel1.Controls.Clear()
        If FileListBox1.Items.Count > 0 Then
            ' The panel stays hidden while every placeholder is added and is shown once at the
            ' end.
            FlowLayoutPanel1.Visible = False

            Dim FileIndex = 0
            Dim li As Integer, CurCtlPosThubmViewExt As CtlPosThubmViewExtended
            ' One control is added per item in list order, so panel index li matches FileListBox1
            ' index li, which Timer1_Tick relies on.
            For li = FileIndex To FileListBox1.Items.Count - 1
                CurCtlPosThubmViewExt = New CtlPosThubmViewExtended

                CurCtlPosThubmViewExt.ControlViewStyle = l_CtlViewStyle

                CurCtlPosThubmViewExt.Width = l_ThumbWi
                CurCtlPosThubmViewExt.Height = l_ThumbeHe
                CurCtlPosThubmViewExt.MarginHorizontal = l_ThumpSpaceHor
                CurCtlPosThubmViewExt.MarginVertical = l_ThumbSpaceVer
                CurCtlPosThubmViewExt.BGColor = BGColor

                ' First pass, called with False; Timer1_Tick later loads the same control again
                ' with True.
                CurCtlPosThubmViewExt.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(li), Me.BackColor, False)
                FlowLayoutPanel1.Controls.Add(CurCtlPosThubmViewExt)
            Next

            FlowLayoutPanel1.Visible = True
            Timer1.Enabled = True
        End If

    End Sub

    Public Event LoadProgress(CurSetp As Integer, FromTotalSteps As Integer)

    ''' <summary>
    ''' Loads up to ThumbToLoadPerTick thumbnails per tick, starting at CurFileLoadIndex. Example
    ''' with 3 per tick and 10 files: the ticks load 0–2, 3–5, 6–8 and then 9 alone, reporting
    ''' progress 3, 6, 9 and 10 of 10, after which the timer is disabled. The counter is decremented
    ''' before it is tested, so a value of 0 or less still loads one thumbnail per tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Dim CurCtlPosThubmViewExt As CtlPosThubmViewExtended
        Dim FirstIndexThisTick As Integer = CurFileLoadIndex
        Dim ThumbLoadedThisTick As Integer = Me.ThumbToLoadPerTick

        If FileListBox1.Items.Count = 0 Then
            Timer1.Enabled = False
            Exit Sub
        End If


ThumThisFile:
        ' Uses the same index in the panel and in the list, relying on the placeholder order set
        ' up in ViewDirThubms.
        CurCtlPosThubmViewExt = FlowLayoutPanel1.Controls(CurFileLoadIndex)

        ' Handlers are attached only when a thumbnail is fully loaded, so placeholders do not yet
        ' respond to clicks.
        AddHandler CurCtlPosThubmViewExt.ProvideUserPreivewBmpToToUnknowFilteType, AddressOf CtlPosThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType
        CurCtlPosThubmViewExt.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(CurFileLoadIndex), Me.BackColor, True)

        AddHandler CurCtlPosThubmViewExt.Click, AddressOf ThumbClick
        AddHandler CurCtlPosThubmViewExt.DoubleClick, AddressOf ThumbDblClick

        ThumbLoadedThisTick = ThumbLoadedThisTick - 1

        ' Stops at the per-tick quota or at the last file. After that, CurFileLoadIndex is the
        ' last index loaded in this tick.
        If ThumbLoadedThisTick > 0 AndAlso CurFileLoadIndex < FileListBox1.Items.Count - 1 Then
            CurFileLoadIndex = CurFileLoadIndex + 1
            GoTo ThumThisFile
        End If

        ' Checked against every thumbnail loaded in this tick.
        If l_SelectedIndex >= FirstIndexThisTick AndAlso l_SelectedIndex <= CurFileLoadIndex Then

            If CurCtlPosThubmViewExtended IsNot Nothing Then
                CurCtlPosThubmViewExtended.Selected = False
            End If

            CurCtlPosThubmViewExtended = DirectCast(FlowLayoutPanel1.Controls(l_SelectedIndex), CtlPosThubmViewExtended)
            CurCtlPosThubmViewExtended.Selected = True

            ' Reaching the pending selection raises SelectedIndexChanged only in FiltersOnly mode.
            If l_FileTypes = ThumbMultiView_GraphicFilterType.FiltersOnly Then
                RaiseEvent SelectedIndexChanged(Me.SelectedIndex)
            End If
        End If

        CurCtlPosThubmViewExt = Nothing
        ' Reports a one-based count, for example (10, 10) after the last of 10 files.
        RaiseEvent LoadProgress(CurFileLoadIndex + 1, FileListBox1.Items.Count)

        ' A break request takes effect here, after this tick's thumbnails are done. Placeholders
        ' not yet loaded keep their first-pass preview.
        If CurFileLoadIndex < FileListBox1.Items.Count - 1 And l_BreakBrowse = False Then
            CurFileLoadIndex = CurFileLoadIndex + 1
        Else
            Timer1.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Tick routine that creates, configures and adds each thumbnail itself instead of finishing a
    ''' placeholder. It applies the pending selection only when it equals the last index loaded in
    ''' the tick.
    ''' </summary>
    Private Sub Timer1_Tick_Old04112014(sender As System.Object, e As System.EventArgs)
        Dim CurCtlPosThubmViewExt As CtlPosThubmViewExtended
        Dim ThumbLoadedThisTick As Integer = Me.ThumbToLoadPerTick

        If FileListBox1.Items.Count = 0 Then
            Timer1.Enabled = False
            Exit Sub
        End If


ThumThisFile:
        CurCtlPosThubmViewExt = New CtlPosThubmViewExtended

        CurCtlPosThubmViewExt.ControlViewStyle = l_CtlViewStyle

        CurCtlPosThubmViewExt.Width = l_ThumbWi
        CurCtlPosThubmViewExt.Height = l_ThumbeHe
        CurCtlPosThubmViewExt.MarginHorizontal = l_ThumpSpaceHor
        CurCtlPosThubmViewExt.MarginVertical = l_ThumbSpaceVer
        CurCtlPosThubmViewExt.BGColor = BGColor

        AddHandler CurCtlPosThubmViewExt.ProvideUserPreivewBmpToToUnknowFilteType, AddressOf CtlPosThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType
        CurCtlPosThubmViewExt.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(CurFileLoadIndex), Me.BackColor, True)

        AddHandler CurCtlPosThubmViewExt.Click, AddressOf ThumbClick
        AddHandler CurCtlPosThubmViewExt.DoubleClick, AddressOf ThumbDblClick
        FlowLayoutPanel1.Controls.Add(CurCtlPosThubmViewExt)

        ThumbLoadedThisTick = ThumbLoadedThisTick - 1

        If ThumbLoadedThisTick > 0 AndAlso CurFileLoadIndex < FileListBox1.Items.Count - 1 Then
            CurFileLoadIndex = CurFileLoadIndex + 1
            GoTo ThumThisFile
        End If

        If l_SelectedIndex >= 0 AndAlso l_SelectedIndex = CurFileLoadIndex Then

            If CurCtlPosThubmViewExtended IsNot Nothing Then
                CurCtlPosThubmViewExtended.Selected = False
            End If

            CurCtlPosThubmViewExtended = CurCtlPosThubmViewExt
            CurCtlPosThubmViewExtended.Selected = True

            If l_FileTypes = ThumbMultiView_GraphicFilterType.FiltersOnly Then
                RaiseEvent SelectedIndexChanged(Me.SelectedIndex)
            End If
        End If

        CurCtlPosThubmViewExt = Nothing
        RaiseEvent LoadProgress(CurFileLoadIndex + 1, FileListBox1.Items.Count)

        If CurFileLoadIndex < FileListBox1.Items.Count - 1 And l_BreakBrowse = False Then
            CurFileLoadIndex = CurFileLoadIndex + 1
        Else
            Timer1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Moves the highlight to the clicked thumbnail and takes its position in the panel as the new
    ''' index. It raises SelectedIndexChanged every time, in any filter mode.
    ''' </summary>
    Private Sub ThumbClick(sender As Object, e As EventArgs)
        If CurCtlPosThubmViewExtended IsNot Nothing Then
            CurCtlPosThubmViewExtended.Selected = False
        End If

        CurCtlPosThubmViewExtended = DirectCast(sender, CtlPosThubmViewExtended)
        l_SelectedIndex = FlowLayoutPanel1.Controls.IndexOf(CurCtlPosThubmViewExtended)
        CurCtlPosThubmViewExtended.Selected = True
        RaiseEvent SelectedIndexChanged(Me.SelectedIndex)
    End Sub

    Public Event ThumbDoubleClick()
    ''' <summary>
    ''' Takes no parameters; VB's relaxed delegate conversion lets AddHandler bind it to
    ''' DoubleClick.
    ''' </summary>
    Private Sub ThumbDblClick()
        RaiseEvent ThumbDoubleClick()
    End Sub
    Public Event ProvideThumbPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As System.Drawing.Bitmap)
    ''' <summary>
    ''' Passes the thumbnail's request outward. l_PreviewBmp is ByRef, so a bitmap assigned by the
    ''' outer handler flows back to the thumbnail.
    ''' </summary>
    Private Sub CtlPosThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType(l_FilePath As String, ByRef l_PreviewBmp As System.Drawing.Bitmap)
        RaiseEvent ProvideThumbPreivewBmpToToUnknowFilteType(l_FilePath, l_PreviewBmp)
    End Sub
    ''' <summary>
    ''' Returns a semicolon-separated pattern for FileListBox1.Pattern. For a value not among the
    ''' cases, lShortPattern is never assigned and Nothing is returned.
    ''' </summary>
    Function GraphicFileFormatsFilterStrring(ByVal CurDialogFilterType As ThumbMultiView_GraphicFilterType) As String
        Dim lShortPattern As String

        Select Case CurDialogFilterType
            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjectsAndStyles
                lShortPattern = "*.grd;*.pstl;*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"
            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects
                lShortPattern = "*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"
            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles
                lShortPattern = "*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"
            Case ThumbMultiView_GraphicFilterType.ProjectFilesOnle
                lShortPattern = "*.fpos"
            Case ThumbMultiView_GraphicFilterType.StylesOnly
                lShortPattern = "*.pstl"
            Case ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly
                lShortPattern = "*.grd"
            Case ThumbMultiView_GraphicFilterType.FiltersOnly
                lShortPattern = "*.flt"
            Case ThumbMultiView_GraphicFilterType.CurvesOnly
                lShortPattern = "*.pcrvs"
        End Select

        GraphicFileFormatsFilterStrring = lShortPattern

    End Function
    ''' <summary>
    ''' Sizes of 1 or less are ignored. A reload happens only if at least one size was accepted and
    ''' ForceDirRefresh is True, and an accepted size equal to the current one still causes a
    ''' reload.
    ''' </summary>
    Public Function SetThumbSize(ByVal sThumbWi As Integer, ByVal sThumbHe As Integer, 
    Optional ByVal ForceDirRefresh As Boolean = True)
        Dim ChangeIt As Boolean = False
        ' In a single-line If, every statement after Then is conditional, including the one after
        ' the colon.
        If sThumbWi > 1 Then l_ThumbWi = sThumbWi : ChangeIt = True
        If sThumbHe > 1 Then l_ThumbeHe = sThumbHe : ChangeIt = True
        If ChangeIt And ForceDirRefresh Then
            Me.ViewDirThubms(FileListBox1.Path, l_FileTypes)
        End If
    End Function
    Private Sub FlowLayoutPanel1_Scroll(sender As Object, e As ScrollEventArgs) Handles FlowLayoutPanel1.Scroll
        ' With a transparent background the whole control is repainted, so what shows through
        ' stays aligned while scrolling.
        If BGColor = Color.Transparent Then Me.Refresh()
    End Sub


    ''' <summary>
    ''' Applied only to this control and the panel. Thumbnails copy BGColor when they are created,
    ''' so existing ones change only after a reload.
    ''' </summary>
    Public Property BGColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            Me.BackColor = value
            Me.FlowLayoutPanel1.BackColor = value
        End Set
        Get
            BGColor = Me.BackColor
        End Get
    End Property

    Public Event SelectedIndexChanged(NewSelectedIndex As Integer)
    ''' <summary>
    ''' Setting first unhighlights the current thumbnail and then highlights the new one. It never
    ''' raises SelectedIndexChanged.
    ''' </summary>
    Public Property SelectedIndex As Integer
        Get
            Return l_SelectedIndex
        End Get
        Set(value As Integer)
            If CurCtlPosThubmViewExtended IsNot Nothing Then
                CurCtlPosThubmViewExtended.Selected = False
                CurCtlPosThubmViewExtended = Nothing
            End If

            l_SelectedIndex = value
            ' -1 only clears the selection.
            If l_SelectedIndex = -1 Then Exit Property

            ' With no thumbnails yet, the value is stored unclamped and applied later by
            ' Timer1_Tick.
            If Me.FlowLayoutPanel1.Controls.Count > 0 Then

                ' Clamped into range: with 5 thumbnails, 9 becomes 4 and -3 becomes 0.
                If l_SelectedIndex < 0 Then l_SelectedIndex = 0
                If l_SelectedIndex > Me.FlowLayoutPanel1.Controls.Count - 1 Then l_SelectedIndex = Me.FlowLayoutPanel1.Controls.Count - 1
                CurCtlPosThubmViewExtended = DirectCast(Me.FlowLayoutPanel1.Controls(l_SelectedIndex), CtlPosThubmViewExtended)
                CurCtlPosThubmViewExtended.Selected = True

            End If
        End Set
    End Property


    ''' <summary>
    ''' Read at the start of each tick, so a change applies from the next tick.
    ''' </summary>
    Public ThumbToLoadPerTick As Integer = 1
    ''' <summary>
    ''' Returns an empty string when no thumbnail is highlighted.
    ''' </summary>
    Public ReadOnly Property SelectedFilePath() As String
        Get
            Dim lLastFile As String = ""
            If CurCtlPosThubmViewExtended IsNot Nothing Then
                lLastFile = CurCtlPosThubmViewExtended.CurFileName
            End If
            Return lLastFile
        End Get
    End Property
    Public Property SelectedFile() As String
        Get
            Try
                SelectedFile = SelectedFilePath
            Catch ex As Exception

            End Try

        End Get
        Set(value As String)
            ' Compares the value as an exact string with each thumbnail's CurFileName and selects
            ' the first match. Nothing happens if IsFileExist rejects the path or no thumbnail
            ' matches.
            Dim FindThis As String = value, CurCtlPosThubmViewExt As Control

            If IsFileExist(FindThis) Then
                For I = 0 To Me.FlowLayoutPanel1.Controls.Count - 1
                    CurCtlPosThubmViewExt = Me.FlowLayoutPanel1.Controls(I)
                    If TypeOf (CurCtlPosThubmViewExt) Is CtlPosThubmViewExtended Then
                        If DirectCast(CurCtlPosThubmViewExt, CtlPosThubmViewExtended).CurFileName = FindThis Then
                            Me.SelectedIndex = I
                            Exit For
                        End If
                    End If
                Next
            End If

        End Set
    End Property

    Public Property ControlViewStyle As CtlPosThubmViewExtended.ViewStyle
        Get
            Return l_CtlViewStyle
        End Get
        Set(value As CtlPosThubmViewExtended.ViewStyle)
            ' Any assignment, even of the same style, reloads the current folder.
            l_CtlViewStyle = value
            ViewDirThubms(Me.FileListBox1.Path, l_FileTypes)
        End Set
    End Property
    Public ReadOnly Property CurrentPath As String
        Get
            CurrentPath = Me.FileListBox1.Path
        End Get
    End Property


    ''' <summary>
    ''' Sets the flag whether or not loading is running. ViewDirThubms clears it at its start, so it
    ''' lasts only until the next browse.
    ''' </summary>
    Public Sub ForceRefreshNextBrowse()
        l_BreakBrowse = True
    End Sub

    Public Sub BreakBrowse()
        ' Sets the flag only while Timer1 is loading.
        If Me.Timer1.Enabled Then l_BreakBrowse = True
    End Sub


    ''' <summary>
    ''' True from a break request until the next ViewDirThubms.
    ''' </summary>
    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            LastBrowseBreacked = l_BreakBrowse
        End Get
    End Property


    ''' <summary>
    ''' Reloads the first thumbnail whose CurFileName equals l_FilePath. It passes Nothing as the
    ''' colour argument, where the loading passes use Me.BackColor.
    ''' </summary>
    Public Sub FileNeedRefresh(ByVal l_FilePath As String)
        If IsFileExist(l_FilePath) Then

            For Each CurCtlPosThubmViewExtendedControl As Control In Me.FlowLayoutPanel1.Controls
                If TypeOf (CurCtlPosThubmViewExtendedControl) Is CtlPosThubmViewExtended Then
                    If DirectCast(CurCtlPosThubmViewExtendedControl, CtlPosThubmViewExtended).CurFileName = l_FilePath Then
                        DirectCast(CurCtlPosThubmViewExtendedControl, CtlPosThubmViewExtended).PreviewImageFile(l_FilePath, Nothing, True)
                        Exit For
                    End If
                End If
            Next

        End If
    End Sub

End Class
