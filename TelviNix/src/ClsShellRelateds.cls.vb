''' <summary>
''' Thin wrappers that create a new preview dialog on each call and return its result.
''' FileOpenWithPreview returns a string array and FileSaveWithPreview returns one string. Every
''' argument, including the ByRef start directory, is passed through unchanged.
''' </summary>
Public Class ClsShellRelateds
    Public Function FileOpenWithPreview(Optional ByRef l_StartDir As String = "", Optional ByVal AllowMutliSelect As Boolean = True, Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal MaxAllowSelectedItems As Long = 10, Optional ByVal SaveSettingsKey As String = "") As String()
        Dim MyFileOpenDialog As New FileOpenDialogWP()
        FileOpenWithPreview = MyFileOpenDialog.OpenImageFileDialog(l_StartDir, AllowMutliSelect, FilterType, MaxAllowSelectedItems, SaveSettingsKey)
    End Function
    Public Function FileSaveWithPreview(Optional ByRef l_StartDir As String = "", Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal SaveSettingsKey As String = "") As String
        Dim MyFileSaveDialog As New FileSaveDialogWP()
        FileSaveWithPreview = MyFileSaveDialog.OpenSaveFileDialog(l_StartDir, FilterType, SaveSettingsKey)
    End Function
    Sub New()
    End Sub

End Class
