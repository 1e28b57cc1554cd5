''' <summary>
''' Builds the label text for one previewed file: its name, size, pixel width and height, and
''' horizontal and vertical DPI. Each value goes on its own line, with a blank line after it, and
''' the label is cleared first so no earlier file's details remain.
''' </summary>
Public Class CtlPosThubmInfo

  Sub SetInfo(ByVal l_ThumbInfo As CtlPosThubmView_FileInfo)

    LblInfo.Text = ""


    LblInfo.Text = LblInfo.Text & "File Name: " & l_ThumbInfo.ImageName & vbNewLine & vbNewLine

    LblInfo.Text = LblInfo.Text & "File Size: " & l_ThumbInfo.ImageSizeKB & vbNewLine & vbNewLine


    LblInfo.Text = LblInfo.Text & "Image Width: " & l_ThumbInfo.ImageWidthPX & "px" & vbNewLine & vbNewLine


    LblInfo.Text = LblInfo.Text & "Image Height: " & l_ThumbInfo.ImageHeightPX & "px" & vbNewLine & vbNewLine


    LblInfo.Text = LblInfo.Text & "Dpi X: " & l_ThumbInfo.ImageDpiX & vbNewLine & vbNewLine


    LblInfo.Text = LblInfo.Text & "Dpi Y: " & l_ThumbInfo.ImageDpiY & vbNewLine & vbNewLine

  End Sub
End Class
