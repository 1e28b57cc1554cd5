' Wraps a GongSolutions shell view in a file open/save panel that reports the user's choice
' through events rather than a return value. Selection changes and typed names go through
' UpdateOpenButtonState, which previews the first candidate file and enables the button. The
' button, a confirmed name or a double-click lead to HandleOpenSaveButtonClick or OnFileSelected,
' which raise OpenFiles or SaveFile. DialogType is shared state that each of these paths branches
' on. Changing the filter arms Timer1, whose tick applies the filter and, in save mode, rewrites
' the typed name's extension to match it.
Imports System.IO
Imports GongSolutions.Shell

Public Class CtlPreviewDialog
    ''' <summary>
    ''' Results leave the control only through these events; OpenFiles always carries at least one
    ''' path and SaveFile a single path.
    ''' </summary>
    Public Event CancelOpen()
    Public Event OpenFiles(ByVal FilesList() As String)
    Public Event SaveFile(ByVal FilePath As String)
    ''' <summary>
    ''' Checked only by the button and name-entry path in open mode; a double-click opens one file
    ''' without reaching this check.
    ''' </summary>
    Dim l_MaxSelectedItemsAllowed As Long = 10 ' cap the multiselect limit
    Dim l_DialogType As CtlPreviewDialog_DialogType = CtlPreviewDialog_DialogType.OpenDialog
    Public Property DialogType() As CtlPreviewDialog_DialogType
        Get
            Return l_DialogType
        End Get
        Set(ByVal value As CtlPreviewDialog_DialogType)
            l_DialogType = value
            ' Choosing SaveDialog turns multiselect off, but choosing OpenDialog again does not
            ' turn it back on; MultiSelect has to be set separately.
            Select Case l_DialogType
                Case CtlPreviewDialog_DialogType.OpenDialog
                    openButton.Text = "&Open"
                Case CtlPreviewDialog_DialogType.SaveDialog
                    openButton.Text = "&Save"
                    shellView.MultiSelect = False
            End Select
        End Set
    End Property
    ''' <summary>
    ''' In open mode the single path is wrapped in a one-element array so OpenFiles has the same
    ''' shape as a multi-selection. In save mode an existing file needs a Yes answer, and No raises
    ''' nothing at all.
    ''' </summary>
    Public Sub OnFileSelected(ByVal filename As String)
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
                Dim FilesList() As String
                ReDim FilesList(0)
                FilesList(0) = filename
                RaiseEvent OpenFiles(FilesList)
            Case CtlPreviewDialog_DialogType.SaveDialog
                If FileIO.FileSystem.FileExists(filename) Then
                    If (MsgBox(filename & " already exists, Do you want to replace it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                        RaiseEvent SaveFile(filename)
                    End If
                Else
                    RaiseEvent SaveFile(filename)
                End If

        End Select
    End Sub
    Public Sub UpdateOpenButtonState()
        Dim Items As ShellItem() = shellView.SelectedItems
        ' Preview the first selected item, or the file named in the file name combo.
        ' The Open button is enabled if any items are selected or a file name has been entered.
        If Items.Length > 0 Then
            ' dummy only fills PreviewFile's colour argument; its value is not read afterwards.
            Dim dummy As System.Drawing.Color
            CtlPosThubmView1.PreviewFile(Items(0).FileSystemPath, dummy, True)
            CtlPosThubmInfo1.SetInfo(CtlPosThubmView1.PrivewedImageInfo)

        ElseIf FileIO.FileSystem.FileExists(Me.fileNameCombo.Text) Then
            Dim dummy As System.Drawing.Color
            CtlPosThubmView1.PreviewFile(Me.fileNameCombo.Text, dummy, True)
            CtlPosThubmInfo1.SetInfo(CtlPosThubmView1.PrivewedImageInfo)
        End If
        ' Any text enables the button, even a name with no file behind it, so the click handler
        ' still checks existence before opening.
        Me.openButton.Enabled = (shellView.SelectedItems.Length > 0) Or _
        Me.fileNameCombo.Text.Length > 0

    End Sub
    Private Sub fileNameCombo_FileNameEntered(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileNameCombo.FileNameEntered
        HandleOpenSaveButtonClick()
    End Sub

    Private Sub fileNameCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileNameCombo.TextChanged
        UpdateOpenButtonState()
    End Sub

    Private Sub shellView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellView.DoubleClick
        OnFileSelected(shellView.SelectedItems(0).FileSystemPath)
    End Sub

    Private Sub shellView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellView.SelectionChanged
        UpdateOpenButtonState()
    End Sub

    Private Sub openButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles openButton.Click
        HandleOpenSaveButtonClick()
    End Sub
    Private Sub HandleOpenSaveButtonClick()
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
                ' When NavigateSelectedFolder reports True, the click was used on a folder and
                ' nothing is opened.
                If Not shellView.NavigateSelectedFolder Then
                    Dim Items As ShellItem() = shellView.SelectedItems
                    If Items.Length > 0 Then
                        If Items.Length > l_MaxSelectedItemsAllowed Then
                            ' Replace puts the limit into the ~~~ placeholder, so a limit of 10
                            ' reads "up to 10 items only"; nothing is raised, and the user can
                            ' narrow the selection and try again.
                            MsgBox(Replace("Too many items selected. Please select up to ~~~ items only", "~~~", l_MaxSelectedItemsAllowed))
                            Exit Sub
                        End If

                        Dim names(Items.Length - 1) As String
                        Dim i As Integer

                        For i = 0 To Items.Length - 1
                            names(i) = Items(i).FileSystemPath
                        Next
                        RaiseEvent OpenFiles(names)
                    ElseIf FileIO.FileSystem.FileExists(CurrentFolder & Path.DirectorySeparatorChar & Me.fileNameCombo.Text) Then
                        OnFileSelected(CurrentFolder & Path.DirectorySeparatorChar & Me.fileNameCombo.Text)
                    ElseIf FileIO.FileSystem.FileExists(Me.fileNameCombo.Text) Then
                        OnFileSelected(Me.fileNameCombo.Text)
                    End If
                End If
            Case CtlPreviewDialog_DialogType.SaveDialog
                Dim fname As String
                ' Path.Combine returns the typed text alone when it is rooted, so a full path
                ' typed by the user overrides the current folder.
                fname = Path.Combine(CurrentFolder, fileNameCombo.Text)
                Dim l_ext As String
                l_ext = MdlMain.GetFileExt(fname)
                Dim l_DefExt As String
                l_DefExt = GetDefSaveFileExt()

                ' Here the default extension is appended, not swapped: with filter "*.jpg",
                ' "photo.png" becomes "photo.png.jpg". A pattern holding "*" (all files) leaves
                ' the name as typed.
                If LCase(l_ext) <> LCase(l_DefExt) AndAlso InStr(l_DefExt, "*") = 0 Then
                    fname = fname & "." & l_DefExt

                End If

                OnFileSelected(fname)
        End Select

    End Sub
    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        RaiseEvent CancelOpen()
    End Sub
    ''' <summary>
    ''' FilterStr alternates description and pattern separated by "|". The first pattern containing
    ''' the lower-cased extension as a substring wins, so "Images|*.jpg;*.png|All|*.*" with "PNG"
    ''' selects index 0, since i/2 maps each even position to its entry.
    ''' </summary>
    Public Sub SetFileFilter(ByVal FilterStr As String, Optional ByVal l_FileExt As String = "")
        filterCombo.FilterItems = FilterStr
        If l_FileExt = "" Then filterCombo.SelectedIndex = 0 : Exit Sub
        l_FileExt = LCase(l_FileExt)
        Dim d() As String, n, i As Integer
        d = Split(FilterStr, "|")

        For i = 0 To UBound(d) Step 2
            n = InStr(LCase(d(i + 1)), l_FileExt)
            If n > 0 Then
                filterCombo.SelectedIndex = i / 2
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs once per filter change because it disables itself first, moving the filter update and
    ''' renaming out of the SelectedIndexChanged handler.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim l_DefSaveFileExt As String
        Dim l_Filename As String
        Dim l_Ext As String

        Try
            Timer1.Enabled = False
            filterCombo.Filter = filterCombo.SelectedItem.filter

            Timer1.Enabled = False

            Select Case l_DialogType
                Case CtlPreviewDialog_DialogType.SaveDialog
                    If Trim(fileNameCombo.Text) <> "" Then 'make sure user dont delete file name

                        l_Filename = fileNameCombo.Text
                        l_Ext = MdlMain.GetFileExt(l_Filename) 'get file extension
                        l_DefSaveFileExt = GetDefSaveFileExt()    'get selected filter ext

                        If LCase(l_Ext) <> LCase(l_DefSaveFileExt) AndAlso InStr(l_DefSaveFileExt, "*") = 0 Then
                            If l_Ext = "" Then 'filename is without extension
                                l_Filename = l_Filename & "." & l_DefSaveFileExt
                            Else
                                ' Mid keeps everything before the old ".ext": "photo.png" (length
                                ' 9, ext length 3) keeps 5 characters, giving "photo.jpg".
                                l_Filename = Mid(l_Filename, 1, Len(l_Filename) - (Len(l_Ext) + 1)) & "." & l_DefSaveFileExt
                            End If

                        End If
                        fileNameCombo.Text = l_Filename
                    End If
            End Select

        Catch ex As Exception
            Timer1.Enabled = False
            ' Any failure is raised again as VB error -3500 with the method name in front of the
            ' message; the original exception type is not kept.
            Err.Raise(-3500, , "CtlPreviewDialog.Timer1_Tick: " & ex.Message)
        End Try

    End Sub

    Private Sub filterCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles filterCombo.SelectedIndexChanged
        Timer1.Enabled = True
    End Sub


    Public Property [MultiSelect]() As Boolean
        Get
            Return shellView.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            shellView.MultiSelect = value
        End Set
    End Property
    Public Property CurrentFolder() As String
        Get
            Return shellView.CurrentFolder.FileSystemPath
        End Get
        Set(ByVal value As String)
            Try
                ' In save mode a full file path's name fills the file name box and its parent
                ' becomes the folder; if the parent does not exist, nothing changes. A folder, such
                ' as the one kept from the last save, is opened as it is.
                If l_DialogType = CtlPreviewDialog_DialogType.SaveDialog AndAlso Not FileIO.FileSystem.DirectoryExists(value) Then
                    Try
                        If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(value)) Then
                            fileNameCombo.Text = FileIO.FileSystem.GetName(value)
                            shellView.CurrentFolder = New ShellItem(FileIO.FileSystem.GetParentPath(value))
                        End If
                        Exit Property
                    Catch ex As Exception
                        ' If testing the parent path throws, the value is tried as a folder
                        ' anyway; failure there, as at the line below, is swallowed by the outer
                        ' Catch, leaving the folder as it was.
                        shellView.CurrentFolder = New ShellItem(value)
                        Exit Property
                    End Try
                End If
                shellView.CurrentFolder = New ShellItem(value)
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Property MaxSelectedItemsAllowed() As Long
        Get
            Return l_MaxSelectedItemsAllowed
        End Get
        Set(ByVal value As Long)
            l_MaxSelectedItemsAllowed = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the first pattern of the comma-separated filter and drops its first two characters, so
    ''' "*.jpg,*.jpeg" gives "jpg" and "*.*" gives "*", which callers treat as having no default
    ''' extension.
    ''' </summary>
    Public Function GetDefSaveFileExt() As String
        Dim cols As String()
        Dim l_DefSaveFileExt As String
        cols = Split(filterCombo.Filter, ",")
        l_DefSaveFileExt = Mid(cols(0), 3) 'selected file
        Return l_DefSaveFileExt
    End Function

    Private Sub fileNameCombo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fileNameCombo.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
        End Select
    End Sub

    Public ReadOnly Property fileNameCombo_Text() As String
        Get
            Return fileNameCombo.Text
        End Get
    End Property

End Class
