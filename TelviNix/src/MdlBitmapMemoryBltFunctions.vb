' Combines one byte channel of a source bitmap into a destination bitmap, pixel by pixel. The
' combining is multiplication, keeping the lower value, or keeping the higher value, and one group
' also turns the kept blue value into gray. Each routine locks both bitmaps, copies their pixel
' bytes into managed arrays with Marshal.Copy, edits only the destination array, writes that array
' back over the locked destination buffer and then unlocks both. The windowed routines take a
' destination origin (x, y), a size (wid, hgt) and a source origin (sx, sy) and clip them against
' both bitmaps before looping; the whole-image routines require equal sizes instead. The only call
' between routines is the dispatcher that picks the 24- or 32-bit gray routine from the
' destination format.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Module MdlBitmapMemoryBltFunctions
    ' x, y, wid, hgt are referring to the DES bitmap cooridnate.
    ' sx, sy are referring to the SRC bitmap coordinate.
    ' This function instead of setting the pixel color in Des bitmap, this multiples the color with the other.
    Public Sub BitBltMultValue(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, _
                            ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        ' Both bitmaps must share a format because one PixelLength, chosen from the source format,
        ' is used to step through both byte arrays.
        If bmpSrc.PixelFormat <> bmpDes.PixelFormat Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltMultValue Error - Both bitmaps must have same pixel format")
            Exit Sub
        End If
        Dim TimeBegin As Date = Now
        Dim d As Short, e As Short, desDataLen As Long, srcDataLen As Long, PixelLength As Long = 3
        ' desX and desY are Short, so a row byte offset or row number above 32767 raises an
        ' overflow, which bounds the usable bitmap size.
        Dim desX As Short, desY As Short

        '===================Des bm info=================================================
        Dim desBmData() As Byte
        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr

        ' SrcX and SrcY index the window, not a bitmap: SrcX is a byte offset inside a window row
        ' and SrcY a window row, and both the source and destination positions are derived from
        ' them by adding offsets.
        Dim SrcX As Short, SrcY As Short
        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle
        ' SrcIniX and SrcIniY are where the loops start, so window parts lying left of or above
        ' the destination edge are skipped rather than visited.
        Dim SrcIniX As Short
        Dim SrcIniY As Short
        ' Every format other than the 32bpp ARGB, RGB and PARGB formats is handled as 3 bytes per pixel.
        Dim PixelFormatSrc As Imaging.PixelFormat = bmpSrc.PixelFormat
        Select Case PixelFormatSrc
            Case Imaging.PixelFormat.Format32bppArgb, Imaging.PixelFormat.Format32bppRgb, Imaging.PixelFormat.Format32bppPArgb
                PixelLength = 4
        End Select
        ' The whole source is locked, not just the window, so a row offset into the copied array
        ' is simply row * Stride from the first row.
        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        ' The source is locked ReadWrite, but this routine only reads srcBmData and never copies
        ' it back. Locking one Bitmap twice throws, so bmpDes and bmpSrc must be different
        ' objects.
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        ' Stride is the byte length of one row including the padding GDI+ adds to reach a multiple
        ' of four bytes, so a 10-pixel 24-bit row has Stride 32, not 30.
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        ' Working on a managed copy keeps every pixel access inside bounds-checked array indexing;
        ' the destination copy is written back at the end and the source copy is dropped.
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        SrcIniX = 0
        SrcIniY = 0
        ' From here x and sx are byte offsets within a row, while y and sy stay in rows; x = 5
        ' with 3-byte pixels becomes 15.
        x = x * PixelLength
        sx = sx * PixelLength
        '=======================================================================================================
        'Adjust x
        If x < 0 Then
            ' A negative x starts the scan that many bytes into the window so the first visited
            ' byte lands on destination column 0: with x = -2 pixels and 3-byte pixels, x is -6,
            ' SrcIniX is 6, and SrcX = 6 + channel maps to desX = channel.
            SrcIniX = x * -1
        End If
        'Adjust sx
        If sx < 0 Then
            ' A negative source origin is moved to 0 without shifting the window, so reading then
            ' starts at the source's left edge; sy below is handled the same way for the top edge.
            sx = 0
        End If
        'Adjust y
        If y < 0 Then
            SrcIniY = y * -1
        End If
        'Adjust sy
        If sy < 0 Then
            sy = 0
        End If
        'Adjust hgt
        If hgt + y >= bmpDes.Height Then
            ' Height is cut so the last row is the destination's bottom row: Height 100, y = 90,
            ' hgt = 20 gives hgt = 10, window rows 0 to 9, destination rows 90 to 99.
            hgt = bmpDes.Height - y
        End If
        If hgt + sy >= bmpSrc.Height Then
            ' This cut runs after the destination cut, so hgt ends as the smaller of the two
            ' limits.
            hgt = bmpSrc.Height - sy
        End If
        'adjust wid
        If wid * PixelLength + x >= bmdDes.Stride Then
            ' The width test is in bytes against Stride. The / operator yields a Double, which is
            ' rounded to the nearest whole number when stored in the Short wid: Stride 32, x = 0
            ' and 3-byte pixels give 32 / 3 = 10.67, so wid becomes 11.
            wid = (bmdDes.Stride - x) / PixelLength
        End If
        If wid * PixelLength + sx >= bmdSrc.Stride Then
            wid = (bmdSrc.Stride - sx) / PixelLength
        End If
        'Adjust RGBChannel
        If RGBChannel < 0 Then
            ' RGBChannel is the byte within each pixel to process. GDI+ stores pixels as blue,
            ' green, red and, for 32-bit formats, a fourth byte, so 0 is blue, 2 is red and 3 is
            ' that fourth byte.
            RGBChannel = 0
        End If
        If RGBChannel > 3 Then
            RGBChannel = 3
        End If
        ' MaxHeight is the last window row; if clipping left hgt at zero or below, the row loop
        ' does not run and the destination is written back unchanged.
        Dim MaxHeight As Short = hgt - 1
        ' MaxWidth is the last byte of the span. With wid = 10 and 3-byte pixels it is 29, so a
        ' channel 0 scan visits offsets 0, 3, ..., 27, which is ten pixels.
        Dim MaxWidth As Short = wid * PixelLength - 1
        ' d and e are the destination limits checked for each byte: the number of rows, and the
        ' bytes per row including padding.
        d = bmpDes.Height
        e = bmdDes.Stride
        ' Only one byte per pixel is touched per call, the one at RGBChannel, because SrcX starts
        ' at the channel and steps by a whole pixel.
        For SrcY = SrcIniY To MaxHeight
            For SrcX = SrcIniX + RGBChannel To MaxWidth Step PixelLength
                desY = SrcY + y
                desX = SrcX + x
                ' This check keeps writes inside the destination copy; source reads rely on the
                ' clipping above instead.
                If desY >= 0 And desY < d And desX >= 0 And desX < e Then
                    ' The product is formed in Long so 255 * 255 fits, then divided by 255 to
                    ' scale back to 0..255, and the Double result is rounded when stored. Source
                    ' 128 on destination 200 gives 25600 / 255 = 100.39, stored as 100; source 255
                    ' leaves the destination value unchanged and source 0 clears it.
                    desBmData(desY * bmdDes.Stride + desX) = CLng(srcBmData((SrcY + sy) * bmdSrc.Stride + SrcX + sx)) * desBmData(desY * bmdDes.Stride + desX) / 255
                End If
            Next
        Next
        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        ' The array must be copied back before UnlockBits, which commits the locked buffer to
        ' bmpDes.
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltMultValue: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub

    'This function will pick the pixels from the source bitmap that has the lowest value among in each channel from the source colors
    Public Sub BitBltLowValue(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, _
                            ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        ' For one byte channel inside the clipped window, keeps the smaller of the source and
        ' destination values, so the destination is never brighter than the source there. Clipping
        ' and byte indexing follow BitBltMultValue, with x and sx turned into byte offsets.
        If bmpSrc.PixelFormat <> bmpDes.PixelFormat Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltMultValue Error - Both bitmaps must have same pixel format")
            Exit Sub
        End If
        Dim TimeBegin As Date = Now
        Dim d As Short, e As Short, desDataLen As Long, srcDataLen As Long
        Dim DesX As Short, DesY As Short
        ' These hold the array index of the first byte of the current source and destination rows,
        ' computed once per row rather than once per byte.
        Dim SrcHeightOffset As Long
        Dim DesHeightOffset As Long
        Dim PixelLength As Long = 3

        '===================Des bm info=================================================
        Dim desBmData() As Byte
        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr

        Dim SrcX As Short, SrcY As Short
        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle
        Dim SrcIniX As Short
        Dim SrcIniY As Short
        ' As in BitBltMultValue, only the three 32-bit formats are stepped as 4 bytes; every other
        ' format is stepped as 3.
        Dim PixelFormatSrc As Imaging.PixelFormat = bmpSrc.PixelFormat
        Select Case PixelFormatSrc
            Case Imaging.PixelFormat.Format32bppArgb, Imaging.PixelFormat.Format32bppRgb, Imaging.PixelFormat.Format32bppPArgb
                PixelLength = 4
        End Select
        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        SrcIniX = 0
        SrcIniY = 0
        ' x and sx become byte offsets; y and sy stay in rows.
        x = x * PixelLength
        sx = sx * PixelLength
        '=======================================================================================================
        'Adjust x
        If x < 0 Then
            ' A negative x skips that many window bytes, so the first written byte falls in
            ' destination column 0.
            SrcIniX = x * -1
        End If
        'Adjust sx
        If sx < 0 Then
            sx = 0
        End If
        'Adjust y
        If y < 0 Then
            SrcIniY = y * -1
        End If
        'Adjust sy
        If sy < 0 Then
            sy = 0
        End If
        'Adjust hgt
        If hgt + y >= bmpDes.Height Then
            ' hgt is cut to whichever bottom edge, destination or source, comes first from the
            ' given origins.
            hgt = bmpDes.Height - y
        End If
        If hgt + sy >= bmpSrc.Height Then
            hgt = bmpSrc.Height - sy
        End If
        'adjust wid
        If wid * PixelLength + x >= bmdDes.Stride Then
            ' wid is cut in bytes against each row stride, then turned back into pixels; the
            ' rounded Double result is stored in the Short.
            wid = (bmdDes.Stride - x) / PixelLength
        End If
        If wid * PixelLength + sx >= bmdSrc.Stride Then
            wid = (bmdSrc.Stride - sx) / PixelLength
        End If
        'Adjust RGBChannel
        If RGBChannel < 0 Then
            RGBChannel = 0
        End If
        If RGBChannel > 3 Then
            RGBChannel = 3
        End If
        Dim MaxHeight As Short = hgt - 1
        Dim MaxWidth As Short = wid * PixelLength - 1
        Dim DesMaxX As Long
        d = bmpDes.Height
        e = bmdDes.Stride
        ' DesMaxX is the starting byte for every row, SrcIniX plus the channel, and stays fixed
        ' across rows.
        DesMaxX = SrcIniX + RGBChannel
        'going thorugh the height
        For SrcY = SrcIniY To MaxHeight
            DesY = SrcY + y
            ' For a negative DesY the destination row offset is negative, but the check inside the
            ' loop keeps it from being used.
            SrcHeightOffset = (SrcY + sy) * bmdSrc.Stride
            DesHeightOffset = DesY * bmdDes.Stride
            For SrcX = DesMaxX To MaxWidth Step PixelLength
                DesX = SrcX + x
                If DesY >= 0 And DesY < d And DesX >= 0 And DesX < e Then
                    ' A byte is replaced only when the source is strictly lower: source 40 on
                    ' destination 90 writes 40, while source 90 on destination 40 or equal values
                    ' write nothing.
                    If (srcBmData(SrcHeightOffset + SrcX + sx) < desBmData(DesHeightOffset + DesX)) Then
                        desBmData(DesHeightOffset + DesX) = srcBmData(SrcHeightOffset + SrcX + sx)
                    End If
                End If
            Next
        Next
        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        ' The new minimums reach bmpDes only because the array was copied back before this unlock.
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltLowValue: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub

    'This function will pick the pixels from the source bitmap that has the lowest value among in each channel from the source colors
    'with PixelFormat as 24Bit ARGB, which 4th Byte is the alpha channel, which isit. It have no alpha, so each pixel is 3 bytes.
    'This function is slightly more efficient. It will scan only Format24bppRgb bitmaps.
    Public Sub BitBltLowValueFast(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, _
                            ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        ' Computes the same minimum as BitBltLowValue but accepts only 24-bit bitmaps, so
        ' PixelLength is a constant 3 and x, sx and wid stay in pixels. Running offsets are
        ' advanced by 3 per pixel instead of being recomputed from the column.
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If

        Dim TimeBegin As Date = Now
        Dim d As Short, e As Short, desDataLen As Long, srcDataLen As Long
        Dim desX As Short, DesY As Short
        Dim SrcHeightOffset As Long
        Dim DesHeightOffset As Long
        Const PixelLength As Long = 3

        '===================Des bm info=================================================
        Dim desBmData() As Byte
        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr

        Dim i As Short, SrcY As Short  'i is width
        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle
        Dim SrcIniX As Short
        Dim SrcIniY As Short
        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        SrcIniX = 0
        SrcIniY = 0
        '=======================================================================================================
        'Adjust x
        If x < 0 Then
            ' Here SrcIniX counts pixels: x = -2 starts the row loop at window column 2, which is
            ' destination column 0.
            SrcIniX = x * -1
        End If
        'Adjust sx
        If sx < 0 Then
            sx = 0
        End If
        'Adjust y
        If y < 0 Then
            SrcIniY = y * -1
        End If
        'Adjust sy
        If sy < 0 Then
            sy = 0
        End If
        'Adjust hgt
        If hgt + y >= bmpDes.Height Then
            ' hgt ends as the smaller of the destination and source limits because the source cut
            ' runs second.
            hgt = bmpDes.Height - y
        End If
        If hgt + sy >= bmpSrc.Height Then
            hgt = bmpSrc.Height - sy
        End If
        'adjust wid
        If wid + x >= bmpDes.Width Then
            ' Width is cut in pixels against Width, not Stride, so row padding is never visited:
            ' Width 50, x = 45, wid = 10 gives wid = 5 and destination columns 45 to 49.
            wid = bmpDes.Width - x
        End If
        If wid + sx >= bmpSrc.Width Then
            ' The source cut runs after the destination cut, leaving the smaller width.
            wid = bmpSrc.Width - sx
        End If
        'Adjust RGBChannel
        If RGBChannel < 0 Then
            RGBChannel = 0
        End If
        If RGBChannel > 2 Then
            ' Channels are limited to 0, 1 and 2 (blue, green and red) because 24-bit pixels have
            ' no fourth byte.
            RGBChannel = 2
        End If
        Dim MaxHeight As Short = hgt - 1
        Dim MaxWidth As Short = wid - 1

        d = bmpDes.Height
        e = bmpDes.Width
        ' Each window row maps to one destination row; rows outside the destination are skipped
        ' whole before any offset is used.
        For SrcY = SrcIniY To MaxHeight
            DesY = SrcY + y
            SrcHeightOffset = (SrcY + sy) * bmdSrc.Stride
            DesHeightOffset = DesY * bmdDes.Stride
            If DesY >= 0 And DesY < d Then
                ' The running offsets start at the first visited column plus the channel: with
                ' SrcIniX = 2, sx = 4 and channel 1, the source starts (2 + 4) * 3 + 1 = 19 bytes
                ' into the row.
                SrcHeightOffset = SrcHeightOffset + (SrcIniX + sx) * PixelLength + RGBChannel
                ' With x = -2 and SrcIniX = 2, the destination starts at (2 - 2) * 3 + channel,
                ' the channel byte of column 0.
                DesHeightOffset = DesHeightOffset + (SrcIniX + x) * PixelLength + RGBChannel
                For i = SrcIniX To MaxWidth
                    desX = i + x
                    ' Columns past the right edge are skipped, but the offsets below still
                    ' advance, which keeps source and destination in step.
                    If desX >= 0 And desX < e Then
                        If (srcBmData(SrcHeightOffset) < desBmData(DesHeightOffset)) Then
                            desBmData(DesHeightOffset) = srcBmData(SrcHeightOffset)
                        End If
                    End If
                    ' Both offsets step one whole pixel, so only the chosen channel byte of each
                    ' pixel is compared.
                    SrcHeightOffset = SrcHeightOffset + PixelLength
                    DesHeightOffset = DesHeightOffset + PixelLength
                Next
            End If
        Next
        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltLowValue: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub

    ''' <summary>
    ''' Keeps the smaller blue byte of each pixel over the whole image, with no window or clipping;
    ''' both bitmaps must be 24-bit and the same size, and green and red are left untouched.
    ''' </summary>
    Public Sub BitBltBlueChLowValueFast(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap)
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Des Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        ' Equal size matters because the loop indexes both arrays with one offset taken from the
        ' source stride; equal width and the same 24-bit format give both locks the same stride.
        If bmpSrc.Width <> bmpDes.Width Or bmpSrc.Height <> bmpDes.Height Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Src and Des bm are not in the same size")
            Exit Sub
        End If

        Dim TimeBegin As Date = Now
        Dim desBmData() As Byte

        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr
        Dim desDataLen As Long
        Dim srcDataLen As Long

        Dim i As Short, k As Short  'i Is width, k is height

        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle

        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        ' Loop limits come from the destination, which the size check makes equal to the source.
        Dim MaxHeight As Short = bmpDes.Height - 1   'bmp.Height
        Dim MaxWidth As Short = bmpDes.Width - 1    'bmp.Width 
        Dim bmdSrcStride As Long    'bmp.Width *3

        For k = 0 To MaxHeight
            ' bmdSrcStride is a running byte index shared by both arrays and reset to the start of
            ' row k for each row, so row padding is never read.
            bmdSrcStride = k * bmdSrc.Stride

            For i = 0 To MaxWidth
                'BLUE Channel
                If srcBmData(bmdSrcStride) < desBmData(bmdSrcStride) Then
                    ' Offset 0 of a 24-bit pixel is blue; only a strictly lower source blue
                    ' replaces the destination blue.
                    desBmData(bmdSrcStride) = srcBmData(bmdSrcStride)
                End If
                ' Steps to the next pixel's blue byte.
                bmdSrcStride = bmdSrcStride + 3

            Next
        Next

        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltBlueChLowValueFast: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub

    ''' <summary>
    ''' Chooses the 24- or 32-bit gray routine from the destination format alone. Any other
    ''' destination format returns without changing anything or raising an error, and a source of a
    ''' different format is rejected by the chosen routine.
    ''' </summary>
    Public Sub BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap)
        Select Case bmpDes.PixelFormat
            Case Is = Imaging.PixelFormat.Format24bppRgb
                BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh_24Bit(bmpDes, bmpSrc)
            Case Is = Imaging.PixelFormat.Format32bppArgb
                BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh_32Bit(bmpDes, bmpSrc)
        End Select
    End Sub
    ''' <summary>
    ''' Takes the minimum of the blue bytes as BitBltBlueChLowValueFast does, then copies that blue
    ''' result into green and red, so every pixel of bmpDes ends gray.
    ''' </summary>
    Public Sub BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh_24Bit(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap)
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Des Bitmpap Does Not Have Alpha Channel")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Src Bitmpap Is Not 24 Bit Bitmap")
            Exit Sub
        End If

        ' Both arrays are indexed with one source-stride offset below, which depends on this
        ' equal-size check together with the shared format.
        If bmpSrc.Width <> bmpDes.Width Or bmpSrc.Height <> bmpDes.Height Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Src and Des bm are not in the same size")
            Exit Sub
        End If
        Dim TimeBegin As Date = Now
        Dim desBmData() As Byte

        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr
        Dim desDataLen As Long
        Dim srcDataLen As Long

        Dim i As Short, k As Short  'i Is width, k is height

        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle

        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        Dim MaxHeight As Short = bmpDes.Height - 1   'bmp.Height
        Dim MaxWidth As Short = bmpDes.Width - 1    'bmp.Width 
        Dim bmdSrcStride As Long    'bmp.Width *3

        For k = 0 To MaxHeight
            bmdSrcStride = k * bmdSrc.Stride

            ' Per pixel, the lower blue is kept first and green and red are copied from it
            ' afterwards, so they get the new blue: source blue 40 on destination blue 90, green
            ' 10, red 200 leaves all three at 40.
            For i = 0 To MaxWidth
                'BLUE Channel
                If srcBmData(bmdSrcStride) < desBmData(bmdSrcStride) Then
                    desBmData(bmdSrcStride) = srcBmData(bmdSrcStride)
                End If
                'GREEN CHANNEL
                desBmData(bmdSrcStride + 1) = desBmData(bmdSrcStride)

                'RED CHANNEL
                desBmData(bmdSrcStride + 2) = desBmData(bmdSrcStride)
                ' Advances one 3-byte pixel.
                bmdSrcStride = bmdSrcStride + 3
            Next
        Next

        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh: " & TimeUsed.TotalMilliseconds & " ms")

    End Sub

    ''' <summary>
    ''' Does the same as the 24-bit routine for Format32bppArgb bitmaps, whose pixels are 4 bytes:
    ''' blue, green, red, alpha. The alpha byte at offset 3 is never read or written, so it keeps
    ''' its value.
    ''' </summary>
    Public Sub BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh_32Bit(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap)
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Des Bitmpap Does Not Have Alpha Channel")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Src Bitmpap Is Not 24 Bit Bitmap")
            Exit Sub
        End If

        If bmpSrc.Width <> bmpDes.Width Or bmpSrc.Height <> bmpDes.Height Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh Error - Src and Des bm are not in the same size")
            Exit Sub
        End If
        Dim TimeBegin As Date = Now
        Dim desBmData() As Byte

        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr
        Dim desDataLen As Long
        Dim srcDataLen As Long

        Dim i As Short, k As Short  'i Is width, k is height

        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle

        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        Dim MaxHeight As Short = bmpDes.Height - 1   'bmp.Height
        Dim MaxWidth As Short = bmpDes.Width - 1    'bmp.Width 
        Dim bmdSrcStride As Long    'bmp.Width *4

        For k = 0 To MaxHeight
            ' For equal-size 32-bit bitmaps both strides are Width * 4 with no padding, so one
            ' source offset serves both arrays.
            bmdSrcStride = k * bmdSrc.Stride

            For i = 0 To MaxWidth
                'BLUE Channel
                If srcBmData(bmdSrcStride) < desBmData(bmdSrcStride) Then
                    desBmData(bmdSrcStride) = srcBmData(bmdSrcStride)
                End If
                'GREEN CHANNEL
                desBmData(bmdSrcStride + 1) = desBmData(bmdSrcStride)

                'RED CHANNEL
                desBmData(bmdSrcStride + 2) = desBmData(bmdSrcStride)
                ' Steps 4 bytes, passing over the alpha byte.
                bmdSrcStride = bmdSrcStride + 4
            Next
        Next

        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub
    'This function will pick the pixels from the source bitmap that has the highest value among in each channel from the source colors
    'with PixelFormat as 24Bit ARGB, which 4th Byte is the alpha channel, which isit. It have no alpha, so each pixel is 3 bytes.
    'This function is slightly more efficient. It will scan only Format24bppRgb bitmaps.
    Public Sub BitBltHighValueFast(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, _
                            ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        ' Mirrors BitBltLowValueFast but keeps the larger value; clipping, pixel stepping and
        ' channel handling are the same, and only the comparison is reversed.
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If

        Dim TimeBegin As Date = Now
        Dim d As Short, e As Short, desDataLen As Long, srcDataLen As Long
        Dim desX As Short, DesY As Short
        Dim SrcHeightOffset As Long
        Dim DesHeightOffset As Long
        Const PixelLength As Long = 3

        '===================Des bm info=================================================
        Dim desBmData() As Byte
        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr

        Dim i As Short, SrcY As Short  'i is width
        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle
        Dim SrcIniX As Short
        Dim SrcIniY As Short
        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        SrcIniX = 0
        SrcIniY = 0
        '=======================================================================================================
        'Adjust x
        If x < 0 Then
            ' A negative x starts the loop at window column -x, which is destination column 0.
            SrcIniX = x * -1
        End If
        'Adjust sx
        If sx < 0 Then
            sx = 0
        End If
        'Adjust y
        If y < 0 Then
            SrcIniY = y * -1
        End If
        'Adjust sy
        If sy < 0 Then
            sy = 0
        End If
        'Adjust hgt
        If hgt + y >= bmpDes.Height Then
            hgt = bmpDes.Height - y
        End If
        If hgt + sy >= bmpSrc.Height Then
            hgt = bmpSrc.Height - sy
        End If
        'adjust wid
        If wid + x >= bmpDes.Width Then
            ' Cut in pixels against each bitmap's Width, so from the given origins the window
            ' stays within both bitmaps horizontally.
            wid = bmpDes.Width - x
        End If
        If wid + sx >= bmpSrc.Width Then
            wid = bmpSrc.Width - sx
        End If
        'Adjust RGBChannel
        If RGBChannel < 0 Then
            RGBChannel = 0
        End If
        If RGBChannel > 2 Then
            ' Only channels 0 to 2 exist in 24-bit pixels.
            RGBChannel = 2
        End If
        Dim MaxHeight As Short = hgt - 1
        Dim MaxWidth As Short = wid - 1

        d = bmpDes.Height
        e = bmpDes.Width
        For SrcY = SrcIniY To MaxHeight
            DesY = SrcY + y
            SrcHeightOffset = (SrcY + sy) * bmdSrc.Stride
            DesHeightOffset = DesY * bmdDes.Stride
            ' Rows outside the destination are skipped before their offsets are used.
            If DesY >= 0 And DesY < d Then
                SrcHeightOffset = SrcHeightOffset + (SrcIniX + sx) * PixelLength + RGBChannel
                DesHeightOffset = DesHeightOffset + (SrcIniX + x) * PixelLength + RGBChannel
                For i = SrcIniX To MaxWidth
                    desX = i + x
                    If desX >= 0 And desX < e Then
                        ' Only a strictly higher source byte replaces the destination: source 200
                        ' on destination 120 writes 200, while equal values write nothing.
                        If (srcBmData(SrcHeightOffset) > desBmData(DesHeightOffset)) Then
                            desBmData(DesHeightOffset) = srcBmData(SrcHeightOffset)
                        End If
                    End If
                    ' Offsets advance even for skipped columns, keeping source and destination
                    ' aligned.
                    SrcHeightOffset = SrcHeightOffset + PixelLength
                    DesHeightOffset = DesHeightOffset + PixelLength
                Next
            End If
        Next
        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        ' The maxima reach bmpDes only because the array was copied back before this unlock.
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltHighValue: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub

    ''' <summary>
    ''' Whole-image counterpart of BitBltBlueChLowValueFast that keeps the larger blue byte of each
    ''' pixel; green and red stay as they were, and both bitmaps must be 24-bit and the same size.
    ''' </summary>
    Public Sub BitBltBlueChHighValueFast(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap)
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Des Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If
        ' One offset serves both arrays below, which relies on this equal-size check.
        If bmpSrc.Width <> bmpDes.Width Or bmpSrc.Height <> bmpDes.Height Then
            Err.Raise("-1", , "MdlBitmapFunctions.BitBltBlueChLowValueFast Error - Src and Des bm are not in the same size")
            Exit Sub
        End If

        Dim TimeBegin As Date = Now
        Dim desBmData() As Byte

        Dim srcBmData() As Byte
        Dim bmdDes As BitmapData
        Dim bmdSrc As BitmapData
        Dim ptsrDes As IntPtr
        Dim ptsrSrc As IntPtr
        Dim desDataLen As Long
        Dim srcDataLen As Long

        Dim i As Short, k As Short  'i Is width, k is height

        Dim rc As System.Drawing.Rectangle
        Dim rcsr As System.Drawing.Rectangle

        rcsr = New System.Drawing.Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        bmdSrc = bmpSrc.LockBits(rcsr, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)

        ptsrSrc = bmdSrc.Scan0
        srcDataLen = bmdSrc.Stride * bmpSrc.Height
        ReDim srcBmData(srcDataLen - 1)
        Marshal.Copy(ptsrSrc, srcBmData, 0, srcDataLen)
        '====================================================================================
        rc = New System.Drawing.Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        bmdDes = bmpDes.LockBits(rc, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        ptsrDes = bmdDes.Scan0
        desDataLen = bmdDes.Stride * bmpDes.Height
        ReDim desBmData(desDataLen - 1)
        Marshal.Copy(ptsrDes, desBmData, 0, desDataLen)

        Dim MaxHeight As Short = bmpDes.Height - 1   'bmp.Height
        Dim MaxWidth As Short = bmpDes.Width - 1    'bmp.Width 
        Dim bmdSrcStride As Long    'bmp.Width *3

        For k = 0 To MaxHeight
            bmdSrcStride = k * bmdSrc.Stride

            ' Blue is byte 0 of each pixel: a source blue of 250 on a destination blue of 30
            ' raises it to 250, while lower or equal source values leave it.
            For i = 0 To MaxWidth
                'BLUE Channel
                If srcBmData(bmdSrcStride) > desBmData(bmdSrcStride) Then
                    desBmData(bmdSrcStride) = srcBmData(bmdSrcStride)
                End If
                ' Moves to the next pixel's blue byte.
                bmdSrcStride = bmdSrcStride + 3

            Next
        Next

        '====================================================================================
        '                Did It - Copy back the color to the destination Bitmap 
        '====================================================================================
        Marshal.Copy(desBmData, 0, ptsrDes, desDataLen)
        ' Unlocking after the copy back commits the new blue values to bmpDes; bmpSrc keeps its
        ' bytes because its array is never written back.
        bmpDes.UnlockBits(bmdDes)
        bmpSrc.UnlockBits(bmdSrc)

        Dim TimeUsed As TimeSpan = Now - TimeBegin
        If MdlDebugRelateds.DebugSW_ShowBitmapFunctionsTime Then Debug.Print("BitBltBlueChHighValueFast: " & TimeUsed.TotalMilliseconds & " ms")
    End Sub
End Module
