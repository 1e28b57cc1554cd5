''' <summary>
''' Shows a modal, skinned image-open dialog built around CtlPreviewDialog1 and returns the chosen
''' file paths. OpenImageFileDialog stores the caller's options in fields, configures the preview
''' control and enables Timer1 before calling ShowDialog. The Load handler then restores the saved
''' folder and window bounds, and the first timer tick passes the filter text from
''' GraphicFileFormatsFilterStrring to the control. The OpenFiles and CancelOpen events end the
''' modal loop by hiding the form. When at least one file was chosen, the folder and bounds are
''' written back under a section built from the caller's settings key.
''' </summary>
Public Class FileOpenDialogWP
    Dim CurDialogFilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects
    Dim SaveSettingsKey As String = ""
    ''' <summary>
    ''' Set only by the OpenFiles handler; cancelling leaves it as it was, so a first-time cancel
    ''' returns Nothing.
    ''' </summary>
    Dim SelectedFilesList As String()
    Dim StartDir As String = ""

    Private Sub FileOpenDialogWP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        ' Load runs inside ShowDialog, after OpenImageFileDialog has filled SaveSettingsKey and
        ' StartDir, which LoadDialogSettings needs.
        LoadDialogSettings()
    End Sub

    ''' <summary>
    ''' Blocks until the form is hidden, then returns the selected paths. An empty l_SaveSettingsKey
    ''' turns off both loading and saving of settings.
    ''' </summary>
    Function OpenImageFileDialog(Optional ByVal l_StartDir As String = "", Optional ByVal AllowMutliSelect As Boolean = True, Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal MaxAllowSelectedItems As Long = 10, Optional ByVal l_SaveSettingsKey As String = "") As String()
        StartDir = l_StartDir
        SaveSettingsKey = l_SaveSettingsKey
        CurDialogFilterType = FilterType
        CtlPreviewDialog1.MultiSelect = AllowMutliSelect
        If l_StartDir <> "" Then CtlPreviewDialog1.CurrentFolder = l_StartDir
        CtlPreviewDialog1.MaxSelectedItemsAllowed = MaxAllowSelectedItems
        ' The filter is applied on the first tick rather than here, because a Windows Forms timer
        ' only ticks once ShowDialog is running its message loop.
        Timer1.Enabled = True
        Me.ShowDialog()
        ' Settings are saved only on a real selection, so a cancelled dialog does not overwrite
        ' the stored folder or bounds.
        If SelectedFilesList IsNot Nothing AndAlso SelectedFilesList.Length > 0 Then
            SaveDialogSettings()
        End If
        Return SelectedFilesList
    End Function
    Private Sub CtlPreviewDialog1_CancelOpen() Handles CtlPreviewDialog1.CancelOpen
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Builds the filter as alternating description and pattern fields joined by "|", using the
    ''' function name as the accumulator. For All_SupportedGraphicsAndProjects the text starts
    ''' "Graphics formats|*.fpos,*.jpg,...|" followed by ReBrandName &amp; " Image|*.fpos|JPEG
    ''' Image|*.jpg,*.jpeg|...". A filter type that no branch matches returns Nothing.
    ''' </summary>
    Function GraphicFileFormatsFilterStrring() As String
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle Then
            GraphicFileFormatsFilterStrring = ReBrandName & " Image"
            GraphicFileFormatsFilterStrring &= ("|*.fpos")
        End If
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
            CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
                GraphicFileFormatsFilterStrring = "Graphics formats"
                GraphicFileFormatsFilterStrring &= ("|,*.jpg,*.jpeg,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.ico,*.cur")
            Else
                GraphicFileFormatsFilterStrring = "Graphics formats"
                GraphicFileFormatsFilterStrring &= ("|*.fpos,*.jpg,*.jpeg,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.ico,*.cur")
                ' Only the mode that includes projects gets a separate project-only entry right
                ' after the combined entry.
                GraphicFileFormatsFilterStrring = GraphicFileFormatsFilterStrring & "|" & ReBrandName & " Image"
                GraphicFileFormatsFilterStrring &= ("|*.fpos")
            End If
            ' From here on both graphics modes get the same per-format entries, each a description
            ' field followed by its comma-separated patterns.
            GraphicFileFormatsFilterStrring &= ("|JPEG Image")
            GraphicFileFormatsFilterStrring &= ("|*.jpg,*.jpeg")
            GraphicFileFormatsFilterStrring &= ("|GIF Image")
            GraphicFileFormatsFilterStrring &= ("|*.gif")
            GraphicFileFormatsFilterStrring &= ("|Portable Network Graphics (PNG)")
            GraphicFileFormatsFilterStrring &= ("|*.png")
            GraphicFileFormatsFilterStrring &= ("|TIFF Image")
            GraphicFileFormatsFilterStrring &= ("|*.tif,*.tiff,*.fax")
            GraphicFileFormatsFilterStrring &= ("|Windows Bitmap (BMP/DIB/RLE)")
            GraphicFileFormatsFilterStrring &= ("|*.bmp,*.dib,*.rle")
            GraphicFileFormatsFilterStrring &= ("|Windows Icon (ICO)")
            GraphicFileFormatsFilterStrring &= ("|*.ico")
            GraphicFileFormatsFilterStrring &= ("|Windows Metafile(WMF)")
            GraphicFileFormatsFilterStrring &= ("|*.wmf")
            GraphicFileFormatsFilterStrring &= ("|Enhanced Windows Metafile (EMF)")
            GraphicFileFormatsFilterStrring &= ("|*.emf")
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
    ''' Disabled first so the filter is set only once for each ShowDialog call.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Try
            CtlPreviewDialog1.SetFileFilter(GraphicFileFormatsFilterStrring, "")
        Catch ex As Exception
            Timer1.Enabled = False
            ' Rethrows any failure from SetFileFilter as error -3501, with the method name in
            ' front of the original message.
            Err.Raise(-3501, , "FileOpenDialogWP.Timer1_Tick: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Hiding a modal form ends ShowDialog, so OpenImageFileDialog resumes with this list.
    ''' </summary>
    Private Sub CtlPreviewDialog1_OpenFiles(ByVal FilesList() As String) Handles CtlPreviewDialog1.OpenFiles
        SelectedFilesList = FilesList
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Needs SaveSettingsKey, which only OpenImageFileDialog sets; before that call it does
    ''' nothing. Errors, such as a section that was never saved, are ignored.
    ''' </summary>
    Sub ResetDialogSavedSettings()
        If SaveSettingsKey <> "" Then
            Try
                DeleteSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads from the Visual Basic registry settings area, with the current values as defaults. The
    ''' stored strings are converted implicitly to integers; a failed conversion jumps to Catch and
    ''' leaves the remaining values as they are.
    ''' </summary>
    Private Sub LoadDialogSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' An explicit start folder passed by the caller takes priority over the remembered
                ' one.
                If StartDir = "" Then
                    Dim l_StartDir As String = GetSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "StartDir", CtlPreviewDialog1.CurrentFolder)
                    CtlPreviewDialog1.CurrentFolder = l_StartDir
                End If
                Me.Width = GetSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
                Me.Height = GetSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
                Me.Left = GetSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
                ' The "Me.Top " value name has a trailing space, and SaveDialogSettings uses the
                ' same name, so the two must be changed together.
                Me.Top = GetSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
            Catch
                'return defaults
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Stores the folder the user ended in, not the start folder, so the next call with the same
    ''' key opens there.
    ''' </summary>
    Private Sub SaveDialogSettings()
        If SaveSettingsKey <> "" Then
            SaveSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "StartDir", CtlPreviewDialog1.CurrentFolder)
            SaveSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
            SaveSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
            SaveSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
            SaveSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
        End If
    End Sub
End Class
