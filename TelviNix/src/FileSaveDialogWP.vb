''' <summary>
''' Shows a modal, skinned save dialog built around CtlPreviewDialog1 and returns one target path.
''' OpenSaveFileDialog stores the caller's options, switches the control to save mode with a
''' single-item limit, and enables Timer1 before ShowDialog. Load then restores the remembered
''' folder and bounds, and the first tick installs a filter from GraphicFileFormatsFilterStrring,
''' passing along the extension of the name already typed. The SaveFile and CancelOpen events end
''' the modal loop by hiding the form. Settings are written back after every call, whether the user
''' saved or cancelled, under a section built from the caller's key.
''' </summary>
Public Class FileSaveDialogWP

    Dim CurDialogFilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects
    Dim SaveSettingsKey As String = ""
    ''' <summary>
    ''' Set only by the SaveFile handler, so a first-time cancel makes OpenSaveFileDialog return
    ''' Nothing.
    ''' </summary>
    Dim SelectedFile As String
    Dim StartDir As String = ""

    Private Sub FileSaveDialogWP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        ' Runs inside ShowDialog, so SaveSettingsKey and StartDir are already set by
        ' OpenSaveFileDialog.
        LoadDialogSettings()
    End Sub

    ''' <summary>
    ''' Has an effect only after OpenSaveFileDialog has set a non-empty key. Deletion errors, for
    ''' example a missing section, are ignored.
    ''' </summary>
    Sub ResetDialogSavedSettings()
        If SaveSettingsKey <> "" Then
            Try
                DeleteSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns the path reported by SaveFile. An empty l_SaveSettingsKey turns off both loading and
    ''' saving of settings.
    ''' </summary>
    Function OpenSaveFileDialog(Optional ByVal l_StartDir As String = "", Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal l_SaveSettingsKey As String = "") As String
        StartDir = l_StartDir
        SaveSettingsKey = l_SaveSettingsKey
        CurDialogFilterType = FilterType
        CtlPreviewDialog1.DialogType = CtlPreviewDialog_DialogType.SaveDialog
        If l_StartDir <> "" Then CtlPreviewDialog1.CurrentFolder = StartDir
        ' A save target is always one file, whatever limit an earlier call left on the control.
        CtlPreviewDialog1.MaxSelectedItemsAllowed = 1
        Timer1.Enabled = True
        Me.ShowDialog()
        ' Runs on cancel too, so the folder and bounds are stored even when nothing was saved.
        SaveDialogSettings()
        Return SelectedFile
    End Function
    Private Sub CtlPreviewDialog1_CancelOpen() Handles CtlPreviewDialog1.CancelOpen
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Builds "description|patterns" pairs. Unlike the open dialog, there is no combined entry, so
    ''' each description names one saveable format. Example: WebPhotoFilesFormatOnly gives "JPEG
    ''' Image|*.jpg,*.jpeg|Portable Network Graphics (PNG)|*.png". PhotoFilesFormatsOnly adds the
    ''' GIF, TIFF and BMP pairs, and All_SupportedGraphics_Exclude_ProjectFiles also adds ICO, WMF
    ''' and EMF. A type that no branch matches returns Nothing.
    ''' </summary>
    Function GraphicFileFormatsFilterStrring() As String
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle Then
            GraphicFileFormatsFilterStrring = ReBrandName & " Image"
            GraphicFileFormatsFilterStrring &= ("|*.fpos")
        End If
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
            CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
            CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Or _
            CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.WebPhotoFilesFormatOnly Then
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.WebPhotoFilesFormatOnly Then
                'Do nothing
            Else
                ' The accumulator starts as Nothing, which Visual Basic joins as an empty string,
                ' so the text begins with the project entry.
                GraphicFileFormatsFilterStrring = GraphicFileFormatsFilterStrring & ReBrandName & " Image"
                ' The trailing "|" is required because the next append has no leading separator;
                ' without the project entry, "JPEG Image" starts the string.
                GraphicFileFormatsFilterStrring &= ("|*.fpos|")
            End If
            GraphicFileFormatsFilterStrring &= ("JPEG Image")
            GraphicFileFormatsFilterStrring &= ("|*.jpg,*.jpeg")
            GraphicFileFormatsFilterStrring &= ("|Portable Network Graphics (PNG)")
            GraphicFileFormatsFilterStrring &= ("|*.png")
            ' Web photo mode stops after JPEG and PNG, so these pairs are skipped for it.
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Then
                GraphicFileFormatsFilterStrring &= ("|GIF Image")
                GraphicFileFormatsFilterStrring &= ("|*.gif")
                GraphicFileFormatsFilterStrring &= ("|TIFF Image")
                GraphicFileFormatsFilterStrring &= ("|*.tif,*.tiff,*.fax")
                GraphicFileFormatsFilterStrring &= ("|Windows Bitmap (BMP/DIB/RLE)")
                GraphicFileFormatsFilterStrring &= ("|*.bmp,*.dib,*.rle")
            End If

            ' Icon and metafile targets are offered only in the two all-graphics modes.
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
                GraphicFileFormatsFilterStrring &= ("|Windows Icon (ICO)")
                GraphicFileFormatsFilterStrring &= ("|*.ico")
                GraphicFileFormatsFilterStrring &= ("|Windows Metafile(WMF)")
                GraphicFileFormatsFilterStrring &= ("|*.wmf")
                GraphicFileFormatsFilterStrring &= ("|Enhanced Windows Metafile (EMF)")
                GraphicFileFormatsFilterStrring &= ("|*.emf")
            End If
        End If
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly Then
            GraphicFileFormatsFilterStrring = ReBrandName & " Gradients Color Sets (*.grd)"
            GraphicFileFormatsFilterStrring &= ("|*.grd")
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.StylesFilesOnly Then
            GraphicFileFormatsFilterStrring = ReBrandName & " Styles (*.pstl)"
            GraphicFileFormatsFilterStrring &= ("|*.pstl")
        End If

    End Function


    ''' <summary>
    ''' Disabled first so the filter is set once per call. The text in the file-name box, after
    ''' GetFileExt, is passed as the second argument to SetFileFilter.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Dim l_FileExt As String = GetFileExt(CtlPreviewDialog1.fileNameCombo_Text)
        CtlPreviewDialog1.SetFileFilter(GraphicFileFormatsFilterStrring, l_FileExt)
    End Sub

    Private Sub LoadDialogSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' An explicit start folder from the caller overrides the remembered one. Failed
                ' conversions of stored bounds jump to Catch and leave the remaining values
                ' unchanged.
                If StartDir = "" Then CtlPreviewDialog1.CurrentFolder = GetSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "StartDir", CtlPreviewDialog1.CurrentFolder)
                Me.Width = GetSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
                Me.Height = GetSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
                Me.Left = GetSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
                ' The value name "Me.Top " ends in a space, matching SaveDialogSettings, so both
                ' must change together.
                Me.Top = GetSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
            Catch
                'return defaults
            End Try
        End If
    End Sub
    Private Sub SaveDialogSettings()
        If SaveSettingsKey <> "" Then
            ' Records the folder the dialog ended in, so the next call with the same key reopens
            ' there.
            SaveSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "StartDir", CtlPreviewDialog1.CurrentFolder)
            SaveSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
            SaveSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
            SaveSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
            SaveSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
        End If
    End Sub
    Private Sub CtlPreviewDialog1_SaveFile(ByVal FilePath As String) Handles CtlPreviewDialog1.SaveFile
        ' Hide ends the modal loop only after this handler returns, so SelectedFile is still set
        ' before OpenSaveFileDialog reads it.
        Me.Hide()
        SelectedFile = FilePath
    End Sub
End Class
