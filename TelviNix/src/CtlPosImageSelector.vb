' Lets the user pick an image file through a preview open dialog, shows it as a thumbnail in Pic1
' and hands the loaded bitmap to the host. InitControl fills the thumbnail from a bitmap the
' caller already has. A click on BtnSelect or Pic1 opens the dialog. It raises the started event
' first and the ended event last, with NewImageLoaded in between only when a file was chosen.
' LastImagePath is the only state kept between clicks, and it sets the folder the dialog opens in.
Imports System.Drawing.Drawing2D
Imports GongShell.FileIO

Public Class CtlPosImageSelector

#Region "       PRIVATE VARS"
    ''' <summary>
    ''' Full path of the last picked file. It is Nothing until the first pick, and then the Try in
    ''' the click handler leaves the start folder as Nothing.
    ''' </summary>
    Private LastImagePath As String

#End Region

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' A Nothing bitmap clears the thumbnail. Otherwise ResizeBitmap_ForThumb is given the bitmap,
    ''' Pic1.Image and the box size.
    ''' </summary>
    Public Sub InitControl(ByRef l_Bmp As System.Drawing.Bitmap)
        'The Bitmap was already resized...

        If Not l_Bmp Is Nothing Then
            MdlBitmapFunctions.ResizeBitmap_ForThumb(l_Bmp, Pic1.Image, Pic1.Width, Pic1.Height, InterpolationMode.HighQualityBilinear)

        Else
            Pic1.Image = Nothing

        End If

    End Sub

#Region "       EVENTS"
    Public Event UserInteractSelectImageStarted()
    Public Event UserInteractSelectImageEnded()
    Public Event NewImageLoaded(ByRef l_NewImage As Bitmap)

#End Region

    ''' <summary>
    ''' Pic1.Click is handled as well, so clicking the thumbnail also opens the dialog.
    ''' </summary>
    Private Sub BtnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click

        RaiseEvent UserInteractSelectImageStarted()

        Dim l_Shell As New ClsShellRelateds
        Dim SarrImages() As String
        Dim LImageDirectory As String = Nothing

        ' Any failure while reading the folder of LastImagePath is swallowed, and the dialog then
        ' opens with no folder.
        Try
            If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(LastImagePath)) Then
                LImageDirectory = FileIO.FileSystem.GetParentPath(LastImagePath)

            End If
        Catch ex As Exception

        End Try

        SarrImages = l_Shell.FileOpenWithPreview(LImageDirectory, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10L, "")

        l_Shell = Nothing

        GC.Collect()

        ' A Nothing result and an empty first entry both count as a cancel. Only the first entry
        ' is ever used.
        If Not SarrImages Is Nothing Then
            If Not SarrImages(0) = "" Then
                Dim l_WkIp As New TelviNix.ClsHourGlass

                LastImagePath = SarrImages(0)

                Dim l_Bmp As Bitmap = LoadImageFromFileToBimap(LastImagePath)

                MdlBitmapFunctions.ResizeBitmap_ForThumb(l_Bmp, Pic1.Image, Pic1.Width, Pic1.Height, InterpolationMode.HighQualityBilinear)


                RaiseEvent NewImageLoaded(l_Bmp)

            End If
        End If

        ' Raised on every path, cancel included, so the host can always pair it with the started
        ' event.
        RaiseEvent UserInteractSelectImageEnded()

    End Sub
End Class
