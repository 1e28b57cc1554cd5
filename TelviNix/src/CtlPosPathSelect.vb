' Shows a path in a text box with a browse button, accepting only an existing directory or an
' existing file depending on SelectMode. With DirectSelect True the button opens a folder or file
' dialog and raises PathChanged; otherwise it only raises SelectPathBtnClicked so the host picks
' the path. Accepted paths are saved under the product name and the key passed to
' LoadDialogSettings, which should follow setting SelectMode because the Path setter checks the
' mode.
Imports PosInterfaces

Public Class CtlPosPathSelect

    Public Sub New()
        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DirectSelect = True
        ' l_SelectMode still holds its DirectorySelect default here, so this always runs. It
        ' writes l_Path directly, skipping the existence check and the save.
        If l_SelectMode = PathSelectMode.DirectorySelect Then
            l_Path = "C:\"
            TxtPath.Text = "C:\"
        End If

    End Sub

    Public Event SelectPathBtnClicked()
    Public Event PathChanged(ByVal NewPath As String)

    Public Property DirectSelect As Boolean = True

    Private l_Path As String
    Public Property Path() As String
        Get
            Return l_Path
        End Get
        Set(ByVal v_Path As String)
            ' A path that does not exist for the current mode is dropped without error, and the
            ' previous path stays.
            If l_SelectMode = PathSelectMode.DirectorySelect Then
                If FileIO.FileSystem.DirectoryExists(v_Path) Then
                    l_Path = v_Path
                    TxtPath.Text = l_Path
                    SaveDialogSettings()
                End If
            End If

            If l_SelectMode = PathSelectMode.FileSelect Then
                If FileIO.FileSystem.FileExists(v_Path) Then
                    l_Path = v_Path
                    TxtPath.Text = l_Path
                    SaveDialogSettings()
                End If
            End If

        End Set
    End Property

    Private Property PathWithRaiseEvent() As String
        Get
            Return Path
        End Get
        Set(ByVal v_Path As String)
            Path = v_Path
            ' Raises with l_Path after the setter, which is still the old path if the new one was
            ' rejected.
            If DirectSelect Then RaiseEvent PathChanged(l_Path)
        End Set
    End Property

    Private Sub BtnSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelectFolder.Click

        If l_SelectMode = PathSelectMode.DirectorySelect Then
            If DirectSelect Then
                Dim lc_FolderDialog As FolderBrowserDialog = New FolderBrowserDialog()
                lc_FolderDialog.SelectedPath = l_Path
                If lc_FolderDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PathWithRaiseEvent() = lc_FolderDialog.SelectedPath
                End If
                lc_FolderDialog = Nothing
            Else
                ' Leaves choosing the path to the host.
                RaiseEvent SelectPathBtnClicked()
            End If
        End If

        If l_SelectMode = PathSelectMode.FileSelect Then
            If DirectSelect Then
                Dim lc_DialogWindow As New ClsShellRelateds
                Dim OpenResult() As String = lc_DialogWindow.FileOpenWithPreview("", False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, Application.ProductName & "_PosPathSelect_" & l_SaveSettingsKey)
                If Not OpenResult Is Nothing Then
                    ' Only the first returned name is used.
                    If Not OpenResult(0) = "" Then
                        Path = OpenResult(0)
                        RaiseEvent PathChanged(Path)
                    End If
                    lc_DialogWindow = Nothing
                End If
            Else
                RaiseEvent SelectPathBtnClicked()
            End If
        End If
    End Sub

    Private l_SaveSettingsKey As String
    Public Sub LoadDialogSettings(ByVal SaveSettingsKey As String)

        If Not SaveSettingsKey = "" Then
            ' Stored before Path is assigned so the setter's SaveDialogSettings already writes
            ' under this key.
            l_SaveSettingsKey = SaveSettingsKey
            Try
                ' The current Path is the default when nothing is stored. A stored path that no
                ' longer exists is rejected by the setter, and any exception is swallowed.
                Path = GetSetting(Application.ProductName, "PosPathSelect." & SaveSettingsKey, "Me.Path", Path)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub SaveDialogSettings()
        ' In VB a Nothing key also equals "", so nothing is saved until LoadDialogSettings
        ' supplies a key.
        If Not l_SaveSettingsKey = "" Then
            SaveSetting(Application.ProductName, "PosPathSelect." & l_SaveSettingsKey, "Me.Path", Path)
        End If
    End Sub

    Public Enum PathSelectMode
        DirectorySelect
        FileSelect
    End Enum

    Private l_SelectMode As PathSelectMode = PathSelectMode.DirectorySelect
    Public Property SelectMode() As PathSelectMode
        Get
            Return l_SelectMode
        End Get
        Set(ByVal value As PathSelectMode)
            ' Changing the mode neither rechecks nor clears the current path.
            l_SelectMode = value
        End Set
    End Property

End Class
