' Shows a preview of a file in a picture box. The picture box gets a backdrop, either a
' transparency pattern or a solid colour, and the file's picture is drawn over it. The file type
' is chosen by extension: project files (.fpos) are read by LoadProjectThumbNail_FPOSver_1XX,
' style (.pstl) and gradient (.grd) files render their own previews, and anything else is decoded
' as an ordinary image. Anything that fails to decode goes to the host through the
' ProvidePreivewBmpToToUnknowFilteType event. Each call to PreviewFile resets l_PrivewedImageInfo
' and then fills it for the new file, and PrivewedImageInfo exposes it to the caller. Failures are
' shown as text in LblLoadInfo instead of an image.
Imports System.Drawing.Imaging
Public Class CtlPosThubmView
  Private Enum FPOS_ThumbLoad_Err
    FileLoadOK
    LoadFailed_IvalidFileFormat
    LoadFailed_FileAccessDenied
    LoadFailed_PasswordProtected
  End Enum

  ''' <summary>
  ''' Holds the details of the file currently previewed. It is emptied at the start of every
  ''' PreviewFile call, so file types that never fill it leave its fields as empty strings.
  ''' </summary>
  Private l_PrivewedImageInfo As CtlPosThubmView_FileInfo

  ''' <summary>
  ''' Handlers take a file path and can return a bitmap through the ByRef argument. If the argument
  ''' is left as Nothing, the preview shows "Ivalid Image File".
  ''' </summary>
  Public Event ProvidePreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As Bitmap)
  Public Sub PreviewFile(ByVal l_FilePath As String, Optional ByVal BGcolor As Color = Nothing, Optional ByVal DrawTransBG As Boolean = True)
    ' An omitted colour arrives as the default Color value, so the control's own BackColor is used
    ' in its place.
    If BGcolor = Nothing Then
      BGcolor = BackColor
    End If
    PicPreview.BackColor = BGcolor
    LblLoadInfo.BackColor = BGcolor


    l_PrivewedImageInfo.ImageName = ""
    l_PrivewedImageInfo.ImageWidthPX = ""
    l_PrivewedImageInfo.ImageHeightPX = ""
    l_PrivewedImageInfo.ImageSizeKB = ""
    l_PrivewedImageInfo.ImageDpiX = ""
    l_PrivewedImageInfo.ImageDpiY = ""
    ' The old image is taken out of the picture box before it is disposed, so the box never holds
    ' a disposed image.
    Dim l_OldImage As Image = PicPreview.Image
    PicPreview.Image() = Nothing
    If l_OldImage IsNot Nothing Then l_OldImage.Dispose()


    LblLoadInfo.Text = ""
    LblLoadInfo.Visible = False
    ' A directory path clears the preview without showing any message.
    If FileIO.FileSystem.DirectoryExists(l_FilePath) Then
      LblLoadInfo.Text = ""
      LblLoadInfo.Visible = False
      Exit Sub
    ElseIf Not FileIO.FileSystem.FileExists(l_FilePath) Then
      LblLoadInfo.Text = "File Not Found"
      LblLoadInfo.Visible = True
      Exit Sub
    End If


    Dim l_GDIdraw As New Cls2010GdiPlusDraw
    ' The backdrop is drawn at the picture box size and installed as BackgroundImage, so the
    ' preview image is painted over it.
    Dim l_PrevBmp As New Bitmap(PicPreview.Width, PicPreview.Height, PixelFormat.Format32bppRgb)
    l_GDIdraw.SetImageBitmap(l_PrevBmp)
    If DrawTransBG Then
      l_GDIdraw.DrawTransparentBG_Bmp(0, 0, l_PrevBmp.Width, l_PrevBmp.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
    Else
      l_GDIdraw.DrawRectangle(0, 0, l_PrevBmp.Width, l_PrevBmp.Height, 1, Nothing, BGcolor, False, True, System.Drawing.Drawing2D.PenAlignment.Inset, System.Drawing.Drawing2D.DashStyle.Solid)
    End If
    l_GDIdraw.Class_Related_Graphics.Dispose()
    l_GDIdraw = Nothing
    Dim l_OldBgImage As Image = PicPreview.BackgroundImage
    PicPreview.BackgroundImage = l_PrevBmp
    If l_OldBgImage IsNot Nothing Then l_OldBgImage.Dispose()
    ' Clearing the reference hands the backdrop to the picture box. Without this, the Dispose at
    ' the end of the method would free the background image that is still on screen.
    l_PrevBmp = Nothing


    If LCase(GetFileExt(l_FilePath)) = "fpos" Then
      Dim l_ThumbLoad_Err As FPOS_ThumbLoad_Err
      ' l_PrevBmp is Nothing at this point. It stays Nothing unless the loader builds a thumbnail.
      l_ThumbLoad_Err = LoadProjectThumbNail_FPOSver_1XX(l_FilePath, l_PrevBmp)


      Select Case l_ThumbLoad_Err
        Case FPOS_ThumbLoad_Err.FileLoadOK
          ' The loader can report FileLoadOK even when reading the thumbnail throws and no bitmap
          ' was made, so the Nothing check is still needed.
          If l_PrevBmp IsNot Nothing Then
            CloneBitmapUsingGraphics(l_PrevBmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True)
            l_PrivewedImageInfo.ImageName = FileIO.FileSystem.GetName(l_FilePath)
            l_PrivewedImageInfo.ImageSizeKB = GetFileStringSizeInKB(l_FilePath)
          Else
            LblLoadInfo.Text = "Ivalid Image File"
            LblLoadInfo.Visible = True
          End If
        Case FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
          LblLoadInfo.Text = "Ivalid Image File"
          LblLoadInfo.Visible = True
        Case FPOS_ThumbLoad_Err.LoadFailed_FileAccessDenied
          LblLoadInfo.Text = "File Access Denied"
          LblLoadInfo.Visible = True
        Case FPOS_ThumbLoad_Err.LoadFailed_PasswordProtected
          LblLoadInfo.Text = "Password Protected File"
          LblLoadInfo.Visible = True
      End Select

    ElseIf LCase(GetFileExt(l_FilePath)) = LCase("pstl") Then
      Try
        Dim l_BrushStyle As New Cls2010Styles(True)
        l_BrushStyle.PosStyle_RelatedEffectsBuffer_Enabled = False
        l_BrushStyle.LoadStyleFromFile(l_FilePath, False)
        l_BrushStyle.PrevImageW = PicPreview.Width
        l_BrushStyle.PrevImageH = PicPreview.Height
        PicPreview.Image = l_BrushStyle.GetStylePreview(False, False)
        l_BrushStyle = Nothing
      Catch ex As Exception
        LblLoadInfo.Text = "Ivalid Image File"
        LblLoadInfo.Visible = True
      End Try
    ElseIf LCase(GetFileExt(l_FilePath)) = LCase("grd") Then
      Try
        Dim l_GradStyle As New Cls2010Gradient
        l_GradStyle.LoadGradient(l_FilePath)
        l_GradStyle.GradPrevImageWi = PicPreview.Width
        l_GradStyle.GradPrevImageHe = PicPreview.Height
        PicPreview.Image = l_GradStyle.GetGradPrevBMP(False, False)
        l_GradStyle = Nothing
      Catch ex As Exception
        LblLoadInfo.Text = "Ivalid Image File"
        LblLoadInfo.Visible = True
      End Try
    Else
      ' Plain images are decoded by GDI+. If decoding throws, the Catch block gives the host the
      ' same chance to supply a bitmap through the event.
      Try
        ' The full path has the system's separators, which the image codecs need on Mono.
        l_PrevBmp = New Bitmap(IO.Path.GetFullPath(l_FilePath))
        If l_PrevBmp IsNot Nothing Then
          CloneBitmapUsingGraphics(l_PrevBmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True)
          l_PrivewedImageInfo.ImageName = FileIO.FileSystem.GetName(l_FilePath)
          l_PrivewedImageInfo.ImageWidthPX = l_PrevBmp.Width
          l_PrivewedImageInfo.ImageHeightPX = l_PrevBmp.Height
          l_PrivewedImageInfo.ImageSizeKB = GetFileStringSizeInKB(l_FilePath)
          l_PrivewedImageInfo.ImageDpiX = Math.Round(l_PrevBmp.HorizontalResolution, 0)
          l_PrivewedImageInfo.ImageDpiY = Math.Round(l_PrevBmp.VerticalResolution, 0)
          Exit Try
        End If
        Dim l_TmPrevBmp As Bitmap = Nothing
        RaiseEvent ProvidePreivewBmpToToUnknowFilteType(l_FilePath, l_TmPrevBmp)
        If l_TmPrevBmp Is Nothing Then
          LblLoadInfo.Text = "Ivalid Image File"
          LblLoadInfo.Visible = True
        Else
          CloneBitmapUsingGraphics(l_TmPrevBmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True)
        End If
      Catch ex As Exception
        Dim l_TmPrevBmp As Bitmap = Nothing
        RaiseEvent ProvidePreivewBmpToToUnknowFilteType(l_FilePath, l_TmPrevBmp)
        If l_TmPrevBmp Is Nothing Then
          LblLoadInfo.Text = "Ivalid Image File"
          LblLoadInfo.Visible = True
        Else
          CloneBitmapUsingGraphics(l_TmPrevBmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True)
        End If
      End Try
    End If

    ' Frees the decoded bitmap once it has been passed to CloneBitmapUsingGraphics. The backdrop
    ' is not affected because l_PrevBmp was cleared after it was handed over.
    If l_PrevBmp IsNot Nothing Then
      l_PrevBmp.Dispose()
      l_PrevBmp = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Reads the first 1024 bytes of the file and checks the text header held in its first 150 bytes.
  ''' It then finds the thumbnail that follows the layer data and fills OutBmp from it. The error
  ''' code is set on each rejection path, and FileLoadOK is set only after the reads. It uses file
  ''' number 1, which is opened and closed inside each call.
  ''' </summary>
  Private Function LoadProjectThumbNail_FPOSver_1XX(ByVal l_FilePath As String, ByRef OutBmp As Bitmap) As FPOS_ThumbLoad_Err
    Dim cnt As Long
    Dim ImgWidth As Long, ImgHeight As Long, ErrMsg As String
    Dim ALLiMG() As String, TotalImageCount As Integer
    Dim LineArry As String
    Dim Q_QuailSep1 As Integer, Q_QuailSep2 As Integer

    Dim initPOS As Boolean = True
    Dim Q_StartSep As String = ""


    Dim ImgData() As Byte
    Dim SingleImgDataByte As Byte
    Dim astring As String

    Dim Layer_word_len As Double
    Dim Layers As Long, EndOfFile As Long, UnKn5_L As Long, ImgTotalByte As Long, ThumbHeight As Long

    Dim Unkn9_L As Long, thisfileMD As String


    FileOpen(1, l_FilePath, OpenMode.Binary)

    ' Upper bound 1023 gives 1024 bytes. FileGet positions count from 1, so position 1025 is the
    ' first byte after this block.
    ReDim ImgData(1023)
    FileGet(1, ImgData, 1)
    FileClose(1)

    For cnt = 0 To 149
      Q_StartSep &= Chr(ImgData(cnt))
    Next cnt

    Dim L_FileContent As String = SetMx(Q_StartSep, 1)
    ' Both markers must be present, or the file is rejected as an invalid format.
    Q_QuailSep1 = InStr(L_FileContent, "END-OF-STRING1")
    Q_QuailSep2 = InStr(L_FileContent, "END-OF-STRING2")
    If Q_QuailSep1 = 0 Or Q_QuailSep2 = 0 Then
      ErrMsg = "Invalid" & vbCrLf & "File Format"
      LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
      initPOS = False
    Else
      ' The text between the markers must equal the length of the text before the first marker.
      ' For example, 42 characters before "END-OF-STRING1", which is 14 characters long, require
      ' "42" between the markers.
      LineArry = Mid$(L_FileContent, Q_QuailSep1 + 14, Q_QuailSep2 - Q_QuailSep1 - 14)
      L_FileContent = Mid$(L_FileContent, 1, Q_QuailSep1 - 1)
      If LineArry <> CStr(Len(L_FileContent)) Then
        ErrMsg = "File Access" & vbCrLf & "Denied"
        LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_FileAccessDenied
        initPOS = False
        GoTo ExitSt
      End If

      ' Fields are split on "~". Any text in the fifth field (index 4) marks the file as password
      ' protected.
      ALLiMG = Split(L_FileContent, "~")
      thisfileMD = ALLiMG(4)
      If thisfileMD <> "" Then
        ErrMsg = "Password" & vbCrLf & "Protected"

        LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_PasswordProtected
        initPOS = False
      End If


    End If
ExitSt:

    If initPOS = True Then

      ' Image count is one byte. Width, height and DPI are 16-bit big-endian values: bytes 2 and
      ' 88 at offsets 513 and 514 give a width of 2*256+88 = 600.
      TotalImageCount = ImgData(512)
      ImgWidth = CLng(ImgData(513)) * 256
      ImgWidth = ImgWidth + ImgData(514)
      ImgHeight = CLng(ImgData(515)) * 256
      ImgHeight = ImgHeight + ImgData(516)
      Dim imgdpi_x As Long = ImgData(517) * 256 + ImgData(518)
      Dim imgdpi_y As Long = ImgData(519) * 256 + ImgData(520)
      ' Three bytes are combined as decimal digits: 1, 3, 1 give 1.31. This value decides how the
      ' thumbnail offset and format are read.
      Layer_word_len = ImgData(525) + ImgData(526) * 0.1 + ImgData(527) * 0.01

      ' From 1.1, a 32-bit big-endian length at offsets 540–543 is added to 1025, and from 1.31 a
      ' second one at 544–547 is added too. Below 1.1, each image takes width*height*5+1024 bytes.
      ' For example, two 100×50 images give 1025+2*26024 = 53073.
      If Layer_word_len >= 1.1 Then
        Layers = CLng(ImgData(540) * 2 ^ 24 + ImgData(541) * 2 ^ 16) + CLng(ImgData(542) * 2 ^ 8) + CLng(ImgData(543))
        EndOfFile = 1025 + Layers
        If Layer_word_len >= 1.31 Then
          UnKn5_L = CLng(ImgData(544) * 2 ^ 24 + ImgData(545) * 2 ^ 16) + CLng(ImgData(546) * 2 ^ 8) + CLng(ImgData(547))
          EndOfFile = EndOfFile + UnKn5_L
        End If

      Else
        Layers = ((ImgWidth * ImgHeight * 5) + 1024)
        EndOfFile = 1025 + (TotalImageCount * Layers)
      End If
      FileOpen(1, l_FilePath, OpenMode.Binary)

      ' Two 16-bit big-endian values at EndOfFile give the thumbnail width and height, which are
      ' used as the bitmap size later on.
      FileGet(1, SingleImgDataByte, EndOfFile)
      ImgTotalByte = CLng(SingleImgDataByte) * 256
      FileGet(1, SingleImgDataByte, (EndOfFile + 1))
      ImgTotalByte = ImgTotalByte + CLng(SingleImgDataByte)

      FileGet(1, SingleImgDataByte, (EndOfFile + 2))
      ThumbHeight = CLng(SingleImgDataByte) * 256
      FileGet(1, SingleImgDataByte, (EndOfFile + 3))
      ThumbHeight = ThumbHeight + CLng(SingleImgDataByte)


      ' From 1.3, the thumbnail is stored as text. Its length at offsets 560–563 must fit in the
      ' bytes left after EndOfFile+3. If the read throws, OutBmp stays Nothing.
      If Layer_word_len >= 1.3 Then

        Unkn9_L = CLng(ImgData(560) * 2 ^ 24 + ImgData(561) * 2 ^ 16) + CLng(ImgData(562) * 2 ^ 8) + CLng(ImgData(563))
        If Unkn9_L < 0 OrElse Unkn9_L > LOF(1) - (EndOfFile + 3) Then
          FileClose(1)
          LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
          Exit Function
        End If
        astring = Space(Unkn9_L)
        Try
          FileGet(1, astring, EndOfFile + 4)
          FileClose(1)
          SetImageFromString(OutBmp, astring, -1, -1)
        Catch ex As Exception
          FileClose(1)
        End Try
      Else
        ' The older format stores 3 bytes per pixel. An 80×60 thumbnail needs 14400 bytes, and
        ' sizes that are zero, negative or larger than the rest of the file are rejected.
        If ImgTotalByte <= 0 OrElse ThumbHeight <= 0 OrElse (ImgTotalByte * ThumbHeight * 3) > LOF(1) - (EndOfFile + 3) Then
          FileClose(1)
          LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
          Exit Function
        End If
        ReDim ImgData((ImgTotalByte * ThumbHeight * 3))
        Try
          FileGet(1, ImgData, (EndOfFile + 4))
          FileClose(1)
        Catch ex As Exception
          FileClose(1)
        End Try

        ' The bitmap is filled white first, so any pixels that WriteArrayToThumbnail does not set
        ' show as white.
        OutBmp = New Bitmap(CInt(ImgTotalByte), CInt(ThumbHeight), PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(OutBmp)
        g.FillRectangle(Brushes.White, 0, 0, OutBmp.Width, OutBmp.Height)
        g.Dispose()

        Dim l_ClassBitmapFunctions As New BelviVex.ClassBitmapFunctions1
        ' The array is pinned so its address stays valid while WriteArrayToThumbnail uses the
        ' pointer. The Finally block always releases the pin.
        Dim l_DataHandle As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(ImgData, Runtime.InteropServices.GCHandleType.Pinned)
        Try
          Dim l_DataPtr As IntPtr = l_DataHandle.AddrOfPinnedObject()
          l_ClassBitmapFunctions.WriteArrayToThumbnail(OutBmp, l_DataPtr, OutBmp.Width, OutBmp.Height)
        Finally
          l_DataHandle.Free()
        End Try

      End If

      ' The reported size and DPI come from the header, not from the thumbnail's own dimensions.
      l_PrivewedImageInfo.ImageWidthPX = ImgWidth
      l_PrivewedImageInfo.ImageHeightPX = ImgHeight
      l_PrivewedImageInfo.ImageDpiX = imgdpi_x
      l_PrivewedImageInfo.ImageDpiY = imgdpi_y
      LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.FileLoadOK
    End If

  End Function

  ''' <summary>
  ''' Filled by the last PreviewFile call. Style, gradient and event-supplied previews leave every
  ''' field empty.
  ''' </summary>
  Public ReadOnly Property PrivewedImageInfo() As CtlPosThubmView_FileInfo
    Get
      Return l_PrivewedImageInfo
    End Get
  End Property

  ''' <summary>
  ''' Clicks on the child controls are passed on as the control's own Click and DoubleClick, so
  ''' users of the control see clicks anywhere on it.
  ''' </summary>
  Private Sub PicPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPreview.Click
    OnClick(e)
  End Sub


  Private Sub PicPreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicPreview.DoubleClick
    OnDoubleClick(e)
  End Sub

  Private Sub LblLoadInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblLoadInfo.Click
    OnClick(e)
  End Sub

  Private Sub LblLoadInfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblLoadInfo.DoubleClick
    OnDoubleClick(e)
  End Sub

  ''' <summary>
  ''' Get reads the picture box colour. Set applies the colour to the control and both child
  ''' controls, whereas PreviewFile's colour argument changes only the children.
  ''' </summary>
  Public Property BGColor() As Color
    Get
      Return PicPreview.BackColor
    End Get
    Set(ByVal value As Color)
      BackColor = value
      PicPreview.BackColor = value
      LblLoadInfo.BackColor = value
    End Set
  End Property
End Class
