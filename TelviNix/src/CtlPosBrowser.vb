''' <summary>
''' A user control that shows one tab per subfolder of a root directory, with a single thumbnail
''' view and toolstrip that move onto whichever tab is selected. An optional extra tab loads a web
''' page into an embedded browser instead. BrowserDir builds the tabs, restores the saved tab and
''' thumbnail size, then fills the view. Tab changes, toolstrip buttons and the ViewThumbSize setter
''' route through RefreshThumbList or the property setter, and both persist settings under a
''' per-instance key. The OnLoadDialog flag blocks saving while BrowserDir is restoring, and events
''' from the thumbnail view are re-raised to the host.
''' </summary>
Public Class CtlPosBrowser
    Dim RootDir As String
    ''' <summary>
    ''' The setter compares against this field, so assigning the value it already holds only updates
    ''' the button checks and does not resize the view.
    ''' </summary>
    Dim l_ViewThumbSize As FixedThumbSize = Glbl_AppDefThumbSize
    Dim l_ThumbFilter As CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType
    ''' <summary>
    ''' An empty key turns off loading, saving and resetting of settings.
    ''' </summary>
    Dim SaveSettingsKey As String = ""
    ''' <summary>
    ''' True only while BrowserDir runs, so refreshes triggered during the rebuild do not overwrite
    ''' stored settings.
    ''' </summary>
    Dim OnLoadDialog As Boolean = False
    Dim DonwlodTabURL As String

    Public Event SelectedIndexChanged(ByVal NewSelectedIndex As Integer)
    Public Event NewTabSelected(ByVal NewSelectedIndex As Integer)
    Public Event BrowserThumbDoubleClick()

    Private Sub CtlPosTemplatesBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CtlPosThumbMultiView1.Visible = False
        CtlPosThumbMultiView1.Dock = DockStyle.Fill
        TabControl1.Dock = DockStyle.Fill
        ToolStrip1.Visible = False
        ' Goes through the property setter so the matching toolstrip button is checked.
        ViewThumbSize = FixedThumbSize.Thumb_Medium
    End Sub

    Public Sub BrowserDir(ByVal BrowsePath As String, _
                          Optional ByVal l_SaveSettingsKey As String = "", _
                          Optional ByVal l_ShowDownloadMoreTab As Boolean = False, _
                          Optional ByVal l_DonwlodTabText As String = "", _
                          Optional ByVal l_DonwlodTabURL As String = "", _
                          Optional ByVal ThumbFilter As CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType = CtlPosThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjectsAndStyles)
        Dim theDirs() As String
        OnLoadDialog = True
        l_ThumbFilter = ThumbFilter
        WebBrowser1.Visible = False
        LblNavigate.Visible = False
        ' Parent the browser and label to this control before the tabs are cleared, so they stay
        ' attached when an old download tab is removed.
        WebBrowser1.Parent = Me
        LblNavigate.Parent = Me
        WebBrowser1.Dock = DockStyle.Fill
        LblNavigate.Dock = DockStyle.Fill
        TabControl1.Controls.Clear()
        SaveSettingsKey = l_SaveSettingsKey

        ' A Nothing result means no subfolder tabs; only the optional download tab may then be
        ' added.
        theDirs = GetSubFolders(BrowsePath)
        RootDir = BrowsePath

        If theDirs IsNot Nothing Then
            Dim aTab As TabPage
            For i = 0 To UBound(theDirs)
                aTab = New TabPage
                ' The text is padded, for example "Cards" becomes " Cards     ". The Tag keeps the
                ' bare name, which is later joined to RootDir.
                aTab.Text = " " & theDirs(i) & "     "
                aTab.Tag = theDirs(i)
                aTab.ImageIndex = 0
                TabControl1.Controls.Add(aTab)
                aTab = Nothing
            Next
        End If

        Dim bTab As TabPage
        If l_ShowDownloadMoreTab = True Then
            bTab = New TabPage
            bTab.Text = " " & l_DonwlodTabText & "      "
            bTab.Tag = "DownloadTab"
            bTab.Name = "DownloadTab"
            bTab.ImageIndex = 1
            TabControl1.Controls.Add(bTab)
            ' The label and browser fill the download tab, and the label stays visible until
            ' navigation completes.
            LblNavigate.Parent = bTab
            WebBrowser1.Parent = bTab
            bTab = Nothing
            DonwlodTabURL = l_DonwlodTabURL
        End If

        ' Settings are restored before the refresh so that the restored ActiveDir selects the tab
        ' whose thumbnails are then shown. OnLoadDialog keeps both steps from saving.
        LoadDialogSettings()
        RefreshThumbList()
        OnLoadDialog = False
    End Sub

    Public Sub RefreshThumbList()
        If TabControl1.Controls.Count > 0 Then
            If TabControl1.SelectedTab IsNot Nothing Then
                ' One shared thumbnail view is moved onto the selected page rather than each tab
                ' having its own.
                CtlPosThumbMultiView1.Parent = TabControl1.SelectedTab
                ' The folder is RootDir plus the tab's Tag, for example "C:\T" and "Cards" give
                ' "C:\T\Cards".
                CtlPosThumbMultiView1.ViewDirThubms(RootDir & "\" & TabControl1.SelectedTab.Tag, l_ThumbFilter, -1, -1)
                CtlPosThumbMultiView1.Visible = True
                ToolStrip1.Parent = TabControl1.SelectedTab
                ToolStrip1.Visible = True
            Else
                CtlPosThumbMultiView1.Visible = False
                ToolStrip1.Visible = False
            End If
            ' Stores the current tab and size after any refresh while tabs exist. This is skipped
            ' during loading or when no key is set.
            SaveDialogSettings()
        Else
            CtlPosThumbMultiView1.Visible = False
            ToolStrip1.Visible = False
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The download tab navigates the browser instead of loading thumbnails, so the thumbnail
        ' view stays on the previously selected tab.
        If TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab.Tag = "DownloadTab" Then
            LblNavigate.Visible = True
            WebBrowser1.Navigate(DonwlodTabURL)
        Else
            RefreshThumbList()
        End If
        ' Raised for both folder tabs and the download tab.
        RaiseEvent NewTabSelected(TabControl1.SelectedIndex)
    End Sub

    Private Sub TSBtnSmallThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small
    End Sub

    Private Sub TSBtnMediumThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Medium
    End Sub

    Private Sub TSBtnLargeThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Large
    End Sub

    Public Property ViewThumbSize() As FixedThumbSize
        Get
            ViewThumbSize = l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' All three checks are cleared first, so exactly one is checked for a known size and
            ' none for any other value.
            TSBtnSmallThumbs.Checked = False
            TSBtnMediumThumbs.Checked = False
            TSBtnLargeThumbs.Checked = False
            Select Case value
                Case FixedThumbSize.Thumb_Small
                    TSBtnSmallThumbs.Checked = True
                Case FixedThumbSize.Thumb_Medium
                    TSBtnMediumThumbs.Checked = True
                Case FixedThumbSize.Thumb_Large
                    TSBtnLargeThumbs.Checked = True
            End Select
            ' The view is resized and settings saved only on a real change.
            If l_ViewThumbSize <> value Then
                l_ViewThumbSize = value
                CtlPosThumbMultiView1.SetThumbSize(value, value, True)
                SaveDialogSettings()
            End If
        End Set
    End Property

    Private Sub TSBtnRefreshThumbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefreshThumbs.Click
        RefreshThumbList()
    End Sub

    Public Property ActiveDir() As String
        Get
            If TabControl1.Controls.Count > 0 Then
                If TabControl1.SelectedTab IsNot Nothing Then
                    ' Returns the bare folder name from the Tag, or "" when there are no tabs or
                    ' none is selected.
                    ActiveDir = TabControl1.SelectedTab.Tag
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get

        Set(ByVal Value As String)
            Dim MyTab As TabPage
            If TabControl1.Controls.Count > 0 Then
                ' Matches the Tag exactly; an unknown name leaves the selection unchanged.
                ' Changing SelectedTab raises the selection handler, which refreshes the
                ' thumbnails.
                For Each MyTab In TabControl1.Controls
                    If MyTab.Tag = Value Then
                        TabControl1.SelectedTab = MyTab
                        Return
                    End If
                Next
            End If
        End Set
    End Property

    Public Sub ResetDialogSavedSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' Errors are ignored, for example when no stored section exists yet.
                DeleteSetting(Application.ProductName, "CtlPosTemplatesBrowser." & SaveSettingsKey)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LoadDialogSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' The current value is passed as the default, so a missing entry keeps it. If the
                ' stored size cannot be converted back to the enum, the Try exits after ActiveDir
                ' was already restored.
                ActiveDir = GetSetting(Application.ProductName, "CtlPosTemplatesBrowser." & SaveSettingsKey, "Me.ActiveDir", ActiveDir)
                ViewThumbSize = GetSetting(Application.ProductName, "CtlPosTemplatesBrowser." & SaveSettingsKey, "Me.ViewThumbSize", ViewThumbSize)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub SaveDialogSettings()
        ' Both values are written to the application's settings section together, named after this
        ' instance's key.
        If SaveSettingsKey <> "" And OnLoadDialog = False Then
            SaveSetting(Application.ProductName, "CtlPosTemplatesBrowser." & SaveSettingsKey, "Me.ActiveDir", ActiveDir)
            SaveSetting(Application.ProductName, "CtlPosTemplatesBrowser." & SaveSettingsKey, "Me.ViewThumbSize", ViewThumbSize)
        End If
    End Sub

    Public ReadOnly Property SelectedFilePath() As String
        Get
            SelectedFilePath = CtlPosThumbMultiView1.SelectedFilePath
        End Get
    End Property

    Public Shadows Property BGColor() As Color
        Get
            ' Shadows the base property so that setting it also recolours the thumbnail view.
            Return BackColor
        End Get
        Set(ByVal value As Color)
            BackColor = value
            CtlPosThumbMultiView1.BGColor = value
        End Set
    End Property

    Public Property TabStyleAppearance() As TabAppearance
        Get
            Return TabControl1.Appearance
        End Get
        Set(ByVal value As TabAppearance)
            TabControl1.Appearance = value
        End Set
    End Property

    Public Property SelectedIndex() As Integer
        Get
            ' Selection is read from and written to the thumbnail view; this control keeps no
            ' index of its own.
            SelectedIndex = CtlPosThumbMultiView1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            CtlPosThumbMultiView1.SelectedIndex = value
        End Set
    End Property

    Private Sub CtlPosThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles CtlPosThumbMultiView1.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(NewSelectedIndex)
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        ' Once the page arrives, the placeholder label gives way to the browser.
        LblNavigate.Visible = False
        WebBrowser1.Visible = True
    End Sub

    Private Sub CtlPosThumbMultiView1_ThumbDoubleClick() Handles CtlPosThumbMultiView1.ThumbDoubleClick
        RaiseEvent BrowserThumbDoubleClick()
    End Sub

End Class
