' Pixel-level and filter helpers for GDI+ bitmaps, all taking the bitmap ByRef. The per-pixel
' routines share one pattern: lock the whole bitmap with LockBits, copy its bytes into a managed
' array with Marshal.Copy, edit bytes by stride-based address, then copy the array back and
' unlock. A bitmap must therefore not already be locked when one of them is called. The
' channel-copy routines lock a source and a destination at once and move one byte per pixel
' between them inside a clipped rectangle. The blur routines pad the image, pass it to
' ClassBitmapFunctions1.FastRegularBlurImage, and crop the result into a new bitmap that replaces
' the caller's reference; repeated box passes, sized by BlurBoxsSize or by image area, approximate
' a Gaussian blur.
Option Strict Off
Option Explicit On

Imports BelviVex.ClassBitmapFunctions1
Imports System.Runtime.InteropServices
Imports BelviVex

Partial Public Module MdlBitmapFunctions

    ''' <summary>
    ''' Applies the in-place byte operation chosen by ProccessAction. ByteVal1 supplies the value
    ''' for the alpha and opacity cases and is ignored by GrayScale, Negative and BCls.
    ''' </summary>
    Public Sub CommonBitmapFunctions(ByRef l_Bmp As Bitmap, ByVal ProccessAction As CommonBitmapFunctionName, Optional ByVal ByteVal1 As Byte = 0)
        Dim i As Integer
        Dim c As Byte
        Dim NotStartTime As Date
        Dim NotEndTime As TimeSpan
        ' Holds a byte's value before scaling so the opacity cases can tell whether it was
        ' nonzero.
        Dim NotTmpSaveData As Byte

        Dim Lock_BitmapData As System.Drawing.Imaging.BitmapData
        Dim pNixelFormat As Imaging.PixelFormat
        Dim Scan0 As IntPtr
        Dim BitmapByteCount As Long
        Dim tmpBytes() As Byte

        NotStartTime = Now
        Dim rect As New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height)
        ' The lock uses the bitmap's own pixel format, so bytes arrive in their native layout with
        ' no conversion; it is paired with the UnlockBits near the end.
        Lock_BitmapData = l_Bmp.LockBits(rect, Imaging.ImageLockMode.ReadWrite, l_Bmp.PixelFormat)
        Scan0 = Lock_BitmapData.Scan0
        ' Stride already includes any row padding, so Stride times Height covers every row; a
        ' 5-pixel-wide 24-bit row needs 15 bytes but has a stride of 16.
        BitmapByteCount = CLng(Lock_BitmapData.Stride * l_Bmp.Height)
        ReDim tmpBytes(0 To BitmapByteCount - 1)
        ' Bytes per pixel are 4 only for Format32bppArgb and 3 for every other format, so the
        ' routine assumes 24- or 32-bit layouts.
        Dim BytesPixelBlock As Long = 3

        pNixelFormat = l_Bmp.PixelFormat
        If pNixelFormat = Imaging.PixelFormat.Format32bppArgb Then BytesPixelBlock = 4

        System.Runtime.InteropServices.Marshal.Copy(Scan0, tmpBytes, 0, BitmapByteCount)
        Select Case ProccessAction
            Case CommonBitmapFunctionName.GrayScale
                ' Walks row by row so only the first Width*BytesPixelBlock bytes of each row are
                ' touched and stride padding is skipped; with width 5, 24-bit and stride 16, i
                ' takes 2, 5, 8, 11 and 14 in each row.
                For RowStart As Long = 0 To tmpBytes.Length - 1 Step Lock_BitmapData.Stride
                For i = CInt(RowStart + 2) To CInt(RowStart + Math.Min(l_Bmp.Width * BytesPixelBlock, Lock_BitmapData.Stride) - 1) Step BytesPixelBlock
                    ' i points at the third byte of a pixel; the weights 0.176, 0.813 and 0.011
                    ' apply to its first, second and third bytes and sum to 1, so the result never
                    ' exceeds 255 and CByte rounds it. The same value goes into all three colour
                    ' bytes, and any fourth byte is left alone.
                    c = CByte(0.176 * tmpBytes(i - 2) + 0.813 * tmpBytes(i - 1) + 0.011 * tmpBytes(i))
                    tmpBytes(i - 2) = c
                    tmpBytes(i - 1) = c
                    tmpBytes(i) = c
                Next i
                Next RowStart
            ' Inverts three bytes of each pixel block as 255 minus the value; in 32-bit images the
            ' step of 4 leaves the fourth byte unchanged.
            Case CommonBitmapFunctionName.Negative
                For i = 2 To tmpBytes.Length - 1 Step BytesPixelBlock
                    tmpBytes(i - 2) = CByte(255 - tmpBytes(i - 2))
                    tmpBytes(i - 1) = CByte(255 - tmpBytes(i - 1))
                    tmpBytes(i) = CByte(255 - tmpBytes(i))
                Next i
            ' Clears to black; for 32-bit bitmaps the fourth byte at i+1 is also set to 255,
            ' giving opaque black instead of transparent black.
            Case CommonBitmapFunctionName.BCls
                If BytesPixelBlock = 3 Then
                    For i = 2 To tmpBytes.Length - 1 Step BytesPixelBlock
                        tmpBytes(i - 2) = 0
                        tmpBytes(i - 1) = 0
                        tmpBytes(i) = 0
                    Next i
                End If
                If BytesPixelBlock = 4 Then
                    For i = 2 To tmpBytes.Length - 1 Step BytesPixelBlock
                        tmpBytes(i - 2) = 0
                        tmpBytes(i - 1) = 0
                        tmpBytes(i) = 0
                        tmpBytes(i + 1) = 255
                    Next i
                End If
            ' Writes ByteVal1 into the fourth byte of each block, the alpha byte of a 32-bit
            ' pixel; the colour bytes are untouched.
            Case CommonBitmapFunctionName.ApplyConstAlphaChannelValue
                For i = 2 To tmpBytes.Length - 1 Step BytesPixelBlock
                    tmpBytes(i + 1) = ByteVal1
                Next i
            ' Scales each alpha byte by ByteVal1/255 with CByte rounding; 255 is skipped because
            ' it would leave every value unchanged. Alpha 200 with ByteVal1 128 gives 200*128/255
            ' = 100.39, stored as 100.
            Case CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity
                If ByteVal1 <> 255 Then
                    For i = 2 To tmpBytes.Length - 1 Step BytesPixelBlock
                        NotTmpSaveData = tmpBytes(i + 1)
                        tmpBytes(i + 1) = CByte((CULng(tmpBytes(i + 1)) * CULng(ByteVal1)) / 255)
                        ' Keeps partly visible pixels from vanishing: alpha 1 with ByteVal1 100
                        ' gives 0.39, rounded to 0, then raised back to 1. Only an original alpha
                        ' of 0 can end as 0.
                        If (tmpBytes(i + 1) < 1 And NotTmpSaveData > 0) Then tmpBytes(i + 1) = 1
                    Next i
                End If
            ' Same scaling and minimum-of-1 rule as the alpha case, applied to the first byte of
            ' each pixel and walking rows within the image width so stride padding is skipped.
            Case CommonBitmapFunctionName.ApplyTmpAnuRlOpacity
                If ByteVal1 <> 255 Then
                    For RowStart As Long = 0 To tmpBytes.Length - 1 Step Lock_BitmapData.Stride
                    For i = CInt(RowStart) To CInt(RowStart + Math.Min(l_Bmp.Width * BytesPixelBlock, Lock_BitmapData.Stride) - 1) Step BytesPixelBlock
                        NotTmpSaveData = tmpBytes(i)
                        tmpBytes(i) = CByte((CULng(tmpBytes(i)) * CULng(ByteVal1)) / 255)
                        If (tmpBytes(i) < 1 And NotTmpSaveData > 0) Then tmpBytes(i) = 1
                    Next i
                    Next RowStart
                End If
        End Select
        ' The bitmap changes only here, when the edited array is copied back over the locked
        ' memory; UnlockBits must follow to release the lock.
        System.Runtime.InteropServices.Marshal.Copy(tmpBytes, 0, Scan0, BitmapByteCount)
        l_Bmp.UnlockBits(Lock_BitmapData)

        NotEndTime = Now - NotStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then
        End If
    End Sub

    ''' <summary>
    ''' Delegates the clear to ClearBitmap on a new ClassBitmapFunctions1 instance.
    ''' </summary>
    Public Sub BCls(ByRef l_Bmp As Bitmap)
        Dim ClsBmp As New BelviVex.ClassBitmapFunctions1
        ClsBmp.ClearBitmap(l_Bmp)
        ClsBmp = Nothing
    End Sub

    ''' <summary>
    ''' Fills the whole bitmap with ClsColor through a Graphics surface and does nothing for a
    ''' Nothing bitmap. FillRectangle blends by default, so a partly transparent colour is mixed
    ''' over the existing pixels; Graphics.FromImage does not accept indexed pixel formats.
    ''' </summary>
    Public Sub ClsBmp(ByRef l_Bmp As Bitmap, ByVal ClsColor As Color)
        Dim ObjDes As Graphics
        Dim Br As SolidBrush

        If Not l_Bmp Is Nothing Then
            ObjDes = Graphics.FromImage(l_Bmp)
            Br = New SolidBrush(ClsColor)
            ObjDes.FillRectangle(Br, 0, 0, l_Bmp.Width, l_Bmp.Height)

            ' Brush and Graphics hold GDI+ handles, so both are disposed explicitly.
            Br.Dispose()
            ObjDes.Dispose()
            Br = Nothing
            ObjDes = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies one byte channel of bmpSrc, chosen by RGBChannel, into the alpha byte of bmpDes,
    ''' placing source pixel (sx, sy) at destination (x, y) over a wid by hgt area; every address is
    ''' recomputed per pixel, which lets the source be any format whose byte width is listed below.
    ''' </summary>
    Public Sub SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        Dim w As Short, h As Short
        Dim Rx As Short, Cx As Short
        Dim SrcXAdd As Long, DesXAdd As Long                ' Source and destination byte increment for each x increment
        Dim BmpWidth As Short                                 ' Bitmap pixel width
        Dim BmpHeight As Short                                ' Bitmap pixel height
        Dim Lock_BitmapData As Imaging.BitmapData           ' Bitmap data object for controlling destination bitmap locking
        Dim SrcLock_BitmapData As Imaging.BitmapData        ' Bitmap data object for controlling source bitmap locking
        Dim Scan0 As IntPtr
        Dim SrcScan0 As IntPtr
        Dim BitmapByteCount As Long
        Dim SrcBitmapByteCount As Long
        Dim tmpBytes() As Byte
        Dim SrcBytes() As Byte
        Dim NotStartTime As Date
        Dim NotEndTime As TimeSpan

        Dim iX As Short
        Dim iY As Short

        ' The destination must be 32-bit ARGB because the write goes to byte 3 of a 4-byte pixel;
        ' Err.Raise throws, so nothing is locked or changed.
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Err.Raise(-1, Description:="MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow Error - Des Bitmap Does Not Have Alpha Channel")
            Exit Sub
        End If

        NotStartTime = Now
        ' Source bytes per pixel come from its format; formats not listed keep the default of 3.
        DesXAdd = 4
        SrcXAdd = 3
        Select Case bmpSrc.PixelFormat
            Case Imaging.PixelFormat.Format8bppIndexed
                SrcXAdd = 1
            Case Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppRgb555, Imaging.PixelFormat.Format16bppRgb565
                SrcXAdd = 2
            Case Imaging.PixelFormat.Format24bppRgb
                SrcXAdd = 3
            Case Imaging.PixelFormat.Format32bppArgb
                SrcXAdd = 4
        End Select
        ' Keeps the channel inside one source pixel: an 8-bit indexed source has SrcXAdd 1, so any
        ' channel becomes 0 and the index byte is copied.
        If RGBChannel > SrcXAdd - 1 Then RGBChannel = CShort(SrcXAdd - 1)

        'Lock image and find out some details
        Dim Srcrect As New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        ' Both bitmaps are locked at the same time, so bmpSrc and bmpDes must be different
        ' objects; the source array is only read and never copied back.
        SrcLock_BitmapData = bmpSrc.LockBits(Srcrect, Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        SrcScan0 = SrcLock_BitmapData.Scan0
        SrcBitmapByteCount = CLng(SrcLock_BitmapData.Stride * bmpSrc.Height)
        ReDim SrcBytes(0 To SrcBitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(SrcScan0, SrcBytes, 0, SrcBitmapByteCount)

        Dim Desrect As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        Lock_BitmapData = bmpDes.LockBits(Desrect, Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        Scan0 = Lock_BitmapData.Scan0
        BitmapByteCount = CLng(Lock_BitmapData.Stride * bmpDes.Height)
        ReDim tmpBytes(0 To BitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(Scan0, tmpBytes, 0, BitmapByteCount)

        'Check limits and adjust if necessary
        Dim iStartX As Short, iStartY As Short
        ' A negative x or y starts the loop at -x or -y so the first destination column or row is
        ' 0, while negative sx and sy are raised to 0. Width and height are then cut to fit both
        ' bitmaps: destination width 100, x 90 and wid 20 leave wid 10, covering columns 90 to 99.
        iStartX = 0 : iStartY = 0
        If x < 0 Then iStartX = CShort(x * -1)
        If sx < 0 Then sx = 0
        If y < 0 Then iStartY = CShort(y * -1)
        If sy < 0 Then sy = 0
        If hgt + y >= bmpDes.Height Then hgt = CShort(bmpDes.Height - y)
        If hgt + sy >= bmpSrc.Height Then hgt = CShort(bmpSrc.Height - sy)
        If wid + x >= bmpDes.Width Then wid = CShort(bmpDes.Width - x)
        If wid + sx >= bmpSrc.Width Then wid = CShort(bmpSrc.Width - sx)

        ' Negative channels become 0; with the earlier clamp the offset stays within one source
        ' pixel.
        If RGBChannel < 0 Then RGBChannel = 0
        If RGBChannel > 3 Then RGBChannel = 3

        h = CShort(hgt - 1)                               ' Height index
        w = CShort(wid - 1)                               ' Width index

        ' BmpWidth holds the destination height and BmpHeight its width; they serve as the row and
        ' column limits in the checks below.
        BmpWidth = CShort(bmpDes.Height)
        BmpHeight = CShort(bmpDes.Width)
        For Rx = iStartY To h
            iY = Rx + y

            ' Rows and columns still outside the destination after clipping are skipped by these
            ' checks rather than written.
            If iY >= 0 And iY < BmpWidth Then
                For Cx = iStartX To w
                    iX = Cx + x

                    ' The source address combines source stride, source pixel width and channel;
                    ' the destination address always lands on byte 3 of a 4-byte pixel, so with
                    ' stride 400, iY 2 and iX 5 the write goes to byte 823.
                    If iX >= 0 And iX < BmpHeight Then
                        '   Source and destination address of the lines:
                        '   is equal the destination pointer + the iY * Bitmap stride + the iX value * the number of bytes per pixel.
                        tmpBytes(iY * Lock_BitmapData.Stride + (iX * DesXAdd) + 3) = SrcBytes((Rx + sy) * SrcLock_BitmapData.Stride + (Cx + sx) * SrcXAdd + RGBChannel)
                    End If
                Next Cx
            End If
        Next Rx

        'tidy up
        System.Runtime.InteropServices.Marshal.Copy(tmpBytes, 0, Scan0, BitmapByteCount)
        ' The destination is unlocked after its bytes are written back; the source, only read, is
        ' unlocked last.
        bmpDes.UnlockBits(Lock_BitmapData)
        bmpSrc.UnlockBits(SrcLock_BitmapData)

        NotEndTime = Now - NotStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then
        End If
    End Sub

    ''' <summary>
    ''' Same channel-to-alpha copy as the slow variant, but limited to a 24-bit source so byte
    ''' offsets advance by fixed steps of 3 and 4 instead of being recomputed per pixel.
    ''' </summary>
    Public Sub SetSrcBitmap_As_DesBitmap_AlphaChannel(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        Dim w As Short, h As Short
        Dim Rx As Short, Cx As Short
        Dim SrcXAdd As Long, DesXAdd As Long                ' Source and destination byte address
        Dim BmpWidth As Short                                 ' Bitmap pixel width
        Dim BmpHeight As Short                                ' Bitmap pixel height
        Dim Lock_BitmapData As Imaging.BitmapData           ' Bitmap data object for controlling destination bitmap locking
        Dim SrcLock_BitmapData As Imaging.BitmapData        ' Bitmap data object for controlling source bitmap locking
        Dim Scan0 As IntPtr
        Dim SrcScan0 As IntPtr
        Dim BitmapByteCount As Long
        Dim SrcBitmapByteCount As Long
        Dim tmpBytes() As Byte
        Dim SrcBytes() As Byte
        Dim NotStartTime As Date
        Dim NotEndTime As TimeSpan

        Dim iX As Short
        Dim iY As Short

        ' Both formats are checked first because the fixed 3- and 4-byte steps below are valid
        ' only for a 24-bit source and a 32-bit ARGB destination.
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Err.Raise(-1, Description:="MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Des Bitmap Does Not Have Alpha Channel")
            Exit Sub
        End If
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
            Err.Raise(-1, Description:="MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap")
            Exit Sub
        End If

        NotStartTime = Now

        'Lock image and find out some details
        Dim Srcrect As New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        SrcLock_BitmapData = bmpSrc.LockBits(Srcrect, Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        SrcScan0 = SrcLock_BitmapData.Scan0
        SrcBitmapByteCount = CLng(SrcLock_BitmapData.Stride * bmpSrc.Height)
        ReDim SrcBytes(0 To SrcBitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(SrcScan0, SrcBytes, 0, SrcBitmapByteCount)

        Dim Desrect As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        Lock_BitmapData = bmpDes.LockBits(Desrect, Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        Scan0 = Lock_BitmapData.Scan0
        BitmapByteCount = CLng(Lock_BitmapData.Stride * bmpDes.Height)
        ReDim tmpBytes(0 To BitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(Scan0, tmpBytes, 0, BitmapByteCount)

        'Check limits and adjust if necessary
        Dim iStartX As Short, iStartY As Short
        iStartX = 0 : iStartY = 0
        If x < 0 Then iStartX = CShort(x * -1)
        If sx < 0 Then sx = 0
        If y < 0 Then iStartY = CShort(y * -1)
        If sy < 0 Then sy = 0
        If hgt + y >= bmpDes.Height Then hgt = CShort(bmpDes.Height - y)
        If hgt + sy >= bmpSrc.Height Then hgt = CShort(bmpSrc.Height - sy)
        If wid + x >= bmpDes.Width Then wid = CShort(bmpDes.Width - x)
        If wid + sx >= bmpSrc.Width Then wid = CShort(bmpSrc.Width - sx)
        ' Channel is limited to 0..2, the three bytes of a 24-bit pixel.
        If RGBChannel < 0 Then RGBChannel = 0
        If RGBChannel > 2 Then RGBChannel = 2

        h = CShort(hgt - 1)                               ' Height index
        w = CShort(wid - 1)                               ' Width index

        ' Since we have a 24bit image, the source moves on 3 bytes per pixel, the 32bit destination 4 bytes

        '   The memory structure of bitmaps are formed of a number of "lines" or strides.
        '   Each line consists of all of the pixels in the line.  Often Microsoft add up
        '   to three or four bytes onto the end of each line.  In a large bitmap this is
        '   insignificant but in a small one, an image 16 pixels wide but with a stride
        '   of 20, these 4 extra bytes added to the end of each line are important.

        BmpWidth = CShort(bmpDes.Height)
        BmpHeight = CShort(bmpDes.Width)
        For Rx = iStartY To h
            iY = Rx + y
            ' SrcXAdd and DesXAdd are reused as running byte offsets, starting at the beginning of
            ' the row in each array.
            SrcXAdd = (Rx + sy) * SrcLock_BitmapData.Stride
            DesXAdd = iY * Lock_BitmapData.Stride
            ' Inside the check the offsets move to the first column; when x is negative, iStartX
            ' is -x, so iStartX + x is 0. With sx 2, x 5, iStartX 0 and channel 1, the source
            ' offset moves by 7 and the destination by 23.
            If iY >= 0 And iY < BmpWidth Then
                'get the point value for the source/destination row address, each pixel will be 4* cells on from these
                SrcXAdd += (iStartX + sx) * 3 + RGBChannel
                DesXAdd += (iStartX + x) * 4 + 3

                For Cx = iStartX To w
                    iX = Cx + x
                    If iX >= 0 And iX < BmpHeight Then
                        '   The source and destination address of the lines:
                        '   is equal the destination pointer + the iY * Bitmap stride + the iX value * the number of bytes per pixel.
                        tmpBytes(DesXAdd) = SrcBytes(SrcXAdd)
                    End If
                    ' Offsets advance even when a column fails the bounds check, keeping source
                    ' and destination aligned with Cx.
                    SrcXAdd += 3 : DesXAdd += 4
                Next Cx
            End If
        Next Rx

        'tidy up
        System.Runtime.InteropServices.Marshal.Copy(tmpBytes, 0, Scan0, BitmapByteCount)
        bmpDes.UnlockBits(Lock_BitmapData)
        bmpSrc.UnlockBits(SrcLock_BitmapData)

        NotEndTime = Now - NotStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then
        End If
    End Sub

    ''' <summary>
    ''' Copies the alpha byte (byte 3) of each 32-bit ARGB source pixel into byte RGBChannel of the
    ''' matching bmpDes pixel, with the same placement and clipping as the routines above.
    ''' </summary>
    Public Sub SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap, ByVal x As Short, ByVal y As Short, ByVal wid As Short, ByVal hgt As Short, ByVal sx As Short, ByVal sy As Short, Optional ByVal RGBChannel As Short = 0)
        Dim w As Short, h As Short
        Dim Rx As Short, Cx As Short
        Dim DesXAdd As Long                                 ' Destination byte increment for each x increment
        Dim BmpWidth As Short                                 ' Bitmap pixel width
        Dim BmpHeight As Short                                ' Bitmap pixel height
        Dim Lock_BitmapData As Imaging.BitmapData           ' Bitmap data object for controlling destination bitmap locking
        Dim SrcLock_BitmapData As Imaging.BitmapData        ' Bitmap data object for controlling source bitmap locking
        Dim Scan0 As IntPtr
        Dim SrcScan0 As IntPtr
        Dim BitmapByteCount As Long
        Dim SrcBitmapByteCount As Long
        Dim tmpBytes() As Byte
        Dim SrcBytes() As Byte
        Dim NotStartTime As Date
        Dim NotEndTime As TimeSpan

        Dim iX As Short
        Dim iY As Short

        ' The source must be 32-bit ARGB because byte 3 of each 4-byte pixel is read; the
        ' destination may be any format, with its byte width chosen below.
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Err.Raise(-1, Description:="MdlBitmapFunctions.SetSrc32BitmapAlphaChannel_As_DesBitmap_BlueChannel Error - Src Bitmpa Does Not Have Alpha Channel")
            Exit Sub
        End If

        NotStartTime = Now
        Dim SrcBytesPixelBlock32 As Long = 4

        ' Destination bytes per pixel come from its format, 3 for unlisted formats; the channel is
        ' then clamped inside one destination pixel, so an 8-bit indexed destination always
        ' receives the alpha value in its index byte.
        DesXAdd = 3
        Select Case bmpDes.PixelFormat
            Case Imaging.PixelFormat.Format8bppIndexed
                DesXAdd = 1
            Case Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppRgb555, Imaging.PixelFormat.Format16bppRgb565
                DesXAdd = 2
            Case Imaging.PixelFormat.Format24bppRgb
                DesXAdd = 3
            Case Imaging.PixelFormat.Format32bppArgb
                DesXAdd = 4
        End Select
        If RGBChannel > DesXAdd - 1 Then RGBChannel = CShort(DesXAdd - 1)

        'Lock image and find out some details
        Dim Srcrect As New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        SrcLock_BitmapData = bmpSrc.LockBits(Srcrect, Imaging.ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        SrcScan0 = SrcLock_BitmapData.Scan0
        SrcBitmapByteCount = CLng(SrcLock_BitmapData.Stride * bmpSrc.Height)
        ReDim SrcBytes(0 To SrcBitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(SrcScan0, SrcBytes, 0, SrcBitmapByteCount)

        Dim Desrect As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        Lock_BitmapData = bmpDes.LockBits(Desrect, Imaging.ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        Scan0 = Lock_BitmapData.Scan0
        BitmapByteCount = CLng(Lock_BitmapData.Stride * bmpDes.Height)
        ReDim tmpBytes(0 To BitmapByteCount - 1)
        System.Runtime.InteropServices.Marshal.Copy(Scan0, tmpBytes, 0, BitmapByteCount)

        'Check limits and adjust if necessary
        Dim iStartX As Short, iStartY As Short
        iStartX = 0 : iStartY = 0
        If x < 0 Then iStartX = CShort(x * -1)
        If sx < 0 Then sx = 0
        If y < 0 Then iStartY = CShort(y * -1)
        If sy < 0 Then sy = 0
        If hgt + y >= bmpDes.Height Then hgt = CShort(bmpDes.Height - y)
        If hgt + sy >= bmpSrc.Height Then hgt = CShort(bmpSrc.Height - sy)
        If wid + x >= bmpDes.Width Then wid = CShort(bmpDes.Width - x)
        If wid + sx >= bmpSrc.Width Then wid = CShort(bmpSrc.Width - sx)
        If RGBChannel < 0 Then RGBChannel = 0
        If RGBChannel > 3 Then RGBChannel = 3

        h = CShort(hgt - 1)                               ' Height index
        w = CShort(wid - 1)                               ' Width index

        BmpWidth = CShort(bmpDes.Height)
        BmpHeight = CShort(bmpDes.Width)
        For Rx = iStartY To h
            For Cx = iStartX To w
                iY = Rx + y
                iX = Cx + x
                ' Row and column are checked together and each address is recomputed per pixel;
                ' for a 24-bit destination with stride 300, iY 1, iX 4 and channel 2 the write
                ' goes to byte 314.
                If iY >= 0 And iY < BmpWidth And iX >= 0 And iX < BmpHeight Then
                    '   Destination address is the iY * Bitmap stride + the iX value * the number of bytes per pixel + the channel.
                    tmpBytes(iY * Lock_BitmapData.Stride + (iX * DesXAdd) + RGBChannel) = SrcBytes((Rx + sy) * SrcLock_BitmapData.Stride + (Cx + sx) * SrcBytesPixelBlock32 + 3)
                End If
            Next Cx
        Next Rx
        'tidy up
        System.Runtime.InteropServices.Marshal.Copy(tmpBytes, 0, Scan0, BitmapByteCount)
        bmpDes.UnlockBits(Lock_BitmapData)
        bmpSrc.UnlockBits(SrcLock_BitmapData)

        NotEndTime = Now - NotStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then
        End If
    End Sub


#Region "Filter Function"


    ''' <summary>
    ''' Pads the picture by FilterSize pixels on each side, blurs the padded image whole with
    ''' FastRegularBlurImage, then crops back, so l_Pic is replaced by a new bitmap of the original
    ''' size and pixel format.
    ''' </summary>
    Public Sub BlurNormalFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 7, Optional ByVal BorderColor As Color = Nothing, Optional ByVal BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim TmpImage As Bitmap
        Dim tG As Graphics
        Dim GG As Graphics
        Dim l_ClassBitmapFunctions As ClassBitmapFunctions1

        Dim TmpPW As Long
        Dim TmpPH As Long
        Dim TmpPF As Imaging.PixelFormat


        TmpPW = l_Pic.Width
        TmpPH = l_Pic.Height
        TmpPF = l_Pic.PixelFormat

        ' The box size is forced odd so it has a centre pixel: 6 becomes 7.
        If (FilterSize Mod 2 = 0) Then FilterSize = FilterSize + 1
        l_ClassBitmapFunctions = New ClassBitmapFunctions1
        ' The padded canvas keeps the picture's pixel format, which therefore must not be an
        ' indexed format, since Graphics.FromImage rejects those.
        TmpImage = New Bitmap(l_Pic.Width + (FilterSize * 2), l_Pic.Height + (FilterSize * 2), l_Pic.PixelFormat)
        tG = Graphics.FromImage(TmpImage)
        ' Color is a structure, so comparing with Nothing tests for Color.Empty, which is also the
        ' value when BorderColor is omitted.
        If BorderColor = Nothing Then
            ' With no border colour the picture is stretched over the whole canvas with
            ' nearest-neighbour sampling, so the margin repeats colours from near the picture's
            ' edges; the exact copy drawn next covers the centre.
            tG.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            tG.DrawImage(l_Pic, 0, 0, TmpImage.Width, TmpImage.Height)
        Else
            Dim tB As SolidBrush
            tB = New SolidBrush(BorderColor)
            tG.FillRectangle(tB, 0, 0, TmpImage.Width, TmpImage.Height)
            tB.Dispose()
        End If
        ' The picture sits at (FilterSize, FilterSize): a 100x80 picture with size 7 lands in a
        ' 114x94 canvas, covering columns 7 to 106.
        tG.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
        l_Pic = Nothing
        ' The mask overload is used only when not every channel is to be blurred.
        If BlurChannelMask = ChannelMask.All_Channels Then
            l_ClassBitmapFunctions.FastRegularBlurImage(TmpImage, 0, 0, TmpImage.Width, TmpImage.Height, FilterSize)
        Else
            l_ClassBitmapFunctions.FastRegularBlurImage(TmpImage, 0, 0, TmpImage.Width, TmpImage.Height, FilterSize, BlurChannelMask)
        End If
        ' The caller's variable receives a new bitmap; drawing the result at (-FilterSize,
        ' -FilterSize) drops the margin and keeps only the area under the original picture.
        l_Pic = New Bitmap(TmpPW, TmpPH, TmpPF)
        GG = Graphics.FromImage(l_Pic)
        GG.DrawImage(TmpImage, 0 - FilterSize, 0 - FilterSize, TmpImage.Width, TmpImage.Height)
        GG.Dispose()
        tG.Dispose()
        TmpImage.Dispose()
    End Sub

    ''' <summary>
    ''' Approximates a Gaussian blur by running the padded box blur FilterTimes times, each pass
    ''' starting from the previous pass's output. FilterSize is used as given and not forced odd; a
    ''' FilterTimes of 0 or less leaves l_Pic unchanged.
    ''' </summary>
    Public Sub BlurGaussianFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal FilterTimes As Integer = 5, Optional ByVal BorderColor As Color = Nothing, Optional ByVal BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim TmpImage As Bitmap
        Dim tG As Graphics
        Dim F As Long
        Dim l_ClassBitmapFunctions As ClassBitmapFunctions1
        Dim tB As SolidBrush = Nothing
        Dim TmpPW As Long
        Dim TmpPH As Long
        Dim TmpPF As Imaging.PixelFormat
        Dim GG As Graphics

        TmpPW = l_Pic.Width
        TmpPH = l_Pic.Height
        TmpPF = l_Pic.PixelFormat

        l_ClassBitmapFunctions = New ClassBitmapFunctions1
        TmpImage = New Bitmap(l_Pic.Width + (FilterSize * 2), l_Pic.Height + (FilterSize * 2), l_Pic.PixelFormat)
        tG = Graphics.FromImage(TmpImage)
        ' The border brush is created once and reused on every pass.
        If BorderColor = Nothing Then
            tG.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        Else
            tB = New SolidBrush(BorderColor)
        End If
        For F = 1 To FilterTimes
            If BorderColor = Nothing Then
                ' Clearing to transparent first stops the previous pass's pixels showing through
                ' wherever the stretched picture has transparency.
                tG.Clear(Color.Transparent)
                tG.DrawImage(l_Pic, 0, 0, TmpImage.Width, TmpImage.Height)
            Else
                tG.FillRectangle(tB, 0, 0, TmpImage.Width, TmpImage.Height)
            End If
            tG.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
            ' From the second pass on, l_Pic is a bitmap this routine made, so it is disposed
            ' before being replaced; the first-pass bitmap is the caller's and is not disposed.
            If F > 1 Then l_Pic.Dispose()
            l_Pic = Nothing
            If BlurChannelMask = ChannelMask.All_Channels Then
                l_ClassBitmapFunctions.FastRegularBlurImage(TmpImage, 0, 0, TmpImage.Width, TmpImage.Height, FilterSize)
            Else
                l_ClassBitmapFunctions.FastRegularBlurImage(TmpImage, 0, 0, TmpImage.Width, TmpImage.Height, FilterSize, BlurChannelMask)
            End If
            l_Pic = New Bitmap(TmpPW, TmpPH, TmpPF)
            GG = Graphics.FromImage(l_Pic)
            GG.DrawImage(TmpImage, 0 - FilterSize, 0 - FilterSize, TmpImage.Width, TmpImage.Height)
            GG.Dispose()
        Next
        tG.Dispose() : TmpImage.Dispose()
        If tB IsNot Nothing Then tB.Dispose()
    End Sub


    ' Insert FilterLevel >= 1
    Public Sub BlurGaussianFast(ByVal FilterLevel As Integer, ByRef l_Pic As Bitmap, Optional ByVal BorderColor As Color = Nothing, Optional ByVal BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        ' Levels above 10 use box widths derived from a sigma of FilterLevel/10; levels of 10 and
        ' below use the area-based fixed-size passes. Both statements after Then belong to the
        ' single-line If, so Exit Sub runs only on that branch.
        If FilterLevel > 10 Then BlurGaussianFast_3PassesAlgorithm(FilterLevel, l_Pic, BorderColor, BlurChannelMask, False) : Exit Sub

        BlurGaussianFast_OLD26112014(FilterLevel, l_Pic, BorderColor, BlurChannelMask)
    End Sub

    ' FilterTimes recommend at 3 to 5, 
    ' FilterSize Must Be >= 5 and Odd , FilterSize Mask Limit at 15, more than 15 will likely get with the border problem
    Public Sub BlurGaussianFast_3PassesAlgorithm(ByVal sigma_FilterLevel As Double, ByRef l_Pic As Bitmap, Optional ByVal BorderColor As Color = Nothing, Optional ByVal BlurChannelMask As ChannelMask = ChannelMask.All_Channels, Optional ByVal FilterHQ As Boolean = False)
        ' Gaussian approximation by box blurs whose widths come from BlurBoxsSize, with the number
        ' of passes chosen from the image size.
        Dim lArr As Double() = Nothing
        Dim intArr As Integer
        Dim lFilterTimes As Integer, lFilterSize As Integer
        Dim Calculated_FilterTimes As Integer

        ' Pass count depends on the square root of the pixel count: 400x300 gives 346 and 5 passes
        ' (10 with FilterHQ), 800x600 gives 693 and 3 (5), larger images 2 (3). IIf returns
        ' Object, converted to Integer because Option Strict is off.
        Calculated_FilterTimes = CInt(Math.Sqrt(CDbl(l_Pic.Width * l_Pic.Height)))
        If Calculated_FilterTimes < 500 Then
            lFilterTimes = IIf(FilterHQ = False, 5, 10)
        ElseIf Calculated_FilterTimes < 1000 Then
            lFilterTimes = IIf(FilterHQ = False, 3, 5)
        Else
            lFilterTimes = IIf(FilterHQ = False, 2, 3)
        End If

        ' The level is divided by 10 to give sigma, so level 20 means sigma 2.
        sigma_FilterLevel = sigma_FilterLevel / 10
        BlurBoxsSize(sigma_FilterLevel, lFilterTimes, lArr)

        If lFilterSize < 3 Then lFilterSize = 3
        ' Each width is raised to at least 3 and converted to Integer for BlurNormalFast, which
        ' also makes even widths odd; every pass pads, blurs and crops l_Pic again.
        For intArr = 0 To UBound(lArr)
            BlurNormalFast(l_Pic, Math.Max(lArr(intArr), 3), BorderColor, BlurChannelMask)
        Next
    End Sub

    ''' <summary>
    ''' Computes NumberOfPasses box widths whose combined effect approximates a Gaussian of the
    ''' given sigma and returns them through pOutSizes; the function's own return value is never
    ''' set.
    ''' </summary>
    Private Function BlurBoxsSize(ByVal Sigma As Double, ByVal NumberOfPasses As Integer, ByRef pOutSizes As Double())

        Dim wIdeal As Double, m As Double, wl As Double
        Dim TmpIdeal As Double, countFilter As Integer

        ' Filter Gausian Box Sigma Formular
        TmpIdeal = Math.Sqrt(((12 * Sigma * Sigma) / (NumberOfPasses)) + 1)

        ' Filter size must be Odd
        wl = Math.Floor(TmpIdeal)
        ' wl is the ideal width rounded down to an odd number and wIdeal the next odd width; for
        ' sigma 2 and 5 passes the ideal is sqrt(10.6) = 3.26, so wl is 3 and wIdeal 5.
        If (wl Mod 2 = 0) Then wl = wl - 1
        wIdeal = wl + 2

        ' Find out filter size that much to gausian filter size
        m = Math.Round((12 * Sigma * Sigma - (NumberOfPasses * wl * wl) - (4 * NumberOfPasses * wl) - (3 * NumberOfPasses)) / (-4 * wl - 4))

        ' m is the number of passes that use wl; for sigma 2 and 5 passes it is -72 / -16 = 4.5,
        ' which Math.Round takes to 4 by rounding half to even, giving widths 3, 3, 3, 3, 5.
        ReDim pOutSizes(NumberOfPasses - 1)
        For countFilter = 0 To NumberOfPasses - 1
            ' An m of 0 or less gives every pass wIdeal, and an m at or above the pass count gives
            ' every pass wl. Sigma 1.1 with 5 passes gives wl 1, wIdeal 3 and m 3, so 1, 1, 1, 3,
            ' 3, all later raised to 3 by the caller.
            If countFilter < m Then
                pOutSizes(countFilter) = wl
            Else
                pOutSizes(countFilter) = wIdeal
            End If
        Next

    End Function

    ''' <summary>
    ''' Picks a pass count from the image size, divides FilterLevel evenly among the passes, and
    ''' runs BlurGaussianFast with that fixed odd box size.
    ''' </summary>
    Public Sub BlurGaussianFast_OLD26112014(ByVal FilterLevel As Integer, ByRef l_Pic As Bitmap, Optional ByVal BorderColor As Color = Nothing, Optional ByVal BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim FilterTimes As Integer
        Dim FilterSize As Integer
        Dim Calculated_FilterTimes As Integer

        Calculated_FilterTimes = CInt(Math.Sqrt(CDbl(l_Pic.Width * l_Pic.Height)))
        If Calculated_FilterTimes < 500 Then
            FilterTimes = 10
        ElseIf Calculated_FilterTimes < 1000 Then
            FilterTimes = 5
        Else
            FilterTimes = 3
        End If

        ' CInt rounds half to even and the next line forces an odd size: level 30 on a 400x300
        ' image gives 30/10 = 3, which stays 3, while level 40 gives 4, which becomes 5.
        FilterSize = CInt(FilterLevel / FilterTimes)
        FilterSize = CInt(Int(FilterSize / 2) * 2 + 1)  ' FilterSize must be Odd

        ' Filter Size is the only way to control Gaussian Blur Quality
        If FilterSize < 3 Then FilterSize = 3 : FilterTimes = CInt(Math.Min(FilterLevel / FilterSize, 1))

        ' Below size 3 the single-line If sets both size 3 and FilterTimes =
        ' CInt(Min(FilterLevel/3, 1)), at most 1; level 10 on a small image ends at size 3 with
        ' one pass, and level 1 gives 0.33, rounded to 0 passes, so the image is left unchanged.
        BlurGaussianFast(l_Pic, FilterSize, FilterTimes, BorderColor, BlurChannelMask)
    End Sub
#End Region

End Module
