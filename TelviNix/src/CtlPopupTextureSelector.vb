' A user control that shows a small preview of a pattern or texture and opens a browser in a popup
' form to pick a new one. InitControl copies the starting texture into a private holder and stores
' the browse folder, root folder and dialog mode. Clicking the button or the picture shows the
' browser in the chosen mode. When the browser opens or previews an item, that item is written
' into the holder, the use-texture checkbox is ticked without raising CheckedChanged, the preview
' is redrawn and the event is passed on to the host.
Imports System.Windows.Forms


Public Class CtlPopupTextureSelector

    ''' <summary>
    ''' Chooses which browser method ShowBrowseTexturePatternDialog calls: SelectEditTexture or
    ''' SelectEditPattern.
    ''' </summary>
    Public Enum PopupTextureSelector_DialogMode As Integer
        ModeTexture = 0
        ModePattern = 1
    End Enum
    Public Event PatternTexurteOpen(ByRef l_NewTexture As Cls2010PatternTexture) 'occurs after pressing the selct button in the browser
    Public Event PatternTexturePreview(ByRef l_NewTexture As Cls2010PatternTexture) 'occurs when the user selects an exe item of the browser
    Public Event CheckedChanged() 'occurs if the checked status is changed


    Private l_DialogViewMode As PopupTextureSelector_DialogMode
    Private l_TextureDefBrowseDir As String
    Private l_TextureDefRoot As String
    Private l_ShaowUseTextureCheckbox As Boolean = True
    ''' <summary>
    ''' The control's own texture, which every preview is drawn from; incoming textures are written
    ''' into it through ClonePattenTextureTo and never replace it.
    ''' </summary>
    Private l_CtlTextureHolder As Cls2010PatternTexture = New Cls2010PatternTexture
    Private WithEvents l_TextureEditorSelector As CtlTexturePatternBrowser = New CtlTexturePatternBrowser
    ''' <summary>
    ''' Stays Nothing until the browser is first shown, then holds the most recently created popup.
    ''' </summary>
    Private WithEvents BrowserPopUp As FrmPosPopup

    Private Sub CtlPopupTextureSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Sub InitControl(ByRef l_InitTexture As Cls2010PatternTexture, _
                           ByVal l_TextureBrowseDir As String, _
                           Optional ByVal l_RootFolder As String = "", _
                           Optional ByVal RefreshView As Boolean = True, _
                           Optional ByVal DialogViewMode As PopupTextureSelector_DialogMode = PopupTextureSelector_DialogMode.ModeTexture)

        ' On a Nothing argument, the ByRef parameter is given a new texture, but the holder keeps
        ' whatever it held before.
        If (l_InitTexture IsNot Nothing) Then l_InitTexture.ClonePattenTextureTo(l_CtlTextureHolder) Else l_InitTexture = New Cls2010PatternTexture

        l_DialogViewMode = DialogViewMode
        l_TextureEditorSelector.DirectPathSelectEnabled = False

        l_TextureDefBrowseDir = l_TextureBrowseDir
        l_TextureDefRoot = l_RootFolder

        ' Passing RefreshView as False leaves the old preview image in place until something else
        ' calls RefreshControlView.
        If RefreshView Then RefreshControlView()

    End Sub
    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        ShowBrowseTexturePatternDialog()
    End Sub
    Private Sub ShowBrowseTexturePatternDialog()

        ' Any other mode value runs neither branch, and the popup then shows the browser with
        ' whatever it last loaded.
        Select Case l_DialogViewMode
            Case PopupTextureSelector_DialogMode.ModeTexture
                l_TextureEditorSelector.SelectEditTexture(l_CtlTextureHolder, l_TextureDefBrowseDir, l_TextureDefRoot)
            Case PopupTextureSelector_DialogMode.ModePattern
                l_TextureEditorSelector.SelectEditPattern(l_CtlTextureHolder, l_TextureDefBrowseDir, l_TextureDefRoot)
        End Select

        ' A new popup form is built on every call, so the browser control is rehosted each time
        ' while keeping its own state.
        BrowserPopUp = Nothing
        BrowserPopUp = New FrmPosPopup(Me, l_TextureEditorSelector, True, True, "Texture/Pattern Select", Windows.Forms.FormBorderStyle.SizableToolWindow)
        BrowserPopUp.Show()
    End Sub
    Private Sub l_TextureEditorSelector_OpenPatternTexurte(ByRef l_NewTexture As Cls2010PatternTexture) Handles l_TextureEditorSelector.OpenPatternTexurte

        ' Detaching the handler around the programmatic tick stops the host from getting
        ' CheckedChanged for a change the user did not make.
        If Not ChkUseTexture.Checked Then
            RemoveHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            ChkUseTexture.Checked = True
            AddHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End If

        ' The order matters: the holder is updated before the redraw, so the preview and the
        ' raised event reflect the new item.
        l_NewTexture.ClonePattenTextureTo(l_CtlTextureHolder)
        RefreshControlView()
        RaiseEvent PatternTexurteOpen(l_NewTexture)
    End Sub
    ''' <summary>
    ''' Works like the open handler but raises PatternTexturePreview, so the host can tell a preview
    ''' from a final choice.
    ''' </summary>
    Private Sub l_TextureEditorSelector_PreviewPatternTexture(ByRef l_NewTexture As Cls2010PatternTexture) Handles l_TextureEditorSelector.PreviewPatternTexture

        If Not ChkUseTexture.Checked Then
            RemoveHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            ChkUseTexture.Checked = True
            AddHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End If

        l_NewTexture.ClonePattenTextureTo(l_CtlTextureHolder)
        RefreshControlView()
        RaiseEvent PatternTexturePreview(l_NewTexture)

    End Sub
    Private Sub RefreshControlView()
        ' A throwaway styler set to the custom-pattern style is the renderer, and the holder's
        ' pattern is copied into its PosStyle_Pattern.
        Dim l_MiniStyler As New Cls2010Styles(True)
        l_MiniStyler.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
        l_CtlTextureHolder.ClonePattenTextureTo(l_MiniStyler.PosStyle_Pattern)

        ' A new 32-bit bitmap the size of Pic1 is created on each refresh, so a resized picture
        ' box gets a matching image.
        Pic1.Image = New Bitmap(Pic1.Width, Pic1.Height, Drawing.Imaging.PixelFormat.Format32bppRgb)

        With l_MiniStyler
            .SetPosStyler_Style_To_Bitmap(Pic1.Image, 0, 0, Pic1.Image.Width, Pic1.Image.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, False, False)
        End With
        Pic1.Refresh()
    End Sub
    Public Property SplitterDistance As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property
    Public Property Caption As String
        Get
            Return ChkUseTexture.Text
        End Get
        Set(value As String)
            ChkUseTexture.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Hiding the checkbox also collapses Panel1, so the preview takes the whole splitter area.
    ''' </summary>
    Public Property ShowUseTextureCheckbox As Boolean
        Get
            Return l_ShaowUseTextureCheckbox
        End Get
        Set(value As Boolean)
            l_ShaowUseTextureCheckbox = value
            ChkUseTexture.Visible = l_ShaowUseTextureCheckbox
            SplitContainer1.Panel1Collapsed = Not l_ShaowUseTextureCheckbox
        End Set
    End Property
    Public Property UseTexture_Checked As Boolean
        Get
            Return ChkUseTexture.Checked
        End Get
        Set(value As Boolean)
            ' Setting the value from code does not raise CheckedChanged; only user clicks reach
            ' ChkUseTexture_CheckedChanged.
            RemoveHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            ChkUseTexture.Checked = value
            AddHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End Set
    End Property

    Private Sub ChkUseTexture_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUseTexture.CheckedChanged
        RaiseEvent CheckedChanged()
    End Sub


    Public Property CurrentBrowsePath As String
        Get
            Return l_TextureDefBrowseDir
        End Get
        Set(ByVal value As String)
            ' A path that does not exist is ignored, and any exception from the check is
            ' swallowed, so the old folder stays.
            Try
                If Microsoft.VisualBasic.FileIO.FileSystem.DirectoryExists(value) Then
                    l_TextureDefBrowseDir = value
                    l_TextureEditorSelector.CurrentPath = l_TextureDefBrowseDir
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Tracks the browser's navigation, so the next popup opens in the last visited folder.
    ''' </summary>
    Private Sub l_TextureEditorSelector_SelectedPathChanged(ByVal NewPath As String) Handles l_TextureEditorSelector.SelectedPathChanged
        l_TextureDefBrowseDir = NewPath
    End Sub
    Private Sub l_TextureEditorSelector_SelectPathClicked() Handles l_TextureEditorSelector.SelectPathClicked

        ' Hides the popup while the modal folder dialog is open.
        If BrowserPopUp.Visible Then BrowserPopUp.Visible = False

        Dim l_FolderDlg As New FolderBrowserDialog
        l_FolderDlg.SelectedPath = l_TextureEditorSelector.CurrentPath

        If l_FolderDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The chosen folder becomes both the browse folder and the root, and the browser is
            ' then reopened in a fresh popup.
            l_TextureDefBrowseDir = l_FolderDlg.SelectedPath
            l_TextureDefRoot = l_TextureDefBrowseDir
            ShowBrowseTexturePatternDialog()
        End If

        l_FolderDlg = Nothing
    End Sub
    ''' <summary>
    ''' False before the first popup exists; otherwise true only while the popup is visible.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide As Boolean
        Get
            If (BrowserPopUp Is Nothing) Then Return False
            Return BrowserPopUp.Visible
        End Get
    End Property

End Class
